' Property identified by an enum member rather than free text. Name and the unique string both
' come from that member's name, while ToString returns a separate display name. The three-argument
' constructor can also attach an attribute name.
Imports System.ComponentModel

Namespace Data
Public Class ProjectCompleteProperty
    Inherits BaseProperty

    Private ReadOnly _displayName As String
    Const Guid As String = "A23D963C-3EF2-4C02-8651-3A43C9E90107"

    ''' <summary>
    ''' This has a public setter, so assigning it later changes Name and ToUniqueString.
    ''' </summary>
    Public Property [Property] As ProjectCompletePropertyKind

    Public Sub New(prop As ProjectCompletePropertyKind, displayName As String)
        [Property] = prop
        _displayName = displayName
    End Sub

    ''' <summary>
    ''' Chains to the two-argument constructor so the kind and display name are set first. Instances
    ''' built with that constructor keep AttributeName as Nothing.
    ''' </summary>
    Public Sub New(prop As ProjectCompletePropertyKind, displayName As String, attributeName As String)
        Me.New(prop, displayName)
        _AttributeName = attributeName
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return [Property].ToString()
        End Get
    End Property

    ''' <summary>
    ''' For DeviceName the result is the GUID constant followed by "DeviceName", so renaming an enum
    ''' member changes its key.
    ''' </summary>
    Public Overrides Function ToUniqueString() As String
        Return Guid + [Property].ToString()
    End Function

    ''' <summary>
    ''' Returns the display name rather than Name, so two kinds can show the same text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _displayName
    End Function

    Public Enum ProjectCompletePropertyKind
        ExportType
        DeviceName
        DeviceAssignment
        DeviceLocation
        TerminalBlockFunction
        TerminalNumber
        TerminalPinName
        TerminalLevel
        DeviceFunction
        DeviceArticleNumber
        DeviceWidth
        MountingRailName
        MountingRailRotation
        DeviceRotation
        DeviceLabelType
        DeviceSupplier
        PlcPinName
        PlcPhysicalAddress
        PlcSymbolicAddress
        PlcCommentText1
        PlcCommentText2
        SourceDeviceAssignment
        SourceDeviceLocation
        SourceDeviceName
        SourcePinName
        TargetDeviceAssignment
        TargetDeviceLocation
        TargetDeviceName
        TargetPinName
        WireCrossSection
        WireOuterDiameter
        WireName
        WireLength
    End Enum

    ''' <summary>
    ''' Stays Nothing unless the three-argument constructor sets it, and it has no setter
    ''' afterwards.
    ''' </summary>
    Private _AttributeName As String = Nothing

    Public ReadOnly Property AttributeName As String
        Get
            Return _AttributeName
        End Get
    End Property

End Class
End Namespace
