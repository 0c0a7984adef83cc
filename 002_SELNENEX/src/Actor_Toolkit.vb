' Acts as the MDI main window: it holds the toolbar, menu and status controls, opens and places
' child windows, reacts to a system hot key by stopping script playback, and loads scripts from a
' most-recent-first list kept in application settings. A recent script is opened through the
' shared script child form. Text is either loaded as-is from .ats files or converted from .msh
' before display. The load updates the shared fields _loadingScript, _currentScriptPath and
' _scriptDirty, and then AddRecentFile moves the path to the front of the list.
Imports FrontierTipService
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Drawing.Text
Imports ScintillaNET
Imports AgentObjects

Partial Public Class Actor_Toolkit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Control fields declared WithEvents so that methods in this class can attach to their events
    ''' through Handles clauses.
    ''' </summary>
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ForumsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WikiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton2 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents LoadMSHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutMicrosoftAgentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DelayTimer As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RecoverScriptsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WelcomeWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents lstTools As System.Windows.Forms.ListBox
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents XCToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenACTORSFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenCHARSFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CharacterIntrosShowTellToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshCharacterListActorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshCharacterListAgentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CharacterOptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlayIdleAnimationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel


#Region "Form MDI Menu"
    ''' <summary>
    ''' Counts the blank child windows made by ShowNewForm. It is incremented before use, so the
    ''' first window is titled "Window 1", the second "Window 2".
    ''' </summary>
    Private m_ChildFormNumber As Integer

    ''' <summary>
    ''' Creates an empty child Form, attaches it to this MDI parent, numbers its caption and shows
    ''' it.
    ''' </summary>
    Private Sub ShowNewForm(ByVal sender As Object, ByVal e As EventArgs)
        ' Create a new instance of the form to be created.
        Dim ChildForm As New Form

        ' Make it a child of this MDI form before showing it.
        ChildForm.MdiParent = Me

        m_ChildFormNumber += 1
        ChildForm.Text = "Window " & m_ChildFormNumber

        ChildForm.Show()
    End Sub


    ''' <summary>
    ''' Watches the raw message stream for WM_HOTKEY (0x312). Any hot key message stops the runner,
    ''' clears the pause flag and calls KillAllCylaLia.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_HOTKEY As Integer = &H312

        If m.Msg = WM_HOTKEY Then
            ' Stop is wrapped in an empty Try so that a failure there still lets the pause flag
            ' reset and KillAllCylaLia run.
            Try
                _runner.Stop()
            Catch : End Try

            ' Cleared so that a stopped script is not left flagged as paused.
            _scriptPaused = False

            KillAllCylaLia()
        End If

        ' Every message, including the hot key, still reaches the base window procedure.
        MyBase.WndProc(m)
    End Sub

    Private Sub OpenFile2(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' Keeps at most 10 paths, newest first, and saves the settings on every call so the list
    ''' survives a restart.
    ''' </summary>
    Public Sub AddRecentFile(filePath As String)
        ' Null, empty and whitespace-only paths are ignored and never stored.
        If String.IsNullOrWhiteSpace(filePath) Then Exit Sub

        ' The setting can be Nothing before anything has been saved, so an empty collection is
        ' created first.
        If My.Settings.RecentFiles Is Nothing Then
            My.Settings.RecentFiles = New System.Collections.Specialized.StringCollection()
        End If

        ' A repeated path is removed before the insert, so reopening a file moves it to the top
        ' instead of listing it twice. StringCollection compares case-sensitively, so paths that
        ' differ only in case count as different entries.
        If My.Settings.RecentFiles.Contains(filePath) Then
            My.Settings.RecentFiles.Remove(filePath)
        End If

        My.Settings.RecentFiles.Insert(0, filePath)

        ' Trims from the end. With 10 entries, inserting an 11th gives Count 11, and one removal
        ' drops the oldest back to 10.
        While My.Settings.RecentFiles.Count > 10
            My.Settings.RecentFiles.RemoveAt(My.Settings.RecentFiles.Count - 1)
        End While

        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Loads a recent file into the script form according to its extension. It stops early if the
    ''' file is gone, the user cancels the save prompt, or the type is unknown.
    ''' </summary>
    Public Sub OpenRecentScript(filePath As String)
        If Not IO.File.Exists(filePath) Then
            MessageBox.Show("This recent file no longer exists.")
            Return
        End If
        ' A False result from the save prompt cancels the load, leaving the current script
        ' untouched.
        If Not ConfirmSaveIfNeeded() Then Return

        ' Lowercased so that ".ATS" and ".Msh" match the cases below.
        Dim ext = IO.Path.GetExtension(filePath).ToLowerInvariant()

        Select Case ext
            Case ".ats"
                Dim scriptText = IO.File.ReadAllText(filePath, System.Text.Encoding.UTF8)
                ' _loadingScript is True only while the editor text is replaced, so code watching
                ' it can tell a load from typing. Clearing the undo buffer keeps undo from
                ' restoring the previous script.
                _loadingScript = True
                _scriptForm.TextBox1.Text = scriptText
                _scriptForm.TextBox1.EmptyUndoBuffer()
                _loadingScript = False

                ' A plain .ats load binds the editor to this path and marks it unmodified before
                ' the title is refreshed.
                _currentScriptPath = filePath
                _scriptDirty = False
                UpdateTitle()

            ' A MASH script is converted to Selnenex text before it is shown.
            Case ".msh"
                Dim mshContents = IO.File.ReadAllText(filePath)
                Dim converter As New MashScriptConverter()
                Dim selnenexText = converter.ConvertMashToSelnenex(mshContents)

                _loadingScript = True
                _scriptForm.TextBox1.Text = selnenexText
                _scriptForm.TextBox1.EmptyUndoBuffer()
                _loadingScript = False

                ' The converted text has no file of its own, so the path is cleared and the script
                ' is marked dirty. The title shows an .ats name with an asterisk; for example
                ' "demo.msh" appears as "... - demo.ats *".
                _currentScriptPath = Nothing
                _scriptDirty = True
                Me.Text = "Universal Character Scripting Helper - " & IO.Path.GetFileNameWithoutExtension(filePath) & ".ats *"

            ' Unknown types return before AddRecentFile, so they are never moved up in the list.
            Case Else
                MessageBox.Show("Unsupported recent file type: " & ext)
                Return
        End Select

        ' Reached only after a successful load, which puts this path at the top of the list.
        AddRecentFile(filePath)

        _scriptForm.BringToFront()
        _scriptForm.Activate()
    End Sub


    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim SaveFileDialog1 As New SaveFileDialog
        SaveFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        SaveFileDialog1.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
        If (SaveFileDialog1.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then
            Dim FileName As String = SaveFileDialog1.FileName
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolBarToolStripMenuItem.Click
        ' Toolbar visibility follows the menu item's Checked state as it stands when the click
        ' handler runs.
        Me.ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StatusBarToolStripMenuItem.Click
        Me.StatusStrip.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CascadeToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileVerticalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TileVerticalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TileHorizontalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Private Sub CloseAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CloseAllToolStripMenuItem.Click
        ' MdiChildren returns an array, so closing children during the loop does not disturb the
        ' enumeration. Each child can still cancel its own close.
        For Each ChildForm As Form In Me.MdiChildren
            ChildForm.Close()
        Next
    End Sub

    Private Sub SearchToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SearchToolStripMenuItem.Click
        ' Passes the community site address to explorer.exe, which opens it in the default
        ' browser.
        System.Diagnostics.Process.Start("explorer.exe", "https://agentcommunity.example")
    End Sub

    ''' <summary>
    ''' StartPosition is set to Manual so the given point is kept. The location, and the size if one
    ''' is supplied, are applied after Show.
    ''' </summary>
    Private Sub ShowMdiChildAt(child As Form, pt As Point, Optional sz As Size? = Nothing)
        child.MdiParent = Me
        child.StartPosition = FormStartPosition.Manual
        child.Show()
        child.Location = pt
        If sz.HasValue Then child.Size = sz.Value

        child.BringToFront()
    End Sub
#End Region

    ''' <summary>
    ''' Agent object declared WithEvents so its events can be handled in this class.
    ''' </summary>
    Private WithEvents MyAgent As AgentObjects.Agent
    ''' <summary>
    ''' Appends a line to the script editor, opening a script form first if none is live, then
    ''' brings that form forward.
    ''' </summary>
    Public Sub AddLineToScript(line As String)
        If _scriptForm Is Nothing OrElse _scriptForm.IsDisposed Then
            Me.OpenChildForm(Of ScriptForm)()
        End If

        ' Checked again because opening may still leave no live form. In that case the line is
        ' dropped without notice.
        If _scriptForm IsNot Nothing AndAlso Not _scriptForm.IsDisposed Then
            _scriptForm.AppendLine(line)
            _scriptForm.BringToFront()
            _scriptForm.Activate()
        End If
    End Sub

End Class
