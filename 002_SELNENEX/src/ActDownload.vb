''' <summary>
''' Handles the two links on the actor download window: one opens the actor download page in the
''' default browser, and the other opens the ACTORS folder next to the executable in Explorer,
''' silently ignoring any launch failure.
''' </summary>
Public Class ActDownload

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("explorer.exe", "https://selriro.com/classic-ms-actors")
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Try
            System.Diagnostics.Process.Start("explorer.exe", System.IO.Path.Combine(Application.StartupPath, "ACTORS"))
        Catch ex As Exception
        End Try
    End Sub
End Class
