Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Globalization

Partial Public Class Actor_Toolkit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds only the most recent Form3Agent opened through the "Main (Agent)" item. Each selection
    ''' of that item creates a new instance and overwrites this reference.
    ''' </summary>
    Dim _agentForm As Form3Agent

    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents FrontierActorControl12 As FrontierUtopia.FrontierActorControl
    Friend WithEvents Modules As System.Windows.Forms.ToolStripDropDownButton

    ''' <summary>
    ''' Dispatches on the text of the selected list entry. Most tools go through OpenChildForm, so
    ''' each of those tool types has at most one MDI child. A few items create a fresh window on
    ''' every selection, change settings, or start external processes instead.
    ''' </summary>
    Private Sub OpenSelectedTool()
        ' TryCast yields Nothing when the selected item is not a String, so both that case and
        ' "nothing selected" return early.
        Dim selectedItem As String = TryCast(lstTools.SelectedItem, String)
        If String.IsNullOrEmpty(selectedItem) Then Return
        ' Matching uses the trimmed text, so only leading and trailing spaces are ignored. Labels
        ' such as "Properties Viewer             1" must keep their inner spacing exactly, or they
        ' fall through to Case Else.
        Select Case selectedItem.Trim()
            Case "Main"
                OpenChildForm(Of Form3)()
            Case "Script"
                OpenChildForm(Of ScriptForm)()
            Case "Properties Viewer"
                OpenChildForm(Of Form2)()
            Case "Decompiler"
                OpenChildForm(Of Form1)()
            Case "Table Generator"
                OpenChildForm(Of Form4)()
            Case "Background"
                OpenChildForm(Of Background)()
            Case "Screen Effects"
                OpenChildForm(Of ScreenEffects)()
            Case "Desktop Actor"
                Try
                    ' A new PetForm is created on every selection and is not an MDI child, so
                    ' several can be open at once. Any exception while creating or showing it is
                    ' discarded.
                    Dim petWindow As New PetForm
                    petWindow.ShowInTaskbar = True
                    petWindow.TopMost = True
                    petWindow.Show()
                    petWindow.BringToFront()
                    petWindow.Activate()
                Catch
                End Try
            Case "Transparency Color..."
                ' Cancelling the dialog leaves the stored transparency color unchanged. Only OK
                ' writes and persists the new value.
                Dim result = ColorDialog1.ShowDialog(Me)
                If result <> DialogResult.OK Then
                    Exit Sub
                Else
                    My.Settings.DefaultTransparencyColor = ColorDialog1.Color
                    My.Settings.Save()
                End If
            Case "Download Agents..."
                Process.Start("explorer.exe", "https://selriro.com/search")
            Case "Download Actors..."
                OpenChildForm(Of ActDownload)()
            Case "Reset Assistant..."
                ' Both assistant settings are reset to fixed values, and the settings are saved
                ' after each assignment.
                My.Settings.SELRIROChar = True
                My.Settings.Save()
                My.Settings.AssistantPath = "SELRIRO_BETA.ACT"
                My.Settings.Save()
            Case "Word Balloon Testkit"
                OpenChildForm(Of WordBalloonKit)()
            Case "Show Guide"
                GuideWindow.Show()
            Case "Main (Agent)"
                ' Unlike OpenChildForm, this path does not look for an existing Form3Agent. It
                ' also hands the new form this form's _scriptForm before showing it.
                _agentForm = New Form3Agent()
                _agentForm.MdiParent = Me
                _agentForm.ScriptUI = _scriptForm
                _agentForm.Show()
            Case "MACE (Module)"
                Try
                    ' The child is shown as an MDI window before LaunchAceDocked runs. Any
                    ' exception in this block, including one from constructing the form, produces
                    ' the same "not detected" message.
                    Dim MACEApp As New MUSHTest
                    MACEApp.MdiParent = Me
                    MACEApp.Show()

                    'Launch an instance of ace.exe here
                    MACEApp.LaunchAceDocked("C:\Program Files (x86)\Microsoft Agent\Tools\ace.exe")

                Catch
                    MsgBox("MACE was not detected in C:\Program Files (x86)\Microsoft Agent\Tools\ace.exe. Please run the MACE installer from SELRIRO.COM or elsewhere.")
                End Try
            Case "TTS Engines"
                OpenChildForm(Of TTSEnginesAgent)()
            Case "Sing"
                OpenChildForm(Of SingAgent)()
            Case "Properties Viewer             1"
                OpenChildForm(Of AgentPreviewForm)()
            Case "Character Size             1"
                OpenChildForm(Of CharacterSizeAgent)()
            Case "Table Generator        1"
                OpenChildForm(Of AgentpediaTableAgent)()
            Case "Map Text"
                OpenChildForm(Of MapTextAgent)()
            Case "Speak Wave"
                OpenChildForm(Of SpeakWavAgent)()
            Case "Settings"
                OpenChildForm(Of SettingsDialogbox)()
            ' These entries are group headings and a separator in the list, so selecting them is
            ' deliberately a no-op.
            Case "Microsoft Agent", "Microsoft Actor", "SELNENEX 1.0", "SELNENEX", "Miscellaneous", "---------------------------------------------------"

                ' Do nothing for these items
            Case "Sound Effects"
                OpenChildForm(Of SoundEffects)()
            Case "Modules"
                OpenChildForm(Of ModuleList)()
            Case "Decompiler (Module)"
                LaunchDecompilerModule()
            Case "Character Size"
                OpenChildForm(Of CharacterSize)()

            ' Any label not matched above, for example one whose inner spacing differs, reports
            ' the raw selected text back to the user.
            Case Else
                MessageBox.Show("Unknown item: " & selectedItem)
        End Select
    End Sub

    Private Sub ExtractZipWithShell(zipPath As String, destinationFolder As String)
        ' Uses the Shell32 COM automation object to treat the archive as a folder. NameSpace
        ' returns Nothing for a path it cannot open, which includes a destination folder that does
        ' not exist yet.
        Dim shellApp = New Shell32.Shell()
        Dim zipFolder = shellApp.NameSpace(zipPath)
        Dim destFolder = shellApp.NameSpace(destinationFolder)

        If zipFolder Is Nothing OrElse destFolder Is Nothing Then
            Throw New Exception("Could not open the ZIP file.")
        End If

        ' 16 = Yes to all
        destFolder.CopyHere(zipFolder.Items(), 16)

        ' Wait a moment to let extraction finish
        Threading.Thread.Sleep(1500)
    End Sub


    ''' <summary>
    ''' Ensures the module folders exist. If the executable is missing, it offers to download and
    ''' install it: fetch the archive, extract it to a temp folder, find the exe, copy it in, write
    ''' desc.txt and desc.png, and clean up. If the exe already exists, it skips straight to
    ''' launching it. Declining the prompt or any install failure exits without launching.
    ''' </summary>
    Public Sub LaunchDecompilerModule()
        Dim AppDataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        Dim SelnenexModulesFolder As String = Path.Combine(AppDataFolder, "SELNENEX", "Modules")
        Dim MSAgentDecompFolder As String = Path.Combine(SelnenexModulesFolder, "MSAgentDecompile")

        Dim exePath As String = Path.Combine(MSAgentDecompFolder, "DecompileMSAgent.exe")
        Dim descPath As String = Path.Combine(MSAgentDecompFolder, "desc.txt")
        Dim iconPath As String = Path.Combine(MSAgentDecompFolder, "desc.png")

        ' Create base folders if needed
        If Not Directory.Exists(SelnenexModulesFolder) Then Directory.CreateDirectory(SelnenexModulesFolder)
        ' Directory.CreateDirectory also creates missing parent folders, so the two checks only
        ' avoid redundant calls.
        If Not Directory.Exists(MSAgentDecompFolder) Then Directory.CreateDirectory(MSAgentDecompFolder)

        ' If module is not installed
        If Not File.Exists(exePath) Then
            Dim res = MessageBox.Show(
            "The module is not detected. Would you like to download it from Lebeau Software?" & Environment.NewLine & Environment.NewLine &
            "By utilizing this separate program, you accept the Lebeau Software license agreement.",
            "Module Not Detected", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If res = DialogResult.Yes Then
                Try
                    ' The archive and the temp extraction folder both live beside the module
                    ' folder, not inside it, so deleting them afterwards does not touch the
                    ' installed files.
                    Dim zipPath As String = Path.Combine(SelnenexModulesFolder, "DecompileMSAgent.zip")
                    Dim tempFolder As String = Path.Combine(SelnenexModulesFolder, "MSAgentDecompile_Temp")
                    Dim downloadUrl As String = "http://www.lebeausoftware.org/downloadfile.aspx?ID=83b03bd5-18dc-467d-9778-e941536897e4"

                    ' The temp folder is wiped first so leftovers from an earlier attempt cannot
                    ' be picked up by the recursive search below.
                    If Directory.Exists(tempFolder) Then Directory.Delete(tempFolder, True)
                    Directory.CreateDirectory(tempFolder)

                    ' Download the zip
                    Using wc As New WebClient()
                        ' DownloadFile blocks the UI thread until the whole archive is written to
                        ' zipPath, overwriting any existing file there.
                        wc.DownloadFile(downloadUrl, zipPath)
                    End Using

                    ' Extract
                    ExtractZipWithShell(zipPath, tempFolder)

                    ' This wait is added to the 1500 ms already spent inside ExtractZipWithShell,
                    ' giving the shell copy about three seconds before the folder is searched.
                    Threading.Thread.Sleep(1500)


                    ' Find exe recursively
                    Dim foundExe = Directory.GetFiles(tempFolder, "DecompileMSAgent.exe", SearchOption.AllDirectories).FirstOrDefault()
                    If foundExe Is Nothing Then Throw New Exception("DecompileMSAgent.exe not found in archive.")

                    ' Copy exe to the target folder
                    File.Copy(foundExe, exePath, True)

                    ' Create desc.txt
                    File.WriteAllText(descPath,
                    "Name: MSAgent Decompiler Module" & Environment.NewLine &
                    "Developer: Lebeau Software (original program)" & Environment.NewLine &
                    "Description: Decompiles Microsoft Agent characters." & Environment.NewLine &
                    "License: Proprietary" & Environment.NewLine &
                    "Version: 1.0" & Environment.NewLine &
                    "Website: http://www.lebeausoftware.org" & Environment.NewLine &
                    "Icon: desc.png" & Environment.NewLine &
                    "Location: DecompileMSAgent.exe")

                    ' Create desc.png
                    CreateDefaultDescPng(iconPath)

                    ' Clean up
                    If File.Exists(zipPath) Then File.Delete(zipPath)
                    If Directory.Exists(tempFolder) Then Directory.Delete(tempFolder, True)

                    ' This success message appears only after the zip and temp folder have been
                    ' removed. The later existence check still decides whether the module is
                    ' launched.
                    MessageBox.Show("MSAgent Decompiler module installed successfully!", "Download Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Catch ex As Exception
                    ' Cleanup is inside the Try, so after a failure the zip and temp folder may
                    ' remain. The next attempt deletes the temp folder before extracting again.
                    MessageBox.Show("Failed to download or install module:" & Environment.NewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            Else
                Exit Sub
            End If
        End If

        ' Launch the module
        If File.Exists(exePath) Then
            Process.Start(exePath)
        Else
            MessageBox.Show("The module could not be found after installation.", "Module Missing", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub


    ' Creates a simple fallback PNG icon
    Private Sub CreateDefaultDescPng(iconPath As String)
        ' Draws a 64×64 placeholder icon: a white background, a gray border, and two lines of
        ' black text.
        Dim bmp As New Bitmap(64, 64)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            Using p As New Pen(Color.Gray, 2)
                ' With a 2-pixel pen centred on the outline, the rectangle at (1,1) sized 62×62
                ' covers roughly pixels 0–2 and 62–64. The border therefore sits on the bitmap's
                ' edge rather than being clipped away.
                g.DrawRectangle(p, 1, 1, 62, 62)
            End Using
            Using f As New Font("Arial", 20, FontStyle.Bold)
                g.DrawString("MS", f, Brushes.Black, 8, 6)
            End Using
            Using f As New Font("Arial", 8)
                g.DrawString("Agent", f, Brushes.Black, 14, 38)
            End Using
        End Using
        ' The bitmap is not in a Using block, so it is disposed explicitly after being written as
        ' PNG. An exception from Save would skip that disposal.
        bmp.Save(iconPath, System.Drawing.Imaging.ImageFormat.Png)
        bmp.Dispose()
    End Sub

    ''' <summary>
    ''' Returns Nothing when there is no active MDI child, when that child has no active control, or
    ''' when the deepest control found is not a TextBoxBase, such as a TextBox or RichTextBox.
    ''' </summary>
    Private Function GetFocusedTextBoxBase() As System.Windows.Forms.TextBoxBase
        ' Starts at the active MDI child, then walks down to the deepest focused control.
        Dim mdiChild As Form = Me.ActiveMdiChild
        If mdiChild Is Nothing Then Return Nothing

        Dim ctrl As Control = mdiChild.ActiveControl
        If ctrl Is Nothing Then Return Nothing

        ' Drill down through any nested ContainerControls (panels, tabs, group boxes, UC forms, etc.)
        While TypeOf ctrl Is ContainerControl
            Dim inner As ContainerControl = DirectCast(ctrl, ContainerControl)
            If inner.ActiveControl Is Nothing Then Exit While
            ctrl = inner.ActiveControl
        End While

        Return TryCast(ctrl, System.Windows.Forms.TextBoxBase)
    End Function

    ''' <summary>
    ''' Recomputes the Edit menu state each time the menu opens. For example, a read-only box with
    ''' selected text enables only Copy. An editable box with no selection enables Paste only when
    ''' the clipboard holds text, and Undo only when the box can undo.
    ''' </summary>
    Private Sub EditToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs)
        Dim tb As System.Windows.Forms.TextBoxBase = GetFocusedTextBoxBase()

        If tb Is Nothing Then
            UndoToolStripMenuItem.Enabled = False
            CutToolStripMenuItem.Enabled = False
            CopyToolStripMenuItem.Enabled = False
            PasteToolStripMenuItem.Enabled = False
            Return
        End If

        Dim hasSelection As Boolean = (tb.SelectionLength > 0)
        Dim isReadOnly As Boolean = tb.ReadOnly

        CopyToolStripMenuItem.Enabled = hasSelection
        CutToolStripMenuItem.Enabled = hasSelection AndAlso Not isReadOnly
        PasteToolStripMenuItem.Enabled = Not isReadOnly AndAlso Clipboard.ContainsText()
        UndoToolStripMenuItem.Enabled = tb.CanUndo AndAlso Not isReadOnly
    End Sub

    Private Sub UndoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim tb As System.Windows.Forms.TextBoxBase = GetFocusedTextBoxBase()
        ' The checks are repeated here because focus, selection or read-only state may change
        ' between the menu opening and the click.
        If tb IsNot Nothing AndAlso Not tb.ReadOnly AndAlso tb.CanUndo Then
            tb.Undo()
            ' TextBoxBase.Undo toggles between the last two states, so clearing the undo buffer
            ' makes CanUndo False. The Undo item is then disabled rather than redoing on the next
            ' use.
            tb.ClearUndo()
        End If
    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim tb As System.Windows.Forms.TextBoxBase = GetFocusedTextBoxBase()
        If tb IsNot Nothing AndAlso Not tb.ReadOnly Then tb.Cut()
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim tb As System.Windows.Forms.TextBoxBase = GetFocusedTextBoxBase()
        If tb IsNot Nothing Then tb.Copy()
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim tb As System.Windows.Forms.TextBoxBase = GetFocusedTextBoxBase()
        If tb IsNot Nothing AndAlso Not tb.ReadOnly Then tb.Paste()
    End Sub


    ''' <summary>
    ''' Keeps at most one MDI child per form type opened this way. TypeOf also matches subclasses of
    ''' T, so an open subclass instance is reused instead of creating T. A minimized match is
    ''' restored before it is activated.
    ''' </summary>
    Public Sub OpenChildForm(Of T As {Form, New})()
        ' bring existing one to front
        For Each frm As Form In Me.MdiChildren
            If TypeOf frm Is T Then
                If frm.WindowState = FormWindowState.Minimized Then frm.WindowState = FormWindowState.Normal
                frm.Activate()
                Return
            End If
        Next

        ' otherwise create new
        Dim child As T = New T()
        child.MdiParent = Me

        Try
            ' A child that declares an AttachStage method with a single ActorStage parameter
            ' receives this form's _stage before it is shown. Children without one are shown
            ' as-is, and any reflection or invocation error is ignored.
            Dim m = child.GetType().GetMethod("AttachStage", New System.Type() {GetType(ActorStage)})
            If m IsNot Nothing Then m.Invoke(child, New Object() {_stage})
        Catch
        End Try

        child.Show()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        About.Show()
    End Sub

    Private Sub PropertiesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PropertiesToolStripMenuItem.Click
        ' Only makes the property sheet of FrontierActorControl12 visible on this form; it does
        ' not affect MDI children.
        FrontierActorControl12.PropertySheet.Visible = True
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        ' Hands the site address to explorer.exe, which opens it with the system's default
        ' handler.
        Process.Start("explorer.exe", "https://selriro.com")
    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs)
        StopActiveChild()
    End Sub

    ''' <summary>
    ''' Targets the first control named "FrontierActorControl1", matched case-insensitively anywhere
    ''' in the active child. It calls StopSpeaking directly when the control is a
    ''' FrontierActorControl, and by reflection otherwise.
    ''' </summary>
    Private Sub StopSpeakingActiveChild()
        Dim child As Form = Me.ActiveMdiChild
        If child Is Nothing Then Exit Sub

        Dim actorCtrl As Control = FindControlRecursive(child, "FrontierActorControl1")
        If actorCtrl Is Nothing Then Exit Sub

        Dim actor As FrontierUtopia.FrontierActorControl = TryCast(actorCtrl, FrontierUtopia.FrontierActorControl)
        If actor IsNot Nothing Then
            actor.StopSpeaking()
        Else
            InvokeNoArgIfExists(actorCtrl, "StopSpeaking")
        End If
    End Sub

    ''' <summary>
    ''' The typed path stops playback and then calls PlayAction(1). The fallback for other control
    ''' types looks for a one-argument method named "Action" instead and passes it the value 1.
    ''' </summary>
    Private Sub StopThenIdle()
        Dim child As Form = Me.ActiveMdiChild
        If child Is Nothing Then Exit Sub

        Dim actorCtrl As Control = FindControlRecursive(child, "FrontierActorControl1")
        If actorCtrl Is Nothing Then Exit Sub

        Dim actor As FrontierUtopia.FrontierActorControl = TryCast(actorCtrl, FrontierUtopia.FrontierActorControl)
        If actor IsNot Nothing Then
            actor.StopPlayback()
            actor.PlayAction(1)
        Else
            InvokeNoArgIfExists(actorCtrl, "StopPlayback")
            InvokeAction1IfExists(actorCtrl)
        End If
    End Sub


    ''' <summary>
    ''' Same lookup as the other helpers. Playback is stopped before Animate, so the new animation
    ''' starts from a stopped state.
    ''' </summary>
    Private Sub StopThenAnimateActiveChild()
        Dim child As Form = Me.ActiveMdiChild
        If child Is Nothing Then Exit Sub

        Dim actorCtrl As Control = FindControlRecursive(child, "FrontierActorControl1")
        If actorCtrl Is Nothing Then Exit Sub

        Dim actor As FrontierUtopia.FrontierActorControl = TryCast(actorCtrl, FrontierUtopia.FrontierActorControl)
        If actor IsNot Nothing Then
            actor.StopPlayback()
            actor.Animate()
        Else
            InvokeNoArgIfExists(actorCtrl, "StopPlayback")
            InvokeNoArgIfExists(actorCtrl, "Animate")
        End If
    End Sub

    ''' <summary>
    ''' Stops playback only, with no follow-up action. ToolStripButton4_Click relies on this.
    ''' </summary>
    Private Sub StopActiveChild()
        Dim child As Form = Me.ActiveMdiChild
        If child Is Nothing Then Exit Sub

        Dim actorCtrl As Control = FindControlRecursive(child, "FrontierActorControl1")
        If actorCtrl Is Nothing Then Exit Sub

        Dim actor As FrontierUtopia.FrontierActorControl = TryCast(actorCtrl, FrontierUtopia.FrontierActorControl)
        If actor IsNot Nothing Then
            actor.StopPlayback()
        Else
            InvokeNoArgIfExists(actorCtrl, "StopPlayback")
        End If
    End Sub

    ''' <summary>
    ''' Looks only at public instance methods and invokes the method only when it takes no
    ''' parameters. If the name is overloaded, GetMethod throws AmbiguousMatchException, and nothing
    ''' here catches it.
    ''' </summary>
    Private Shared Sub InvokeNoArgIfExists(ByVal target As Object, ByVal methodName As String)
        Dim mi As MethodInfo = target.GetType().GetMethod(methodName, BindingFlags.Instance Or BindingFlags.Public)
        If mi IsNot Nothing AndAlso mi.GetParameters().Length = 0 Then
            mi.Invoke(target, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Depth-first pre-order search of the child controls: a control is compared before its own
    ''' children, and the first match wins. The root itself is never compared.
    ''' </summary>
    Private Shared Function FindControlRecursive(ByVal root As Control, ByVal controlName As String) As Control
        For Each ctl As Control In root.Controls
            If String.Equals(ctl.Name, controlName, StringComparison.OrdinalIgnoreCase) Then
                Return ctl
            End If
            Dim found As Control = FindControlRecursive(ctl, controlName)
            If found IsNot Nothing Then
                Return found
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Searches both public and non-public instance methods for a case-insensitive "Action" name
    ''' with exactly one parameter, taking the first one found. It builds the argument from the
    ''' integer 1 and discards any failure.
    ''' </summary>
    Private Sub InvokeAction1IfExists(ByVal target As Object)
        If target Is Nothing Then Exit Sub
        Try
            Dim t As Type = target.GetType()

            ' Find a public/nonpublic instance method named "Action" that takes exactly 1 parameter
            Dim mi As MethodInfo = Nothing
            Dim methods = t.GetMethods(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
            For Each candidate In methods
                If String.Equals(candidate.Name, "Action", StringComparison.OrdinalIgnoreCase) Then
                    Dim ps As ParameterInfo() = candidate.GetParameters()
                    If ps IsNot Nothing AndAlso ps.Length = 1 Then
                        mi = candidate
                        Exit For
                    End If
                End If
            Next

            If mi Is Nothing Then Exit Sub ' no compatible method found

            Dim paramType As Type = mi.GetParameters()(0).ParameterType

            ' Build a value for the parameter. If it's an enum, convert from integer 1.
            Dim argValue As Object
            ' For an enum parameter, 1 becomes the member whose underlying value is 1, even if no
            ' named member has that value. Otherwise Convert.ChangeType converts it: Short gives
            ' 1, String gives "1", Boolean gives True. A parameter type that is not IConvertible
            ' throws and is swallowed.
            If paramType.IsEnum Then
                argValue = [Enum].ToObject(paramType, 1)    ' enum from underlying value 1
            Else
                ' Try a reasonable numeric conversion (e.g., char, string, etc.)
                argValue = Convert.ChangeType(1, paramType, CultureInfo.InvariantCulture)
            End If

            ' Invoke it
            mi.Invoke(target, New Object() {argValue})
        Catch
            ' swallow
        End Try
    End Sub


    ' Launch Properties Viewer in MDI and open Act
    Private Sub InPropertiesViewerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        ' Ensure instance not disposed
        If Form2.IsDisposed Then Form2.Dispose()

        ' Embed into MDI
        If Form2.MdiParent Is Nothing OrElse Form2.MdiParent IsNot Me Then
            ' The default Form2 instance is re-parented only when it does not already belong to
            ' this window.
            Form2.MdiParent = Me
        End If

        ' Show and bring to front
        If Not Form2.Visible Then Form2.Show()
        ' BringToFront and Activate run even when the form was already visible, so the existing
        ' window is raised before the file workflow starts.
        Form2.BringToFront()
        Form2.Activate()

        ' Open and load an Act file
        Form2.OpenAndLoadAct()
    End Sub


    ''' <summary>
    ''' Repeats the Properties Viewer steps for the default Form1 instance: attach it to this MDI
    ''' parent, show and raise it, then start Form1's own open workflow.
    ''' </summary>
    Private Sub InDecompilerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        ' Ensure instance not disposed
        If Form1.IsDisposed Then Form1.Dispose()

        ' Embed into MDI
        If Form1.MdiParent Is Nothing OrElse Form1.MdiParent IsNot Me Then
            Form1.MdiParent = Me
        End If

        ' Show and bring to front
        If Not Form1.Visible Then Form1.Show()
        Form1.BringToFront()
        Form1.Activate()

        ' Begin decompilation workflow
        Form1.OpenAndDecompileAct()
    End Sub


    ''' <summary>
    ''' Behaves like the "Desktop Actor" list item: a new top-most PetForm that appears in the
    ''' taskbar, with any exception discarded.
    ''' </summary>
    Private Sub AsPetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        Try
            Dim petWindow As New PetForm
            petWindow.ShowInTaskbar = True
            petWindow.TopMost = True
            petWindow.Show()
            petWindow.BringToFront()
            petWindow.Activate()
        Catch
        End Try
    End Sub


End Class
