Imports System.IO

' CylaLia's jobs, through the real CylaLia.exe started with the arguments SELNENEX gives it.
Public Class CylaLiaTests

    Private Shared ReadOnly ExePath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CylaLia.exe")

    Private Shared Function StartCylaLia(args As String) As Process
        Dim psi As New ProcessStartInfo("mono", """" & ExePath & """ " & args)
        psi.UseShellExecute = False
        Return Process.Start(psi)
    End Function

    <Fact>
    Public Sub TransientEffectClosesItselfAfterItsDuration()
        Using p = StartCylaLia("-flash -500")
            Assert.True(p.WaitForExit(15000), "the flash did not close itself")
            Assert.Equal(0, p.ExitCode)
        End Using
    End Sub
End Class
