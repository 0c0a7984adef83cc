' Stand-in for Windows' naming of a process after its executable. Under Mono a process started
' from CylaLia.exe is named after the runtime, so SELNENEX's KillAllCylaLia and CylaLia's
' -clearbackground find nothing named "CylaLia". The README's SELNENEX start keeps the real
' assembly as CylaLia.real.exe, puts this launcher in place of CylaLia.exe and a copy of mono-sgen
' named CylaLia beside them: the launcher runs the real assembly with that copy, so the effect's
' process is named CylaLia, and waits for it, so a caller that waits for an effect still waits.
Imports System.IO

Module CylaLiaLauncher

    Function Main(args As String()) As Integer
        Dim folder = AppDomain.CurrentDomain.BaseDirectory
        Dim arguments = String.Join(" ", {Path.Combine(folder, "CylaLia.real.exe")}.Concat(args).Select(Function(a) """" & a & """"))
        Using effect = Process.Start(New ProcessStartInfo(Path.Combine(folder, "CylaLia"), arguments) With {.UseShellExecute = False})
            effect.WaitForExit()
            Return effect.ExitCode
        End Using
    End Function

End Module
