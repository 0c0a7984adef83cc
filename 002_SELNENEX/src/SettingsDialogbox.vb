''' <summary>
''' The Settings window: a grid on My.Settings, saved when the window closes, after which the main
''' window applies the actor cursor setting.
''' </summary>
Public Class SettingsDialogbox

    Private Sub SettingsDialogbox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PropertyGrid1.SelectedObject = My.Settings
    End Sub

    Private Sub SettingsDialogbox_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        My.Settings.Save()
        Dim mainForm As Actor_Toolkit = TryCast(Me.MdiParent, Actor_Toolkit)
        If mainForm IsNot Nothing Then mainForm.ApplyActorCursorSetting()
    End Sub

End Class
