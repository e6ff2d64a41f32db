' Writes one CSV file for a single record kind (terminals, devices, PLC or cables) from the device
' pages of an ETPrintBase. Export opens the file, takes the fixed column list for the kind from
' GetProjectCompleteProperties, and hands it to PrintHeader for the header row. It then writes one
' row for each page whose export-type attribute matches the kind. Header and rows read the same
' two lists in the same order, fixed columns first and then the caller's Properties, so cells line
' up with their headings.
Imports System.IO
Imports CsvHelper
Imports RENLEZA.Configuration
Imports RENLEZA.Data


Namespace Export

''' <summary>
''' Each instance is bound to one ExportType, so one call to Export yields one file holding one
''' record kind.
''' </summary>
Public Class CsvExportProjectComplete
    Inherits CsvExport

    ''' <summary>
    ''' Export compares these numeric values against the parsed page attribute. Renaming a member or
    ''' changing its number changes which pages match.
    ''' </summary>
    Public Enum ExportType
        Terminals = 0
        Devices = 1
        Plc = 2
        Cables = 3
    End Enum

    ''' <summary>
    ''' Fixed at construction. It chooses both the fixed column set and the page filter in Export.
    ''' </summary>
    Private ReadOnly _type As ExportType
    ''' <summary>
    ''' Passed to PrintSettings.GetAllProjectCompleteProperties to get the available
    ''' project-complete properties, including the ExportType property used for filtering.
    ''' </summary>
    Private ReadOnly _attributesSection As ProjectCompleteAttributesSection

    Public Sub New(fileName As String,
                   delimiter As String,
                   properties() As BaseProperty,
                   type As ExportType,
                   attributesSection As ProjectCompleteAttributesSection)

        ' The base class keeps these values, and Export reads them back through FileName,
        ' Delimiter and Properties.
        MyBase.New(fileName, delimiter, properties)
        _type = type
        _attributesSection = attributesSection
    End Sub

    ''' <summary>
    ''' Makes a single pass over etPrintBase.DataSets. The header is written first, then one record
    ''' per matching page, in the order the pages come.
    ''' </summary>
    Public Sub Export(etPrintBase As ETPrintBase)

        ' StreamWriter creates or overwrites the file. The Using block closes it even when a parse
        ' or lookup below throws, which leaves whatever rows were already written.
        Using sw = New StreamWriter(FileName)
            Dim csv = New CsvWriter(sw)
            ' This has to be set before any field is written, or the header would use the default
            ' separator.
            csv.Configuration.Delimiter = Delimiter

            ' Materialised once so that the repeated First lookups here and in
            ' GetProjectCompleteProperties do not re-enumerate the source.
            Dim allProjectCompleteProperties = PrintSettings.GetAllProjectCompleteProperties(_attributesSection).ToList()
            Dim allProjectCompleteVisibleProperties = GetProjectCompleteProperties(allProjectCompleteProperties).ToList()
            ' First throws InvalidOperationException if the section has no ExportType property, so
            ' the export stops before any row is written.
            Dim projectCompleteExportTypeProperty = allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.ExportType)

            ' The header is written before filtering, so a project with no matching pages still
            ' produces a file containing only the header row.
            PrintHeader(csv, allProjectCompleteVisibleProperties)

            For Each devicePage In etPrintBase.DataSets
                ' Enum.Parse takes a member name or a numeric string, so "Plc" and "2" both select
                ' Plc. Without the ignoreCase flag, "plc" throws. An empty or unknown name throws
                ' ArgumentException and aborts the whole export. An undefined number such as "7"
                ' parses without error and simply matches no type.
                If CInt([Enum].Parse(GetType(ExportType), devicePage.Device.GetAttribute(projectCompleteExportTypeProperty.ToUniqueString()))) <> _type Then
                    Continue For
                End If

                ' Fixed columns come first, in the same order PrintHeader used, each read from the
                ' device by the property's unique string key.
                For Each pcProperty In allProjectCompleteVisibleProperties
                    csv.WriteField(devicePage.Device.GetAttribute(pcProperty.ToUniqueString()))
                Next

                ' The caller's extra columns follow, each producing exactly one field per row to
                ' match the header.
                For Each [property] In Properties
                    Dim text = devicePage.Device.GetAttribute([property].ToUniqueString())

                    ' Only the DeviceName column is merged with the device terminal. With text
                    ' "K1" and DevTerm "3" the cell is "K1:3". With empty text it is just "3".
                    ' With an empty DevTerm the attribute is written unchanged.
                    If [property].Equals(ObjectProperties.GetProperty(ObjectProperty.Properties.DeviceName)) AndAlso
                        devicePage.Device.DevTerm <> String.Empty Then
                        If text <> String.Empty Then
                            text += ":" & devicePage.Device.DevTerm
                        Else
                            text = devicePage.Device.DevTerm
                        End If
                    End If

                    csv.WriteField(text)
                Next

                ' Ends the record. This runs only for pages that passed the filter, so skipped
                ' pages leave no blank lines.
                csv.NextRecord()
            Next
        End Using

    End Sub

    ''' <summary>
    ''' Builds the fixed columns for _type, and the list order is the column order in both the
    ''' header and the rows. Terminals gives 15 columns, Devices 11, Plc 16 and Cables 17. Every
    ''' First throws InvalidOperationException if the attributes section lacks that kind. There is
    ''' no Case Else, so a value outside the four members returns an empty list and the file has
    ''' only the caller's Properties columns.
    ''' </summary>
    Private Function GetProjectCompleteProperties(allProjectCompleteProperties As IReadOnlyCollection(Of ProjectCompleteProperty)) As IEnumerable(Of ProjectCompleteProperty)

        Dim result = New List(Of ProjectCompleteProperty)

        Select Case _type
            Case ExportType.Terminals
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceAssignment))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceLocation))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceName))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.TerminalBlockFunction))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.TerminalNumber))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.TerminalPinName))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.TerminalLevel))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceFunction))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceArticleNumber))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceWidth))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.MountingRailName))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.MountingRailRotation))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceRotation))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceLabelType))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceSupplier))

            ' The same list as Terminals, minus the four terminal-specific columns (block
            ' function, number, pin name, level).
            Case ExportType.Devices
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceAssignment))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceLocation))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceName))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceFunction))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceArticleNumber))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceWidth))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.MountingRailName))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.MountingRailRotation))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceRotation))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceLabelType))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceSupplier))

            ' The Devices columns in the same order, followed by five PLC-specific columns.
            Case ExportType.Plc
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceAssignment))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceLocation))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceName))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceFunction))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceArticleNumber))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceWidth))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.MountingRailName))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.MountingRailRotation))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceRotation))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceLabelType))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceSupplier))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.PlcPinName))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.PlcPhysicalAddress))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.PlcSymbolicAddress))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.PlcCommentText1))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.PlcCommentText2))

            ' Source endpoint columns come first, then target endpoint columns, then the cable's
            ' own device data, then wire data. The device columns here follow a different order
            ' from the other kinds.
            Case ExportType.Cables
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.SourceDeviceAssignment))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.SourceDeviceLocation))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.SourceDeviceName))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.SourcePinName))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.TargetDeviceAssignment))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.TargetDeviceLocation))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.TargetDeviceName))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.TargetPinName))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceAssignment))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceLocation))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceName))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceSupplier))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceArticleNumber))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.WireCrossSection))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.WireOuterDiameter))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.WireName))
                result.Add(allProjectCompleteProperties.First(Function(x) x.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.WireLength))
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Writes one header cell per data column. Fixed columns are labelled with their
    ''' ProjectCompletePropertyKind name.
    ''' </summary>
    Private Sub PrintHeader(csv As CsvWriter, projectCompleteProperties As IReadOnlyCollection(Of ProjectCompleteProperty))

        ' ProjectComplete properties in header
        For Each [property] In projectCompleteProperties
            csv.WriteField([property].Property.ToString())
        Next

        'Write attributes and properties to header
        For Each [property] In Properties
            Dim objectProperty = TryCast([property], ObjectProperty)
            If objectProperty IsNot Nothing Then csv.WriteField(objectProperty.Property.ToString())
            Dim attribute = TryCast([property], BaseAttribute)
            If attribute IsNot Nothing Then csv.WriteField(attribute.Name)
        Next
        ' Closes the header row before Export starts writing data records.
        csv.NextRecord()
    End Sub
End Class
End Namespace
