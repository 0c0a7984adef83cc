' Launches CylaLia.exe from the startup folder as a separate process, with arguments such as
' "-confetti -5000" built from the effect name and duration. For a fade with HideAllAtMidpoint
' set, a timer fires at half the duration and asks the first MDI container form, by reflection, to
' hide all current character images. WaitForExit hands the process to the engine with a timeout.
' Launch errors show a message box instead of propagating.
Imports System.ComponentModel

Public Class SELNENEXEffectCommand
    Inherits ScriptCommand

    <Category("Parameters")> _
    <Description("Effect executable to launch. Default: confetti")> _
    Public Property EffectName As String = "confetti"

    <Category("Parameters")> _
    <Description("Duration in milliseconds. Default: 5000")> _
    Public Property DurationMs As Integer = 5000

    <Category("Action")> _
    <Description("Wait until the effect process exits.")> _
    Public Property WaitForExit As Boolean = False

    <Category("Parameters")> _
    <Description("For Fade only: on reaching opacity 0.5 / midpoint, hide every current character image immediately, without stop, out effect, delay, or transition wait.")> _
    Public Property HideAllAtMidpoint As Boolean = False

    Public Overrides Function Start(stage As ActorStage, engine As ScriptEngine) As Boolean
        Try
            Dim effectPath As String = System.IO.Path.Combine(Application.StartupPath, "CylaLia.exe")
            If Not System.IO.File.Exists(effectPath) Then
                MessageBox.Show(
                    "CylaLia.exe was not found here:" & Environment.NewLine &
                    effectPath,
                    "Effects EXE Not Found",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Exclamation)
                ' A missing executable is reported but not treated as a failure: nothing is
                ' launched and Start still returns True.
                Return True
            End If

            ' This starts a new process and returns immediately.
            ' Restoring control to Frontier does not depend on the attached exe closing.
            Dim p As Process = Process.Start(New ProcessStartInfo() With {
                .FileName = effectPath,
                .Arguments = "-" & Me.EffectName & " -" & Me.DurationMs.ToString(),
                .UseShellExecute = True
            })

            ' The check ignores case, so "Fade" or "FADE" also schedules the midpoint hide.
            If Me.EffectName.Equals("fade", StringComparison.OrdinalIgnoreCase) AndAlso Me.HideAllAtMidpoint Then
                ' The interval is half the duration, with a floor of 100 ms: 5000 gives 2500,
                ' while 150 gives 75, which is raised to 100.
                Dim t As New Timer() With {
                    .Interval = Math.Max(100, Me.DurationMs \ 2)
                }
                AddHandler t.Tick,
                    Sub()
                        ' Stopping and disposing inside the handler makes this timer fire only
                        ' once.
                        t.Stop()
                        t.Dispose()
                        Me.HideAllCurrentCharNoStopFromMainForm()
                    End Sub
                t.Start()
            End If

            If Me.WaitForExit AndAlso p IsNot Nothing Then
                ' The timeout is the duration plus 3000 ms, with a minimum of 1000: 5000 gives
                ' 8000. This is the only path that returns False.
                engine.WaitForProcess(p, Math.Max(1000, Me.DurationMs + 3000))
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show(
                "Failed to launch screen effect:" & Environment.NewLine &
                ex.Message,
                "Screen Effect Error",
                MessageBoxButtons.OK,
                MessageBoxIcon.Error)
        End Try

        Return True
    End Function

    Private Sub HideAllCurrentCharNoStopFromMainForm()
        Try
            For Each openForm As Form In Application.OpenForms
                ' Only the first MDI container is tried, because Exit For ends the search even if
                ' that form lacks the method. Any exception is swallowed.
                If openForm IsNot Nothing AndAlso Not openForm.IsDisposed AndAlso openForm.IsMdiContainer Then
                    Dim m = openForm.GetType().GetMethod("HideAllCurrentCharNoStop")
                    If m IsNot Nothing Then
                        m.Invoke(openForm, Nothing)
                    End If
                    Exit For
                End If
            Next
        Catch
        End Try
    End Sub
End Class
