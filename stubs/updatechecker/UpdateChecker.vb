' Stands in for SELNENEX's update checker (updatechecker.exe), which SELNENEX starts from its own
' folder when it starts, unless it only plays an .ats given to it. The maker's update server can't
' be reached from here, so it exits at once.
Module UpdateChecker
    Sub Main()
    End Sub
End Module
