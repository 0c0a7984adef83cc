Imports System.IO

' CylaLia's jobs, through the real CylaLia.exe started with the arguments SELNENEX gives it.
Public Class CylaLiaTests

    Private Shared ReadOnly ExePath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CylaLia.exe")

    Private Shared Function StartCylaLia(args As String, Optional runtime As String = "mono") As Process
        Dim psi As New ProcessStartInfo(runtime, """" & ExePath & """ " & args)
        psi.UseShellExecute = False
        Return Process.Start(psi)
    End Function

    ''' <summary>
    ''' Under Mono a process is named after its runtime binary, so a backdrop is found by name
    ''' only when it runs from a copy of mono named CylaLia.
    ''' </summary>
    Private Shared Function StartNamedBackdrop() As Process
        Dim dir = Path.Combine(Path.GetTempPath(), "cylalia-runtime")
        Dim runtime = Path.Combine(dir, "CylaLia")
        If Not File.Exists(runtime) Then
            Directory.CreateDirectory(dir)
            Dim which = Process.Start(New ProcessStartInfo("sh", "-c ""command -v mono-sgen""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            File.Copy(which.StandardOutput.ReadToEnd().Trim(), runtime)
            Process.Start("chmod", "+x """ & runtime & """").WaitForExit(5000)
        End If
        Return StartCylaLia("-backgroundcolor Navy -300", runtime)
    End Function

    <Fact>
    Public Sub TransientEffectClosesItselfAfterItsDuration()
        Using p = StartCylaLia("-flash -500")
            Assert.True(p.WaitForExit(15000), "the flash did not close itself")
            Assert.Equal(0, p.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub UnknownEffectFallsBackToConfettiAndStillCloses()
        Using p = StartCylaLia("-sparkles -500")
            Assert.True(p.WaitForExit(15000), "the unknown effect did not close itself")
            Assert.Equal(0, p.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub BackdropStaysOpenUntilClearBackgroundEndsIt()
        Using backdrop = StartNamedBackdrop()
            Try
                ' The duration does not apply to a backdrop: it is still open well after it.
                Assert.False(backdrop.WaitForExit(3000), "the backdrop closed by itself")
                Using clear = StartCylaLia("-clearbackground")
                    Assert.True(clear.WaitForExit(15000), "-clearbackground did not close itself")
                End Using
                Assert.True(backdrop.WaitForExit(10000), "-clearbackground did not end the backdrop")
            Finally
                If Not backdrop.HasExited Then backdrop.Kill()
            End Try
        End Using
    End Sub
End Class
