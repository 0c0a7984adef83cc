' Stand-in for the Frontier Actor control library (FrontierUtopia.dll): FrontierRgnwndControl, a
' speech balloon. It paints a rounded body with a dip (the pointer) on DipSide, straight or
' concave, and holds its content in ContentPanel.
Imports System.Drawing.Drawing2D

Namespace Global.FrontierUtopia

    Public Class FrontierRgnwndControl
        Inherits Control

        Public Enum DipSideEnum
            Left
            Top
            Right
            Bottom
        End Enum

        Public Enum DipStyleEnum
            Straight
            Concave
        End Enum

        Private _balloonBackColor As Color = Color.FromArgb(255, 255, 225)
        Private _balloonBorderColor As Color = Color.Black

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.ResizeRedraw Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
            Controls.Add(ContentPanel)
        End Sub

        Public ReadOnly Property ContentPanel As Panel = New Panel()
        Public Property BorderWidth As Integer = 1
        Public Property CornerRadius As Integer = 10
        Public Property DipBaseShift As Integer
        Public Property DipBaseWidth As Integer = 15
        Public Property DipHeight As Integer = 10
        Public Property DipOffset As Integer
        Public Property DipSide As DipSideEnum = DipSideEnum.Bottom
        Public Property DipStyle As DipStyleEnum = DipStyleEnum.Straight

        Public Property BalloonBackColor As Color
            Get
                Return _balloonBackColor
            End Get
            Set(value As Color)
                _balloonBackColor = value
                Invalidate(True)
            End Set
        End Property

        Public Property BalloonBorderColor As Color
            Get
                Return _balloonBorderColor
            End Get
            Set(value As Color)
                _balloonBorderColor = value
                Invalidate(True)
            End Set
        End Property

        ' Docked content (ContentPanel) keeps inside Padding.
        Public Overrides ReadOnly Property DisplayRectangle As Rectangle
            Get
                Return New Rectangle(Padding.Left, Padding.Top, ClientSize.Width - Padding.Horizontal, ClientSize.Height - Padding.Vertical)
            End Get
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim bw = Math.Max(1, BorderWidth)
            ' The body leaves DipHeight free on the dip's side.
            Dim r As New RectangleF(bw / 2.0F, bw / 2.0F, Width - bw - 1, Height - bw - 1)
            Select Case DipSide
                Case DipSideEnum.Left : r.X += DipHeight : r.Width -= DipHeight
                Case DipSideEnum.Top : r.Y += DipHeight : r.Height -= DipHeight
                Case DipSideEnum.Right : r.Width -= DipHeight
                Case DipSideEnum.Bottom : r.Height -= DipHeight
            End Select
            If r.Width < 1 OrElse r.Height < 1 Then Return

            Dim d = Math.Max(1, Math.Min(CornerRadius * 2, CInt(Math.Min(r.Width, r.Height))))
            Using body As New GraphicsPath(), dip As New GraphicsPath(),
                  fill As New SolidBrush(_balloonBackColor), pen As New Pen(_balloonBorderColor, bw)
                body.AddArc(r.X, r.Y, d, d, 180, 90)
                body.AddArc(r.Right - d, r.Y, d, d, 270, 90)
                body.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
                body.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
                body.CloseFigure()
                g.FillPath(fill, body)
                g.DrawPath(pen, body)

                ' Dip: base centre on the body's edge (moved in by the border so the fill hides it),
                ' n points outward, a along the edge.
                Dim vertical = (DipSide = DipSideEnum.Left OrElse DipSide = DipSideEnum.Right)
                Dim n As New PointF(If(DipSide = DipSideEnum.Right, 1, If(DipSide = DipSideEnum.Left, -1, 0)),
                                    If(DipSide = DipSideEnum.Bottom, 1, If(DipSide = DipSideEnum.Top, -1, 0)))
                Dim a As New PointF(If(vertical, 0, 1), If(vertical, 1, 0))
                Dim edge = If(vertical, If(n.X > 0, r.Right, r.Left), If(n.Y > 0, r.Bottom, r.Top))
                Dim mid = If(vertical, r.Top + r.Height / 2, r.Left + r.Width / 2) + DipOffset
                Dim cb = If(vertical, New PointF(edge - n.X * bw, mid), New PointF(mid, edge - n.Y * bw))
                Dim baseMid As New PointF(cb.X + a.X * DipBaseShift, cb.Y + a.Y * DipBaseShift)
                Dim b1 As New PointF(baseMid.X - a.X * DipBaseWidth / 2, baseMid.Y - a.Y * DipBaseWidth / 2)
                Dim b2 As New PointF(baseMid.X + a.X * DipBaseWidth / 2, baseMid.Y + a.Y * DipBaseWidth / 2)
                Dim tip As New PointF(cb.X + n.X * (DipHeight + bw), cb.Y + n.Y * (DipHeight + bw))
                If DipStyle = DipStyleEnum.Concave Then
                    ' Each side bends in, toward the line from the base's middle to the tip.
                    Dim axis As New PointF((baseMid.X + tip.X) / 2, (baseMid.Y + tip.Y) / 2)
                    Dim c1 As New PointF(((b1.X + tip.X) / 2 + axis.X) / 2, ((b1.Y + tip.Y) / 2 + axis.Y) / 2)
                    Dim c2 As New PointF(((b2.X + tip.X) / 2 + axis.X) / 2, ((b2.Y + tip.Y) / 2 + axis.Y) / 2)
                    dip.AddBezier(b1, c1, c1, tip)
                    dip.AddBezier(tip, c2, c2, b2)
                Else
                    dip.AddLine(b1, tip)
                    dip.AddLine(tip, b2)
                End If
                g.FillPath(fill, dip)
                g.DrawPath(pen, dip)
            End Using
        End Sub
    End Class

End Namespace
