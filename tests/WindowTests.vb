Imports System.IO
Imports SELNENEX

' SELNENEX's windows joined as Actor_Toolkit_Load joins them (the Agent window's ScriptUI is the
' Script window; the stage records through the Script window's AppendLine and RecordEnabled),
' plus the Decompiler, the ACS installer and the Script window's recovery backup.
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
End Class
