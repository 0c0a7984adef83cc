' Lets the user pick a screen effect (shake, confetti, fade or colour tint) and a duration in
' milliseconds, then either run it at once or record it as a script line. Each handler reads its
' box through GetDurationFromBox, which returns -1 on bad input, and stops on that value. Running
' an effect starts a separate executable with the effect name and duration as arguments. Adding to
' the script appends a SELNENEX.Effect call through the agent window's single instance. The tint
' effect name carries the colour shown by the picker panel.
Imports System.IO
Imports System.Reflection

Public Class ScreenEffects

    ''' <summary>
    ''' Formats only the red, green and blue channels as two-digit uppercase hex and drops alpha, so
    ''' Color.FromArgb(255, 0, 128) gives "#FF0080".
    ''' </summary>
    Private Function ColorToHtml(c As Color) As String
        Return "#" & c.R.ToString("X2") & c.G.ToString("X2") & c.B.ToString("X2")
    End Function

    ''' <summary>
    ''' With the default blue panel this yields "tint:#0000FF", used both as the launch argument and
    ''' as the quoted name in a script line.
    ''' </summary>
    Private Function GetTintEffectName() As String
        Return "tint:" & ColorToHtml(ColorPickPanel.BackColor)
    End Function

    ''' <summary>
    ''' Defaults are filled in only for blank boxes, so values already present are kept.
    ''' </summary>
    Private Sub ScreenEffects_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If Environment.OSVersion.Version.Major < 6 Then
            MsgBox("Please note that this feature is not compatible with Windows XP or below.")
        End If

        If String.IsNullOrWhiteSpace(ShakemsBox.Text) Then
            ShakemsBox.Text = "1000"
        End If

        If String.IsNullOrWhiteSpace(ConfettiMSbox.Text) Then
            ConfettiMSbox.Text = "5000"
        End If

        If String.IsNullOrWhiteSpace(FadeTextboxMS.Text) Then
            FadeTextboxMS.Text = "2000"
        End If

        If String.IsNullOrWhiteSpace(TintTextboxMS.Text) Then
            TintTextboxMS.Text = "2000"
        End If

        ' A panel still at the system control colour is treated as unset and given blue, so tint
        ' never starts out grey.
        If ColorPickPanel.BackColor = SystemColors.Control Then
            ColorPickPanel.BackColor = Color.Blue
        End If

    End Sub

    ''' <summary>
    ''' The executable is looked for beside the running application, not on the path.
    ''' </summary>
    Private Function GetEffectsExePath() As String
        Return Path.Combine(Application.StartupPath, "CylaLia.exe")
    End Function

    ''' <summary>
    ''' Trims, parses and lifts anything below 100 up to 100. For example, " 50 " and "-3" both give
    ''' 100, while "abc" shows a warning and gives -1. Because clamping comes after parsing, a
    ''' returned -1 can only mean failure.
    ''' </summary>
    Private Function GetDurationFromBox(box As TextBox, effectName As String) As Integer
        Dim durationMs As Integer

        If Not Integer.TryParse(box.Text.Trim(), durationMs) Then
            MessageBox.Show("Please enter a valid duration in milliseconds for " & effectName & ".", "Invalid Duration", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return -1
        End If

        If durationMs < 100 Then
            durationMs = 100
        End If

        Return durationMs
    End Function

    ''' <summary>
    ''' Arguments take the form "-name -duration", such as "-shake -1000" or "-tint:#0000FF -2000".
    ''' With waitForExit the call blocks the UI thread until the effect process ends.
    ''' </summary>
    Private Sub LaunchEffect(effectName As String, duration As Integer, Optional waitForExit As Boolean = False)
        Dim effectsPath As String = GetEffectsExePath()

        If Not File.Exists(effectsPath) Then
            MessageBox.Show("CylaLia.exe was not found here:" & Environment.NewLine & effectsPath, "Effects EXE Not Found", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim startInfo As New ProcessStartInfo() With {
            .FileName = effectsPath,
            .Arguments = "-" & effectName & " -" & duration.ToString(),
            .UseShellExecute = True
        }

        ' With UseShellExecute set, Process.Start can return Nothing when no new process is
        ' created, hence the null checks below.
        Dim p As Process = Process.Start(startInfo)

        If waitForExit AndAlso p IsNot Nothing Then
            p.WaitForExit()
        End If
        p?.Dispose()
    End Sub

    ''' <summary>
    ''' Looks up HideAllCurrentCharNoStop on the MDI parent by name through reflection, so the
    ''' parent needs a public parameterless method of exactly that name. With no parent or no such
    ''' method, nothing happens, and errors are shown as a warning instead of propagating into the
    ''' timer tick.
    ''' </summary>
    Private Sub HideAllCurrentCharactersFromParent()
        Try
            Dim parentForm As Form = Me.MdiParent
            If parentForm Is Nothing Then
                Return
            End If

            Dim m As System.Reflection.MethodInfo = parentForm.GetType().GetMethod("HideAllCurrentCharNoStop")
            If m IsNot Nothing Then
                m.Invoke(parentForm, Nothing)
            End If
        Catch ex As Exception
            MessageBox.Show("Could not hide current characters: " & ex.Message, "Hide Failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' The agent window must be open and not disposed; otherwise the user is warned and no line is
    ''' written.
    ''' </summary>
    Private Sub AddEffectToScript(effectName As String, duration As Integer)
        Try
            Dim agentWindow As Form3Agent = Form3Agent.Instance
            If agentWindow Is Nothing OrElse agentWindow.IsDisposed Then
                MessageBox.Show("Character/Agent window is not open.", "Script Not Found", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            ' This produces a script line such as SELNENEX.Effect("confetti", 5000). The effect name
            ' is inserted without escaping quotes.
            Dim line As String = "SELNENEX.Effect(""" & effectName & """, " & duration.ToString() & ")"
            agentWindow.AppendToScript(line)
        Catch ex As Exception
            MessageBox.Show("Could not add effect to script: " & ex.Message, "Add To Script Failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first open ScriptForm, or Nothing when none is open.
    ''' </summary>
    Private Function GetScriptForm() As ScriptForm
        For Each f As Form In Application.OpenForms
            If TypeOf f Is ScriptForm Then Return DirectCast(f, ScriptForm)
        Next
        Return Nothing
    End Function

    Private Sub TestBtnShake_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TestBtnShake.Click
        Dim duration As Integer = GetDurationFromBox(ShakemsBox, "Shake Screen")

        If duration <> -1 Then
            LaunchEffect("shake", duration)
        End If
    End Sub

    Private Sub AddToScriptBtnShake_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddToScriptBtnShake.Click
        Dim duration As Integer = GetDurationFromBox(ShakemsBox, "Shake Screen")

        If duration <> -1 Then
            AddEffectToScript("shake", duration)
        End If
    End Sub

    Private Sub TestBtnConfetti_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TestBtnConfetti.Click
        Dim duration As Integer = GetDurationFromBox(ConfettiMSbox, "Confetti")

        If duration <> -1 Then
            LaunchEffect("confetti", duration)
        End If
    End Sub

    Private Sub AddToScriptBtnConfetti_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddToScriptBtnConfetti.Click
        Dim duration As Integer = GetDurationFromBox(ConfettiMSbox, "Confetti")

        If duration <> -1 Then
            AddEffectToScript("confetti", duration)
        End If
    End Sub

    Private Sub FadeTextboxMS_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles FadeTextboxMS.TextChanged

    End Sub

    ''' <summary>
    ''' When hiding is requested, a one-shot timer calls the parent's hide method partway into the
    ''' fade rather than at its start.
    ''' </summary>
    Private Sub FadeTestBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FadeTestBtn.Click
        Dim duration As Integer = GetDurationFromBox(FadeTextboxMS, "Fade")
        If duration <> -1 Then
            If HideAllCharsCheckBox.Checked Then
                Dim hideTimer As New Timer()
                ' Half the duration, floored at 100 ms: 2000 gives 1000, while 150 gives 75, which
                ' is raised to 100.
                hideTimer.Interval = Math.Max(100, duration \ 2)
                ' The handler stops and disposes its own timer on the first tick, so it runs once.
                AddHandler hideTimer.Tick, Sub()
                                               hideTimer.Stop()
                                               hideTimer.Dispose()
                                               HideAllCurrentCharactersFromParent()
                                           End Sub
                hideTimer.Start()
            End If
            ' If pausing is checked, WaitForExit holds the UI thread, so the timer's tick is
            ' handled only after the effect process exits.
            LaunchEffect("fade", duration, PauseEffectCheckBox.Checked)
        End If
    End Sub

    ''' <summary>
    ''' Builds its own lines instead of using AddEffectToScript, because the fade can add a
    ''' preceding hide call and a third True argument.
    ''' </summary>
    Private Sub FadeAddToScriptBtn_Click(sender As Object, e As EventArgs) Handles FadeAddToScriptBtn.Click
        Dim duration As Integer = GetDurationFromBox(FadeTextboxMS, "Fade")
        If duration <> -1 Then
            Try
                Dim agentWindow As Form3Agent = Form3Agent.Instance
                If agentWindow Is Nothing OrElse agentWindow.IsDisposed Then
                    MessageBox.Show("Character/Agent window is not open.", "Script Not Found", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End If
                ' The hide call is written before the effect line, so in the script the characters
                ' are hidden first rather than midway as in the test run.
                If HideAllCharsCheckBox.Checked Then
                    agentWindow.AppendToScript("SELNENEX.HideAllCurrentChar()")
                End If
                If PauseEffectCheckBox.Checked Then
                    ' For 2000 ms with pausing this gives SELNENEX.Effect("fade", 2000, True).
                    agentWindow.AppendToScript("SELNENEX.Effect(""fade"", " & duration.ToString() & ", True)")
                Else
                    agentWindow.AppendToScript("SELNENEX.Effect(""fade"", " & duration.ToString() & ")")
                End If
            Catch ex As Exception
                MessageBox.Show("Could not add fade effect to script: " & ex.Message, "Add To Script Failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
    End Sub

    Private Sub PauseEffectCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PauseEffectCheckBox.CheckedChanged

    End Sub

    Private Sub HideAllCharsCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles HideAllCharsCheckBox.CheckedChanged

    End Sub

    Private Sub TintAddToScriptBtn_Click(sender As Object, e As EventArgs) Handles TintAddToScriptBtn.Click
        Dim duration As Integer = GetDurationFromBox(TintTextboxMS, "Tint")

        If duration <> -1 Then
            AddEffectToScript(GetTintEffectName(), duration)
        End If
    End Sub

    Private Sub TintTestBtn_Click(sender As Object, e As EventArgs) Handles TintTestBtn.Click
        Dim duration As Integer = GetDurationFromBox(TintTextboxMS, "Tint")
        If duration <> -1 Then
            LaunchEffect(GetTintEffectName(), duration)
        End If
    End Sub

    Private Sub TintTextboxMS_TextChanged(sender As Object, e As EventArgs) Handles TintTextboxMS.TextChanged

    End Sub

    ''' <summary>
    ''' Seeds the dialog with the current colour; cancelling leaves it unchanged, and the new colour
    ''' is read the next time a tint is tested or added.
    ''' </summary>
    Private Sub ColorPickPanel_Click(sender As Object, e As EventArgs) Handles ColorPickPanel.Click
        Using cd As New ColorDialog()
            cd.Color = ColorPickPanel.BackColor
            cd.FullOpen = True
            If cd.ShowDialog() = DialogResult.OK Then
                ColorPickPanel.BackColor = cd.Color
                ' Repainting redraws the black border from the Paint handler over the new
                ' background.
                ColorPickPanel.Invalidate()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Draws a solid black border around the client area so the swatch stays visible against
    ''' similar backgrounds.
    ''' </summary>
    Private Sub ColorPickPanel_Paint(sender As Object, e As PaintEventArgs) Handles ColorPickPanel.Paint
        ControlPaint.DrawBorder(e.Graphics, ColorPickPanel.ClientRectangle, Color.Black, ButtonBorderStyle.Solid)
    End Sub

End Class
