' Maps the "ComponentAttributes" INI section to ComponentAttribute objects, one per entry with
' that entry as name, and writes their names back on Save.
Imports RENLEZA.Data

Namespace Configuration
Public Class ComponentAttributesSection
    Public Property Attributes As ComponentAttribute() = New List(Of ComponentAttribute)().ToArray()

    Public Sub Load(fileName As String)
        Attributes =
            IniFile.GetSection(fileName, "ComponentAttributes").ToArray() _
                .Select(Function(item) New ComponentAttribute(CStr(item), tm.GetString("Component"))) _
                .ToArray()
    End Sub

    Public Sub Save(fileName As String)
        ' Clearing first keeps entries removed from Attributes from surviving in the file.
        IniFile.DeleteSection(fileName, "ComponentAttributes")
        IniFile.WriteSection(fileName, "ComponentAttributes", Attributes.Select(Function(item) item.Name))
    End Sub
End Class
End Namespace
