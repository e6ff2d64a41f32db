' Defines connecting, with a process id that defaults to 0 when omitted, and disconnecting. It
' also covers posting error, warning, info and plain messages, each optionally tied to an item id.
' Database locations are read in pairs with their table schemas, alongside the build number.
Namespace E3.Repository
Public Interface IRepositoryBase

    Function Connect(Optional processId As Integer = 0) As Boolean
    Sub Disconnect()
    ReadOnly Property IsConnected As Boolean

    Sub PutError(showMessageBox As Boolean, message As String, Optional itemId As Integer = 0)
    Sub PutWarning(showMessageBox As Boolean, message As String, Optional itemId As Integer = 0)
    Sub PutInfo(showMessageBox As Boolean, message As String, Optional itemId As Integer = 0)
    Sub PutMessage(message As String, Optional itemId As Integer = 0)

    Function GetComponentDatabase() As String
    Function GetComponentDatabaseTableSchema() As String
    Function GetSymbolDatabase() As String
    Function GetSymbolDatabaseTableSchema() As String
    Function GetConfigurationDatabase() As String
    Function GetConfigurationDatabaseTableSchema() As String
    Function GetLanguageDatabase() As String
    Function GetLanguageDatabaseTableSchema() As String
    Function GetE3Build() As Integer

End Interface
End Namespace
