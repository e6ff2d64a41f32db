Imports RENLEZA.Configuration
Imports RENLEZA.Data
Imports RENLEZA.Export
Imports RENLEZA.Scripting.NET

''' <summary>
''' The exports of the sample project, started through the form's handlers, each into a temporary
''' folder of its own; the form keeps its settings in a copy of the configuration there.
''' </summary>
Public Class ExportTests
    Implements IDisposable

    ''' <summary>
    ''' CreateDirectory returns a DirectoryInfo, so the field ends up holding the new folder's full
    ''' path.
    ''' </summary>
    Private ReadOnly _folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    Private ReadOnly _running As RunningE3
    Private ReadOnly _form As New PrintSettings()

    Public Sub New()
        ' The field initializer has already constructed the form by this point. The configuration
        ' copy, the variable pointing at it and the running E3 are all set up before Show.
        File.Copy(Path.Combine(RunningE3.Folder, "RENLEZA.ini"), Path.Combine(_folder, "RENLEZA.ini"))
        Environment.SetEnvironmentVariable("RENLEZA.config", Path.Combine(_folder, "RENLEZA.ini"))
        _running = New RunningE3(Path.Combine(RunningE3.Folder, "SampleProject.e3s"))
        _form.Show()
    End Sub

    ''' <summary>
    ''' Teardown runs in reverse order: the form first, then E3. The variable is cleared last so
    ''' that it does not reach later tests.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _form.Dispose()
        _running.Dispose()
        Environment.SetEnvironmentVariable("RENLEZA.config", Nothing)
    End Sub

    ''' <summary>
    ''' Invokes a private handler by name, passing the form as sender and empty EventArgs, as a
    ''' click would.
    ''' </summary>
    Private Sub Click(handler As String)
        GetType(PrintSettings).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(_form, {_form, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' What the stand-in of a marking program, started by the export, writes to its log.
    ''' </summary>
    Private Shared Function Received(program As String, argument As String) As String
        ' The started program runs in a process of its own, so the log is polled up to 100 times
        ' at 100 ms, about ten seconds, until it contains the argument. An empty string means the
        ' argument never showed up in the log.
        Dim log = Path.Combine(RunningE3.Folder, program & ".log")
        For i = 1 To 100
            If File.Exists(log) AndAlso File.ReadAllText(log).Contains(argument) Then Return File.ReadAllText(log)
            Threading.Thread.Sleep(100)
        Next
        Return ""
    End Function

    <Fact>
    Public Sub ToFile_WritesALinePerLabelBetweenTheScriptHooks()
        ' The script shipped beside the program, named as the program names it beside itself.
        GetType(PrintSettings).GetField("_trigger", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(_form,
            New ScriptControl() With {.ScriptFullName = Path.Combine(RunningE3.Folder, "Scripts\ToFile.vb")})
        ' The export path is read from this button edit, and the script set through reflection
        ' writes its hook messages to the console.
        _form.ButtonEditPrintFileDefaultExportPath.Text = _folder
        ' The console is redirected to capture the script's Before and After lines, and the
        ' Finally restores it so that later output goes to standard output again.
        Dim console As New StringWriter(), standardOutput = System.Console.Out
        System.Console.SetOut(console)
        Try
            Click("SimpleButtonToFile_Click")
        Finally
            System.Console.SetOut(standardOutput)
        End Try

        ' One line is expected per label, with -X1 appearing three times, which matches its three
        ' terminals in the CSV test below.
        Assert.Equal({"-A1", "-K1", "-K2", "-W1", "-X1", "-X1", "-X1"}, File.ReadAllLines(Path.Combine(_folder, "SampleProject.txt")))
        ' The After hook receives the full path of the written file, and blank lines are dropped
        ' before the comparison.
        Assert.Equal({"Script: Before_ToFile, the export to a file starts", $"Script: After_ToFile, the export to a file is written: {Path.Combine(_folder, "SampleProject.txt")}"},
                     console.ToString().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    <Fact>
    Public Sub MPrintPro_WritesTheCsvAndOpensItWithTheTabsSettings()
        ' With this option the terminal devices are expected in the CSV as -X1:1, -X1:2 and
        ' -X1:PE.
        _form.rbTerminalNameNumber.Checked = True
        ' Checking MarkerType in the print text list gives the CSV its second column.
        _form.lcbPrintTextList.Items.Add(ObjectProperties.GetProperty(ObjectProperty.Properties.MarkerType), True)
        _form.TextBoxDefaultExportPath.Text = _folder
        _form.TextBoxMPrintStartParameter.Text = Path.Combine(_folder, "import.mis")
        _form.TextBoxExportMPrintProInstallationPath.Text = Path.Combine(RunningE3.Folder, "MPrintPRO.exe")
        ' Direct printing is what puts the -p argument into the log.
        _form.CheckEditDirectPrint.Checked = True
        ' The old log is deleted so that Received cannot match an earlier run.
        File.Delete(Path.Combine(RunningE3.Folder, "MPrintPRO.exe.log"))
        Click("DropDownButtonMPrintProExport_Click")

        Dim csv = Path.Combine(_folder, "SampleProject.csv")
        ' The device name with its terminal; the marker from the marker attribute, else the kind's default.
        Assert.Equal({"DeviceName;MarkerType", "-A1;ESG 5/10", "-K1;EM 12x9", "-K2;ESG 5/10", "-W1;WMS 7/15", "-X1:1;ZB 5", "-X1:2;ZB 5", "-X1:PE;ZB 5"},
                     File.ReadAllLines(csv))
        ' The log holds one argument per line, each indented by two spaces: the CSV, then
        ' -ImportFilter with the .mis path, then -p.
        Assert.Contains($"  {csv}{vbLf}  -ImportFilter:{_folder}/import.mis{vbLf}  -p{vbLf}", Received("MPrintPRO.exe", csv))
    End Sub

    <Fact>
    Public Sub ProjectComplete_WritesAFilePerKindAndABatchNamingThem()
        _form.ButtonEditLocalExportPath.Text = _folder
        ' This configuration folder only serves as a prefix in the batch file, so it need not
        ' exist.
        _form.ButtonEditLocalImportConfigurationPath.Text = "/configurations"
        _form.ButtonEditLocalInstallationPath.Text = Path.Combine(RunningE3.Folder, "ProjectComplete.exe")
        Click("DropDownButtonProjectComplete_Click")

        ' Each kind gets a CSV in the export folder, named after the project with a fixed infix
        ' and the kind.
        Dim csv = Function(kind As String) Path.Combine(_folder, $"SampleProject_Phoenix_Marking_{kind}.csv")
        ' These are the device columns shared by the devices file and the PLC file, and every file
        ' ends with one more DeviceName column.
        Dim device = "DeviceAssignment;DeviceLocation;DeviceName;DeviceFunction;DeviceArticleNumber;DeviceWidth;MountingRailName;MountingRailRotation;DeviceRotation;DeviceLabelType;DeviceSupplier"
        ' There is one row per terminal, and the PE row has both its pin name and its level empty.
        Assert.Equal({"DeviceAssignment;DeviceLocation;DeviceName;TerminalBlockFunction;TerminalNumber;TerminalPinName;TerminalLevel;DeviceFunction;DeviceArticleNumber;DeviceWidth;MountingRailName;MountingRailRotation;DeviceRotation;DeviceLabelType;DeviceSupplier;DeviceName",
                      "=A1;+L1;-X1;Power supply;1;L1;1;;200-0025;0.0;=A1+L1-U1;90;;ZB 5;Acme Terminals;-X1",
                      "=A1;+L1;-X1;Power supply;2;N;1;;200-0025;0.0;=A1+L1-U1;90;;ZB 5;Acme Terminals;-X1",
                      "=A1;+L1;-X1;Power supply;PE;;;;200-0025;0.0;=A1+L1-U1;90;;ZB 5;Acme Terminals;-X1"}, File.ReadAllLines(csv("terminals")))
        Assert.Equal({device & ";DeviceName",
                      "=A1;+L1;-A1;Control;400-0008;120;=A1+L1-U1;90;0;;Acme Controls;-A1",
                      "=A1;+L1;-K1;Motor contactor;100-0090;45;=A1+L1-U1;90;90;EM 12x9;Acme Switchgear;-K1",
                      "=A2;;-K2;Heater contactor;100-0090;0.0;;;;EM 12x9;Acme Switchgear;-K2"}, File.ReadAllLines(csv("devices")))
        Assert.Equal({device & ";PlcPinName;PlcPhysicalAddress;PlcSymbolicAddress;PlcCommentText1;PlcCommentText2;DeviceName",
                      "=A1;+L1;-A1;Control;400-0008;120;=A1+L1-U1;90;0;;Acme Controls;I0.0;E0.0;Start;Start button;;-A1",
                      "=A1;+L1;-A1;Control;400-0008;120;=A1+L1-U1;90;0;;Acme Controls;I0.1;E0.1;Stop;Stop button;;-A1"}, File.ReadAllLines(csv("PLC")))
        ' Each row runs from a source pin to a target pin; the -W2 rows have an empty DeviceName
        ' in the middle columns but -W2 in the last one.
        Assert.Equal({"SourceDeviceAssignment;SourceDeviceLocation;SourceDeviceName;SourcePinName;TargetDeviceAssignment;TargetDeviceLocation;TargetDeviceName;TargetPinName;DeviceAssignment;DeviceLocation;DeviceName;DeviceSupplier;DeviceArticleNumber;WireCrossSection;WireOuterDiameter;WireName;WireLength;DeviceName",
                      "=A1;+L1;-K1;1;=A1;+L1;-X1;1;=A1;+L1;-W1;Acme Cables;300-0315;1.5 mm²;2.9;1;3.5;-W1",
                      "=A1;+L1;-K1;2;=A1;+L1;-X1;2;=A1;+L1;-W1;Acme Cables;300-0315;1.5 mm²;2.9;2;3.5;-W1",
                      "=A1;+L1;-K1;A2;=A1;+L1;-X1;PE;=A1;+L1;-W1;Acme Cables;300-0315;1.5 mm²;2.9;GNYE;3.5;-W1",
                      "=A1;+L1;-A1;I0.0;=A1;+L1;-X2;1;=A1;+L1;;Acme Cables;H07V-K 1.5-BK;1.5 mm²;3.1;W1;1.2;-W2",
                      "=A1;+L1;-A1;I0.1;=A1;+L1;-X2;2;=A1;+L1;;Acme Cables;H07V-K 1.5-BU;1.5 mm²;3.1;W2;0.8;-W2"}, File.ReadAllLines(csv("cables")))

        ' A line per export configuration of the grid: its group, its import configuration and its CSV.
        Dim batch = Path.Combine(_folder, "SampleProject_Phoenix_Marking_batch.txt")
        ' Only devices and terminals appear in the batch, although the PLC and cable CSVs are
        ' written as well. Each line holds a grid configuration's group, its import file and its
        ' CSV, separated by semicolons.
        Assert.Equal({$"Device;/configurations/devices.xml;{csv("devices")}", $"Terminal;/configurations/terminals.xml;{csv("terminals")}"}, File.ReadAllLines(batch))
        ' The program is started with /batch followed by the batch file's path.
        Assert.Contains($"  /batch{vbLf}  {batch}{vbLf}", Received("ProjectComplete.exe", batch))
    End Sub

End Class

''' <summary>
''' The rules the exports rest on, on labels made here.
''' </summary>
Public Class ExportRuleTests

    Private ReadOnly _folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    Public Sub New()
        ' Runs before every test, since each test gets a fresh instance.
        tm = New Lordalia.Presentation.Translation.Translator(New Lordalia.Presentation.TranslationSources.XMLTranslationSource($"{RunningE3.Folder}\E3.ETPrint.lng"))
    End Sub

    ''' <summary>
    ''' Builds a label set in millimetres, with one data set per designation in the order given.
    ''' </summary>
    Private Shared Function Labels(ParamArray devices As SortDeviceDesignation()) As ETPrintBase
        Dim printBase As New ETPrintBase(PrintSettings.GraphicsUnit.mm)
        For Each device In devices
            printBase.addDataSet(New ETDataSetBase(device, PrintSettings.GraphicsUnit.mm))
        Next
        Return printBase
    End Function

    ''' <summary>
    ''' Takes alternating attribute keys and values, with the keys taken from a property's
    ''' ToUniqueString.
    ''' </summary>
    Private Shared Function Designation(devTerm As String, ParamArray attributes As String()) As SortDeviceDesignation
        Dim result As New SortDeviceDesignation() With {.DevTerm = devTerm}
        For i = 0 To attributes.Length - 1 Step 2
            result.SetAttribute(attributes(i), attributes(i + 1))
        Next
        Return result
    End Function

    <Fact>
    Public Sub FileExport_RunsWithoutAScriptAndKeepsEachLabelOnOneLine()
        ' An empty designation is enough here, because the font and the two text lines are set on
        ' the data set directly.
        Dim printBase = Labels(New SortDeviceDesignation())
        printBase.DataSets(0).SetFont("DejaVu Sans", 10, PrintSettings.GraphicsUnit.mm)
        printBase.DataSets(0).addTextLine("-K1")
        printBase.DataSets(0).addTextLine($"Motor{Environment.NewLine}contactor")
        Dim file = Path.Combine(_folder, "labels.txt")
        ' none.vb does not exist, and the export is still expected to write the file.
        Call New FileExport(New ScriptControl() With {.ScriptFullName = Path.Combine(_folder, "none.vb")}, "ToFile", file).Export(printBase)
        ' The label's text lines are joined with nothing between them, and the line break inside
        ' the second line becomes a space.
        Assert.Equal({"-K1Motor contactor"}, IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Public Sub ScriptControl_RunsNothingWhenTheScriptHasErrorsAndTellsThem()
        Dim script = Path.Combine(_folder, "script.vb")
        ' The undefined x on the script's third line makes compilation fail.
        File.WriteAllText(script, $"Module Script{vbLf}Function Before_ToFile(p As Hashtable) As Object{vbLf}Return x{vbLf}End Function{vbLf}End Module{vbLf}")
        Dim trigger As New ScriptControl() With {.ScriptFullName = script}
        ' Run gives False and Errors keeps the compile errors, from which the assertion filters
        ' out the warnings.
        Assert.False(trigger.Run("Script", "Before_ToFile"))
        Assert.Equal({"3 BC30451"}, trigger.Errors.Cast(Of CodeDom.Compiler.CompilerError).Where(Function(e) Not e.IsWarning).Select(Function(e) $"{e.Line} {e.ErrorNumber}"))
    End Sub

    <Fact>
    Public Sub CsvExport_AddsTheTerminalToTheDeviceNameAndQuotesTheDelimiter()
        Dim name = ObjectProperties.GetProperty(ObjectProperty.Properties.DeviceName)
        Dim functionAttribute As New DeviceAttribute("Function", "Device")
        Dim file = Path.Combine(_folder, "labels.csv")
        ' The name gets ':X2' for its terminal. An empty name leaves just the terminal and an
        ' empty terminal leaves just the name. A value that contains the delimiter is quoted.
        Call New CsvExport(file, ";", {name, functionAttribute}).Export(Labels(
            Designation("X2", name.ToUniqueString(), "-K1", functionAttribute.ToUniqueString(), "Motor;contactor"),
            Designation("X2", name.ToUniqueString(), ""),
            Designation("", name.ToUniqueString(), "-K2")))
        Assert.Equal({"DeviceName;Function", "-K1:X2;""Motor;contactor""", "X2;", "-K2;"}, IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Public Sub CsvExportProjectComplete_TakesOnlyItsKindAndStopsAtAnUnknownOne()
        ' The export-type key is taken from the property list instead of being written out, so the
        ' labels below carry it exactly as the export reads it.
        Dim exportType = PrintSettings.GetAllProjectCompleteProperties(New ProjectCompleteAttributesSection()).First(
            Function(p) p.Property = ProjectCompleteProperty.ProjectCompletePropertyKind.ExportType).ToUniqueString()
        Dim file = Path.Combine(_folder, "plc.csv")
        Dim export As New CsvExportProjectComplete(file, ";", {}, CsvExportProjectComplete.ExportType.Plc, New ProjectCompleteAttributesSection())
        ' The Devices label is skipped, and the file is expected to end up with two lines.
        export.Export(Labels(Designation("", exportType, "Devices"), Designation("", exportType, "Plc")))
        Assert.Equal(2, IO.File.ReadAllLines(file).Length)
        ' 'PLC' in upper case is not taken as Plc, and the test expects an ArgumentException for
        ' it.
        Assert.Throws(Of ArgumentException)(Sub() export.Export(Labels(Designation("", exportType, "Plc"), Designation("", exportType, "PLC"))))
    End Sub

    <Fact>
    Public Sub FindProjectCompleteConfigurationFilesDirectory_TakesTheTransferLocationOfThePathFile()
        Dim marking = Directory.CreateDirectory(Path.Combine(_folder, "Phoenix Contact", "PROJECT complete", "marking")).FullName
        ' LOCALAPPDATA is pointed at the temporary folder so that the lookup reads only the file
        ' written here, and the Finally clears the variable again.
        Environment.SetEnvironmentVariable("LOCALAPPDATA", _folder)
        Try
            ' When there is no CurrentPaths.xml, the result is an empty string, and a file without
            ' the Application.Transfer.Settings location gives the same.
            Assert.Equal("", ProjectCompleteInteraction.FindProjectCompleteConfigurationFilesDirectory())
            File.WriteAllText(Path.Combine(marking, "CurrentPaths.xml"),
                "<PersistenceLocationProvider><Location id=""Application.Other""><AbsolutePath>/other</AbsolutePath></Location></PersistenceLocationProvider>")
            Assert.Equal("", ProjectCompleteInteraction.FindProjectCompleteConfigurationFilesDirectory())
            File.WriteAllText(Path.Combine(marking, "CurrentPaths.xml"),
                "<PersistenceLocationProvider><Location id=""Application.Transfer.Settings""><AbsolutePath>/transfer</AbsolutePath></Location></PersistenceLocationProvider>")
            ' The AbsolutePath of the transfer location is given back exactly as it is written in
            ' the file.
            Assert.Equal("/transfer", ProjectCompleteInteraction.FindProjectCompleteConfigurationFilesDirectory())
        Finally
            Environment.SetEnvironmentVariable("LOCALAPPDATA", Nothing)
        End Try
    End Sub

End Class
