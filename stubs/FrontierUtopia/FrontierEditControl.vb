' Stand-in for the Frontier Actor control library (FrontierUtopia.dll): FrontierEditControl, a
' one-line text box.
Namespace Global.FrontierUtopia

    Public Class FrontierEditControl
        Inherits TextBox
    End Class

End Namespace
