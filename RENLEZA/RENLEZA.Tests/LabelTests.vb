Imports RENLEZA.Data

''' <summary>
''' The label jobs of PrintSettings on the E3 stand-in's sample project, run as Preview runs them up
''' to the labels PrintViewDoc prints.
''' </summary>
Public Class LabelTests
    Implements IDisposable

    ''' <summary>
    ''' Field initialisers run in declaration order, so the project process is started and the
    ''' connection to it made before the form is constructed.
    ''' </summary>
    Private ReadOnly _running As New RunningE3(Path.Combine(RunningE3.Folder, "SampleProject.e3s"))
    Private ReadOnly _form As New PrintSettings()

    ''' <summary>
    ''' The form as started, with no object kind chosen and the device name as the only print text.
    ''' </summary>
    Public Sub New()
        ' The kind boxes are cleared only after Show, so each test starts from no chosen kinds
        ' whatever showing the form sets, and then checks just the kinds it needs.
        _form.Show()
        For Each kind In {_form.chkCables, _form.chkPrintTerminals, _form.chkMountingRails, _form.chkCableDucts, _form.chkConnectors,
                          _form.chkDevices, _form.chkBlocks, _form.chkTubes, _form.chkHoses}
            kind.Checked = False
        Next
    End Sub

    ''' <summary>
    ''' The form is disposed first because RunningE3.Dispose sets e3 to Nothing and closes the
    ''' process; the form therefore still has its connection while it is being disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _form.Dispose()
        _running.Dispose()
    End Sub

    ''' <summary>
    ''' Reaches private instance methods of PrintSettings by name. A misspelt name makes GetMethod
    ''' return Nothing, and the call then fails with a NullReferenceException rather than a clear
    ''' message.
    ''' </summary>
    Private Shared Function Invoke(target As Object, name As String, ParamArray args As Object()) As Object
        Return GetType(PrintSettings).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>
    ''' GetSortDeviceDesignations(sortTable, False) must report success and fill sortTable before
    ''' GetPrintBase turns it into labels. Each label's texts are joined with "|", and since no
    ''' expected value in these tests contains "|", each label here carries one text.
    ''' </summary>
    Private Function Labels() As String()
        Dim sortTable As New List(Of SortDeviceDesignation)
        Assert.True(Invoke(_form, "GetSortDeviceDesignations", sortTable, False))
        Dim printBase = CType(Invoke(_form, "GetPrintBase", sortTable), ETPrintBase)
        Return printBase.DataSets.Select(Function(label) String.Join("|", label.Texts)).ToArray()
    End Function

    <Fact>
    Public Sub Labels_OfTheChosenKinds_OnOneLineOrOneLinePerAttribute()
        _form.chkDevices.Checked = True
        _form.chkBlocks.Checked = True
        ' Location is added as a second checked print text after the device name, so on a single
        ' line it is appended directly, for example "-A1" and "+L1" give "-A1+L1".
        _form.lcbPrintTextList.Items.Add(ObjectProperties.GetProperty(ObjectProperty.Properties.DeviceLocation), True)

        ' "-K2" has no location, so nothing is appended to it.
        Assert.Equal({"-A1+L1", "-A2+L2", "-K1+L1", "-K2"}, Labels())
        _form.chkMultiLines.Checked = True
        Dim lineBreak = Environment.NewLine
        ' With multiple lines the empty location of "-K2" still gets its own line, which leaves a
        ' trailing line break.
        Assert.Equal({$"-A1{lineBreak}+L1", $"-A2{lineBreak}+L2", $"-K1{lineBreak}+L1", $"-K2{lineBreak}"}, Labels())
    End Sub

    <Theory>
    <InlineData("rbTerminalName", "-X1,-X1,-X1")>
    <InlineData("rbTerminalNameNumber", "-X1:1,-X1:2,-X1:PE")>
    <InlineData("rbTerminalNumber", "1,2,PE")>
    Public Sub Labels_OfTerminals_FollowTheTerminalOption(terminalOption As String, expected As String)
        _form.chkPrintTerminals.Checked = True
        ' The radio buttons are non-public, so each is read by property name; the InlineData names
        ' must match those property names exactly.
        CType(GetType(PrintSettings).GetProperty(terminalOption, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(_form), RadioButton).Checked = True
        Assert.Equal(expected.Split(","c), Labels())
        ' Without a print text the terminals keep the same labels.
        _form.lcbPrintTextList.SetItemChecked(0, False)
        Assert.Equal(expected.Split(","c), Labels())
    End Sub

    <Fact>
    Public Sub Labels_AreFilteredAndRepeatedByThePatterns()
        _form.chkDevices.Checked = True
        ' "K*" keeps only devices whose name matches the pattern, so the -A devices of the project
        ' drop out before the pattern rows apply.
        _form.TextBoxBMK.Text = "K*"
        Dim patterns = CType(_form.gc_RegEx.DataSource, DataTable)
        ' With these rows, a count of 3 gives four -K1 labels in total, while a count of 0 leaves
        ' -K2 out entirely.
        patterns.Rows.Add("-K1", 3)
        patterns.Rows.Add("-K2", 0)

        Assert.Equal({"-K1", "-K1", "-K1", "-K1"}, Labels())
    End Sub

    <Fact>
    Public Sub Labels_SuppressDuplicates_KeepsOneOfEachText()
        _form.chkPrintTerminals.Checked = True
        _form.chkSuppressDuplicateLabels.Checked = True
        ' The project's three terminals all print as "-X1" under the default print text, so
        ' suppression collapses the three labels into one.
        Assert.Equal({"-X1"}, Labels())
    End Sub

    <Fact>
    Public Sub Configuration_SavedAndLoadedAgain_GivesTheSameSettings()
        ' GetTempFileName creates an empty file, which SaveConfiguration then fills.
        Dim file = Path.GetTempFileName()
        _form.txtWidth.Text = "42"
        _form.rbinch.Checked = True
        _form.chkOpenedSheetsOnly.Checked = True
        ' Added unchecked so the round trip must keep the check state and not just the item: only
        ' the device name stays checked after loading.
        _form.lcbPrintTextList.Items.Add(New DeviceAttribute("Function", "Device"), False)
        CType(_form.gc_AddidionalData.DataSource, DataTable).Rows.Add("Spare#1", 2)
        ' The non-ASCII text checks that the file keeps characters beyond ASCII on the way
        ' through.
        CType(_form.gc_AddidionalData.DataSource, DataTable).Rows.Add("Lüfter", 1)
        _form.TextBoxCsvDelimiter.Text = ","
        Invoke(_form, "SaveConfiguration", file)

        ' A second form is used, so every asserted value must come from the file rather than from
        ' the first form's controls.
        Using loaded As New PrintSettings()
            loaded.Show()
            Invoke(loaded, "LoadConfiguration", file)
            Assert.Equal("42", loaded.txtWidth.Text)
            Assert.True(loaded.rbinch.Checked)
            Assert.True(loaded.chkOpenedSheetsOnly.Checked)
            Assert.False(loaded.chkDevices.Checked)
            Assert.Equal({"Device name", "[Function - Device]"}, loaded.lcbPrintTextList.Items.Cast(Of Object).Select(Function(item) item.ToString()))
            Assert.Equal(1, loaded.lcbPrintTextList.CheckedItems.Count)
            Dim rows = CType(loaded.gc_AddidionalData.DataSource, DataTable).Rows
            Assert.Equal({"Spare#1", "2", "Lüfter", "1"}, {CStr(rows(0)("Text")), CStr(rows(0)("Anzahl")), CStr(rows(1)("Text")), CStr(rows(1)("Anzahl"))})
            Assert.Equal(",", loaded.TextBoxCsvDelimiter.Text)
        End Using
        IO.File.Delete(file)
    End Sub

End Class
