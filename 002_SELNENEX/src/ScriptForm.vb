Imports System.IO

''' <summary>
''' The "Script" window: the script editor, the Record switch that the Agent window and the actor
''' stage read before writing the lines the user acts out, and the backup copy of the script kept
''' in the recovery folder.
''' </summary>
Public Class ScriptForm

    Private Shared ReadOnly RecoveryFolder As String = Path.Combine(
        Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
        "SELNENEX",
        "Recovery")

    ' One backup file per run of the program, named after the time the process started.
    Private Shared ReadOnly BackupFile As String = Path.Combine(
        RecoveryFolder,
        "Script " & Process.GetCurrentProcess().StartTime.ToString("yyyy-MM-dd HH-mm-ss") & ".ats")

    Public ReadOnly Property RecordEnabled As Boolean
        Get
            Return RecordCheckBox.Checked
        End Get
    End Property

    ' An unfinished last line is ended first, so the line stands on its own.
    Public Sub AppendLine(line As String)
        If TextBox1.TextLength > 0 AndAlso Not TextBox1.Text.EndsWith(vbLf) Then line = Environment.NewLine & line
        TextBox1.AppendText(line & Environment.NewLine)
        TextBox1.GotoPosition(TextBox1.TextLength)
    End Sub

    Public Shared Sub OpenRecoveryFolder()
        Directory.CreateDirectory(RecoveryFolder)
        Try
            Process.Start("explorer.exe", RecoveryFolder)
        Catch ex As Exception
            MessageBox.Show("Could not open the recovery folder: " & ex.Message & Environment.NewLine & RecoveryFolder)
        End Try
    End Sub

    ' As the Agent window does: a user's close only minimises the window, so the one editor lives
    ' as long as the main window; the main window's closing and the program's exit close it.
    Private Sub ScriptForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Select Case e.CloseReason
            Case CloseReason.MdiFormClosing, CloseReason.ApplicationExitCall, CloseReason.TaskManagerClosing, CloseReason.WindowsShutDown
            Case Else
                e.Cancel = True
                WindowState = FormWindowState.Minimized
        End Select
    End Sub

    ' The window's bounds in the normal state, and its state at its last move or resize: Mono gives
    ' an MDI child that comes back from its minimised bar the size of that bar, so the bounds are put
    ' back when it returns to the normal state, and its editor gets the focus again.
    Private _normalBounds As Rectangle
    Private _lastState As FormWindowState

    Private Sub ScriptForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize, Me.Move
        Dim restored = _lastState <> FormWindowState.Normal AndAlso WindowState = FormWindowState.Normal
        _lastState = WindowState
        If restored Then
            Bounds = _normalBounds
            ActiveControl = TextBox1
        ElseIf WindowState = FormWindowState.Normal Then
            _normalBounds = Bounds
        End If
    End Sub

    ' The Windows menu's entry for this window brings it back from its minimised bar, as on Windows:
    ' Mono's entry only activates the child.
    Private Sub ScriptForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        AddHandler MdiParent.MainMenuStrip.MdiWindowListItem.DropDownItemClicked,
            Sub(s, a) If a.ClickedItem.Text.EndsWith(" " & Text) AndAlso WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal
    End Sub

    ' The backup is written once the text has stopped changing for the timer's interval.
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        BackupTimer.Stop()
        BackupTimer.Start()
    End Sub

    Private Sub BackupTimer_Tick(sender As Object, e As EventArgs) Handles BackupTimer.Tick
        BackupTimer.Stop()
        Directory.CreateDirectory(RecoveryFolder)
        File.WriteAllText(BackupFile, TextBox1.Text)
    End Sub

End Class
