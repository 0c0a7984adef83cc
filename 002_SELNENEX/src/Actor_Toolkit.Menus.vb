Imports Microsoft.Win32
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Drawing
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Windows.Forms
Imports System.Threading

Partial Public Class Actor_Toolkit
    Inherits System.Windows.Forms.Form



    Private Class ModuleMenuInfo

        Public Property Folder As String
        Public Property Location As String

    End Class

    ''' <summary>
    ''' Programmatic text loads set _loadingScript so the text change does not count as a user edit.
    ''' </summary>
    Private Sub MarkScriptDirty()
        If Not _loadingScript Then
            _scriptDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Runs on every change of the editor: marks the script changed and shows the caret's line
    ''' and the number of lines in the status bar.
    ''' </summary>
    Private Sub UpdateTitleCounts()
        MarkScriptDirty()
        Dim text As String = _scriptForm.TextBox1.Text
        Dim caret As Integer = Math.Min(_scriptForm.TextBox1.SelectionStart, text.Length)
        ToolStripStatusLabel2.Text = text.Substring(0, caret).Split(ControlChars.Lf).Length & " of " & text.Split(ControlChars.Lf).Length
    End Sub

    Private Sub ToolStripButton10_Click(sender As Object, e As EventArgs) Handles ToolStripButton10.Click
        Try
            _runner.Stop()
        Catch
        End Try

        ' A loaded tour is reset without the save prompt. Any other script must pass
        ' ConfirmSaveIfNeeded first, and a refusal leaves the workspace untouched.
        If IsTourLoaded() Then
            ResetWorkspace2()

            If My.Settings.StartWelcomeWindowWithNewFileButton = True Then
                StartupWindow.Show()
            End If

            Return
        End If
        If ConfirmSaveIfNeeded() Then
            ResetWorkspace2()
            If My.Settings.StartWelcomeWindowWithNewFileButton = True Then
                StartupWindow.Show()
            End If

        End If
    End Sub

    Public Sub MSHScriptOpen()
        If Not ConfirmSaveIfNeeded() Then Exit Sub

        Dim dlg As New OpenFileDialog() With {
        .Title = "Open MASH Script",
        .Filter = "MASH Scripts (*.msh;)|*.msh;|All Files (*.*)|*.*"
    }

        If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub

        Try
            Dim mashText As String = File.ReadAllText(dlg.FileName)

            Dim converter As New MashScriptConverter()
            Dim selnenexText As String = converter.ConvertMashToSelnenex(mashText)

            Dim form As ScriptForm = Nothing

            ' The first open ScriptForm child is reused. A new one is created only when none
            ' exists.
            For Each child As Form In Me.MdiChildren
                If TypeOf child Is ScriptForm Then
                    form = DirectCast(child, ScriptForm)
                    Exit For
                End If
            Next

            If form Is Nothing Then
                form = New ScriptForm()
                form.MdiParent = Me
                form.Show()
            End If

            ' _loadingScript is raised only around the text assignment, so loading the converted
            ' text does not mark the script dirty through the edit path.
            _loadingScript = True
            form.TextBox1.Text = selnenexText
            ' The undo history is cleared so undo cannot step back into the previous document's
            ' text.
            form.TextBox1.EmptyUndoBuffer()
            _loadingScript = False

            ' No path is kept because the converted text was never saved in this format. It is
            ' marked dirty, and the title gets a trailing "*".
            _currentScriptPath = Nothing
            _scriptDirty = True

            AddRecentFile(dlg.FileName)
            Me.Text = "Universal Character Scripting Helper - " &
          System.IO.Path.GetFileNameWithoutExtension(dlg.FileName) &
          ".ats *"

        Catch ex As Exception
            MessageBox.Show("Failed to load MASH script: " & ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' This repeats MSHScriptOpen step for step, so any change to one must be made in both.
    ''' </summary>
    Private Sub LoadMSHToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoadMSHToolStripMenuItem.Click
        If Not ConfirmSaveIfNeeded() Then Exit Sub
        Dim dlg As New OpenFileDialog() With {
            .Title = "Open MASH Script",
            .Filter = "MASH Scripts (*.msh;)|*.msh;|All Files (*.*)|*.*"
        }

        If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub

        Try
            Dim mashText As String = File.ReadAllText(dlg.FileName)

            Dim converter As New MashScriptConverter()
            Dim selnenexText As String = converter.ConvertMashToSelnenex(mashText)

            Dim form As ScriptForm = Nothing

            For Each child As Form In Me.MdiChildren
                If TypeOf child Is ScriptForm Then
                    form = DirectCast(child, ScriptForm)
                    Exit For
                End If
            Next

            If form Is Nothing Then
                form = New ScriptForm()
                form.MdiParent = Me
                form.Show()
            End If

            _loadingScript = True
            form.TextBox1.Text = selnenexText
            form.TextBox1.EmptyUndoBuffer()
            _loadingScript = False

            _currentScriptPath = Nothing
            _scriptDirty = True

            AddRecentFile(dlg.FileName)
            Me.Text = "Universal Character Scripting Helper - " &
        System.IO.Path.GetFileNameWithoutExtension(dlg.FileName) &
        ".ats *"

        Catch ex As Exception
            MessageBox.Show("Failed to load MASH script: " & ex.Message)
        End Try
    End Sub

    Private Sub AboutMicrosoftAgentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutMicrosoftAgentToolStripMenuItem.Click
        Form3Agent.PropertySheet()
    End Sub

    Private Sub RecoverScriptsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RecoverScriptsToolStripMenuItem.Click
        ScriptForm.OpenRecoveryFolder()
    End Sub

    Private Sub WelcomeWindowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WelcomeWindowToolStripMenuItem.Click
        StartupWindow.Show()
    End Sub
    Public Sub HideAllCurrentChar()

        ' Each step has its own Try so a failure in one still lets the remaining hide steps run.
        ' The runner is stopped first so a running script is halted before characters are hidden.
        Try
            If _runner IsNot Nothing Then _runner.Stop()
        Catch
        End Try

        Try
            If _stage IsNot Nothing Then
                _stage.HideAllNoRecord()
                _stage.ResetAllNoRecord()
            End If
        Catch
        End Try

        Try
            Dim agentForm = Form3Agent.Instance
            If agentForm IsNot Nothing AndAlso Not agentForm.IsDisposed Then
                agentForm.HideAllAgentsNoRecord()
            End If
        Catch
        End Try


    End Sub

    Private Sub ToolStripButton11_Click(sender As Object, e As EventArgs) Handles ToolStripButton11.Click

        Try
            If _runner IsNot Nothing Then _runner.Stop()
        Catch
        End Try

        Try
            If _stage IsNot Nothing Then
                _stage.HideAllNoRecord()
                _stage.ResetAllNoRecord()
            End If
        Catch
        End Try

        Try
            Dim agentForm = Form3Agent.Instance
            If agentForm IsNot Nothing AndAlso Not agentForm.IsDisposed Then
                agentForm.HideAllAgentsNoRecord()
            End If
        Catch
        End Try

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        StartupWindow.BringToFront()

        ApplyActorCursorSetting()

        ' The timer disposes itself on its first tick, so this runs exactly once.
        Timer1.Dispose()

    End Sub

    Private Sub StopScriptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StopScriptToolStripMenuItem.Click
        Try
            _runner.Stop()
        Catch
        End Try
        DelayTimer.Stop()

        ' The paused flag is cleared and effects are killed even when Stop throws.
        _scriptPaused = False
        KillAllCylaLia()
    End Sub

    Public Sub SoftHideActor()
        Try
            ' When no live actor window exists, the first call creates and shows one instead of
            ' toggling. A disposed window is replaced the same way.
            If MyForm3 Is Nothing OrElse MyForm3.IsDisposed Then
                MyForm3 = New Form3()
                MyForm3.MdiParent = Me
                MyForm3.AttachStage(_stage)
                MyForm3.Show()
                ' Location is set after Show so the default MDI child placement does not override
                ' it.
                MyForm3.Location = New Point(530, 0)
                Form3SoftHidden = False
                ' The button's Checked state means hidden, the inverse of the window's visibility.
                ToolStripButton12.Checked = False
                Exit Sub
            End If

            If Not Form3SoftHidden Then
                MyForm3.Hide()
                Form3SoftHidden = True
                ToolStripButton12.Checked = True
            Else
                MyForm3.Show()
                MyForm3.BringToFront()
                MyForm3.Activate()
                Form3SoftHidden = False
                ToolStripButton12.Checked = False
            End If
        Catch ex As Exception
            MessageBox.Show("Could not toggle Form3 visibility: " & ex.Message)
        End Try
    End Sub

    Public Sub ToggleForm3Visibility()

        Try
            If MyForm3 Is Nothing OrElse MyForm3.IsDisposed Then
                MyForm3 = New Form3()
                MyForm3.MdiParent = Me
                MyForm3.AttachStage(_stage)
                MyForm3.Show()
                MyForm3.Location = New Point(530, 0)
                Form3SoftHidden = False
                ToolStripButton12.Checked = False
                Exit Sub
            End If

            If Not Form3SoftHidden Then
                MyForm3.Hide()
                Form3SoftHidden = True
                ToolStripButton12.Checked = True
            Else
                MyForm3.Show()
                MyForm3.BringToFront()
                MyForm3.Activate()
                Form3SoftHidden = False
                ToolStripButton12.Checked = False
            End If
        Catch ex As Exception
            MessageBox.Show("Could not toggle Form3 visibility: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This differs from ToggleForm3Visibility only in pinning the window to (530, 0) on every hide
    ''' and show.
    ''' </summary>
    Private Sub ToolStripButton12_Click(sender As Object, e As EventArgs) Handles ToolStripButton12.Click
        Try
            If MyForm3 Is Nothing OrElse MyForm3.IsDisposed Then
                MyForm3 = New Form3()
                MyForm3.MdiParent = Me
                MyForm3.AttachStage(_stage)
                MyForm3.Show()
                MyForm3.Location = New Point(530, 0)
                Form3SoftHidden = False
                ToolStripButton12.Checked = False
                Exit Sub
            End If

            If Not Form3SoftHidden Then
                MyForm3.Location = New Point(530, 0)
                MyForm3.Hide()
                Form3SoftHidden = True
                ToolStripButton12.Checked = True
            Else
                MyForm3.Show()
                MyForm3.Location = New Point(530, 0)
                MyForm3.BringToFront()
                MyForm3.Activate()
                Form3SoftHidden = False
                ToolStripButton12.Checked = False
            End If
        Catch ex As Exception
            MessageBox.Show("Could not toggle Form3 visibility: " & ex.Message)
        End Try
    End Sub

    Private Sub OpenACTORSFolderToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles OpenACTORSFolderToolStripMenuItem.Click
        Try
            Dim actorsPath As String =
            Path.Combine(Application.StartupPath, "ACTORS")

            ' A missing folder is created first, so Explorer always opens an existing path.
            If Not Directory.Exists(actorsPath) Then
                Directory.CreateDirectory(actorsPath)
            End If

            Process.Start("explorer.exe", actorsPath)
        Catch ex As Exception
            MessageBox.Show("Could not open ACTORS folder: " & ex.Message)
        End Try
    End Sub

    Private Sub OpenCHARSFolderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenCHARSFolderToolStripMenuItem.Click
        Try
            ' Any failure here, not just a missing folder, is reported as Agent not being
            ' installed.
            Process.Start("explorer.exe", """" & IO.Path.Combine("C:\Windows\msagent", "chars") & """")
        Catch ex As Exception
            MsgBox("Microsoft Agent was not detected on this system. Please install Microsoft Agent before proceding.")
        End Try
    End Sub

    Private Sub RefreshCharacterListActorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RefreshCharacterListActorToolStripMenuItem.Click
        If MyForm3 IsNot Nothing AndAlso Not MyForm3.IsDisposed Then MyForm3.RefreshActorList()
    End Sub

    Private Sub RefreshCharacterListAgentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RefreshCharacterListAgentToolStripMenuItem.Click
        If Form3Agent.Instance IsNot Nothing AndAlso Not Form3Agent.Instance.IsDisposed Then Form3Agent.Instance.PopulateCharCombo_NoAutoSelect()
    End Sub

    Private Sub CharacterIntrosShowTellToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CharacterIntrosShowTellToolStripMenuItem.Click
        Try
            ' Intros need the Agent control window, and nothing is created here when it is absent.
            If Form3Agent.Instance Is Nothing OrElse Form3Agent.Instance.IsDisposed Then
                MessageBox.Show(
                "The Agent control window is not open yet.",
                "Show and Tell",
                MessageBoxButtons.OK,
                MessageBoxIcon.Information)
                Exit Sub
            End If

            Form3Agent.Instance.RunCharacterIntroFromParent()

        Catch ex As Exception
            MessageBox.Show(
            "Could not start character intros: " & ex.Message,
            "Show and Tell Error",
            MessageBoxButtons.OK,
            MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CharacterOptionsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CharacterOptionsToolStripMenuItem.Click
        Form3Agent.PropertySheetSettings()
    End Sub

    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        Try
            ' Toggle the menu checkbox
            ToolStripMenuItem4.Checked = Not ToolStripMenuItem4.Checked

            ' Save the user preference
            My.Settings.SoundEffectsOnAgent = ToolStripMenuItem4.Checked
            ' The preference is saved even when no Agent window is open. Only live agents receive
            ' the change immediately.
            My.Settings.Save()

            ' Apply immediately to active agents
            If Form3Agent.Instance IsNot Nothing AndAlso
           Not Form3Agent.Instance.IsDisposed Then

                Form3Agent.Instance.SetAllActiveAgentsSoundEffectsOn(
                My.Settings.SoundEffectsOnAgent)
            End If
        Catch ex As Exception
            MessageBox.Show("Could not change Agent sound effects setting: " & ex.Message)
        End Try

    End Sub

    Private Sub PlayIdleAnimationsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PlayIdleAnimationsToolStripMenuItem.Click
        Try
            ' Toggle the menu checkbox
            PlayIdleAnimationsToolStripMenuItem.Checked = Not PlayIdleAnimationsToolStripMenuItem.Checked

            ' Save the user preference
            My.Settings.IdleOn = PlayIdleAnimationsToolStripMenuItem.Checked
            ' As with sound effects, the setting is saved first. Live agents are updated only if
            ' the Agent window exists.
            My.Settings.Save()

            ' Apply immediately to active Agents
            If Form3Agent.Instance IsNot Nothing AndAlso
           Not Form3Agent.Instance.IsDisposed Then
                Form3Agent.Instance.SetAllActiveAgentsIdleOn(My.Settings.IdleOn)
            End If

        Catch ex As Exception
            MessageBox.Show("Could not change Agent idle setting: " & ex.Message)
        End Try
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Try
            '    if the editor holds a script, reset the workspace first.
            If _scriptForm IsNot Nothing AndAlso
           Not _scriptForm.IsDisposed AndAlso
           Not String.IsNullOrWhiteSpace(_scriptForm.TextBox1.Text) Then

                If Not ConfirmSaveIfNeeded() Then
                    Exit Sub
                End If

                ResetWorkspace2()
            End If

            Dim tourPath As String =
            IO.Path.Combine(Application.StartupPath, "TOUR.ATS")

            If Not IO.File.Exists(tourPath) Then
                MessageBox.Show(Me, "TOUR.ATS was not found in the program folder:" &
                        vbCrLf & tourPath,
                                "Tour Not Found",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' The tour file is read as UTF-8.
            Dim script As String = IO.File.ReadAllText(tourPath, Encoding.UTF8)

            ' The editor shows the tour text only if a ScriptForm is open. The script is marked
            ' clean because it matches the file on disk.
            If _scriptForm IsNot Nothing AndAlso
           Not _scriptForm.IsDisposed Then

                _scriptForm.TextBox1.Text = script
                _currentScriptPath = tourPath
                _scriptDirty = False
                UpdateTitle()
            End If


            Dim _agent = Form3Agent.Instance
            ' The tour runs even when no editor is open, and it is passed whatever
            ' Form3Agent.Instance holds, which may be Nothing.
            _runner.RunHybrid(_stage, _agent, script)

        Catch ex As Exception
            ' The runner is stopped on any error so a partly started tour does not keep running.
            Try
                _runner.Stop()
            Catch
            End Try

            MessageBox.Show(Me, ex.Message, "Tour Script Error")
        End Try
    End Sub

End Class

Public Class MashScriptConverter

    ''' <summary>
    ''' Keys ignore case, so "andy.Width" and "Andy.Height" refer to the same character.
    ''' </summary>
    Private ReadOnly _widths As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _heights As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

    Public Function ConvertMashToSelnenex(mashScript As String) As String
        Dim sb As New System.Text.StringBuilder()

        ' CRLF is replaced before lone CR so a Windows line break becomes one LF, not two. Empty
        ' input yields an empty result.
        Dim lines = mashScript.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(vbLf)

        For Each rawLine In lines
            Dim line = rawLine.Trim()

            If String.IsNullOrWhiteSpace(line) Then Continue For

            Dim converted = ConvertLine(line)

            If Not String.IsNullOrWhiteSpace(converted) Then
                sb.AppendLine(converted)
            End If
        Next

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' The checks run in order and the first match wins. Any line matching no pattern returns ""
    ''' and is dropped without warning, as are comments, labels, Option, Dim and Rem lines.
    ''' </summary>
    Private Function ConvertLine(line As String) As String

        ' comments and blank labels
        If line.StartsWith("'") Then Return ""
        If line.StartsWith("#") Then Return ""
        If line.StartsWith("[") AndAlso line.EndsWith("]") Then Return ""
        If line.StartsWith("Option ", StringComparison.OrdinalIgnoreCase) Then Return ""
        If line.StartsWith("Dim ", StringComparison.OrdinalIgnoreCase) Then Return ""
        If line.StartsWith("Rem ", StringComparison.OrdinalIgnoreCase) Then Return ""

        ' BGColor "#ffffff"
        Dim bgMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^BGColor\s+""(?<color>[^""]+)""$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        If bgMatch.Success Then
            Return "Background.Color(" & Quote(ConvertColor(bgMatch.Groups("color").Value)) & ")"
        End If

        ' Skip waitfor req
        If System.Text.RegularExpressions.Regex.IsMatch(
        line,
        "^WaitFor\s+Req$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    ) Then
            Return ""
        End If

        ' Set req = Andy
        line = System.Text.RegularExpressions.Regex.Replace(
        line,
        "^Set\s+Req\s*=\s*",
        "",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    ).Trim()

        ' Andy.Width = 50
        Dim widthMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.Width\s*=\s*(?<value>\d+)$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        If widthMatch.Success Then
            Dim charName = widthMatch.Groups("char").Value
            ' The pattern allows any run of digits, so a very long number makes Integer.Parse
            ' throw OverflowException. That aborts the whole conversion, and the caller reports it
            ' as a failed load.
            Dim value = Integer.Parse(widthMatch.Groups("value").Value)

            ' A Width line emits nothing by itself. It only takes effect if a later Height line
            ' for the same character follows, so Width must come before Height in the source.
            _widths(charName) = value

            Return ""
        End If

        ' Andy.Height = 83
        Dim heightMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.Height\s*=\s*(?<value>\d+)$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        If heightMatch.Success Then
            Dim charName = heightMatch.Groups("char").Value
            Dim value = Integer.Parse(heightMatch.Groups("value").Value)

            _heights(charName) = value

            Dim size = value

            If _widths.ContainsKey(charName) Then
                ' Width and Height combine into one SetSize value, their average. Width 50 then
                ' Height 83 gives (50 + 83) / 2 = 66.5, and CInt rounds half to even, so 66. If no
                ' Width was seen for that character, the height alone is used.
                size = CInt((_widths(charName) + value) / 2)
            End If

            Return AgentPrefix(charName) & ".SetSize(" & size.ToString() & ")"
        End If

        ' TTSModeID
        Dim ttsMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.TTSModeID\s*=\s*""(?<guid>[^""]+)""$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        If ttsMatch.Success Then
            Return AgentPrefix(ttsMatch.Groups("char").Value) & ".TTSModeID = " & Quote(ttsMatch.Groups("guid").Value)
        End If

        ' MoveTo
        Dim moveMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.MoveTo\s+(?<x>-?\d+)\s*,\s*(?<y>-?\d+)$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        If moveMatch.Success Then
            Return AgentPrefix(moveMatch.Groups("char").Value) &
               ".MoveTo(" & moveMatch.Groups("x").Value & ", " &
               moveMatch.Groups("y").Value & ")"
        End If

        ' Show / Hide
        Dim showMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.Show(?:\(\))?$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        If showMatch.Success Then
            Return AgentPrefix(showMatch.Groups("char").Value) & ".Show()"
        End If

        Dim hideMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.Hide(?:\(\))?$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        If hideMatch.Success Then
            Return AgentPrefix(hideMatch.Groups("char").Value) & ".Hide()"
        End If

        ' Play
        Dim playMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.Play\s+""(?<anim>[^""]+)""$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        If playMatch.Success Then
            Return AgentPrefix(playMatch.Groups("char").Value) &
               ".Play(" & Quote(playMatch.Groups("anim").Value) & ")"
        End If

        Dim playFuncMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.Play\(""(?<anim>[^""]+)""\)$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        If playFuncMatch.Success Then
            Return AgentPrefix(playFuncMatch.Groups("char").Value) &
               ".Play(" & Quote(playFuncMatch.Groups("anim").Value) & ")"
        End If

        ' Speak
        Dim speakMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.Speak\s+""(?<text>.*)""$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        If speakMatch.Success Then
            Return AgentPrefix(speakMatch.Groups("char").Value) &
               ".Speak(" & Quote(FixSpeechText(speakMatch.Groups("text").Value)) & ")"
        End If

        Dim speakFuncMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.Speak\(""(?<text>.*)""\)$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        If speakFuncMatch.Success Then
            Return AgentPrefix(speakFuncMatch.Groups("char").Value) &
               ".Speak(" & Quote(FixSpeechText(speakFuncMatch.Groups("text").Value)) & ")"
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Andy becomes Agent_Andy. The character name is kept exactly as written in the source.
    ''' </summary>
    Private Function AgentPrefix(charName As String) As String
        Return "Agent_" & charName
    End Function

    Private Function Quote(value As String) As String
        ' Embedded double quotes are escaped with a backslash, not doubled.
        Return """" & value.Replace("""", "\""") & """"
    End Function

    ''' <summary>
    ''' This collapses the source's doubled quotes before Quote escapes them. She said ""hi""
    ''' becomes She said "hi", then "She said \"hi\"" in the output.
    ''' </summary>
    Private Function FixSpeechText(value As String) As String
        Return value.Replace("""""", """")
    End Function

    ''' <summary>
    ''' Only these five hex values map to names, compared case-insensitively after trimming. Any
    ''' other value passes through unchanged, keeping its original case and spacing.
    ''' </summary>
    Private Function ConvertColor(colorValue As String) As String
        Select Case colorValue.Trim().ToLowerInvariant()
            Case "#000000"
                Return "Black"
            Case "#ffffff"
                Return "White"
            Case "#ff0000"
                Return "Red"
            Case "#00ff00"
                Return "Green"
            Case "#0000ff"
                Return "Blue"
            Case Else
                Return colorValue
        End Select
    End Function

End Class
