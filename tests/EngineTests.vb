Imports System.IO
Imports SELNENEX

' The actor stage and the script engine, through ScriptRunner.RunHybrid as the program calls it.
Public Class EngineTests

    Private Const ActorAlias As String = "EngineTestActor"

    Private Shared Function NewStage() As ActorStage
        Dim folder = Path.Combine(Application.StartupPath, "ACTORS")
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, ActorAlias & ".act"),
                          "Name: Engine Test" & vbLf & "Actions: 1, 2, 3" & vbLf & "Width: 100" & vbLf & "Height: 80")
        Return New ActorStage()
    End Function

    Private Shared Function Run(stage As ActorStage, script As String) As ScriptRunner
        Dim runner As New ScriptRunner()
        runner.RunHybrid(stage, Nothing, script)
        Return runner
    End Function

    Private Shared Sub RunToEnd(stage As ActorStage, script As String)
        Dim runner = Run(stage, script)
        Assert.True(PumpUntil(Function() Not runner.IsPlayingBack, 10000), "the script did not end")
    End Sub

    <Fact>
    Public Sub EachActorLineFormParsesToItsCommandAndAnUnknownLineIsRefused()
        Dim cmds = New ScriptParser().Parse(
            "A.Bind(3)" & vbCrLf & "A.Show()" & vbCrLf & "A.Hide()" & vbCrLf &
            "A.Speak(""say """"hi"""""", 2500)" & vbCrLf & "A.Play(7)" & vbCrLf &
            "A.MoveTo(10, 20, 300)" & vbCrLf & "A.SetScale(150)" & vbCrLf & "SELNENEX.SetVar(""x"",""1"")")

        Assert.Equal(3, DirectCast(cmds(0), BindSlotCommand).SlotId)
        Assert.IsType(Of ShowActorCommand)(cmds(1))
        Assert.IsType(Of HideActorCommand)(cmds(2))
        Dim speak = DirectCast(cmds(3), SpeakCommand)
        Assert.Equal("say ""hi""", speak.Text)
        Assert.Equal(2500, speak.DurationMs)
        Assert.Equal(7, DirectCast(cmds(4), PlayActionCommand).ActionId)
        Dim mv = DirectCast(cmds(5), MoveToCommand)
        Assert.Equal({10, 20, 300}, {mv.X, mv.Y, mv.DurationMs})
        Assert.Equal(150, DirectCast(cmds(6), SetScaleCommand).Percent)
        Assert.Equal("SELNENEX.SetVar(""x"",""1"")", DirectCast(cmds(7), SelnenexCommand).Line)
        Assert.All(cmds.Take(7), Sub(c) Assert.Equal("A", c.AliasName))

        Dim ex = Assert.ThrowsAny(Of Exception)(Sub() Run(NewStage(), "Actor_A.Dance()"))
        Assert.Contains("A.Dance()", ex.Message)
    End Sub

    <Fact>
    Public Sub ShortScriptPlaysToItsEnd()
        Dim stage = NewStage()
        Try
            RunToEnd(stage, "Actor_" & ActorAlias & ".Show()" & vbCrLf &
                            "Actor_" & ActorAlias & ".Speak(""Hello"", 300)" & vbCrLf &
                            "Actor_" & ActorAlias & ".MoveTo(120, 90, 200)" & vbCrLf &
                            "Actor_" & ActorAlias & ".Hide()")
            Dim slot = stage.Resolve(ActorAlias)
            Assert.True(slot.Visible)
            Assert.Equal(New Point(120, 90), slot.Location)
            Assert.False(slot.ActorControl.Visible)
        Finally
            stage.ResetAllNoRecord()
        End Try
    End Sub

    <Fact>
    Public Sub ShowFollowedByItsMoveToAppearsInPlace()
        Dim stage = NewStage()
        Try
            stage.EnsureActorLoaded(ActorAlias)
            Dim slot = stage.Resolve(ActorAlias)
            Dim firstSeenAt As Point? = Nothing
            AddHandler slot.VisibleChanged, Sub() If slot.Visible AndAlso firstSeenAt Is Nothing Then firstSeenAt = slot.Location

            RunToEnd(stage, "Actor_" & ActorAlias & ".Show()" & vbCrLf & "Actor_" & ActorAlias & ".MoveTo(300, 200)")
            Assert.Equal(New Point(300, 200), firstSeenAt.GetValueOrDefault())
            Assert.Equal(New Point(300, 200), slot.Location)
        Finally
            stage.ResetAllNoRecord()
        End Try
    End Sub

    <Fact>
    Public Sub SetVarThenGetVarGivesTheValue()
        RunToEnd(NewStage(), "SELNENEX.SetVar(""n"",""5"")")
        Assert.Equal("5", SelnenexRuntime.ExpandFunctions("SELNENEX.GetVar(""n"")", Nothing, Nothing, Nothing))
    End Sub

    <Fact>
    Public Sub TintShowsAWindowAndClearTintClosesIt()
        Dim stage = NewStage()
        Dim tinted = Function() Application.OpenForms.OfType(Of ScreenTintWindow)().Any()
        RunToEnd(stage, "ScreenEffect.Tint(""Red"", 120, 0)")
        Assert.True(tinted())
        RunToEnd(stage, "ScreenEffect.ClearTint()")
        Assert.True(PumpUntil(Function() Not tinted(), 2000))
    End Sub

    <Fact>
    Public Sub ACommandThatThrowsStopsTheRunWithAScriptError()
        Dim stage = NewStage()
        Dim dialogs = ClosingDialogs(Sub() RunToEnd(stage, "Actor_NoSuchActor.Show()" & vbCrLf & "Actor_" & ActorAlias & ".Show()"))
        Assert.Equal({"Script error"}, dialogs)
        Assert.Throws(Of Exception)(Sub() stage.Resolve(ActorAlias))
    End Sub

    <Fact>
    Public Sub StopEndsARunAtOnce()
        Dim stage = NewStage()
        Try
            Dim runner = Run(stage, "Actor_" & ActorAlias & ".Show()" & vbCrLf & "Actor_" & ActorAlias & ".Speak(""Long"", 8000)")
            PumpUntil(Function() False, 300)
            Assert.True(runner.IsPlayingBack)
            runner.Stop()
            Assert.False(runner.IsPlayingBack)
        Finally
            stage.ResetAllNoRecord()
        End Try
    End Sub
End Class
