' Holds the script-editing and playback side of the main MDI form: toolbar and menu handlers load,
' save and run the text in the script child window, and a delayed-start path stores the script in
' pending fields and starts DelayTimer instead of running at once. Script runs hand the text to
' the runner, or in PlayScriptHybrid split it line by line between the agent window and a parser
' and engine pair, playing buffered actor lines before an Agent_ line runs. The current path, the
' dirty flag and a loading guard are shared, and every load, save or reset path updates them
' together before calling UpdateTitle. Other handlers register the file association, open scripts
' from command-line arguments, keep clicked MDI children active, fill a Modules menu from folder
' descriptions and tear everything down once on close.
Partial Public Class Actor_Toolkit
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Fires once: its Tick handler shows the popup, then stops and disposes the timer.
    ''' </summary>
    Friend WithEvents RgnwndTimer As System.Windows.Forms.Timer

    ' ── Other ─────────────────────────────────────────────────────────
    <System.Runtime.InteropServices.DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function UnregisterHotKey(hWnd As IntPtr, id As Integer) As Boolean
    End Function
    ''' <summary>
    ''' Win32 global hotkey imports; FormClosing releases hotkey id 1 on this form's handle.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function RegisterHotKey(hWnd As IntPtr, id As Integer, fsModifiers As UInteger, vk As UInteger) As Boolean
    End Function
    ' ── Script UI (MDI child) ─────────────────────────────────────────────
    ''' <summary>
    ''' True only while code replaces the editor text.
    ''' </summary>
    Private _loadingScript As Boolean
    ''' <summary>
    ''' Nothing means an untitled script: UpdateTitle shows "[New Script]", SaveScript falls through
    ''' to Save As, and IsTourLoaded returns False.
    ''' </summary>
    Private _currentScriptPath As String
    ''' <summary>
    ''' Set False after every load, save or reset; ConfirmSaveIfNeeded prompts only when it is True
    ''' and the editor text is not blank.
    ''' </summary>
    Private _scriptDirty As Boolean
    ''' <summary>
    ''' Cleared by the stop button.
    ''' </summary>
    Private _scriptPaused As Boolean
    ''' <summary>
    ''' Created lazily by ShowFindReplace and reused until it is disposed.
    ''' </summary>
    Private _findDlg As FindReplaceForm
    ''' <summary>
    ''' Set once the close handler gets past the save prompt, so a later FormClosing skips the whole
    ''' shutdown sequence.
    ''' </summary>
    Private _closing As Boolean


    ' ── Script buttons ───────────────────────────────────────────────────
    Private Sub BtnPlayScript_Click(sender As Object, e As EventArgs) Handles BtnPlayScript.Click
        Try
            Dim agent = Form3Agent.Instance

            If My.Settings.DelayScriptStartEnabled AndAlso
           My.Settings.DelayScriptStartSeconds > 0 Then

                ' Hide actors + agents NOW (no recording triggered)
                Try
                    ' A missing stage is skipped by the null-conditional call, and errors while
                    ' hiding are swallowed so the delayed run is still queued.
                    _stage?.HideAllNoRecord()
                    If agent IsNot Nothing AndAlso Not agent.IsDisposed Then
                        agent.HideAllAgentsNoRecord()
                    End If
                Catch
                End Try

                ' Queue and delay
                _pendingScript = _scriptForm.TextBox1.Text
                ' The script text is captured before the delay, so edits made while waiting do not
                ' change what runs.
                _pendingStage = _stage
                _pendingAgent = agent

                ' Seconds become milliseconds, e.g. 3 gives 3000; the greater-than-zero check
                ' above keeps a zero interval from reaching the timer.
                DelayTimer.Interval = My.Settings.DelayScriptStartSeconds * 1000
                DelayTimer.Start()
                Return
            End If

            ' Normal immediate run
            _runner.RunHybrid(_stage, agent, _scriptForm.TextBox1.Text)

        Catch ex As Exception
            ' Stop sits in its own Try so a failing stop cannot replace the original error
            ' message.
            Try : _runner.Stop() : Catch : End Try
            MessageBox.Show(Me, ex.Message, "Script error")
        End Try


    End Sub

    ''' <summary>
    ''' Keeps order between two executors: actor and prop lines accumulate in a buffer, and before
    ''' an Agent_ line runs the buffer is played to completion. Example: Actor_A, Actor_B, Agent_C,
    ''' Prop_D plays A and B together, waits for C, then plays D at the end.
    ''' </summary>
    Private Sub PlayScriptHybrid(scriptText As String)
        ' Hide actors and agents before running (non-recording)
        _stage.HideAllNoRecord()

        Dim actorBuffer As New System.Text.StringBuilder()

        ' Splitting on both CRLF and LF accepts either line ending; empty pieces are dropped here
        ' and lines of only spaces are skipped after Trim below.
        Dim lines = scriptText.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)

        For Each rawLine In lines

            Dim line = rawLine.Trim()
            If line.Length = 0 Then Continue For

            ' Prefix tests ignore case, so "agent_" and "AGENT_" both count.
            Dim isAgent = line.StartsWith("Agent_", StringComparison.OrdinalIgnoreCase)
            Dim isActor = (line.StartsWith("Actor_", StringComparison.OrdinalIgnoreCase) OrElse
                        line.StartsWith("Prop_", StringComparison.OrdinalIgnoreCase))

            If isAgent Then

                ' ---- Agent line. Flush any current actor work first ----
                FlushActorChunk(actorBuffer)

                ' Strips the prefix by length, e.g. "Agent_ Speak hi" becomes "Speak hi".
                Dim agentCmd = line.Substring("Agent_".Length).TrimStart()

                Dim agentWindow = Form3Agent.Instance
                If agentWindow Is Nothing OrElse agentWindow.IsDisposed Then
                    Throw New Exception("Agent window is not open.")
                End If

                ' A False return means the agent window did not accept the command, which aborts
                ' the whole run with an exception.
                If Not agentWindow.TryExecuteScriptLineWait(agentCmd) Then
                    Throw New Exception("Unrecognized Agent line: " & line)
                End If

            ElseIf isActor Then

                ' ---- Actor / Prop line. Collect into buffer ----
                Dim s As String = line
                ' Only the Actor_ prefix is stripped; Prop_ lines keep theirs for the parser.
                If s.StartsWith("Actor_", StringComparison.OrdinalIgnoreCase) Then
                    s = s.Substring("Actor_".Length).TrimStart()
                End If
                actorBuffer.AppendLine(s)

            Else
                ' Unknown line. Could be a bare agent command or other text.
                Dim agentWindow = Form3Agent.Instance

                ' The agent is asked only when its window is open, and an accepted line has
                ' already executed by the time this is True.
                Dim canRunAsAgent As Boolean =
                (agentWindow IsNot Nothing AndAlso
                 Not agentWindow.IsDisposed AndAlso
                 agentWindow.TryExecuteScriptLineWait(line))

                ' Lines the agent rejects, and every unprefixed line when no agent window is open,
                ' go into the actor buffer for the parser.
                If canRunAsAgent Then
                    FlushActorChunk(actorBuffer)
                Else
                    actorBuffer.AppendLine(line)
                End If
            End If

        Next

        ' Flush any remaining actor commands at the end
        FlushActorChunk(actorBuffer)
    End Sub

    ' Helper: take the current actor buffer, clear it, and play it through the engine.
    Private Sub FlushActorChunk(actorBuffer As System.Text.StringBuilder)
        ' An empty buffer is a no-op, so callers may flush at any point.
        If actorBuffer.Length = 0 Then Return

        Dim actorScriptText As String = actorBuffer.ToString()
        ' Cleared before playing so a later flush never replays the same lines.
        actorBuffer.Clear()

        Dim commands = _parser.Parse(actorScriptText)
        _engine.Load(commands)
        _engine.Play()

        ' Blocks the caller until the engine finishes while pumping UI messages so the form keeps
        ' responding; Sleep(1) stops the loop from spinning a full core.
        Do While _engine.IsPlaying
            Application.DoEvents()
            Threading.Thread.Sleep(1)
        Loop
    End Sub

    ''' <summary>
    ''' Both Save As entry points end in SaveScriptAsAts.
    ''' </summary>
    Private Sub SaveScriptAts()
        SaveScriptAsAts()
    End Sub

    ' ATS Shortcut
    Private Sub SaveAsToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles SaveAsToolStripMenuItem.Click
        SaveScriptAts()
    End Sub

    ''' <summary>
    ''' Menu and toolbar loads both go through LoadScriptAts, which asks to save first.
    ''' </summary>
    Private Sub LoadToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoadToolStripMenuItem.Click
        LoadScriptAts()
    End Sub
    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        LoadScriptAts()
    End Sub

    ''' <summary>
    ''' Overwrites the known file, or falls back to Save As for an untitled script.
    ''' </summary>
    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        SaveScript()
    End Sub
    ''' <summary>
    ''' Writes only under HKEY_CURRENT_USER, so the association applies to the current user: the
    ''' extension maps to a class key with a display name, an icon and two verbs. The default open
    ''' verb passes the file as the only argument and the edit verb adds /edit, which
    ''' TryAutoOpenAndPlayFromArgs reads at startup.
    ''' </summary>
    Public Sub RegisterAtsFileAssociation()
        Dim exePath As String = Application.ExecutablePath
        ' The icon is expected next to the executable, and its path is stored in quotes.
        Dim iconPath As String = IO.Path.Combine(Application.StartupPath, "ATS.ico")

        ' .ats -> SELNENEX.ATS.Script
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\.ats", "", "SELNENEX.ATS.Script")

        ' Friendly type name
        Using progKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Classes\SELNENEX.ATS.Script")
            progKey.SetValue("", "SELNENEX Actor Toolkit Script")
        End Using

        ' Icon
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\SELNENEX.ATS.Script\DefaultIcon", "", """" & iconPath & """")

        ' Play command (double click / Enter): run the script in this window
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\SELNENEX.ATS.Script\shell\open", "", "Play")
        ' Quoting "%1" keeps a path containing spaces as one argument.
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\SELNENEX.ATS.Script\shell\open\command", "", """" & exePath & """ ""%1""")

        ' Edit command (right-click -> Edit): open the script in the editor, no auto-play
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\SELNENEX.ATS.Script\shell\edit", "", "Edit")
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Classes\SELNENEX.ATS.Script\shell\edit\command", "", """" & exePath & """ /edit ""%1""")

        MessageBox.Show("ATS file association registered.")
    End Sub
    ''' <summary>
    ''' Startup path for shell launches: scans the arguments for /edit and an existing file, loads
    ''' .ATS files into the editor, then either shows them for editing or plays them minimized. Any
    ''' exception is swallowed so startup carries on.
    ''' </summary>
    Private Sub TryAutoOpenAndPlayFromArgs()
        Try
            Dim args = Environment.GetCommandLineArgs()
            If args Is Nothing OrElse args.Length < 2 Then Return

            Dim editMode As Boolean = False
            Dim scriptPath As String = Nothing

            ' args(0) is the app path. Look for script path and /edit flag.
            For i As Integer = 1 To args.Length - 1
                ' Argument order does not matter; when several existing files are given, the last
                ' one wins.
                If String.Equals(args(i), "/edit", StringComparison.OrdinalIgnoreCase) Then
                    editMode = True
                ElseIf IO.File.Exists(args(i)) Then
                    scriptPath = args(i)
                End If
            Next

            If String.IsNullOrWhiteSpace(scriptPath) Then Return
            ' .ACS files open the agent preview, and the next check then returns because they are
            ' not .ATS.
            If scriptPath.EndsWith(".ACS", StringComparison.OrdinalIgnoreCase) Then OpenAgentPreviewForm(scriptPath)
            If Not scriptPath.EndsWith(".ATS", StringComparison.OrdinalIgnoreCase) Then Return
            ' Read as UTF-8, the encoding SaveScriptTo writes.
            Dim scriptText As String = IO.File.ReadAllText(scriptPath, System.Text.Encoding.UTF8)


            ' Load into the script form + track path/dirty flags
            _loadingScript = True
            _scriptForm.TextBox1.Text = scriptText
            _scriptForm.TextBox1.EmptyUndoBuffer()
            _loadingScript = False

            _currentScriptPath = scriptPath
            _scriptDirty = False
            UpdateTitle()

            If editMode Then
                ' Normal window, visible, focus in editor
                Me.WindowState = FormWindowState.Normal
                Me.Show()
                Me.BringToFront()
                Me.Activate()

                _scriptForm.BringToFront()
                _scriptForm.Activate()
            Else
                ' Play from double-click / Enter, stays minimized
                Me.WindowState = FormWindowState.Minimized
                ' Plays through the same handler as the button, so the delayed-start setting
                ' applies here too.
                BtnPlayScript_Click(Me, EventArgs.Empty)
            End If

        Catch
            ' ignore startup errors here
        End Try
    End Sub

    ''' <summary>
    ''' The title shows only the file name, not the dirty state.
    ''' </summary>
    Private Sub UpdateTitle()
        Dim fileName As String
        If String.IsNullOrWhiteSpace(_currentScriptPath) Then
            fileName = "[New Script]"
        Else
            fileName = IO.Path.GetFileName(_currentScriptPath)
        End If

        Me.Text = "Universal Character Scripting Helper - " & fileName
    End Sub

    ''' <summary>
    ''' Shows the notification at a fixed offset inside this form for 2200 ms, then stops and
    ''' disposes the timer so it never ticks again.
    ''' </summary>
    Private Sub RgnwndTimer_Tick(sender As Object, e As EventArgs) Handles RgnwndTimer.Tick

        Dim notify As New RgnwndPropViewNoti()

        ' Show the Rgnwnd popup anchored to the Actor_Toolkit form at (190, 1), 2200 ms.
        notify.ShowInMdiParent(Me, New Point(190, 1), 2200)

        notify.BringToFront()

        RgnwndTimer.Stop()
        RgnwndTimer.Dispose()
    End Sub

    ''' <summary>
    ''' Central save routine: writes UTF-8 text, then updates path, clean flag, title and recent
    ''' files. Returns False when the editor is closed or the write throws (the message is shown),
    ''' leaving the old path and dirty flag as they were.
    ''' </summary>
    Private Function SaveScriptTo(path As String) As Boolean
        Try
            If _scriptForm Is Nothing OrElse _scriptForm.IsDisposed Then Return False

            Dim scriptText As String = _scriptForm.TextBox1.Text
            IO.File.WriteAllText(path, scriptText, System.Text.Encoding.UTF8)

            _currentScriptPath = path
            _scriptDirty = False
            UpdateTitle()
            AddRecentFile(path)

            Return True
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, "Save Error")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the text was written; a cancelled Save As returns False.
    ''' </summary>
    Private Function SaveScript() As Boolean
        If _scriptForm Is Nothing OrElse _scriptForm.IsDisposed Then Return False

        If String.IsNullOrEmpty(_currentScriptPath) Then
            ' No existing path -> same as Save As
            Return SaveScriptAsAts()
        Else
            ' We already know where to save -> just overwrite
            Return SaveScriptTo(_currentScriptPath)
        End If
    End Function

    ''' <summary>
    ''' AddExtension with DefaultExt appends .ats when the user types a bare name; the dialog starts
    ''' at the current file when there is one.
    ''' </summary>
    Private Function SaveScriptAsAts() As Boolean
        If _scriptForm Is Nothing OrElse _scriptForm.IsDisposed Then Return False

        Using sfd As New SaveFileDialog()
            sfd.Filter = "Actor Toolkit Script (*.ATS)|*.ats|All Files (*.*)|*.*"
            sfd.DefaultExt = "ats"
            sfd.AddExtension = True

            ' Start in same folder/name as current script if we have one
            If Not String.IsNullOrEmpty(_currentScriptPath) Then
                ' A malformed stored path is ignored and the dialog keeps its defaults.
                Try
                    sfd.InitialDirectory = IO.Path.GetDirectoryName(_currentScriptPath)
                    sfd.FileName = IO.Path.GetFileName(_currentScriptPath)
                Catch
                    ' ignore path errors and use defaults
                End Try
            End If

            ' Cancel returns False, which ConfirmSaveIfNeeded passes on so the pending action
            ' stops.
            If sfd.ShowDialog(Me) <> DialogResult.OK Then
                Return False
            End If

            Return SaveScriptTo(sfd.FileName)
        End Using
    End Function


    ''' <summary>
    ''' True means the caller may go on: no editor, no unsaved changes, blank text, No, or Yes
    ''' followed by a successful save. Cancel or a failed save returns False.
    ''' </summary>
    Public Function ConfirmSaveIfNeeded() As Boolean
        If _scriptForm Is Nothing OrElse _scriptForm.IsDisposed Then Return True
        If Not _scriptDirty Then Return True

        Dim txt As String = _scriptForm.TextBox1.Text
        If String.IsNullOrWhiteSpace(txt) Then Return True

        Select Case MessageBox.Show(Me,
                                "Save current script?",
                                "SELNENEX",
                                MessageBoxButtons.YesNoCancel,
                                MessageBoxIcon.Question)
            Case DialogResult.Yes
                Return SaveScript()
            Case DialogResult.No
                Return True
            Case Else
                Return False
        End Select
    End Function

    ' New script retrieval
    Public Sub LoadScriptAts()
        ' Nothing loads if the user cancels the save prompt or the open dialog.
        If _scriptForm Is Nothing OrElse _scriptForm.IsDisposed Then Exit Sub
        If Not ConfirmSaveIfNeeded() Then Exit Sub

        Using ofd As New OpenFileDialog()
            ofd.Filter = "Actor Toolkit Script (*.ATS)|*.ats|All Files (*.*)|*.*"
            If ofd.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

            Dim scriptText As String = IO.File.ReadAllText(ofd.FileName, System.Text.Encoding.UTF8)

            ' Same guard and undo reset as the command-line load.
            _loadingScript = True
            _scriptForm.TextBox1.Text = scriptText
            _scriptForm.TextBox1.EmptyUndoBuffer()
            _loadingScript = False

            _currentScriptPath = ofd.FileName
            _scriptDirty = False
            UpdateTitle()
            AddRecentFile(ofd.FileName)
        End Using
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        SaveScript()
    End Sub

    ''' <summary>
    ''' With the tour script loaded the save prompt is skipped and the workspace is reset directly;
    ''' otherwise cancelling the prompt keeps the current script.
    ''' </summary>
    Private Sub NewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewToolStripMenuItem.Click
        ' Stop any running code first
        Try : _runner.Stop() : Catch : End Try

        If IsTourLoaded() Then
            ResetWorkspace()
            If My.Settings.StartWelcomeWindowWithNewFileButton Then
                StartupWindow.Show()
            End If
        Else
            If Not ConfirmSaveIfNeeded() Then Exit Sub
            ResetWorkspace()
            If My.Settings.StartWelcomeWindowWithNewFileButton Then
                StartupWindow.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stops playback, clears stage and agents without recording, empties the editor and returns to
    ''' the untitled state. The engine stop and agent unload are wrapped in Try so their errors do
    ''' not halt the rest.
    ''' </summary>
    Public Sub ResetWorkspace()
        ' Stop script
        Try
            If _engine IsNot Nothing Then _engine.Stop()
        Catch
        End Try

        ' Clear stage + agent (silently)
        If _stage IsNot Nothing Then _stage.ResetAllNoRecord()

        Try
            Dim agentWindow = Form3Agent.Instance
            If agentWindow IsNot Nothing AndAlso Not agentWindow.IsDisposed Then
                agentWindow.UnloadAllAgentsNoRecord()
            End If
        Catch
        End Try

        ' Clear script buffer
        If _scriptForm IsNot Nothing AndAlso Not _scriptForm.IsDisposed Then
            _loadingScript = True
            ' Read-only is cleared so the blank document can be typed into.
            _scriptForm.TextBox1.ReadOnly = False
            _scriptForm.TextBox1.Text = ""
            _scriptForm.TextBox1.EmptyUndoBuffer()
            _loadingScript = False
        End If

        ' No current file
        _currentScriptPath = Nothing
        _scriptDirty = False
        UpdateTitle()
    End Sub

    ''' <summary>
    ''' Same flow as BtnPlayScript_Click: a delayed start queues the pending fields and starts
    ''' DelayTimer, otherwise the script runs at once.
    ''' </summary>
    Private Sub PlayScriptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PlayScriptToolStripMenuItem.Click
        Try
            Dim agent = Form3Agent.Instance

            If My.Settings.DelayScriptStartEnabled AndAlso
           My.Settings.DelayScriptStartSeconds > 0 Then

                Try
                    _stage?.HideAllNoRecord()
                    If agent IsNot Nothing AndAlso Not agent.IsDisposed Then
                        agent.HideAllAgentsNoRecord()
                    End If
                Catch
                End Try

                _pendingScript = _scriptForm.TextBox1.Text
                _pendingStage = _stage
                _pendingAgent = agent

                DelayTimer.Interval = My.Settings.DelayScriptStartSeconds * 1000
                DelayTimer.Start()
                Return
            End If

            ' Normal immediate run
            _runner.RunHybrid(_stage, agent, _scriptForm.TextBox1.Text)

        Catch ex As Exception
            Try : _runner.Stop() : Catch : End Try
            MessageBox.Show(Me, ex.Message, "Script error")
        End Try

    End Sub
    Private Sub FindAndReplaceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindAndReplaceToolStripMenuItem.Click
        ShowFindReplace()

    End Sub
    ''' <summary>
    ''' Reuses one dialog, creating a new one only after disposal, and points it at the current
    ''' editor on every call.
    ''' </summary>
    Public Sub ShowFindReplace()
        If _scriptForm Is Nothing OrElse _scriptForm.IsDisposed Then
            MessageBox.Show(Me, "Open the Script window first.", "Find & Replace",
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        If _findDlg Is Nothing OrElse _findDlg.IsDisposed Then
            _findDlg = New FindReplaceForm()
            _findDlg.MdiParent = Me
        End If

        _findDlg.SetTarget(_scriptForm.TextBox1)
        _findDlg.Show()
        _findDlg.BringToFront()
        _findDlg.Activate()
    End Sub

    ''' <summary>
    ''' Kills each process found under that name; failures on a single process or on the enumeration
    ''' are ignored, so the call never throws.
    ''' </summary>
    Public Sub KillAllCylaLia()
        Try
            For Each p In System.Diagnostics.Process.GetProcessesByName("CylaLia")
                Try
                    p.Kill()
                Catch
                End Try
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Stopping also cancels a queued delayed start and clears the pause flag.
    ''' </summary>
    Private Sub BtnStopScript_Click(sender As Object, e As EventArgs) Handles BtnStopScript.Click
        Try : _runner.Stop() : Catch : End Try
        DelayTimer.Stop()
        _scriptPaused = False
        KillAllCylaLia()
    End Sub

    Private Sub ToolStripButton7_Click(sender As Object, e As EventArgs) Handles ToolStripButton7.Click
        ShowFindReplace()
    End Sub

    Private Sub MenuStrip_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuStrip.ItemClicked

    End Sub
    Private Sub FrontierRgnwndControl2_Load(sender As Object, e As EventArgs)

    End Sub

    Private Sub FrontierRgnwndControl2_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub ToolStrip_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ToolStrip.ItemClicked

    End Sub
    ''' <summary>
    ''' A left-click on the toolbar activates this form and then its MDI parent, each only when it
    ''' does not have focus.
    ''' </summary>
    Private Sub ToolStrip_MouseDown(sender As Object, e As MouseEventArgs) Handles ToolStrip.MouseDown
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub

        ' Activate THIS child first
        If Me.Focused = False Then
            Me.Activate()
        End If

        ' Then make sure the parent is active (sometimes matters for z-order)
        If Me.MdiParent IsNot Nothing AndAlso Me.MdiParent.Focused = False Then
            Me.MdiParent.Activate()
        End If

    End Sub
    ''' <summary>
    ''' Shutdown runs in order: release the hotkey, stop timers, stop runner and engine, kill helper
    ''' processes, reset stage and agents, disconnect the agent object. Each step has its own Try so
    ''' one failure does not skip the rest. Only a user close asks to save, and Cancel there keeps
    ''' the form open.
    ''' </summary>
    Private Sub Actor_Toolkit_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only do the full shutdown once
        If _closing Then Exit Sub

        ' Ask to save if user is actually closing (not being closed by Windows logoff / app exit)
        If e.CloseReason = CloseReason.UserClosing AndAlso Not ConfirmSaveIfNeeded() Then
            e.Cancel = True
            Exit Sub
        End If

        ' Set before the steps so re-entrant close events exit at the top.
        _closing = True

        ' 1) Global hotkeys
        Try : UnregisterHotKey(Me.Handle, 1) : Catch : End Try

        ' 2) Timers
        Try : DelayTimer.Stop() : Catch : End Try
        Try : RgnwndTimer.Stop() : Catch : End Try

        ' 3) Script runner + engine
        Try
            If _runner IsNot Nothing Then _runner.Stop()
        Catch
        End Try

        Try
            If _engine IsNot Nothing Then _engine.Stop()
        Catch
        End Try

        ' 4) Kill any CylaLia windows / processes
        Try : KillAllCylaLia() : Catch : End Try

        ' 5) Fully reset the stage + agent so nothing is running or visible
        Try
            If _stage IsNot Nothing Then _stage.ResetAllNoRecord()
        Catch
        End Try

        Try
            Dim agent = Form3Agent.Instance
            If agent IsNot Nothing AndAlso Not agent.IsDisposed Then
                agent.UnloadAllAgentsNoRecord()
            End If
        Catch
        End Try

        ' 6) Detach Agent COM
        Try
            If MyAgent IsNot Nothing Then MyAgent.Connected = False
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Each MDI child is hooked once, marked by a string in its Tag; the mark is written before
    ''' hooking so later activations find it. A child whose Tag held another value has it replaced.
    ''' </summary>
    Protected Overrides Sub OnMdiChildActivate(e As EventArgs)
        MyBase.OnMdiChildActivate(e)

        Dim ch = Me.ActiveMdiChild
        If ch Is Nothing Then Return

        ' Avoid hooking twice (child activation happens often)
        If ch.Tag IsNot Nothing AndAlso ch.Tag.ToString() = "MDI_ACTIVATE_HOOKED" Then Return

        ch.Tag = "MDI_ACTIVATE_HOOKED"
        HookActivateOnMouseDown(ch)
    End Sub

    ''' <summary>
    ''' Recursive: attaches the handler to the control and to every descendant present now; controls
    ''' added later are not hooked.
    ''' </summary>
    Private Sub HookActivateOnMouseDown(root As Control)
        AddHandler root.MouseDown, AddressOf ChildControl_MouseDownActivate

        For Each c As Control In root.Controls
            HookActivateOnMouseDown(c)
        Next
    End Sub

    ''' <summary>
    ''' A left-click anywhere inside a hooked child activates the form that owns the control, so
    ''' clicks on inner controls also bring it forward.
    ''' </summary>
    Private Sub ChildControl_MouseDownActivate(sender As Object, e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Exit Sub

        Dim c = TryCast(sender, Control)
        If c Is Nothing Then Exit Sub

        Dim f = c.FindForm()   ' the form that actually owns the control
        If f Is Nothing Then Exit Sub

        ' If this was clicked, the owning form must become the active MDI child
        If ActiveMdiChild IsNot f Then
            f.Activate()
        End If
    End Sub
    ''' <summary>
    ''' Toggles the panel and keeps the button's checked state matching it.
    ''' </summary>
    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs) Handles ToolStripButton8.Click
        If Panel1.Visible Then
            Panel1.Visible = False
            ToolStripButton8.Checked = False
        Else
            Panel1.Visible = True
            ToolStripButton8.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the community page through explorer.exe.
    ''' </summary>
    Private Sub ForumsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ForumsToolStripMenuItem.Click
        System.Diagnostics.Process.Start("explorer.exe", "https://forums.community.example")
    End Sub

    ''' <summary>
    ''' Opens the community page through explorer.exe.
    ''' </summary>
    Private Sub WikiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WikiToolStripMenuItem.Click
        System.Diagnostics.Process.Start("explorer.exe", "https://wiki.community.example")
    End Sub

    Private Sub FrontierPodiumControl1_DoubleClick(sender As Object, e As EventArgs)

    End Sub

    Private Sub Modules_Click(sender As Object, e As EventArgs) Handles Modules.Click

    End Sub

    ' ----- Modules Menu Logic -----
    Private Sub PopulateModulesDropDown()
        ' Clear existing items if re-run
        Modules.DropDownItems.Clear()

        ' Point to your MODULES folder next to the EXE
        Dim modulesRoot As String = IO.Path.Combine(Application.StartupPath, "MODULES")

        ' Create MODULES folder if it doesn’t exist
        If Not IO.Directory.Exists(modulesRoot) Then
            ' A missing folder is created and the menu stays empty for this run.
            IO.Directory.CreateDirectory(modulesRoot)
            Return
        End If

        ' Enumerate subfolders that contain desc.txt
        For Each folder As String In IO.Directory.GetDirectories(modulesRoot)
            Dim descPath As String = IO.Path.Combine(folder, "desc.txt")

            ' Subfolders without desc.txt are ignored.
            If IO.File.Exists(descPath) Then
                Dim info = ReadModuleDescription(descPath)

                Dim moduleName As String = GetValue(info, "Name")
                Dim moduleLocation As String = GetValue(info, "Location")

                ' Skip anything missing required fields
                If String.IsNullOrWhiteSpace(moduleName) Then
                    ' A missing Name falls back to the folder's name; only a missing Location
                    ' skips the entry.
                    moduleName = IO.Path.GetFileName(folder)
                End If
                If String.IsNullOrWhiteSpace(moduleLocation) Then Continue For

                ' Create menu item if valid
                Dim item As New ToolStripMenuItem(moduleName)
                ' The Tag carries folder and location to the click handler.
                item.Tag = New ModuleMenuInfo With {.Folder = folder, .Location = moduleLocation}
                AddHandler item.Click, AddressOf ModuleMenuItem_Click
                Modules.DropDownItems.Add(item)
            End If
        Next
    End Sub

    ' Reads simple "Key: Value" lines from desc.txt into a dictionary
    Private Function ReadModuleDescription(descPath As String) As Dictionary(Of String, String)
        ' Keys ignore case and the first occurrence wins; lines with no colon, or a colon first,
        ' are ignored. The split is at the first colon, so "Location: C:\x" gives key Location and
        ' value "C:\x".
        Dim dict As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim lines = IO.File.ReadAllLines(descPath)
        For Each ln In lines
            If String.IsNullOrWhiteSpace(ln) Then Continue For
            Dim idx = ln.IndexOf(":"c)
            If idx > 0 Then
                Dim k = ln.Substring(0, idx).Trim()
                Dim v = ln.Substring(idx + 1).Trim()
                If Not dict.ContainsKey(k) Then
                    dict.Add(k, v)
                End If
            End If
        Next
        Return dict
    End Function

    ''' <summary>
    ''' A missing key yields an empty string, which callers treat as unset.
    ''' </summary>
    Private Function GetValue(info As Dictionary(Of String, String), key As String) As String
        If info.ContainsKey(key) Then Return info(key)
        Return ""
    End Function

    ' Handles what happens when any module item is clicked
    Private Sub ModuleMenuItem_Click(sender As Object, e As EventArgs)
        Dim item = TryCast(sender, ToolStripMenuItem)
        If item Is Nothing Then Return

        ' Get info from Tag
        Dim info = TryCast(item.Tag, ModuleMenuInfo)
        If info Is Nothing Then Return
        LaunchModuleFromInfo(info)
    End Sub

    ''' <summary>
    ''' Location has two forms: an internal: prefix selects a built-in window by exact id, and
    ''' anything else is a file path relative to the module folder, launched through the shell.
    ''' </summary>
    Private Sub LaunchModuleFromInfo(moduleInfo As ModuleMenuInfo)
        Dim locationRaw As String = moduleInfo.Location.Trim()
        Dim moduleFolder As String = moduleInfo.Folder

        ' ---------------------------------------------------------------------
        ' INTERNAL MODULES (things that open inside SELNENEX itself)
        ' Syntax in desc.txt:
        '   Location: internal:youtube-to-wav
        '   Location: internal:decompiler
        ' ---------------------------------------------------------------------
        If locationRaw.StartsWith("internal:", StringComparison.OrdinalIgnoreCase) Then

            ' Lower-casing makes the id match ignore case, but a space after the colon makes the
            ' id unknown.
            Dim id As String = locationRaw.ToLowerInvariant()

            Select Case id
                Case "internal:youtube-to-wav"
                    ' Opens the SpeakWavAgent MDI child
                    Me.OpenChildForm(Of SpeakWavAgent)()
                    Return   ' done

                Case "internal:decompiler"
                    ' Open the decompiler module
                    LaunchDecompilerModule()
                    Return

                Case Else
                    MessageBox.Show(
                    "Unknown internal module: " & locationRaw,
                    "Module Error",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error)
                    Return
            End Select

        End If

        ' ---------------------------------------------------------------------
        ' EXTERNAL MODULES
        ' ---------------------------------------------------------------------
        Dim launcherPath As String = IO.Path.Combine(moduleFolder, locationRaw)
        If Not IO.File.Exists(launcherPath) Then
            MessageBox.Show(
            "The module launcher could not be found:" & Environment.NewLine & launcherPath,
            "Module Missing",
            MessageBoxButtons.OK,
            MessageBoxIcon.Error)
            Return
        End If

        Try
            ' Shell execution lets the launcher be any file with an associated program, and the
            ' working directory makes relative paths inside the module resolve against its folder.
            Dim psi As New System.Diagnostics.ProcessStartInfo With {
                .FileName = launcherPath,
                .WorkingDirectory = moduleFolder,
                .UseShellExecute = True
            }

            System.Diagnostics.Process.Start(psi)

        Catch ex As Exception
            MessageBox.Show(
            "Failed to launch module:" & Environment.NewLine & ex.Message,
            "Launch Error",
            MessageBoxButtons.OK,
            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the ACTORS folder next to the executable in the shell; errors such as a missing folder
    ''' are ignored.
    ''' </summary>
    Private Sub OpenACTORSFolderToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            Dim actorsFolder As String = IO.Path.Combine(Application.StartupPath, "ACTORS")
            System.Diagnostics.Process.Start(actorsFolder)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Compares the file name only, ignoring case, so a TOUR.ATS in any folder counts.
    ''' </summary>
    Private Function IsTourLoaded() As Boolean
        If String.IsNullOrWhiteSpace(_currentScriptPath) Then Return False
        Return String.Equals(IO.Path.GetFileName(_currentScriptPath), "TOUR.ATS", StringComparison.OrdinalIgnoreCase)
    End Function

End Class
