' Stand-in for the Frontier Actor control library (FrontierUtopia.dll): FrontierTipService, its
' balloon tips. FrontierTip.Show shows the title and text in a ToolTip at the target control; a
' ToolTip is always on top and has no close button, and Square is drawn as a plain tip, the
' other styles as a balloon.
Namespace Global.FrontierTipService

    Public Enum BalloonStyle
        Rounded
        Square
        Thought
        Tilted
        Cloud
    End Enum

    Public NotInheritable Class FrontierTip
        Private Shared ReadOnly _tip As New ToolTip()

        ''' <summary>Shows a tip below the target; timeoutMs 0 keeps it until the next tip.</summary>
        Public Shared Sub Show(title As String, text As String, target As Control, style As BalloonStyle,
                               timeoutMs As Integer, closeButton As Boolean, topMost As Boolean)
            _tip.IsBalloon = (style <> BalloonStyle.Square)
            _tip.ToolTipTitle = title
            If timeoutMs > 0 Then
                _tip.Show(text, target, 0, target.Height, timeoutMs)
            Else
                _tip.Show(text, target, 0, target.Height)
            End If
        End Sub
    End Class

End Namespace
