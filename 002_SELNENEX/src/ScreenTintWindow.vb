' Defines a borderless, topmost, non-activating form that covers the primary screen with a
' semi-transparent colour, and the script steps that ScriptEngine runs against an ActorStage. Each
' step's Start resolves its AliasName to a slot on the stage, usually loads and shows it, and then
' performs one action. Start returns True when the step finished at once. It returns False after
' it has handed the engine a wait (WaitForAction, WaitForSpeak or WaitForMove) that must end
' before the script moves on.
Option Explicit On
Imports System.IO
Imports System.Xml.Serialization
Imports FrontierUtopia
Imports ScintillaNET

Public Class ScreenTintWindow

    ' Win32 extended window styles for the overlay
    Private Const WS_EX_TRANSPARENT As Integer = &H20
    Private Const WS_EX_LAYERED As Integer = &H80000
    Private Const WS_EX_NOACTIVATE As Integer = &H8000000
    Private Const WS_EX_TOOLWINDOW As Integer = &H80

    ''' <summary>
    ''' A colour string that ColorTranslator.FromHtml cannot parse falls back to red. Alpha is
    ''' clamped to 0..255 and then mapped onto Opacity, so alpha 128 gives 128/255 ≈ 0.50 and alpha
    ''' 300 gives 1.0.
    ''' </summary>
    Public Sub New(colorText As String, alpha As Integer)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        StartPosition = System.Windows.Forms.FormStartPosition.Manual

        ' Bounds are set to the primary screen before maximizing, and StartPosition is Manual so
        ' those bounds are kept.
        Bounds = System.Windows.Forms.Screen.PrimaryScreen.Bounds
        WindowState = System.Windows.Forms.FormWindowState.Maximized

        ShowInTaskbar = False
        TopMost = True

        Dim c As System.Drawing.Color
        Try
            c = System.Drawing.ColorTranslator.FromHtml(colorText)
        Catch
            c = System.Drawing.Color.Red
        End Try
        If alpha < 0 Then alpha = 0
        If alpha > 255 Then alpha = 255

        BackColor = c
        Opacity = alpha / 255.0
    End Sub

    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            ' Prefer WS_EX_NOACTIVATE for real “no focus steal”.
            Return True
        End Get
    End Property


    ''' <summary>
    ''' WS_EX_LAYERED together with WS_EX_TRANSPARENT lets mouse input pass through to the windows
    ''' underneath. WS_EX_NOACTIVATE keeps focus where it was, and WS_EX_TOOLWINDOW keeps the
    ''' overlay out of the Alt+Tab list.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As System.Windows.Forms.CreateParams
        Get

            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' Give it extended styles so Windows treats it like a real overlay window
            cp.ExStyle = cp.ExStyle Or WS_EX_TRANSPARENT Or WS_EX_LAYERED _
                                     Or WS_EX_NOACTIVATE Or WS_EX_TOOLWINDOW
            Return cp
        End Get
    End Property

End Class
    ' The steps of a script, which ScriptEngine runs.
    Public MustInherit Class ScriptCommand
        Public Property AliasName As String
        ''' <summary>
        ''' Returning True lets the engine go straight to the next step. False means this call has
        ''' already registered a wait with the engine.
        ''' </summary>
        Public MustOverride Function Start(stage As ActorStage, engine As ScriptEngine) As Boolean
    End Class

    Public Class BindSlotCommand
        Inherits ScriptCommand
        Public Property SlotId As Integer
        Public Overrides Function Start(stage As ActorStage, engine As ScriptEngine) As Boolean
            ' Only records the alias-to-slot binding and never waits, so later steps can resolve
            ' AliasName.
            stage.BindAlias(AliasName, SlotId)
            Return True
        End Function
    End Class

    Public Class ShowActorCommand
        Inherits ScriptCommand
        Public Overrides Function Start(stage As ActorStage, engine As ScriptEngine) As Boolean
            stage.EnsureActorLoaded(AliasName)
            Dim slot = stage.Resolve(AliasName)
            ' Any pending spawn move for this alias is applied before the slot is shown, so the
            ' actor appears at its spawn point.
            engine.ApplySpawnMoveIfAny(stage, AliasName)
            If Not slot.Visible Then slot.Show()
            Dim src As String = ""
            Try
                src = slot.ActorControl.SourceFile
            Catch
            End Try
            Dim fileName As String = IO.Path.GetFileName(src)
            ' A source such as "bob.ani" just has its Visible flag turned on and completes at
            ' once. "genie.ani", any other extension, or an empty src left by a failed read takes
            ' the animated path instead.
            If src.EndsWith(".ani", StringComparison.OrdinalIgnoreCase) AndAlso
   Not String.Equals(fileName, "genie.ani", StringComparison.OrdinalIgnoreCase) Then
                slot.ActorControl.Visible = True
                Return True
            Else
                ' The wait is registered before ShowActor is called, so it is already in place
                ' when the show animation starts.
                engine.WaitForAction(slot.ActorControl, 32, False, 15000)  ' 32 = ACTOR_SHOW
                slot.ActorControl.ShowActor()
                Return False
            End If
        End Function
    End Class

    Public Class HideActorCommand
        Inherits ScriptCommand
        Public Overrides Function Start(stage As ActorStage, engine As ScriptEngine) As Boolean
            Dim slot = stage.Resolve(AliasName)

            Dim src As String = ""
            Try
                src = slot.ActorControl.SourceFile
            Catch
            End Try
            Dim fileName As String = IO.Path.GetFileName(src)
            ' This mirrors ShowActorCommand, but the slot is neither loaded nor shown first, and
            ' the result is hidden.
            If src.EndsWith(".ani", StringComparison.OrdinalIgnoreCase) AndAlso
   Not String.Equals(fileName, "genie.ani", StringComparison.OrdinalIgnoreCase) Then
                slot.ActorControl.Visible = False
                Return True
            Else
                ' The wait is set before HideActor is called, for the same reason as in the show
                ' step.
                engine.WaitForAction(slot.ActorControl, 31, False, 15000)  ' 31 = ACTOR_HIDE
                slot.ActorControl.HideActor()
                Return False
            End If
        End Function
    End Class


    Public Class SpeakCommand
        Inherits ScriptCommand
        Public Property Text As String
        Public Property DurationMs As Integer = 5000
        Public Overrides Function Start(stage As ActorStage, engine As ScriptEngine) As Boolean
            ' Make sure the actor is shown
            stage.EnsureActorLoaded(AliasName)
            Dim slot = stage.Resolve(AliasName)

            If Not slot.Visible Then slot.Show()

            Try
                Try
                    Dim nm As String = slot.ActorControl.CharacterName
                    If Not String.IsNullOrWhiteSpace(nm) Then
                    End If
                Catch
                End Try
            Catch
            End Try


            ' Expand {voice save}/{voice restore}/{voice assign}… before showing balloon
            Dim expanded As String = ExpandFunctions(Text, Nothing, Nothing, slot.ActorControl)

            ' The balloon id returned by Speak lets WaitForSpeak track this particular balloon.
            ' Its 12000 ms timeout is separate from DurationMs, which defaults to 5000.
            Dim balloonId As Integer = slot.ActorControl.Speak(expanded, DurationMs)

            engine.WaitForSpeak(slot.ActorControl, balloonId, False, 12000)   ' blocking until end of timeout
            Return False
        End Function
    End Class

    Public Class PlayActionCommand
        Inherits ScriptCommand
        Public Property ActionId As Integer
        Public Overrides Function Start(stage As ActorStage, engine As ScriptEngine) As Boolean
            stage.EnsureActorLoaded(AliasName)

            Dim slot = stage.Resolve(AliasName)
            If Not slot.Visible Then slot.Show()

            Dim autoIdle As Boolean = True
            Try
                autoIdle = slot.ActorControl.AutoIdleEnabled
            Catch
            End Try
            ' The returnToIdle value passed is the inverse of AutoIdleEnabled. If reading it
            ' throws, autoIdle stays True and False is passed.
            engine.WaitForAction(slot.ActorControl, ActionId, Not autoIdle, 15000)
            ' PlayAction runs only after WaitForAction has been registered for the same ActionId.
            slot.ActorControl.PlayAction(ActionId)
            Return False
        End Function
    End Class

    Public Class MoveToCommand
        Inherits ScriptCommand
        Public Property X As Integer
        Public Property Y As Integer
        Public Property DurationMs As Integer = 450

        Public Overrides Function Start(stage As ActorStage, engine As ScriptEngine) As Boolean
            Dim slot = stage.Resolve(AliasName)
            If Not slot.Visible Then slot.Show()

            ' A pending spawn move to exactly (X, Y) is consumed here and the step completes
            ' instantly. If that spawn move was already applied, the step also finishes without
            ' moving again. Otherwise the slot glides to (X, Y) over DurationMs, which defaults to
            ' 450 ms.
            If engine.TryConsumeSpawnMove(stage, AliasName, X, Y) Then
                Return True
            ElseIf engine.IsSpawnMoveAlreadyApplied(AliasName, X, Y) Then
                Return True
            Else
                engine.WaitForMove(slot, X, Y, DurationMs)
                Return False
            End If
        End Function

    End Class

    Public Class SetScaleCommand
        Inherits ScriptCommand
        Public Property Percent As Integer
        Public Overrides Function Start(stage As ActorStage, engine As ScriptEngine) As Boolean
            stage.EnsureActorLoaded(AliasName)
            Dim slot = stage.Resolve(AliasName)
            If Not slot.Visible Then slot.Show()

            ' Clamp to 10..1000 percent
            Dim p = Percent
            ' For example, a Percent of 5 becomes 10 and a Percent of 2000 becomes 1000.
            If p < 10 Then p = 10
            If p > 1000 Then p = 1000

            ' Preferred: strongly typed bridge on the slot form
            Try
                ' Errors from ApplyScale are swallowed so the late-bound attempts below still run.
                slot.ApplyScale(p)
            Catch
            End Try


            ' Also try a SetScale method exported by the control itself
            Try
                ' Late-bound chain: first a SetScale method, then a ScalePercent property, then a
                ' Scale property. Each failure falls through to the next, a failure of the last is
                ' ignored, and the step returns True either way.
                CallByName(slot.ActorControl, "SetScale", CallType.Method, p)

            Catch
                ' Fallback property names
                Try
                    CallByName(slot.ActorControl, "ScalePercent", CallType.Set, p)

                Catch
                    Try
                        CallByName(slot.ActorControl, "Scale", CallType.Set, p)

                    Catch
                    End Try
                End Try
            End Try

            Return True
        End Function
    End Class

    Public Class AgentLineCommand
        Inherits ScriptCommand

        Public Property AgentLine As String
        ''' <summary>
        ''' The agent window is fixed when the command is built and is checked again on every Start,
        ''' because it may have been closed since.
        ''' </summary>
        Private ReadOnly _agentForm As Form3Agent

        Public Sub New(line As String, agentForm As Form3Agent)
            ' A Nothing line is stored as an empty string, so AgentLine is never Nothing when
            ' Start runs.
            Me.AgentLine = If(line, "")
            Me._agentForm = agentForm
        End Sub

        Public Overrides Function Start(stage As ActorStage, engine As ScriptEngine) As Boolean
            ' Always resolve Agent host and execute the line (with wait-before).
            ' Both a missing window and an unrecognized line stop the script with an exception
            ' instead of skipping the step.
            If _agentForm Is Nothing OrElse _agentForm.IsDisposed Then Throw New Exception("Agent window is not open.")

            If Not _agentForm.TryExecuteScriptLineWait(AgentLine) Then
                Throw New Exception("Unrecognized Agent line: " + AgentLine)
            End If

            ' The step reports that it completed at once; any waiting is left to
            ' TryExecuteScriptLineWait.
            Return True
        End Function
    End Class
