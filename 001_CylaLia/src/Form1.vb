''' <summary>
''' Plays one short full-screen effect chosen by command-line flags, or holds a coloured or image
''' background behind other windows. Load parses the arguments, picks the effect, and attaches that
''' effect's tick handler to animTimer. Shown then stretches the window over the primary screen and
''' sets its starting opacity. OnPaint draws confetti rectangles, the shaken screenshot or the fade
''' overlay, depending on effectName. Confetti, flash and shake close when closeTimer fires after
''' duration; fade and tint close themselves when their ramp-down ends; backgrounds stay open until
''' the user exits from the menu or the close button.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Set by ParseArgs in lower case; Load and OnPaint compare it against lower-case names, and
    ''' for tint the colour follows the "tint:" prefix.
    ''' </summary>
    Private effectName As String = ""
    ''' <summary>
    ''' Milliseconds, at least 100 after parsing; it is the closeTimer interval and also sets the
    ''' fade and tint step counts.
    ''' </summary>
    Private duration As Integer = 5000
    ''' <summary>
    ''' The argument that follows -backgroundcolor or -backgroundimage: colour text or an image
    ''' path; it stays empty if none follows.
    ''' </summary>
    Private effectValue As String = ""

    ''' <summary>
    ''' closeTimer ends the timed effects, while animTimer drives per-frame updates at 16 ms with
    ''' one effect handler attached per run.
    ''' </summary>
    Private closeTimer As New Timer()
    Private animTimer As New Timer()

    Private rand As New Random()
    ''' <summary>
    ''' Primary-screen capture that only shake uses; CloseTimer_Tick disposes it.
    ''' </summary>
    Private screenShot As Bitmap = Nothing
    Private shakeOffsetX As Integer = 0
    Private shakeOffsetY As Integer = 0
    Private shakeIntensity As Integer = 12

    ''' <summary>
    ''' True for background modes; it stops closeTimer from being armed and lets a double-click
    ''' reveal the close button.
    ''' </summary>
    Private isPersistentBackground As Boolean = False

    ''' <summary>
    ''' Fade state machine: phase 0 ramps alpha up, phase 1 holds, phase 2 ramps down and closes.
    ''' </summary>
    Private fadeAlpha As Integer = 0
    Private fadePhase As Integer = 0
    Private fadeSteps As Integer = 40
    Private fadeCurrentStep As Integer = 0
    Private fadeHoldTicks As Integer = 0

    ''' <summary>
    ''' Tint uses the same three phases as fade, but peaks at tintMaxAlpha instead of 255.
    ''' </summary>
    Private tintBaseColor As Color = Color.Blue
    Private tintAlpha As Integer = 0
    Private tintMaxAlpha As Integer = 120
    Private tintPhase As Integer = 0
    Private tintSteps As Integer = 20
    Private tintCurrentStep As Integer = 0
    Private tintHoldTicks As Integer = 0

    ''' <summary>
    ''' One confetti rectangle; X and Y give its top-left in pixels, and Speed is the pixels it
    ''' falls per tick.
    ''' </summary>
    Private Class Particle
        Public X As Integer
        Public Y As Integer
        Public W As Integer
        Public H As Integer
        Public Speed As Integer
        Public Color As Color
    End Class

    Private particles As New List(Of Particle)

    Private bgCloseButton As Button = Nothing

    ''' <summary>
    ''' The window starts invisible at 1x1 with magenta as the transparency key, so unpainted areas
    ''' show what lies beneath; Shown later enlarges it to the full screen.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.Opacity = 0
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.WindowState = Windows.Forms.FormWindowState.Normal
        Me.StartPosition = FormStartPosition.Manual
        Me.Bounds = New Rectangle(0, 0, 1, 1)
        Me.ShowInTaskbar = False
        Me.BackColor = Color.Magenta
        Me.TransparencyKey = Color.Magenta
        Me.DoubleBuffered = True
    End Sub

    ''' <summary>
    ''' Only background windows respond to a double-click; transient effects ignore it.
    ''' </summary>
    Protected Overrides Sub OnDoubleClick(e As EventArgs)
        MyBase.OnDoubleClick(e)
        If isPersistentBackground Then
            SetupBackgroundCloseButton()
            bgCloseButton.Visible = True
            bgCloseButton.BringToFront()
        End If
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        PositionBackgroundCloseButton()
    End Sub

    Private Sub SetupBackgroundCloseButton()
        ' Creates the button at most once, so repeated double-clicks or setup calls never add
        ' duplicates.
        If bgCloseButton IsNot Nothing Then Return

        bgCloseButton = New Button() With {
            .Text = "X",
            .Width = 18,
            .Height = 18,
            .FlatStyle = FlatStyle.Flat,
            .Font = New Font("Segoe UI", 6.5F, FontStyle.Bold),
            .BackColor = Color.FromArgb(40, 40, 40),
            .ForeColor = Color.White,
            .TabStop = False,
            .Visible = False
        }
        bgCloseButton.FlatAppearance.BorderSize = 0
        bgCloseButton.FlatAppearance.MouseOverBackColor = Color.FromArgb(80, 80, 80)
        bgCloseButton.FlatAppearance.MouseDownBackColor = Color.FromArgb(120, 120, 120)
        AddHandler bgCloseButton.Click, Sub() Me.Close()

        Me.Controls.Add(bgCloseButton)
        PositionBackgroundCloseButton()
        bgCloseButton.BringToFront()
    End Sub

    Private Sub PositionBackgroundCloseButton()
        If bgCloseButton Is Nothing Then Return
        ' Keeps the button 6 px in from the top-right corner; OnResize calls this so it follows
        ' the maximize in Shown.
        bgCloseButton.Location = New Point(Me.ClientSize.Width - bgCloseButton.Width - 6, 6)
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ParseArgs()

        Select Case effectName
            Case "confetti"
                Me.TopMost = True
                StartConfetti()
            Case "flash"
                Me.TopMost = True
                ' White fill with no keyed colour, so the whole screen flashes white until
                ' closeTimer fires.
                Me.BackColor = Color.White
                Me.TransparencyKey = Color.Empty
            Case "shake"
                Me.TopMost = True
                StartScreenShake()
            Case "fade"
                Me.TopMost = True
                StartFade()
            Case "backgroundcolor"
                Me.TopMost = False
                isPersistentBackground = True
                StartBackgroundColor(effectValue)
            Case "backgroundimage"
                Me.TopMost = False
                isPersistentBackground = True
                StartBackgroundImage(effectValue)
            Case "clearbackground"
                ' Kills other running instances, which ends any persistent background, then closes
                ' without showing anything.
                CloseExistingBackgrounds()
                Me.Close()
                Return
            Case Else
                ' Substring(5) drops "tint:"; colour text that cannot be parsed falls back to
                ' blue.
                If effectName.StartsWith("tint:", StringComparison.OrdinalIgnoreCase) Then
                    Me.TopMost = True
                    Dim colorPart As String = effectName.Substring(5)
                    Try
                        StartTint(System.Drawing.ColorTranslator.FromHtml(colorPart))
                    Catch
                        StartTint(Color.Blue)
                    End Try
                Else
                    ' Any unrecognised name falls back to confetti, which also makes OnPaint draw
                    ' it.
                    effectName = "confetti"
                    Me.TopMost = True
                    StartConfetti()
                End If
        End Select

        ' Fade and tint close themselves and backgrounds persist, so only the remaining effects
        ' get a close deadline.
        If Not isPersistentBackground AndAlso effectName <> "fade" AndAlso Not effectName.StartsWith("tint:", StringComparison.OrdinalIgnoreCase) Then
            closeTimer.Interval = duration
            AddHandler closeTimer.Tick, AddressOf CloseTimer_Tick
            closeTimer.Start()
        End If
    End Sub

    Private Sub StartTint(baseColor As Color)
        Me.BackColor = baseColor
        Me.TransparencyKey = Color.Empty
        Me.Opacity = 0.01

        tintBaseColor = baseColor
        tintMaxAlpha = 120
        tintAlpha = 0
        tintPhase = 0
        tintCurrentStep = 0
        tintHoldTicks = 0
        ' For example, 5000 ms gives 5000 \ 80 = 62 steps each way, with a minimum of 8.
        tintSteps = Math.Max(8, duration \ 80)

        animTimer.Interval = 16
        AddHandler animTimer.Tick, AddressOf UpdateTint
        animTimer.Start()
    End Sub

    Private Sub UpdateTint(sender As Object, e As EventArgs)
        Select Case tintPhase
            Case 0
                tintCurrentStep += 1
                ' Alpha rises linearly with the step; step 31 of 62 gives 60, and the peak of 120
                ' maps to an opacity of about 0.47.
                tintAlpha = CInt((tintCurrentStep / tintSteps) * tintMaxAlpha)
                If tintCurrentStep >= tintSteps Then
                    tintAlpha = tintMaxAlpha
                    tintPhase = 1
                    tintHoldTicks = 0
                End If

            Case 1
                tintHoldTicks += 1
                ' The hold length in ticks is duration \ 40 with a minimum of 5, so 5000 ms holds
                ' for 125 ticks.
                If tintHoldTicks >= Math.Max(5, duration \ 40) Then
                    tintPhase = 2
                    tintCurrentStep = tintSteps
                End If

            Case 2
                tintCurrentStep -= 1
                tintAlpha = CInt((tintCurrentStep / tintSteps) * tintMaxAlpha)
                If tintCurrentStep <= 0 Then
                    tintAlpha = 0
                    Me.Opacity = 0
                    animTimer.Stop()
                    Me.Close()
                    Return
                End If
        End Select

        If tintAlpha < 0 Then tintAlpha = 0
        If tintAlpha > 255 Then tintAlpha = 255
        ' Opacity follows alpha over 0..255 but never drops below 0.01 before the final close.
        Me.Opacity = Math.Max(0.01, tintAlpha / 255.0)
    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.Bounds = Screen.PrimaryScreen.Bounds
        Me.WindowState = FormWindowState.Maximized
        ' Fade and tint start nearly transparent and ramp up themselves; every other effect
        ' appears at full opacity at once.
        If effectName = "fade" OrElse effectName.StartsWith("tint:", StringComparison.OrdinalIgnoreCase) Then
            Me.Opacity = 0.01
        Else
            Me.Opacity = 1
        End If
        Me.Invalidate()
    End Sub

    Private Sub CloseTimer_Tick(sender As Object, e As EventArgs)
        closeTimer.Stop()
        animTimer.Stop()

        If screenShot IsNot Nothing Then
            screenShot.Dispose()
            screenShot = Nothing
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' args(0) is the program path and is skipped. Only dash-prefixed arguments count: numbers set
    ''' duration, so "-3000" gives 3000 and "-50" is raised to 100, and any other text becomes the
    ''' effect, with the last one winning.
    ''' </summary>
    Private Sub ParseArgs()
        Dim args = System.Environment.GetCommandLineArgs()
        For i = 1 To args.Length - 1
            Dim arg = args(i)
            If arg.StartsWith("-") Then
                Dim rawArg = arg.TrimStart("-"c)
                Dim durationVal As Integer
                If Integer.TryParse(rawArg, durationVal) Then
                    duration = Math.Max(100, durationVal)
                Else
                    effectName = rawArg.ToLower()
                    If effectName = "backgroundcolor" OrElse effectName = "backgroundimage" Then
                        ' The next argument is taken as the value even if it starts with a dash.
                        If i + 1 < args.Length Then
                            effectValue = args(i + 1)
                        End If
                    End If
                End If
            End If
        Next

        If String.IsNullOrWhiteSpace(effectName) Then effectName = "confetti"
    End Sub

    Private Sub StartBackgroundColor(colorText As String)
        ' Clears the keyed colour so no part of the background shows through.
        Me.TransparencyKey = Color.Empty
        Me.BackgroundImage = Nothing
        Try
            Me.BackColor = System.Drawing.ColorTranslator.FromHtml(colorText)
        Catch
            ' Falls back to black when the colour text cannot be parsed.
            Me.BackColor = Color.Black
        End Try

        AddBackgroundMenu()
        SetupBackgroundCloseButton()
    End Sub

    Private Sub StartBackgroundImage(imagePath As String)
        Me.TransparencyKey = Color.Empty
        Me.BackColor = Color.Black
        Me.BackgroundImageLayout = ImageLayout.Stretch

        ' A missing file leaves a plain black background. The image is copied into a new Bitmap,
        ' so disposing the loaded source releases the file.
        If System.IO.File.Exists(imagePath) Then
            Using src = Image.FromFile(imagePath)
                Me.BackgroundImage = New Bitmap(src)
            End Using
        End If

        AddBackgroundMenu()
        SetupBackgroundCloseButton()
    End Sub

    Private Sub AddBackgroundMenu()
        Dim cms As New ContextMenuStrip()
        Dim exitItem As New ToolStripMenuItem("Exit Background")
        AddHandler exitItem.Click, Sub() Me.Close()
        cms.Items.Add(exitItem)
        Me.ContextMenuStrip = cms
    End Sub

    Private Sub CloseExistingBackgrounds()
        ' Finds other processes with this name and skips the current one; a failed kill is
        ' ignored.
        For Each proc In System.Diagnostics.Process.GetProcessesByName("CylaLia")
            Try
                If proc.Id <> System.Diagnostics.Process.GetCurrentProcess().Id Then proc.Kill()
            Catch
            End Try
        Next
    End Sub

    Private Sub StartConfetti()
        particles.Clear()
        Dim screenW = Screen.PrimaryScreen.Bounds.Width
        Dim screenH = Screen.PrimaryScreen.Bounds.Height
        ' 150 particles start above the screen, with Y between -screenH and 0, so they rain in
        ' gradually; alpha ranges from 120 to 254.
        For i = 1 To 150
            Dim p As New Particle With {
                .X = rand.Next(0, screenW),
                .Y = rand.Next(-screenH, 0),
                .W = rand.Next(4, 10),
                .H = rand.Next(8, 16),
                .Speed = rand.Next(3, 9),
                .Color = Color.FromArgb(rand.Next(120, 255), rand.Next(256), rand.Next(256), rand.Next(256))
            }
            particles.Add(p)
        Next
        animTimer.Interval = 16
        AddHandler animTimer.Tick, AddressOf UpdateConfetti
        animTimer.Start()
    End Sub

    Private Sub UpdateConfetti(sender As Object, e As EventArgs)
        For Each p In particles
            p.Y += p.Speed
            ' A particle that passes the bottom is recycled to just above the top at a new random
            ' X.
            If p.Y > Me.Height Then
                p.Y = rand.Next(-100, 0)
                p.X = rand.Next(0, Me.Width)
            End If
        Next
        Me.Invalidate()
    End Sub

    Private Sub StartScreenShake()
        Me.BackColor = Color.Black
        Me.TransparencyKey = Color.Empty
        Dim screenBounds = Screen.PrimaryScreen.Bounds
        ' The capture happens during Load, while the window is still 1x1 at opacity 0, so it shows
        ' the desktop underneath.
        screenShot = New Bitmap(screenBounds.Width, screenBounds.Height)
        Using g = Graphics.FromImage(screenShot)
            g.CopyFromScreen(screenBounds.Location, Point.Empty, screenBounds.Size)
        End Using
        animTimer.Interval = 16
        AddHandler animTimer.Tick, AddressOf UpdateScreenShake
        animTimer.Start()
    End Sub

    Private Sub UpdateScreenShake(sender As Object, e As EventArgs)
        ' Offsets range from -12 to 12 on each axis and are drawn again every tick.
        shakeOffsetX = rand.Next(-shakeIntensity, shakeIntensity + 1)
        shakeOffsetY = rand.Next(-shakeIntensity, shakeIntensity + 1)
        Me.Invalidate()
    End Sub

    Private Sub StartFade()
        Me.BackColor = Color.Black
        Me.TransparencyKey = Color.Empty
        fadeAlpha = 0
        fadePhase = 0
        fadeCurrentStep = 0
        fadeHoldTicks = 0
        ' For example, 5000 ms gives 5000 \ 32 = 156 steps each way; the hold lasts a fixed 12
        ' ticks.
        fadeSteps = Math.Max(10, duration \ 32)
        Me.Opacity = 0.01
        animTimer.Interval = 16
        AddHandler animTimer.Tick, AddressOf UpdateFade
        animTimer.Start()
    End Sub

    Private Sub UpdateFade(sender As Object, e As EventArgs)
        Select Case fadePhase
            Case 0
                fadeCurrentStep += 1
                ' The same alpha drives both the window opacity and the black overlay that OnPaint
                ' draws.
                fadeAlpha = CInt((fadeCurrentStep / fadeSteps) * 255)
                If fadeCurrentStep >= fadeSteps Then
                    fadeAlpha = 255
                    fadePhase = 1
                    fadeHoldTicks = 0
                End If

            Case 1
                fadeHoldTicks += 1
                If fadeHoldTicks >= 12 Then
                    fadePhase = 2
                    fadeCurrentStep = fadeSteps
                End If

            Case 2
                fadeCurrentStep -= 1
                fadeAlpha = CInt((fadeCurrentStep / fadeSteps) * 255)
                If fadeCurrentStep <= 0 Then
                    fadeAlpha = 0
                    Me.Opacity = 0
                    ' closeTimer is never started for fade, so stopping it here has no effect.
                    closeTimer.Stop()
                    animTimer.Stop()
                    Me.Close()
                    Return
                End If
        End Select

        If fadeAlpha < 0 Then fadeAlpha = 0
        If fadeAlpha > 255 Then fadeAlpha = 255
        Me.Opacity = Math.Max(0.01, fadeAlpha / 255.0)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' Only confetti, shake and fade paint anything here; the other modes rely on BackColor or
        ' BackgroundImage. Confetti is drawn over the magenta keyed background, so only the
        ' rectangles are visible.
        If effectName = "confetti" Then
            For Each p In particles
                Using brush As New SolidBrush(p.Color)
                    e.Graphics.FillRectangle(brush, p.X, p.Y, p.W, p.H)
                End Using
            Next
        ElseIf effectName = "shake" AndAlso screenShot IsNot Nothing Then
            ' Draws the screenshot stretched to the window at a random offset, which exposes
            ' strips of the black BackColor along the opposite edges.
            e.Graphics.DrawImage(screenShot, shakeOffsetX, shakeOffsetY, Me.Width, Me.Height)
        ElseIf effectName = "fade" Then
            Using brush As New SolidBrush(Color.FromArgb(fadeAlpha, Color.Black))
                e.Graphics.FillRectangle(brush, Me.ClientRectangle)
            End Using
        End If
    End Sub

End Class
