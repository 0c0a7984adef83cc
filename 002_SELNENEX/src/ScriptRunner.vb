''' <summary>
''' Turns script text into commands and plays them on a ScriptEngine: Background, SoundEffect,
''' ScreenEffect, SELNENEX and Agent_ lines become their own commands, and actor lines go through
''' the actor parser.
''' </summary>
Public Class ScriptRunner

    Private _agentForm As Form3Agent
    Private _stage As ActorStage
    Private _engine As ScriptEngine
    Private Shared _backgroundWindow As BackgroundWindow
    Public Shared CurrentStage As ActorStage
    Public Shared CurrentAgentForm As Form3Agent

    ''' <summary>
    ''' False until Run or RunHybrid has built an engine; after that it reflects whether that engine
    ''' reports it is playing.
    ''' </summary>
    Public ReadOnly Property IsPlayingBack As Boolean
        Get
            Return _engine IsNot Nothing AndAlso _engine.IsPlaying
        End Get
    End Property

    Public ReadOnly Property Stage As ActorStage
        Get
            Return _stage
        End Get
    End Property


    Public ReadOnly Property AgentForm As Form3Agent
        Get
            Return _agentForm
        End Get
    End Property

    ''' <summary>
    ''' Hides every actor without recording it, parses the whole text with the actor parser, and
    ''' starts a new engine. Run leaves _agentForm and CurrentAgentForm as an earlier RunHybrid set
    ''' them, so Stop and HideAllCurrent can still reach that agent form.
    ''' </summary>
    Public Sub Run(stage As ActorStage, scriptText As String)
        If stage Is Nothing Then Throw New ArgumentNullException("stage")

        _stage = stage
        ' The shared fields follow whichever instance ran last, so HideAllCurrent acts on the most
        ' recent run from any instance.
        CurrentStage = stage
        stage.HideAllNoRecord()

        Dim parser = New ScriptParser()
        Dim commands As List(Of ScriptCommand) = parser.Parse(scriptText)

        _engine = New ScriptEngine(stage)
        _engine.Load(commands)
        _engine.Play()
    End Sub
    ''' <summary>
    ''' Sorts each line by its prefix into background, sound, tint, effect, agent or actor commands.
    ''' All of them go into one list, and that list plays in script order on a single engine.
    ''' </summary>
    Public Sub RunHybrid(stage As ActorStage, agentForm As Form3Agent, scriptText As String)
        If stage Is Nothing Then Throw New ArgumentNullException("stage")

        _stage = stage
        _agentForm = agentForm
        CurrentStage = stage
        CurrentAgentForm = agentForm
        stage.HideAllNoRecord()
        If agentForm IsNot Nothing AndAlso Not agentForm.IsDisposed Then agentForm.HideAllAgentsNoRecord()

        Dim actorParser = New ScriptParser()
        Dim commands As New List(Of ScriptCommand)()
        ' With blank text, the stage and agents are hidden but no engine is created, so _engine
        ' still holds whatever an earlier run left.
        If String.IsNullOrWhiteSpace(scriptText) Then Return

        ' vbCrLf is listed first so a Windows line break is removed as one unit; vbLf then covers
        ' Unix breaks. Whitespace-only lines survive RemoveEmptyEntries and are dropped by the
        ' length check below.
        Dim lines = scriptText.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)

        For Each rawLine In lines
            Dim line = rawLine.Trim()
            If line.Length = 0 Then Continue For

            ' A Background line that is not Color, Image or Clear throws in
            ' ParseBackgroundCommand. That exception leaves RunHybrid before any engine is built,
            ' so nothing from the script plays.
            If line.StartsWith("Background.", StringComparison.OrdinalIgnoreCase) Then
                commands.Add(ParseBackgroundCommand(line))
            ElseIf line.Equals("SELNENEX.HideAllCurrentChar()", StringComparison.OrdinalIgnoreCase) Then
                commands.Add(New SELNENEXHideAllCurrentCharCommand())
            ElseIf line.StartsWith("SoundEffect.Play(", StringComparison.OrdinalIgnoreCase) Then
                commands.Add(ParseSoundEffectCommand(line))
            ElseIf line.StartsWith("ScreenEffect.Tint(", StringComparison.OrdinalIgnoreCase) Then
                commands.Add(ParseScreenTintCommand(line))
            ElseIf line.StartsWith("SELNENEX.Effect(", StringComparison.OrdinalIgnoreCase) Then
                commands.Add(ParseSELNENEXEffectCommand(line))
            ElseIf line.StartsWith("ScreenEffect.ClearTint()", StringComparison.OrdinalIgnoreCase) Then
                commands.Add(New ScreenTintCommand() With {.ClearOnly = True})
            ElseIf line.StartsWith("Agent_", StringComparison.OrdinalIgnoreCase) Then
                commands.Add(New AgentLineCommand(line, agentForm))
            ElseIf line.StartsWith("Actor_", StringComparison.OrdinalIgnoreCase) Then
                ' Substring(6) drops the six-character "Actor_" prefix, so "Actor_ Bob.Show()"
                ' reaches the actor parser as "Bob.Show()". Prop_ lines keep their prefix.
                Dim actorOnlyLine = line.Substring(6).TrimStart()
                commands.AddRange(actorParser.Parse(actorOnlyLine))
            ElseIf line.StartsWith("Prop_", StringComparison.OrdinalIgnoreCase) Then
                commands.AddRange(actorParser.Parse(line))
            Else
                commands.AddRange(actorParser.Parse(line))
            End If
        Next

        _engine = New ScriptEngine(stage)
        _engine.Load(commands)
        _engine.Play()
    End Sub

    ''' <summary>
    ''' Arguments are name, duration, waitForExit and hideAllAtMidpoint. Missing ones keep the
    ''' defaults: "confetti", 5000 ms, False, False. SELNENEX.Effect("rain", 2000) gives rain for
    ''' 2000 ms.
    ''' </summary>
    Private Shared Function ParseSELNENEXEffectCommand(line As String) As SELNENEXEffectCommand
        Dim argsText = line.Substring(line.IndexOf("("c) + 1)
        argsText = argsText.Substring(0, argsText.LastIndexOf(")"c))
        Dim args = argsText.Split(","c)
        Dim effectName As String = "confetti"
        Dim durationMs As Integer = 5000
        Dim waitForExit As Boolean = False
        Dim hideAllAtMidpoint As Boolean = False

        If args.Length >= 1 Then effectName = args(0).Trim().Trim(""""c)
        ' A failed TryParse writes 0 or False, not the default. For example,
        ' SELNENEX.Effect("snow", abc) gives a duration of 0, which the clamp then raises to 100.
        If args.Length >= 2 Then Integer.TryParse(args(1).Trim(), durationMs)
        If args.Length >= 3 Then Boolean.TryParse(args(2).Trim(), waitForExit)
        If args.Length >= 4 Then Boolean.TryParse(args(3).Trim(), hideAllAtMidpoint)
        ' Any duration below 100 ms, including zero or negative input, is raised to 100 ms.
        If durationMs < 100 Then durationMs = 100

        Return New SELNENEXEffectCommand() With {
            .EffectName = effectName,
            .DurationMs = durationMs,
            .WaitForExit = waitForExit,
            .HideAllAtMidpoint = hideAllAtMidpoint
        }
    End Function

    Private Shared Function ParseScreenTintCommand(line As String) As ScreenTintCommand
        ' ScreenEffect.Tint("Red", 120, 0)
        Dim argsText = line.Substring(line.IndexOf("("c) + 1)
        argsText = argsText.Substring(0, argsText.LastIndexOf(")"c))
        Dim args = argsText.Split(","c)
        ' This default keeps its quotes because the Trim below removes them. Either way the result
        ' is Red when no argument is given.
        Dim colorName As String = """Red"""
        Dim alpha As Integer = 120
        Dim durationMs As Integer = 0

        If args.Length >= 1 Then colorName = args(0).Trim()
        ' Unlike the effect duration, alpha and duration are not clamped, so a failed parse leaves
        ' 0.
        If args.Length >= 2 Then Integer.TryParse(args(1).Trim(), alpha)
        If args.Length >= 3 Then Integer.TryParse(args(2).Trim(), durationMs)

        colorName = colorName.Trim(""""c)

        Return New ScreenTintCommand() With {
            .ColorText = colorName,
            .Alpha = alpha,
            .DurationMs = durationMs
        }
    End Function

    ''' <summary>
    ''' Each step has its own Try, so an engine that fails to stop does not keep the agents from
    ''' being stopped.
    ''' </summary>
    Public Sub [Stop]()
        Try
            If _engine IsNot Nothing Then _engine.[Stop]()
        Catch
        End Try

        Try
            If _agentForm IsNot Nothing AndAlso Not _agentForm.IsDisposed Then _agentForm.StopAllAgentsNoRecord()
        Catch
        End Try
    End Sub

    Public Sub HideAll()
        Try
            If _stage IsNot Nothing Then _stage.HideAllNoRecord()
        Catch
        End Try

        Try
            If _agentForm IsNot Nothing AndAlso Not _agentForm.IsDisposed Then _agentForm.HideAllAgentsNoRecord()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Shared, so it works without a ScriptRunner instance, through the stage and agent form of the
    ''' last run.
    ''' </summary>
    Public Shared Sub HideAllCurrent()
        Try
            If CurrentStage IsNot Nothing Then CurrentStage.HideAllNoRecord()
        Catch
        End Try

        Try
            If CurrentAgentForm IsNot Nothing AndAlso Not CurrentAgentForm.IsDisposed Then CurrentAgentForm.HideAllAgentsNoRecord()
        Catch
        End Try
    End Sub
    Private Shared Function ParseBackgroundCommand(line As String) As BackgroundCommand
        Dim trimmed = line.Trim()

        If trimmed.StartsWith("Background.Color(", StringComparison.OrdinalIgnoreCase) Then
            Return New BackgroundCommand() With {.CommandType = "color", .Value = ExtractSingleStringArg(trimmed)}
        End If

        If trimmed.StartsWith("Background.Image(", StringComparison.OrdinalIgnoreCase) Then
            Return New BackgroundCommand() With {.CommandType = "image", .Value = ExtractSingleStringArg(trimmed)}
        End If

        If trimmed.Equals("Background.Clear()", StringComparison.OrdinalIgnoreCase) Then
            Return New BackgroundCommand() With {.CommandType = "clear", .Value = String.Empty}
        End If

        Throw New Exception("Unknown background command: " & line)
    End Function

    ''' <summary>
    ''' Takes the text between the first "(" and the last ")". If that text is wrapped in quotes, it
    ''' removes them and turns doubled quotes into single ones. Background.Image("a ""b"".png")
    ''' yields a "b".png, Background.Color(Red) yields Red, and a line with no closing parenthesis
    ''' yields an empty string.
    ''' </summary>
    Private Shared Function ExtractSingleStringArg(line As String) As String
        Dim openParen = line.IndexOf("("c)
        Dim closeParen = line.LastIndexOf(")"c)
        If openParen < 0 OrElse closeParen <= openParen Then Return String.Empty

        Dim rawValue = line.Substring(openParen + 1, closeParen - openParen - 1).Trim()
        If rawValue.Length >= 2 AndAlso rawValue.StartsWith("""") AndAlso rawValue.EndsWith("""") Then
            rawValue = rawValue.Substring(1, rawValue.Length - 2)
            rawValue = rawValue.Replace("""""", """")
        End If

        Return rawValue
    End Function

    Private Shared Function ParseSoundEffectCommand(line As String) As SoundEffectCommand
        Return New SoundEffectCommand() With {.FilePath = ExtractSingleStringArg(line)}
    End Function

    ''' <summary>
    ''' Like Resume, this does nothing before the first run and swallows any exception the engine
    ''' throws.
    ''' </summary>
    Public Sub Pause()
        Try
            If _engine IsNot Nothing Then _engine.Pause()
        Catch
        End Try
    End Sub

    Public Sub [Resume]()
        Try
            If _engine IsNot Nothing Then _engine.[Resume]()
        Catch
        End Try
    End Sub

End Class
