' Declares marker attributes and supporting enums that tag code elements for tools that read
' metadata; none of the classes holds logic. The classes with constructor arguments store each
' argument in a private field through a private setter. That makes every value fixed once the
' attribute is built, and readable only through its property. Each AttributeUsage line limits
' where an attribute may be placed, and AllowMultiple lets a target carry several instances.
Namespace JetBrains.Annotations

''' <summary>
''' Can mark methods, parameters, properties, delegates and fields, the places where a null value
''' could flow.
''' </summary>
<AttributeUsage(AttributeTargets.Method Or AttributeTargets.Parameter Or AttributeTargets.Property Or AttributeTargets.Delegate Or AttributeTargets.Field)>
Public NotInheritable Class NotNullAttribute
    Inherits System.Attribute
End Class

''' <summary>
''' Names the parameter that holds the format string, so analyzers can check its placeholders.
''' </summary>
<AttributeUsage(AttributeTargets.Constructor Or AttributeTargets.Method)>
Public NotInheritable Class StringFormatMethodAttribute
    Inherits System.Attribute

    ''' <summary>
    ''' Written only by the constructor through the private setter, so it never changes after
    ''' construction.
    ''' </summary>
    Private m_FormatParameterName As String

    Public Sub New(<NotNull> formatParameterName As String)
        Me.FormatParameterName = formatParameterName
    End Sub

    <NotNull>
    Public Property FormatParameterName As String
        Get
            Return m_FormatParameterName
        End Get
        Private Set(value As String)
            m_FormatParameterName = value
        End Set
    End Property
End Class

<AttributeUsage(AttributeTargets.Method Or AttributeTargets.Property)>
Public NotInheritable Class AspDataFieldsAttribute
    Inherits System.Attribute
End Class

<AttributeUsage(AttributeTargets.Property)>
Public NotInheritable Class AspMethodPropertyAttribute
    Inherits System.Attribute
End Class

''' <summary>
''' AllowMultiple lets one class carry several of these, each naming a single attribute.
''' </summary>
<AttributeUsage(AttributeTargets.Class, AllowMultiple:=True)>
Public NotInheritable Class AspRequiredAttributeAttribute
    Inherits System.Attribute

    Private m_Attribute As String

    Public Sub New(<NotNull> attribute As String)
        Me.Attribute = attribute
    End Sub

    <NotNull>
    Public Property Attribute As String
        Get
            Return m_Attribute
        End Get
        Private Set(value As String)
            m_Attribute = value
        End Set
    End Property
End Class

<AttributeUsage(AttributeTargets.Property)>
Public NotInheritable Class AspTypePropertyAttribute
    Inherits System.Attribute

    ''' <summary>
    ''' Holds the constructor's flag; the private setter means only construction can set it.
    ''' </summary>
    Private m_CreateConstructorReferences As Boolean

    Public Property CreateConstructorReferences As Boolean
        Get
            Return m_CreateConstructorReferences
        End Get
        Private Set(value As Boolean)
            m_CreateConstructorReferences = value
        End Set
    End Property

    Public Sub New(createConstructorReferences As Boolean)
        Me.CreateConstructorReferences = createConstructorReferences
    End Sub
End Class

''' <summary>
''' Applies to the assembly as a whole and may repeat, once per name.
''' </summary>
<AttributeUsage(AttributeTargets.Assembly, AllowMultiple:=True)>
Public NotInheritable Class RazorImportNamespaceAttribute
    Inherits System.Attribute

    Private m_Name As String

    Public Sub New(<NotNull> name As String)
        Me.Name = name
    End Sub

    <NotNull>
    Public Property Name As String
        Get
            Return m_Name
        End Get
        Private Set(value As String)
            m_Name = value
        End Set
    End Property
End Class

