Namespace Configuration
''' <summary>
''' Names of the CAD attributes read during the ProjectComplete export. Each default in Load applies
''' only when the key is missing from the file.
''' </summary>
Public Class ProjectCompleteAttributesSection
    ''' <summary>
    ''' Each property holds the name of an attribute, not its value, and all ten stay Nothing until
    ''' Load runs or a caller assigns them.
    ''' </summary>
    Public Property FunctionDeviceAttributeName As String
    Public Property ArticleNumberComponentAttributeName As String
    Public Property SupplierComponentAttributeName As String
    Public Property LabelTypeAttributeName As String
    Public Property TerminalPinNameAttributeName As String
    Public Property TerminalLevelAttributeName As String
    Public Property PlcPhysicalAddressAttributeName As String
    Public Property PlcSymbolicAddressAttributeName As String
    Public Property PlcCommentText1AttributeName As String
    Public Property PlcCommentText2AttributeName As String

    ''' <summary>
    ''' Every property is reassigned on each call, so names set in code before Load are replaced by
    ''' the file's entries or the defaults. All ten keys come from the one section
    ''' ProjectCompleteAttributes, and each key is spelled the same as its property.
    ''' </summary>
    Public Sub Load(fileName As String)
        FunctionDeviceAttributeName = IniFile.GetValue(fileName, "ProjectCompleteAttributes", "FunctionDeviceAttributeName", "Function")
        ArticleNumberComponentAttributeName = IniFile.GetValue(fileName, "ProjectCompleteAttributes", "ArticleNumberComponentAttributeName", "ArticleNumber")
        SupplierComponentAttributeName = IniFile.GetValue(fileName, "ProjectCompleteAttributes", "SupplierComponentAttributeName", "Supplier")
        LabelTypeAttributeName = IniFile.GetValue(fileName, "ProjectCompleteAttributes", "LabelTypeAttributeName", "PhoenixLabelType")
        TerminalPinNameAttributeName = IniFile.GetValue(fileName, "ProjectCompleteAttributes", "TerminalPinNameAttributeName", "TerminalPinName")
        TerminalLevelAttributeName = IniFile.GetValue(fileName, "ProjectCompleteAttributes", "TerminalLevelAttributeName", "TerminalLevel")
        ' Unlike the other defaults, this one starts with a dot, so keep the string exactly as
        ' written when editing it.
        PlcPhysicalAddressAttributeName = IniFile.GetValue(fileName, "ProjectCompleteAttributes", "PlcPhysicalAddressAttributeName", ".PLCPHYSADDR")
        PlcSymbolicAddressAttributeName = IniFile.GetValue(fileName, "ProjectCompleteAttributes", "PlcSymbolicAddressAttributeName", "PlcSymbAdr")
        ' Comment text is split over two separate attributes, each with its own key and default,
        ' so changing one leaves the other as it was.
        PlcCommentText1AttributeName = IniFile.GetValue(fileName, "ProjectCompleteAttributes", "PlcCommentText1AttributeName", "PlcComment")
        PlcCommentText2AttributeName = IniFile.GetValue(fileName, "ProjectCompleteAttributes", "PlcCommentText2AttributeName", "PlcComment2")
    End Sub

    ''' <summary>
    ''' Save writes whatever the properties hold at that moment, so Load or direct assignment should
    ''' come first. DeleteSection has to run before the writes, because running it after them would
    ''' remove the keys just written.
    ''' </summary>
    Public Sub Save(fileName As String)
        ' The whole section is deleted before the ten keys are written. Any other key placed in
        ' this section by hand is lost on Save.
        IniFile.DeleteSection(fileName, "ProjectCompleteAttributes")
        ' Section and key strings here must match those in Load character for character. If one
        ' side is renamed alone, a saved value is no longer found and Load falls back to its
        ' default.
        IniFile.WriteValue(fileName, "ProjectCompleteAttributes", "FunctionDeviceAttributeName", FunctionDeviceAttributeName)
        IniFile.WriteValue(fileName, "ProjectCompleteAttributes", "ArticleNumberComponentAttributeName", ArticleNumberComponentAttributeName)
        IniFile.WriteValue(fileName, "ProjectCompleteAttributes", "SupplierComponentAttributeName", SupplierComponentAttributeName)
        IniFile.WriteValue(fileName, "ProjectCompleteAttributes", "LabelTypeAttributeName", LabelTypeAttributeName)
        IniFile.WriteValue(fileName, "ProjectCompleteAttributes", "TerminalPinNameAttributeName", TerminalPinNameAttributeName)
        IniFile.WriteValue(fileName, "ProjectCompleteAttributes", "TerminalLevelAttributeName", TerminalLevelAttributeName)
        IniFile.WriteValue(fileName, "ProjectCompleteAttributes", "PlcPhysicalAddressAttributeName", PlcPhysicalAddressAttributeName)
        IniFile.WriteValue(fileName, "ProjectCompleteAttributes", "PlcSymbolicAddressAttributeName", PlcSymbolicAddressAttributeName)
        IniFile.WriteValue(fileName, "ProjectCompleteAttributes", "PlcCommentText1AttributeName", PlcCommentText1AttributeName)
        IniFile.WriteValue(fileName, "ProjectCompleteAttributes", "PlcCommentText2AttributeName", PlcCommentText2AttributeName)
    End Sub
End Class
End Namespace
