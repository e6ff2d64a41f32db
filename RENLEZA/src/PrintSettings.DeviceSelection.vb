' Gathers device ids from the open E3 project, either from visible sheets and their embedded
' sheets or from the whole project, and appends a row set for each device that passes the form's
' filters to the caller's sort list. First it reads form state (filter attribute, regex rows,
' location, assignment and name wildcards, checked print properties). Then it makes one pass over
' the ids with a single reused device object, choosing a device category and a pin-designation
' mode before handing off to ComposedDevice. All COM objects created from the job object are
' shared by those calls and released in the Finally block, even on early return. The result is
' False when no project is open, no device ids are found or a regex row is invalid, and True
' otherwise.
Imports System.Data.OleDb
Imports System.Text
Imports Lordalia.E3.Interop
Imports Lordalia.E3.Connectivity
Imports Lordalia.E3.Utilities.AttributeDefinition
Imports System.ComponentModel
Imports Microsoft.VisualBasic.CompilerServices
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports RENLEZA.Export

Partial Public Class PrintSettings
    Inherits Form


    ''' <summary>
    ''' Gets the sort device designations and store it in the output list.
    ''' </summary>
    ''' <param name="sortTable">The output list that will contain the values.</param>
    ''' <returns><c>true</c> when the method completes.</returns>
    Private Function GetSortDeviceDesignations(ByRef sortTable As List(Of SortDeviceDesignation), outputForProjectComplete As Boolean) As Boolean

        ' These are declared as Object so that every E3 call on them is late-bound; each starts as
        ' Nothing so the Finally block can tell which ones were actually created.
        Dim job As Object = Nothing
        Dim device As Object = Nothing
        Dim pin As Object = Nothing
        Dim sheet As Object = Nothing
        Dim symbol As Object = Nothing
        Dim component As Object = Nothing

        ' All four are created with CreateDeviceObject, whatever their names say, and are only
        ' handed on to ComposedDevice as scratch objects that it can re-point.
        Dim devClone As IDeviceInterface = Nothing
        Dim sheetClone As IDeviceInterface = Nothing
        Dim symbolClone As IDeviceInterface = Nothing
        Dim componentClone As IDeviceInterface = Nothing

        Try

            ' Collects the device ids to process; in the open-sheets branch it is kept free of
            ' duplicates and zero ids.
            Dim deviceIds As New ArrayList

            ' The job object is the root for every other object created below, and its id is
            ' checked further down to detect an open project.
            job = Mainmod.e3.CreateJobObject()
            device = job.CreateDeviceObject()
            pin = job.CreatePinObject()
            sheet = job.CreateSheetObject()
            symbol = job.CreateSymbolObject()
            component = job.CreateComponentObject()
            devClone = job.CreateDeviceObject()
            sheetClone = job.CreateDeviceObject()
            symbolClone = job.CreateDeviceObject()
            componentClone = job.CreateDeviceObject()

            ' The in-out parameters for IronPython Cannot be passed correctly from VB.NET dynamic!
            Dim projectDeviceIds As System.Array = Nothing

            ' The filter attribute name and its default value are stored in fields rather than
            ' passed on; the radio button maps yes to 1 and no to 0.
            _filterAttributeName = txtFilterAttribute.Text
            If rbPrintObjectsWithoutFilterAttributeYes.Checked Then
                _defaultFilterAttributeValue = 1 ' == ja
            Else
                _defaultFilterAttributeValue = 0 ' == nein
            End If

            ' Clears the patterns left over from the previous run, so each call starts with an
            ' empty set.
            _ignoredPatterns.Clear()

            ' A job id of 0 means no project is open; the objects created above are still released
            ' by the Finally block.
            If job.GetId = 0 Then
                MsgBox(Mainmod.tm.GetString("Kein Projekt geöffnet!"), MsgBoxStyle.Information)
                Return False
            End If

            ' With this option only sheets whose Visible flag is 1 contribute devices; otherwise
            ' every device id in the project is taken.
            If chkOpenedSheetsOnly.Checked Then

                ' check only devices on open sheets
                Dim sheetIds As System.Array = Nothing
                Dim symbolIds As System.Array = Nothing
                Dim embeddedSheetIds As System.Array = Nothing

                ' The count returned by GetSheetIds bounds the loop, and the filled array is read
                ' from index 1 up to that count.
                For sheetIndex As Integer = 1 To job.GetSheetIds(sheetIds)
                    sheet.SetId(sheetIds(sheetIndex))
                    If sheet.Visible = 1 Then
                        ' Scan sheet for devices and symbols

                        ' insert devices in sheet if visible
                        For symbolIndex As Integer = 1 To sheet.GetSymbolIds(symbolIds)
                            ' Symbol ids are used to position the device object; a symbol with no
                            ' device gives id 0 and is skipped below.
                            device.SetId(symbolIds(symbolIndex))
                            Dim deviceId As Integer
                            ' For a part of a connector with inserts, the id from
                            ' GetConnWithInsertsId replaces the symbol's own id, so all such parts
                            ' that map to one id collapse into a single entry.
                            If device.IsConnWithInsertsPart = 1 Then
                                deviceId = device.GetConnWithInsertsId()
                            Else
                                deviceId = device.GetId()
                            End If
                            If deviceId <> 0 Then
                                ' ArrayList.Contains is a linear scan, so the duplicate check
                                ' grows with the number of ids already collected.
                                If Not deviceIds.Contains(deviceId) Then
                                    ' insert only devices if not already in list
                                    deviceIds.Add(deviceId)
                                End If
                            End If
                        Next symbolIndex

                        ' insert devices in embedded diagram but only if sheet visible
                        ' -> avoid multiplication of devices
                        ' check only devices on open sheets
                        ' iterate sheet inside sheet as embedded diagram
                        For embeddedSheetIndex As Integer = 1 To sheet.GetEmbeddedSheetIds(embeddedSheetIds)
                            ' The sheet object is re-pointed to the embedded sheet; the outer loop
                            ' resets it on its next pass, and the For bound here was evaluated
                            ' once, so the re-pointing does not change how many embedded sheets
                            ' are visited.
                            sheet.SetId(embeddedSheetIds(embeddedSheetIndex))
                            For symbolIndex As Integer = 1 To sheet.GetSymbolIds(symbolIds)
                                device.SetId(symbolIds(symbolIndex))
                                ' Embedded symbols use the device's own id directly, without the
                                ' connector-with-inserts substitution applied to the outer sheet.
                                Dim embeddedDeviceId As Integer = device.GetId()
                                If embeddedDeviceId <> 0 Then
                                    If Not deviceIds.Contains(embeddedDeviceId) Then
                                        ' This adds the same value that embeddedDeviceId already holds.
                                        deviceIds.Add(CInt(device.GetId()))
                                    End If
                                End If
                            Next symbolIndex
                        Next embeddedSheetIndex
                    End If
                Next sheetIndex
            Else
                ' check all devices in project
                For deviceIndex As Integer = 1 To job.GetAllDeviceIds(projectDeviceIds)
                    ' In the whole-project branch ids are added as returned, with no duplicate or
                    ' zero-id check.
                    deviceIds.Add(projectDeviceIds(deviceIndex))
                Next
            End If

            ' Either branch can end with no ids, and then nothing is filtered or composed.
            If deviceIds.Count = 0 Then
                MsgBox("No devices found in project!", MsgBoxStyle.Information)
                Return False
            End If

            If chkRegEx.Checked Then
                ' Each regex row is only test-compiled here and the Regex object is discarded; the
                ' first pattern that fails to construct aborts the whole run with False.
                For Each row As DataRow In gc_RegEx.DataSource.Rows
                    Try
                        Dim regex = New System.Text.RegularExpressions.Regex(CStr(row.Item(COLTEXT)))
                    Catch ex As Exception
                        MsgBox(tm.GetString("An invalid regular expression found:\n'%s'\n\nPlease correct this value!", row.Item(COLTEXT)), MsgBoxStyle.Information)
                        Return False
                    End Try
                Next
            End If

            ' Wildcards are turned into regex-style patterns: "*" becomes ".*" and "+" is removed
            ' from the location filter, so "+K*" becomes "K.*". An empty box becomes ".*", which
            ' accepts any value.
            Dim filterLocation = Me.TextBoxLocation.Text.Replace("*", ".*").Replace("+", "")
            If filterLocation = "" Then
                filterLocation = ".*"
            End If

            ' The assignment filter keeps "+" and only expands "*", so "-X1*" becomes "-X1.*".
            Dim filterAssignment = Me.TextBoxAssignment.Text.Replace("*", ".*")
            If filterAssignment = "" Then
                filterAssignment = ".*"
            End If

            Dim filterBMK = Me.TextBoxBMK.Text.Replace("*", ".*")
            If filterBMK = "" Then
                filterBMK = ".*"
            End If

            'Get the different print attribute lists
            Dim printPropertiesList As New List(Of Data.BaseProperty)
            ' The checked items are taken in the order the control reports them, and each is
            ' treated as a BaseProperty.
            For Each property_ As Data.BaseProperty In Me.lcbPrintTextList.CheckedItems
                ' property_ is of type BaseProperty
                printPropertiesList.Add(property_)
            Next

            ' For project-complete output, the configured project-complete properties are appended
            ' after the user-checked ones.
            If outputForProjectComplete Then

                ' add all project complete properties
                printPropertiesList.AddRange(GetAllProjectCompleteProperties(_configuration.ProjectCompleteAttributes))

            End If

            ' Separator lengths are read once here and passed to every ComposedDevice call instead
            ' of being queried per device.
            Dim lenDeviceNameSeparator As Integer = Len(job.GetDeviceNameSeparator())
            Dim lenAssignmentSeparator As Integer = Len(job.GetAssignmentSeparator())
            Dim lenLocationSeparator As Integer = Len(job.GetLocationSeparator())

            ' The progress bar maximum equals the id count, and it advances one step per id
            ' whether or not the device is kept.
            prgState.Value = 0
            prgState.Maximum = deviceIds.Count
            ' Items in the ArrayList are converted to Integer here, including those copied from
            ' the project id array.
            For Each id As Integer In deviceIds
                prgState.PerformStep()
                ' One device object is reused for the whole loop; SetId re-points it, so the calls
                ' below always refer to the current id.
                device.SetId(id)

                ' True means the device is skipped; each filter below runs only while it is still
                ' False.
                Dim ausschliessen As Boolean = False

                ' Get existing values for filter
                Dim deviceLocation As String = CStr(device.GetLocation())
                Dim deviceAssignment As String = CStr(device.GetAssignment())
                Dim deviceBMK As String = CStr(device.GetName())

                ' Empty location or assignment values are replaced by placeholders, so the filters
                ' test against those constants instead of an empty string. An empty device name is
                ' not replaced.
                If deviceLocation.Length = 0 Then
                    deviceLocation = EMPTYLOCATION
                End If
                If deviceAssignment.Length = 0 Then
                    deviceAssignment = EMPTYASSIGNMENT
                End If

                ' compare filters with current values
                ausschliessen = Not CheckFilter(deviceAssignment, filterAssignment)

                If Not ausschliessen Then
                    ' compare filters with current values
                    ausschliessen = Not CheckFilter(deviceLocation, filterLocation)
                End If

                If Not ausschliessen Then
                    ' compare filters with current values
                    ' bmk = device_name, this is different from version before!
                    ausschliessen = Not CheckFilter(deviceBMK, filterBMK)
                End If

                If Not ausschliessen Then

                    ' In this ElseIf chain the first category whose checkbox is set and whose E3
                    ' test returns 1 wins, so a device matching several categories is composed at
                    ' most once here. Cables, tubes and hoses use ExportType.Cables, terminals use
                    ' Terminals, and the rest use Devices. Because mounts and cable ducts are
                    ' excluded from the plain device branch, they are skipped when their own boxes
                    ' are unchecked.
                    If chkCables.Checked AndAlso (device.IsCable = 1 OrElse device.IsWireGroup() = 1) Then
                        ' Cables
                        ComposedDevice(sortTable, device, PinDesignation.NumberOnly, lenDeviceNameSeparator,
                                                        lenAssignmentSeparator,
                                                        lenLocationSeparator,
                                                        printPropertiesList,
                                                        symbol,
                                                        pin,
                                                        component,
                                                        job,
                                                        CsvExportProjectComplete.ExportType.Cables,
                                                        outputForProjectComplete,
                                                        devClone, sheetClone, symbolClone, componentClone)
                    ElseIf chkPrintTerminals.Checked AndAlso device.IsTerminal = 1 Then
                        ' Terminals
                        Select Case _klemmenOptions
                            ' _klemmenOptions is compared as an exact string; any other value
                            ' matches no case, and the terminal is skipped.
                            Case "klemmenOptions=1"
                                ' only klemmen normal
                                If device.IsTerminalBlock() = 0 Then
                                    ' Option 1 keeps only terminals whose IsTerminalBlock is 0 and
                                    ' labels pins with NumberOnly.
                                    ComposedDevice(sortTable, device, PinDesignation.NumberOnly, lenDeviceNameSeparator,
                                                            lenAssignmentSeparator,
                                                            lenLocationSeparator,
                                                            printPropertiesList,
                                                            symbol,
                                                            pin,
                                                            component,
                                                            job,
                                                            CsvExportProjectComplete.ExportType.Terminals,
                                                            outputForProjectComplete,
                                                            devClone, sheetClone, symbolClone, componentClone)
                                End If
                            Case "klemmenOptions=2"
                                ' nur klemmenleisten
                                If device.IsTerminalBlock() = 0 Then
                                    ' Option 2 applies the same IsTerminalBlock = 0 test as option
                                    ' 1 and differs only in using Incremental pin designation.
                                    ComposedDevice(sortTable, device, PinDesignation.Incremental, lenDeviceNameSeparator,
                                                            lenAssignmentSeparator,
                                                            lenLocationSeparator,
                                                            printPropertiesList,
                                                            symbol,
                                                            pin,
                                                            component,
                                                        job,
                                                        CsvExportProjectComplete.ExportType.Terminals,
                                                        outputForProjectComplete,
                                                        devClone, sheetClone, symbolClone, componentClone)
                                End If
                            Case "klemmenOptions=3"
                                ' Option 3 has no terminal-block test and passes every terminal on
                                ' with FormattedNumber designation.
                                ComposedDevice(sortTable, device, PinDesignation.FormattedNumber, lenDeviceNameSeparator,
                                                            lenAssignmentSeparator,
                                                            lenLocationSeparator,
                                                            printPropertiesList,
                                                            symbol,
                                                            pin,
                                                            component,
                                                        job,
                                                        CsvExportProjectComplete.ExportType.Terminals,
                                                        outputForProjectComplete,
                                                        devClone, sheetClone, symbolClone, componentClone)
                        End Select
                    ElseIf chkMountingRails.Checked AndAlso device.isMount() = 1 Then
                        ' Mountingrails
                        ComposedDevice(sortTable, device, PinDesignation.NumberOnly, lenDeviceNameSeparator,
                                                        lenAssignmentSeparator,
                                                        lenLocationSeparator,
                                                        printPropertiesList,
                                                        symbol,
                                                        pin,
                                                        component,
                                                        job,
                                                        CsvExportProjectComplete.ExportType.Devices,
                                                        outputForProjectComplete,
                                                        devClone, sheetClone, symbolClone, componentClone)
                    ElseIf chkCableDucts.Checked AndAlso device.isCableDuct() = 1 Then
                        ' Cableducts
                        ComposedDevice(sortTable, device, PinDesignation.NumberOnly, lenDeviceNameSeparator,
                                                        lenAssignmentSeparator,
                                                        lenLocationSeparator,
                                                        printPropertiesList,
                                                        symbol,
                                                        pin,
                                                        component,
                                                        job,
                                                        CsvExportProjectComplete.ExportType.Devices,
                                                        outputForProjectComplete,
                                                        devClone, sheetClone, symbolClone, componentClone)
                    ElseIf chkConnectors.Checked AndAlso device.isConnector() = 1 Then
                        ' Connectors
                        ComposedDevice(sortTable, device, PinDesignation.NumberOnly, lenDeviceNameSeparator,
                                                        lenAssignmentSeparator,
                                                        lenLocationSeparator,
                                                        printPropertiesList,
                                                        symbol,
                                                        pin,
                                                        component,
                                                        job,
                                                        CsvExportProjectComplete.ExportType.Devices,
                                                        outputForProjectComplete,
                                                        devClone, sheetClone, symbolClone, componentClone)
                    ElseIf chkDevices.Checked AndAlso device.IsDevice() = 1 AndAlso device.isMount() = 0 AndAlso device.isCableDuct() = 0 Then
                        ' Devices
                        ComposedDevice(sortTable, device, PinDesignation.NumberOnly, lenDeviceNameSeparator,
                                                        lenAssignmentSeparator,
                                                        lenLocationSeparator,
                                                        printPropertiesList,
                                                        symbol,
                                                        pin,
                                                        component,
                                                        job,
                                                        CsvExportProjectComplete.ExportType.Devices,
                                                        outputForProjectComplete,
                                                        devClone, sheetClone, symbolClone, componentClone)
                        ' For project-complete output, a plain device is composed a second time
                        ' with ExportType.Plc, so it gets two calls to ComposedDevice.
                        If outputForProjectComplete Then
                            ComposedDevice(sortTable, device, PinDesignation.NumberOnly, lenDeviceNameSeparator,
                                                        lenAssignmentSeparator,
                                                        lenLocationSeparator,
                                                        printPropertiesList,
                                                        symbol,
                                                        pin,
                                                        component,
                                                        job,
                                                        CsvExportProjectComplete.ExportType.Plc,
                                                        outputForProjectComplete,
                                                        devClone, sheetClone, symbolClone, componentClone)
                        End If
                    ElseIf chkBlocks.Checked AndAlso device.IsBlock() = 1 Then
                        ' Blocks
                        ComposedDevice(sortTable, device, PinDesignation.NumberOnly, lenDeviceNameSeparator,
                                                        lenAssignmentSeparator,
                                                        lenLocationSeparator,
                                                        printPropertiesList,
                                                        symbol,
                                                        pin,
                                                        component,
                                                        job,
                                                        CsvExportProjectComplete.ExportType.Devices,
                                                        outputForProjectComplete,
                                                        devClone, sheetClone, symbolClone, componentClone)
                    ElseIf chkTubes.Checked AndAlso device.IsTube() = 1 Then
                        ' Tubes
                        ComposedDevice(sortTable, device, PinDesignation.NumberOnly, lenDeviceNameSeparator,
                                                        lenAssignmentSeparator,
                                                        lenLocationSeparator,
                                                        printPropertiesList,
                                                        symbol,
                                                        pin,
                                                        component,
                                                        job,
                                                        CsvExportProjectComplete.ExportType.Cables,
                                                        outputForProjectComplete,
                                                        devClone, sheetClone, symbolClone, componentClone)
                    ElseIf chkHoses.Checked AndAlso device.IsHose() = 1 Then
                        ' Hoses
                        ComposedDevice(sortTable, device, PinDesignation.NumberOnly, lenDeviceNameSeparator,
                                                        lenAssignmentSeparator,
                                                        lenLocationSeparator,
                                                        printPropertiesList,
                                                        symbol,
                                                        pin,
                                                        component,
                                                        job,
                                                        CsvExportProjectComplete.ExportType.Cables,
                                                        outputForProjectComplete,
                                                        devClone, sheetClone, symbolClone, componentClone)
                    End If

                End If
            Next

            ' This runs after the loop on the whole sortTable, which is never cleared here, so any
            ' entries the caller placed in it before the call are included too.
            If chkSuppressDuplicateLabels.Checked Then
                SuppressDuplicateLabels(sortTable)
            End If
            ' The Finally block still runs after this return and releases the COM objects.
            Return True
        Finally
            ' Every object created above is released here, whether the method returns True or
            ' False or throws; an object that was never created is still Nothing and is skipped.
            If job IsNot Nothing Then ConnectToE3.ReleaseComObject(job)
            If device IsNot Nothing Then ConnectToE3.ReleaseComObject(device)
            If pin IsNot Nothing Then ConnectToE3.ReleaseComObject(pin)
            If sheet IsNot Nothing Then ConnectToE3.ReleaseComObject(sheet)
            If symbol IsNot Nothing Then ConnectToE3.ReleaseComObject(symbol)
            If component IsNot Nothing Then ConnectToE3.ReleaseComObject(component)
            If devClone IsNot Nothing Then ConnectToE3.ReleaseComObject(devClone)
            If sheetClone IsNot Nothing Then ConnectToE3.ReleaseComObject(sheetClone)
            If symbolClone IsNot Nothing Then ConnectToE3.ReleaseComObject(symbolClone)
            If componentClone IsNot Nothing Then ConnectToE3.ReleaseComObject(componentClone)
        End Try

    End Function


End Class
