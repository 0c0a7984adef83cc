' Loads a Microsoft Agent character file into one Agent slot named "Char", shows its properties,
' balloon colors, balloon font and animation list, and can play or stop animations or pass the
' file to an elevated installer. The Load handler creates and connects MyAgent, and every later
' call depends on it. LoadCharacterProperties needs MyAgent, so calling it before the form has
' loaded fails and the error is caught and shown. Character is shared by the load, play and stop
' handlers. The install button uses only the path recorded by LoadPreviewCharacter, not a file
' picked in the open dialog.
Imports System.IO
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Public Class AgentPreviewForm

    ''' <summary>
    ''' Windows SendMessage, used here only to send BCM_SETSHIELD to a button's window handle.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto)>
    Private Shared Function SendMessage(
        ByVal hWnd As IntPtr,
        ByVal msg As UInteger,
        ByVal wParam As IntPtr,
        ByVal lParam As IntPtr) As IntPtr
    End Function

    Private Const BCM_FIRST As UInteger = &H1600UI
    ''' <summary>
    ''' BCM_FIRST plus &amp;HC gives &amp;H160C, the button message that turns the elevation shield
    ''' icon on or off.
    ''' </summary>
    Private Const BCM_SETSHIELD As UInteger = BCM_FIRST + &HCUI

    ''' <summary>
    ''' Set only by LoadPreviewCharacter; the install button refuses to run while it is empty or
    ''' names a missing file.
    ''' </summary>
    Private _previewFilePath As String = ""

    Private MyAgent As AgentObjects.Agent
    ''' <summary>
    ''' Nothing until the first successful load; PlayAnimation_Click and Button1_Click check for
    ''' Nothing before using it.
    ''' </summary>
    Private Character As AgentObjects.IAgentCtlCharacterEx

    ''' <summary>
    ''' The shield draws only on a system-styled button, and lParam 1 turns it on, so the flat style
    ''' is set before the message is sent.
    ''' </summary>
    Private Sub AddUacShield(btn As Button)
        btn.FlatStyle = FlatStyle.System
        SendMessage(btn.Handle, BCM_SETSHIELD, IntPtr.Zero, New IntPtr(1))
    End Sub
    Private Sub AgentPreviewForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' If creating or connecting the Agent object throws, the catch below reports it and
            ' closes the form.
            MyAgent = New AgentObjects.Agent
            MyAgent.Connected = True
            Button2.FlatStyle = FlatStyle.System
            AddUacShield(Button2)

            ' Opens with empty fields until a character is loaded.
            ClearFields()
        Catch ex As Exception
            MessageBox.Show("Could not initialize Microsoft Agent preview:" & Environment.NewLine & ex.Message, "SELNENEX Agent Preview", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Records the path for the install button before loading, so the path is kept even if the load
    ''' itself fails.
    ''' </summary>
    Public Sub LoadPreviewCharacter(filePath As String)
        _previewFilePath = filePath
        LoadCharacterProperties(filePath)
        Me.Text = "Agent Preview - " & Path.GetFileName(filePath)
    End Sub

    Private Sub OpenACSButton_Click(sender As Object, e As EventArgs) Handles OpenACSButton.Click
        Using ofd As New OpenFileDialog()
            ofd.Title = "Select a Microsoft Agent character"
            ofd.Filter = "Agent characters (*.acs;*.acf)|*.acs;*.acf|All files (*.*)|*.*"

            ' Cancelling leaves the current character and fields as they are.
            If ofd.ShowDialog() <> DialogResult.OK Then Exit Sub
            ' Loads for viewing only; _previewFilePath is not changed here.
            LoadCharacterProperties(ofd.FileName)
        End Using
    End Sub
    Public Sub LoadCharacterProperties(filePath As String)
        Try
            ' Only one character is kept under the id "Char", so the previous one is unloaded
            ' first; an unload error is ignored so the new load still goes ahead.
            If Character IsNot Nothing Then
                Try
                    MyAgent.Characters.Unload("Char")
                Catch
                End Try
                Character = Nothing
            End If

            MyAgent.Characters.Load("Char", filePath)
            ' Pumps pending window messages between loading the file and looking the character up
            ' by its id.
            Application.DoEvents()
            Character = MyAgent.Characters("Char")

            NameTextbox.Text = Character.Name
            DescriptionTextbox.Text = Character.Description
            ExtraDataTextbox.Text = Character.ExtraData
            GUIDTextbox.Text = Character.GUID
            TTSIDTextbox.Text = Character.TTSModeID
            SpeedTextbox.Text = Character.Speed.ToString()
            PitchTextbox.Text = Character.Pitch.ToString()
            VersionTextbox.Text = Character.Version

            AnimationCombobox.Items.Clear()

            ' Agent colors are OLE color values, so each is converted; the balloon background is
            ' used both for the region control and for the label.
            FrontierRgnwndControl1.BalloonBackColor = ColorTranslator.FromOle(Character.Balloon.BackColor)
            FrontierRgnwndControl1.BalloonBorderColor = ColorTranslator.FromOle(Character.Balloon.BorderColor)
            BalloonLabel.ForeColor = ColorTranslator.FromOle(Character.Balloon.ForeColor)
            BalloonLabel.BackColor = ColorTranslator.FromOle(Character.Balloon.BackColor)

            Dim fontName As String = Character.Balloon.FontName

            ' An empty or blank font name falls back to a fixed system font so the Font
            ' constructor gets a name.
            If String.IsNullOrWhiteSpace(fontName) Then
                fontName = "Microsoft Sans Serif"
            End If

            ' Stays 10 if reading FontSize throws.
            Dim fontSize As Single = 10

            Try
                fontSize = Character.Balloon.FontSize
            Catch
            End Try

            ' The flags are combined with Or, so a bold italic balloon font gives Bold Or Italic.
            Dim style As FontStyle = FontStyle.Regular

            If Character.Balloon.FontBold Then
                style = style Or FontStyle.Bold
            End If

            If Character.Balloon.FontItalic Then
                style = style Or FontStyle.Italic
            End If

            If Character.Balloon.FontUnderline Then
                style = style Or FontStyle.Underline
            End If

            If Character.Balloon.FontStrikethru Then
                style = style Or FontStyle.Strikeout
            End If

            BalloonLabel.Font = New Font(fontName, fontSize, style)

            Dim animationCount As Integer = 0

            ' The counter always matches the number of items added to the combo box.
            For Each animation In Character.AnimationNames
                AnimationCombobox.Items.Add(animation.ToString())
                animationCount += 1
            Next

            AnimationCountTextbox.Text = animationCount.ToString()

            ' Selecting the first entry lets Play work at once; with no animations nothing is
            ' selected and Play asks for a selection.
            If AnimationCombobox.Items.Count > 0 Then AnimationCombobox.SelectedIndex = 0

            ' Places the character at screen point 400, 400 and makes it visible.
            Character.MoveTo(400, 400)
            Character.Show()

            HeightTextbox.Text = Character.OriginalHeight.ToString()
            WidthTextbox.Text = Character.OriginalWidth.ToString()

        Catch ex As Exception
            ' Any exception stops the remaining steps, so fields already filled, or left over from
            ' a previous character, keep their values.
            MessageBox.Show("Error loading character: " & ex.Message, "Properties Viewer", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the text boxes and the animation list, but not the balloon colors, the balloon font
    ''' or the loaded character.
    ''' </summary>
    Private Sub ClearFields()
        NameTextbox.Text = ""
        DescriptionTextbox.Text = ""
        ExtraDataTextbox.Text = ""
        HeightTextbox.Text = ""
        WidthTextbox.Text = ""
        GUIDTextbox.Text = ""
        TTSIDTextbox.Text = ""
        SpeedTextbox.Text = ""
        PitchTextbox.Text = ""
        AnimationCountTextbox.Text = ""
        VersionTextbox.Text = ""

        AnimationCombobox.Items.Clear()
    End Sub

    Private Sub NameTextbox_TextChanged(sender As Object, e As EventArgs) Handles NameTextbox.TextChanged

    End Sub

    Private Sub AnimationCombobox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles AnimationCombobox.SelectedIndexChanged

    End Sub

    Private Sub DescriptionTextbox_TextChanged(sender As Object, e As EventArgs) Handles DescriptionTextbox.TextChanged

    End Sub

    Private Sub ExtraDataTextbox_TextChanged(sender As Object, e As EventArgs) Handles ExtraDataTextbox.TextChanged

    End Sub

    Private Sub HeightTextbox_TextChanged(sender As Object, e As EventArgs) Handles HeightTextbox.TextChanged

    End Sub

    Private Sub WidthTextbox_TextChanged(sender As Object, e As EventArgs) Handles WidthTextbox.TextChanged

    End Sub

    Private Sub GUIDTextbox_TextChanged(sender As Object, e As EventArgs) Handles GUIDTextbox.TextChanged

    End Sub

    Private Sub TTSIDTextbox_TextChanged(sender As Object, e As EventArgs) Handles TTSIDTextbox.TextChanged

    End Sub

    Private Sub SpeedTextbox_TextChanged(sender As Object, e As EventArgs) Handles SpeedTextbox.TextChanged

    End Sub

    Private Sub PitchTextbox_TextChanged(sender As Object, e As EventArgs) Handles PitchTextbox.TextChanged

    End Sub

    Private Sub AnimationCountTextbox_TextChanged(sender As Object, e As EventArgs) Handles AnimationCountTextbox.TextChanged

    End Sub

    Private Sub VersionTextbox_TextChanged(sender As Object, e As EventArgs) Handles VersionTextbox.TextChanged

    End Sub

    ''' <summary>
    ''' Needs both a loaded character and a selected animation; the character is shown again before
    ''' playing, in case it was hidden.
    ''' </summary>
    Private Sub PlayAnimation_Click(sender As Object, e As EventArgs) Handles PlayAnimation.Click
        Try
            If Character Is Nothing Then
                MessageBox.Show("Load a character first.")
                Exit Sub
            End If

            If AnimationCombobox.SelectedItem Is Nothing Then
                MessageBox.Show("Select an animation first.")
                Exit Sub
            End If

            Dim selectedAnimation As String = AnimationCombobox.SelectedItem.ToString()

            Character.Show(0)
            Character.Play(selectedAnimation)

        Catch ex As Exception
            MessageBox.Show("Error playing animation: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Calls StopAll on the character, which the Agent control uses to stop the character's
    ''' animations; it is guarded by the same two checks as Play.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            If Character Is Nothing Then
                MessageBox.Show("Load a character first.")
                Exit Sub
            End If

            If AnimationCombobox.SelectedItem Is Nothing Then
                MessageBox.Show("Unknown error occurred.")
                Exit Sub
            End If

            Character.StopAll()
        Catch ex As Exception
            MessageBox.Show("Error stopping animation: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in order: a recorded, existing character file, then the installer beside the
    ''' program, then the user's confirmation; only then is the installer started.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            If String.IsNullOrWhiteSpace(_previewFilePath) OrElse
               Not File.Exists(_previewFilePath) Then

                MessageBox.Show("No preview character file is currently loaded.",
                                "Install Character",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' The installer is looked for only in the folder the application started from.
            Dim installerPath As String =
                Path.Combine(Application.StartupPath, "UCSHACSInstaller.exe")

            If Not File.Exists(installerPath) Then
                MessageBox.Show("SELNENEX ACS Installer was not found:" &
                                Environment.NewLine &
                                installerPath,
                                "Install Character",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error)
                Exit Sub
            End If


            If MessageBox.Show("Install this character to Microsoft Agent?" &
                               Environment.NewLine &
                               Environment.NewLine &
                               Path.GetFileName(_previewFilePath),
                               "Install Character",
                               MessageBoxButtons.YesNo,
                               MessageBoxIcon.Question) <> DialogResult.Yes Then
                Exit Sub
            End If

            ' The "runas" verb needs UseShellExecute set to True to ask for elevation; the file
            ' path is quoted so that spaces stay one argument, and the installer is started
            ' without waiting for it.
            Dim processInfo As New ProcessStartInfo() With {
                .FileName = installerPath,
                .Arguments = QuoteArg(_previewFilePath),
                .UseShellExecute = True,
                .Verb = "runas"
            }

            Process.Start(processInfo)

        Catch ex As Win32Exception
            ' When the user declines the elevation prompt, Process.Start throws a Win32Exception,
            ' so it is reported as a cancellation rather than an error.
            MessageBox.Show("Install was cancelled or blocked.",
                            "Install Character",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)

        Catch ex As Exception
            MessageBox.Show("Could not start installer:" &
                            Environment.NewLine &
                            ex.Message,
                            "Install Character",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the value in double quotes and doubles any quote inside it. For example, a"b becomes
    ''' "a""b", and Nothing becomes "".
    ''' </summary>
    Private Function QuoteArg(value As String) As String
        If value Is Nothing Then
            value = ""
        End If

        Return """" & value.Replace("""", """""") & """"
    End Function

    Private Sub FrontierLabelControl7_Load(sender As Object, e As EventArgs) Handles FrontierLabelControl7.Load

    End Sub

    Private Sub FrontierLabelControl6_Load(sender As Object, e As EventArgs) Handles FrontierLabelControl6.Load

    End Sub

End Class
