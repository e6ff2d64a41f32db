' Attribute whose unique string is its own GUID constant followed by the name, so it differs from
' other attribute kinds that share a name.
Namespace Data
Public Class DeviceAttribute
    Inherits BaseAttribute

    Const Guid As String = "3440A17E-86E4-42D2-A7E2-C6A45378E2C9"

    Public Sub New(attributeName As String, attributeOwner As String)
        MyBase.New(attributeName, attributeOwner)
    End Sub

    Public Overrides Function ToUniqueString() As String
        Return Guid + Name
    End Function

End Class
End Namespace
