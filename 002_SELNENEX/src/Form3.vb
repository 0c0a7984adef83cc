Imports System.IO

''' <summary>
''' The Microsoft Actor "Main" window: the actor files of ACTORS\ (the folder the stage loads
''' from), a text box, and Show, Hide and Speak buttons that act through the stage and, while the
''' stage records, write the matching Actor_ script line.
''' </summary>
Public Class Form3

    Private _stage As ActorStage

    Public Sub AttachStage(stage As ActorStage)
        _stage = stage
    End Sub

    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RefreshActorList()
    End Sub

    ''' <summary>Fills the list with the actor files (.act, .ani) of ACTORS\.</summary>
    Public Sub RefreshActorList()
        ActorListBox.Items.Clear()
        Dim actorsFolder As String = Path.Combine(Application.StartupPath, "ACTORS")
        If Not Directory.Exists(actorsFolder) Then Exit Sub
        For Each f In Directory.GetFiles(actorsFolder)
            Dim ext As String = Path.GetExtension(f).ToLowerInvariant()
            Dim aliasName As String = Path.GetFileNameWithoutExtension(f)
            If (ext = ".act" OrElse ext = ".ani") AndAlso Not ActorListBox.Items.Contains(aliasName) Then
                ActorListBox.Items.Add(aliasName)
            End If
        Next
    End Sub

    Private Sub Record(aliasName As String, body As String)
        If _stage.ShouldRecord.Invoke() Then _stage.AppendScriptLine.Invoke("Actor_" & aliasName & "." & body)
    End Sub

    Private Sub ShowButton_Click(sender As Object, e As EventArgs) Handles ShowButton.Click
        Dim aliasName = TryCast(ActorListBox.SelectedItem, String)
        If aliasName Is Nothing Then Exit Sub
        Record(aliasName, "Show()")
        _stage.EnsureActorLoaded(aliasName)
        Dim slot = _stage.Resolve(aliasName)
        If Not slot.Visible Then slot.Show()
        slot.ActorControl.ShowActor()
    End Sub

    Private Sub HideButton_Click(sender As Object, e As EventArgs) Handles HideButton.Click
        Dim aliasName = TryCast(ActorListBox.SelectedItem, String)
        If aliasName Is Nothing Then Exit Sub
        Record(aliasName, "Hide()")
        _stage.EnsureActorLoaded(aliasName)
        _stage.Resolve(aliasName).ActorControl.HideActor()
    End Sub

    Private Sub SpeakButton_Click(sender As Object, e As EventArgs) Handles SpeakButton.Click
        Dim aliasName = TryCast(ActorListBox.SelectedItem, String)
        If aliasName Is Nothing Then Exit Sub
        Record(aliasName, "Speak(""" & SpeakTextBox.Text.Replace("""", """""") & """)")
        _stage.EnsureActorLoaded(aliasName)
        Dim slot = _stage.Resolve(aliasName)
        If Not slot.Visible Then slot.Show()
        slot.ActorControl.Speak(SpeakTextBox.Text, 5000)
    End Sub

End Class
