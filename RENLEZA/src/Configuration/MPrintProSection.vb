' Holds the "MPrintPro" section of an INI file: Load fills each property from its key, using the
' last argument of GetValue when the key is missing, and Save writes the same keys back.
' MarkerTypeAttribute is stored as a "Kind#Name" string and turned into one of three attribute
' types on Load. Both installation-path fallbacks come from a search for the executable.
Imports RENLEZA.Data

Namespace Configuration
Public Class MPrintProSection
    Public Property CsvDelimiter As String
    Public Property DefaultExportPath As String
    ''' <summary>
    ''' Stays Nothing until Load finds a valid entry, and Save skips its key while it is Nothing.
    ''' </summary>
    Public Property MarkerTypeAttribute As BaseAttribute
    Public Property DeviceDefaultMarker As String
    Public Property BlockDefaultMarker As String
    Public Property ConnectorDefaultMarker As String
    Public Property MountingRailDefaultMarker As String
    Public Property CableDefaultMarker As String
    Public Property TubeDefaultMarker As String
    Public Property CableDuctDefaultMarker As String
    Public Property HoseDefaultMarker As String
    Public Property TerminalDefaultMarker As String
    Public Property MPrintProImportScript As String
    Public Property LocalMPrintProInstallationPath As String
    Public Property DoDirectPrint As Boolean
    Public Property ExportMPrintProInstallationPath As String

    Public Sub Load(fileName As String)
        ' A semicolon is the delimiter when the key is absent.
        CsvDelimiter = IniFile.GetValue(fileName, "MPrintPro", "CsvDelimiter", ";")
        DefaultExportPath = IniFile.GetValue(fileName, "MPrintPro", "DefaultExportPath", "")
        ' A fixed script path is the fallback when no script is configured.
        MPrintProImportScript = IniFile.GetValue(fileName, "MPrintPro", "MPrintProImportScript", "C:\telsarel\E3.ETPrint\ETPrint_M-PrintPRO_Importscript-1.mis")

        ' An entry such as "DeviceAttribute#Label" splits into kind and name; a missing key gives
        ' one empty part, which the length check ignores.
        Dim markerTypeAttributeConfigEntry = IniFile.GetValue(fileName, "MPrintPro", "MarkerTypeAttribute", String.Empty).Split("#"c)
        ' Entries with no "#" or more than one leave MarkerTypeAttribute at its earlier value.
        If markerTypeAttributeConfigEntry.Length = 2 Then
            ' Kind matching ignores case, so "deviceattribute#X" works too; an unknown kind also
            ' leaves the property unchanged.
            If markerTypeAttributeConfigEntry(0).ToUpperInvariant() = "ComponentAttribute".ToUpperInvariant() Then
                MarkerTypeAttribute = New ComponentAttribute(markerTypeAttributeConfigEntry(1), tm.GetString("Component"))
            ElseIf markerTypeAttributeConfigEntry(0).ToUpperInvariant() = "DeviceAttribute".ToUpperInvariant() Then
                MarkerTypeAttribute = New DeviceAttribute(markerTypeAttributeConfigEntry(1), tm.GetString("Device"))
            ElseIf markerTypeAttributeConfigEntry(0).ToUpperInvariant() = "ProjectAttribute".ToUpperInvariant() Then
                MarkerTypeAttribute = New ProjectAttribute(markerTypeAttributeConfigEntry(1), tm.GetString("Project"))
            End If
        End If

        DeviceDefaultMarker = IniFile.GetValue(fileName, "MPrintPro", "DeviceDefaultMarker", "")
        BlockDefaultMarker = IniFile.GetValue(fileName, "MPrintPro", "BlockDefaultMarker", "")
        ConnectorDefaultMarker = IniFile.GetValue(fileName, "MPrintPro", "ConnectorDefaultMarker", "")
        MountingRailDefaultMarker = IniFile.GetValue(fileName, "MPrintPro", "MountingRailDefaultMarker", "")
        CableDefaultMarker = IniFile.GetValue(fileName, "MPrintPro", "CableDefaultMarker", "")
        TubeDefaultMarker = IniFile.GetValue(fileName, "MPrintPro", "TubeDefaultMarker", "")
        CableDuctDefaultMarker = IniFile.GetValue(fileName, "MPrintPro", "CableDuctDefaultMarker", "")
        HoseDefaultMarker = IniFile.GetValue(fileName, "MPrintPro", "HoseDefaultMarker", "")
        TerminalDefaultMarker = IniFile.GetValue(fileName, "MPrintPro", "TerminalDefaultMarker", "")

        ' FindMPrintProExecutable runs on every Load, even when the key is present, since the
        ' fallback argument is evaluated before GetValue is called.
        LocalMPrintProInstallationPath = IniFile.GetValue(fileName, "MPrintPro", "LocalMPrintProInstallationPath", Export.MPrintProInteraction.FindMPrintProExecutable())
        Dim parsedDoDirectPrint As Boolean
        ' An empty or unparsable value keeps DoDirectPrint as it was, False on a new instance;
        ' Boolean.TryParse ignores case, so "true" and "True" both work.
        If Boolean.TryParse(IniFile.GetValue(fileName, "MPrintPro", "DoDirectPrint", ""), parsedDoDirectPrint) Then
            DoDirectPrint = parsedDoDirectPrint
        End If

        ' Uses the same search as LocalMPrintProInstallationPath, so both fall back to its result
        ' when unset.
        ExportMPrintProInstallationPath = IniFile.GetValue(fileName, "MPrintPro", "ExportMPrintProInstallationPath", Export.MPrintProInteraction.FindMPrintProExecutable())
    End Sub

    Public Sub Save(fileName As String)
        IniFile.WriteValue(fileName, "MPrintPro", "CsvDelimiter", CsvDelimiter)
        IniFile.WriteValue(fileName, "MPrintPro", "DefaultExportPath", DefaultExportPath)
        IniFile.WriteValue(fileName, "MPrintPro", "MPrintProImportScript", MPrintProImportScript)
        ' With no marker type, the key is not written, so any entry already in the file stays as
        ' it was.
        If MarkerTypeAttribute IsNot Nothing Then
            IniFile.WriteValue(fileName, "MPrintPro", "MarkerTypeAttribute", MarkerTypeAttribute.ToConfigurationString())
        End If

        IniFile.WriteValue(fileName, "MPrintPro", "DeviceDefaultMarker", DeviceDefaultMarker)
        IniFile.WriteValue(fileName, "MPrintPro", "BlockDefaultMarker", BlockDefaultMarker)
        IniFile.WriteValue(fileName, "MPrintPro", "ConnectorDefaultMarker", ConnectorDefaultMarker)
        IniFile.WriteValue(fileName, "MPrintPro", "MountingRailDefaultMarker", MountingRailDefaultMarker)
        IniFile.WriteValue(fileName, "MPrintPro", "CableDefaultMarker", CableDefaultMarker)
        IniFile.WriteValue(fileName, "MPrintPro", "TubeDefaultMarker", TubeDefaultMarker)
        IniFile.WriteValue(fileName, "MPrintPro", "CableDuctDefaultMarker", CableDuctDefaultMarker)
        IniFile.WriteValue(fileName, "MPrintPro", "HoseDefaultMarker", HoseDefaultMarker)
        IniFile.WriteValue(fileName, "MPrintPro", "TerminalDefaultMarker", TerminalDefaultMarker)

        IniFile.WriteValue(fileName, "MPrintPro", "LocalMPrintProInstallationPath", LocalMPrintProInstallationPath)
        ' CStr gives "True" or "False", which Boolean.TryParse in Load reads back.
        IniFile.WriteValue(fileName, "MPrintPro", "DoDirectPrint", CStr(DoDirectPrint))
        IniFile.WriteValue(fileName, "MPrintPro", "ExportMPrintProInstallationPath", ExportMPrintProInstallationPath)
    End Sub
End Class
End Namespace
