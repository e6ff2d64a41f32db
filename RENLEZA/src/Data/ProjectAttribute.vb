' Attribute keyed by a distinct GUID constant plus the name. Two project attributes with equal
' names but different owners give the same unique string.
Namespace Data
Public Class ProjectAttribute
    Inherits BaseAttribute

    Const Guid As String = "88434B93-8D6A-41F0-81C7-F0B8F547FD95"

    Public Sub New(attributeName As String, attributeOwner As String)
        MyBase.New(attributeName, attributeOwner)
    End Sub

    Public Overrides Function ToUniqueString() As String
        Return Guid + Name
    End Function

End Class
End Namespace
