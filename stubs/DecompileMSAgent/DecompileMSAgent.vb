' Stands in for DecompileMSAgent.exe, the third-party Microsoft Agent character decompiler that
' SELNENEX's Decompiler (Module) downloads, installs and starts. SELNENEX calls none of its
' members, so it is only a window titled with the module's name.
Module DecompileMSAgent

    Sub Main()
        Application.Run(New Form With {.Text = "MSAgent Decompiler Module"})
    End Sub

End Module
