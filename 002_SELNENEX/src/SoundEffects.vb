' Lets the user pick a WAV sound and either play it or append a SoundEffect.Play("...") line to an
' open ScriptForm's text box. The sound can be one of the fixed built-in sounds, a file chosen in
' a dialog, or a file from a per-user custom folder shown in the list view. Load creates that
' folder, sets up the list's columns and then fills it, and Refresh refills it. Every add route
' runs through AddSoundToScript, which checks the path and the script window before writing, and
' every test route runs through TestSound.
Imports System.IO
Imports System.Media

Public Class SoundEffects
    Private ReadOnly BuiltInSoundsFolder As String = Path.Combine(
    Application.StartupPath,"Sounds")
    ''' <summary>
    ''' The per-user folder sits under roaming AppData. It is created on load, on each list reload
    ''' and before opening it in Explorer, so a deleted folder is simply recreated; CreateDirectory
    ''' does nothing if the folder already exists.
    ''' </summary>
    Private ReadOnly CustomSoundsFolder As String =Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
    "SELNENEX","Sounds")

    Private Sub SoundEffects_Load(
    sender As Object,
    e As EventArgs) Handles MyBase.Load

        Directory.CreateDirectory(CustomSoundsFolder)
        ' The columns must exist before LoadCustomSounds adds the size and path subitems.
        SetupListView()
        LoadCustomSounds()


    End Sub

   
    Private Sub SetupListView()

        ListView1.View = View.Details
        ListView1.FullRowSelect = True
        ListView1.GridLines = True
        ListView1.MultiSelect = False
        ListView1.HideSelection = False

        ListView1.Columns.Clear()
        ListView1.Columns.Add("Sound",220)
        ListView1.Columns.Add("Size",90)
        ' A width of zero keeps the full path in the row but hidden; the add handlers read the
        ' path from Tag instead.
        ListView1.Columns.Add("Path",0)
    End Sub

  
    Private Sub LoadCustomSounds()

        Directory.CreateDirectory(
        CustomSoundsFolder)

        ' Clearing first lets Refresh rebuild the list without duplicating rows.
        ListView1.Items.Clear()

        ' Only the top level of the folder is listed; subfolders are not searched.
        For Each soundFile As String In Directory.GetFiles(CustomSoundsFolder, "*.wav")

          Dim info As New FileInfo(soundFile)
          Dim item As New ListViewItem(Path.GetFileName(soundFile))

          item.SubItems.Add(FormatBytes(info.Length))
          item.SubItems.Add(soundFile)

          item.Tag = soundFile

          ListView1.Items.Add(item)
        Next
    End Sub

    Private Function FormatBytes(bytes As Long) As String

        ' For example, 1,572,864 bytes gives "1.5 MB", 500 bytes gives "0.49 KB" and an empty file
        ' gives "0 KB".
        If bytes >= 1024 * 1024 Then Return (bytes /1024.0/ 1024.0 ) .ToString("0.##") & " MB"
        Return ( bytes / 1024.0 ).ToString("0.##") & " KB"

    End Function

    Private Function SuspensePath() As String

        Return Path.Combine(BuiltInSoundsFolder, "SUSPENSE_STRIKE.wav")
    End Function

    Private Function TadaPath() As String
        ' Unlike the other built-in sounds, tada comes from the Windows Media folder, not from the
        ' Sounds folder next to the executable.
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Windows),"Media", "tada.wav")
    End Function

    Private Function ApplausePath() As String
        Return Path.Combine(BuiltInSoundsFolder, "APPLAUSE.wav")
    End Function

    Private Function BuzzerPath() As String
        Return Path.Combine(BuiltInSoundsFolder, "BUZZER.wav")
    End Function

    Private Sub AddSoundToScript(soundPath As String)

        ' Only the text box and list routes can reach here with a blank path; the fixed-sound
        ' buttons always pass a built path.
        If String.IsNullOrWhiteSpace(soundPath) Then
            MessageBox.Show(
                "Please select a sound effect first.","No Sound Selected", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
        End If

        If Not File.Exists(soundPath) Then
            MessageBox.Show(
            "The selected sound file does not exist:" & Environment.NewLine & soundPath,
            "File Not Found",
            MessageBoxButtons.OK,
            MessageBoxIcon.Warning)

            Return
        End If

        ' Quotes are doubled so the path stays a single string literal; for example, a"b.wav
        ' becomes SoundEffect.Play("a""b.wav"). Backslashes are left as they are.
        Dim scriptLine As String = "SoundEffect.Play(" & """" & EscapeQuotes(soundPath) & """" & ")"

        ' The file checks run first, so a missing script window is reported only for a valid
        ' sound.
        Dim targetForm As ScriptForm = GetScriptForm()

        If targetForm Is Nothing Then
            MessageBox.Show(
            "Script window is not open.",
            "Script Not Found",
            MessageBoxButtons.OK,
            MessageBoxIcon.Warning)

            Return
        End If

        ' AppendText writes at the end of the text, and the trailing newline keeps each added
        ' sound on its own line.
        targetForm.TextBox1.AppendText(scriptLine & Environment.NewLine)

        targetForm.TextBox1.Focus()

    End Sub


    Private Sub TestSound(soundPath As String)
        If Not File.Exists(soundPath) Then
            MessageBox.Show(
            "Sound file was not found:" & Environment.NewLine & soundPath,
            "File Not Found",
            MessageBoxButtons.OK,
            MessageBoxIcon.Warning)

            Return
        End If

        Try
            ' Any exception from creating or playing the player shows the error box below rather
            ' than escaping the click handler.
            Using player As New SoundPlayer(soundPath)
                player.Play()
            End Using

        Catch ex As Exception
            MessageBox.Show(
            "Could not play sound:" &
            Environment.NewLine &
            ex.Message,
            "Sound Error",
            MessageBoxButtons.OK,
            MessageBoxIcon.Error
            )
        End Try

    End Sub


    Private Sub OpenFile_Click(sender As Object,e As EventArgs) Handles OpenFile.Click

        Using dialog As New OpenFileDialog()
            dialog.Title = "Select Sound Effect"
            dialog.Filter = "WAV Files|*.wav|All Files|*.*"

            If dialog.ShowDialog() = DialogResult.OK Then
                ' Picking a file only fills the text box; nothing is added until AddToScriptbtn is
                ' clicked.
                TextBox1.Text = dialog.FileName

            End If
        End Using
    End Sub


    Private Sub AddToScriptbtn_Click(
    sender As Object,
    e As EventArgs) Handles AddToScriptbtn.Click

        ' Trimming stops stray spaces in a typed or pasted path from failing the existence check.
        AddSoundToScript(
        TextBox1.Text.Trim())

    End Sub


    Private Function GetScriptForm() As ScriptForm

        ' The first open ScriptForm found is the one that receives the line.
        For Each openForm As Form In Application.OpenForms

            If TypeOf openForm Is ScriptForm _
                Then
                Return CType(
                openForm,
                ScriptForm
                )
            End If

        Next

        Return Nothing
    End Function

    Private Shared Function EscapeQuotes(
    value As String
    ) As String

        ' A Nothing value becomes an empty string, so the caller always builds a literal.
        If value Is Nothing Then
            Return ""
        End If

        Return value.Replace(
        """",
        """"""
        )

    End Function


    ''' <summary>
    ''' Button1, Button2, Button6 and Button7 add their sound to the script, and Button4, Button3,
    ''' Button5 and Button8 play the same four sounds.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        AddSoundToScript(SuspensePath())

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        AddSoundToScript(TadaPath())

    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click

        AddSoundToScript(ApplausePath())
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click

        AddSoundToScript(BuzzerPath())
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

        TestSound(SuspensePath())
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        TestSound(TadaPath())

    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click

        TestSound(
        ApplausePath()
        )
    End Sub

    Private Sub Button8_Click(
    sender As Object,
    e As EventArgs) Handles Button8.Click

        TestSound(
        BuzzerPath()
        )
    End Sub

    Private Sub OpenFolderBtn_Click(
    sender As Object,
    e As EventArgs) Handles OpenFolderBtn.Click

        Directory.CreateDirectory(
        CustomSoundsFolder
        )

        Process.Start("explorer.exe", CustomSoundsFolder)
    End Sub

    Private Sub AddToScriptCstmSounds_Click(
    sender As Object,
    e As EventArgs) Handles AddToScriptCstmSounds.Click

        If ListView1.SelectedItems.Count = 0 Then
            MessageBox.Show(
            "Please select a custom sound first.",
            "No Custom Sound Selected",
            MessageBoxButtons.OK,
            MessageBoxIcon.Warning
            )

            Return
        End If

        ' Tag holds the full path stored by LoadCustomSounds.
        Dim soundPath As String =  CStr(ListView1.SelectedItems(0).Tag)

        AddSoundToScript(soundPath)
    End Sub

    Private Sub RefreshBtn_Click(
    sender As Object,
    e As EventArgs) Handles RefreshBtn.Click

        LoadCustomSounds()

    End Sub

    Private Sub ListView1_DoubleClick(
    sender As Object,
    e As EventArgs) Handles ListView1.DoubleClick

        ' This does the same as the add button, but it ignores a double-click with nothing
        ' selected instead of warning.
        If ListView1.SelectedItems.Count > 0 Then
            AddSoundToScript(
          CStr(ListView1.SelectedItems(0).Tag))
        End If
    End Sub

    Private Sub ListView1_SelectedIndexChanged(
    sender As Object,
    e As EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub
End Class
