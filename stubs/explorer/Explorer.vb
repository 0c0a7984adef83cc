' Stand-in for the Windows shell's explorer.exe, which SELNENEX starts with a folder to show it
' (Open ACTORS folder, the modules folder, Recover scripts) or a web address to open in the
' browser (the Help and toolbar links): it hands the folder or URL on to xdg-open (Debian's
' xdg-utils), which opens it in the desktop's file browser or web browser.
Module Explorer

    Sub Main(args As String())
        Process.Start(New ProcessStartInfo("xdg-open", """" & String.Join(" ", args) & """") With {.UseShellExecute = False})
    End Sub

End Module
