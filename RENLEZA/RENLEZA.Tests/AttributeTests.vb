Imports Microsoft.Win32

''' <summary>
''' The attribute definitions the program adds to the project, the attribute names it offers, and
''' the check of the E3 tools menu entry at the start.
''' </summary>
Public Class AttributeTests

    ''' <summary>
    ''' Answers the next message box with OK, as the user would.
    ''' </summary>
    Private Shared Function AnswerWithOk() As Timer
        ' A 100 ms timer ticks through the message loop that a modal form runs while the test's
        ' own code is blocked. It clicks OK on the first modal form it finds and stops itself, so
        ' a later check of Enabled = False proves that such a form was shown.
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick,
            Sub()
                For Each form As Form In Application.OpenForms
                    Dim ok = form.Controls.OfType(Of Button)().FirstOrDefault(Function(button) button.Text = "OK")
                    If form.Modal AndAlso ok IsNot Nothing Then
                        answer.Stop()
                        ok.PerformClick()
                        Return
                    End If
                Next
            End Sub
        answer.Start()
        Return answer
    End Function

    ''' <summary>
    ''' Scripts\AddAttributes.ini beside the program, which under the test runner is the runner's.
    ''' </summary>
    Private Shared ReadOnly AddAttributesFile As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Scripts", "AddAttributes.ini")

    Private Shared Function AddAttributesFrom(ParamArray lines As String()) As AddAttributes
        ' The ini is written where the program looks for it, beside its executable, and the
        ' Finally deletes it even when the run throws, so later tests start without it.
        Directory.CreateDirectory(Path.GetDirectoryName(AddAttributesFile))
        File.WriteAllLines(AddAttributesFile, lines)
        Try
            Dim added As New AddAttributes()
            added.AddAttributesToProject()
            Return added
        Finally
            File.Delete(AddAttributesFile)
        End Try
    End Function

    <Fact>
    Public Sub AddAttributes_DefinesEachOwnersAttributes_AndABadLineStopsTheRun()
        Using running As New RunningE3(Path.Combine(RunningE3.Folder, "SampleProject.e3s"))
            ' Lines starting with ' are comments, and owners in the fourth field are split at '|',
            ' which puts Both into both lists. The two-field last line ends up in neither list and
            ' still leaves the lists filled.
            Dim added = AddAttributesFrom("' a comment", "DeviceMark;Mark;String;Device|Cable;True", "PartNo;Part;String;Component;False",
                                          "Both;Both;Integer;Connector|Component;True;Project", "too;short")
            Assert.Equal({"DeviceMark", "Both"}, added.DeviceAttributes)
            Assert.Equal({"PartNo", "Both"}, added.ComponentAttributes)
            ' The definitions are checked in the running project itself, where Search gives a
            ' positive value for each name that was added.
            Dim definitions As Object = e3.CreateJobObject().CreateAttributeDefinitionObject()
            Assert.True(definitions.Search("DeviceMark") > 0 AndAlso definitions.Search("PartNo") > 0 AndAlso definitions.Search("Both") > 0)

            ' The bad line stops the run, and the user is told.
            Using answer = AnswerWithOk()
                ' The fifth field 'maybe' cannot be read as a Boolean, so the test expects
                ' DeviceAttributes to stay Nothing even though the Early line before it is valid,
                ' and expects the timer to have answered a form.
                Dim stopped = AddAttributesFrom("Early;Early;String;Device;True", "Bad;Bad;String;Device;maybe")
                Assert.Null(stopped.DeviceAttributes)
                Assert.False(answer.Enabled)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AttributeLists_JoinTheProjectsAndTheDatabasesNames_AndTellOnceThatTheDatabasesFailed()
        Using running As New RunningE3(Path.Combine(RunningE3.Folder, "SampleProject.e3s"))
            ' The flag is Shared and so survives between tests; it is reset here so that this test
            ' meets the first database failure.
            Dim shown = GetType(PrintSettings).GetField("_databaseErrorShown", BindingFlags.NonPublic Or BindingFlags.Static)
            shown.SetValue(Nothing, False)
            Directory.CreateDirectory(Path.GetDirectoryName(AddAttributesFile))
            ' PartNo is a Component attribute added to the project when the form loads, so it
            ' shows up in the marker list beside the project's own attributes.
            File.WriteAllLines(AddAttributesFile, {"PartNo;Part;String;Component;True"})
            Dim answer = AnswerWithOk()
            Try
                Using form As New PrintSettings()
                    form.Show()
                    ' Without a database (Mono reads none) the user was told, and the lists hold the
                    ' configured attributes and those the project got.
                    Assert.True(shown.GetValue(Nothing))
                    Assert.False(answer.Enabled)
                    ' The expected items are sorted alphabetically by their [Name - Owner] text.
                    Dim markers = form.ComboBoxMPrintMarkerTypeAttributeNames.Items.Cast(Of Object).Select(Function(item) item.ToString()).ToArray()
                    Assert.Equal({"[ArticleNumber - Component]", "[Function - Device]", "[Marker - Device]", "[PartNo - Component]", "[Supplier - Component]"}, markers)

                    ' The names a database gives join the properties offered.
                    CType(GetType(PrintSettings).GetField("_deviceAttributeNames", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), List(Of String)).Add("DbColumn")
                    Dim offered = CType(GetType(PrintSettings).GetMethod("GetAvailableProperties", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, Nothing), IEnumerable(Of Data.BaseProperty))
                    Assert.Contains("[DbColumn - Device]", offered.Select(Function(item) item.ToString()))
                    Assert.Contains("[PartNo - Component]", offered.Select(Function(item) item.ToString()))
                End Using
            Finally
                ' The timer is disposed and the ini deleted even when an assertion fails.
                answer.Dispose()
                File.Delete(AddAttributesFile)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CheckUserToolState_AdjustsOnlyAMatchingToolEntry()
        ' The test plants tool entries under this current-user key, each one a numbered subkey
        ' holding a Command and a Wait value.
        Const Tools As String = "SOFTWARE\Lordalia\E3.series\23.0\WsMgr\schema\WorkState_v1_2\UserTools"
        Try
            Using other = Registry.CurrentUser.CreateSubKey(Tools & "\1")
                other.SetValue("Command", "C:\Tools\Other.exe")
                other.SetValue("Wait", "True")
            End Using
            ' When the only entry's Command names a different executable, the check gives False.
            Assert.False(checkUserToolState("RENLEZA.exe"))

            Using matching = Registry.CurrentUser.CreateSubKey(Tools & "\2")
                matching.SetValue("Command", "C:\Tools\RENLEZA.exe")
                matching.SetValue("Wait", "True")
            End Using
            Using answer = AnswerWithOk()
                ' A Command ending in the program's name matches, the check gives True and the
                ' user is told, which is why the OK timer runs here.
                Assert.True(checkUserToolState("RENLEZA.exe"))
            End Using
            ' Only the matching entry's Wait is changed to "False", while the other entry keeps
            ' "True".
            Assert.Equal("False", Registry.CurrentUser.OpenSubKey(Tools & "\2").GetValue("Wait"))
            Assert.Equal("True", Registry.CurrentUser.OpenSubKey(Tools & "\1").GetValue("Wait"))
        Finally
            ' The whole tree is removed even after a failure, and the False argument keeps a
            ' missing key from throwing.
            Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\Lordalia\E3.series", False)
        End Try
    End Sub

End Class
