' Stand-in for the Windows shell's explorer.exe, which SELNENEX starts with a folder to show it
' (Open ACTORS folder, the modules folder, Recover scripts): it hands the folder on to the
' desktop's file browser through xdg-open (Debian's xdg-utils).
Module Explorer

    Sub Main(args As String())
        Process.Start(New ProcessStartInfo("xdg-open", """" & String.Join(" ", args) & """") With {.UseShellExecute = False})
    End Sub

End Module
