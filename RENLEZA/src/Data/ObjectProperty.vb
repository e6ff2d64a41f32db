' Defines selectable object properties. BaseProperty gives each one a Name, a unique string and a
' configuration string, and ObjectProperty implements these for the values of its Properties enum.
' ObjectProperties builds one ObjectProperty per enum value once, in its shared constructor, with
' a localised display name, and hands them out by enum value or as an array.
Namespace Data
    Public MustInherit Class BaseProperty
        Public MustOverride ReadOnly Property Name As String
        Public MustOverride Function ToUniqueString() As String
        Public Function ToConfigurationString() As String
            ' Joins the runtime type name and Name with #; e.g. the DeviceName object property
            ' gives "ObjectProperty#DeviceName".
            Return $"{Me.GetType().Name}#{Name}"
        End Function
    End Class

    Public Class ObjectProperties
        Private Shared ReadOnly _properties As New List(Of ObjectProperty)

        ''' <summary>
        ''' Registration order here, not enum order, sets the order of Properties; a new enum member
        ''' must also be registered here, or GetProperty throws for it.
        ''' </summary>
        Shared Sub New()
            _properties.Add(New ObjectProperty(ObjectProperty.Properties.ComponentName, tm.GetString(ObjectProperty.Properties.ComponentName.ToString)))
            _properties.Add(New ObjectProperty(ObjectProperty.Properties.ComponentType, tm.GetString(ObjectProperty.Properties.ComponentType.ToString)))
            _properties.Add(New ObjectProperty(ObjectProperty.Properties.DeviceAssignment, tm.GetString(ObjectProperty.Properties.DeviceAssignment.ToString)))
            _properties.Add(New ObjectProperty(ObjectProperty.Properties.DeviceLocation, tm.GetString(ObjectProperty.Properties.DeviceLocation.ToString)))
            _properties.Add(New ObjectProperty(ObjectProperty.Properties.DeviceName, tm.GetString(ObjectProperty.Properties.DeviceName.ToString)))
            _properties.Add(New ObjectProperty(ObjectProperty.Properties.ProjectName, tm.GetString(ObjectProperty.Properties.ProjectName.ToString)))
            _properties.Add(New ObjectProperty(ObjectProperty.Properties.MarkerType, tm.GetString(ObjectProperty.Properties.MarkerType.ToString)))
        End Sub

        Public Shared Function GetProperty(prop As ObjectProperty.Properties) As ObjectProperty
            ' First throws InvalidOperationException when no registered entry matches.
            Return _properties.First(Function(n) n.Property = prop)
        End Function

        Public Shared ReadOnly Property Properties As ObjectProperty()
            Get
                ' ToArray builds a new array on each call, so callers cannot change the shared
                ' list.
                Return _properties.ToArray
            End Get
        End Property
    End Class

    Public Class ObjectProperty
        Inherits BaseProperty

        Private ReadOnly _displayName As String
        Private Const Guid As String = "4F47D79B-0CA1-4394-AD58-8B8FCA9BD851"

        Property [Property] As Properties

        Public Sub New(prop As Properties, displayName As String)
            _displayName = displayName
            [Property] = prop
        End Sub

        Public Overrides ReadOnly Property Name As String
            Get
                Return [Property].ToString
            End Get
        End Property

        Public Overrides Function ToUniqueString() As String
            ' A constant prefix followed by the enum name, so every instance with the same
            ' Property gives the same string whatever its display name.
            Return Guid & [Property].ToString
        End Function

        ''' <summary>
        ''' Returns the localised display name, while Name returns the enum identifier.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return _displayName
        End Function

        Public Enum Properties
            ProjectName
            ComponentName
            ComponentType
            DeviceName
            DeviceAssignment
            DeviceLocation
            MarkerType
        End Enum
    End Class
End Namespace
