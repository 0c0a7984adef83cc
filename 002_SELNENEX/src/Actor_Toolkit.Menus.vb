' Menu and toolbar handlers of the main MDI window: starting a fresh workspace, loading MASH
' scripts through a converter into the script editor, stopping and hiding characters, toggling the
' actor window, opening folders, changing Agent settings and running the bundled tour. The
' handlers share editor state: _loadingScript stops programmatic text loads from counting as
' edits, and _scriptDirty and _currentScriptPath record whether and where the script is saved.
' Playback goes through _runner, _stage and Form3Agent.Instance. Each of these is checked or
' wrapped in Try before use, so a window that was never opened does not stop the rest of a
' handler. MyForm3, Form3SoftHidden and ToolStripButton12.Checked are kept in step, with a checked
' button meaning the actor window is hidden.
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



    ''' <summary>
    ''' Pairs a folder with a location as two plain string properties.
    ''' </summary>
    Private Class ModuleMenuInfo

        Public Property Folder As String
        Public Property Location As String

    End Class

    ''' <summary>
    ''' While _loadingScript is True, text set by code is not counted as a user edit, so a freshly
    ''' loaded script does not start out dirty.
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
        ' The caret is capped at the text length so Substring cannot run past the end of the text.
        Dim caret As Integer = Math.Min(_scriptForm.TextBox1.SelectionStart, text.Length)
        ' Lines are counted by splitting on line feeds, so a caret after "a\nb" in "a\nb\nc" shows
        ' "2 of 3". An empty prefix still yields one element, so the lowest value shown is 1.
        ToolStripStatusLabel2.Text = text.Substring(0, caret).Split(ControlChars.Lf).Length & " of " & text.Split(ControlChars.Lf).Length
    End Sub

    ''' <summary>
    ''' Playback is stopped first, and any error from stopping is ignored. A loaded tour is then
    ''' discarded without a save prompt, while any other script is reset only after
    ''' ConfirmSaveIfNeeded agrees.
    ''' </summary>
    Private Sub ToolStripButton10_Click(sender As Object, e As EventArgs) Handles ToolStripButton10.Click
        Try
            _runner.Stop()
        Catch
        End Try

        If IsTourLoaded() Then
            ResetWorkspace()

            If My.Settings.StartWelcomeWindowWithNewFileButton Then
                StartupWindow.Show()
            End If

            Return
        End If
        ' A False result leaves the workspace and the welcome window untouched.
        If ConfirmSaveIfNeeded() Then
            ResetWorkspace()
            If My.Settings.StartWelcomeWindowWithNewFileButton Then
                StartupWindow.Show()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Public entry for loading a MASH script. It repeats the steps of
    ''' LoadMSHToolStripMenuItem_Click, so a change to one should be made in both.
    ''' </summary>
    Public Sub MSHScriptOpen()
        If Not ConfirmSaveIfNeeded() Then Exit Sub

        Dim dlg As New OpenFileDialog() With {
        .Title = "Open MASH Script",
        .Filter = "MASH Scripts (*.msh;)|*.msh;|All Files (*.*)|*.*"
    }

        ' Cancelling the dialog returns before any file is read or editor state changes.
        If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub

        Try
            Dim mashText As String = File.ReadAllText(dlg.FileName)

            Dim converter As New MashScriptConverter()
            ' The MASH text is converted in memory and the source file is never written; a read or
            ' conversion failure falls through to the message box below.
            Dim selnenexText As String = converter.ConvertMashToSelnenex(mashText)

            Dim form As ScriptForm = Nothing

            ' The first ScriptForm among the MDI children is reused. A new one is created and
            ' shown only when none is open.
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

            ' The flag is raised around the assignment so the editor's change handling does not
            ' mark the script dirty midway. EmptyUndoBuffer keeps undo from stepping back into the
            ' previous script.
            _loadingScript = True
            form.TextBox1.Text = selnenexText
            form.TextBox1.EmptyUndoBuffer()
            _loadingScript = False

            ' The path is cleared and the script is marked dirty, so the converted text counts as
            ' unsaved and has no file of its own.
            _currentScriptPath = Nothing
            _scriptDirty = True

            AddRecentFile(dlg.FileName)
            ' The title shows the source name with ".ats *": "intro.msh" gives "... - intro.ats
            ' *", where the asterisk marks unsaved text.
            Me.Text = "Universal Character Scripting Helper - " &
          System.IO.Path.GetFileNameWithoutExtension(dlg.FileName) &
          ".ats *"

        Catch ex As Exception
            MessageBox.Show("Failed to load MASH script: " & ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Menu twin of MSHScriptOpen, with the same save prompt, conversion, editor reuse and title
    ''' update.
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
    ''' <summary>
    ''' Each of the three steps has its own Try, so a failure in stopping playback still lets stage
    ''' actors and Agent characters be hidden. The NoRecord calls hide and reset without recording.
    ''' </summary>
    Public Sub HideAllCurrentChar()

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

    ''' <summary>
    ''' Toolbar version of HideAllCurrentChar with the same three independent steps.
    ''' </summary>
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

    ''' <summary>
    ''' Runs only once: after raising the welcome window and applying the cursor setting, the timer
    ''' disposes itself so no further ticks arrive.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        StartupWindow.BringToFront()

        ApplyActorCursorSetting()

        Timer1.Dispose()

    End Sub

    ''' <summary>
    ''' Besides stopping the runner, the delay timer is halted and the paused flag cleared, so a
    ''' later run does not resume a stale pause.
    ''' </summary>
    Private Sub StopScriptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StopScriptToolStripMenuItem.Click
        Try
            _runner.Stop()
        Catch
        End Try
        DelayTimer.Stop()

        _scriptPaused = False
        KillAllCylaLia()
    End Sub

    ''' <summary>
    ''' When the actor window is missing or disposed, this call only creates it, attaches the stage,
    ''' shows it at (530, 0) and returns, so the toggle happens on the next call. After that it
    ''' hides without disposing and shows again, keeping Form3SoftHidden and the button check in
    ''' step.
    ''' </summary>
    Public Sub SoftHideActor()
        Try
            If MyForm3 Is Nothing OrElse MyForm3.IsDisposed Then
                MyForm3 = New Form3()
                MyForm3.MdiParent = Me
                MyForm3.AttachStage(_stage)
                MyForm3.Show()
                ' Location is set after Show, placing the window at x 530, y 0 inside the MDI
                ' client.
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
    ''' Same behaviour as SoftHideActor: the first call creates the window, later calls switch
    ''' between hidden and shown.
    ''' </summary>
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
    ''' Unlike the two public toggles, the button also moves the window back to (530, 0) on every
    ''' hide and show.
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

            ' The folder is created when missing, so Explorer always has an existing ACTORS folder
            ' to open.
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
            ' The path is quoted for Explorer, and any exception here is reported as Microsoft
            ' Agent not being installed.
            Process.Start("explorer.exe", """" & IO.Path.Combine("C:\Windows\msagent", "chars") & """")
        Catch ex As Exception
            MsgBox("Microsoft Agent was not detected on this system. Please install Microsoft Agent before proceding.")
        End Try
    End Sub

    Private Sub RefreshCharacterListActorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RefreshCharacterListActorToolStripMenuItem.Click
        ' The list is refreshed only when the actor window exists and has not been disposed;
        ' otherwise the click does nothing.
        If MyForm3 IsNot Nothing AndAlso Not MyForm3.IsDisposed Then MyForm3.RefreshActorList()
    End Sub

    Private Sub RefreshCharacterListAgentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RefreshCharacterListAgentToolStripMenuItem.Click
        If Form3Agent.Instance IsNot Nothing AndAlso Not Form3Agent.Instance.IsDisposed Then Form3Agent.Instance.PopulateCharCombo_NoAutoSelect()
    End Sub

    Private Sub CharacterIntrosShowTellToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CharacterIntrosShowTellToolStripMenuItem.Click
        Try
            ' The intros run inside the Agent window, so without it the user is told and nothing
            ' starts.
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

    ''' <summary>
    ''' The check state is flipped by code and saved right away. The setting persists even when no
    ''' Agent window is open, and open agents get it at once.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        Try
            ' Toggle the menu checkbox
            ToolStripMenuItem4.Checked = Not ToolStripMenuItem4.Checked

            ' Save the user preference
            My.Settings.SoundEffectsOnAgent = ToolStripMenuItem4.Checked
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

    ''' <summary>
    ''' Same pattern as the sound toggle: flip, save, then push the value to active agents when the
    ''' Agent window is open.
    ''' </summary>
    Private Sub PlayIdleAnimationsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PlayIdleAnimationsToolStripMenuItem.Click
        Try
            ' Toggle the menu checkbox
            PlayIdleAnimationsToolStripMenuItem.Checked = Not PlayIdleAnimationsToolStripMenuItem.Checked

            ' Save the user preference
            My.Settings.IdleOn = PlayIdleAnimationsToolStripMenuItem.Checked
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

    ''' <summary>
    ''' The save prompt and reset happen only when the editor holds non-whitespace text. An empty
    ''' editor goes straight to loading the tour, and cancelling the prompt aborts it.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Try
            '    if the editor holds a script, reset the workspace first.
            If _scriptForm IsNot Nothing AndAlso
           Not _scriptForm.IsDisposed AndAlso
           Not String.IsNullOrWhiteSpace(_scriptForm.TextBox1.Text) Then

                If Not ConfirmSaveIfNeeded() Then
                    Exit Sub
                End If

                ResetWorkspace()
            End If

            Dim tourPath As String =
            IO.Path.Combine(Application.StartupPath, "TOUR.ATS")

            ' TOUR.ATS must sit in the program folder. When it is missing, the user is warned and
            ' nothing is loaded or run.
            If Not IO.File.Exists(tourPath) Then
                MessageBox.Show(Me, "TOUR.ATS was not found in the program folder:" &
                        vbCrLf & tourPath,
                                "Tour Not Found",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
                Exit Sub
            End If

            Dim script As String = IO.File.ReadAllText(tourPath, Encoding.UTF8)

            If _scriptForm IsNot Nothing AndAlso
           Not _scriptForm.IsDisposed Then

                ' The dirty flag is cleared after the text is assigned, because this assignment is
                ' not wrapped in _loadingScript and may mark the script dirty. The editor then
                ' points at TOUR.ATS as an unchanged file.
                _scriptForm.TextBox1.Text = script
                _currentScriptPath = tourPath
                _scriptDirty = False
                UpdateTitle()
            End If


            Dim agent = Form3Agent.Instance
            ' Form3Agent.Instance is passed as it stands, so it may be Nothing if the Agent window
            ' is not open.
            _runner.RunHybrid(_stage, agent, script)

        Catch ex As Exception
            ' On any error playback is stopped before the message, and an error from stopping is
            ' ignored so the original message still shows.
            Try
                _runner.Stop()
            Catch
            End Try

            MessageBox.Show(Me, ex.Message, "Tour Script Error")
        End Try
    End Sub

End Class
