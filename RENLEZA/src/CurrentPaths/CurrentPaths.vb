Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.CodeDom.Compiler

Namespace CurrentPaths

    ''' <summary>
    ''' Maps an XML document whose root element is named after this class and has no namespace.
    ''' IsNullable:=False means a Nothing root is not written with an xsi:nil marker.
    ''' </summary>
    <GeneratedCodeAttribute("Xsd2Code", "3.4.0.38968")>
    <SerializableAttribute()>
    <XmlTypeAttribute(AnonymousType:=True)>
    <XmlRootAttribute([Namespace]:="", IsNullable:=False)>
    <DesignerCategoryAttribute("code")>
    Public Class PersistenceLocationProvider

        Private locationField As System.Collections.Generic.List(Of Location)

        Public Sub New()
            ' A new instance starts with an empty list instead of Nothing, so it can be enumerated
            ' without a null check until the setter assigns Nothing.
            Me.locationField = New System.Collections.Generic.List(Of Location)()
        End Sub

        ''' <summary>
        ''' Location elements repeat directly under the root, with no wrapping list element.
        ''' </summary>
        <XmlElementAttribute("Location", Order:=0)>
        Public Property Location() As System.Collections.Generic.List(Of Location)
            Get
                Return Me.locationField
            End Get
            Set(value As System.Collections.Generic.List(Of Location))
                ' Replaces the whole list rather than copying into it, so the caller's list object
                ' is the one stored.
                Me.locationField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Location is also marked as a root type, so a single Location can be serialized or read as
    ''' its own document.
    ''' </summary>
    <GeneratedCodeAttribute("Xsd2Code", "3.4.0.38968")>
    <SerializableAttribute()>
    <XmlTypeAttribute(AnonymousType:=True)>
    <XmlRootAttribute([Namespace]:="", IsNullable:=False)>
    <DesignerCategoryAttribute("code")>
    Public Class Location

        Private pathField As String

        Private absolutePathField As String

        Private idField As String

        ''' <summary>
        ''' The Order values mean Path is written before AbsolutePath, and the XML is expected to
        ''' keep that sequence.
        ''' </summary>
        <XmlElementAttribute(Order:=0)>
        Public Property Path() As String
            Get
                Return Me.pathField
            End Get
            Set(value As String)
                Me.pathField = value
            End Set
        End Property

        <XmlElementAttribute(Order:=1)>
        Public Property AbsolutePath() As String
            Get
                Return Me.absolutePathField
            End Get
            Set(value As String)
                Me.absolutePathField = value
            End Set
        End Property

        ''' <summary>
        ''' Read from an XML attribute, not a child element. Callers match it with a case-sensitive
        ''' comparison.
        ''' </summary>
        <XmlAttributeAttribute()>
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set(value As String)
                ' Stays Nothing when the element has no id attribute.
                Me.idField = value
            End Set
        End Property
    End Class

End Namespace
