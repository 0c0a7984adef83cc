''' <summary>
''' A small balloon notice shown inside the main window's client area; it removes itself when its
''' time is up.
''' </summary>
Public Class RgnwndPropViewNoti
    Inherits FrontierUtopia.FrontierRgnwndControl

    ''' <summary>
    ''' Started by ShowInMdiParent; its first Tick disposes both the timer and the notice, so the
    ''' notice closes once and does not repeat.
    ''' </summary>
    Private WithEvents CloseTimer As New Timer()

    Public Sub New()
        Size = New Size(210, 56)
        BackColor = Color.Transparent
        DipSide = DipSideEnum.Top
        ' The top padding adds DipHeight to the 6-pixel margin, matching DipSide Top, so the label
        ' starts below that band.
        Padding = New Padding(8, DipHeight + 6, 8, 6)
        ContentPanel.Dock = DockStyle.Fill
        ContentPanel.BackColor = Color.Transparent
        ContentPanel.Controls.Add(New Label With {
            .Text = "Open an actor file in the Properties Viewer.",
            .Dock = DockStyle.Fill,
            .BackColor = Color.Transparent,
            .TextAlign = ContentAlignment.MiddleCenter})
    End Sub

    Public Sub ShowInMdiParent(parent As Form, location As Point, durationMs As Integer)
        Me.Location = location
        parent.Controls.Add(Me)
        ' Timer.Interval rejects zero or negative values, so a durationMs of 0 or -5 becomes 1 ms
        ' and the notice closes on the next tick.
        CloseTimer.Interval = Math.Max(1, durationMs)
        CloseTimer.Start()
    End Sub

    Private Sub CloseTimer_Tick(sender As Object, e As EventArgs) Handles CloseTimer.Tick
        ' The timer is disposed first so it raises no further Tick; disposing the control also
        ' removes it from the parent's Controls.
        CloseTimer.Dispose()
        Me.Dispose()
    End Sub

End Class
