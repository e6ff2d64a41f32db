' The print button turns the label layout typed into the form into a direct print job. DoExport
' gathers the sort device designations, builds one ETPrintBase from them and stops if no label
' data remains. Otherwise it passes that object to each export action in list order. Errors thrown
' along the way reach ShowExportError.
Imports E3.Graphics
Imports CsvHelper
Imports E3.Database
Imports System.Text


Imports E3.ETPrint
Imports Lordalia.E3.Lib.Log

Partial Public Class PrintSettings
    Inherits System.Windows.Forms.Form

#Region "Form Drucken"

    ''' <summary>
    ''' Returns False when the designations cannot be obtained or no label data remains, and in
    ''' either case no action runs. It has no Catch, so exceptions pass to the caller, while Finally
    ''' still restores the cursor.
    ''' </summary>
    Private Function DoExport(exportFunctions As IEnumerable(Of Action(Of ETPrintBase)), outputForProjectComplete As Boolean) As Boolean
        Try
            SetLastActiveConfig()
            Cursor = Cursors.WaitCursor

            ' List of SortDeviceDesignation 
            Dim sortDeviceDesignations As New List(Of SortDeviceDesignation)()
            ' Obtain list of SortDeviceDesignation
            If Not GetSortDeviceDesignations(sortDeviceDesignations, outputForProjectComplete) Then
                Return False
            End If

            Dim etPrintBase As ETPrintBase = GetPrintBase(sortDeviceDesignations)

            ' A count of zero shows a warning and stops before any export action runs.
            If etPrintBase.datacount = 0 Then
                MsgBox(tm.GetString("Keine Etikettendaten gefunden!") & vbCr & tm.GetString("Diese wurden gefiltert oder durch die Datenauswahl ausgeschlossen!"), MsgBoxStyle.Exclamation)
                Return False
            End If


            For Each exportFunction As Action(Of ETPrintBase) In exportFunctions
                exportFunction.Invoke(etPrintBase)
            Next

            ' The progress bar is reset only after every action has finished without throwing.
            prgState.Value = 0
            Return True
        Finally
            Cursor = Cursors.Default
        End Try
    End Function

    Private Sub SimpleButtonPrint_Click(sender As Object, e As EventArgs) Handles SimpleButtonPrint.Click
        DoPrintExport()
    End Sub

    Private Sub DoPrintExport()
        Try
            Dim exportFunctions As New List(Of Action(Of ETPrintBase))
            ' The text boxes are read only when this action runs, after the data check. Text that
            ' cannot be parsed throws there and ends up in the Catch below.
            exportFunctions.Add(Sub(etPrintBase As ETPrintBase)
                                    ' Define label spacing
                                    Dim upperSpace As Single = ParseNumber(txtUpperSpace.Text)
                                    Dim lowerSpace As Single = ParseNumber(txtLowerSpace.Text)
                                    Dim leftSpace As Single = ParseNumber(txtLeftSpace.Text)
                                    Dim rightSpace As Single = ParseNumber(txtRightSpace.Text)

                                    ' Define label dimensions
                                    Dim width As Single = ParseNumber(txtWidth.Text)
                                    Dim height As Single = ParseNumber(txtHeight.Text)
                                    Dim horizontalDistance As Single = ParseNumber(txt_hori_distance.Text)
                                    Dim verticalDistance As Single = ParseNumber(txt_vert_distance.Text)

                                    'Print out label direct
                                    etPrintBase.AskForPrinter = AskForPrinter
                                    ' The two distances come before the left and right spaces in
                                    ' this call, and the last argument is always 0.
                                    etPrintBase.Print(_measureUnit, Convert.ToInt32(NumericUpDownLine.Value), Convert.ToInt32(NumericUpDownColumn.Value), upperSpace, lowerSpace, horizontalDistance, verticalDistance, leftSpace, rightSpace, width, height, 0)
                                End Sub)

            ' Passing False selects output that is not for the complete project, and the Boolean
            ' result is not used.
            DoExport(exportFunctions, False)
        Catch ex As Exception
            ShowExportError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads a number typed with either decimal mark, so "2,5" and "2.5" both give 2.5.
    ''' </summary>
    Private Shared Function ParseNumber(text As String) As Double
        ' The text "1.234,5" becomes "1.234.5", which Parse rejects with an exception.
        Return Double.Parse(text.Replace(","c, "."c), Globalization.CultureInfo.InvariantCulture)
    End Function

#End Region
End Class
