''' <summary>
''' The actor Decompiler: lists what an actor file holds, its name and its action ids.
''' </summary>
Public Class Form1

    Public Sub OpenAndDecompileAct()
        If OpenFileDialog1.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        DecompileAct(OpenFileDialog1.FileName)
    End Sub

    Public Sub DecompileAct(path As String)
        FrontierActorControl1.SourceFile = path
        ListBox1.Items.Clear()
        ListBox1.Items.Add("Name: " & FrontierActorControl1.CharacterName)
        For Each actionId In FrontierActorControl1.Engine.GetActions()
            ListBox1.Items.Add("Action " & actionId)
        Next
    End Sub

    Private Sub OpenButton_Click(sender As Object, e As EventArgs) Handles OpenButton.Click
        OpenAndDecompileAct()
    End Sub

End Class
