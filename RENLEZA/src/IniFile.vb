Imports System.Text
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Class for managing INI-files (based on kernel32.dll)
''' </summary>
<ComVisible(False)> _
Public Class IniFile

#Region "Private Methods"
    <DllImport("kernel32.dll", EntryPoint:="GetPrivateProfileInt", SetLastError:=True)> _
    Private Shared Function GetPrivateProfileInt(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
    End Function

    <DllImport("kernel32.dll", EntryPoint:="GetPrivateProfileSection", SetLastError:=True)> _
    Private Shared Function GetPrivateProfileSection(ByVal lpAppName As String, ByVal lpReturnedString As IntPtr, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    End Function

    <DllImport("kernel32.dll", EntryPoint:="GetPrivateProfileSectionNames", SetLastError:=True)> _
    Private Shared Function GetPrivateProfileSectionNames(ByVal lpszReturnBuffer As IntPtr, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    End Function

    <DllImport("kernel32.dll", EntryPoint:="GetPrivateProfileString", SetLastError:=True)> _
    Private Shared Function GetPrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    End Function

    <DllImport("kernel32.dll", EntryPoint:="WritePrivateProfileSection", SetLastError:=True)> _
    Private Shared Function WritePrivateProfileSection(ByVal lpAppName As String, ByVal lpString As Byte(), ByVal lpFileName As String) As Integer
    End Function

    <DllImport("kernel32.dll", EntryPoint:="WritePrivateProfileString", SetLastError:=True)> _
    Private Shared Function WritePrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    End Function
#End Region


#Region "Constructors"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
    End Sub
#End Region


#Region "Methods"
    ''' <summary>
    ''' Reads a single value from a specified INI-file in the specified section.
    ''' If the requested value does not exist, the default value is returned.
    ''' </summary>
    ''' <param name="fileName">File name</param>
    ''' <param name="section">Section name</param>
    ''' <param name="key">Value name</param>
    ''' <param name="defaultVal">Default value</param>
    ''' <returns>Value, if exists; otherwise Default value</returns>
    Public Shared Function GetValue(ByVal fileName As String, ByVal section As String, ByVal key As String, Optional ByVal defaultVal As String = "") As String
        Try
            fileName = GetIniFileName(fileName)
            If File.Exists(fileName) Then
                Dim res As New StringBuilder(2000)
                ' The API returns the copied length without the terminator, so a value that
                ' exists but is empty also yields 0 and falls through to defaultVal. Values
                ' longer than 1999 characters come back cut to fit the buffer.
                If GetPrivateProfileString(section, key, defaultVal, res, res.Capacity, fileName) > 0 Then
                    Return res.ToString
                End If
            End If
        Catch exc As Exception
            ' Errors are shown to the user and then defaultVal is returned, so callers cannot
            ' tell a failure from a missing value.
            MsgBox("GetValue: " & vbNewLine & exc.Message & vbNewLine & exc.StackTrace, MsgBoxStyle.Critical)
        End Try
        Return defaultVal
    End Function


    ''' <summary>
    ''' Reads a single value (Integer) from a specified INI-file in the specified section.
    ''' If the requested value does not exist, the default value is returned.
    ''' </summary>
    ''' <param name="fileName">File name</param>
    ''' <param name="section">Section name</param>
    ''' <param name="key">Value name</param>
    ''' <param name="defaultVal">Default value</param>
    ''' <returns>Value, if exists; otherwise Default value</returns>
    Public Shared Function GetIntValue(ByVal fileName As String, ByVal section As String, ByVal key As String, Optional ByVal defaultVal As Integer = 0) As Integer
        Try
            fileName = GetIniFileName(fileName)
            If File.Exists(fileName) Then
                ' The API itself returns defaultVal when the key or section is absent.
                Return GetPrivateProfileInt(section, key, defaultVal, fileName)
            End If
        Catch exc As Exception
            MsgBox("GetIntValue: " & vbNewLine & exc.Message & vbNewLine & exc.StackTrace, MsgBoxStyle.Critical)
        End Try
        Return defaultVal
    End Function

    ''' <summary>
    ''' Reads all section name in the specified INI-file.
    ''' </summary>
    ''' <param name="fileName">File name</param>
    ''' <returns>All section name in the specified INI-file</returns>
    Public Shared Function GetSectionNames(ByVal fileName As String) As ArrayList
        Dim ar As New ArrayList
        Try
            fileName = GetIniFileName(fileName)
            If File.Exists(fileName) Then
                Dim res As IntPtr = Runtime.InteropServices.Marshal.AllocHGlobal(65535)
                Dim sb As New StringBuilder(65535)
                ' Names that do not fit in the 65535-byte buffer are truncated by the API.
                Dim len As Integer = GetPrivateProfileSectionNames(res, 65535, fileName)
                If len > 0 Then
                    ' The imports use the default ANSI marshalling, so the bytes read here are
                    ' text in the system's ANSI code page.
                    sb.Append(Runtime.InteropServices.Marshal.PtrToStringAnsi(res, len))
                    ' The returned length counts the last name's terminator but not the list's
                    ' final one, so the last character is always that stray null. For sections
                    ' A and B the buffer holds "A\0B\0\0" and len is 4. After removal, "A\0B"
                    ' splits into two names.
                    sb.Remove(sb.Length - 1, 1)
                    Dim tmpAr() As String = sb.ToString.Split(Convert.ToChar(0))
                    For Each s As String In tmpAr
                        ar.Add(s)
                    Next
                End If
                Runtime.InteropServices.Marshal.FreeHGlobal(res)
            End If
        Catch exc As Exception
            ' After the message an empty or partly filled list is returned, never Nothing.
            MsgBox("GetSectionNames: " & vbNewLine & exc.Message & vbNewLine & exc.StackTrace, MsgBoxStyle.Critical)
        End Try
        Return ar
    End Function

    ''' <summary>
    ''' Returns all keys and their values in the specified section of an .INI file.
    ''' </summary>
    ''' <param name="fileName">File name</param>
    ''' <param name="section">Section name</param>
    ''' <returns>All keys and their values</returns>
    Public Shared Function GetSection(ByVal fileName As String, ByVal section As String) As ArrayList
        Dim ar As New ArrayList
        Try
            fileName = GetIniFileName(fileName)
            If File.Exists(fileName) Then
                Dim res As IntPtr = Runtime.InteropServices.Marshal.AllocHGlobal(32767)
                Dim sb As New StringBuilder(32767)
                ' Section contents longer than the 32767-byte buffer are truncated by the API.
                Dim len As Integer = GetPrivateProfileSection(section, res, 32767, fileName)
                If len > 0 Then
                    sb.Append(Runtime.InteropServices.Marshal.PtrToStringAnsi(res, len))
                    ' The layout matches the section names. For "k=v\0x=y\0\0" len is 8, and
                    ' dropping the trailing null leaves two "key=value" entries.
                    sb.Remove(sb.Length - 1, 1)
                    Dim tmpAr() As String = sb.ToString.Split(Convert.ToChar(0))
                    For Each s As String In tmpAr
                        ar.Add(s)
                    Next
                End If
                Runtime.InteropServices.Marshal.FreeHGlobal(res)
                Return ar
            End If
        Catch exc As Exception
            MsgBox("GetSection: " & vbNewLine & exc.Message & vbNewLine & exc.StackTrace, MsgBoxStyle.Critical)
        End Try
        Return ar
    End Function

    ''' <summary>
    ''' Writes a single value to a specified INI-file in the specified section.
    ''' </summary>
    ''' <param name="fileName">File name</param>
    ''' <param name="section">Section name</param>
    ''' <param name="key">Value name</param>
    ''' <param name="value">Value text</param>
    ''' <returns>True if success, otherwise False</returns>
    Public Shared Function WriteValue(ByVal fileName As String, ByVal section As String, ByVal key As String, ByVal value As String) As Boolean
        Dim res As Integer = 0
        Try
            fileName = GetIniFileName(fileName)
            ' A Nothing key or value would make the API delete entries instead of writing, so
            ' such calls are skipped and return False. No existence check is made here,
            ' because writing creates the file.
            If (Not key Is Nothing) AndAlso (Not value Is Nothing) Then
                res = WritePrivateProfileString(section, key, value, fileName)
            End If
        Catch exc As Exception
            MsgBox("WriteValue: " & vbNewLine & exc.Message & vbNewLine & exc.StackTrace, MsgBoxStyle.Critical)
        End Try
        If res = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Writes a single section to a specified INI-file. Section contains keys and their values.
    ''' </summary>
    ''' <param name="fileName">File name</param>
    ''' <param name="section">Section name</param>
    ''' <param name="secArray">Section array (keys and their values), Each array element has a key=value syntax. 
    ''' Values are converted to string.</param>
    ''' <returns>True if success, otherwise False</returns>
    Public Shared Function WriteSection(ByVal fileName As String, ByVal section As String, ByVal secArray As Object) As Boolean
        Dim res As Integer = 0
        Dim sections As String = ""
        Try
            fileName = GetIniFileName(fileName)
            If (Not secArray Is Nothing) Then
                For Each s As String In secArray
                    ' Each entry ends with a null, and the null appended when the entries
                    ' are handed over forms the double terminator the API expects. The loop
                    ' variable converts each element of secArray to String.
                    sections = sections & s & Convert.ToChar(0)
                Next
                ' An empty collection writes nothing and the method returns False, so it
                ' cannot be used to empty a section.
                If sections <> "" AndAlso sections.Length <= 65535 Then
                    ' This replaces every existing key in the section with the given entries.
                    ' They go as bytes, since Mono cuts a marshalled string at its first null.
                    res = WritePrivateProfileSection(section, Encoding.Default.GetBytes(sections & Convert.ToChar(0)), fileName)
                End If
            End If
        Catch exc As Exception
            MsgBox("WriteSection: " & vbNewLine & exc.Message & vbNewLine & exc.StackTrace, MsgBoxStyle.Critical)
        End Try
        If res = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Deletes a single value from a specified INI-file in the specified section.
    ''' </summary>
    ''' <param name="fileName">File name</param>
    ''' <param name="section">Section name</param>
    ''' <param name="key">Value name</param>
    ''' <returns>True if success, otherwise False</returns>
    Public Shared Function DeleteValue(ByVal fileName As String, ByVal section As String, ByVal key As String) As Boolean
        Try
            fileName = GetIniFileName(fileName)
            If File.Exists(fileName) Then
                ' A Nothing value makes the API remove the key. A file that does not exist is
                ' never created, and the method returns False.
                Return (WritePrivateProfileString(section, key, Nothing, fileName) <> 0)
            End If
        Catch exc As Exception
            MsgBox("DeleteValue: " & vbNewLine & exc.Message & vbNewLine & exc.StackTrace, MsgBoxStyle.Critical)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Deletes a single section from a specified INI-file.
    ''' </summary>
    ''' <param name="fileName">File name</param>
    ''' <param name="section">Section name</param>
    ''' <returns>True if success, otherwise False</returns>
    Public Shared Function DeleteSection(ByVal fileName As String, ByVal section As String) As Boolean
        Try
            fileName = GetIniFileName(fileName)
            If File.Exists(fileName) Then
                ' A Nothing key makes the API remove the whole section together with all its
                ' keys.
                Return (WritePrivateProfileString(section, Nothing, Nothing, fileName) <> 0)
            End If
        Catch exc As Exception
            MsgBox("DeleteSection: " & vbNewLine & exc.Message & vbNewLine & exc.StackTrace, MsgBoxStyle.Critical)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns full-qualified ini-file name
    ''' </summary>
    ''' <param name="fileName">Ini-file name</param>
    ''' <returns>Full-qualified ini-file name</returns>
    Private Shared Function GetIniFileName(ByVal fileName As String) As String
        If Not Path.IsPathRooted(fileName) Then
            ' Relative names resolve against the folder of this assembly, not the current
            ' working directory, so "settings.ini" always points next to the program file.
            fileName = Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location), fileName)
            ' Collapses segments such as "..\" so the API and File.Exists receive one
            ' canonical path.
            fileName = Path.GetFullPath(fileName)
        End If
        Return fileName
    End Function
#End Region

End Class
