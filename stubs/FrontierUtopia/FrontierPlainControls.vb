' Stand-in for the Frontier Actor control library (FrontierUtopia.dll): FrontierCircleButtonControl
' and FrontierActorCursorControl. SELNENEX uses only their types (and Dispose), so here they are
' plain controls.
Namespace Global.FrontierUtopia

    Public Class FrontierCircleButtonControl
        Inherits Control
    End Class

    Public Class FrontierActorCursorControl
        Inherits Control
    End Class

End Namespace
