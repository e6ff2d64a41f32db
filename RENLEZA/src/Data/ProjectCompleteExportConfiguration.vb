' Holds an export group together with an import configuration string.
Namespace Data
    Public Class ProjectCompleteExportConfiguration
        Public Property ExportGroup As ExportGroup
        Public Property ImportConfiguration As String
    End Class
End Namespace
