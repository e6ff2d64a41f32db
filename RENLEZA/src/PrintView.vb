' Prints self-adhesive labels, each an ETDataSetBase, in a grid of rows and columns on each page
' of a PrintDocument. On the first page of a run with no cached layout, OnPrintPage reads the hard
' margins and page size in the chosen measure unit. It then counts how many rows and columns fit,
' pads the label list with blanks to honour the start cell, checks the sizes and works out how
' many pages are needed. Every page then walks the shared label index row by row, shrinking fonts
' where asked and drawing text through the PrintHelper module, whose helpers work around Mono's
' text measuring and drawing. OnBeginPrint must reset the page counter and label index before each
' run. SortDeviceDesignation is a separate string-keyed attribute store.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Public Class PrintViewDoc
    Inherits PrintDocument

#Region "Declarations"
    ''' <summary>
    ''' Pages started in the current run; compared with neededsides to decide whether more pages
    ''' follow.
    ''' </summary>
    Protected sidecnt As Integer
    ''' <summary>
    ''' Left and upper feed: distance from the paper edge to the first label column and row, in the
    ''' measure unit.
    ''' </summary>
    Protected gLeftFeed As Single
    Protected gUpperFeed As Single
    ''' <summary>
    ''' Hard margins and printable size from GetHardMargins, converted to the measure unit on the
    ''' first page.
    ''' </summary>
    Protected phTop As Single
    Protected phLeft As Single
    Protected phWidth As Single
    Protected phHeight As Single
    ''' <summary>
    ''' True once the page layout has been computed; reset to False on every validation failure so
    ''' the next attempt computes it again.
    ''' </summary>
    Protected bGetPhVals As Boolean = False
    ''' <summary>
    ''' True in a run that computed the layout itself, which draws guides; False in a later run,
    ''' which shifts the origin by the hard margins and draws only labels.
    ''' </summary>
    Protected btransform As Boolean = True
    ''' <summary>
    ''' Label width and height in the measure unit.
    ''' </summary>
    Protected ewidth, eheight As Single
    Protected pageheight, pagewidth As Single
    Protected rowcnt, colcnt As Integer
    ''' <summary>
    ''' Labels in print order; the constructor keeps the caller's list object rather than a copy.
    ''' </summary>
    Protected datasetlist As List(Of ETDataSetBase)
    Protected neededsides As Integer
    ''' <summary>
    ''' Index of the next label to print; it carries over from page to page and is reset only in
    ''' OnBeginPrint.
    ''' </summary>
    Protected dindex As Integer
    Protected gLowerFeed As Single
    Protected gRightFeed As Single
    Protected ghorzDisFeed As Single = 0
    Protected gvertDisFeed As Single = 0
    ''' <summary>
    ''' Extra vertical step added after every row, on top of the label height and vertical distance.
    ''' </summary>
    Protected gCorrectOffset As Single = 0
    ''' <summary>
    ''' Below 1, a DEMO watermark is drawn on every page.
    ''' </summary>
    Protected gNoDemo As Integer
    ''' <summary>
    ''' An E3.APIMeasureUnit value; only Inch and MM are handled below.
    ''' </summary>
    Protected intMeasure As Integer
    ''' <summary>
    ''' One-based row and column of the first cell to print into.
    ''' </summary>
    Protected pstartline As Integer
    Protected pstartcolumn As Integer
    Protected gUseDrawRect As Boolean
