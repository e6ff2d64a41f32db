Namespace Configuration
''' <summary>
''' All sections of the configuration file, loaded and saved together.
''' </summary>
Public Class Configuration
    ''' <summary>
    ''' Every section starts as a new instance, so Load and Save never meet Nothing unless a caller
    ''' replaces one.
    ''' </summary>
    Public Property MPrintPro As New MPrintProSection
    Public Property ProjectComplete As New ProjectCompleteSection
    Public Property ProjectCompleteAttributes As New ProjectCompleteAttributesSection
    Public Property ProjectAttributes As New ProjectAttributesSection
    Public Property DeviceAttributes As New DeviceAttributesSection
    Public Property ComponentAttributes As New ComponentAttributesSection

    ''' <summary>
    ''' Each section reads the same file in this fixed order; an exception from one section stops
    ''' the sections after it from loading.
    ''' </summary>
    Public Sub Load(fileName As String)
        MPrintPro.Load(fileName)
        ProjectComplete.Load(fileName)
        ProjectCompleteAttributes.Load(fileName)
        ProjectAttributes.Load(fileName)
        DeviceAttributes.Load(fileName)
        ComponentAttributes.Load(fileName)
    End Sub

    ''' <summary>
    ''' Each section writes to the same file in the same order as Load; an exception here leaves the
    ''' later sections unsaved.
    ''' </summary>
    Public Sub Save(fileName As String)
        MPrintPro.Save(fileName)
        ProjectComplete.Save(fileName)
        ProjectCompleteAttributes.Save(fileName)
        ProjectAttributes.Save(fileName)
        DeviceAttributes.Save(fileName)
        ComponentAttributes.Save(fileName)
    End Sub
End Class
End Namespace
