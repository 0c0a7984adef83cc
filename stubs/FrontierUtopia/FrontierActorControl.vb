' Stand-in for the Frontier Actor control library (FrontierUtopia.dll): FrontierActorControl, the
' character renderer. Here an actor file (.act, .ani) is plain text of "Key: Value" lines Name,
' Actions (comma-separated action ids), Width and Height. The control draws a blank placeholder
' frame with the character's name, times actions and speech balloons with WinForms timers, and
' raises ActionCompleted and BalloonClosed when they end.
Imports System.IO

Namespace Global.FrontierUtopia

    Public Class FrontierActorControl
        Inherits Control

        Public Enum ActorDragMode
            None
            Self
        End Enum

        ''' <summary>Raised on the UI thread when an action ends (ShowActor is action 32, HideActor 31).</summary>
        Public Event ActionCompleted(sender As Object, actionId As Integer)
        ''' <summary>Raised on the UI thread when a balloon closes (time up or StopSpeaking).</summary>
        Public Event BalloonClosed(sender As Object, balloonId As Integer)

        Private Const ShowActionId As Integer = 32
        Private Const HideActionId As Integer = 31

        Private _sourceFile As String = ""
        Private _characterName As String = ""
        Private ReadOnly _engine As New FrontierActorEngine()
        Private ReadOnly _propertySheet As FrontierActorPropertySheet
        Private ReadOnly _actionTimer As New Timer()
        Private ReadOnly _balloonTimer As New Timer()
        Private ReadOnly _rng As New Random()
        Private _currentAction As Integer
        Private _balloon As Form
        Private _balloonId As Integer
        Private _dragging As Boolean
        Private _dragFrom As Point

        Public Sub New()
            _propertySheet = New FrontierActorPropertySheet(Me)
            AddHandler _actionTimer.Tick, Sub() StopPlayback()
            AddHandler _balloonTimer.Tick, Sub() StopSpeaking()
        End Sub

        Public Property TransparencyColor As Color
        Public Property OptionalSAPI4 As Boolean
        Public Property Sapi4DefaultModeGuid As String = ""
        Public Property AutoIdleEnabled As Boolean
        Public Property DragEnabled As Boolean
        Public Property DragMode As ActorDragMode

        Public ReadOnly Property CharacterName As String
            Get
                Return _characterName
            End Get
        End Property

        Public ReadOnly Property Engine As FrontierActorEngine
            Get
                Return _engine
            End Get
        End Property

        Public ReadOnly Property PropertySheet As FrontierActorPropertySheet
            Get
                Return _propertySheet
            End Get
        End Property

        ''' <summary>The actor file. An empty value unloads the actor; a missing file throws.</summary>
        Public Property SourceFile As String
            Get
                Return _sourceFile
            End Get
            Set(value As String)
                If String.IsNullOrEmpty(value) Then
                    _characterName = ""
                    _engine.Actions = New Integer() {}
                Else
                    If Not File.Exists(value) Then Throw New FileNotFoundException("Actor file not found.", value)
                    Dim keys As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    For Each line In File.ReadAllLines(value)
                        Dim i = line.IndexOf(":"c)
                        If i > 0 Then keys(line.Substring(0, i).Trim()) = line.Substring(i + 1).Trim()
                    Next
                    Dim v As String = Nothing
                    _characterName = If(keys.TryGetValue("Name", v), v, Path.GetFileNameWithoutExtension(value))
                    _engine.Actions = If(keys.TryGetValue("Actions", v),
                        v.Split(","c).Where(Function(s) s.Trim() <> "").Select(Function(s) CInt(s.Trim())).ToArray(),
                        New Integer() {})
                    Size = New Size(If(keys.TryGetValue("Width", v), CInt(v), 128), If(keys.TryGetValue("Height", v), CInt(v), 128))
                End If
                _sourceFile = value
                Invalidate()
            End Set
        End Property

        Public Sub PlayAction(actionId As Integer)
            StartAction(actionId, 600)
        End Sub

        ''' <summary>Plays one of the file's actions at random; nothing when it has none.</summary>
        Public Sub Animate()
            Dim ids = _engine.GetActions()
            If ids.Length > 0 Then PlayAction(ids(_rng.Next(ids.Length)))
        End Sub

        ''' <summary>Ends the current action at once and raises ActionCompleted for it.</summary>
        Public Sub StopPlayback()
            If Not _actionTimer.Enabled Then Return
            _actionTimer.Stop()
            Invalidate()
            RaiseEvent ActionCompleted(Me, _currentAction)
        End Sub

        Public Sub ShowActor()
            Visible = True
            StartAction(ShowActionId, 100)
        End Sub

        Public Sub HideActor()
            Visible = False
            StartAction(HideActionId, 100)
        End Sub

        Private Sub StartAction(actionId As Integer, durationMs As Integer)
            StopPlayback()
            _currentAction = actionId
            _actionTimer.Interval = durationMs
            _actionTimer.Start()
            Invalidate()
        End Sub

        ''' <summary>Shows the text in a balloon above the control for durationMs; returns the new balloon's id.</summary>
        Public Function Speak(text As String, durationMs As Integer) As Integer
            StopSpeaking()
            _balloonId += 1
            _balloon = New Form With {.FormBorderStyle = FormBorderStyle.None, .ShowInTaskbar = False, .TopMost = True,
                .StartPosition = FormStartPosition.Manual, .BackColor = Color.FromArgb(255, 255, 225)}
            _balloon.ClientSize = TextRenderer.MeasureText(text, Font, New Size(240, 0), TextFormatFlags.WordBreak) + New Size(14, 14)
            _balloon.Controls.Add(New Label With {.Text = text, .Dock = DockStyle.Fill, .Padding = New Padding(6), .BorderStyle = BorderStyle.FixedSingle})
            Dim p = PointToScreen(Point.Empty)
            _balloon.Location = New Point(p.X, Math.Max(0, p.Y - _balloon.Height - 4))
            _balloon.Show()
            _balloonTimer.Interval = Math.Max(1, durationMs)
            _balloonTimer.Start()
            Return _balloonId
        End Function

        ''' <summary>Closes the open balloon, if any, and raises BalloonClosed for it.</summary>
        Public Sub StopSpeaking()
            If _balloon Is Nothing Then Return
            _balloonTimer.Stop()
            _balloon.Close()
            _balloon = Nothing
            RaiseEvent BalloonClosed(Me, _balloonId)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.DrawRectangle(Pens.Gray, 0, 0, Width - 1, Height - 1)
            Dim caption = _characterName & If(_actionTimer.Enabled, vbCrLf & "action " & _currentAction, "")
            TextRenderer.DrawText(e.Graphics, caption, Font, ClientRectangle, ForeColor,
                TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            _dragging = DragEnabled AndAlso DragMode = ActorDragMode.Self AndAlso e.Button = MouseButtons.Left
            _dragFrom = Cursor.Position
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim f = FindForm()
            If Not _dragging OrElse f Is Nothing Then Return
            Dim p = Cursor.Position
            f.Location = New Point(f.Left + p.X - _dragFrom.X, f.Top + p.Y - _dragFrom.Y)
            _dragFrom = p
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            _dragging = False
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                _actionTimer.Dispose()
                _balloonTimer.Dispose()
                If _balloon IsNot Nothing Then _balloon.Close()
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>What FrontierActorControl.Engine returns: the loaded file's action ids.</summary>
    Public Class FrontierActorEngine
        Friend Actions As Integer() = New Integer() {}

        Public Function GetActions() As Integer()
            Return CType(Actions.Clone(), Integer())
        End Function
    End Class

    ''' <summary>What FrontierActorControl.PropertySheet returns: Visible = True opens a window with a PropertyGrid on the control.</summary>
    Public Class FrontierActorPropertySheet
        Private ReadOnly _actor As FrontierActorControl
        Private _window As Form

        Friend Sub New(actor As FrontierActorControl)
            _actor = actor
        End Sub

        Public Property Visible As Boolean
            Get
                Return _window IsNot Nothing AndAlso Not _window.IsDisposed AndAlso _window.Visible
            End Get
            Set(value As Boolean)
                If value Then
                    If _window Is Nothing OrElse _window.IsDisposed Then
                        _window = New Form With {.Text = "Frontier Actor Properties", .Size = New Size(320, 420)}
                        _window.Controls.Add(New PropertyGrid With {.Dock = DockStyle.Fill, .SelectedObject = _actor})
                    End If
                    _window.Show()
                ElseIf _window IsNot Nothing Then
                    _window.Close()
                End If
            End Set
        End Property
    End Class

End Namespace
