''' <summary>
''' Runs the welcome window shown at startup, where a pair made of a picture and a label forms one
''' tile. A single click on either part highlights that tile, and a double click runs its action,
''' which may open an existing script, open a tool or preview form under the main toolkit window, or
''' just close. On load it fills three option checkboxes from the saved settings, shows one random
''' tip and lists the recent scripts that still exist on disk. The shared flag _loadingSettings
''' keeps the checkbox handlers from acting while the boxes are being filled. Nearly every action
''' ends by closing this window.
''' </summary>
Public Class StartupWindow
    ''' <summary>
    ''' The picture and label of the tile that is highlighted now, or Nothing when no tile is
    ''' selected; SelectTile and ClearSelection always set and clear the two together.
    ''' </summary>
    Private SelectedPicture As Control = Nothing
    Private SelectedLabel As Control = Nothing

    ''' <summary>
    ''' True only while StartupWindow_Load copies settings into the checkboxes, so the CheckBox2 and
    ''' CheckBox3 handlers return early instead of saving or toggling windows.
    ''' </summary>
    Private _loadingSettings As Boolean = False

    Private ReadOnly SelectionColor As Color = Color.FromArgb(51, 153, 255)
    Private ReadOnly NormalColor As Color = Color.Transparent

    ''' <summary>
    ''' Clears the old tile first, so only one tile is ever highlighted. Clicking the same tile
    ''' again clears it and then highlights it again, which leaves it selected. Either argument may
    ''' be Nothing; the Nothing checks then skip that part.
    ''' </summary>
    Private Sub SelectTile(pic As Control, lbl As Control)
        ClearSelection()

        SelectedPicture = pic
        SelectedLabel = lbl

        If SelectedPicture IsNot Nothing Then
            SelectedPicture.BackColor = SelectionColor
        End If

        If SelectedLabel IsNot Nothing Then
            SelectedLabel.BackColor = SelectionColor
        End If
    End Sub

    ''' <summary>
    ''' Puts the transparent background back on both parts of the current tile before dropping the
    ''' references. Without this reset the old tile would keep its highlight after the next
    ''' selection.
    ''' </summary>
    Private Sub ClearSelection()
        If SelectedPicture IsNot Nothing Then
            SelectedPicture.BackColor = NormalColor
        End If

        If SelectedLabel IsNot Nothing Then
            SelectedLabel.BackColor = NormalColor
        End If

        SelectedPicture = Nothing
        SelectedLabel = Nothing
    End Sub

    Private Sub LaunchMace()
        Try
            ' The fixed install path is checked before anything opens, so a missing tool gives a
            ' message and leaves this window open.
            Dim acePath As String = "C:\Program Files (x86)\Microsoft Agent\Tools\ace.exe"

            If Not IO.File.Exists(acePath) Then
                MsgBox("MACE was not detected in C:\Program Files (x86)\Microsoft Agent\Tools\ace.exe. Please run the MACE installer from agent-tools.example or elsewhere.")
                Exit Sub
            End If

            ' The child form is made an MDI child of the toolkit and shown before the external
            ' program is docked into it. This window closes only after that works. If any step
            ' throws, the message box reports it and this window stays open.
            Dim MACEApp As New MUSHTest()
            MACEApp.MdiParent = My.Forms.Actor_Toolkit
            MACEApp.Show()

            MACEApp.LaunchAceDocked(acePath)
            Me.Close()
        Catch ex As Exception
            MsgBox("Could not launch MACE: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Starting a new script needs nothing here beyond closing the welcome window and leaving the
    ''' user in the main window.
    ''' </summary>
    Private Sub NewScript()
        Me.Close()
    End Sub

    Private Sub OpenAtsScript()
        My.Forms.Actor_Toolkit.LoadScriptAts()
        Me.Close()
    End Sub

    Private Sub OpenMashScript()
        My.Forms.Actor_Toolkit.MSHScriptOpen()
        Me.Close()
    End Sub

    Private Sub OpenRecovery()
        ScriptForm.OpenRecoveryFolder()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Clears the list first, so calling this again does not duplicate rows. A missing settings
    ''' collection is created empty and saved, so the loop never runs over Nothing. Paths whose
    ''' files are gone are only hidden; they stay in the saved settings. For example,
    ''' "C:\Scripts\demo.ats" shows as "demo.ats" in the first column with the full path beside it.
    ''' </summary>
    Private Sub LoadRecentFiles()
        RecentListView.Items.Clear()

        If My.Settings.RecentFiles Is Nothing Then
            My.Settings.RecentFiles = New System.Collections.Specialized.StringCollection()
            My.Settings.Save()
        End If

        For Each f As String In My.Settings.RecentFiles

            ' Only show files that still exist
            If IO.File.Exists(f) Then

                Dim item As New ListViewItem(IO.Path.GetFileName(f))
                item.SubItems.Add(f)

                ' Store the full path in Tag
                item.Tag = f

                RecentListView.Items.Add(item)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Each picture and its label call SelectTile with the same pair, so clicking either part
    ''' highlights the whole tile.
    ''' </summary>
    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        SelectTile(PictureBox2, FrontierLabelControl1)
    End Sub

    Private Sub FrontierLabelControl1_Click(sender As Object, e As EventArgs) Handles FrontierLabelControl1.Click
        SelectTile(PictureBox2, FrontierLabelControl1)
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        SelectTile(PictureBox3, FrontierLabelControl2)
    End Sub

    Private Sub FrontierLabelControl2_Click(sender As Object, e As EventArgs) Handles FrontierLabelControl2.Click
        SelectTile(PictureBox3, FrontierLabelControl2)
    End Sub

    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        SelectTile(PictureBox4, FrontierLabelControl3)
    End Sub

    Private Sub FrontierLabelControl3_Click(sender As Object, e As EventArgs) Handles FrontierLabelControl3.Click
        SelectTile(PictureBox4, FrontierLabelControl3)
    End Sub

    Private Sub PictureBox5_Click(sender As Object, e As EventArgs) Handles PictureBox5.Click
        SelectTile(PictureBox5, FrontierLabelControl4)
    End Sub

    Private Sub FrontierLabelControl4_Click(sender As Object, e As EventArgs) Handles FrontierLabelControl4.Click
        SelectTile(PictureBox5, FrontierLabelControl4)
    End Sub

    Private Sub PictureBox6_Click(sender As Object, e As EventArgs) Handles PictureBox6.Click
        SelectTile(PictureBox6, FrontierLabelControl5)
    End Sub

    Private Sub FrontierLabelControl5_Click(sender As Object, e As EventArgs) Handles FrontierLabelControl5.Click
        SelectTile(PictureBox6, FrontierLabelControl5)
    End Sub

    ''' <summary>
    ''' The double-click handlers map the tiles to actions: the first tile closes for a new script,
    ''' then MACE, an ATS script, a MASH script and the recovery folder, for the picture and the
    ''' label alike.
    ''' </summary>
    Private Sub PictureBox2_DoubleClick(sender As Object, e As EventArgs) Handles PictureBox2.DoubleClick
        NewScript()
    End Sub

    Private Sub FrontierLabelControl1_DoubleClick(sender As Object, e As EventArgs) Handles FrontierLabelControl1.DoubleClick
        NewScript()
    End Sub

    Private Sub PictureBox3_DoubleClick(sender As Object, e As EventArgs) Handles PictureBox3.DoubleClick
        LaunchMace()
    End Sub

    Private Sub FrontierLabelControl2_DoubleClick(sender As Object, e As EventArgs) Handles FrontierLabelControl2.DoubleClick
        LaunchMace()
    End Sub

    Private Sub PictureBox4_DoubleClick(sender As Object, e As EventArgs) Handles PictureBox4.DoubleClick
        OpenAtsScript()
    End Sub

    Private Sub FrontierLabelControl3_DoubleClick(sender As Object, e As EventArgs) Handles FrontierLabelControl3.DoubleClick
        OpenAtsScript()
    End Sub

    Private Sub PictureBox5_DoubleClick(sender As Object, e As EventArgs) Handles PictureBox5.DoubleClick
        OpenMashScript()
    End Sub

    Private Sub FrontierLabelControl4_DoubleClick(sender As Object, e As EventArgs) Handles FrontierLabelControl4.DoubleClick
        OpenMashScript()
    End Sub

    Private Sub PictureBox6_DoubleClick(sender As Object, e As EventArgs) Handles PictureBox6.DoubleClick
        OpenRecovery()
    End Sub

    Private Sub FrontierLabelControl5_DoubleClick(sender As Object, e As EventArgs) Handles FrontierLabelControl5.DoubleClick
        OpenRecovery()
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click

    End Sub

    Private Sub FrontierLabelControl1_Load(sender As Object, e As EventArgs) Handles FrontierLabelControl1.Load

    End Sub

    Private Sub FrontierLabelControl3_Load(sender As Object, e As EventArgs) Handles FrontierLabelControl3.Load

    End Sub

    Private Sub FrontierLabelControl4_Load(sender As Object, e As EventArgs) Handles FrontierLabelControl4.Load

    End Sub

    Private Sub FrontierLabelControl5_Load(sender As Object, e As EventArgs) Handles FrontierLabelControl5.Load

    End Sub

    ''' <summary>
    ''' This handler has no _loadingSettings guard, so it also runs when StartupWindow_Load sets the
    ''' box. In that case it writes back the value just read and saves.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' The setting follows the box, so unchecking it again keeps the welcome window enabled.
        My.Settings.EnableWelcomeWindow = Not CheckBox1.Checked
        My.Settings.Save()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub RecentListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RecentListView.SelectedIndexChanged

    End Sub

    Private Sub RecentListView_DoubleClick(sender As Object, e As EventArgs) Handles RecentListView.DoubleClick
        ' A double click on empty space can leave nothing selected; in that case nothing is
        ' opened.
        If RecentListView.SelectedItems.Count = 0 Then Return

        ' Only the first selected item is used. Its Tag holds the full path set in
        ' LoadRecentFiles, not the shown file name.
        Dim filePath As String = CStr(RecentListView.SelectedItems(0).Tag)

        My.Forms.Actor_Toolkit.OpenRecentScript(filePath)
        Me.Close()
    End Sub

    Private Sub StartupWindow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The flag is cleared in Finally, so an exception while loading cannot leave the checkbox
        ' handlers disabled for good.
        _loadingSettings = True

        Try
            CheckBox2.Checked = My.Settings.DisableActorWindowByDefault
            CheckBox3.Checked = My.Settings.EnableGuideOnStartup
            ' The box means "do not show again", so it shows the inverse of EnableWelcomeWindow.
            CheckBox1.Checked = Not My.Settings.EnableWelcomeWindow

            Dim tips As New List(Of String) From {
                "That SELNENEX automatically creates a backup copy of the script" & vbCrLf &
                "you are working on?",
                "That you can open the auto-recovery folder from Settings" & vbCrLf &
                "if you need to recover an older script?",
                "That SELNENEX can load both Microsoft Agent and Microsoft Actor" & vbCrLf &
                "characters?",
                "That SELNENEX supports MASH scripts by converting them into" & vbCrLf &
                "SELNENEX-compatible script commands?",
                "That modules can add extra tools to SELNENEX without changing" & vbCrLf &
                "the main program?",
                "That you can use the Background tool to create fullscreen" & vbCrLf &
                "color or image backgrounds for scripts?",
                "That SELNENEX can use WAV files with character speech for" & vbCrLf &
                "lip-sync style playback?",
                "That the script repair tool can fix some broken line breaks" & vbCrLf &
                "and missing parentheses?",
                "That SELNENEX can remember recently opened scripts so you can" & vbCrLf &
                "get back to work faster?",
                "That SELNENEX includes tools inspired by MASH, but supports newer" & vbCrLf &
                "features and character formats?",
                "That you can use speech tags like whisper, pitch, speed, and" & vbCrLf &
                "pause inside character speech?",
                "That SELNENEX stores user modules in your AppData Roaming folder" & vbCrLf &
                "so they can be updated without admin rights?",
                "That scripts are usually very small, so auto-recovery can keep" & vbCrLf &
                "many backups without using much path?",
                "That SELNENEX can run scripts silently when an ATS file is opened" & vbCrLf &
                "directly from Windows?"
            }

            ' Next(tips.Count) returns an index from 0 to Count - 1, so with the fourteen tips
            ' here any index from 0 to 13 can be picked.
            Dim rnd As New Random()
            FrontierLabelControl7.Text = tips(rnd.Next(tips.Count))

            ' Details view is needed for the path subitem to appear as a second column.
            RecentListView.View = View.Details

            ' Columns are added only when none exist, so they are not doubled when the designer
            ' has already defined them.
            If RecentListView.Columns.Count = 0 Then
                RecentListView.Columns.Add("File", 180)
                RecentListView.Columns.Add("Path", 350)
            End If

            RecentListView.FullRowSelect = True

            LoadRecentFiles()
        Finally
            _loadingSettings = False
        End Try
    End Sub

    ''' <summary>
    ''' The preview tool tile and the last tile follow the same pattern: click to select, double
    ''' click to open a child form in the toolkit and close.
    ''' </summary>
    Private Sub PictureBox8_Click(sender As Object, e As EventArgs) Handles PictureBox8.Click
        SelectTile(PictureBox8, FrontierLabelControl8)
    End Sub

    Private Sub FrontierLabelControl8_Click(sender As Object, e As EventArgs) Handles FrontierLabelControl8.Click
        SelectTile(PictureBox8, FrontierLabelControl8)

    End Sub

    Private Sub FrontierLabelControl9_Click(sender As Object, e As EventArgs) Handles FrontierLabelControl9.Click
        SelectTile(PictureBox9, FrontierLabelControl9)
    End Sub

    Private Sub PictureBox9_Click(sender As Object, e As EventArgs) Handles PictureBox9.Click
        SelectTile(PictureBox9, FrontierLabelControl9)

    End Sub

    Private Sub PictureBox8_DoubleClick(sender As Object, e As EventArgs) Handles PictureBox8.DoubleClick
        My.Forms.Actor_Toolkit.OpenChildForm(Of AgentPreviewForm)()
        Me.Close()
    End Sub

    Private Sub FrontierLabelControl8_DoubleClick(sender As Object, e As EventArgs) Handles FrontierLabelControl8.DoubleClick
        My.Forms.Actor_Toolkit.OpenChildForm(Of AgentPreviewForm)()
        Me.Close()

    End Sub

    Private Sub FrontierLabelControl9_DoubleClick(sender As Object, e As EventArgs) Handles FrontierLabelControl9.DoubleClick
        My.Forms.Actor_Toolkit.OpenChildForm(Of Form2)()

        Me.Close()
    End Sub

    Private Sub PictureBox9_DoubleClick(sender As Object, e As EventArgs) Handles PictureBox9.DoubleClick
        My.Forms.Actor_Toolkit.OpenChildForm(Of Form2)()

        Me.Close()
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        ' Skipped during load, because setting the box from the saved value must not toggle the
        ' actor window.
        If _loadingSettings Then Exit Sub

        ' TopMost is set here and never cleared in this class, so the welcome window stays above
        ' the others once this box is changed.
        Me.TopMost = True

        ' Both branches call ToggleForm3Visibility, so each change the user makes flips the
        ' window's visibility. Only the saved value depends on the box.
        If CheckBox2.Checked Then
            My.Forms.Actor_Toolkit.ToggleForm3Visibility()
            My.Settings.DisableActorWindowByDefault = True
            My.Settings.Save()
        Else
            My.Forms.Actor_Toolkit.ToggleForm3Visibility()
            My.Settings.DisableActorWindowByDefault = False
            My.Settings.Save()
        End If
    End Sub

    ''' <summary>
    ''' Skipped during load, like CheckBox2. When the user changes the box, the setting is saved
    ''' first and then the guide window is shown or hidden right away to match.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        If _loadingSettings Then Exit Sub

        My.Settings.EnableGuideOnStartup = CheckBox3.Checked
        My.Settings.Save()

        If CheckBox3.Checked Then
            My.Forms.GuideWindow.Show()
        Else
            My.Forms.GuideWindow.Hide()
        End If
    End Sub
End Class
