Imports System.Windows.Forms
Imports FrontierUtopia
Imports System.IO

''' <summary>
''' A borderless, topmost window that hosts one actor. It closes itself if no actor file is chosen.
''' </summary>
Public Class PetForm

    ' Drag the actor
    ' The non-client left-button-down message.
    Const WM_NCLBUTTONDOWN As Integer = &HA1 ' &HA1 is 161
    ''' <summary>
    ''' Sending WM_NCLBUTTONDOWN with HTCAPTION makes Windows treat the press as a title-bar grab,
    ''' so the borderless form can be dragged.
    ''' </summary>
    Const HTCAPTION As Integer = 2

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Sub ReleaseCapture()
    End Sub

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Sub SendMessage(ByVal hWnd As System.IntPtr, ByVal msg As Integer,
    ByVal wParam As Integer, ByVal lParam As Integer)
    End Sub

    ' Menu state
    Private ReadOnly _menu As New ContextMenuStrip()
    Private _actionIds As Integer() = New Integer(-1) {}

    Private Sub PetForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Ensure needed handlers even if the form is open in the designer
        AddHandler FrontierActorControl1.MouseDown, AddressOf FrontierActorControl1_MouseDown
        AddHandler FrontierActorControl1.MouseUp, AddressOf FrontierActorControl1_MouseUp

        FrontierActorControl1.DragEnabled = True
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.TopMost = True
        Me.ShowInTaskbar = True
        Me.StartPosition = FormStartPosition.CenterScreen

        ' Using the transparency color defined in settings and making the background that fancy green color which is not in any avatar but also not close to any selectable color in the settings.
        Me.BackColor = Color.LimeGreen
        ' BackColor and TransparencyKey must stay the same colour, so the form background becomes
        ' see-through.
        Me.TransparencyKey = Color.LimeGreen
        FrontierActorControl1.TransparencyColor = My.Settings.DefaultTransparencyColor

        ' Build right-click menu
        _menu.Items.Clear()
        _menu.Items.Add("Animate...", Nothing, AddressOf AnimateRandom_Click)
        _menu.Items.Add(New ToolStripSeparator())
        _menu.Items.Add("Exit", Nothing, Sub() Me.Close())
        Me.ContextMenuStrip = _menu

        ' Setup file dialog
        OpenFileDialog1.Title = "Select an Actor file"
        ' This replaces the filter set in the designer.
        OpenFileDialog1.Filter = "Actor files (*.act;*.ani)|*.act;*.ani|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = False

        ' Show the file dialog
        If OpenFileDialog1.ShowDialog(Me) <> DialogResult.OK Then
            Me.Close()
            ' Exit Sub stops the rest of the load from running on a form that is closing.
            Exit Sub
        End If

        ' The source file must be set before CacheActionIds, which reads the engine's actions.
        FrontierActorControl1.SourceFile = OpenFileDialog1.FileName

        ' Cache available actions (engine is created at load)
        CacheActionIds()

        ' Starts the Actor with idle action once loaded
        FrontierActorControl1.PlayAction(2) ' 2 is the idle action

    End Sub

    Private Sub CacheActionIds()
        ' An empty or failing query leaves an empty array, never Nothing, which disables Animate.
        _actionIds = New Integer(-1) {}
        Try
            If FrontierActorControl1.Engine IsNot Nothing Then
                Dim arr = FrontierActorControl1.Engine.GetActions()
                If arr IsNot Nothing AndAlso arr.Length > 0 Then _actionIds = arr
            End If
        Catch
            _actionIds = New Integer(-1) {}
        End Try
        ' The “Animate...” item is disabled when there are no actions
        _menu.Items(0).Enabled = (_actionIds.Length > 0)
    End Sub

    Private Sub AnimateRandom_Click(sender As Object, e As EventArgs)
        FrontierActorControl1.StopPlayback() ' interrupt any current playback so the click action is visible
        FrontierActorControl1.Animate()
    End Sub

    Private Sub FrontierActorControl1_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then ' Drag the form by the actor/control when left-click-dragging
            ' Drag the form
            ReleaseCapture()
            SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HTCAPTION, 0)
        End If
    End Sub

    Private Sub FrontierActorControl1_MouseUp(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            ' e.Location is relative to the control, so the menu opens at the cursor.
            _menu.Show(FrontierActorControl1, e.Location)
        End If
    End Sub

    Private Sub FrontierActorControl1_Click(sender As Object, e As EventArgs) Handles FrontierActorControl1.Click

    End Sub
End Class
