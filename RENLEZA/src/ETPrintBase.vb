Imports System.Drawing.Printing

''' <summary>
''' Collects the data sets and shows them in a print preview, with an optional printer dialog first.
''' </summary>
Public Class ETPrintBase

#Region "Members"
    Private datalist As New List(Of ETDataSetBase)
    Private _askForPrinter As Boolean = False
#End Region

    ''' <summary>
    ''' 4 and 6 are the GraphicsUnit values for Inch and Millimeter. Other values keep the shared
    ''' unit as it is.
    ''' </summary>
    Public Sub New(measureUnit As Integer)
        If dg Is Nothing Then
            dg = dummyfrm.CreateGraphics()
        End If
        Select Case measureUnit
            Case PrintSettings.GraphicsUnit.inch
                dg.PageUnit = GraphicsUnit.Inch
            Case PrintSettings.GraphicsUnit.mm
                dg.PageUnit = GraphicsUnit.Millimeter
        End Select
    End Sub

    ''' <summary>
    ''' Gibt die Anzahl der Datenobjekte zurück
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property datacount As Integer
        Get
            Return datalist.Count
        End Get
    End Property

    ''' <summary>
    ''' Gibt die Liste der Datenobjekte zurück
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property DataSets As List(Of ETDataSetBase)
        Get
            Return datalist
        End Get
    End Property


    ''' <summary>
    ''' Fügt der internen Liste ein weiteres Datenobjekt hinzu
    ''' </summary>
    ''' <param name="data"></param>
    Public Sub addDataSet(ByRef data As ETDataSetBase)
        datalist.Add(data)
    End Sub

    ''' <summary>
    ''' Gibt an, ob nach Druckerart gefragt werden soll
    ''' </summary>
    ''' <returns></returns>
    Public Property AskForPrinter As Boolean
        Get
            Return _askForPrinter
        End Get
        Set(value As Boolean)
            _askForPrinter = value
        End Set
    End Property

    ''' <summary>
    ''' Startet die Druckvorschau
    ''' </summary>
    ''' <param name="measureUnit">in welchem Maß wird gedruckt (mm, inch,...)</param>
    ''' <param name="startLine">Start für die Darstellung der gelisteten Daten in der Druckvorschau</param>
    ''' <param name="startColumn">Start für die weiteren Kopfdaten in der Druckvorschau</param>
    ''' <param name="upperfeed">obere Vorschub in Pixel</param>
    ''' <param name="lowerfeed">untere Vorschub in Pixel</param>
    ''' <param name="horzDis">Horizontaler Seitenabstand</param>
    ''' <param name="vertDis">Vertikaler Seitenabstand</param>
    ''' <param name="leftfeed">Linker Vorschub</param>
    ''' <param name="rightfeed">Rechter Vorschub</param>
    ''' <param name="ewidth">Seitenbreite</param>
    ''' <param name="eheight">Seitenhöhe</param>
    ''' <param name="correctoffset">Korrekturoffset für den Bildaufbau</param>
    Public Sub Print(measureUnit As Integer,
                     startLine As Integer,
                     startColumn As Integer,
                     upperfeed As Single,
                     lowerfeed As Single,
                     horzDis As Single,
                     vertDis As Single,
                     leftfeed As Single,
                     rightfeed As Single,
                     ewidth As Single,
                     eheight As Single,
                     Optional correctoffset As Single = 0)
        Try
            ' Counts the running E3.series processes and passes the count on to PrintViewDoc.
            Dim lastIdx As Integer = 0

#Region "Check connect"
            Try
                For Each proc In Process.GetProcesses
                    If proc.ProcessName.StartsWith("E3.series") Then
                        lastIdx = lastIdx + 1
                    End If
                Next
            Catch ex As Exception
                ' If the processes cannot be enumerated, one instance is assumed.
                lastIdx = 1
            End Try

#End Region

            ' Checked before any dialog is shown.
            If datalist.Count = 0 Then Throw New Exception("At least one DataSet must be added!")

            ' The unit passed on is the current PageUnit of the shared dg, not the measureUnit
            ' argument.
            Dim printDoc = New PrintViewDoc(dg.PageUnit,
                                            startLine,
                                            startColumn,
                                            upperfeed,
                                            lowerfeed,
                                            horzDis,
                                            vertDis,
                                            leftfeed,
                                            rightfeed,
                                            ewidth,
                                            eheight,
                                            datalist,
                                            correctoffset,
                                            lastIdx)

            Dim preview As New PrintPreviewEx
            Dim pDiag As New PrintDialog

            ' The printer dialog appears only when AskForPrinter is set. Cancel or Abort ends
            ' printing before any preview is shown.
            If _askForPrinter Then
                pDiag.Document = printDoc
                ' Uses the newer Windows print dialog style.
                pDiag.UseEXDialog = True

                Select Case pDiag.ShowDialog
                    Case DialogResult.Abort,
                         DialogResult.Cancel
                        Return
                End Select
                ' Mono's dialog leaves its own print controller on the document, with which the
                ' preview draws no page.
                printDoc.PrintController = Nothing

            End If
            preview.WindowState = FormWindowState.Maximized
            preview.Document = printDoc
            preview.ShowInTaskbar = True

            ' A failure inside the preview is only reported, and the preview is still closed and
            ' disposed afterwards.
            Try
                preview.ShowDialog()
            Catch e As Exception
                MessageBox.Show(e.Message & vbCrLf & e.StackTrace)
            End Try

            preview.Close()
            preview.Dispose()
            GC.Collect()
        Catch e As Exception
            ' Errors are shown to the user and never passed on to the caller.
            MsgBox(e.ToString)
        End Try
    End Sub


End Class