#End Region
    ''' <summary>
    ''' Stores the layout settings only; all page metrics are computed lazily on the first printed
    ''' page.
    ''' </summary>
    Public Sub New(ByVal measureUnit As Integer, ByVal startLine As Integer, ByVal startColumn As Integer, ByVal upperfeed As Single, ByVal lowerfeed As Single, ByVal horzDistance As Single, ByVal vertDistanz As Single, ByVal leftfeed As Single, ByVal rightfeed As Single, ByVal et_width As Single, ByVal et_height As Single, ByRef datasets As List(Of ETDataSetBase), ByVal correctoffset As Single, ByVal pcount As Integer)
        ewidth = et_width
        eheight = et_height
        intMeasure = measureUnit
        pstartline = startLine
        pstartcolumn = startColumn
        gLeftFeed = leftfeed
        gUpperFeed = upperfeed
        ghorzDisFeed = horzDistance
        datasetlist = datasets
        gLowerFeed = lowerfeed
        gvertDisFeed = vertDistanz
        gRightFeed = rightfeed
        gCorrectOffset = correctoffset
        gNoDemo = pcount
    End Sub


    Private Sub PrintViewDoc_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        printed = True
    End Sub

    ''' <summary>
    ''' Runs at the start of every print run, so each run starts again from page 1 and label 0; a
    ''' run that finds the layout already cached prints without guides and with margin compensation.
    ''' </summary>
    Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
        sidecnt = 0
        dindex = 0
        If bGetPhVals Then
            btransform = False
        Else
            btransform = True
        End If
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)
        Dim g As Graphics = e.Graphics
        Dim bluePen As New Pen(Color.Blue, 0.01)

        Dim whitePen As Pen = New Pen(Color.MistyRose, 0.01)
        ' Layout is computed once and kept across pages and later runs until a check below fails.
        If bGetPhVals = False Then


            ' The device context is taken and released only around the margin query.
            Dim myhdc As IntPtr = g.GetHdc
            GetHardMargins(myhdc, intMeasure, phLeft, phTop, _
                                phWidth, phHeight)

            g.ReleaseHdc(myhdc)
            Select Case intMeasure
                ' Margins and PageBounds come in hundredths of an inch, so dividing by 100 gives
                ' inches, e.g. 850 becomes 8.5.
                Case E3.APIMeasureUnit.Inch
                    phLeft /= 100
                    phTop /= 100
                    phWidth /= 100
                    phHeight /= 100
                    pageheight = e.PageBounds.Height / 100
                    pagewidth = e.PageBounds.Width / 100
                ' Treating hundredths of an inch as thousandths and converting to tenths of a
                ' millimetre scales by 0.254, the same factor as hundredths of an inch to
                ' millimetres, so the results are in millimetres: an A4 width of 827 becomes about
                ' 210.
                Case E3.APIMeasureUnit.MM
                    phLeft = PrinterUnitConvert.Convert(phLeft, PrinterUnit.ThousandthsOfAnInch, PrinterUnit.TenthsOfAMillimeter)
                    phTop = PrinterUnitConvert.Convert(phTop, PrinterUnit.ThousandthsOfAnInch, PrinterUnit.TenthsOfAMillimeter)
                    phWidth = PrinterUnitConvert.Convert(phWidth, PrinterUnit.ThousandthsOfAnInch, PrinterUnit.TenthsOfAMillimeter)
                    phHeight = PrinterUnitConvert.Convert(phHeight, PrinterUnit.ThousandthsOfAnInch, PrinterUnit.TenthsOfAMillimeter)
                    pageheight = PrinterUnitConvert.Convert(e.PageBounds.Height, PrinterUnit.ThousandthsOfAnInch, PrinterUnit.TenthsOfAMillimeter)
                    pagewidth = PrinterUnitConvert.Convert(e.PageBounds.Width, PrinterUnit.ThousandthsOfAnInch, PrinterUnit.TenthsOfAMillimeter)
            End Select
            ' Rows are fitted into the page height using the vertical distance and the upper and
            ' lower feeds; columns likewise use the width and the horizontal values.
            rowcnt = CalcMaxColumnRows(pageheight, eheight, gvertDisFeed, gUpperFeed, gLowerFeed)

            colcnt = CalcMaxColumnRows(pagewidth, ewidth, ghorzDisFeed, gLeftFeed, gRightFeed)

            ' A start cell outside the grid is reported, and printing begins at row 1, column 1
            ' with no padding.
            If pstartline > rowcnt Or pstartcolumn > colcnt Then
                MessageBox.Show(tm.GetString("Die angegebene Start- Zeile/Spalte (%s/%s) ist größer als die verfügbaren Zeilen/Spalten (%s/%s).", New Object() {pstartline, pstartcolumn, rowcnt, colcnt}) & vbNewLine & tm.GetString("Die Ausgabe wird in Zeile/Spalte (1/1) begonnen."), "E3.ETPrint...", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf pstartline > 1 Or pstartcolumn > 1 Then
                Dim emptyCellCount As Integer = pstartline * colcnt - (colcnt - pstartcolumn) - 1
                Dim paddedList As List(Of ETDataSetBase) = New List(Of ETDataSetBase)
                Dim fillers As Queue
                fillers = New Queue
                For ii = 1 To emptyCellCount
                    Dim eds As ETDataSetBase = New ETDataSetBase(Nothing, intMeasure)
                    eds.SetFont(FontFamily.GenericSansSerif.Name, 12, intMeasure, False, False)
                    ' A single empty line keeps Texts.Count at 1 for the line-height division when
                    ' the blank is drawn.
                    eds.addTextLine("")
                    fillers.Enqueue(eds)
                    paddedList.Add(eds)
                Next
                For Each eds As Object In datasetlist
                    paddedList.Add(eds)
                Next
                ' Because the field refers to the caller's list, Clear empties that list too;
                ' afterwards the field refers to the padded list instead.
                datasetlist.Clear()
                datasetlist = New List(Of ETDataSetBase)
                datasetlist = paddedList
            End If

            ' A label taller than the space between the upper and lower feeds cancels printing;
            ' the width check below works the same way.
            If eheight > pageheight - (gUpperFeed + gLowerFeed) Then
                MessageBox.Show(tm.GetString("Die Etikettenhöhe %s ist größer als die Seitenhöhe %s.", New Object() {eheight, pageheight - (gUpperFeed + gLowerFeed)}) & vbNewLine & tm.GetString("Bitte korrigieren Sie die Höhe des Etikettendrucks."), "E3.ETPrint", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
                bGetPhVals = False
                Exit Sub
            End If
            If ewidth > pagewidth - (gLeftFeed + gRightFeed) Then
                MessageBox.Show(tm.GetString("Die Etikettenbreite %s ist größer als die Seitenbreite %s.", New Object() {ewidth, pagewidth - (gLeftFeed + gRightFeed)}) & vbNewLine & tm.GetString("Bitte korrigieren Sie die Breite des Etikettendrucks."), "E3.ETPrint", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
                bGetPhVals = False
                Exit Sub
            End If
            ' Zero rows or columns means no label fits between the feeds, so printing is
            ' cancelled.
            If rowcnt = 0 Or colcnt = 0 Then
                e.Cancel = True
                Events.Dispose()
                bGetPhVals = False
                MessageBox.Show(tm.GetString("Die eingetragene Höhe und Breite der Etiketten ist größer als die Seitenvorschau.") & vbNewLine & tm.GetString("Bitte korrigieren Sie die Höhe und Breite des Etikettendrucks."), "E3.ETPrint", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            Dim pageFraction As Single
            ' Pages needed is labels divided by cells per page, rounded up: 25 labels in 12 cells
            ' gives 2.08, hence 3 pages, while 24 gives exactly 2. An empty list gives 0 pages, so
            ' nothing is drawn.
            pageFraction = datasetlist.Count / (rowcnt * colcnt)
            Try
                If Decimal.Truncate(pageFraction) < pageFraction Then
                    neededsides = Decimal.Truncate(pageFraction) + 1
                Else
                    neededsides = Decimal.Truncate(pageFraction)
                End If
            Catch ex As Exception
                e.Cancel = True
                Events.Dispose()
                bGetPhVals = False
                MessageBox.Show(tm.GetString("Die eingetragene Höhe und Breite der Etiketten ist größer als die Seitenvorschau.") & vbNewLine & tm.GetString("Bitte korrigieren Sie die Höhe und Breite des Etikettendrucks."), "E3.ETPrint", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            bGetPhVals = True
        End If


        ' The page unit is set on every page because each page brings its own Graphics.
        Select Case intMeasure
            Case E3.APIMeasureUnit.Inch
                g.PageUnit = GraphicsUnit.Inch
            Case E3.APIMeasureUnit.MM
                g.PageUnit = GraphicsUnit.Millimeter
        End Select


        ' In a run with a cached layout, the origin is moved back by the hard margins so the feeds
        ' count from the paper edge.
        If Not btransform Then g.TranslateTransform(-phLeft, -phTop)

        sidecnt += 1

        Dim blackPen As New Pen(Color.Black, 0.01)
        Dim redPen As New Pen(Color.Red, 0.01)


        ' Pages beyond neededsides draw nothing.
        If sidecnt <= neededsides Then

            If gNoDemo < 1 Then
                ' The watermark is drawn rotated, and the rotation is undone at once so labels are
                ' drawn upright.
                g.RotateTransform(-45)
                DrawStringInPageUnit(g, "D E M O", New Drawing.Font("Arial", 100, FontStyle.Regular, GraphicsUnit.Point), Brushes.LightGray, New RectangleF(-80, 150, pagewidth * 2, pageheight), New StringFormat(StringFormatFlags.NoWrap))
                g.RotateTransform(45)
            End If
            ' The first run draws guides: rectangles when the labels have gaps between them, plain
            ' grid lines otherwise. MistyRose strips then mark the hard margins, mirroring the
            ' left and top widths on the right and bottom.
            If btransform Then
                If gvertDisFeed > 0 Or ghorzDisFeed > 0 Then
                    Me.DrawRectangle(g)
                Else
                    Me.DrawGrid(g)
                End If

                g.DrawRectangle(whitePen, 0, 0, phLeft, pageheight)
                g.DrawRectangle(whitePen, pagewidth - phLeft, 0, phLeft, pageheight)
                g.DrawRectangle(whitePen, 0, 0, pagewidth, phTop)
                g.DrawRectangle(whitePen, 0, pageheight - phTop, pagewidth, phTop)
            End If

            Dim sy As Single = gUpperFeed
            For y As Integer = 1 To rowcnt
                Dim sx As Single = gLeftFeed
                Dim tx As Single
                Dim ay As Single
                Dim overhang As Single
                For x As Integer = 1 To colcnt

                    ' Stops filling once all labels are used; the remaining rows run but exit
                    ' immediately.
                    If dindex >= datasetlist.Count Then
                        Exit For
                    End If
                    Dim eds As ETDataSetBase = datasetlist.Item(dindex)
                    If eds.FitText Then
                        ' Shrinks in steps of 0.5 pt, assuming width scales linearly with size.
                        ' With text 60 wide at 12 pt and room 45, 9 pt gives exactly 45, which is
                        ' not less, so 8.5 pt is chosen. If no size down to 1 fits, the font is
                        ' kept.
                        If eds.fullTextWidth > ewidth - eds.spaceLeftRight * 2 Then
                            For siz As Single = eds.Font.SizeInPoints To 1 Step -0.5
                                If ewidth - eds.spaceLeftRight * 2 > eds.fullTextWidth * siz / eds.Font.SizeInPoints Then
                                    eds.SetFont(eds.Font.Name, siz, intMeasure, True, True)
                                    Exit For
                                End If
                            Next
                            eds.recalcTextSpace()
                        End If
                        ' Same shrinking as for width, applied to the total text height against
                        ' the label height minus twice spaceTopBottom.
                        If eds.fullTextHeigth > eheight - eds.spaceTopBottom * 2 Then
                            'Try to reduce font size to fit text into label.
                            For siz As Single = eds.Font.SizeInPoints To 1 Step -0.5
                                If eheight - eds.spaceTopBottom * 2 > eds.fullTextHeigth * siz / eds.Font.SizeInPoints Then
                                    eds.SetFont(eds.Font.Name, siz, intMeasure, True, True)
                                    Exit For
                                End If
                            Next
                            eds.recalcTextSpace()
                        End If
                    End If

                    ' Start x used for centred text; left and right alignment replace it per line.
                    tx = sx + eds.spaceLeftRight * 2
                    ' With spaceTopBottom 0, this centres the text block vertically: a label 20
                    ' high with text 8 high starts 6 below the row top. Otherwise the block starts
                    ' at spaceTopBottom.
                    overhang = (eheight + eds.spaceTopBottom * 2 - eds.fullTextHeigth) / 2
                    Dim lineheigth As Single
                    ' Each line gets an equal share of the measured total height.
                    lineheigth = eds.fullTextHeigth / eds.Texts.Count
                    ay = sy + overhang
                    If eds.spaceTopBottom > 0 Then
                        ay = sy + eds.spaceTopBottom
                    End If

                    ' Clips to the cell so oversized text cannot spill into neighbouring labels.
                    ' The graphics keeps a copy of the region.
                    Using cell As New Region(New System.Drawing.RectangleF(sx, sy, ewidth, eheight))
                        g.Clip = cell
                    End Using

                    Dim stringsize, valsize As SizeF
                    ' Alignment is set only for centred labels and otherwise stays at its default
                    ' near alignment.
                    Dim sf As New StringFormat
                    For Each text As String In eds.Texts

                        stringsize = MeasureInPageUnit(g, text, eds.Font)
                        Select Case eds.HoriAlign
                            Case ETDataSetBase.TextAlignment.center
                                sf.Alignment = StringAlignment.Center
                            Case ETDataSetBase.TextAlignment.left
                                tx = sx + eds.spaceLeftRight
                            Case ETDataSetBase.TextAlignment.right
                                ' Places the line so its right edge ends spaceLeftRight inside the
                                ' cell, using its measured width.
                                tx = sx + (ewidth - eds.spaceLeftRight) - stringsize.Width
                        End Select

                        Dim rect As New RectangleF(tx, ay, ewidth, eheight)
                        DrawStringInPageUnit(g, text, eds.Font, Brushes.Black, rect, sf)
                        ay += lineheigth
                    Next
                    sf.Dispose()
                    ' Next column starts one label width plus the horizontal distance to the
                    ' right.
                    sx = sx + ewidth + ghorzDisFeed

                    dindex += 1
                Next

                ' Row step matches the rectangles drawn by DrawRectangle.
                sy += eheight + gvertDisFeed + gCorrectOffset
            Next

            ' Requests more pages until the computed page count is reached.
            If sidecnt = neededsides Then
                e.HasMorePages = False
            Else
                e.HasMorePages = True
            End If
        End If
        ' printed is set only on the last page of a run that used a cached layout.
        If btransform = False And e.HasMorePages = False Then
            printed = True
        End If
        bluePen.Dispose()
        whitePen.Dispose()
        blackPen.Dispose()
        redPen.Dispose()

    End Sub

    ''' <summary>
    ''' Guide lines for labels without gaps: a left and a top border, vertical lines one label width
    ''' apart and a horizontal line under each row, stepped by height plus gCorrectOffset.
    ''' </summary>
    Private Sub DrawGrid(ByRef g As System.Drawing.Graphics)

        Dim myPen As New System.Drawing.Pen(System.Drawing.Color.LightGray, 0.01)
        Dim sx1 As Single = gLeftFeed
        Dim sy1 As Single = gUpperFeed
        Dim sx2 As Single = gLeftFeed
        Dim sy2 As Single = pageheight - gLowerFeed
        g.DrawLine(myPen, sx1, sy1, sx2, sy2)

        Dim sx3 As Single = gLeftFeed
        Dim sy3 As Single = gUpperFeed
        Dim sx4 As Single = pagewidth - gRightFeed
        Dim sy4 As Single = gUpperFeed
        g.DrawLine(myPen, sx3, sy3, sx4, sy4)

        For y As Integer = 1 To rowcnt
            For x As Integer = 1 To colcnt
                sx1 += ewidth
                sx2 += ewidth
                g.DrawLine(myPen, sx1, sy1, sx2, sy2)
            Next
            sy3 += eheight + gCorrectOffset
            sy4 += eheight + gCorrectOffset
            g.DrawLine(myPen, sx3, sy3, sx4, sy4)
        Next

        myPen.Dispose()

    End Sub

    ''' <summary>
    ''' Guide rectangles for labels with gaps, using the same steps as the label loop in
    ''' OnPrintPage; each rectangle is gCorrectOffset taller than the label.
    ''' </summary>
    Private Sub DrawRectangle(ByRef g As System.Drawing.Graphics)

        Dim myPen As New System.Drawing.Pen(System.Drawing.Color.LightGray, 0.01)
        Dim sx1 As Single = gLeftFeed
        Dim sy1 As Single = gUpperFeed
        Dim sx2 As Single = gLeftFeed
        Dim sy2 As Single = pageheight - gLowerFeed
        g.DrawLine(myPen, sx1, sy1, sx2, sy2)

        Dim sx3 As Single = gLeftFeed
        Dim sy3 As Single = gUpperFeed
        Dim sx4 As Single = pagewidth - gRightFeed
        Dim sy4 As Single = gUpperFeed
        g.DrawLine(myPen, sx3, sy3, sx4, sy4)

        Dim retrect As RectangleF
        Dim x1 As Single = gLeftFeed
        Dim y1 As Single = gUpperFeed
        Dim x2 As Single = ewidth
        Dim y2 As Single = eheight + gCorrectOffset
        For y As Integer = 1 To rowcnt
            x1 = gLeftFeed
            For x As Integer = 1 To colcnt
                retrect = New RectangleF(x1, y1, x2, y2)
                g.DrawRectangle(myPen, retrect.X, retrect.Y, retrect.Width, retrect.Height)
                x1 += ewidth + ghorzDisFeed
            Next
            y1 += eheight + gCorrectOffset + gvertDisFeed
        Next

        myPen.Dispose()
    End Sub


    ''' <summary>
    ''' Returns the largest count i with rand1 + rand2 + i*eSize + (i-1)*eDistance &lt;= pSize.
    ''' Example: pSize 297, eSize 50, distance 5, feeds 10+10 gives 5, because 290 fits and 345 does
    ''' not. The feeds are taken as given, so 0.4 in stays 0.4 in.
    ''' </summary>
    Private Function CalcMaxColumnRows(ByVal pSize As Single, ByRef eSize As Single, ByVal eDistance As Single, ByVal rand1 As Single, ByVal rand2 As Single) As Integer
        Try


            For i As Integer = 1 To pSize / eSize + 1
                If eDistance > 0 Then
                    ' Exit Function returns the last count assigned, or 0 when not even one label
                    ' fits between the feeds.
                    If pSize - (rand1 + rand2 + i * eSize + (i - 1) * eDistance) < 0 Then
                        Exit Function
                    Else
                        CalcMaxColumnRows = i
                        ' Set whenever a positive distance lets at least one label fit; it is not
                        ' reset here.
                        gUseDrawRect = True
                    End If
                Else
                    If pSize - (rand1 + rand2 + i * eSize) < 0 Then
                        Exit Function
                    Else
                        CalcMaxColumnRows = i
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
        ' The loop runs past pSize / eSize, so it always exits early; this is reached only on an
        ' exception (a label size of 0), giving 0, which the caller treats as nothing fits.
        Return 0
    End Function

    Private Function CalcMaxWidthHeight(ByRef data As Object) As SizeF
        Dim frm As New Form
        Dim g As Graphics = frm.CreateGraphics
        Dim sf As New SizeF
        Dim sf_tmp As SizeF
        For Each text As String In data.Texts

            sf_tmp = g.MeasureString(text, data.Font)
            If sf.Width < sf_tmp.Width Then
                sf.Width = sf_tmp.Width
            End If
            sf.Height += sf_tmp.Height
        Next
        Return sf
    End Function
End Class

Public Class SortDeviceDesignation
    ''' <summary>
    ''' Attribute values by name; keys are case-sensitive under the default string comparer.
    ''' </summary>
    Private ReadOnly _attributes As Dictionary(Of String, String)

    Public Sub New()
        _attributes = New Dictionary(Of String, String)
        ' The DevTerm property and the "DevTerm" dictionary entry are stored separately, so
        ' setting one does not change the other.
        Me.DevTerm = ""
        _attributes.Add("DevTerm", "")
    End Sub

    Private _DevTerm As String
    Public Property DevTerm As String
        Get
            Return _DevTerm
        End Get
        Set(value As String)
            _DevTerm = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live dictionary, so callers can change it directly.
    ''' </summary>
    Public ReadOnly Property Attributes As Dictionary(Of String, String)
        Get
            Return _attributes
        End Get
    End Property

    ''' <summary>
    ''' An absent name and an empty value both give "".
    ''' </summary>
    Public Function GetAttribute(ByVal attName As String) As String
        If _attributes.Keys.Contains(attName) Then
            Return _attributes.Item(attName)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Adds a new name or overwrites the value of an existing one.
    ''' </summary>
    Public Sub SetAttribute(ByVal attName As String, ByVal attValue As String)
        If _attributes.Keys.Contains(attName) Then
            _attributes.Item(attName) = attValue
        Else
            _attributes.Add(attName, attValue)
        End If
    End Sub
End Class

Public Module PrintHelper
    ''' <summary>
    ''' Gives the unprintable left and top margins and the printable width and height of the page,
    ''' in hundredths of an inch, from the page settings of the printer (Mono offers no device
    ''' context to ask behind hdc).
    ''' </summary>
    Public Sub GetHardMargins(hdc As IntPtr, measure As Integer, ByRef left As Single, ByRef top As Single, ByRef width As Single, ByRef height As Single)
        ' A new PrinterSettings refers to the default printer, so the values come from its default
        ' page settings, whichever printer the document targets.
        Dim page As PageSettings = New PrinterSettings().DefaultPageSettings
        left = page.HardMarginX
        top = page.HardMarginY
        width = page.PrintableArea.Width
        height = page.PrintableArea.Height
    End Sub

    ''' <summary>
    ''' Measures text in the page unit of g. Mono's MeasureString answers in pixels whatever the page
    ''' unit, so the text is measured in pixels and converted.
    ''' </summary>
    Public Function MeasureInPageUnit(g As Graphics, text As String, font As Font) As SizeF
        ' The scale is read before the unit is switched, since PixelsPerPageUnit depends on the
        ' current page unit.
        Dim scale As SizeF = PixelsPerPageUnit(g)
        Dim unit As GraphicsUnit = g.PageUnit
        g.PageUnit = GraphicsUnit.Pixel
        Dim size As SizeF = g.MeasureString(text, font)
        ' Restores the caller's page unit. At 600 dpi in millimetres the scale is about 23.62, so
        ' 236.2 pixels become 10 mm.
        g.PageUnit = unit
        Return New SizeF(size.Width / scale.Width, size.Height / scale.Height)
    End Function

    ''' <summary>
    ''' Draws text into a layout rectangle given in the page unit of g, as a path: Mono draws no text
    ''' into a rectangle in millimetres or inches, neither in the preview nor on the printer, but it
    ''' draws paths in any unit. The path is laid out in pixels, where libgdiplus places the glyphs
    ''' finely enough, and then scaled to the page unit by the transform: libgdiplus outlines a
    ''' filled path with a line one device unit wide (a point on the printer) unless the transform
    ''' scales.
    ''' </summary>
    Public Sub DrawStringInPageUnit(g As Graphics, text As String, font As Font, brush As Brush, layout As RectangleF, format As StringFormat)
        Dim scale As SizeF = PixelsPerPageUnit(g)
        ' The current transform is kept so it can be restored after the scaling.
        Using path As New GraphicsPath(), toPageUnit As New Matrix(1 / scale.Width, 0, 0, 1 / scale.Height, 0, 0), transform As Matrix = g.Transform
            ' The em size is given in device pixels: 12 pt at 600 dpi is 12/72*600 = 100. The
            ' layout rectangle is scaled into pixels to match.
            path.AddString(text, font.FontFamily, CInt(font.Style), font.SizeInPoints / 72 * g.DpiY,
                           New RectangleF(layout.X * scale.Width, layout.Y * scale.Height, layout.Width * scale.Width, layout.Height * scale.Height), format)
            ' Prepending the scale maps the path's pixel coordinates into the page unit before the
            ' existing transform applies.
            g.MultiplyTransform(toPageUnit)
            g.FillPath(brush, path)
            g.Transform = transform
        End Using
    End Sub

    ''' <summary>
    ''' How many pixels make one millimetre or inch on g; 1 in any other page unit.
    ''' </summary>
    Private Function PixelsPerPageUnit(g As Graphics) As SizeF
        Select Case g.PageUnit
            Case GraphicsUnit.Millimeter
                ' 25.4 mm per inch, so 600 dpi gives about 23.62 pixels per millimetre.
                Return New SizeF(g.DpiX / 25.4F, g.DpiY / 25.4F)
            Case GraphicsUnit.Inch
                Return New SizeF(g.DpiX, g.DpiY)
        End Select
        ' Any other page unit gives a scale of 1, leaving sizes unchanged.
        Return New SizeF(1, 1)
    End Function
End Module
