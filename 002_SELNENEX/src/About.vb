' Reacts to clicks on the about window: a button closes it, two images bring up property sheets of
' actor components, and two more open web pages in the default browser by passing them to
' explorer.exe. The load handler and one image handler do nothing.
Imports FrontierUtopia

Public Class About

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        Form3Agent.PropertySheet()
    End Sub

    Private Sub PictureBox6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox6.Click
        ' Shows the sheet by setting its Visible property, whereas PictureBox2 calls PropertySheet
        ' on Form3Agent as a method.
        FrontierActorControl1.PropertySheet.Visible = True
    End Sub

    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        ' explorer.exe, given a web address, opens it in the default browser.
        System.Diagnostics.Process.Start("explorer.exe", "https://selriro.com")
    End Sub

    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        System.Diagnostics.Process.Start("explorer.exe", "https://tmafering.nekoweb.org")
    End Sub

End Class
