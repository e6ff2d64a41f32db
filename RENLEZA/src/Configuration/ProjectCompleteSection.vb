' Reads and writes the ProjectComplete settings: export configurations live in their own INI
' section as "Group;Configuration" lines, while the three paths are single keys in
' "ProjectComplete". Load parses each line through GetProjectCompleteExportConfiguration and drops
' the lines it rejects, and Save deletes and rewrites the section from ExportConfigurations.
Namespace Configuration
Public Class ProjectCompleteSection
    Public Property ExportConfigurations As List(Of Data.ProjectCompleteExportConfiguration) = New List(Of Data.ProjectCompleteExportConfiguration)
    Public Property LocalExportPath As String
    Public Property LocalImportConfigurationPath As String
    Public Property LocalInstallationPath As String

    Public Sub Load(fileName As String)
        ExportConfigurations =
            IniFile.GetSection(fileName, "ProjectCompleteExportConfigurations").ToArray() _
                .Select(Function(item) GetProjectCompleteExportConfiguration(CStr(item))) _
                .Where(Function(item) item IsNot Nothing) _
                .ToList()

        LocalExportPath = IniFile.GetValue(fileName, "ProjectComplete", "LocalExportPath", "")
        LocalImportConfigurationPath = IniFile.GetValue(fileName, "ProjectComplete", "LocalImportConfigurationPath", Export.ProjectCompleteInteraction.FindProjectCompleteConfigurationFilesDirectory())
        LocalInstallationPath = IniFile.GetValue(fileName, "ProjectComplete", "LocalInstallationPath", Export.ProjectCompleteInteraction.FindProjectCompleteExecutable())
    End Sub

    ''' <summary>
    ''' Returns Nothing for any line it cannot use, and Load filters those out, so one bad line does
    ''' not stop the rest from loading.
    ''' </summary>
    Private Shared Function GetProjectCompleteExportConfiguration(item As String) As Data.ProjectCompleteExportConfiguration
        If item Is Nothing Then
            Return Nothing
        End If

        ' Empty pieces are discarded, so "A;;B" gives two parts, while "A;" gives one and "A;B;C"
        ' gives three, and both of those are rejected.
        Dim parts = item.Split({";"}, StringSplitOptions.RemoveEmptyEntries)
        If parts.Length <> 2 Then
            Return Nothing
        End If

        Dim exportGroup As Data.ExportGroup
        ' Enum.TryParse matches member names case-sensitively and also accepts numeric text.
        If Not [Enum].TryParse(parts(0), exportGroup) Then
            Return Nothing
        End If

        Return New Data.ProjectCompleteExportConfiguration() With {
            .ExportGroup = exportGroup,
            .ImportConfiguration = parts(1)
        }
    End Function


    Public Sub Save(fileName As String)
        IniFile.DeleteSection(fileName, "ProjectCompleteExportConfigurations")
        ' Each line is the ExportGroup name, a semicolon and the ImportConfiguration, the form
        ' Load expects; an ImportConfiguration that is empty or contains a semicolon is dropped on
        ' the next Load.
        IniFile.WriteSection(fileName, "ProjectCompleteExportConfigurations", ExportConfigurations.Select(Function(item) $"{item.ExportGroup.ToString()};{item.ImportConfiguration}").ToArray())

        IniFile.WriteValue(fileName, "ProjectComplete", "LocalExportPath", LocalExportPath)
        IniFile.WriteValue(fileName, "ProjectComplete", "LocalImportConfigurationPath", LocalImportConfigurationPath)
        IniFile.WriteValue(fileName, "ProjectComplete", "LocalInstallationPath", LocalInstallationPath)
    End Sub
End Class
End Namespace
