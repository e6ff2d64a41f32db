Imports DevExpress.XtraEditors.Controls
Imports Lordalia.E3.Connectivity
Imports RENLEZA.Data
Imports RENLEZA.Export

Partial Public Class PrintSettings
    Inherits Form

#Region "Exports"

    ''' <summary>
    ''' The name of the export to a file's script hooks: FileExport runs Before_ToFile and After_ToFile
    ''' of module Script in Scripts\ToFile.vb beside the program.
    ''' </summary>
    Private Const FileExportTriggerName As String = "ToFile"

    ''' <summary>
    ''' The CSVs for PROJECT complete are written with this delimiter; its tab has no setting for one.
    ''' </summary>
    Private Const ProjectCompleteCsvDelimiter As String = ";"

    ''' <summary>
    ''' The CSV file each export group of the PROJECT complete export configurations applies to.
    ''' </summary>
    Private Shared ReadOnly ProjectCompleteExportTypes As New Dictionary(Of ExportGroup, CsvExportProjectComplete.ExportType) From {
        {ExportGroup.Terminal, CsvExportProjectComplete.ExportType.Terminals},
        {ExportGroup.Device, CsvExportProjectComplete.ExportType.Devices},
        {ExportGroup.Plc, CsvExportProjectComplete.ExportType.Plc},
        {ExportGroup.Wire, CsvExportProjectComplete.ExportType.Cables}}

    ''' <summary>
    ''' The script control of the export to a file, created on first use with its script file beside
    ''' the program, found as AddAttributes finds Scripts\AddAttributes.ini.
    ''' </summary>
    Private ReadOnly Property Trigger As Scripting.NET.ScriptControl
        Get
            If _trigger Is Nothing Then
                _trigger = New Scripting.NET.ScriptControl() With {
                    .ScriptFullName = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), $"Scripts\{FileExportTriggerName}.vb")}
            End If
            Return _trigger
        End Get
    End Property

    ''' <summary>
    ''' The name of the project open in E3, which names the exported files.
    ''' </summary>
    Private Shared Function GetProjectName() As String
        Dim job As Object = Mainmod.e3.CreateJobObject()
        Try
            Return job.GetName()
        Finally
            ConnectToE3.ReleaseComObject(job)
        End Try
    End Function

    Private Function GetCheckedPrintTexts() As BaseProperty()
        Return lcbPrintTextList.CheckedItems.Cast(Of BaseProperty).ToArray()
    End Function

    Private Sub SimpleButtonToFile_Click(sender As Object, e As EventArgs) Handles SimpleButtonToFile.Click
        Try
            Dim fileExport As New FileExport(Trigger, FileExportTriggerName, IO.Path.Combine(ButtonEditPrintFileDefaultExportPath.Text, GetProjectName() & ".txt"))
            DoExport({New Action(Of ETPrintBase)(AddressOf fileExport.Export)}, False)
        Catch ex As Exception
            ShowExportError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the CSV for M-Print PRO and opens it there with the installation path for the export.
    ''' </summary>
    Private Sub DropDownButtonMPrintProExport_Click(sender As Object, e As EventArgs) Handles DropDownButtonMPrintProExport.Click
        Try
            Dim csvFileName = IO.Path.Combine(TextBoxDefaultExportPath.Text, GetProjectName() & ".csv")
            Dim csvExport As New CsvExport(csvFileName, TextBoxCsvDelimiter.Text, GetCheckedPrintTexts())
            If DoExport({New Action(Of ETPrintBase)(AddressOf csvExport.Export)}, False) Then
                Call New MPrintProInteraction(csvFileName, TextBoxExportMPrintProInstallationPath.Text, TextBoxMPrintStartParameter.Text).Open(CheckEditDirectPrint.Checked)
            End If
        Catch ex As Exception
            ShowExportError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the four CSVs for PROJECT complete and a batch file beside them, then opens the batch
    ''' there. The batch has a line "export group;import configuration file;CSV file" for each export
    ''' configuration.
    ''' </summary>
    Private Sub DropDownButtonProjectComplete_Click(sender As Object, e As EventArgs) Handles DropDownButtonProjectComplete.Click
        Try
            Dim exportPath = ButtonEditLocalExportPath.Text
            Dim projectName = GetProjectName()
            Dim csvFileNames As New Dictionary(Of CsvExportProjectComplete.ExportType, String) From {
                {CsvExportProjectComplete.ExportType.Terminals, ProjectCompleteInteraction.GetTerminalsCsvFilename(exportPath, projectName)},
                {CsvExportProjectComplete.ExportType.Devices, ProjectCompleteInteraction.GetDevicesCsvFilename(exportPath, projectName)},
                {CsvExportProjectComplete.ExportType.Plc, ProjectCompleteInteraction.GetPlcCsvFilename(exportPath, projectName)},
                {CsvExportProjectComplete.ExportType.Cables, ProjectCompleteInteraction.GetCablesCsvFilename(exportPath, projectName)}}
            Dim exportFunctions = csvFileNames.Select(Function(csvFile) New Action(Of ETPrintBase)(AddressOf New CsvExportProjectComplete(
                csvFile.Value, ProjectCompleteCsvDelimiter, GetCheckedPrintTexts(), csvFile.Key, _configuration.ProjectCompleteAttributes).Export)).ToList()
            If Not DoExport(exportFunctions, True) Then Return

            Dim batchFileName = IO.Path.Combine(exportPath, projectName & "_Phoenix_Marking_batch.txt")
            IO.File.WriteAllLines(batchFileName, CType(GridControlExportConfigurations.DataSource, IEnumerable(Of ProjectCompleteExportConfiguration)).Select(
                Function(configuration) $"{configuration.ExportGroup};{IO.Path.Combine(ButtonEditLocalImportConfigurationPath.Text, configuration.ImportConfiguration)};{csvFileNames(ProjectCompleteExportTypes(configuration.ExportGroup))}"))
            Call New ProjectCompleteInteraction(batchFileName, ButtonEditLocalInstallationPath.Text).Open()
        Catch ex As Exception
            ShowExportError(ex)
        End Try
    End Sub

    Private Shared Sub ShowExportError(ex As Exception)
        ' The stack trace is shown only while a debugger is attached.
        If System.Diagnostics.Debugger.IsAttached Then
            MsgBox(ex.Message & ex.StackTrace, MsgBoxStyle.Critical)
        Else
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub BarButtonItemOpenMPrintPro_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemOpenMPrintPro.ItemClick
        StartProgram(TextBoxLocalMPrintProInstallationPath.Text, "The local M-Print PRO installation path could not be found!")
    End Sub

    Private Sub BarButtonItemOpenProjectComplete_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemOpenProjectComplete.ItemClick
        StartProgram(ButtonEditLocalInstallationPath.Text, "The local PROJECT complete installation path could not be found!")
    End Sub

    ''' <summary>
    ''' Starts a marking program without a file, or tells that it is missing as its interaction does.
    ''' </summary>
    Private Shared Sub StartProgram(executable As String, missingMessage As String)
        If Not IO.File.Exists(Environment.ExpandEnvironmentVariables(executable)) Then
            MsgBox(tm.GetString(missingMessage), MsgBoxStyle.Critical)
            Return
        End If
        Process.Start(executable)
    End Sub

