Imports System.IO
Imports SELNENEX

' SELNENEX's windows joined as Actor_Toolkit_Load joins them (the Agent window's ScriptUI is the
' Script window; the stage records through the Script window's AppendLine and RecordEnabled),
' plus the Decompiler, the ACS installer, the Script window's recovery backup and the Agent
' Properties Viewer.
Public Class WindowTests

    Private Shared ReadOnly AgentCharsFolder As String = Path.Combine("C:\Windows\msagent", "chars")

    Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        Return DirectCast(parent.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>Speaks "Hello" with the sample character in the Agent window and returns the Script window's text.</summary>
    Private Shared Function ScriptAfterAgentSpeak(recordOn As Boolean) As String
        Dim oldDir = Environment.CurrentDirectory
        Environment.CurrentDirectory = NewTempFolder()
        Try
            ' Form3Agent reads its characters from C:\Windows\msagent\chars, relative here.
            Directory.CreateDirectory(AgentCharsFolder)
            File.WriteAllLines(Path.Combine(AgentCharsFolder, "Sample.acs"), {"Name: Sample", "Width: 64", "Height: 64", "Animations: Wave"})

            Using script As New ScriptForm(), agent As New Form3Agent()
                agent.ScriptUI = script
                script.Show()
                agent.Show()
                Find(Of CheckBox)(script, "RecordCheckBox").Checked = recordOn
                Try
                    Find(Of ComboBox)(agent, "CharComboBox").SelectedItem = "Sample"
                    Find(Of TextBox)(agent, "TextBox1").Text = "Hello"
                    Find(Of Button)(agent, "SpeakBtn").PerformClick()
                    Assert.Equal("Sample", agent.GetActiveAgentId())
                    Return Find(Of Control)(script, "TextBox1").Text
                Finally
                    agent.UnloadAllAgentsNoRecord()
                End Try
            End Using
        Finally
            Environment.CurrentDirectory = oldDir
        End Try
    End Function

    <Fact>
    Public Sub AgentActionWritesItsLineIntoTheScriptWindowWhileRecordIsOn()
        Dim text = ScriptAfterAgentSpeak(recordOn:=True)
        Assert.Contains("Agent_Sample.Show()", text)
        Assert.Contains("Agent_Sample.Speak(""Hello"")", text)
    End Sub

    <Fact>
    Public Sub AgentActionWritesNothingWhileRecordIsOff()
        Assert.Equal("", ScriptAfterAgentSpeak(recordOn:=False))
    End Sub

    <Fact>
    Public Sub ActorMainWindowShowWritesItsActorLineAndShowsTheActor()
        ' The stage and the window read ACTORS\ beside the program, here the test host's folder.
        Dim actorsFolder = Path.Combine(Application.StartupPath, "ACTORS")
        Dim folderMade = Not Directory.Exists(actorsFolder)
        Directory.CreateDirectory(actorsFolder)
        Dim actFile = Path.Combine(actorsFolder, "WindowSample.act")
        File.WriteAllLines(actFile, {"Name: Window Sample", "Actions: 1, 2", "Width: 96", "Height: 96"})
        Dim stage As New ActorStage()
        Try
            Using script As New ScriptForm(), main As New Form3()
                stage.AppendScriptLine = Sub(line) script.AppendLine(line)
                stage.ShouldRecord = Function() script.RecordEnabled
                main.AttachStage(stage)
                script.Show()
                main.Show()

                Find(Of ListBox)(main, "ActorListBox").SelectedItem = "WindowSample"
                Find(Of Button)(main, "ShowButton").PerformClick()

                Assert.Equal("Actor_WindowSample.Show()" & Environment.NewLine, Find(Of Control)(script, "TextBox1").Text)
                Dim slot = stage.Resolve("WindowSample")
                Assert.True(PumpUntil(Function() slot.Visible AndAlso slot.ActorControl.Visible, 5000), "the actor was not shown")
            End Using
        Finally
            stage.ResetAllNoRecord()
            File.Delete(actFile)
            If folderMade AndAlso Not Directory.EnumerateFileSystemEntries(actorsFolder).Any() Then Directory.Delete(actorsFolder)
        End Try
    End Sub

    <Fact>
    Public Sub DecompilerListsTheActorsNameAndActions()
        Dim actFile = Path.Combine(NewTempFolder(), "Sample.act")
        File.WriteAllLines(actFile, {"Name: Decompiled Sample", "Actions: 1, 2, 31, 32"})
        Using decompiler As New Form1()
            decompiler.Show()
            decompiler.DecompileAct(actFile)
            Dim items = Find(Of ListBox)(decompiler, "ListBox1").Items.Cast(Of String)().ToArray()
            Assert.Equal({"Name: Decompiled Sample", "Action 1", "Action 2", "Action 31", "Action 32"}, items)
        End Using
    End Sub

    <Fact>
    Public Sub InstallerCopiesTheCharacterSoThatTheAgentWindowListsIt()
        Dim source = Path.Combine(NewTempFolder(), "Installed.acs")
        File.WriteAllLines(source, {"Name: Installed", "Width: 64", "Height: 64"})
        Dim oldDir = Environment.CurrentDirectory
        Environment.CurrentDirectory = NewTempFolder()
        Try
            UCSHACSInstaller.Program.InstallCharacter(source)

            Dim target = Path.Combine(AgentCharsFolder, "Installed.acs")
            Assert.Equal(File.ReadAllText(source), File.ReadAllText(target))
            Using agent As New Form3Agent()
                agent.Show()
                Assert.Contains("Installed", Find(Of ComboBox)(agent, "CharComboBox").Items.Cast(Of String)())
            End Using
        Finally
            Environment.CurrentDirectory = oldDir
        End Try
    End Sub

    <Fact>
    Public Sub AChangeInTheEditorLeavesABackupInTheRecoveryFolder()
        Dim recoveryFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "SELNENEX", "Recovery")
        Dim marker = "Actor_Backup.Speak(""" & Guid.NewGuid().ToString("N") & """)"
        Dim backup As String = Nothing
        Dim findBackup = Function()
                             If Not Directory.Exists(recoveryFolder) Then Return False
                             backup = Directory.GetFiles(recoveryFolder).FirstOrDefault(Function(f) File.ReadAllText(f).Contains(marker))
                             Return backup IsNot Nothing
                         End Function
        Using script As New ScriptForm()
            script.Show()
            Find(Of Control)(script, "TextBox1").Text = marker
            Try
                Assert.True(PumpUntil(findBackup, 15000), "no backup holds the edited text")
            Finally
                If backup IsNot Nothing Then File.Delete(backup)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PropertiesViewerRefusesAFileThatIsNoCharacterAndShowsACharactersBalloon()
        Dim folder = NewTempFolder()
        Dim notAChar = Path.Combine(folder, "notachar.acs")
        File.WriteAllBytes(notAChar, Enumerable.Range(0, 256).Select(Function(b) CByte(b)).ToArray())
        Dim balloonChar = Path.Combine(folder, "Balloon.acs")
        File.WriteAllLines(balloonChar, {"Name: Balloon", "BalloonBackColor: &H00FF0000", "BalloonBorderColor: &H000000FF", "BalloonForeColor: &H0000FF00",
                                         "BalloonFontName: DejaVu Serif", "BalloonFontSize: 14", "BalloonFontBold: True", "BalloonFontUnderline: True"})
        ' As OpenChildForm opens it; its Open file... button hands the picked file to LoadCharacterProperties.
        Using viewer As New AgentPreviewForm()
            viewer.Show()
            Assert.Equal({"Properties Viewer"}, ClosingDialogs(Sub() viewer.LoadCharacterProperties(notAChar)))
            Assert.Equal("", Find(Of TextBox)(viewer, "NameTextbox").Text)

            Assert.Empty(ClosingDialogs(Sub() viewer.LoadCharacterProperties(balloonChar)))
            Dim label = Find(Of Control)(viewer, "BalloonLabel")
            Assert.Equal(Color.Blue.ToArgb(), label.BackColor.ToArgb())
            Assert.Equal(Color.Lime.ToArgb(), label.ForeColor.ToArgb())
            Assert.Equal(Color.Red.ToArgb(), Find(Of FrontierUtopia.FrontierRgnwndControl)(viewer, "FrontierRgnwndControl1").BalloonBorderColor.ToArgb())
            Assert.Equal(("DejaVu Serif", 14.0F, FontStyle.Bold Or FontStyle.Underline), (label.Font.OriginalFontName, label.Font.Size, label.Font.Style))
        End Using
    End Sub
End Class
