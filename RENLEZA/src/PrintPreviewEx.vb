''' <summary>
''' Extends the standard print preview dialog with a resource icon, translated captions and
''' tooltips, and a working print button. The constructor walks the whole control tree: transText
''' renames the "Close" and "Page" controls, and getTranslation descends into their children,
''' translating toolbar tooltips and attaching ToolBar_ButtonClick. Closing the dialog sets the
''' shared printed flag.
''' </summary>
Public Class PrintPreviewEx
    Inherits PrintPreviewDialog

    Private resources As System.Resources.ResourceManager

    Public Sub New()
        resources = New System.Resources.ResourceManager(GetType(PrintPreviewEx))

        Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)

        Text = tm.GetString("Druck vorschau")


        For Each c As Control In Controls
            transText(c)
            getTranslation(c)
        Next
    End Sub

    ''' <summary>
    ''' The recursion reaches controls nested at any depth. Each ToolBar it meets gets the click
    ''' handler once per walk, and the existing tooltips are passed to tm as lookup keys.
    ''' </summary>
    Private Sub getTranslation(ByVal ctlfrm As Control)
        If TypeOf ctlfrm Is ToolBar Then
            Dim tBar As ToolBar = CType(ctlfrm, ToolBar)
            AddHandler tBar.ButtonClick, AddressOf ToolBar_ButtonClick
            For Each tb As ToolBarButton In tBar.Buttons
                If tb.ToolTipText IsNot Nothing Then
                    tb.ToolTipText = tm.GetString(tb.ToolTipText)
                End If
            Next


            For Each c As Control In tBar.Controls
                transText(c)
                getTranslation(c)
            Next
        Else
            For Each c As Control In ctlfrm.Controls
                transText(c)
                getTranslation(c)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The preview toolbar of Mono leaves its print button (Tag 0) without function, so the
    ''' document is printed here, to the printer rather than to the preview it was made for.
    ''' </summary>
    Private Sub ToolBar_ButtonClick(sender As Object, e As ToolBarButtonClickEventArgs)
        ' The type test comes first because CInt would throw on a button whose Tag holds no
        ' number.
        If TypeOf e.Button.Tag Is Integer AndAlso CInt(e.Button.Tag) = 0 Then
            Document.PrintController = New Printing.StandardPrintController()
            Document.Print()
        End If
    End Sub

    ''' <summary>
    ''' Matches only the exact English captions. The Close button is widened by 40 before its text
    ''' is replaced, leaving room for the longer translation, and all other captions stay as they
    ''' are.
    ''' </summary>
    Private Sub transText(ByRef ctl As Control)
        Select Case ctl.Text

            Case "Close"
                ctl.Width += 40
                ctl.Text = tm.GetString("schließen")
            Case "Page"
                ctl.Text = tm.GetString("Seite")
            Case Else

        End Select
    End Sub

    Protected Overrides Sub OnClosed(e As EventArgs)
        printed = True
    End Sub

    Private Sub PrintPreviewEx_Load(sender As Object, e As EventArgs) Handles Me.Load
        FormHelper.FitOnScreen(Me)

    End Sub

End Class
