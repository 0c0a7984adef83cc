' The main MDI toolkit window's startup logic. On Load it upgrades settings, registers a hotkey
' and checks required files. It then builds the stage, script engine and parser, opens the script,
' agent and stage child windows, and connects the stage's recording callbacks to the script editor
' and the runner. Scripts play through a ScriptRunner whose three pending inputs must be filled
' before DelayTimer fires. Helpers route editing shortcuts to the active script editor, apply
' custom cursors across the whole control tree, run external VBS modules that return script lines
' through a temp file, and open or reuse the agent preview child.
Imports FrontierUtopia
Imports System.Text

Partial Public Class Actor_Toolkit
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' These are created in the Load handler, not the constructor, so they are Nothing until Load
    ''' has run.
    ''' </summary>
    Private _stage As ActorStage
    Private _engine As ScriptEngine
    Private _parser As ScriptParser
    Private _scriptForm As ScriptForm

    ''' <summary>
    ''' Virtual-key code passed to RegisterHotKey in the Load handler.
    ''' </summary>
    Private Const VK_F5 As UInt32 = &H74

    ''' <summary>
    ''' Only ever disposed and cleared, in ApplyActorCursorSetting.
    ''' </summary>
    Private ActorCursorControl As FrontierActorCursorControl
    ''' <summary>
    ''' Loaded lazily by LoadActorCursors and then kept for later calls.
    ''' </summary>
    Private ActorClickableCursor As Cursor
    Private ActorUnclickableCursor As Cursor

    ''' <summary>
    ''' Created in the constructor so it exists before the ShouldRecord callback set up in Load
    ''' first asks it for IsPlayingBack.
    ''' </summary>
    Private ReadOnly _runner As ScriptRunner
    ''' <summary>
    ''' DelayTimer_Tick reads these three fields, so they must be filled before the timer is
    ''' started.
    ''' </summary>
    Private _pendingScript As String
    Private _pendingStage As ActorStage
    Private _pendingAgent As Form3Agent

    Public Sub New()
        InitializeComponent()
        _runner = New ScriptRunner()
    End Sub

    ''' <summary>
    ''' Any exception from the agent window is swallowed. The literal fallback is returned when
    ''' there is no open agent window or the lookup fails.
    ''' </summary>
    Public Function GetSelectedAgentScriptName() As String
        Try
            Dim agentWindow = Form3Agent.Instance
            If agentWindow IsNot Nothing AndAlso Not agentWindow.IsDisposed Then
                Return agentWindow.GetSelectedAgentScriptName()
            End If
        Catch
        End Try

        Return "Agent_AGENT"
    End Function

    ''' <summary>
    ''' called when the delay timer ticks down.
    ''' runs our hybrid script such that the timer is between the initial setup
    ''' and the main physical process.
    ''' </summary>
    Private Sub DelayTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelayTimer.Tick
        ' Stopping first makes each timer start trigger exactly one hybrid run, even if the run
        ' throws.
        DelayTimer.Stop()

        Try
            _runner.RunHybrid(_pendingStage, _pendingAgent, _pendingScript)
        Catch ex As Exception
            ' Stopping has its own Try so a failure there cannot hide the original script error
            ' shown below.
            Try
                _runner.Stop()
            Catch
            End Try
            MessageBox.Show(Me, ex.Message, "Script error")
        End Try
    End Sub

    ''' <summary>
    ''' Index 0 of the command-line args is the executable, so scanning starts at 1. For example,
    ''' "app.exe a.ats" returns True, while "app.exe /edit a.ats" returns False. Only an existing
    ''' file with a .ats extension counts, and if several are given the last one is kept.
    ''' </summary>
    Private Function IsSilentAtsRun() As Boolean
        Dim args = Environment.GetCommandLineArgs()
        If args Is Nothing OrElse args.Length < 2 Then Return False

        Dim hasEdit As Boolean = False
        Dim atsFile As String = Nothing

        For i As Integer = 1 To args.Length - 1
            Dim arg = args(i)

            If String.Equals(arg, "/edit", StringComparison.OrdinalIgnoreCase) Then
                hasEdit = True

            ElseIf IO.File.Exists(arg) AndAlso IO.Path.GetExtension(arg).Equals(".ats", StringComparison.OrdinalIgnoreCase) Then
                atsFile = arg
            End If
        Next

        ' Silent only if ATS was supplied and NOT in edit mode
        Return (Not hasEdit) AndAlso Not String.IsNullOrWhiteSpace(atsFile)
    End Function
    Private Function ActiveScintilla() As ScintillaNET.Scintilla
        ' Returns Nothing when there is no active child or it is not a ScriptForm.
        Dim sf = TryCast(Me.ActiveMdiChild, ScriptForm)
        Return If(sf Is Nothing, Nothing, sf.TextBox1)
    End Function
    ''' <summary>
    ''' The shortcuts are intercepted only while a ScriptForm is the active MDI child. Returning
    ''' True consumes the key so no other handler sees it. Each Case matches the exact combination,
    ''' so Ctrl+Shift+C falls through to the base handler.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        Dim sf = TryCast(Me.ActiveMdiChild, ScriptForm)
        If sf IsNot Nothing Then
            Select Case keyData
                Case Keys.Control Or Keys.W

                Case Keys.Control Or Keys.C
                    sf.TextBox1.Copy()
                    Return True
                Case Keys.Control Or Keys.X
                    sf.TextBox1.Cut()
                    Return True
                Case Keys.Control Or Keys.V
                    sf.TextBox1.Paste()
                    Return True
                Case Keys.Control Or Keys.A
                    sf.TextBox1.SelectAll()
                    Return True
                Case Keys.Control Or Keys.Z
                    sf.TextBox1.Undo()
                    Return True
                Case Keys.Control Or Keys.Y
                    sf.TextBox1.Redo()
                    Return True
            End Select
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Function CursorFromResource(resourceBytes() As Byte) As Cursor
        Using ms As New IO.MemoryStream(resourceBytes)
            Return New Cursor(ms)
        End Using
    End Function

    Private Sub LoadActorCursors()
        ' The Nothing checks mean each resource is turned into a cursor only once per window
        ' lifetime.
        If ActorClickableCursor Is Nothing Then
            ActorClickableCursor = CursorFromResource(My.Resources.clickable)
        End If

        If ActorUnclickableCursor Is Nothing Then
            ActorUnclickableCursor = CursorFromResource(My.Resources.unclickable)
        End If
    End Sub

    ''' <summary>
    ''' Interactive control types get the clickable cursor. Everything else, including the form
    ''' itself, panels and labels, gets the unclickable one.
    ''' </summary>
    Private Function ShouldUseClickableCursor(ctrl As Control) As Boolean
        Return TypeOf ctrl Is ButtonBase OrElse
           TypeOf ctrl Is TextBoxBase OrElse
           TypeOf ctrl Is ComboBox OrElse
           TypeOf ctrl Is NumericUpDown OrElse
           TypeOf ctrl Is DateTimePicker OrElse
           TypeOf ctrl Is CheckBox OrElse
           TypeOf ctrl Is RadioButton OrElse
           TypeOf ctrl Is LinkLabel OrElse
           TypeOf ctrl Is ListBox OrElse
           TypeOf ctrl Is ListView OrElse
           TypeOf ctrl Is TreeView OrElse
           TypeOf ctrl Is DataGridView OrElse
           TypeOf ctrl Is FrontierCircleButtonControl
    End Function

    ''' <summary>
    ''' Depth-first walk that sets the cursor explicitly on every descendant, so no control relies
    ''' on inheriting its parent's cursor.
    ''' </summary>
    Private Sub SetActorCursorRecursive(parent As Control)
        If ShouldUseClickableCursor(parent) Then
            parent.Cursor = ActorClickableCursor
        Else
            parent.Cursor = ActorUnclickableCursor
        End If

        For Each child As Control In parent.Controls
            SetActorCursorRecursive(child)
        Next
    End Sub

    Private Sub ResetCursorRecursive(parent As Control)
        parent.Cursor = Cursors.Default

        For Each child As Control In parent.Controls
            ResetCursorRecursive(child)
        Next
    End Sub

    ''' <summary>
    ''' Any previous cursor control is disposed before the new setting is applied. When the setting
    ''' is off, every control in the tree is reset to Cursors.Default, including controls that had
    ''' some other cursor before.
    ''' </summary>
    Public Sub ApplyActorCursorSetting()
        If ActorCursorControl IsNot Nothing AndAlso Not ActorCursorControl.IsDisposed Then
            ActorCursorControl.Dispose()
        End If

        ActorCursorControl = Nothing

        If My.Settings.ActorCursor Then
            LoadActorCursors()
            SetActorCursorRecursive(Me)
        Else
            ResetCursorRecursive(Me)
        End If
    End Sub

    ''' <summary>
    ''' Detection is only whether the agent folder exists under the Windows directory. The user is
    ''' offered a web page and nothing else is done either way.
    ''' </summary>
    Public Sub CheckMSAgentInstalled()
        Dim agentFolder As String = IO.Path.Combine(
        Environment.GetFolderPath(Environment.SpecialFolder.Windows),
        "msagent")

        If Not IO.Directory.Exists(agentFolder) Then
            Dim result = MessageBox.Show(
            "Microsoft Agent does not appear to be installed on this system." & vbCrLf & vbCrLf &
            "SELNENEX requires Microsoft Agent for Agent characters to work properly." & vbCrLf & vbCrLf &
            "Would you like to open the Microsoft Agent download/install page?",
            "Microsoft Agent Not Found",
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Warning)

            If result = DialogResult.Yes Then
                Process.Start(New ProcessStartInfo With {
                    .FileName = "https://tmafe.com/download-center",
                    .UseShellExecute = True
                })
            End If
        End If
    End Sub
    ''' <summary>
    ''' The stage and the agent window have separate Try blocks so a failure on the stage does not
    ''' skip hiding the agents.
    ''' </summary>
    Public Sub HideAllCurrentCharNoStop()
        Try
            If _stage IsNot Nothing Then
                _stage.HideAllNoRecord()
                _stage.ResetAllNoRecord()
            End If
        Catch
        End Try

        Try
            Dim agentWindow = Form3Agent.Instance
            If agentWindow IsNot Nothing AndAlso Not agentWindow.IsDisposed Then
                agentWindow.HideAllAgentsNoRecord()
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' The module is started through wscript with three quoted arguments: its own path, a temp
    ''' output path and the selected agent script name. The UI thread blocks until the module exits.
    ''' Afterwards each non-blank UTF-8 line of the output file is appended to the script, in file
    ''' order.
    ''' </summary>
    Public Sub RunVbsModule(moduleScriptPath As String)
        Try
            If String.IsNullOrWhiteSpace(moduleScriptPath) OrElse Not IO.File.Exists(moduleScriptPath) Then
                MessageBox.Show(
                "VBS module not found:" & Environment.NewLine & moduleScriptPath,
                "SELNENEX Module",
                MessageBoxButtons.OK,
                MessageBoxIcon.Warning)
                Return
            End If

            ' The "N" GUID format gives a unique temp name, so repeated runs never read each
            ' other's output.
            Dim outTxt As String = IO.Path.Combine(
                IO.Path.GetTempPath(),
                "selnenex_vbs_module_" & Guid.NewGuid().ToString("N") & ".txt")

            Dim agentScriptName As String = GetSelectedAgentScriptName()

            Dim psi As New ProcessStartInfo()
            psi.FileName = "wscript.exe"
            psi.Arguments =
                QuoteArg(moduleScriptPath) & " " &
                QuoteArg(outTxt) & " " &
                QuoteArg(agentScriptName)

            psi.UseShellExecute = False
            psi.CreateNoWindow = False
            ' Relative paths inside the module resolve against the module's own folder.
            psi.WorkingDirectory = IO.Path.GetDirectoryName(moduleScriptPath)

            Using p = Process.Start(psi)
                If p IsNot Nothing Then
                    p.WaitForExit()
                End If
            End Using

            ' A missing output file means the module wrote nothing, so nothing is appended and the
            ' user is told.
            If IO.File.Exists(outTxt) Then
                For Each ln In IO.File.ReadAllLines(outTxt, Encoding.UTF8)
                    If Not String.IsNullOrWhiteSpace(ln) Then
                        Me.AddLineToScript(ln)
                    End If
                Next

                Try
                    ' A failed delete is ignored and the temp file is left behind.
                    IO.File.Delete(outTxt)
                Catch
                End Try
            Else
                MessageBox.Show(
                "The module finished, but did not create an output file.",
                "SELNENEX Module",
                MessageBoxButtons.OK,
                MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show(
            "Could not run VBS module:" & Environment.NewLine & ex.Message,
            "SELNENEX Module Error",
            MessageBoxButtons.OK,
            MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Wraps the value in double quotes and doubles any embedded quote. For example, a"b becomes
    ''' "a""b", and Nothing becomes "".
    ''' </summary>
    Private Shared Function QuoteArg(value As String) As String
        If value Is Nothing Then value = ""
        Return """" & value.Replace("""", """""") & """"
    End Function

    ''' <summary>
    ''' Upgrade pulls saved values forward from a previous settings store. The flag is saved so
    ''' later launches skip it. If anything throws, the flag stays False and the upgrade is tried
    ''' again on the next launch.
    ''' </summary>
    Private Sub UpgradeSettingsIfNeeded()
        Try
            If Not My.Settings.SettingsUpgraded Then
                My.Settings.Upgrade()
                My.Settings.SettingsUpgraded = True
                My.Settings.Save()
            End If
        Catch ex As Exception
            MessageBox.Show(
            "SELNENEX could not upgrade your saved settings from the previous version." & Environment.NewLine & Environment.NewLine &
            "Default settings will be used where needed." & Environment.NewLine & Environment.NewLine &
            ex.Message,
            "Settings Upgrade",
            MessageBoxButtons.OK,
            MessageBoxIcon.Warning)
        End Try
    End Sub
    Private MyForm3 As Form3
    ''' <summary>
    ''' Read through IsForm3Hidden.
    ''' </summary>
    Private Form3SoftHidden As Boolean

    Public Function IsForm3Hidden() As Boolean
        Return Form3SoftHidden
    End Function
    ''' <summary>
    ''' Reuses the first AgentPreviewForm among the MDI children, or creates one. Either way the
    ''' requested character is loaded, so a reused window switches to the new file.
    ''' </summary>
    Private Sub OpenAgentPreviewForm(ByVal filePath As String)
        Try
            Dim previewForm As AgentPreviewForm = Nothing

            For Each childForm As Form In Me.MdiChildren
                If TypeOf childForm Is AgentPreviewForm Then
                    previewForm = DirectCast(childForm, AgentPreviewForm)
                    Exit For
                End If
            Next

            If previewForm Is Nothing OrElse previewForm.IsDisposed Then
                previewForm = New AgentPreviewForm()
                previewForm.MdiParent = Me
                previewForm.Show()
                ' Location is set after Show so the position applies to the displayed MDI child.
                previewForm.Location = New Point(260, 0)
            Else
                previewForm.Show()
                previewForm.BringToFront()
                previewForm.Activate()
            End If

            previewForm.LoadPreviewCharacter(filePath)

        Catch ex As Exception
            MessageBox.Show(
            "Could not open Agent preview window: " & ex.Message,
            "SELNENEX Agent Preview",
            MessageBoxButtons.OK,
            MessageBoxIcon.Error
        )
        End Try
    End Sub
    ''' <summary>
    ''' The order here matters. The stage must exist before the engine, and the script form and
    ''' runner must exist before the stage can record.
    ''' </summary>
    Private Sub Actor_Toolkit_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Runs first so every setting read below comes from the upgraded store.
        Me.UpgradeSettingsIfNeeded()

        ' Registers hotkey id 1 against this window's handle with modifier flag 2 and VK_F5.
        RegisterHotKey(Me.Handle, 1, 2, VK_F5)
        ' A silent .ats run skips the update checker and the welcome window. The guide window and
        ' soft-hide below still follow their settings.
        Dim silentAtsRun As Boolean = IsSilentAtsRun()
        If Not silentAtsRun Then
            Try
                ' Any failure to start the checker is reported as a missing executable.
                If Environment.OSVersion.Version.Major >= 6 Then
                    Process.Start(IO.Path.Combine(Application.StartupPath, "updatechecker.exe"))
                End If
            Catch ex As Exception
                MsgBox("The update checker executable was not found.")
            End Try
        End If

        ' Failure to create or connect the agent object is ignored, so later code cannot assume
        ' MyAgent is connected.
        Try
            MyAgent = New AgentObjects.Agent
            MyAgent.Connected = True
        Catch
        End Try

        lstTools.BackColor = My.Settings.ListBoxBackcolor
        lstTools.ForeColor = My.Settings.ListBoxForecolor
        Dim appPath As String = System.AppDomain.CurrentDomain.BaseDirectory


        ' These Edit menu handlers are attached here by AddHandler rather than through Handles
        ' clauses.
        AddHandler EditToolStripMenuItem.DropDownOpening, AddressOf EditToolStripMenuItem_DropDownOpening

        AddHandler UndoToolStripMenuItem.Click, AddressOf UndoToolStripMenuItem_Click
        AddHandler CutToolStripMenuItem.Click, AddressOf CutToolStripMenuItem_Click
        AddHandler CopyToolStripMenuItem.Click, AddressOf CopyToolStripMenuItem_Click
        AddHandler PasteToolStripMenuItem.Click, AddressOf PasteToolStripMenuItem_Click

        ' If either DLL is missing beside the executable, the window closes and Load returns
        ' before the stage, engine or any child window is created.
        Dim dlls() As String = {"FrontierUtopia.dll", "FCCWAVMIX.dll"}
        For Each dllName In dlls
            If Not System.IO.File.Exists(System.IO.Path.Combine(appPath, dllName)) Then
                MessageBox.Show(
                String.Format("Missing required file: {0}{1}", dllName, Environment.NewLine) &
                "The following Frontier Actor DLL components were missing or not found. You may need to re-install the application.",
                "Frontier Actor", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
                Return
            End If
        Next

        CheckMSAgentInstalled()

        _stage = New ActorStage()
        ' The engine is built over the same stage instance that the recording callbacks below are
        ' attached to.
        _engine = New ScriptEngine(_stage)
        _parser = New ScriptParser()

        _scriptForm = New ScriptForm()
        _scriptForm.MdiParent = Me
        _scriptForm.Show()
        _scriptForm.Location = New System.Drawing.Point(0, 352)

        Dim agentWindow As New Form3Agent()
        agentWindow.MdiParent = Me
        ' Gives the agent window a reference to the script editor created above.
        agentWindow.ScriptUI = _scriptForm
        agentWindow.Show()
        agentWindow.Location = New System.Drawing.Point(0, 0)

        ' Title counts are refreshed on every text change in the script editor.
        AddHandler _scriptForm.TextBox1.TextChanged, Sub(s, ev) Me.UpdateTitleCounts()

        ' Every line the stage records is appended to the script editor.
        _stage.AppendScriptLine = Sub(line) _scriptForm.AppendLine(line)

        _stage.ShouldRecord = Function()
                                  ' This is checked on each call, so _scriptForm and _runner must
                                  ' exist before the stage records anything. Nothing is recorded
                                  ' during playback, so played lines are not appended back into
                                  ' the script.
                                  Return _scriptForm.RecordEnabled AndAlso Not _runner.IsPlayingBack
                              End Function

        MyForm3 = New Form3()
        MyForm3.MdiParent = Me
        ' Form3 shares the same stage instance as the engine.
        MyForm3.AttachStage(_stage)
        MyForm3.Show()
        MyForm3.Location = New System.Drawing.Point(530, 0)

        ' Handle command line
        Me.TryAutoOpenAndPlayFromArgs()
        ' Runs after all child windows and callbacks are wired, so anything opened or played from
        ' the command line finds them ready.
        Me.PopulateModulesDropDown()

        If Not silentAtsRun Then
            Try
                ' The welcome window and Timer1 start only when the setting is on; errors while
                ' showing them are ignored.
                If My.Settings.EnableWelcomeWindow Then
                    StartupWindow.Show()
                    Timer1.Start()
                End If
            Catch
            End Try
        End If

        If My.Settings.EnableGuideOnStartup Then
            Try
                GuideWindow.Show()
            Catch ex As Exception
                MsgBox("An error occurred while loading the guide window. You may need to reset your guide settings in Settings.")
            End Try
        End If


        ' Any failure while soft-hiding is ignored, and startup continues.
        If My.Settings.DisableActorWindowByDefault Then
            Try
                Me.SoftHideActor()
            Catch ex As Exception

            End Try
        End If


        ' The menu check marks mirror the saved settings at startup.
        ToolStripMenuItem4.Checked = My.Settings.SoundEffectsOnAgent
        PlayIdleAnimationsToolStripMenuItem.Checked = My.Settings.IdleOn
    End Sub
    Private Sub lstTools_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lstTools.DoubleClick
        OpenSelectedTool()
    End Sub

    ''' <summary>
    ''' Enter acts like a double-click. Marking it handled keeps the list box from processing the
    ''' key further.
    ''' </summary>
    Private Sub lstTools_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles lstTools.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            OpenSelectedTool()
        End If
    End Sub


End Class
