' Attribute whose unique string is a fixed GUID constant followed by the name. The owner does not
' take part, unlike in equality.
Namespace Data
Public Class ComponentAttribute
    Inherits BaseAttribute

    Const Guid As String = "BA9AE9CE-5362-4831-B601-EB349157D3DA"

    Public Sub New(attributeName As String, attributeOwner As String)
        MyBase.New(attributeName, attributeOwner)
    End Sub

    Public Overrides Function ToUniqueString() As String
        Return Guid + Name
    End Function

End Class
End Namespace
