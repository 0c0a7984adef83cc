' Stand-in for the Frontier Actor control library (FrontierUtopia.dll): FrontierLabelControl, a
' label UserControl. Caption is its Text, painted with TextAlign.
Namespace Global.FrontierUtopia

    Public Class FrontierLabelControl
        Inherits UserControl

        Private _textAlign As ContentAlignment = ContentAlignment.TopLeft

        Public Property Caption As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property

        Public Property TextAlign As ContentAlignment
            Get
                Return _textAlign
            End Get
            Set(value As ContentAlignment)
                _textAlign = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            ' ContentAlignment is a bit set: &H222 are the centre columns, &H444 the right, &H70 the middle row, &H700 the bottom.
            Dim flags = TextFormatFlags.WordBreak
            If (_textAlign And &H222) <> 0 Then flags = flags Or TextFormatFlags.HorizontalCenter
            If (_textAlign And &H444) <> 0 Then flags = flags Or TextFormatFlags.Right
            If (_textAlign And &H70) <> 0 Then flags = flags Or TextFormatFlags.VerticalCenter
            If (_textAlign And &H700) <> 0 Then flags = flags Or TextFormatFlags.Bottom
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor, flags)
        End Sub
    End Class

End Namespace
