Imports System.IO
Imports SELNENEX

' Playing scripts as the user does: the script typed into the Script window of a main window
' started as the program starts it, played with Play Script, stopped with Stop Script, or the Tour.
Public Class PlayingTests
    Implements IDisposable

    Private Const ActorAlias As String = "PlayingActor"
    Private Const A As String = "Actor_" & ActorAlias & "."
    Private ReadOnly _actorFile As String = Path.Combine(Application.StartupPath, "ACTORS", ActorAlias & ".act")
    Private ReadOnly _copied As New List(Of String)
    Private _toolkit As Actor_Toolkit

    Public Sub New()
        Directory.CreateDirectory(Path.GetDirectoryName(_actorFile))
        File.WriteAllLines(_actorFile, {"Name: Playing Actor", "Actions: 1, 2, 3", "Width: 100", "Height: 80"})
        StartToolkit(_toolkit)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseToolkit(_toolkit)
        For Each id In Backdrops().Concat(CylaLiaRuns().Keys)
            Try
                Process.GetProcessById(id).Kill()
            Catch
            End Try
        Next
        File.Delete(_actorFile)
        _copied.ForEach(AddressOf File.Delete)
    End Sub

    ''' <summary>
    ''' Types the script into the Script window, clicks the Play Script item and pumps until done
    ''' holds; returns the captions of the message boxes met, their texts added to messages.
    ''' </summary>
    Private Function Play(script As String, done As Func(Of Boolean), Optional messages As List(Of String) = Nothing, Optional playItem As String = "BtnPlayScript") As List(Of String)
        Editor(_toolkit).Text = script
        Return ClosingDialogs(Sub()
                                  Item(_toolkit, playItem).PerformClick()
                                  Assert.True(PumpUntil(done, 20000), "the script did not get there")
                              End Sub, messages:=messages)
    End Function

    Private Shared Function Slot() As ActorSlotForm
        Return Application.OpenForms.OfType(Of ActorSlotForm)().SingleOrDefault()
    End Function

    ''' <summary>True while an actor's speech balloon (a window of the actor control) shows the text.</summary>
    Private Shared Function BalloonShows(text As String) As Boolean
        Return Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Visible AndAlso f.Controls.OfType(Of Label)().Any(Function(l) l.Text = text))
    End Function

    ''' <summary>The Agent character Sample in the characters folder of the current folder.</summary>
    Private Shared Sub AddAgentCharacter()
        File.WriteAllLines(Path.Combine("C:\Windows\msagent", "chars", "Sample.acs"), {"Name: Sample Agent", "Width: 64", "Height: 64"})
    End Sub

    ''' <summary>Copies a file of the program's build output beside the program where it is missing.</summary>
    Private Sub CopyBesideProgram(name As String, Optional target As String = Nothing)
        If ToolkitSupport.CopyBesideProgram(name, target) Then _copied.Add(Path.Combine(Application.StartupPath, If(target, name)))
    End Sub

    ''' <summary>
    ''' CylaLia beside the program as the README's start sets it up: the real assembly as
    ''' CylaLia.real.exe, the launcher as CylaLia.exe and a copy of mono named CylaLia, so that its
    ''' effects run as processes named CylaLia. The other libraries it needs are there already.
    ''' </summary>
    Private Sub SetUpCylaLia()
        CopyBesideProgram("CylaLia.exe", "CylaLia.real.exe")
        CopyBesideProgram("CylaLiaLauncher.exe", "CylaLia.exe")
        CopyBesideProgram(CylaLiaRuntime(), "CylaLia")
        CopyBesideProgram("System.Resources.Extensions.dll")
    End Sub

    ''' <summary>The arguments of each CylaLia.exe run (the launcher) that this process started.</summary>
    Private Shared Function CylaLiaRuns() As Dictionary(Of Integer, String)
        Return OwnRuns("CylaLia.exe")
    End Function

    ''' <summary>The backdrops running now: the real CylaLia that a launcher started with -backgroundcolor.</summary>
    Private Shared Function Backdrops() As List(Of Integer)
        Return Runs("CylaLia.real.exe", CylaLiaRuns().Keys).Where(Function(r) r.Value.StartsWith("-backgroundcolor")).Select(Function(r) r.Key).ToList()
    End Function

    ''' <summary>Adds the arguments of the CylaLia runs going now to seen; True once one had these.</summary>
    Private Shared Function Sees(seen As HashSet(Of String), args As String) As Boolean
        seen.UnionWith(CylaLiaRuns().Values)
        Return seen.Contains(args)
    End Function

    <Fact>
    Public Sub AnActorScriptPlaysToItsEnd()
        Assert.Empty(Play(String.Join(vbLf, {A & "Show()", A & "Speak(""Hello"", 300)", A & "MoveTo(120, 90, 200)", A & "Hide()"}),
                          Function() Slot() IsNot Nothing AndAlso Slot().Location = New Point(120, 90) AndAlso Not Slot().ActorControl.Visible))
    End Sub

    <Fact>
    Public Sub ShowFollowedByItsMoveToAppearsInPlace()
        ' A first run loads the actor; its Show ends soon after.
        Play(A & "Show()", Function() Slot() IsNot Nothing AndAlso Slot().Visible)
        PumpUntil(Function() False, 500)
        Dim shown = Slot()
        Dim firstSeenAt As Point? = Nothing
        AddHandler shown.VisibleChanged, Sub() If shown.Visible AndAlso firstSeenAt Is Nothing Then firstSeenAt = shown.Location

        Play(A & "Show()" & vbLf & A & "MoveTo(300, 200)", Function() firstSeenAt.HasValue AndAlso shown.Location = New Point(300, 200))
        Assert.Equal(New Point(300, 200), firstSeenAt.Value)
    End Sub

    <Fact>
    Public Sub AgentLinesPlay()
        AddAgentCharacter()
        Assert.Empty(Play("Agent_Sample.Show()" & vbLf & "Agent_Sample.MoveTo(210, 160)",
                          Function() Application.OpenForms.Cast(Of Form)().Any(
                              Function(f) f.GetType().Name = "CharacterWindow" AndAlso f.Visible AndAlso f.Location = New Point(210, 160))))
    End Sub

    <Fact>
    Public Sub ScreenSoundBackgroundAndEffectLinesPlay()
        SetUpCylaLia()
        Dim sound = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sounds", "APPLAUSE.wav")
        Dim tinted = Function() Application.OpenForms.OfType(Of ScreenTintWindow)().Any()
        Dim wasTinted = False, backdropRan = False
        Dim seen As New HashSet(Of String)
        Dim dialogs = Play(String.Join(vbLf, {"ScreenEffect.Tint(""Red"", 120, 0)", "SoundEffect.Play(""" & sound & """)", "Background.Color(""Navy"")",
                                             "SELNENEX.Effect(""flash"", 300, True)", "Background.Clear()", "ScreenEffect.ClearTint()"}),
                           Function()
                               wasTinted = wasTinted OrElse tinted()
                               backdropRan = backdropRan OrElse Backdrops().Any()
                               Return Sees(seen, "-clearbackground") AndAlso Not tinted()
                           End Function)
        Assert.Empty(dialogs)
        Assert.True(wasTinted, "no tint showed")
        Assert.Equal({"-backgroundcolor Navy", "-clearbackground", "-flash -300"}, seen.OrderBy(Function(s) s))
        Assert.True(backdropRan, "no backdrop ran")
        Assert.True(PumpUntil(Function() Not Backdrops().Any(), 10000), "Background.Clear() did not end the backdrop")
    End Sub

    <Fact>
    Public Sub AMissingSoundFileStopsTheRunWithAScriptErrorNamingIt()
        Dim messages As New List(Of String)
        Dim dialogs = Play(String.Join(vbLf, {"SELNENEX.SetVar(""n"", ""1"")", "SoundEffect.Play(""Sounds/NOPE.wav"")", "ScreenEffect.Tint(""Red"", 120, 0)"}),
                           Function() messages.Any(), messages)
        Assert.Equal({"Script error"}, dialogs)
        Assert.Contains("Sounds/NOPE.wav", messages.Single())
        ' The program goes on (a failure on the sound player's thread would end it), and the line
        ' after the sound never plays.
        PumpUntil(Function() False, 1000)
        Assert.Empty(Application.OpenForms.OfType(Of ScreenTintWindow)())
    End Sub

    <Fact>
    Public Sub AScriptWithALineNoCommandKnowsIsRefusedWithAScriptError()
        Dim messages As New List(Of String)
        Assert.Equal({"Script error"}, Play(A & "Show()" & vbLf & A & "Dance()", Function() messages.Any(), messages))
        Assert.Contains(ActorAlias & ".Dance()", messages.Single())
        PumpUntil(Function() False, 500)
        Assert.Null(Slot())
    End Sub

    <Fact>
    Public Sub StopScriptEndsARunAtOnce()
        Play(String.Join(vbLf, {A & "Show()", A & "Speak(""Long"", 1000)", A & "MoveTo(300, 200)"}), Function() BalloonShows("Long"), playItem:="PlayScriptToolStripMenuItem")
        Item(_toolkit, "BtnStopScript").PerformClick()
        PumpUntil(Function() False, 2000)
        Assert.NotEqual(New Point(300, 200), Slot().Location)
    End Sub

    <Fact>
    Public Sub StopScriptWhileNothingPlaysLeavesTheNextAgentRequestWaitedFor()
        AddAgentCharacter()
        Dim script = String.Join(vbLf, {"Agent_Sample.MoveTo(210, 160, 2000)", A & "Show()", A & "Speak(""After the move"", 300)"})
        Play(script, Function() BalloonShows("After the move"))
        PumpUntil(Function() Not BalloonShows("After the move"), 5000)
        Item(_toolkit, "BtnStopScript").PerformClick()
        Dim played = Stopwatch.StartNew()
        Assert.Empty(Play(script, Function() BalloonShows("After the move")))
        Assert.True(played.ElapsedMilliseconds >= 2000, "the actor line ran before the Agent request ended")
    End Sub

    <Fact>
    Public Sub StopScriptEndsARunningBackdrop()
        SetUpCylaLia()
        Play("Background.Color(""Navy"")", Function() Backdrops().Any())
        Item(_toolkit, "StopScriptToolStripMenuItem").PerformClick()
        Assert.True(PumpUntil(Function() Not Backdrops().Any(), 10000), "Stop Script did not end the backdrop")
    End Sub

    <Fact>
    Public Sub StopScriptDuringADelayedStartMeansTheScriptNeverStarts()
        Dim settings = ProgramSettings()
        Dim enabled = settings("DelayScriptStartEnabled"), seconds = settings("DelayScriptStartSeconds")
        settings("DelayScriptStartEnabled") = True
        settings("DelayScriptStartSeconds") = 1
        Try
            Editor(_toolkit).Text = A & "Show()"
            Assert.Empty(ClosingDialogs(Sub()
                                            For Each stopItem In {"BtnStopScript", "StopScriptToolStripMenuItem"}
                                                Item(_toolkit, "BtnPlayScript").PerformClick()
                                                Item(_toolkit, stopItem).PerformClick()
                                                PumpUntil(Function() False, 1500)
                                                Assert.Null(Slot())
                                            Next
                                        End Sub))
        Finally
            settings("DelayScriptStartEnabled") = enabled
            settings("DelayScriptStartSeconds") = seconds
        End Try
    End Sub

    <Fact>
    Public Sub NothingIsRecordedWhileAScriptPlays()
        Find(Of CheckBox)(Child(Of ScriptForm)(_toolkit), "RecordCheckBox").Checked = True
        Play(A & "Show()" & vbLf & A & "Speak(""Long"", 8000)", Function() BalloonShows("Long"))
        Dim script = Editor(_toolkit).Text
        Dim main = Child(Of Form3)(_toolkit)
        Find(Of ListBox)(main, "ActorListBox").SelectedItem = ActorAlias
        Find(Of Button)(main, "ShowButton").PerformClick()
        Assert.Equal(script, Editor(_toolkit).Text)
    End Sub

    <Fact>
    Public Sub TourPlaysTourAtsFromBesideTheProgramToItsEnd()
        CopyBesideProgram("TOUR.ATS")
        SetUpCylaLia()
        ' The tour's sound is named from the current folder, the program's own in the README's start.
        Directory.CreateDirectory("Sounds")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sounds", "APPLAUSE.wav"), Path.Combine("Sounds", "APPLAUSE.wav"))
        Dim seen As New HashSet(Of String)
        Dim backdropRan = False
        Assert.Empty(ClosingDialogs(Sub()
                                        Item(_toolkit, "ToolStripButton2").PerformClick()
                                        Assert.True(PumpUntil(Function()
                                                                  backdropRan = backdropRan OrElse Backdrops().Any()
                                                                  Return Sees(seen, "-clearbackground")
                                                              End Function, 30000), "the tour did not reach its end")
                                    End Sub))
        Assert.Equal(File.ReadAllText(Path.Combine(Application.StartupPath, "TOUR.ATS")), Editor(_toolkit).Text)
        Assert.Equal({"-backgroundcolor Navy", "-clearbackground", "-confetti -3000"}, seen.OrderBy(Function(s) s))
        Assert.True(backdropRan, "no backdrop ran")
        Assert.True(PumpUntil(Function() Not Backdrops().Any(), 10000), "the tour's end did not end its backdrop")
    End Sub

    ''' <summary>The snippet that the Agent window's Insert SELNENEX Function menu puts into its Speak box.</summary>
    Private Function Snippet(title As String) As String
        Dim box = Find(Of TextBox)(Child(Of Form3Agent)(_toolkit), "TextBox1")
        Dim functions = box.ContextMenuStrip.Items.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = "Insert SELNENEX Function")
        box.Text = ""
        functions.DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = title).PerformClick()
        Return box.Text
    End Function

    <Fact>
    Public Sub InsertedSelnenexFunctionsExpandWithAScriptsVariableAndTheirCharacters()
        AddAgentCharacter()
        File.WriteAllText("C:\test.txt", "read from a file")
        ' Each snippet spoken by the actor in a line of its own, its quotes doubled as in any Speak.
        Dim titles = {"Math", "If / Condition", "Number Variable", "Read File", "Agent Property", "Actor Property"}
        Dim lines = titles.Select(Function(t) A & "Speak(""" & Snippet(t).Replace("""", """""") & """, 300)").ToList()
        Dim said As New List(Of String)
        Play(String.Join(vbLf, {"SELNENEX.SetVar(""score"", ""75"")", "Agent_Sample.Show()", A & "Show()"}.Concat(lines).Concat({A & "Hide()"})),
             Function()
                 said.AddRange(Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).SelectMany(Function(f) f.Controls.OfType(Of Label)()).
                                   Select(Function(l) l.Text).Where(Function(t) t <> "" AndAlso Not said.Contains(t)).ToList())
                 Return Slot() IsNot Nothing AndAlso Not Slot().ActorControl.Visible
             End Function)
        Assert.Equal({"11", "Passed!", "75", "read from a file", "Sample Agent", "Playing Actor"}, said)
    End Sub

    ''' <summary>What the Agent characters on screen say (the stand-in's window keeps it in _text).</summary>
    Private Shared Function AgentSays() As List(Of String)
        Return Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "CharacterWindow" AndAlso f.Visible).
            Select(Function(f) CStr(f.GetType().GetField("_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f))).ToList()
    End Function

    <Fact>
    Public Sub ARecordedAgentSpeakLineHoldingChooseSpeaksOneOfTheChoices()
        AddAgentCharacter()
        Dim agent = Child(Of Form3Agent)(_toolkit)
        Find(Of Button)(agent, "RefreshCharComboBtn").PerformClick()
        Find(Of ComboBox)(agent, "CharComboBox").SelectedItem = "Sample"

        ' Read as it is said: the Agent window waits for each request in a loop of its own.
        Dim spoken As New List(Of String)
        Using t As New Timer() With {.Interval = 20}
            AddHandler t.Tick, Sub() spoken.AddRange(AgentSays().Where(Function(x) x IsNot Nothing AndAlso Not spoken.Contains(x)))
            t.Start()
            ' Live, and then played: a Choose whose first option is left empty, the menu's snippet, and
            ' a Choose whose first option starts with a comma.
            For Each line In {"It is a SELNENEX.Choose("""",""really "",""very "")nice day", "Pick " & Snippet("Random Choice"),
                              "Hi SELNENEX.Choose("", my friend"",""!"") ok"}
                Find(Of TextBox)(agent, "TextBox1").Text = line
                Find(Of Button)(agent, "SpeakBtn").PerformClick()
                Assert.True(PumpUntil(Function() AgentSays().All(Function(x) x Is Nothing), 10000), "the character went on speaking")
            Next
            Dim live = spoken.ToList()
            spoken.Clear()
            Play(Editor(_toolkit).Text, Function() spoken.Count = 3)
            For Each said In {live, spoken}
                Assert.Contains(said(0), {"It is a nice day", "It is a really nice day", "It is a very nice day"})
                Assert.Contains(said(1), {"Pick Hello!", "Pick Hi!", "Pick Howdy!"})
                Assert.Contains(said(2), {"Hi , my friend ok", "Hi ! ok"})
            Next
        End Using
    End Sub
End Class

' The command line as the shell passes it, to SELNENEX.exe started as its own process.
Public Class CommandLineTests

    <Fact>
    Public Sub AnAtsFilePlaysAtStartAndWithEditIsOnlyOpened()
        Dim folder = NewTempFolder()
        Directory.CreateDirectory(Path.Combine(folder, "msagent"))
        Directory.CreateDirectory(Path.Combine(folder, "C:\Windows\msagent", "chars"))
        ' The script's one line starts a shell script that leaves a file: there only when it played.
        Dim played = Path.Combine(folder, "played")
        Dim marker = Path.Combine(folder, "mark.sh")
        File.WriteAllText(marker, "#!/bin/sh" & vbLf & "touch '" & played & "'" & vbLf)
        Process.Start("chmod", "+x """ & marker & """").WaitForExit(5000)
        Dim script = "SELNENEX.StartProcess(""" & marker & """)"
        Dim ats = Path.Combine(folder, "marker.ats")
        File.WriteAllText(ats, script)

        For Each edit In {True, False}
            Dim home = NewTempFolder()
            Dim recovery = Path.Combine(home, ".config", "SELNENEX", "Recovery")
            Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SELNENEX.exe") & """ " &
                                            If(edit, "/edit ", "") & """" & ats & """") With {.UseShellExecute = False, .WorkingDirectory = folder}
            psi.EnvironmentVariables("HOME") = home
            Using selnenex = Process.Start(psi)
                Try
                    ' Both ways the script is loaded: the Script window's recovery backup holds it.
                    Assert.True(PumpUntil(Function() Directory.Exists(recovery) AndAlso Directory.GetFiles(recovery).Any(Function(f) File.ReadAllText(f) = script), 30000),
                                "the script was not loaded")
                    Assert.Equal(Not edit, PumpUntil(Function() File.Exists(played), If(edit, 1000, 30000)))
                Finally
                    selnenex.Kill()
                End Try
            End Using
        Next
    End Sub
End Class
