Imports Lordalia.Presentation.Exceptions
Imports Lordalia.Presentation.Translation
Imports Lordalia.Presentation.TranslationSources

Public Class TranslationTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own instance and so its own random temporary folder, which keeps the .lng
    ''' files of different tests apart; Dispose deletes the folder with everything in it.
    ''' </summary>
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(_folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(_folder, True)
    End Sub

    ''' <summary>
    ''' Wraps the Dictionary fragments in one Dictionaries root and gives back the full path, which
    ''' is what XMLTranslationSource takes.
    ''' </summary>
    Private Function WriteLng(name As String, ParamArray dictionaries As String()) As String
        Dim file = Path.Combine(_folder, name)
        IO.File.WriteAllText(file, "<Dictionaries>" & String.Join("", dictionaries) & "</Dictionaries>")
        Return file
    End Function

    ''' <summary>
    ''' Reads pairs as alternating key and translation, so their count must be even: Dict("49",
    ''' "Save", "Speichern") gives one FromTo with Key 'Save' and Translation 'Speichern'.
    ''' </summary>
    Private Shared Function Dict(lang As String, ParamArray pairs As String()) As String
        Dim text = $"<Dictionary Language='{lang}'>"
        For i = 0 To pairs.Length - 1 Step 2
            text &= $"<FromTo Key='{pairs(i)}'><Translation>{pairs(i + 1)}</Translation></FromTo>"
        Next
        Return text & "</Dictionary>"
    End Function

    <Fact>
    Public Sub GetString_TranslatesAndFillsArgumentsAndControlCharacters()
        Dim lng = WriteLng("E3.ETPrint.lng", Dict("49", "Page %s of %s", "Seite %s von %s\nEnde\tx"))
        Dim german As New Translator(New XMLTranslationSource(lng), "49")

        ' The arguments fill the %s placeholders in order, and the literal \n and \t in the stored
        ' translation are expected back as CR LF and tab.
        Assert.Equal("Seite 2 von 5" & vbCrLf & "Ende" & vbTab & "x", german.GetString("Page %s of %s", New Object() {2, 5}))
        ' A single argument fills only the first %s, and the expected text shows the second one
        ' left empty.
        Assert.Equal("Seite 3 von " & vbCrLf & "Ende" & vbTab & "x", german.GetString("Page %s of %s", "3"))

        ' Russian text keeps its letters, whatever the code page of the culture it sets.
        Dim ru = WriteLng("ru.lng", Dict("7", "Save", "Сохранить изменения"))
        ' The language can also be set through the property after construction instead of being
        ' passed to the constructor.
        Dim russian As New Translator(New XMLTranslationSource(ru)) With {.Language = "7"}
        Assert.Equal("Сохранить изменения", russian.GetString("Save"))
    End Sub

    <Fact>
    Public Sub GetString_FallsBackToDefaultLanguage()
        Dim lng = WriteLng("E3.ETPrint.lng", Dict("44", "Save", "Save it", "Open", ""), Dict("49", "Save", ""))
        Dim source As New XMLTranslationSource(lng)

        ' The third argument is the default language: both an empty translation in 49 and a
        ' language 33 without any dictionary fall back to the 44 text.
        Assert.Equal("Save it", New Translator(source, "49", "44").GetString("Save"))
        Assert.Equal("Save it", New Translator(source, "33", "44").GetString("Save"))
        ' Here the default language's translation is empty as well, so the key itself comes back,
        ' just as for a key that no language has.
        Assert.Equal("Open", New Translator(source, "33", "44").GetString("Open"))
        Assert.Equal("Unknown", New Translator(source, "49", "44").GetString("Unknown"))
    End Sub

    <Theory>
    <InlineData("49", "de-DE")>
    <InlineData("01", "en-US")>
    <InlineData("33", "fr-FR")>
    <InlineData("31", "en-GB")>
    Public Sub CultureInfo_MapsLanguageCodes(code As String, culture As String)
        ' The source is Nothing, so mapping a code to a culture must not read any translations.
        Assert.Equal(culture, New Translator(Nothing, "44").CultureInfo(code).Name)
    End Sub

    <Fact>
    Public Sub AddLanguage_ThrowsForExistingLanguage()
        Dim table = Translator.CreateDataTable()
        Translator.AddLanguage(table, "49")
        ' A second column for the same language is expected to raise TranslationManagerException.
        Assert.Throws(Of TranslationManagerException)(Sub() Translator.AddLanguage(table, "49"))
    End Sub

    <Fact>
    Public Sub CustomFile_OverridesMainFile()
        Dim lng = WriteLng("E3.ETPrint.lng", Dict("49", "Save", "Speichern", "Exit", "Beenden"))
        ' Only the main file's path is passed on, so the custom file is found by its name beside
        ' it: E3.ETPrint.lng pairs with E3.ETPrint.Custom.lng.
        WriteLng("E3.ETPrint.Custom.lng", Dict("49", "Save", "Sichern"))
        Dim source As New XMLTranslationSource(lng)

        ' Keys in the custom file win and keys found only in the main file remain, and GetStrings
        ' is expected to give the same merged result.
        Assert.Equal("Sichern", source.GetString("49", "Save"))
        Assert.Equal("Beenden", source.GetString("49", "Exit"))
        Assert.Equal("Sichern", source.GetStrings("49")("Save"))
    End Sub

    <Fact>
    Public Sub WriteDataTable_ThenReadDataTable_GivesSameTable()
        Dim table = Translator.CreateDataTable()
        Translator.AddLanguage(table, "44")
        Translator.AddLanguage(table, "49")
        ' The values follow the column order that CreateDataTable and AddLanguage produce: Key
        ' first, then the 44 column, then the 49 column.
        table.Rows.Add("Save", "Save", "Speichern")
        table.Rows.Add("Exit", "Exit", "Beenden")
        Dim file = Path.Combine(_folder, "written.lng")
        Assert.True(New XMLTranslationSource(file).WriteDataTable(table, file, Nothing))

        Dim read As DataTable = Nothing
        Dim config As DataTable = Nothing
        ' Both ByRef tables are filled, and the Rows.Find on Key below relies on the read table
        ' having Key as its primary key.
        Assert.True(New XMLTranslationSource(file).ReadDataTable(read, config))

        Assert.Equal(2, read.Rows.Count)
        For Each row As DataRow In table.Rows
            Dim back = read.Rows.Find(row("Key"))
            Assert.Equal(row("44"), back("44"))
            Assert.Equal(row("49"), back("49"))
        Next
    End Sub

    <Fact>
    Public Sub ReadDataTable_ThrowsForDuplicateKey()
        ' Save and SAVE are expected to count as one key, so the duplicate check ignores case.
        Dim lng = WriteLng("dup.lng", Dict("49", "Save", "Speichern", "SAVE", "Sichern"))
        ' Call New runs a method on a new object as a statement, and Nothing is passed for both
        ' ByRef tables.
        Assert.Throws(Of KeyNotUniqueException)(Sub() Call New XMLTranslationSource(lng).ReadDataTable(Nothing, Nothing))
    End Sub

    <Fact>
    Public Sub ControlTranslator_TranslatesControlsAndMainMenuButLeavesButtonEdit()
        Dim lng = WriteLng("E3.ETPrint.lng", Dict("49", "File", "Datei", "Exit", "Beenden", "Print", "Drucken"))
        Dim translator As New ControlTranslator(New Translator(New XMLTranslationSource(lng), "49"))
        ' A MainMenu is attached so that the translation has to reach menu items, nested ones
        ' included, and not only the Controls tree.
        Using form As New Form With {.Menu = New MainMenu()}
            Dim file = form.Menu.MenuItems.Add("File")
            Dim [exit] = file.MenuItems.Add("Exit")
            Dim group As New GroupBox With {.Text = "Print"}
            Dim button As New Button With {.Text = "Print"}
            ' A plain Button in the same group gets translated while this ButtonEdit is expected
            ' to keep 'Print', so the translator passes over this control type.
            Dim buttonEdit As New DevExpress.XtraEditors.ButtonEdit With {.Text = "Print"}
            group.Controls.Add(button)
            group.Controls.Add(buttonEdit)
            form.Controls.Add(group)

            translator.TranslateControl(form)

            Assert.Equal("Datei", file.Text)
            Assert.Equal("Beenden", [exit].Text)
            Assert.Equal("Drucken", group.Text)
            Assert.Equal("Drucken", button.Text)
            Assert.Equal("Print", buttonEdit.Text)
        End Using
    End Sub

End Class
