Imports System.IO

Namespace Global.Lordalia.Utilities.Assembly
Public Module Functions

    ''' <summary>
    ''' Dissolves a file or folder name into a full path: environment variables such as %APPDATA%
    ''' are expanded, backslashes become the platform's separator and a relative name is resolved
    ''' against the current directory. An empty name stays empty.
    ''' </summary>
    Public Function GetDissolvedPath(path As String) As String
        If String.IsNullOrEmpty(path) Then Return path
        Dim dissolved = Environment.ExpandEnvironmentVariables(path).Replace("\"c, IO.Path.DirectorySeparatorChar)
        Return IO.Path.GetFullPath(dissolved)
    End Function

End Module
End Namespace
