' Builds the sortable label rows for one device. ComposedDevice first gathers row ids: pins of
' terminal symbols, PLC pins carrying the physical-address attribute, cable or wire-group pins, or
' the device itself. For each id it fills a SortDeviceDesignation from the ordered print texts and
' appends it to the caller's table when any value is non-empty and the filter attribute allows it.
' The shared helpers read panel rotation, mounting-rail name, outline width, pin names, component
' kind and attribute values; every attribute reader ends in GetAttributeValue. The E3 interface
' objects are passed in as reusable cursors: each SetId repositions one, so the order of SetId and
' helper calls inside the row loop decides what every later read returns.
Imports System.Globalization
Imports RENLEZA.Export
Imports Lordalia.E3.Connectivity
Imports Lordalia.E3.Interop
Imports Lordalia.Extensions

Partial Public Class PrintSettings
    Inherits Form

    ''' <summary>
    ''' Appends zero or more rows to sortTable for e3Device. The e3Device, e3Component, e3Pin,
    ''' e3MountingRail, e3TerminalBlock and the source and target objects are all repositioned here,
    ''' so after return none of them still points at what the caller gave. Any exception ends the
    ''' whole method at the Catch below; rows already added stay in sortTable.
    ''' </summary>
    Private Sub ComposedDevice(ByRef sortTable As List(Of SortDeviceDesignation),
                                        ByVal e3Device As IDeviceInterface,
                                        designationKind As Integer, ' 0:device, 1:Pin[all terminals], 2:Pin[first, middle terminal], 3:Pin[last terminal]
                                        deviceNameSeparatorLength As Integer,
                                        assignmentSeparatorLength As Integer,
                                        locationSeparatorLength As Integer,
                                        orderedPrintTexts As List(Of RENLEZA.Data.BaseProperty),
                                        ByVal e3Symbol As ISymbolInterface,
                                        ByVal e3Pin As IPinInterface,
                                        ByVal e3Component As IComponentInterface,
                                        ByVal e3Job As IJobInterface,
                                        projectCompleteExportType As CsvExportProjectComplete.ExportType,
                                        outputForProjectComplete As Boolean,
                                        ByVal e3TerminalBlock As IDeviceInterface,
                                        ByVal e3MountingRail As IDeviceInterface,
                                        ByVal e3SourceDevice As IDeviceInterface,
                                        ByVal e3TargetDevice As IDeviceInterface)
        Try
            ' Ids that become one row each. Terminals contribute pin ids, PLC and project-complete
            ' cables contribute pin ids, and everything else contributes the device id, except a
            ' wire group outside project-complete output, which contributes nothing.
            Dim rowIds As New List(Of Integer)
            ' For a terminal, every symbol of the device is visited and its pins are deduplicated
            ' by name within that symbol only. Two pins named "1" on one symbol give one row,
            ' while the same name on two symbols gives two rows.
            If e3Device.IsTerminal = 1 Then
                Dim symbolIds As Array = Nothing
                ' GetSymbolIds returns the count, and the array is read from index 1 to that
                ' count. A count of 0 skips the loop, so the terminal yields no rows.
                For i As Integer = 1 To e3Device.GetSymbolIds(symbolIds, 0)
                    If e3Symbol.SetId(symbolIds.GetValue(i)) > 0 Then
                        Dim pinIdsByName As New Dictionary(Of String, Integer)
                        Dim pinIds As Array = Nothing
                        For j As Integer = 1 To e3Symbol.GetPinIds(pinIds)
                            Dim currentPinId As Integer = e3Pin.SetId(pinIds.GetValue(j))
                            If currentPinId > 0 Then
                                ' Only pins whose item type code is 12 are taken; other items on
                                ' the symbol are ignored.
                                If e3Job.GetItemType(currentPinId) = 12 Then
                                    Dim pinName As String = GetPinName(pinIds.GetValue(j), e3Pin)
                                    ' The first pin id seen for a name is kept, and later pins
                                    ' with the same name are dropped.
                                    If pinIdsByName.ContainsKey(pinName) = False Then
                                        pinIdsByName.Add(pinName, pinIds.GetValue(j))
                                    End If
                                End If
                            End If
                        Next
                        For Each uniquePinId As Integer In pinIdsByName.Values
                            rowIds.Add(uniquePinId)
                        Next
                    End If
                Next
            Else
                ' For the PLC export only pins that carry the configured physical-address
                ' attribute become rows. A device with none of them produces no rows at all.
                If projectCompleteExportType = CsvExportProjectComplete.ExportType.Plc Then
                    Dim pinIds As Array = Nothing
                    For j As Integer = 1 To e3Device.GetPinIds(pinIds)
                        Dim currentPinId As Integer = e3Pin.SetId(pinIds.GetValue(j))
                        If currentPinId > 0 Then
                            If e3Pin.HasAttribute(_configuration.ProjectCompleteAttributes.PlcPhysicalAddressAttributeName) = 1 Then
                                rowIds.Add(currentPinId)
                            End If
                        End If
                    Next
                ElseIf e3Device.IsCable = 1 OrElse e3Device.IsWireGroup = 1 Then
                    ' For project-complete output every pin of a cable or wire group becomes its
                    ' own row; otherwise the cable is a single row and a wire group adds none.
                    If outputForProjectComplete Then
                        Dim pinIds As Array = Nothing
                        For j As Integer = 1 To e3Device.GetPinIds(pinIds)
                            rowIds.Add(pinIds.GetValue(j))
                        Next
                    Else
                        If Not e3Device.IsWireGroup = 1 Then
                            rowIds.Add(e3Device.GetId)
                        Else
                            ' Do Not Add the id of the wire group
                        End If
                    End If
                Else
                    rowIds.Add(e3Device.GetId)
                End If
            End If
            ' Both the device and the component cursor are moved to the row id, so every attribute
            ' read below refers to that row, not to the device passed in.
            For Each pinId As Integer In rowIds
                e3Device.SetId(pinId)
                e3Component.SetId(pinId)
                Dim attText As String = ""
                ' A fresh row object for each id; its attributes are keyed by each print text's
                ' ToUniqueString, so a text that sets the same key twice keeps the last value.
                Dim sort As New SortDeviceDesignation
                ' With print texts, each one is resolved in list order; with none, only terminals
                ' get a "DevTerm" value and every other row stays empty and is dropped by the
                ' hasText check.
                If orderedPrintTexts.Count > 0 Then
                    For Each bp As RENLEZA.Data.BaseProperty In orderedPrintTexts
                        ' An ObjectProperty whose Property has no case below throws
                        ' NotImplementedException, which the outer Catch turns into a message and
                        ' the end of all remaining rows.
                        Dim sp As RENLEZA.Data.ObjectProperty = TryCast(bp, RENLEZA.Data.ObjectProperty)
                        If sp IsNot Nothing Then
                            Select Case sp.Property
                                Case RENLEZA.Data.ObjectProperty.Properties.DeviceName
                                    ' With NumberOnly the sort term stays empty; otherwise it is
                                    ' the name of the row's pin, read through GetPinName, which
                                    ' also moves e3Pin to that id.
                                    If designationKind = PinDesignation.NumberOnly Then
                                        attText = e3Device.GetName
                                        sort.DevTerm = ""
                                    Else
                                        attText = e3Device.GetName
                                        sort.DevTerm = GetPinName(pinId, e3Pin)
                                    End If
                                    ' Shortening drops the first deviceNameSeparatorLength characters, for
                                    ' example "-K1" with a length of 1 becomes "K1". A length
                                    ' greater than the text makes Substring throw, ending the
                                    ' method through the Catch below.
                                    If chkShortenPrefixes.Checked And attText.Length > 1 Then
                                        attText = attText.Substring(deviceNameSeparatorLength)
                                    End If
                                    sort.SetAttribute(bp.ToUniqueString, attText)
                                Case RENLEZA.Data.ObjectProperty.Properties.DeviceAssignment
                                    If designationKind = PinDesignation.NumberOnly Then
                                        sort.DevTerm = ""
                                    Else
                                        sort.DevTerm = GetPinName(pinId, e3Pin)
                                    End If
                                    attText = e3Device.GetAssignment
                                    ' The EMPTYASSIGNMENT marker is turned into "", so a device
                                    ' without an assignment contributes no text for this key.
                                    If attText.Equals(EMPTYASSIGNMENT) Then
                                        attText = ""
                                    End If
                                    ' Shortening uses the assignment's own separator length: "=A1"
                                    ' with a length of 1 becomes "A1". A one-character text is
                                    ' left unchanged because of the Length > 1 test.
                                    If chkShortenPrefixes.Checked And attText.Length > 1 Then
                                        attText = attText.Substring(assignmentSeparatorLength)
                                    End If
                                    sort.SetAttribute(bp.ToUniqueString, attText)
                                Case RENLEZA.Data.ObjectProperty.Properties.DeviceLocation
                                    ' Same sort-term rule as for the device name and assignment;
                                    ' the last of these three cases in the list decides
                                    ' sort.DevTerm.
                                    If designationKind = PinDesignation.NumberOnly Then
                                        sort.DevTerm = ""
                                    Else
                                        sort.DevTerm = GetPinName(pinId, e3Pin)
                                    End If
                                    attText = e3Device.GetLocation
                                    ' The EMPTYLOCATION marker becomes "" in the same way as the
                                    ' empty assignment.
                                    If attText.Equals(EMPTYLOCATION) Then
                                        attText = ""
                                    End If
                                    If chkShortenPrefixes.Checked And attText.Length > 1 Then
                                        ' The location separator length applies here: "+L2" with a
                                        ' length of 1 becomes "L2".
                                        attText = attText.Substring(locationSeparatorLength)
                                    End If
                                    sort.SetAttribute(bp.ToUniqueString, attText)
                                Case RENLEZA.Data.ObjectProperty.Properties.ComponentName
                                    ' e3Component was moved to the row id before the print-text
                                    ' loop, so this is the name at that id.
                                    sort.SetAttribute(bp.ToUniqueString, e3Component.GetName)
                                Case RENLEZA.Data.ObjectProperty.Properties.ComponentType
                                    ' The kind is turned into a localized word through tm; a
                                    ' device matching none of the kinds gets the localized
                                    ' "Unknown".
                                    Select Case GetComponentType(e3Device)
                                        Case ComponentTypes.Block
                                            sort.SetAttribute(bp.ToUniqueString, tm.GetString("Block"))
                                        Case ComponentTypes.Cable
                                            sort.SetAttribute(bp.ToUniqueString, tm.GetString("Cable"))
                                        Case ComponentTypes.CableDuct
                                            sort.SetAttribute(bp.ToUniqueString, tm.GetString("CableDuct"))
                                        Case ComponentTypes.Connector
                                            sort.SetAttribute(bp.ToUniqueString, tm.GetString("Connector"))
                                        Case ComponentTypes.Device
                                            sort.SetAttribute(bp.ToUniqueString, tm.GetString("Device"))
                                        Case ComponentTypes.Tube
                                            sort.SetAttribute(bp.ToUniqueString, tm.GetString("Tube"))
                                        Case ComponentTypes.Hose
                                            sort.SetAttribute(bp.ToUniqueString, tm.GetString("Hose"))
                                        Case ComponentTypes.MountingRail
                                            sort.SetAttribute(bp.ToUniqueString, tm.GetString("Mounting rail"))
                                        Case ComponentTypes.Terminal
                                            sort.SetAttribute(bp.ToUniqueString, tm.GetString("Terminal"))
                                        Case Else
                                            sort.SetAttribute(bp.ToUniqueString, tm.GetString("Unknown"))
                                    End Select

                                Case RENLEZA.Data.ObjectProperty.Properties.ProjectName
                                    sort.SetAttribute(bp.ToUniqueString, e3Job.GetName)
                                Case RENLEZA.Data.ObjectProperty.Properties.MarkerType
                                    ' With no attribute chosen in the combo box, Continue For
                                    ' skips the rest of this print text, including the attribute
                                    ' checks below and the DevTerm write at the end of the loop
                                    ' body.
                                    If Me.ComboBoxMPrintMarkerTypeAttributeNames.SelectedItem Is Nothing Then Continue For
                                    Dim selectedAttribute As RENLEZA.Data.BaseAttribute = Me.ComboBoxMPrintMarkerTypeAttributeNames.SelectedItem
                                    Dim markerAttributeValue As String
                                    ' The type test is exact, so only a ComponentAttribute
                                    ' instance is read from the component; any other attribute
                                    ' type, including a subclass, is read from the device.
                                    If selectedAttribute.GetType = GetType(RENLEZA.Data.ComponentAttribute) Then
                                        markerAttributeValue = e3Device.GetComponentAttributeValue(selectedAttribute.Name)
                                    Else
                                        markerAttributeValue = e3Device.GetAttributeValue(selectedAttribute.Name)
                                    End If
                                    ' An empty marker value falls back to the default marker text
                                    ' box for the device's kind. An Unknown kind sets nothing, so
                                    ' the key is absent from the row.
                                    If markerAttributeValue = String.Empty Then
                                        Select Case GetComponentType(e3Device)
                                            Case ComponentTypes.Block
                                                sort.SetAttribute(bp.ToUniqueString, Me.TextBoxBlockDefaultMarker.Text)
                                            Case ComponentTypes.Cable
                                                sort.SetAttribute(bp.ToUniqueString, Me.TextBoxCableDefaultMarker.Text)
                                            Case ComponentTypes.CableDuct
                                                sort.SetAttribute(bp.ToUniqueString, Me.TextBoxCableDuctDefaultMarker.Text)
                                            Case ComponentTypes.Connector
                                                sort.SetAttribute(bp.ToUniqueString, Me.TextBoxConnectorDefaultMarker.Text)
                                            Case ComponentTypes.Device
                                                sort.SetAttribute(bp.ToUniqueString, Me.TextBoxDeviceDefaultMarker.Text)
                                            Case ComponentTypes.Tube
                                                sort.SetAttribute(bp.ToUniqueString, Me.TextBoxTubeDefaultMarker.Text)
                                            Case ComponentTypes.Hose
                                                sort.SetAttribute(bp.ToUniqueString, Me.TextBoxHoseDefaultMarker.Text)
                                            Case ComponentTypes.MountingRail
                                                sort.SetAttribute(bp.ToUniqueString, Me.TextBoxMountingRailDefaultMarker.Text)
                                            Case ComponentTypes.Terminal
                                                sort.SetAttribute(bp.ToUniqueString, Me.TextBoxTerminalDefaultMarker.Text)
                                        End Select
                                    Else
                                        sort.SetAttribute(bp.ToUniqueString, markerAttributeValue)
                                    End If

                                Case Else
                                    Throw New NotImplementedException
                            End Select
                        End If
                        ' Project, component and device attributes are written only when the
                        ' object really has the attribute; a missing attribute leaves the key
                        ' absent rather than set to "".
                        Dim pa As RENLEZA.Data.ProjectAttribute = TryCast(bp, RENLEZA.Data.ProjectAttribute)
                        If pa IsNot Nothing AndAlso e3Job.HasAttribute(pa.Name) > 0 Then
                            sort.SetAttribute(bp.ToUniqueString, GetJobAttributeValue(e3Job, pa.Name))
                        End If
                        Dim ca As RENLEZA.Data.ComponentAttribute = TryCast(bp, RENLEZA.Data.ComponentAttribute)
                        If ca IsNot Nothing AndAlso e3Component.HasAttribute(ca.Name) > 0 Then
                            sort.SetAttribute(bp.ToUniqueString, GetComponentAttributeValue(e3Job, e3Component, ca.Name))
                        End If

                        Dim da As RENLEZA.Data.DeviceAttribute = TryCast(bp, RENLEZA.Data.DeviceAttribute)
                        If da IsNot Nothing AndAlso e3Device.HasAttribute(da.Name) > 0 Then
                            sort.SetAttribute(bp.ToUniqueString, GetDeviceAttributeValue(e3Job, e3Device, da.Name))
                        End If

                        Dim pc As RENLEZA.Data.ProjectCompleteProperty = TryCast(bp, RENLEZA.Data.ProjectCompleteProperty)
                        If pc IsNot Nothing Then
                            ' The rail cursor is moved to the current row's carrier and the pin
                            ' cursor to the row id before any project-complete value is read, so
                            ' MountingRailName and the rotations refer to this row's rail.
                            e3MountingRail.SetId(e3Device.GetCarrierId)
                            e3Pin.SetId(pinId)
                            Dim wireName As String = String.Empty
                            ' For a wire group, the pin's wire type yields two names that form
                            ' wireName, e.g. "A" and "B" give "A-B", which replaces the article
                            ' number below. The Search call runs before the Select, so the
                            ' component attribute reads that follow use whatever component it
                            ' leaves e3Component on.
                            If e3Device.IsWireGroup = 1 Then
                                Dim terminalName As Object = Nothing
                                Dim terminalPinName As Object = Nothing
                                e3Pin.GetWireType(terminalName, terminalPinName)
                                e3Component.Search(terminalName.ToString, "CCCC")
                                wireName = $"{terminalName.ToString}-{terminalPinName.ToString}"
                            End If
                            ' The first Select handles properties shared by every export type; the
                            ' second, keyed on the export type, handles the type-specific ones. A
                            ' property matched by neither sets nothing.
                            Select Case pc.Property
                                Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.ExportType
                                    sort.SetAttribute(pc.ToUniqueString, projectCompleteExportType.ToString)
                                Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceAssignment
                                    sort.SetAttribute(pc.ToUniqueString, e3Device.GetAssignment)
                                Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceLocation
                                    sort.SetAttribute(pc.ToUniqueString, e3Device.GetLocation)
                                Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceName
                                    Dim deviceName As String = e3Device.GetName
                                    ' Wire groups always get an empty device name in
                                    ' project-complete output.
                                    If e3Device.IsWireGroup = 1 Then deviceName = String.Empty
                                    sort.SetAttribute(pc.ToUniqueString, deviceName)
                                Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceFunction
                                    sort.SetAttribute(pc.ToUniqueString, GetDeviceAttributeValue(e3Job, e3Device, pc.AttributeName))
                                Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceLabelType
                                    ' The label type comes from the device when it has the
                                    ' attribute, else from its component.
                                    sort.SetAttribute(pc.ToUniqueString, GetProjectCompleteDeviceAttributeValue(e3Job, e3Device, e3Component, pc.AttributeName))
                                Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceSupplier
                                    sort.SetAttribute(pc.ToUniqueString, GetComponentAttributeValue(e3Job, e3Component, pc.AttributeName))
                                Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceArticleNumber
                                    Dim articleNumber As String = If(e3Device.IsWireGroup = 1, wireName, GetComponentAttributeValue(e3Job, e3Component, pc.AttributeName))
                                    sort.SetAttribute(pc.ToUniqueString, articleNumber)
                                Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceWidth
                                    sort.SetAttribute(pc.ToUniqueString, GetDeviceWidthString(e3Job, e3Device))
                                Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.MountingRailName
                                    sort.SetAttribute(pc.ToUniqueString, GetMountingRailName(e3MountingRail))
                                Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.MountingRailRotation
                                    ' The rail's own absolute panel angle; no value is written
                                    ' when its panel location cannot be read.
                                    Dim mountingRailRotation As Integer? = GetDeviceRotation(e3MountingRail, Nothing)
                                    If mountingRailRotation.HasValue Then
                                        sort.SetAttribute(pc.ToUniqueString, CStr(mountingRailRotation.Value))
                                    End If
                                Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceRotation
                                    ' The device angle is made relative to the rail's angle. When
                                    ' the rail angle cannot be read the inner call returns Nothing
                                    ' and the device's absolute angle is used instead.
                                    Dim deviceRotation As Integer? = GetDeviceRotation(e3Device, GetDeviceRotation(e3MountingRail, Nothing))
                                    If deviceRotation.HasValue Then
                                        sort.SetAttribute(pc.ToUniqueString, CStr(deviceRotation.Value))
                                    End If
                            End Select

                            Select Case projectCompleteExportType
                                Case CsvExportProjectComplete.ExportType.Terminals
                                    ' The terminal-block cursor is moved to the block holding this
                                    ' terminal before its function attribute is read.
                                    e3TerminalBlock.SetId(e3Device.GetTerminalBlockId)
                                    Select Case pc.Property
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.TerminalBlockFunction
                                            sort.SetAttribute(pc.ToUniqueString, GetDeviceAttributeValue(e3Job, e3TerminalBlock, pc.AttributeName))
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.TerminalNumber
                                            ' The terminal number is the pin name of the row id,
                                            ' which also leaves e3Pin on that pin for the
                                            ' pin-attribute reads in the next cases.
                                            sort.SetAttribute(pc.ToUniqueString, GetPinName(pinId, e3Pin))
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.TerminalPinName
                                            sort.SetAttribute(pc.ToUniqueString, GetProjectCompletePinAttributeValue(e3Job, e3Pin, pc.AttributeName))
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.TerminalLevel
                                            sort.SetAttribute(pc.ToUniqueString, GetProjectCompletePinAttributeValue(e3Job, e3Pin, pc.AttributeName))
                                    End Select
                                Case CsvExportProjectComplete.ExportType.Plc
                                    Select Case pc.Property
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.PlcPinName
                                            ' In the PLC export the row id is a pin, so the pin
                                            ' name here is the PLC pin's own name.
                                            sort.SetAttribute(pc.ToUniqueString, GetPinName(pinId, e3Pin))
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.PlcPhysicalAddress
                                            sort.SetAttribute(pc.ToUniqueString, GetProjectCompletePinAttributeValue(e3Job, e3Pin, pc.AttributeName))
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.PlcSymbolicAddress
                                            sort.SetAttribute(pc.ToUniqueString, GetProjectCompletePinAttributeValue(e3Job, e3Pin, pc.AttributeName))
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.PlcCommentText1
                                            sort.SetAttribute(pc.ToUniqueString, GetProjectCompletePinAttributeValue(e3Job, e3Pin, pc.AttributeName))
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.PlcCommentText2
                                            sort.SetAttribute(pc.ToUniqueString, GetProjectCompletePinAttributeValue(e3Job, e3Pin, pc.AttributeName))
                                    End Select
                                Case CsvExportProjectComplete.ExportType.Cables
                                    ' Zeros remain when no wire is found, so the source and target
                                    ' cursors are then set to id 0.
                                    Dim wirePinId As Integer = 0
                                    Dim sourceDevicePinId As Integer = 0
                                    Dim targetDevicePinId As Integer = 0
                                    ' For a tube or hose the first pin id of the device at the row
                                    ' id is used as the wire; for a cable or wire group the row id
                                    ' itself is the wire.
                                    If e3Device.IsTube = 1 OrElse e3Device.IsHose = 1 Then
                                        Dim arrPinIds As Array = Nothing
                                        Dim numberOfPins As Integer = e3Device.GetPinIds(arrPinIds)
                                        For pinIdx = 1 To numberOfPins
                                            wirePinId = arrPinIds(pinIdx)
                                            Exit For 'get the first wire (should be the only one)
                                        Next
                                    ElseIf e3Device.IsCable = 1 OrElse e3Device.IsWireGroup = 1 Then
                                        wirePinId = pinId
                                    End If
                                    If e3Pin.SetId(wirePinId) > 0 Then
                                        ' End 1 is taken as the source pin and end 2 as the target
                                        ' pin of the wire.
                                        sourceDevicePinId = e3Pin.GetEndPinId(1, 0)
                                        targetDevicePinId = e3Pin.GetEndPinId(2, 0)
                                    End If
                                    ' The source and target device cursors are moved to the end
                                    ' pin ids before their assignment, location and name are read.
                                    e3SourceDevice.SetId(sourceDevicePinId)
                                    e3TargetDevice.SetId(targetDevicePinId)

                                    Select Case pc.Property
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.SourceDeviceAssignment
                                            sort.SetAttribute(pc.ToUniqueString, e3SourceDevice.GetAssignment)
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.SourceDeviceLocation
                                            sort.SetAttribute(pc.ToUniqueString, e3SourceDevice.GetLocation)
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.SourceDeviceName
                                            sort.SetAttribute(pc.ToUniqueString, e3SourceDevice.GetName)
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.SourcePinName
                                            ' GetPinName moves e3Pin to the end pin; this is why
                                            ' each wire property below first moves e3Pin back to
                                            ' wirePinId.
                                            sort.SetAttribute(pc.ToUniqueString, GetPinName(sourceDevicePinId, e3Pin))
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.TargetDeviceAssignment
                                            sort.SetAttribute(pc.ToUniqueString, e3TargetDevice.GetAssignment)
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.TargetDeviceLocation
                                            sort.SetAttribute(pc.ToUniqueString, e3TargetDevice.GetLocation)
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.TargetDeviceName
                                            sort.SetAttribute(pc.ToUniqueString, e3TargetDevice.GetName)
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.TargetPinName
                                            sort.SetAttribute(pc.ToUniqueString, GetPinName(targetDevicePinId, e3Pin))
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.WireCrossSection
                                            e3Pin.SetId(wirePinId)
                                            sort.SetAttribute(pc.ToUniqueString, e3Pin.GetCrossSectionDescription)
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.WireOuterDiameter
                                            e3Pin.SetId(wirePinId)
                                            ' Numbers are formatted with the invariant culture, so
                                            ' the decimal separator is always a dot whatever the
                                            ' user's locale.
                                            sort.SetAttribute(pc.ToUniqueString, e3Pin.GetOuterDiameter.ToString(CultureInfo.InvariantCulture))
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.WireName
                                            e3Pin.SetId(wirePinId)
                                            sort.SetAttribute(pc.ToUniqueString, e3Pin.GetName)
                                        Case RENLEZA.Data.ProjectCompleteProperty.ProjectCompletePropertyKind.WireLength
                                            e3Pin.SetId(wirePinId)
                                            sort.SetAttribute(pc.ToUniqueString, e3Pin.GetLength.ToString(CultureInfo.InvariantCulture))
                                    End Select
                            End Select 'end select case ExportType
                        End If
                        ' Written after every print text, so "DevTerm" ends up holding the sort
                        ' term set by the last name, assignment or location text in the list.
                        sort.SetAttribute("DevTerm", sort.DevTerm)
                    Next
                Else
                    ' Without print texts only terminals get a value: NumberOnly gives the device
                    ' name, Incremental gives "name:pin" such as "X1:3", and FormattedNumber gives
                    ' the pin name alone. Any other kind leaves the row empty.
                    If e3Device.IsTerminal = 1 Then
                        Select Case designationKind
                            Case PinDesignation.NumberOnly
                                sort.SetAttribute("DevTerm", e3Device.GetName)
                            Case PinDesignation.Incremental
                                sort.SetAttribute("DevTerm", $"{e3Device.GetName}:{GetPinName(pinId, e3Pin)}")
                            Case PinDesignation.FormattedNumber
                                sort.SetAttribute("DevTerm", GetPinName(pinId, e3Pin))
                        End Select
                    End If
                End If

                ' A row is kept only if at least one attribute, "DevTerm" included, is non-empty;
                ' a row with no attributes at all counts as empty.
                Dim hasText As Boolean = False
                For Each key As String In sort.Attributes.Keys
                    If sort.Attributes(key) <> "" Then
                        hasText = True
                    End If
                Next

                If hasText = True Then
                    ' With a filter attribute configured, a device that has it is kept only when
                    ' the value is exactly "1". A device without it is kept only when the default
                    ' filter value is 1. With no filter name every non-empty row is kept.
                    If _filterAttributeName <> "" Then
                        If e3Device.HasAttribute(_filterAttributeName) > 0 Then
                            If e3Device.GetAttributeValue(_filterAttributeName).ToString() = "1" Then
                                sortTable.Add(sort)
                            End If
                        Else
                            If _defaultFilterAttributeValue = 1 Then
                                sortTable.Add(sort)
                            End If
                        End If
                    Else
                        sortTable.Add(sort)
                    End If
                End If
            Next
        Catch ex As Exception
            ' The error is reported once and the remaining rows are skipped; no exception reaches
            ' the caller.
            MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when GetPanelLocation does not report 1. With a carrier angle the result is
    ''' the difference, e.g. device 90 and rail 270 give (90 - 270 + 360) Mod 360 = 180. VB's Mod
    ''' keeps the sign, so the result lies in 0..359 only when both angles do. CInt rounds a
    ''' fractional angle to the nearest integer, with halves going to even.
    ''' </summary>
    Private Shared Function GetDeviceRotation(e3Device As IDeviceInterface, carrierRotation As Integer?) As Integer?
        Dim resultAngle As Integer
        Dim insertionPosX As Object = Nothing
        Dim insertionPosY As Object = Nothing
        Dim insertionPosZ As Object = Nothing
        Dim angle As Object = Nothing
        If e3Device.GetPanelLocation(insertionPosX, insertionPosY, insertionPosZ, angle) <> 1 Then Return Nothing
        resultAngle = CInt(angle)
        If carrierRotation.HasValue Then
            resultAngle = (resultAngle - carrierRotation.Value + 360) Mod 360
        End If
        Return resultAngle
    End Function

    Private Shared Function GetMountingRailName(e3MountingRail As IDeviceInterface) As String
        ' The three parts are joined with no separator, so an empty part simply drops out: "=A",
        ' "" and "-R1" give "=A-R1".
        Return $"{e3MountingRail.GetAssignment}{e3MountingRail.GetLocation}{e3MountingRail.GetName}"
    End Function

    ''' <summary>
    ''' Width is taken from the first outline whose type id is 1, as the span of its non-null x
    ''' coordinates; e.g. x values 10, 45, 45, 10 give "35". Without such an outline the result is
    ''' "0.0". A matching outline whose path has no x values makes Max throw. The Finally releases
    ''' the outline COM object on every exit, including the early Return.
    ''' </summary>
    Private Shared Function GetDeviceWidthString(e3Job As IJobInterface, e3Device As IDeviceInterface) As String
        Dim e3Outline As IOutlineInterface = Nothing
        Try
            e3Outline = DirectCast(e3Job.CreateOutlineObject, IOutlineInterface)
            Dim outlineIds As Object = Nothing
            e3Device.GetOutlineIds(outlineIds)
            For Each outlineId As Integer In CType(outlineIds, Array).ToIntegerList
                e3Outline.SetId(outlineId)
                ' Outlines of other type ids are skipped, and only the first matching one is
                ' measured.
                If e3Outline.GetTypeId = 1 Then
                    Dim xCoords As Object = Nothing
                    Dim yCoord As Object = Nothing
                    e3Outline.GetPath(xCoords, yCoord)
                    Dim listOfX As New List(Of Double)
                    For Each xCoordObject In CType(xCoords, Array)
                        If xCoordObject IsNot Nothing Then
                            listOfX.Add(xCoordObject)
                        End If
                    Next
                    'width is expected to be the difference of the maximum and the minimum of the x coordinates
                    Return (listOfX.Max - listOfX.Min).ToString(CultureInfo.InvariantCulture)
                End If
            Next
            Return "0.0"
        Finally
            If e3Outline IsNot Nothing Then
                ConnectToE3.ReleaseComObject(e3Outline)
            End If
        End Try
    End Function

    Private Function GetProjectCompletePinAttributeValue(e3Job As IJobInterface, e3Pin As IPinInterface, attributeName As String) As String
        ' Reads from whatever pin e3Pin currently points at; inside ComposedDevice the row's pin
        ' was selected just before by GetPinName or the SetId at the start of the project-complete
        ' block.
        Return GetPinAttributeValue(e3Job, e3Pin, attributeName)
    End Function

    ''' <summary>
    ''' Repositions the shared pin cursor as a side effect, so later reads through e3Pin see this
    ''' pin until it is moved again.
    ''' </summary>
    Private Shared Function GetPinName(pinId As Integer, e3Pin As IPinInterface) As String
        e3Pin.SetId(pinId)
        Return e3Pin.GetName
    End Function

    ''' <summary>
    ''' The kind of a device, tested in the order GetSortDeviceDesignations picks the kinds: cable
    ''' (or wire group), terminal, mounting rail, cable duct, connector, device, block, tube, hose.
    ''' </summary>
    Private Shared Function GetComponentType(e3Device As Object) As ComponentTypes
        ' The first matching test wins, so a device that reports both terminal and device is a
        ' Terminal, and a wire group is reported as a Cable. The Object parameter makes these
        ' late-bound calls resolved at run time.
        If e3Device.IsCable = 1 OrElse e3Device.IsWireGroup = 1 Then Return ComponentTypes.Cable
        If e3Device.IsTerminal = 1 Then Return ComponentTypes.Terminal
        If e3Device.isMount = 1 Then Return ComponentTypes.MountingRail
        If e3Device.isCableDuct = 1 Then Return ComponentTypes.CableDuct
        If e3Device.isConnector = 1 Then Return ComponentTypes.Connector
        If e3Device.IsDevice = 1 Then Return ComponentTypes.Device
        If e3Device.IsBlock = 1 Then Return ComponentTypes.Block
        If e3Device.IsTube = 1 Then Return ComponentTypes.Tube
        If e3Device.IsHose = 1 Then Return ComponentTypes.Hose
        Return ComponentTypes.Unknown
    End Function

    ''' <summary>
    ''' The value of the first of the attributes found (ids from GetAttributeIds, 1-based), read
    ''' through an attribute object of the job; "" when there is none.
    ''' </summary>
    Private Shared Function GetAttributeValue(e3Job As IJobInterface, ids As Object, count As Integer) As String
        ' Only the id at index 1 is read; any further matches are ignored. The attribute object is
        ' released in the Finally even when SetId or GetValue throws.
        If count < 1 Then Return String.Empty
        Dim e3Attribute As Object = e3Job.CreateAttributeObject()
        Try
            e3Attribute.SetId(CType(ids, Array).GetValue(1))
            Return CStr(e3Attribute.GetValue())
        Finally
            ConnectToE3.ReleaseComObject(e3Attribute)
        End Try
    End Function

    Private Shared Function GetJobAttributeValue(e3Job As IJobInterface, attributeName As String) As String
        Dim ids As Object = Nothing
        ' GetAttributeIds fills ids and returns the match count; both go to the shared reader,
        ' which returns "" for a count below 1.
        Dim count As Integer = e3Job.GetAttributeIds(ids, attributeName)
        Return GetAttributeValue(e3Job, ids, count)
    End Function

    Private Shared Function GetDeviceAttributeValue(e3Job As IJobInterface, e3Device As IDeviceInterface, attributeName As String) As String
        Dim ids As Object = Nothing
        ' Same lookup as for the job, on the device at the cursor's current id.
        Dim count As Integer = e3Device.GetAttributeIds(ids, attributeName)
        Return GetAttributeValue(e3Job, ids, count)
    End Function

    Private Shared Function GetComponentAttributeValue(e3Job As IJobInterface, e3Component As IComponentInterface, attributeName As String) As String
        Dim ids As Object = Nothing
        ' Same lookup on the component at the cursor's current id, which inside ComposedDevice can
        ' be the row id or the result of the wire-group Search.
        Dim count As Integer = e3Component.GetAttributeIds(ids, attributeName)
        Return GetAttributeValue(e3Job, ids, count)
    End Function

    Private Shared Function GetPinAttributeValue(e3Job As IJobInterface, e3Pin As IPinInterface, attributeName As String) As String
        Dim ids As Object = Nothing
        ' Same lookup on the pin at the cursor's current id.
        Dim count As Integer = e3Pin.GetAttributeIds(ids, attributeName)
        Return GetAttributeValue(e3Job, ids, count)
    End Function

    ''' <summary>
    ''' The device's own attribute where it has one, else the attribute of its component.
    ''' </summary>
    Private Shared Function GetProjectCompleteDeviceAttributeValue(e3Job As IJobInterface, e3Device As IDeviceInterface, e3Component As IComponentInterface, attributeName As String) As String
        ' The device value wins only when HasAttribute reports a positive count; otherwise the
        ' component is asked, and the result is "" when neither has the attribute.
        If e3Device.HasAttribute(attributeName) > 0 Then Return GetDeviceAttributeValue(e3Job, e3Device, attributeName)
        Return GetComponentAttributeValue(e3Job, e3Component, attributeName)
    End Function

End Class
