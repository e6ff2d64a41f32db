Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Lordalia.Presentation.Translation
Imports Lordalia.Presentation.TranslationSources

Public Class PrintTests

    ''' <summary>
    ''' Each test gets a translator in the default language, undoing any language set earlier on the
    ''' shared tm.
    ''' </summary>
    Public Sub New()
        tm = New Translator(New XMLTranslationSource($"{RunningE3.Folder}\E3.ETPrint.lng"))
    End Sub

    ''' <summary>
    ''' One label per text, each with the same font and the unit that the document under test uses.
    ''' </summary>
    Private Shared Function Labels(unit As PrintSettings.GraphicsUnit, ParamArray texts As String()) As List(Of ETDataSetBase)
        Dim result As New List(Of ETDataSetBase)
        For Each line In texts
            Dim label As New ETDataSetBase(New SortDeviceDesignation(), unit)
            label.SetFont("DejaVu Sans", 10, unit)
            label.addTextLine(line)
            result.Add(label)
        Next
        Return result
    End Function

    ''' <summary>
    ''' The pages the document draws, as a preview draws them.
    ''' </summary>
    Private Shared Function Pages(document As PrintViewDoc) As PreviewPageInfo()
        ' The preview controller renders each page to an image instead of sending it to a printer,
        ' and Print runs the document's whole page loop into it.
        Dim preview As New PreviewPrintController()
        document.PrintController = preview
        document.Print()
        Return preview.GetPreviewPageInfo()
    End Function

    ''' <summary>
    ''' The bounds of the black (label text) pixels of a page; the grid and the watermark are light.
    ''' </summary>
    Private Shared Function TextBounds(page As Bitmap) As Rectangle
        ' The bounds start inverted so the first dark pixel sets them. A page with no dark pixel
        ' yields left = Width and right + 1 = 0, a rectangle of negative width that fails the
        ' checks below.
        Dim left = page.Width, top = page.Height, right = -1, bottom = -1
        For y = 0 To page.Height - 1
            For x = 0 To page.Width - 1
                ' A brightness below 0.5 counts as text; the light grid and watermark stay above
                ' it.
                If page.GetPixel(x, y).GetBrightness() < 0.5 Then
                    left = Math.Min(left, x) : right = Math.Max(right, x)
                    top = Math.Min(top, y) : bottom = Math.Max(bottom, y)
                End If
            Next
        Next
        ' Adding 1 makes right and bottom exclusive, so a single dark pixel at (5, 5) gives a 1 ×
        ' 1 rectangle.
        Return Rectangle.FromLTRB(left, top, right + 1, bottom + 1)
    End Function

    <Fact>
    Public Sub PrintViewDoc_LaysTheLabelsOutOnAsManyPagesAsNeeded()
        Dim texts = Enumerable.Range(1, 100).Select(Function(i) $"-K{i}").ToArray()
        Using document As New PrintViewDoc(PrintSettings.GraphicsUnit.mm, 1, 1, 10, 10, 0, 0, 10, 10, 50, 20, Labels(PrintSettings.GraphicsUnit.mm, texts), 0, 0)
            ' No paper size is set, so the count of 3 depends on the document's default page size.
            Assert.Equal(3, Pages(document).Length)
        End Using
    End Sub

    ''' <summary>
    ''' A4 holds 6 x 18 labels of 1 x 0.5 in between 0.4 in margins with 0.1 in distances.
    ''' </summary>
    <Theory>
    <InlineData(108, 1)>
    <InlineData(109, 2)>
    Public Sub PrintViewDoc_FillsAnInchPageWithTheLabelsThatFit(count As Integer, expectedPages As Integer)
        Dim texts = Enumerable.Range(1, count).Select(Function(i) $"-K{i}").ToArray()
        Using document As New PrintViewDoc(PrintSettings.GraphicsUnit.inch, 1, 1, 0.4, 0.4, 0.1, 0.1, 0.4, 0.4, 1, 0.5, Labels(PrintSettings.GraphicsUnit.inch, texts), 0, 0)
            ' PaperSize is in hundredths of an inch: 8.27 in less 0.8 in of margins leaves 7.47
            ' in, which holds six labels (6 + 5 × 0.1 = 6.5) but not seven (7.6). The height of
            ' 10.89 in holds 18 labels (9 + 1.7 = 10.7) but not 19 (11.3).
            document.DefaultPageSettings.PaperSize = New PaperSize("A4", 827, 1169)
            Assert.Equal(expectedPages, Pages(document).Length)
        End Using
    End Sub

    <Theory>
    <InlineData(PrintSettings.GraphicsUnit.mm, 50, 20, 10)>
    <InlineData(PrintSettings.GraphicsUnit.inch, 2, 1.5, 0)>
    Public Sub PrintViewDoc_DrawsALabelsTextAsWideAsItIsInPixels(unit As PrintSettings.GraphicsUnit, width As Single, height As Single, feed As Single)
        Const caption = "-A9 Motor contactor"
        Using document As New PrintViewDoc(unit, 1, 1, feed, feed, 0, 0, feed, feed, width, height, Labels(unit, caption), 0, 0)
            Dim page = CType(Pages(document)(0).Image, Bitmap)
            Using g = Graphics.FromImage(page), font As New Font("DejaVu Sans", 10), path As New GraphicsPath()
                ' AddString takes the em size in world units, which are pixels here, so 10 pt
                ' becomes 10 / 72 × DpiY, for example about 13.3 pixels at 96 dpi.
                path.AddString(caption, font.FontFamily, CInt(font.Style), font.SizeInPoints / 72 * g.DpiY, PointF.Empty, StringFormat.GenericDefault)
                Dim expected = path.GetBounds().Width
                ' The ±3 % band allows for rendering differences while still catching a wrong unit
                ' conversion. The two InlineData cases run the same check in millimetres and in
                ' inches.
                Assert.InRange(TextBounds(page).Width, expected * 0.97, expected * 1.03)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PrintViewDoc_StartsAtTheStartRowAndColumn()
        Using document As New PrintViewDoc(PrintSettings.GraphicsUnit.mm, 2, 3, 10, 10, 0, 0, 10, 10, 50, 20, Labels(PrintSettings.GraphicsUnit.mm, "-K1"), 0, 0)
            Dim page = CType(Pages(document)(0).Image, Bitmap)
            ' Row 2 is 30 to 50 mm from the top, column 3 is 110 to 160 mm from the left.
            Dim pixelsPerMillimetre = Graphics.FromImage(page).DpiX / 25.4F
            Dim cell = RectangleF.FromLTRB(110 * pixelsPerMillimetre, 30 * pixelsPerMillimetre, 160 * pixelsPerMillimetre, 50 * pixelsPerMillimetre)
            ' The message prints both rectangles, so a failure shows how far the text landed from
            ' the cell.
            Assert.True(cell.Contains(TextBounds(page)), $"{TextBounds(page)} in {cell}")
        End Using
    End Sub

End Class
