Imports Lordalia.E3.Connectivity
Imports Lordalia.Presentation.Translation
Imports Lordalia.Presentation.TranslationSources

''' <summary>
''' Starts the E3 stand-in beside the tests with a project file and connects the program to it as
''' Mainmod.Main does; disposing closes it.
''' </summary>
Public NotInheritable Class RunningE3
    Implements IDisposable

    Public Shared ReadOnly Folder As String = Path.GetDirectoryName(GetType(RunningE3).Assembly.Location)
    Private ReadOnly _process As Process

    Public Sub New(projectFile As String)
        _process = Process.Start(New ProcessStartInfo("mono", $"""{Path.Combine(Folder, "E3Standin.exe")}"" ""{projectFile}""") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        _process.StandardOutput.ReadLine()
        tm = New Translator(New XMLTranslationSource($"{Folder}\E3.ETPrint.lng"))
        ' As if the user had been told already that E3's databases cannot be read here (Mono has no
        ' OLE DB), so no message box waits in a test that does not answer it.
        GetType(PrintSettings).GetField("_databaseErrorShown", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, True)
        Dim conn As New ConnectToE3() With {.MinBuild = 1100, .CheckArchitectureContext = True, .KeepConnection = True}
        Assert.True(conn.Connect(e3))
        tm.Language = e3.GetInstallationLanguage()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        e3 = Nothing
        _process.StandardInput.Close()
        If Not _process.WaitForExit(10000) Then _process.Kill()
    End Sub
End Class
