Imports System.IO
Imports System.Xml.Serialization

Namespace Xsd2CodeSerializer
    ''' <summary>
    ''' Reads the XML files whose classes Xsd2Code generated (see CurrentPaths).
    ''' </summary>
    Public NotInheritable Class Xsd2CodeSerializer(Of T)

        ''' <summary>
        ''' Deserializes fileName into obj. Returns False and hands the error back in exception when
        ''' the file cannot be read or does not fit T.
        ''' </summary>
        Public Shared Function LoadFromFile(fileName As String, ByRef obj As T, ByRef exception As Exception) As Boolean
            Try
                Using stream As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                    obj = CType(New XmlSerializer(GetType(T)).Deserialize(stream), T)
                End Using
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
    End Class
End Namespace
