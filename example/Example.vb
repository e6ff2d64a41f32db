Imports Lordalia.E3.Connectivity
Imports Lordalia.E3.Database
Imports Lordalia.E3.Utilities.AttributeDefinition
Imports Lordalia.Extensions
Imports Lordalia.Presentation.Translation
Imports Lordalia.Presentation.TranslationSources
Imports Lordalia.Presentation.WindowHandling

Module Example
    Sub Main()
        ' A dictionary of two languages written to a translation file, read back and translated from.
        Dim table = Translator.CreateDataTable()
        Translator.AddLanguage(table, "44")
        Translator.AddLanguage(table, "49")
        table.Rows.Add("Print", "Print", "Drucken")
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "Example.lng")
        Call New XMLTranslationSource(file).WriteDataTable(table, file, Nothing)
        Dim read As DataTable = Nothing, german = Translator.CreateDataTable()
        Call New XMLTranslationSource(file).ReadDataTable(read, Nothing)
        german.Rows.Add("Print")
        Translator.ImportLanguage(read, german, "49")
        Console.WriteLine($"{german.Rows(0)("49")} / {New Translator(New XMLTranslationSource(file), "49").GetString("Print")}")

        ' SQL for an E3 database, with its table schema and quotes put in.
        Console.WriteLine(New SQLBuilder("dbo", "[", "]").BuildSQL("SELECT ENTRY, Supplier FROM ComponentData WHERE ENTRY = ?"))

        ' An attribute definition in the form E3 takes, and back.
        Dim definition As New AttributeDefinition({Owner.Device, Owner.Cable}, ValueType.String) With {.DefaultValue = "-"}
        Dim back = AttributeDefinition.FromE3AttributeDefinition(definition.ToE3AttributeDefinition())
        Console.WriteLine($"{String.Join(",", back.Owners)} {back.ValueType} '{back.DefaultValue}'")

        ' E3's 1-based id arrays, and a culture for a while.
        Console.WriteLine($"{{{String.Join(",", {3, 5}.ToE3Array())}}} {String.Join(",", CType(New Object() {Nothing, 3, 5}, Array).ToIntegerList())}")
        Using New Globalization.CultureInfo("de-DE").AsCurrent()
            Console.WriteLine(2.5)
        End Using

        ' The window of the running E3 (the stand-in), as an owner for dialogs.
        Console.WriteLine($"E3 window handle: {New E3Window(New ConnectToE3()).Handle}")
    End Sub
End Module
