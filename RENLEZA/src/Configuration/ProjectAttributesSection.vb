' Maps the "ProjectAttributes" INI section to ProjectAttribute objects, one per entry with that
' entry as name, and writes their names back on Save.
Imports RENLEZA.Data

Namespace Configuration
Public Class ProjectAttributesSection
    Public Property Attributes As ProjectAttribute() = New List(Of ProjectAttribute)().ToArray()

    Public Sub Load(fileName As String)
        Attributes =
            IniFile.GetSection(fileName, "ProjectAttributes").ToArray() _
                .Select(Function(item) New ProjectAttribute(CStr(item), tm.GetString("Project"))) _
                .ToArray()
    End Sub

    Public Sub Save(fileName As String)
        ' Clearing first keeps entries removed from Attributes from surviving in the file.
        IniFile.DeleteSection(fileName, "ProjectAttributes")
        IniFile.WriteSection(fileName, "ProjectAttributes", Attributes.Select(Function(item) item.Name))
    End Sub
End Class
End Namespace
