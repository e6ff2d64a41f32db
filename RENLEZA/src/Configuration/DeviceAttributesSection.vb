' Keeps the device attribute names stored in the DeviceAttributes section of an INI file, and
' loads each entry as a DeviceAttribute labelled with the localised text for "Device".
Imports RENLEZA.Data

Namespace Configuration
    Public Class DeviceAttributesSection
        Public Property Attributes As DeviceAttribute() = New List(Of DeviceAttribute)().ToArray 'Prevent Nothing

        Public Sub Load(fileName As String)
            Attributes = IniFile.GetSection(fileName, "DeviceAttributes").ToArray.Select(
                Function(n)
                    Return New DeviceAttribute(CType(n, String), Mainmod.tm.GetString("Device"))
                End Function).ToArray
        End Sub

        Public Sub Save(fileName As String)
            ' Deleting the section first means names taken out of Attributes do not survive the
            ' write.
            IniFile.DeleteSection(fileName, "DeviceAttributes")
            IniFile.WriteSection(fileName, "DeviceAttributes", Attributes.Select(Function(n) n.Name))
        End Sub
    End Class
End Namespace
