' Lets the user pick either a background image file or a color, previews the choice in
' PictureBox1, and writes a matching script line into the first open ScriptForm's TextBox1.
' SelectedColor and the text of ImagePathTextbox hold the choice between events. When the script
' line is built, a non-empty path wins over the color, so choosing a color clears the path. The
' line is either put before the existing script or appended at its end, and Button1 adds a clear
' command without any validation.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO

Public Class Background
    ''' <summary>
    ''' Starts as black; it is used as the preview backdrop and, whenever the path box is empty, as
    ''' the value of the Color line.
    ''' </summary>
    Private SelectedColor As Color = Color.Black

    Private Sub Background_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
        PictureBox1.BackColor = SelectedColor
    End Sub

    Private Sub ImagePathTextbox_TextChanged(sender As System.Object, e As System.EventArgs) Handles ImagePathTextbox.TextChanged
        PreviewImage()
    End Sub

    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click
        PreviewImage()
    End Sub

    Private Sub OpenImgButton_Click(sender As System.Object, e As System.EventArgs) Handles OpenImgButton.Click
        Using dlg As New OpenFileDialog()
            dlg.Title = "Select Background Image"
            dlg.Filter = "Image Files|*.png;*.jpg;*.jpeg;*.bmp;*.gif|All Files|*.*"

            If dlg.ShowDialog() = DialogResult.OK Then
                ImagePathTextbox.Text = dlg.FileName
                PreviewImage()
            End If
        End Using
    End Sub

    Private Sub ColorDlgBtn_Click(sender As System.Object, e As System.EventArgs) Handles ColorDlgBtn.Click
        Using dlg As New ColorDialog()
            dlg.Color = SelectedColor

            If dlg.ShowDialog() = DialogResult.OK Then
                SelectedColor = dlg.Color

                ' Preview selected color.
                If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
                PictureBox1.Image = Nothing
                PictureBox1.BackColor = SelectedColor

                ' Color takes priority over image path at build time.
                ImagePathTextbox.Text = ""
            End If
        End Using
    End Sub

    Private Sub AddToBeginningBtn_Click(sender As System.Object, e As System.EventArgs) Handles AddToBeginningBtn.Click
        Dim scriptline As String = BuildBackgroundScriptLine()

        If scriptline = "" Then Return

        Dim targetForm As ScriptForm = GetScriptForm()

        If targetForm Is Nothing Then
            MessageBox.Show("Script window is not open.", "Script Not Found", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' The new line goes first and everything already in the script follows it on the next
        ' line.
        targetForm.TextBox1.Text = scriptline & Environment.NewLine & targetForm.TextBox1.Text
    End Sub

    Private Sub addToCurrentPstnBtn_Click(sender As System.Object, e As System.EventArgs) Handles addToCurrentPstnBtn.Click
        Dim scriptline As String = BuildBackgroundScriptLine()

        If scriptline = "" Then Return

        Dim targetForm As ScriptForm = GetScriptForm()

        If targetForm Is Nothing Then
            MessageBox.Show("Script window is not open.", "Script Not Found", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' AppendText always adds at the end of the text, not at the caret, and the trailing
        ' newline makes the next added line start on its own line.
        targetForm.TextBox1.AppendText(scriptline & Environment.NewLine)
        targetForm.TextBox1.Focus()
    End Sub

    Private Function BuildBackgroundScriptLine() As String
        Dim imagePath As String = ImagePathTextbox.Text.Trim()

        ' A missing file returns an empty string, and both callers treat that as the signal to
        ' stop.
        If imagePath <> "" Then
            If Not File.Exists(imagePath) Then
                MessageBox.Show("The selected image file does not exist.", "Image Not Found", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return ""
            End If

            ' Image path takes over color on script build.
            Return "Background.Image(""" & EscapeQuotes(imagePath) & """)"
        End If

        ' ToHtml gives a name for named colors, such as "Black" for the default, and "#RRGGBB" for
        ' colors built from ARGB values.
        Return "Background.Color(""" & ColorTranslator.ToHtml(SelectedColor) & """)"
    End Function

    Private Sub PreviewImage()
        Dim imagePath As String = ImagePathTextbox.Text.Trim()

        ' Returns silently because TextChanged calls this on every keystroke, and a half-typed
        ' path should not raise a message.
        If imagePath = "" OrElse Not File.Exists(imagePath) Then
            Return
        End If

        Try
            ' The old bitmap is disposed before it is replaced so its GDI resources are freed at
            ' once.
            If Me.PictureBox1.Image IsNot Nothing Then
                Me.PictureBox1.Image.Dispose()
                Me.PictureBox1.Image = Nothing
            End If

            ' Image.FromFile keeps the file locked while that image lives, so a copy is shown and
            ' the original is disposed right away.
            Using originalImage As Image = Image.FromFile(imagePath)
                PictureBox1.Image = New Bitmap(originalImage)
            End Using

            ' Black fills the margins that Zoom mode leaves around an image with a different
            ' aspect ratio.
            PictureBox1.BackColor = Color.Black
        Catch ex As Exception
            MessageBox.Show("Could not preview image: " & ex.Message, "Preview Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function GetScriptForm() As ScriptForm
        ' Returns the first ScriptForm in open-form order; any other open script windows are
        ' ignored.
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is ScriptForm Then
                Return DirectCast(frm, ScriptForm)
            End If
        Next

        Return Nothing
    End Function

    Private Shared Function EscapeQuotes(value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("""", """""")
    End Function

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim targetForm As ScriptForm = GetScriptForm()

        If targetForm Is Nothing Then
            MessageBox.Show("Script window is not open.", "Script Not Found", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        targetForm.TextBox1.AppendText("Background.Clear()" & Environment.NewLine)
        targetForm.TextBox1.Focus()
    End Sub
End Class
