' Abstract property identified by a name and an owner string, both fixed at construction. Together
' they drive equality, hashing and the bracketed display text, while subclasses supply only the
' unique string.
Namespace Data
Public MustInherit Class BaseAttribute
    Inherits BaseProperty

    Private ReadOnly _name As String
    Private ReadOnly _attributeOwner As String

    Public Sub New(attributeName As String, attributeOwner As String)
        _name = attributeName
        _attributeOwner = attributeOwner
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return _name
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "[" & Name & " - " & _attributeOwner & "]"
    End Function

#Region "Equals pattern"

    ''' <summary>
    ''' Both fields are compared ordinally with the shared String.Equals, so a Nothing field matches
    ''' only another Nothing.
    ''' </summary>
    Protected Overloads Function Equals(other As BaseAttribute) As Boolean
        Return String.Equals(_name, other._name) AndAlso
               String.Equals(_attributeOwner, other._attributeOwner)
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        If ReferenceEquals(Nothing, obj) Then Return False
        If ReferenceEquals(Me, obj) Then Return True
        ' Runtime types must match exactly, so two different attribute subclasses with the same
        ' name and owner are never equal.
        If obj.GetType() IsNot Me.GetType() Then Return False
        Return Equals(DirectCast(obj, BaseAttribute))
    End Function

    Public Overrides Function GetHashCode() As Integer
        Dim hashCode As Integer = 0

        ' The multiply runs in Long, and Mod keeps the result inside Integer range before CInt, so
        ' there is no overflow. A Nothing field is skipped, so with only a name set the hash is
        ' just the name's hash code.
        If _name IsNot Nothing Then hashCode = CInt((hashCode * 397L) Mod Integer.MaxValue) Xor _name.GetHashCode()
        If _attributeOwner IsNot Nothing Then hashCode = CInt((hashCode * 397L) Mod Integer.MaxValue) Xor _attributeOwner.GetHashCode()

        Return hashCode
    End Function

    ''' <summary>
    ''' Object.Equals settles Nothing on either side first: two Nothings are equal and one Nothing
    ''' is unequal.
    ''' </summary>
    Public Shared Operator =(left As BaseAttribute, right As BaseAttribute) As Boolean
        Return Object.Equals(left, right)
    End Operator

    Public Shared Operator <>(left As BaseAttribute, right As BaseAttribute) As Boolean
        Return Not Object.Equals(left, right)
    End Operator

#End Region

End Class
End Namespace
