' Starts the program. It first looks for tool-menu registry entries of the host application that
' launch this executable with Wait set to "True", and if the user agrees it sets one of them to
' "False" and ends. Otherwise it upgrades the saved settings once, loads the translator, connects
' to the host through ConnectToE3 and shows the PrintSettings dialog modally, saving the settings
' when the dialog closes. The module fields e3, tm, dg, dummyfrm and printed are shared with the
' other classes, which use tm for texts and dg for measuring.
Imports DevExpress.XtraEditors
Imports Microsoft.Win32
Imports System
Imports System.Reflection
Imports Lordalia.E3.Connectivity
Imports Lordalia.Interfaces.E3.Connectivity.Exceptions
Imports Lordalia.Presentation.Translation
Imports Lordalia.Presentation.TranslationSources

Module Mainmod
    ''' <summary>
    ''' Declared without a type, so it is an Object and the calls made on it in Main are late-bound.
    ''' It is passed to conn.Connect and released in Main's Finally when it is not Nothing.
    ''' </summary>
    Public e3


    Public tm As Translator

    ''' <summary>
    ''' Shared measuring surface for the label texts, created once from the hidden dummyfrm.
    ''' </summary>
    Public dg As Graphics
    Public dummyfrm As New Form
    ''' <summary>
    ''' Set when a print preview closes or a print run has produced its last page.
    ''' </summary>
    Public printed As Boolean

    ''' <summary>
    ''' Returns True only when a matching entry was found, the user confirmed with OK and a Wait
    ''' value was written. Cancel, no match or any error gives False, and Main then continues.
    ''' </summary>
    Function checkUserToolState(executablename As String) As Boolean

        Try
            ' Access the Registry Path for Current User
            Dim RegistryPath As String = "SOFTWARE\Lordalia\E3.series"

            ' Caching the Registry Key for Current User 
            Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey(RegistryPath)
            ' Falls back to the second path. If neither key exists, key stays Nothing and the
            ' GetSubKeyNames call below throws, which the outer Catch turns into False.
            If key Is Nothing Then
                RegistryPath = "SOFTWARE\CIM-Team\E3.series"
                key = Registry.CurrentUser.OpenSubKey(RegistryPath)
            End If

            Dim userkeyfound As New ArrayList

            For Each version In key.GetSubKeyNames
                ' Each version is tried on its own, so a version lacking the WsMgr or UserTools
                ' keys raises an exception that skips only that version.
                Try
                    For Each wspart In Registry.CurrentUser.OpenSubKey(RegistryPath & "\" & version & "\WsMgr").GetSubKeyNames
                        If wspart = "cable" Or wspart = "schema" Or wspart = "logic" Then
                            For Each majversion In Registry.CurrentUser.OpenSubKey(RegistryPath & "\" & version & "\WsMgr\" & wspart & "\WorkState_v1_2\UserTools").GetSubKeyNames
                                Dim subkeycache = Registry.CurrentUser.OpenSubKey(RegistryPath & "\" & version & "\WsMgr\" & wspart & "\WorkState_v1_2\UserTools\" & majversion)
                                'Exists Subkey-Names for Current User
                                If InStr(subkeycache.GetValue("Command"), executablename) Then
                                    If CStr(subkeycache.GetValue("Wait")) = "True" Then
                                        userkeyfound.Add(RegistryPath & "\" & version & "\WsMgr\" & wspart & "\WorkState_v1_2\UserTools\" & majversion)
                                    End If
                                End If
                            Next
                        End If
                    Next
                Catch e As Exception
                    If Diagnostics.Debugger.IsAttached Then MsgBox(e.Message & vbCr & e.StackTrace)
                End Try

            Next

            If userkeyfound.Count > 0 Then
                If MsgBox("Diese Programm ist im Werkzeugemenü von E3 eingebunden!" & vbCr &
                           "Der Menüeintrag wird automatisch angepasst!" & vbCr & vbCr &
                           "Bitte schließen Sie vor dem Fortsetzen alle geöffneten E3 Programme!" & vbCr &
                           "Nach dem schließen bestätigen Sie mit OK!", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then

                    For Each sub_key In userkeyfound
                        ' Caching the Registry Key for Current User 
                        key = Registry.CurrentUser.OpenSubKey(sub_key, True)
                        key.SetValue("Wait", "False")
                        Return True
                    Next

                End If
            End If

        Catch e As Exception
            If Diagnostics.Debugger.IsAttached Then MsgBox(e.Message & vbCr & e.StackTrace)
        End Try
        Return False
    End Function

    Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        ' When the tools menu entry had to be adjusted, the user has closed E3 as asked: end here.
        If checkUserToolState(IO.Path.GetFileName(Application.ExecutablePath)) Then Return
        Try
            ' Carries settings over from a previous application version only once, guarded by
            ' isUpgraded, which is saved at once so that the Reload below keeps it.
            If Not My.Settings.isUpgraded Then
                My.Settings.Upgrade()
                My.Settings.isUpgraded = True
                My.Settings.Save()
            End If
            My.Settings.Reload()

            Dim path As String = Application.StartupPath
            tm = New Translator(New XMLTranslationSource($"{path}\E3.ETPrint.lng"))


            ' When Connect returns False the dialog is skipped and Main goes straight to the
            ' Finally.
            Dim conn As ConnectToE3 = New ConnectToE3()
            conn.MinBuild = 1100
            conn.CheckArchitectureContext = True
            conn.KeepConnection = True

            If conn.Connect(e3) Then

                e3.AvoidAutomaticClosing(1)

                ' The translator follows the host's installation language, so texts shown from
                ' here on, including those in the preview, are looked up in the .lng file for that
                ' language.
                tm.Language = e3.GetInstallationLanguage()

                e3.PutInfo(0, tm.GetString("Starting %s ...", $"{Application.ProductName} [{Application.ProductVersion}]"))


                Dim frmPrint As New PrintSettings()
                frmPrint.ShowDialog()
                My.Settings.Save()
                frmPrint.Dispose()
            End If


        Catch e As MinimumBuildException
            XtraMessageBox.Show(tm.GetString("The E3 version is too old. Please use %s or newer.", "E3-2012"),
                Assembly.GetExecutingAssembly().GetName().Name,
                MessageBoxButtons.OK,
                MessageBoxIcon.Error)
        Catch e As Exception
            MsgBox(e.ToString, MsgBoxStyle.Critical)
        Finally
            ' Runs after success, after the dialog closes and after every caught error, so the COM
            ' reference is released whenever one was obtained.
            If e3 IsNot Nothing Then ConnectToE3.ReleaseComObject(e3)
        End Try
    End Sub

End Module