#End Region

#Region "Path fields"

    Private Sub FolderEdit_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles ButtonEditPrintFileDefaultExportPath.ButtonClick,
            TextBoxDefaultExportPath.ButtonClick, ButtonEditLocalExportPath.ButtonClick, ButtonEditLocalImportConfigurationPath.ButtonClick
        Dim edit = DirectCast(sender, DevExpress.XtraEditors.ButtonEdit)
        Using dialog As New FolderBrowserDialog With {.SelectedPath = edit.Text}
            If dialog.ShowDialog(Me) = DialogResult.OK Then edit.Text = dialog.SelectedPath
        End Using
    End Sub

    ''' <summary>
    ''' The installation paths take a program, the start parameter an M-Print PRO import script.
    ''' </summary>
    Private Sub FileEdit_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles TextBoxLocalMPrintProInstallationPath.ButtonClick,
            TextBoxExportMPrintProInstallationPath.ButtonClick, ButtonEditLocalInstallationPath.ButtonClick, TextBoxMPrintStartParameter.ButtonClick
        Dim edit = DirectCast(sender, DevExpress.XtraEditors.ButtonEdit)
        Dim filter = If(edit Is TextBoxMPrintStartParameter, "MIS (*.mis)|*.mis|*.*|*.*", "EXE (*.exe)|*.exe|*.*|*.*")
        Using dialog As New OpenFileDialog With {.Filter = filter, .FileName = edit.Text}
            If dialog.ShowDialog(Me) = DialogResult.OK Then edit.Text = dialog.FileName
        End Using
    End Sub

#End Region

End Class
