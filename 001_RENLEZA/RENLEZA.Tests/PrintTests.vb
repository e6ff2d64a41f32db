Imports System.Drawing.Printing
Imports Lordalia.Presentation.Translation
Imports Lordalia.Presentation.TranslationSources

Public Class PrintTests

    <Fact>
    Public Sub PrintViewDoc_LaysTheLabelsOutOnAsManyPagesAsNeeded()
        tm = New Translator(New XMLTranslationSource($"{RunningE3.Folder}\E3.ETPrint.lng"))
        Dim labels As New List(Of ETDataSetBase)
        For i = 1 To 100
            Dim label As New ETDataSetBase(New SortDeviceDesignation(), PrintSettings.GraphicsUnit.mm)
            label.SetFont("DejaVu Sans", 10, PrintSettings.GraphicsUnit.mm)
            label.addTextLine($"-K{i}")
            labels.Add(label)
        Next
        Using document As New PrintViewDoc(PrintSettings.GraphicsUnit.mm, 1, 1, 10, 10, 0, 0, 10, 10, 50, 20, labels, 0, 0)
            Dim preview As New PreviewPrintController()
            document.PrintController = preview
            document.Print()
            Assert.Equal(3, preview.GetPreviewPageInfo().Length)
        End Using
    End Sub

End Class
