' Reads attribute definitions from a semicolon-separated text file in the Scripts folder beside
' the executable, and creates or updates each one in the open E3 job through a late-bound
' attribute definition object. AddAttributesToProject drives the work. It first checks the E3
' build, then parses each line and turns the text fields into a value type, owners and a
' unique-value setting with the private helpers, and passes them to AddAttributeDefinition. Along
' the way it fills DeviceAttributes and ComponentAttributes with the distinct names it saw, split
' by whether their owners are component, device-like or both. The COM job and definition objects
' are released on every path out of the method.
Imports Lordalia.E3.Interop
Imports Lordalia.E3.Connectivity

Imports System.IO
Imports Lordalia.E3.Utilities.AttributeDefinition

Public Class AddAttributes

    ''' <summary>
    ''' Assigned only when a run reads the whole file; it keeps its previous value (Nothing at
    ''' first) when the build check fails, the file is missing or a line throws.
    ''' </summary>
    Public Property DeviceAttributes As String()
    Public Property ComponentAttributes As String()

    ''' <summary>
    ''' Adds attributes to device, component or both
    ''' </summary>
    Public Sub AddAttributesToProject()
        Dim oAttDef As Object = Nothing
        Dim job As IJobInterface = Nothing

        Try

            'Get Attribute Definition object
            job = e3.CreateJobObject()
            ' Exit Sub here still runs the Finally block, so the job object created above is
            ' released.
            If (IsAttributeDefinitionInterfaceAvailable()) Then
                ' The call goes through CObj, so it is late-bound, as are all later calls on
                ' oAttDef in AddAttributeDefinition.
                If (oAttDef Is Nothing) Then oAttDef = CObj(job).CreateAttributeDefinitionObject()
            Else
                Exit Sub
            End If

            'Read file "AddAttributes.ini" and loop over all attributes 
            Dim DeviceAttributeList As New List(Of String)
            Dim ComponentAttributeList As New List(Of String)
            Dim strFile As String = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "Scripts\AddAttributes.ini")
            If (File.Exists(strFile)) Then
                Dim strLine As String = String.Empty
                ' Using closes the reader even when a line throws into the Catch below.
                Using objReader As New IO.StreamReader(strFile)
                    ' Peek returns -1 only at end of file, so every line is read, blank ones
                    ' included.
                    Do While objReader.Peek() <> -1
                        strLine = objReader.ReadLine()

                        'Ignore those rows beginning with "'" 
                        If strLine.StartsWith("'") Then Continue Do

                        ' Expected fields are name;prompt;value type;owners;single flag, with an
                        ' optional sixth unique-value field; lines with fewer than five fields,
                        ' blank lines among them, are skipped without notice.
                        Dim arrAttrib() As String = strLine.Split(";")
                        If arrAttrib.Length > 4 Then

                            'Get attribut properties
                            Dim strName As String = arrAttrib(0)
                            Dim strPrompt As String = arrAttrib(1)
                            Dim strValueType As String = arrAttrib(2)
                            Dim type As ValueType = GetAttributeType(strValueType)
                            Dim strOwners() As String = arrAttrib(3).Split("|") 'Multiple values allowed
                            ' Starts as both and is passed ByRef, so GetAttributeOwners narrows it
                            ' only when the owners name one kind; e.g. "Device|Cable" gives
                            ' device, while "Device|Component" or "ALL" keeps both.
                            Dim OwnerType As AddAttributes.OwnerType = OwnerType.both
                            Dim owners() As Owner = GetAttributeOwners(strOwners, OwnerType)
                            ' Boolean.Parse accepts only True or False text in any case; anything
                            ' else throws into the Catch below.
                            Dim [single] As Boolean = Boolean.Parse(arrAttrib(4))

                            'Add attributes to devices or components or both
                            Dim uniqueValue As Integer = 0
                            ' Without a sixth field the unique value stays 0, the same as NOENTRY.
                            If arrAttrib.Length > 5 Then uniqueValue = GetUniqueValue(arrAttrib(5))
                            AddAttributeDefinition(oAttDef, strName, owners, type, [single], uniqueValue)

                            'Update lists
                            If OwnerType = OwnerType.device Or OwnerType = OwnerType.both Then
                                DeviceAttributeList.Add(strName)
                            End If
                            If OwnerType = OwnerType.component Or OwnerType = OwnerType.both Then
                                ComponentAttributeList.Add(strName)
                            End If
                        End If
                    Loop
                End Using

                'Update properties
                DeviceAttributes = DeviceAttributeList.Distinct.ToArray
                ComponentAttributes = ComponentAttributeList.Distinct.ToArray

            Else
                'File does not exist
                e3.PutInfo(0, tm.GetString("File '%s' was not found", strFile))
                ' A missing file leaves both properties unchanged.
                Exit Sub
            End If
        Catch exp As Exception
            ' The remaining lines are not processed, and the user is told why.
            MsgBox("AddAttributesToProject: " & vbNewLine & exp.Message & vbNewLine & exp.StackTrace, MsgBoxStyle.Critical)
        Finally

            'Release all objects
            If oAttDef IsNot Nothing Then ConnectToE3.ReleaseComObject(oAttDef)
            ' Runs on every exit path, including the early Exit Sub statements inside Try.
            If job IsNot Nothing Then ConnectToE3.ReleaseComObject(job)
        End Try
    End Sub

    ''' <summary>
    ''' both is 0, the value GetAttributeOwners leaves in place unless exactly one kind of owner is
    ''' found.
    ''' </summary>
    Enum OwnerType
        both = 0
        device = 1
        component = 2
    End Enum

    ''' <summary>
    ''' Matches case-insensitively; an unrecognised name assigns nothing and raises no error, so the
    ''' variable's default value is returned.
    ''' </summary>
    Private Function GetAttributeType(ByVal strAttributeType As String) As ValueType
        'Attribute types
        Dim type As ValueType
        If strAttributeType.ToUpper = "STRING" Then
            type = ValueType.String
        ElseIf strAttributeType.ToUpper = "YESNO" Then
            type = ValueType.YesNo
        ElseIf strAttributeType.ToUpper = "INTEGER" Then
            type = ValueType.Integer
        ElseIf strAttributeType.ToUpper = "LINEARMEASURE" Then
            type = ValueType.LinearMeasure
        ElseIf strAttributeType.ToUpper = "REAL" Then
            type = ValueType.Real
        End If
        Return type
    End Function

    ''' <summary>
    ''' Maps owner names case-insensitively to Owner values and ignores unknown names, reporting
    ''' through the ByRef OwnerType which list the attribute belongs in. Only COMPONENT counts as
    ''' component, and every other known name counts as device. "ALL" replaces the owners gathered
    ''' so far with every Owner value and stops the loop without setting either flag, so OwnerType
    ''' stays as passed in. If no name is recognised, the array is empty and OwnerType is also
    ''' unchanged.
    ''' </summary>
    Private Function GetAttributeOwners(ByVal attributeOwners As String(), Optional ByRef OwnerType As OwnerType = OwnerType.both) As Owner()
        'Attribute owners
        Dim owners As New List(Of Owner)
        Dim bDevice As Boolean = False
        Dim bComponent As Boolean = False

        For Each ownerName As String In attributeOwners
            If ownerName.ToUpper = "ALL" Then
                'Shortcut for all owners
                owners = New List(Of Owner)(CType([Enum].GetValues(GetType(Owner)), IEnumerable(Of Owner)))
                Exit For
            Else
                If ownerName.ToUpper = "BLOCKCONNECTOR" Then
                    bDevice = True
                    owners.Add(Owner.BlockConnector)
                ElseIf ownerName.ToUpper = "BLOCKDEVICE" Then
                    bDevice = True
                    owners.Add(Owner.BlockDevice)
                ElseIf ownerName.ToUpper = "CABLE" Then
                    bDevice = True
                    owners.Add(Owner.Cable)
                ElseIf ownerName.ToUpper = "CABLETYPE" Then
                    bDevice = True
                    owners.Add(Owner.CableType)
                ElseIf ownerName.ToUpper = "COMPONENT" Then
                    bComponent = True
                    owners.Add(Owner.Component)
                ElseIf ownerName.ToUpper = "CONNECTOR" Then
                    bDevice = True
                    owners.Add(Owner.Connector)
                ElseIf ownerName.ToUpper = "CORETYPE" Then
                    bDevice = True
                    owners.Add(Owner.CoreType)
                ElseIf ownerName.ToUpper = "DEVICE" Then
                    bDevice = True
                    owners.Add(Owner.Device)
                ElseIf ownerName.ToUpper = "HOSETUBE" Then
                    bDevice = True
                    owners.Add(Owner.HoseTube)
                ElseIf ownerName.ToUpper = "HOSETUBETYPE" Then
                    bDevice = True
                    owners.Add(Owner.HoseTubeType)
                End If
            End If
        Next

        If bComponent = True And bDevice = False Then OwnerType = OwnerType.component
        If bComponent = False And bDevice = True Then OwnerType = OwnerType.device
        Return owners.ToArray
    End Function

    ''' <summary>
    ''' Maps the text case-insensitively to 0–5 in the order NOENTRY, OBJECT, PROJECT, ASSIGNMENT,
    ''' LOCATION, ASSIGNMENTLOCATION; unrecognised text gives 0, and the number is later cast to
    ''' UniqueValue.
    ''' </summary>
    Private Function GetUniqueValue(ByVal strUniqueValue As String) As Integer
        Dim uniqueValue As Integer = 0
        'Unique values
        If strUniqueValue.ToUpper = "NOENTRY" Then
            uniqueValue = 0
        ElseIf strUniqueValue.ToUpper = "OBJECT" Then
            uniqueValue = 1
        ElseIf strUniqueValue.ToUpper = "PROJECT" Then
            uniqueValue = 2
        ElseIf strUniqueValue.ToUpper = "ASSIGNMENT" Then
            uniqueValue = 3
        ElseIf strUniqueValue.ToUpper = "LOCATION" Then
            uniqueValue = 4
        ElseIf strUniqueValue.ToUpper = "ASSIGNMENTLOCATION" Then
            uniqueValue = 5
        End If
        Return uniqueValue
    End Function

    ''' <summary>
    ''' Checks the build again on each call, so it does nothing on builds without the interface.
    ''' </summary>
    Private Sub AddAttributeDefinition(e3AttributeDefinition As Object, attributeName As String, owners As Owner(), type As ValueType, singleInstance As Boolean, Optional uniqueValue As Integer = 0)
        If (IsAttributeDefinitionInterfaceAvailable()) Then
            ' A positive ID means a definition with this name already exists, so it is updated
            ' with Set instead of being created.
            Dim e3AttributeDefinitionID As Integer = e3AttributeDefinition.Search(attributeName)
            Dim attDef = New AttributeDefinition(owners, type) With {.SingleInstance = singleInstance, .UniqueValue = CType(uniqueValue, UniqueValue)}
            Dim e3AttDef = attDef.ToE3AttributeDefinition()
            If (e3AttributeDefinitionID > 0) Then
                e3AttributeDefinition.Set(e3AttDef)
            Else
                e3AttributeDefinition.Create(attributeName, e3AttDef)
            End If
        End If
    End Sub

    Private Function IsAttributeDefinitionInterfaceAvailable() As Boolean

        'Get build number from revision number (works only for e3.series build later than 1531)
        Dim revNumber As String() = e3.GetBuild.Split("-")
        ' Takes the part after the last "-" and converts it implicitly to Integer, which throws if
        ' that part is not numeric. Traced through the test below, 1650 returns True through the
        ' second range, while 1610 and 1705 return False.
        Dim buildNumber As Integer = revNumber(revNumber.Length - 1)

        'Methods in interface "IE3AttributeDefinition" was added in V1600 SP0 (Build 1531 +), Update GetPlotInfo in V1700 SP0 (Build 1619 +), Update 1715 +
        If (buildNumber >= 1531 AndAlso buildNumber < 1600) OrElse (buildNumber >= 1619 AndAlso buildNumber < 1700) OrElse (buildNumber >= 1715) Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
