Imports Lordalia.Presentation.Translation
Imports Lordalia.Presentation.TranslationSources

Public Class PrintSettingsTests

    ''' <summary>
    ''' Static is included as well, so Shared methods such as ParseNumber and GetComponentType can
    ''' be called with Nothing as the target.
    ''' </summary>
    Private Shared Function Invoke(target As Object, name As String, ParamArray args As Object()) As Object
        Return GetType(PrintSettings).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static).Invoke(target, args)
    End Function

    <Fact>
    Public Sub Start_ConnectsAndShowsTheConfiguration()
        ' A Using block with two resources disposes them in reverse order, so the form is disposed
        ' before the process is closed.
        Using running As New RunningE3(Path.Combine(RunningE3.Folder, "SampleProject.e3s")), form As New PrintSettings()
            form.Show()

            Assert.Equal("Data", form.XtraTabPageData.Text)
            Assert.Equal("30", form.txtWidth.Text)
            Assert.True(form.rbmm.Checked)
            Assert.Equal("DejaVu Sans", form.cmbFontName.Text)
            Assert.Equal("Device name", form.lcbPrintTextList.CheckedItems(0).ToString())
            Assert.Equal("ESG 5/10", form.TextBoxDeviceDefaultMarker.Text)
            Assert.Equal("[Marker - Device]", form.ComboBoxMPrintMarkerTypeAttributeNames.SelectedItem.ToString())
            ' The expected text goes through the shared translator that RunningE3 set to E3's
            ' installation language, so the test holds whatever that language is.
            Assert.Equal(tm.GetString("<selected project languages>"), form.ComboBoxExportLanguage.Items(0))
            Assert.Equal("Open M-Print PRO", form.BarButtonItemOpenMPrintPro.Caption)
        End Using
    End Sub

    <Fact>
    Public Sub PropertyConfigurationDialog_ShowsItsTextsInE3sLanguage()
        ' tm is shared module state, so this translator stays in force for later code until
        ' something assigns tm again, as RunningE3 and the PrintTests constructor do.
        tm = New Translator(New XMLTranslationSource($"{RunningE3.Folder}\E3.ETPrint.lng"), "49")
        Using dialog As New PropertyConfigurationDialog(tm, New ViewModels.PropertyConfigurationViewModel(New List(Of Data.BaseProperty), New List(Of Data.BaseProperty)))
            dialog.Show()
            Assert.Equal({"Eigenschaften konfigurieren", "Verfügbare Eigenschaften", "Ausgewählte Eigenschaften", "Abbrechen"},
                         {dialog.Text, dialog.LabelAvailableProperties.Text, dialog.LabelSelectedProperties.Text, dialog.ButtonCancel.Text})
        End Using
    End Sub

    ''' <summary>
    ''' "-X10" fails against "X1" while "-X1" passes, so the match must end at the end of the text
    ''' but may begin anywhere. "+L1" passing "l.*" shows the filter is read as a case-insensitive
    ''' regular expression.
    ''' </summary>
    <Theory>
    <InlineData("-X1", "X1", True)>
    <InlineData("-X10", "X1", False)>
    <InlineData("+L1", "l.*", True)>
    Public Sub CheckFilter_IsAnchoredAtTheEndOnly(input As String, filter As String, expected As Boolean)
        Using form As New PrintSettings()
            Assert.Equal(expected, Invoke(form, "CheckFilter", input, filter))
        End Using
    End Sub

    ''' <summary>
    ''' "X*" matches "x12" but not "-X1", so the match starts at the first character and ignores
    ''' case. "K.1" failing on "K21" shows the dot is taken literally and only the star is a
    ''' wildcard.
    ''' </summary>
    <Theory>
    <InlineData("X*", "x12", True)>
    <InlineData("X*", "-X1", False)>
    <InlineData("*1", "K1", True)>
    <InlineData("K.1", "K21", False)>
    Public Sub MatchesFilter_TakesStarAsWildcardOverTheWholeText(filter As String, text As String, expected As Boolean)
        Using form As New PrintSettings()
            Assert.Equal(expected, Invoke(form, "MatchesFilter", filter, text))
        End Using
    End Sub

    <Fact>
    Public Sub IsFilteredDueToExclude_MatchesTheExcludedPatterns()
        Using form As New PrintSettings()
            ' The field is read by name, so renaming it breaks only this test at run time. The
            ' patterns are the keys, and the values are not looked at here.
            Dim ignored = CType(GetType(PrintSettings).GetField("_ignoredPatterns", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), Hashtable)
            ignored.Add("K*", 0)
            ignored.Add("^X\d", 0)
            ' Without chkRegEx the patterns are wildcards, so "K*" matches "K12", while "^X\d" is
            ' literal text and does not match "X12".
            Assert.True(Invoke(form, "IsFilteredDueToExclude", "K12"))
            Assert.False(Invoke(form, "IsFilteredDueToExclude", "X12"))
            form.chkRegEx.Checked = True
            ' With chkRegEx set, "^X\d" is a regular expression and matches "X12" but not "-X12",
            ' whose first character is not X.
            Assert.True(Invoke(form, "IsFilteredDueToExclude", "X12"))
            Assert.False(Invoke(form, "IsFilteredDueToExclude", "-X12"))
        End Using
    End Sub

    <Theory>
    <InlineData("2,5")>
    <InlineData("2.5")>
    Public Sub ParseNumber_ReadsBothDecimalMarks(text As String)
        ' Both marks give 2.5 whatever the current culture. The result comes back boxed as Object
        ' and is compared as a Double.
        Assert.Equal(2.5, Invoke(Nothing, "ParseNumber", text))
    End Sub

    ''' <summary>
    ''' A device answering the kind questions GetComponentType asks.
    ''' </summary>
    Public Class Kinds
        ''' <summary>
        ''' GetComponentType takes Object and reads these fields late-bound, which in Visual Basic
        ''' ignores the case of names, so isMount and IsMount are both found. Fields left unset are
        ''' 0 and count as "no".
        ''' </summary>
        Public IsCable, IsWireGroup, IsTerminal, isMount, isCableDuct, isConnector, IsDevice, IsBlock, IsTube, IsHose As Integer
    End Class

    <Fact>
    Public Sub GetComponentType_TakesTheKindsInTheOrderOfTheDataSelection()
        ' A wire group that is also a terminal counts as a cable, because the cable test comes
        ' first; each following line pairs a kind with the next one in the order.
        Assert.Equal(ComponentTypes.Cable, Invoke(Nothing, "GetComponentType", New Kinds With {.IsWireGroup = 1, .IsTerminal = 1}))
        Assert.Equal(ComponentTypes.Terminal, Invoke(Nothing, "GetComponentType", New Kinds With {.IsTerminal = 1, .isMount = 1}))
        Assert.Equal(ComponentTypes.MountingRail, Invoke(Nothing, "GetComponentType", New Kinds With {.isMount = 1, .IsDevice = 1}))
        Assert.Equal(ComponentTypes.Device, Invoke(Nothing, "GetComponentType", New Kinds With {.IsDevice = 1, .IsBlock = 1}))
        Assert.Equal(ComponentTypes.Hose, Invoke(Nothing, "GetComponentType", New Kinds With {.IsHose = 1}))
        Assert.Equal(ComponentTypes.Unknown, Invoke(Nothing, "GetComponentType", New Kinds()))
    End Sub

End Class
