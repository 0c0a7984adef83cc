Imports System.IO
Imports SELNENEX

' SELNENEX's windows as the main window opens and joins them: the Agent window and the actor Main
' window recording into the Script window, the Character menu's refresh items, the Decompiler,
' the Agent Properties Viewer with its Install, and the Script window's recovery backup.
Public Class WindowTests

    ''' <summary>
    ''' Character files are written straight into this folder so that the Agent window's character
    ''' box lists them after a refresh.
    ''' </summary>
    Private Shared ReadOnly AgentCharsFolder As String = Path.Combine("C:\Windows\msagent", "chars")

    ''' <summary>An actor file in ACTORS\ beside the program (here the test host's folder).</summary>
    Private Shared Function NewActorFile(name As String) As String
        ' The ACTORS folder is created if missing. Each file lists actions 1, 2 and 31 and takes
        ' the given name as both its file name and its Name line.
        Dim folder = Path.Combine(Application.StartupPath, "ACTORS")
        Directory.CreateDirectory(folder)
        Dim actFile = Path.Combine(folder, name & ".act")
        File.WriteAllLines(actFile, {"Name: " & name, "Actions: 1, 2, 31", "Width: 96", "Height: 96"})
        Return actFile
    End Function

    <Fact>
    Public Sub AgentWindowWritesItsLinesIntoTheScriptOnlyWhileRecordIsOn()
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            File.WriteAllLines(Path.Combine(AgentCharsFolder, "Sample.acs"), {"Name: Sample", "Width: 64", "Height: 64", "Animations: Wave"})
            Dim agent = Child(Of Form3Agent)(toolkit)
            Find(Of Button)(agent, "RefreshCharComboBtn").PerformClick()
            ' Record is turned on before speaking, so both the Show and the Speak lines are
            ' written. Contains is used because the order of lines is not fixed here.
            Find(Of CheckBox)(Child(Of ScriptForm)(toolkit), "RecordCheckBox").Checked = True
            Find(Of ComboBox)(agent, "CharComboBox").SelectedItem = "Sample"
            Find(Of TextBox)(agent, "TextBox1").Text = "Hello"
            Find(Of Button)(agent, "SpeakBtn").PerformClick()
            Dim recorded = Editor(toolkit).Text
            Assert.Contains("Agent_Sample.Show()", recorded)
            Assert.Contains("Agent_Sample.Speak(""Hello"")", recorded)

            ' With Record off, the same Speak must leave the editor text exactly as it was.
            Find(Of CheckBox)(Child(Of ScriptForm)(toolkit), "RecordCheckBox").Checked = False
            Find(Of Button)(agent, "SpeakBtn").PerformClick()
            Assert.Equal(recorded, Editor(toolkit).Text)
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub ActorMainWindowShowWritesItsActorLineAndShowsTheActor()
        Dim actFile = NewActorFile("WindowSample")
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            Dim main = Child(Of Form3)(toolkit)
            ' A line typed without its Enter: the recorded line comes on a line of its own.
            Editor(toolkit).Text = "Actor_WindowSample.Hide()"
            Find(Of ListBox)(main, "ActorListBox").SelectedItem = "WindowSample"
            Find(Of Button)(main, "ShowButton").PerformClick()

            ' The Hide line had no line break, so the window adds one before the Show line rather
            ' than joining the two lines. Each line ends in a new line.
            Assert.Equal("Actor_WindowSample.Hide()" & Environment.NewLine & "Actor_WindowSample.Show()" & Environment.NewLine, Editor(toolkit).Text)
            ' The test waits up to 5 seconds for a visible slot form whose actor control is
            ' visible too.
            Assert.True(PumpUntil(Function() Application.OpenForms.OfType(Of ActorSlotForm)().Any(Function(f) f.Visible AndAlso f.ActorControl.Visible), 5000), "the actor was not shown")
        Finally
            CloseToolkit(toolkit)
            ' The actor file is deleted after closing so that later tests do not find it in
            ' ACTORS.
            File.Delete(actFile)
        End Try
    End Sub

    <Fact>
    Public Sub RefreshCharacterListItemsListFilesAddedSinceTheStart()
        Dim toolkit As Actor_Toolkit = Nothing
        Dim actFile As String = Nothing
        Try
            StartToolkit(toolkit)
            ' Both files are created only after the program has started, so they can reach the
            ' lists only through the two refresh items.
            actFile = NewActorFile("RefreshedActor")
            File.WriteAllLines(Path.Combine(AgentCharsFolder, "Refreshed.acs"), {"Name: Refreshed"})

            Item(toolkit, "RefreshCharacterListActorToolStripMenuItem").PerformClick()
            Item(toolkit, "RefreshCharacterListAgentToolStripMenuItem").PerformClick()

            Assert.Contains("RefreshedActor", Find(Of ListBox)(Child(Of Form3)(toolkit), "ActorListBox").Items.Cast(Of String)())
            Assert.Contains("Refreshed", Find(Of ComboBox)(Child(Of Form3Agent)(toolkit), "CharComboBox").Items.Cast(Of String)())
        Finally
            CloseToolkit(toolkit)
            If actFile IsNot Nothing Then File.Delete(actFile)
        End Try
    End Sub

    <Fact>
    Public Sub DecompilerOpenListsTheChosenActorsNameAndActions()
        Dim actFile = Path.Combine(NewTempFolder(), "Sample.act")
        ' Each entry of the Actions line becomes its own list item. "1, 2, 31, 32" gives Action 1,
        ' Action 2, Action 31 and Action 32, after a first item holding the Name line as written.
        File.WriteAllLines(actFile, {"Name: Decompiled Sample", "Actions: 1, 2, 31, 32"})
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            OpenTool(toolkit, "Decompiler")
            Dim decompiler = Child(Of Form1)(toolkit)
            Assert.Empty(ClosingDialogs(Sub() Find(Of Button)(decompiler, "OpenButton").PerformClick(), fileName:=actFile))

            Dim items = Find(Of ListBox)(decompiler, "ListBox1").Items.Cast(Of String)().ToArray()
            Assert.Equal({"Name: Decompiled Sample", "Action 1", "Action 2", "Action 31", "Action 32"}, items)
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub AgentPropertiesViewerRefusesAFileThatIsNoCharacterAndShowsACharactersBalloon()
        Dim folder = NewTempFolder()
        Dim notAChar = Path.Combine(folder, "notachar.acs")
        ' The first file holds the 256 byte values 0 through 255 in order, not the text lines of a
        ' character file, and must be refused.
        File.WriteAllBytes(notAChar, Enumerable.Range(0, 256).Select(Function(b) CByte(b)).ToArray())
        Dim balloonChar = Path.Combine(folder, "Balloon.acs")
        File.WriteAllLines(balloonChar, {"Name: Balloon", "BalloonBackColor: &H00FF0000", "BalloonBorderColor: &H000000FF", "BalloonForeColor: &H0000FF00",
                                         "BalloonFontName: DejaVu Serif", "BalloonFontSize: 14", "BalloonFontBold: True", "BalloonFontUnderline: True"})
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            ' The tool's name is passed with its inner spaces and trailing 1 exactly as it stands
            ' in the tools list.
            OpenTool(toolkit, "Properties Viewer             1")
            Dim viewer = Child(Of AgentPreviewForm)(toolkit)
            Dim openButton = Find(Of Button)(viewer, "OpenACSButton")
            ' Refusing the file raises exactly one dialog, captioned "Properties Viewer", and the
            ' name box stays empty.
            Assert.Equal({"Properties Viewer"}, ClosingDialogs(Sub() openButton.PerformClick(), fileName:=notAChar))
            Assert.Equal("", Find(Of TextBox)(viewer, "NameTextbox").Text)

            Assert.Empty(ClosingDialogs(Sub() openButton.PerformClick(), fileName:=balloonChar))
            Assert.Equal("Balloon", Find(Of TextBox)(viewer, "NameTextbox").Text)
            Dim label = Find(Of Control)(viewer, "BalloonLabel")
            ' Colors are compared through ToArgb, so a named Color and one built from numbers are
            ' equal when their values match.
            Assert.Equal(Color.Blue.ToArgb(), label.BackColor.ToArgb())
            Assert.Equal(Color.Lime.ToArgb(), label.ForeColor.ToArgb())
            Assert.Equal(Color.Red.ToArgb(), Find(Of FrontierUtopia.FrontierRgnwndControl)(viewer, "FrontierRgnwndControl1").BalloonBorderColor.ToArgb())
            ' Font name, size and style are compared as one tuple. OriginalFontName is the name
            ' asked for, even if the system substitutes another font.
            Assert.Equal(("DejaVu Serif", 14.0F, FontStyle.Bold Or FontStyle.Underline), (label.Font.OriginalFontName, label.Font.Size, label.Font.Style))
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub OpenCharsFolderHandsTheCharactersFolderToXdgOpen()
        ' explorer.exe in the current folder, where the README's start finds it, and an xdg-open
        ' first on PATH that writes down the folder it was given.
        Dim bin = NewTempFolder()
        Dim opened = Path.Combine(bin, "opened")
        ' The script changes into the folder it is given and writes the resolved path, so the
        ' check compares absolute paths. chmod makes the script runnable.
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "cd ""$1"" && pwd > '" & opened & "'" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(bin, "xdg-open") & """").WaitForExit(5000)
        Dim path0 = Environment.GetEnvironmentVariable("PATH")
        ' bin goes first on PATH so this xdg-open is found before any installed one. PATH is
        ' restored in Finally.
        Environment.SetEnvironmentVariable("PATH", bin & Path.PathSeparator & path0)
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            ' explorer.exe is copied into the current folder only after the program has started.
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "explorer.exe"), "explorer.exe")
            Assert.Empty(ClosingDialogs(Sub() Item(toolkit, "OpenCHARSFolderToolStripMenuItem").PerformClick()))

            ' The file may exist before its text is written, so the test waits until it is not
            ' empty.
            Assert.True(PumpUntil(Function() File.Exists(opened) AndAlso File.ReadAllText(opened) <> "", 15000), "xdg-open was not given a folder")
            ' Trim drops the new line that pwd writes after the path.
            Assert.Equal(Path.GetFullPath(AgentCharsFolder), File.ReadAllText(opened).Trim())
        Finally
            Environment.SetEnvironmentVariable("PATH", path0)
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub AgentPropertiesViewerFromTheWelcomeTileOpensACharacterWithAClickOnOpenFile()
        Dim character = Path.Combine(NewTempFolder(), "Tile.acs")
        File.WriteAllLines(character, {"Name: Tile"})
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            Item(toolkit, "WelcomeWindowToolStripMenuItem").PerformClick()
            ' Double-clicking the welcome window's PictureBox8 is what opens the Properties Viewer
            ' found next.
            DoubleClick(Find(Of PictureBox)(Application.OpenForms.OfType(Of StartupWindow)().Single(), "PictureBox8"))
            Dim viewer = Child(Of AgentPreviewForm)(toolkit)
            Dim openButton = Find(Of Button)(viewer, "OpenACSButton")
            ' A click lands on the control in front at that point.
            Assert.Same(openButton, openButton.Parent.GetChildAtPoint(openButton.Location + New Size(openButton.Width \ 2, openButton.Height \ 2)))

            ' The Open button must load the character in one click, with no dialog besides the
            ' file dialog.
            Assert.Empty(ClosingDialogs(Sub() openButton.PerformClick(), fileName:=character))
            Assert.Equal("Tile", Find(Of TextBox)(viewer, "NameTextbox").Text)
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub AgentPropertiesViewerInstallCopiesTheCharacterIntoTheCharactersFolder()
        Dim source = Path.Combine(NewTempFolder(), "Installed.acs")
        File.WriteAllLines(source, {"Name: Installed", "Width: 64", "Height: 64"})
        ' The Install button starts the installer beside the program, here the test host's folder.
        CopyBesideProgram("UCSHACSInstaller.exe")
        Dim toolkit As Actor_Toolkit = Nothing
        Dim target = Path.Combine(AgentCharsFolder, "Installed.acs")
        Try
            StartToolkit(toolkit)
            ' The relative characters folder is resolved against the current folder as it stands
            ' after the program has started.
            target = Path.GetFullPath(target)
            OpenTool(toolkit, "Properties Viewer             1")
            ' The viewer installs the character that the program opened it with (an .acs on its command line).
            Dim viewer = Child(Of AgentPreviewForm)(toolkit)
            viewer.LoadPreviewCharacter(source)
            ' Button2 asks before installing, and Yes answers that single dialog, captioned
            ' Install Character.
            Assert.Equal({"Install Character"}, ClosingDialogs(Sub() Find(Of Button)(viewer, "Button2").PerformClick(), DialogResult.Yes))

            ' Read once whole: the installer's copy is there before its text is.
            Assert.True(PumpUntil(Function() File.Exists(target) AndAlso File.ReadAllText(target) = File.ReadAllText(source), 15000), "the installer did not copy the character")
        Finally
            CloseToolkit(toolkit)
            ' The installer that the program started waits on its own message box.
            For Each id In OwnRuns("UCSHACSInstaller.exe").Keys
                Process.GetProcessById(id).Kill()
            Next
        End Try
    End Sub

    <Fact>
    Public Sub AChangeInTheEditorLeavesABackupInTheRecoveryFolder()
        Dim recoveryFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "SELNENEX", "Recovery")
        ' A GUID in the marker keeps this backup apart from any other file already in the shared
        ' Recovery folder.
        Dim marker = "Actor_Backup.Speak(""" & Guid.NewGuid().ToString("N") & """)"
        Dim backup As String = Nothing
        ' findBackup returns False while the folder is missing. Otherwise it keeps the first file
        ' holding the marker, so Finally can delete it.
        Dim findBackup = Function()
                             If Not Directory.Exists(recoveryFolder) Then Return False
                             backup = Directory.GetFiles(recoveryFolder).FirstOrDefault(Function(f) File.ReadAllText(f).Contains(marker))
                             Return backup IsNot Nothing
                         End Function
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            Editor(toolkit).Text = marker
            ' The backup need not exist at once, so the test waits up to 15 seconds for one.
            Assert.True(PumpUntil(findBackup, 15000), "no backup holds the edited text")
        Finally
            CloseToolkit(toolkit)
            If backup IsNot Nothing Then File.Delete(backup)
        End Try
    End Sub
End Class
