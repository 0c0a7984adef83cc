Imports System.IO
Imports System.Reflection
Imports SELNENEX

' The tools of the main window's tools list and toolbar as the user opens them: Background, Screen
' Effects, Sound Effects, Modules, Settings and the Desktop Actor; and the Agent window's Show and
' Tell and a dragged character recorded as MoveTo.
Public Class ToolsTests

    <Fact>
    Public Sub BackgroundWindowAddsTheChosenImagesLine()
        ' The image sits alone in its folder: the dialog shows the current folder, not that one.
        Dim image = Path.Combine(NewTempFolder(), "backdrop.png")
        ' A real 4×4 PNG is written so that the Background window has a loadable image to pick.
        ' Its full path is what ends up quoted in the script line.
        Using bmp As New Bitmap(4, 4)
            bmp.Save(image, Imaging.ImageFormat.Png)
        End Using
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            OpenTool(toolkit, "Background")
            Dim background = Child(Of Background)(toolkit)
            ' fileName answers the open dialog with the image path. Assert.Empty expects no other
            ' dialog, such as an error message, to come up when the image is opened.
            Assert.Empty(ClosingDialogs(Sub() Find(Of Button)(background, "OpenImgButton").PerformClick(), fileName:=image))
            ' The editor text is set after the image is chosen and before either add button. Both
            ' lines are therefore placed relative to this one existing line.
            Editor(toolkit).Text = "Actor_A.Show()" & Environment.NewLine
            Find(Of Button)(background, "AddToBeginningBtn").PerformClick()
            Find(Of Button)(background, "addToCurrentPstnBtn").PerformClick()

            Dim line = "Background.Image(""" & image & """)" & Environment.NewLine
            ' The beginning button puts its line before the existing "Actor_A.Show()" line, and
            ' the current-position button puts its line after it. The result is image line, Show
            ' line, image line.
            Assert.Equal(line & "Actor_A.Show()" & Environment.NewLine & line, Editor(toolkit).Text)
        Finally
            ' CloseToolkit runs in Finally so that a failed assertion still closes the main window
            ' rather than leaving it open for the next test.
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub ScreenEffectsWindowAddsATintLineWhileRecordIsOn()
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            ' Below Windows version 6 the window first warns; Mono gives the kernel's version.
            ClosingDialogs(Sub() OpenTool(toolkit, "Screen Effects"))
            ' Record is turned on before the effects window adds its line. The test ties the tint
            ' line to this box being checked.
            Find(Of CheckBox)(Child(Of ScriptForm)(toolkit), "RecordCheckBox").Checked = True
            Dim effects = Child(Of ScreenEffects)(toolkit)
            ' The milliseconds box takes 1500, which reappears as the second argument of the
            ' expected Effect call.
            Find(Of TextBox)(effects, "TintTextboxMS").Text = "1500"
            ' Any dialog raised by the add button is closed and returned, and Assert.Empty expects
            ' none.
            Assert.Empty(ClosingDialogs(Sub() Find(Of Button)(effects, "TintAddToScriptBtn").PerformClick()))

            Assert.Equal("SELNENEX.Effect(""tint:#0000FF"", 1500)" & Environment.NewLine, Editor(toolkit).Text)
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub SoundEffectsTadaPlaysWithoutAMessageAndAddsItsLine()
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            ' Media\tada.wav is read from the current folder, as in the README's start.
            Directory.CreateDirectory("Media")
            ' The file is copied from the test's output folder into the current folder's Media
            ' folder because the window reads it by that relative path. The expected line holds
            ' the same relative path.
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Media", "tada.wav"), Path.Combine("Media", "tada.wav"))
            OpenTool(toolkit, "Sound Effects")
            Dim sounds = Child(Of SoundEffects)(toolkit)
            Assert.Empty(ClosingDialogs(Sub() Find(Of Button)(sounds, "Button3").PerformClick()))
            Assert.Empty(ClosingDialogs(Sub() Find(Of Button)(sounds, "Button2").PerformClick()))

            ' Neither click may open a dialog, and the editor ends holding only the one Play line.
            Assert.Equal("SoundEffect.Play(""" & Path.Combine("Media", "tada.wav") & """)" & Environment.NewLine, Editor(toolkit).Text)
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub AVbsModuleWritesItsLinesIntoTheScript()
        ' A GUID in the module name keeps it apart from modules already in the user's Modules
        ' folder, so the Single lookup in the list matches exactly this one.
        Dim name = "ToolsTest" & Guid.NewGuid().ToString("N")
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "SELNENEX", "Modules", name)
        Directory.CreateDirectory(folder)
        ' desc.txt describes the module in "Key: value" lines. Its Location names module.vbs in
        ' the same folder as the script to run.
        File.WriteAllLines(Path.Combine(folder, "desc.txt"), {"Name: " & name, "Developer: Tests", "Version: 1.0", "Description: Writes two lines", "Location: module.vbs"})
        ' The script creates the file named by its first argument and writes two lines, prefixing
        ' the first with its second argument. The expected text shows that second argument is
        ' Agent_AGENT, giving Agent_AGENT.Speak("From a module").
        File.WriteAllLines(Path.Combine(folder, "module.vbs"), {
            "Dim fso, f",
            "Set fso = CreateObject(""Scripting.FileSystemObject"")",
            "Set f = fso.CreateTextFile(WScript.Arguments(0), True)",
            "f.WriteLine WScript.Arguments(1) & "".Speak(""""From a module"""")""",
            "f.WriteLine ""SELNENEX.SetVar(""""n"""", """"5"""")""",
            "f.Close"})
        ' wscript.exe is started by its bare name and found on PATH, as the README's start sets it.
        Dim path0 = Environment.GetEnvironmentVariable("PATH")
        ' The hostbin folder goes in front of the saved PATH so its wscript.exe is found first.
        ' The saved value is put back in Finally.
        Environment.SetEnvironmentVariable("PATH", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "hostbin") & Path.PathSeparator & path0)
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            OpenTool(toolkit, "Modules")
            Dim modules = Find(Of ListView)(Child(Of ModuleList)(toolkit), "ListView1")
            ' Selecting the item before the double-click decides which module the list runs.
            modules.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = name).Selected = True
            Assert.Empty(ClosingDialogs(Sub() DoubleClick(modules)))

            Assert.Equal("Agent_AGENT.Speak(""From a module"")" & Environment.NewLine & "SELNENEX.SetVar(""n"", ""5"")" & Environment.NewLine, Editor(toolkit).Text)
        Finally
            Environment.SetEnvironmentVariable("PATH", path0)
            ' The module folder is removed recursively even when the test fails, since it lives in
            ' the real application-data folder rather than a temporary one.
            Directory.Delete(folder, True)
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub DesktopActorShowsTheActorChosenInItsFileDialog()
        Dim actFile = Path.Combine(NewTempFolder(), "Pet.act")
        ' The Name line of this .act file is what the pet's actor control must report as its
        ' CharacterName.
        File.WriteAllLines(actFile, {"Name: Pet Sample", "Actions: 1, 2", "Width: 80", "Height: 80"})
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            ' Opening the tool brings up a file dialog at once. fileName answers it with the .act
            ' file, and no further dialog may follow.
            Assert.Empty(ClosingDialogs(Sub() OpenTool(toolkit, "Desktop Actor"), fileName:=actFile))

            ' Single also checks that exactly one pet window is open.
            Dim pet = Application.OpenForms.OfType(Of PetForm)().Single()
            Assert.True(pet.Visible)
            Assert.Equal("Pet Sample", Find(Of FrontierUtopia.FrontierActorControl)(pet, "FrontierActorControl1").CharacterName)
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub SettingsWindowSavesAValueTypedIntoItsGrid()
        ' The current stored value is kept so that Finally can write it back and save, leaving the
        ' user's settings as they were.
        Dim settings = ProgramSettings()
        Dim before = settings("SpeakboxDefaultText")
        ' A GUID makes the typed value differ from whatever was stored before, so the final
        ' comparison cannot pass on an old value.
        Dim typed = "Typed " & Guid.NewGuid().ToString("N")
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            OpenTool(toolkit, "Settings")
            Dim window = Child(Of SettingsDialogbox)(toolkit)
            Dim grid = Find(Of PropertyGrid)(window, "PropertyGrid1")
            Dim root = grid.SelectedGridItem
            ' Climbing from the selected item to the root lets the search below cover every
            ' category, not only the selected item's own.
            While root.Parent IsNot Nothing
                root = root.Parent
            End While
            ' items flattens the grid tree depth-first, so each item is followed by everything
            ' under it. The lambda calls itself through the captured variable.
            Dim items As Func(Of GridItem, IEnumerable(Of GridItem)) = Function(g) g.GridItems.Cast(Of GridItem)().SelectMany(Function(i) {i}.Concat(items(i)))
            grid.SelectedGridItem = items(root).Single(Function(i) i.Label = "SpeakboxDefaultText")
            ' The value is typed into the grid's text box and entered with the Enter key.
            Dim controls As Func(Of Control, IEnumerable(Of Control)) = Function(c) c.Controls.Cast(Of Control)().SelectMany(Function(i) {i}.Concat(controls(i)))
            ' Single expects exactly one TextBox among all nested controls of the grid, which is
            ' its value editor once an item is selected.
            Dim box = controls(grid).OfType(Of TextBox)().Single()
            box.Text = typed
            ' &H100 is the Win32 WM_KEYDOWN message. With Keys.Enter as its wParam, the text box
            ' handles it as a real Enter press and commits the typed value.
            box.PreProcessMessage(Message.Create(box.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero))
            window.Close()

            ' A fresh instance of the settings class reads the stored settings rather than the
            ' in-memory object. The check therefore only passes if the value was saved by the time
            ' the window closed.
            Assert.Equal(typed, DirectCast(Activator.CreateInstance(settings.GetType()), Configuration.ApplicationSettingsBase)("SpeakboxDefaultText"))
        Finally
            settings("SpeakboxDefaultText") = before
            settings.Save()
            CloseToolkit(toolkit)
        End Try
    End Sub

    ''' <summary>The Agent stand-in's character windows that are on screen.</summary>
    Private Shared Function CharacterWindows() As List(Of Form)
        ' Matching on the type's name finds the character windows without referencing their type.
        ' Hidden ones are left out, so a character that has been hidden no longer counts.
        Return Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "CharacterWindow" AndAlso f.Visible).ToList()
    End Function

    <Fact>
    Public Sub AgentShowAndTellShowsEveryListedCharacterInTurn()
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            For Each name In {"Alpha", "Beta"}
                ' Two character files are written with three animations each, and the refresh
                ' button then loads them into the character box.
                File.WriteAllLines(Path.Combine("C:\Windows\msagent", "chars", name & ".acs"), {"Name: " & name, "Width: 64", "Height: 64", "Animations: Wave, Greet, Bow"})
            Next
            Dim agent = Child(Of Form3Agent)(toolkit)
            Find(Of Button)(agent, "RefreshCharComboBtn").PerformClick()
            ' The character on screen while the tour runs, as the character box names it.
            Dim shown As New List(Of String)
            ' Every 50 ms the timer notes the character box's text whenever exactly one character
            ' window is visible, adding each name only once. The list thus records the order in
            ' which characters were on screen alone.
            Using t As New Timer() With {.Interval = 50}
                AddHandler t.Tick, Sub()
                                       Dim text = Find(Of ComboBox)(agent, "CharComboBox").Text
                                       If CharacterWindows().Count = 1 AndAlso Not shown.Contains(text) Then shown.Add(text)
                                   End Sub
                t.Start()
                Find(Of Button)(agent, "ShowTellBtn").PerformClick()
            End Using

            Assert.Equal({"Alpha", "Beta"}, shown)
            ' After the tour, no character window may remain visible.
            Assert.Empty(CharacterWindows())

            ' A chosen character's tour plays each animation once and speaks its name, to the end
            ' also when another character is picked while it runs.
            Dim box = Find(Of ComboBox)(agent, "CharComboBox")
            box.SelectedItem = "Alpha"
            Find(Of Button)(agent, "Button1").PerformClick()
            Dim requests = 0
            ' _MyAgent is read by reflection because the field is not public. Its RequestComplete
            ' event then counts each finished request.
            Dim server = DirectCast(GetType(Form3Agent).GetField("_MyAgent", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(agent), AgentObjects.Agent)
            AddHandler server.RequestComplete, Sub(r)
                                                   requests += 1
                                                   ' At the third completed request the selection
                                                   ' switches to Beta. The expected total of 6 shows
                                                   ' that Alpha's tour still runs to its end instead of
                                                   ' stopping or switching characters.
                                                   If requests = 3 Then box.SelectedItem = "Beta"
                                               End Sub
            Find(Of Button)(agent, "ShowTellBtn").PerformClick()
            Assert.Equal(6, requests)
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub DraggingAnAgentCharacterWritesItsMoveToWhileRecordIsOn()
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            ' A character file without an animation list is enough here, since the character is
            ' only shown and dragged.
            File.WriteAllLines(Path.Combine("C:\Windows\msagent", "chars", "Sample.acs"), {"Name: Sample", "Width: 64", "Height: 64"})
            Dim agent = Child(Of Form3Agent)(toolkit)
            Find(Of Button)(agent, "RefreshCharComboBtn").PerformClick()
            Find(Of CheckBox)(Child(Of ScriptForm)(toolkit), "RecordCheckBox").Checked = True
            Find(Of ComboBox)(agent, "CharComboBox").SelectedItem = "Sample"
            Find(Of Button)(agent, "Button1").PerformClick()

            ' The left button pressed on the character, the pointer moved, and released.
            Dim character = CharacterWindows().Single()
            ' mouse moves the real cursor to the point, then calls the protected Control handler
            ' by reflection. The event's own coordinates are all zero, so any movement can only
            ' follow Cursor.Position.
            Dim mouse = Sub(handler As String, at As Point)
                            Cursor.Position = at
                            GetType(Control).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(character, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
                        End Sub
            Dim grab = character.Location + New Size(10, 10)
            mouse("OnMouseDown", grab)
            mouse("OnMouseMove", grab + New Size(60, 40))
            mouse("OnMouseUp", grab + New Size(60, 40))

            ' The window moves by the pointer's travel. For example, with the window at 100,100
            ' the grab is at 110,110; the pointer goes to 170,150 and the window ends at 160,140,
            ' which is grab plus 50,30.
            Assert.Equal(grab + New Size(50, 30), character.Location)
            ' The MoveTo line carries the window's final position and comes before the Show line
            ' in the text.
            Assert.Equal($"Agent_Sample.MoveTo({character.Left}, {character.Top})" & Environment.NewLine & "Agent_Sample.Show()" & Environment.NewLine, Editor(toolkit).Text)
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub DecompilerModuleDownloadsInstallsAndStartsTheDecompiler()
        ' The module goes into a new configuration folder; the download stand-in listens on a free
        ' loopback port and is reached as the HTTP proxy, as in the README's start.
        Dim config = NewTempFolder()
        Dim exe = Path.Combine(config, "SELNENEX", "Modules", "MSAgentDecompile", "DecompileMSAgent.exe")
        ' Binding port 0 lets the system pick a free loopback port, which is read and released so
        ' the download server can listen on it.
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        Dim port = DirectCast(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
        ' The server runs under mono with the port as its argument. Its standard output is
        ' redirected so that the first line it prints marks it as listening.
        Dim site = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "site", "DownloadSite.exe") & """ " & port) With {
                                 .UseShellExecute = False, .RedirectStandardOutput = True})
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            ' Wait(15000) returns False if no line arrives within 15 seconds, so the test fails
            ' with the message instead of hanging.
            Assert.True(site.StandardOutput.ReadLineAsync().Wait(15000), "the download stand-in did not start")
            ' XDG_CONFIG_HOME points at the new folder, under which the expected exe path is
            ' built, so the module is absent at the start. http_proxy routes the download to the
            ' local server.
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", config)
            Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port)
            StartToolkit(toolkit)
            ' Yes answers the dialogs. Exactly two are expected, in order: one saying the module
            ' is missing and one saying the download finished.
            Assert.Equal({"Module Not Detected", "Download Complete"}, ClosingDialogs(Sub() OpenTool(toolkit, "Decompiler (Module)"), DialogResult.Yes))

            ' The test pumps for up to 15 seconds until a run of this exe is seen, rather than
            ' expecting it the moment the dialogs close.
            Assert.True(PumpUntil(Function() OwnRuns(exe).Any(), 15000), "the decompiler was not started")
        Finally
            For Each id In OwnRuns(exe).Keys
                Process.GetProcessById(id).Kill()
            Next
            site.Kill()
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("http_proxy", Nothing)
            CloseToolkit(toolkit)
        End Try
    End Sub
End Class
