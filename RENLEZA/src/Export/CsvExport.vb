' Writes a project's datasets to text files and starts external programs that read those files.
' FileExport joins each dataset's texts into one line per dataset, and runs a script function
' before and after writing. CsvExport writes a header row, then one CsvHelper record per dataset
' with one field per configured property, in the order of the properties array. The two
' interaction classes find an executable through the registry or a local configuration file, and
' start it as a separate process with file paths as arguments. The shared helpers build CSV paths
' by prefixing the project name.
Imports System.IO
Imports RENLEZA.Data
Imports CsvHelper
Imports Lordalia.E3.Lib.Connectivity

Namespace Export

    ''' <summary>
    ''' Writes plain text, one line per dataset, with no delimiter between that dataset's texts.
    ''' </summary>
    Public Class FileExport
        Private ReadOnly _trigger As Scripting.NET.ScriptControl
        Private ReadOnly _triggerFunctionName As String
        Private ReadOnly _fileName As String

        Public Sub New(trigger As Scripting.NET.ScriptControl, triggerFunctionName As String, fileName As String)
            _trigger = trigger
            _triggerFunctionName = triggerFunctionName
            _fileName = fileName
        End Sub

        Public Sub Export(etPrintBase As ETPrintBase)
            ' Runs before the file is opened, so this script runs even if writing then fails; the
            ' "After_" script runs only after the Using block has closed the writer.
            _trigger.Run("Script", "Before_" & _triggerFunctionName, Nothing)
            ' A StreamWriter given a path replaces any existing file at that path.
            Using sw = New StreamWriter(_fileName)
                For Each ed As ETDataSetBase In etPrintBase.DataSets
                    Dim line As String = ""
                    For Each s In ed.Texts
                        line += s
                    Next
                    ' Replaces newlines with spaces so each dataset stays on one line. Texts "A"
                    ' and "B" & NewLine & "C" give "AB C". Only the full Environment.NewLine
                    ' sequence is replaced.
                    sw.WriteLine(line.Replace(Environment.NewLine, " "))
                Next
            End Using
            ' The file name reaches the After script twice: through MethodParameters and as the
            ' Run argument.
            _trigger.MethodParameters("FileName") = _fileName
            _trigger.Run("Script", "After_" & _triggerFunctionName, _fileName)
        End Sub

    End Class

    Public Class CsvExport
        Protected ReadOnly FileName As String
        Protected ReadOnly Delimiter As String
        Protected ReadOnly Properties As BaseProperty()

        Public Sub New(fileName As String, delimiter As String, properties As BaseProperty())
            Me.FileName = fileName
            Me.Delimiter = delimiter
            Me.Properties = properties
        End Sub

        ''' <summary>
        ''' Each data row has exactly one field per entry in Properties, in the same order as the
        ''' header written by PrintHeader.
        ''' </summary>
        Public Sub Export(etPrintBase As ETPrintBase)
            Using writer As StreamWriter = New StreamWriter(FileName)
                Dim csv = New CsvWriter(writer)
                ' Set before any field is written, so the header and every row use the same
                ' delimiter.
                csv.Configuration.Delimiter = Delimiter
                PrintHeader(csv)
                For Each ed As ETDataSetBase In etPrintBase.DataSets
                    For Each [property] In Properties
                        ' The attribute is looked up on the device by the property's unique
                        ' string.
                        Dim attributeValue As String = ed.Device.GetAttribute([property].ToUniqueString)
                        Dim devNameProperty = ObjectProperties.GetProperty(ObjectProperty.Properties.DeviceName)
                        ' For the device-name column only, the device's DevTerm is appended after
                        ' a colon. For example, attribute "K1" with DevTerm "X2" gives "K1:X2",
                        ' and an empty attribute gives just "X2". An empty DevTerm leaves the
                        ' value unchanged.
                        If [property].Equals(devNameProperty) AndAlso ed.Device.DevTerm <> String.Empty Then
                            If attributeValue <> String.Empty Then
                                attributeValue += (":" + ed.Device.DevTerm)
                            Else
                                attributeValue = ed.Device.DevTerm
                            End If
                        End If

                        csv.WriteField(attributeValue)
                    Next
                    ' Ends the current dataset's record, so the next dataset starts a new CSV row.
                    csv.NextRecord()
                Next
            End Using
        End Sub

        ''' <summary>
        ''' Writes a header cell only for entries that cast to ObjectProperty or BaseAttribute. An
        ''' entry of any other type adds no header cell, even though the data rows still write a
        ''' field for it.
        ''' </summary>
        Private Sub PrintHeader(csv As CsvWriter)
            For Each [property] In Properties
                Dim objProperty = TryCast([property], ObjectProperty)
                If objProperty IsNot Nothing Then
                    csv.WriteField(objProperty.Property.ToString)
                End If
                Dim baseAttr = TryCast([property], BaseAttribute)
                If baseAttr IsNot Nothing Then
                    csv.WriteField(baseAttr.Name)
                End If
            Next
            csv.NextRecord()
        End Sub

    End Class

    Public Class ProjectCompleteInteraction
        Private ReadOnly _batchFilename As String
        Private ReadOnly _projectCompleteExecutable As String

        Public Sub New(batchFilename As String, projectCompleteExecutable As String)
            Me._batchFilename = batchFilename
            Me._projectCompleteExecutable = projectCompleteExecutable
        End Sub

        ''' <summary>
        ''' Starts the program in batch mode with the batch file path quoted, so paths containing
        ''' spaces survive as one argument. If the executable is missing, it shows a translated
        ''' error instead.
        ''' </summary>
        Public Sub Open()
            If Not File.Exists(Environment.ExpandEnvironmentVariables(_projectCompleteExecutable)) Then
                MsgBox(Mainmod.tm.GetString("The local PROJECT complete installation path could not be found!"), MsgBoxStyle.Critical)
                Return
            End If

            Dim proc As New Process()
            proc.StartInfo.FileName = _projectCompleteExecutable
            proc.StartInfo.Arguments = String.Format("/batch ""{0}""", _batchFilename)
            proc.Start()
        End Sub

        Public Shared Function FindProjectCompleteExecutable() As String
            ' Reads the "CPM" value under the WOW6432Node key. TryCast turns a missing or
            ' non-string value into Nothing, which the next check treats as not found.
            Dim projectCompletePath = TryCast(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\WOW6432Node\Phoenix Contact\PROJECT complete\COMMON", "CPM", Nothing), String)
            If Not String.IsNullOrEmpty(projectCompletePath) AndAlso File.Exists(projectCompletePath) Then
                Return projectCompletePath
            End If
            ' An empty string means the registry gave no path or no file exists at that path.
            Return String.Empty
        End Function


        Public Shared Function FindProjectCompleteConfigurationFilesDirectory() As String
            ' Environment variables in the path are expanded before the existence check.
            Dim configFile As String = Environment.ExpandEnvironmentVariables("%LOCALAPPDATA%\Phoenix Contact\PROJECT complete\marking\CurrentPaths.xml")

            If Not System.IO.File.Exists(configFile) Then
                Return String.Empty
            End If

            Dim pcConfigFileStore As CurrentPaths.PersistenceLocationProvider = Nothing
            Dim errors As Exception = Nothing
            ' Load failures return an empty string; the exception in errors is not used further.
            If Not Xsd2CodeSerializer.Xsd2CodeSerializer(Of CurrentPaths.PersistenceLocationProvider).LoadFromFile(configFile, pcConfigFileStore, errors) Then
                Return String.Empty
            End If

            ' Takes the first location whose id is "Application.Transfer.Settings" and returns its
            ' AbsolutePath.
            Dim applicationTransferLocation = pcConfigFileStore.Location.FirstOrDefault(Function(x) x.id = "Application.Transfer.Settings")
            If applicationTransferLocation Is Nothing Then
                Return String.Empty
            End If

            Return applicationTransferLocation.AbsolutePath
        End Function

        ''' <summary>
        ''' Each of these four helpers combines the export directory with the project name plus a
        ''' fixed suffix, so exports for different projects get different file names.
        ''' </summary>
        Public Shared Function GetTerminalsCsvFilename(localExportPath As String, e3ProjectName As String) As String
            Return IO.Path.Combine(localExportPath, String.Format("{0}_Phoenix_Marking_terminals.csv", e3ProjectName))
        End Function

        Public Shared Function GetDevicesCsvFilename(localExportPath As String, e3ProjectName As String) As String
            Return IO.Path.Combine(localExportPath, String.Format("{0}_Phoenix_Marking_devices.csv", e3ProjectName))
        End Function

        Public Shared Function GetPlcCsvFilename(localExportPath As String, e3ProjectName As String) As String
            Return IO.Path.Combine(localExportPath, String.Format("{0}_Phoenix_Marking_PLC.csv", e3ProjectName))
        End Function

        Public Shared Function GetCablesCsvFilename(localExportPath As String, e3ProjectName As String) As String
            Return IO.Path.Combine(localExportPath, String.Format("{0}_Phoenix_Marking_cables.csv", e3ProjectName))
        End Function

    End Class

    Public Class MPrintProInteraction
        Private ReadOnly _csvFileName As String
        Private ReadOnly _mPrintProExecutable As String
        Private ReadOnly _misFileName As String

        Public Sub New(csvFileName As String, mPrintProExecutable As String, misFileName As String)
            Me._csvFileName = csvFileName
            Me._mPrintProExecutable = mPrintProExecutable
            Me._misFileName = misFileName
        End Sub

        ''' <summary>
        ''' With directPrint, " -p" is added after the import filter argument. For example,
        ''' "C:\a.csv" and "C:\f.mis" give "C:\a.csv" -ImportFilter:"C:\f.mis" -p, with both paths
        ''' quoted.
        ''' </summary>
        Public Sub Open(directPrint As Boolean)
            If Not File.Exists(Environment.ExpandEnvironmentVariables(_mPrintProExecutable)) Then
                MsgBox(Mainmod.tm.GetString("The local M-Print PRO installation path could not be found!"), MsgBoxStyle.Critical)
                Return
            End If

            Dim proc As New Process()
            ' The expanded path is both the one checked above and the one started here.
            proc.StartInfo.FileName = Environment.ExpandEnvironmentVariables(_mPrintProExecutable)

            If directPrint = True Then
                proc.StartInfo.Arguments = """" + _csvFileName + """" + " -ImportFilter:" + """" + _misFileName + """" + " -p"
            Else
                proc.StartInfo.Arguments = """" + _csvFileName + """" + " -ImportFilter:" + """" + _misFileName + """"
            End If
            proc.Start()
        End Sub

        Public Shared Function FindMPrintProExecutable() As String
            Try
                ' Reads the same registry value twice; a missing or non-string value becomes an
                ' empty string.
                Dim mprintProPath = If(TryCast(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Weidmueller\M-Print PRO", "PathToExe", Nothing), String) <> Nothing, TryCast(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Weidmueller\M-Print PRO", "PathToExe", Nothing), String), String.Empty)
                If File.Exists(Environment.ExpandEnvironmentVariables(mprintProPath)) Then
                    Return mprintProPath
                End If

                Dim mprintOpenFilePath = If(TryCast(Microsoft.Win32.Registry.GetValue("HKEY_CLASSES_ROOT\Applications\MPrintPRO.exe\shell\open\command", "", Nothing), String) <> Nothing, TryCast(Microsoft.Win32.Registry.GetValue("HKEY_CLASSES_ROOT\Applications\MPrintPRO.exe\shell\open\command", "", Nothing), String), String.Empty)
                If Not String.IsNullOrEmpty(mprintOpenFilePath) Then
                    ' An open-command value holds a quoted executable path followed by arguments.
                    ' Removing quotes and cutting after the last ".exe" keeps just the path. For
                    ' example, "C:\P\M.exe" "%1" becomes C:\P\M.exe.
                    mprintOpenFilePath = mprintOpenFilePath.Replace(ControlChars.Quote, String.Empty)
                    Dim index = mprintOpenFilePath.LastIndexOf(".exe", StringComparison.OrdinalIgnoreCase)
                    mprintOpenFilePath = mprintOpenFilePath.Substring(0, index + 4)
                    If File.Exists(Environment.ExpandEnvironmentVariables(mprintOpenFilePath)) Then
                        Return mprintOpenFilePath
                    End If
                End If
            Catch ex As Exception
            End Try
            ' Reached when neither lookup finds an existing file, or when any exception in the Try
            ' block was swallowed.
            Return String.Empty
        End Function

    End Class

End Namespace
