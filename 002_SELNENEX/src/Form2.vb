''' <summary>
''' The actor Properties Viewer: an actor file loaded into FrontierActorControl1, whose properties
''' the grid shows.
''' </summary>
Public Class Form2

    Public Sub OpenAndLoadAct()
        If OpenFileDialog1.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        FrontierActorControl1.SourceFile = OpenFileDialog1.FileName
        PropertyGrid1.SelectedObject = FrontierActorControl1
    End Sub

    Private Sub OpenButton_Click(sender As Object, e As EventArgs) Handles OpenButton.Click
        OpenAndLoadAct()
    End Sub

End Class