''' <summary>
''' Each instance pairs a type string with a field name; several may be placed on one assembly.
''' </summary>
<AttributeUsage(AttributeTargets.Assembly, AllowMultiple:=True)>
Public NotInheritable Class RazorInjectionAttribute
    Inherits System.Attribute

    Private m_Type As String
    Private m_FieldName As String

    Public Sub New(<NotNull> type As String, <NotNull> fieldName As String)
        Me.Type = type
        Me.FieldName = fieldName
    End Sub

    <NotNull>
    Public Property Type As String
        Get
            Return m_Type
        End Get
        Private Set(value As String)
            m_Type = value
        End Set
    End Property

    <NotNull>
    Public Property FieldName As String
        Get
            Return m_FieldName
        End Get
        Private Set(value As String)
            m_FieldName = value
        End Set
    End Property
End Class

<AttributeUsage(AttributeTargets.Assembly, AllowMultiple:=True)>
Public NotInheritable Class RazorDirectiveAttribute
    Inherits System.Attribute

    Private m_Directive As String

    Public Sub New(<NotNull> directive As String)
        Me.Directive = directive
    End Sub

    <NotNull>
    Public Property Directive As String
        Get
            Return m_Directive
        End Get
        Private Set(value As String)
            m_Directive = value
        End Set
    End Property
End Class

<AttributeUsage(AttributeTargets.Method)>
Public NotInheritable Class RazorHelperCommonAttribute
    Inherits System.Attribute
End Class

<AttributeUsage(AttributeTargets.Property)>
Public NotInheritable Class RazorLayoutAttribute
    Inherits System.Attribute
End Class

<AttributeUsage(AttributeTargets.Method)>
Public NotInheritable Class RazorWriteLiteralMethodAttribute
    Inherits System.Attribute
End Class

<AttributeUsage(AttributeTargets.Method)>
Public NotInheritable Class RazorWriteMethodAttribute
    Inherits System.Attribute
End Class

<AttributeUsage(AttributeTargets.Parameter)>
Public NotInheritable Class RazorWriteMethodParameterAttribute
    Inherits System.Attribute
End Class

''' <summary>
''' AttributeTargets.All lets this marker sit on any element, unlike the narrower attributes above.
''' </summary>
<AttributeUsage(AttributeTargets.All)>
Public NotInheritable Class NoReorder
    Inherits System.Attribute
End Class

''' <summary>
''' Plain sequential values with no Flags attribute, so exactly one condition is meant per use.
''' </summary>
Public Enum AssertionConditionType As Integer
    IS_TRUE = 0
    IS_FALSE = 1
    IS_NULL = 2
    IS_NOT_NULL = 3
End Enum

''' <summary>
''' UpdatedContent is 6, which is ModifyExistingContent (2) plus bit 4, a bit that has no name of
''' its own. Testing 6 And 2 gives 2, so an UpdatedContent value also reports ModifyExistingContent
''' as set.
''' </summary>
<Flags>
Public Enum CollectionAccessType As Integer
    None = 0
    Read = 1
    ModifyExistingContent = 2
    UpdatedContent = 6
End Enum

<Flags>
Public Enum ImplicitUseKindFlags As Integer
    ''' <summary>
    ''' Default is 7, that is Access (1) Or Assign (2) Or InstantiatedWithFixedConstructorSignature
    ''' (4). It leaves out InstantiatedNoFixedConstructorSignature (8), so that kind must be added
    ''' explicitly.
    ''' </summary>
    [Default] = 7
    Access = 1
    Assign = 2
    InstantiatedWithFixedConstructorSignature = 4
    InstantiatedNoFixedConstructorSignature = 8
End Enum

<Flags>
Public Enum ImplicitUseTargetFlags As Integer
    ''' <summary>
    ''' Default and Itself share the value 1 and compare equal, so ToString on that value may yield
    ''' either name.
    ''' </summary>
    [Default] = 1
    Itself = 1
    Members = 2
    ''' <summary>
    ''' WithMembers is 3, that is Itself (1) Or Members (2).
    ''' </summary>
    WithMembers = 3
End Enum

End Namespace
