Imports System.IO

' CylaLia's jobs, through the real CylaLia.exe started with the arguments SELNENEX gives it.
Public Class CylaLiaTests

    ''' <summary>
    ''' CylaLia.exe is taken from the test run's own output folder, not from beside SELNENEX.
    ''' </summary>
    Private Shared ReadOnly ExePath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CylaLia.exe")

    ''' <summary>
    ''' Returns as soon as the process starts, without waiting for it. Each test kills a run that is
    ''' still going in its Finally, so that an effect window is not left on screen when the next
    ''' test samples it.
    ''' </summary>
    Private Shared Function StartCylaLia(args As String, Optional runtime As String = "mono") As Process
        Dim psi As New ProcessStartInfo(runtime, """" & ExePath & """ " & args)
        psi.UseShellExecute = False
        Return Process.Start(psi)
    End Function

    ''' <summary>
    ''' Waits until the screen's pixels, sampled on a grid, meet the condition (on Xvfb an effect's
    ''' window shows solid, its transparency ignored).
    ''' </summary>
    Private Shared Function ScreenShows(condition As Func(Of List(Of Color), Boolean)) As Boolean
        Dim bounds = Screen.PrimaryScreen.Bounds
        ' A new screenshot is taken on each check, for up to 20000 ms, and the Boolean from
        ' PumpUntil is handed back to the test that asserts it.
        Return PumpUntil(Function()
                             Using shot As New Bitmap(bounds.Width, bounds.Height)
                                 Using g = Graphics.FromImage(shot)
                                     g.CopyFromScreen(0, 0, 0, 0, bounds.Size)
                                 End Using
                                 Dim samples As New List(Of Color)
                                 ' Only every eighth pixel in each direction is read: a 1024×768
                                 ' screen gives 128×96 = 12288 samples, which keeps each check
                                 ' fast.
                                 For x = 0 To bounds.Width - 1 Step 8
                                     For y = 0 To bounds.Height - 1 Step 8
                                         samples.Add(shot.GetPixel(x, y))
                                     Next
                                 Next
                                 Return condition(samples)
                             End Using
                         End Function, 20000)
    End Function

    <Fact>
    Public Sub UnknownEffectFallsBackToConfettiAndStillCloses()
        Using p = StartCylaLia("-sparkles -4000")
            Try
                ' Confetti: coloured pieces over the magenta transparency key.
                Assert.True(ScreenShows(Function(c) c.Where(Function(x) x.ToArgb() = Color.Magenta.ToArgb()).Count() > c.Count \ 2 AndAlso
                                                    c.Any(Function(x) x.ToArgb() <> Color.Magenta.ToArgb())), "no confetti was shown")
                ' The 15000 ms wait starts only after the confetti has been seen, which leaves
                ' plenty of time beyond the 4000 ms asked for.
                Assert.True(p.WaitForExit(15000), "the unknown effect did not close itself")
            Finally
                If Not p.HasExited Then p.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub FlashShowsTheScreenWhite()
        Using p = StartCylaLia("-flash -5000")
            Try
                ' Every sample must be white, so the flash has to cover the whole primary screen.
                ' Whether the process exits is not checked.
                Assert.True(ScreenShows(Function(c) c.All(Function(x) x.ToArgb() = Color.White.ToArgb())), "the flash was not shown")
            Finally
                If Not p.HasExited Then p.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TintShowsItsColourAndClosesItselfWhenItFadesOut()
        ' Long enough to be seen between two samples of the screen on a loaded machine.
        Using p = StartCylaLia("-tint:#FF0000 -5000")
            Try
                Assert.True(ScreenShows(Function(c) c.All(Function(x) x.ToArgb() = Color.Red.ToArgb())), "the tint was not shown")
                ' 30000 ms covers the 5000 ms tint and its fade-out, counted from when the red was
                ' seen.
                Assert.True(p.WaitForExit(30000), "the tint did not close itself")
            Finally
                If Not p.HasExited Then p.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ImageBackdropShowsTheImage()
        Dim image = Path.Combine(NewTempFolder(), "backdrop.png")
        Using bmp As New Bitmap(8, 8)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.Lime)
            End Using
            bmp.Save(image, Imaging.ImageFormat.Png)
        End Using
        ' No duration is given. The backdrop is expected to be still running, so the Finally kills
        ' it without checking first.
        Using p = StartCylaLia("-backgroundimage """ & image & """")
            Try
                ' An 8×8 image must fill more than half of the sampled points, so it is not enough
                ' for the image to appear at its own size.
                Assert.True(ScreenShows(Function(c) c.Where(Function(x) x.ToArgb() = Color.Lime.ToArgb()).Count() > c.Count \ 2), "the image was not shown")
                Assert.False(p.HasExited, "the backdrop closed by itself")
            Finally
                p.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub BackdropStaysOpenUntilClearBackgroundEndsIt()
        Using backdrop = StartCylaLia("-backgroundcolor Navy -300", CylaLiaRuntime())
            Try
                ' The duration does not apply to a backdrop: it is still open well after it.
                Assert.False(backdrop.WaitForExit(3000), "the backdrop closed by itself")
                ' A separate run, which must exit by itself. Only then is the backdrop expected to
                ' end, so its ending is tied to this run.
                Using clear = StartCylaLia("-clearbackground")
                    Assert.True(clear.WaitForExit(15000), "-clearbackground did not close itself")
                End Using
                Assert.True(backdrop.WaitForExit(10000), "-clearbackground did not end the backdrop")
            Finally
                ' Killed only when still running, because a process that has already exited cannot
                ' be killed.
                If Not backdrop.HasExited Then backdrop.Kill()
            End Try
        End Using
    End Sub
End Class
