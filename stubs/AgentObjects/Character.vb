' Stand-in for the Microsoft Agent Control 2.0 (AgentObjects): a loaded character. Its .acs file is
' plain text of "Key: Value" lines (Name, Description, ExtraData, GUID, Version, TTSModeID, Speed,
' Pitch, Width, Height, Animations as comma-separated names, and the balloon's keys below); a file
' holding none of these keys is no character and fails to load. A shown character is a small
' borderless topmost window with its name (blank placeholder art) and the text it speaks or thinks.
' Requests run one after another and end on a UI timer, each raising the Agent's RequestComplete.
Namespace Global.AgentObjects

    Public Interface IAgentCtlCharacterEx
        Property IdleOn As Boolean
        Property SoundEffectsOn As Boolean
        Property TTSModeID As String
        Property LanguageID As Integer
        ReadOnly Property AnimationNames As IEnumerable(Of String)
        ReadOnly Property Balloon As AgentCtlBalloon
        ReadOnly Property Name As String
        ReadOnly Property Description As String
        ReadOnly Property ExtraData As String
        ReadOnly Property GUID As String
        ReadOnly Property Version As String
        ReadOnly Property Speed As Integer
        ReadOnly Property Pitch As Integer
        ReadOnly Property OriginalWidth As Short
        ReadOnly Property OriginalHeight As Short
        Property Width As Short
        Property Height As Short
        ReadOnly Property Left As Short
        ReadOnly Property Top As Short
        Function Show(Optional Fast As Object = Nothing) As AgentCtlRequest
        Function Hide(Optional Fast As Object = Nothing) As AgentCtlRequest
        Function MoveTo(x As Short, y As Short, Optional Speed As Object = Nothing) As AgentCtlRequest
        Function Play(Animation As String) As AgentCtlRequest
        Function Speak(Optional Text As Object = Nothing, Optional Url As Object = Nothing) As AgentCtlRequest
        Function Think(Text As String) As AgentCtlRequest
        Function GestureAt(x As Short, y As Short) As AgentCtlRequest
        Sub Interrupt(InterruptRequest As Object)
        Sub StopAll(Optional Types As Object = Nothing)
        Sub [Stop](Optional Request As Object = Nothing)
    End Interface

    ''' <summary>Status reads 4 (in progress) until the request ends, then 0 (complete).</summary>
    Public Class AgentCtlRequest
        ''' <summary>
        ''' Every request starts at 4 even while it waits in the queue, and one ended by Stop,
        ''' StopAll or Interrupt still ends at 0; in Microsoft Agent a queued request reads 2
        ''' (pending) and a stopped one reads 3 (interrupted).
        ''' </summary>
        Private _status As Integer = 4
        Friend ReadOnly Duration As Integer
        Friend ReadOnly Begin, Finish As Action

        Friend Sub New(duration As Integer, begin As Action, finish As Action)
            Me.Duration = duration : Me.Begin = begin : Me.Finish = finish
        End Sub

        Public ReadOnly Property Status As Integer
            Get
                Return _status
            End Get
        End Property

        Friend Sub Complete()
            _status = 0
            If Finish IsNot Nothing Then Finish()
        End Sub
    End Class

    ''' <summary>
    ''' The character's balloon, read from its .acs keys BalloonBackColor, BalloonBorderColor and
    ''' BalloonForeColor (OLE values, &amp;H00BBGGRR), BalloonFontName, BalloonFontSize and the flags
    ''' BalloonFontBold, BalloonFontItalic, BalloonFontUnderline, BalloonFontStrikethru (True or False).
    ''' </summary>
    Public Class AgentCtlBalloon
        Private ReadOnly _info As Func(Of String, String, String)

        Friend Sub New(info As Func(Of String, String, String))
            _info = info
        End Sub

        Public ReadOnly Property BackColor As Integer
            Get
                Return CInt(_info("BalloonBackColor", "&HE1FFFF"))
            End Get
        End Property
        Public ReadOnly Property BorderColor As Integer
            Get
                Return CInt(_info("BalloonBorderColor", "0"))
            End Get
        End Property
        Public ReadOnly Property ForeColor As Integer
            Get
                Return CInt(_info("BalloonForeColor", "0"))
            End Get
        End Property
        Public ReadOnly Property FontName As String
            Get
                Return _info("BalloonFontName", "Microsoft Sans Serif")
            End Get
        End Property
        Public ReadOnly Property FontSize As Single
            Get
                Return CSng(_info("BalloonFontSize", "10"))
            End Get
        End Property
        Public ReadOnly Property FontBold As Boolean
            Get
                Return CBool(_info("BalloonFontBold", "False"))
            End Get
        End Property
        Public ReadOnly Property FontItalic As Boolean
            Get
                Return CBool(_info("BalloonFontItalic", "False"))
            End Get
        End Property
        Public ReadOnly Property FontUnderline As Boolean
            Get
                Return CBool(_info("BalloonFontUnderline", "False"))
            End Get
        End Property
        Public ReadOnly Property FontStrikethru As Boolean
            Get
                Return CBool(_info("BalloonFontStrikethru", "False"))
            End Get
        End Property
    End Class

    Public Class AgentCtlCharacter
        Implements IAgentCtlCharacterEx

        Private ReadOnly _agent As Agent
        Private ReadOnly _id As String
        Private Shared ReadOnly Keys As String() = {"Name", "Description", "ExtraData", "GUID", "Version", "TTSModeID", "Speed", "Pitch", "Width", "Height", "Animations",
            "BalloonBackColor", "BalloonBorderColor", "BalloonForeColor", "BalloonFontName", "BalloonFontSize", "BalloonFontBold", "BalloonFontItalic", "BalloonFontUnderline", "BalloonFontStrikethru"}
        Private ReadOnly _info As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _window As CharacterWindow
        Private ReadOnly _queue As New Queue(Of AgentCtlRequest)
        Private _current As AgentCtlRequest
        Private WithEvents _timer As New Timer

        Friend Sub New(agent As Agent, id As String, path As String)
            _agent = agent : _id = id
            For Each line In IO.File.ReadAllLines(path)
                Dim i = line.IndexOf(":"c)
                If i > 0 Then _info(line.Substring(0, i).Trim()) = line.Substring(i + 1).Trim()
            Next
            If Not Keys.Any(AddressOf _info.ContainsKey) Then Throw New IO.InvalidDataException("Not a character file: " & path)
            If Not _info.ContainsKey("Name") Then _info("Name") = IO.Path.GetFileNameWithoutExtension(path)
            _window = New CharacterWindow(Me) With {.Size = New Size(OriginalWidth, OriginalHeight)}
        End Sub

        Private Function Info(key As String, Optional dflt As String = "") As String
            Dim v As String = Nothing
            Return If(_info.TryGetValue(key, v), v, dflt)
        End Function

        Public Property IdleOn As Boolean = True Implements IAgentCtlCharacterEx.IdleOn
        Public Property SoundEffectsOn As Boolean = True Implements IAgentCtlCharacterEx.SoundEffectsOn
        Public Property LanguageID As Integer = 1033 Implements IAgentCtlCharacterEx.LanguageID
        Public ReadOnly Property Balloon As New AgentCtlBalloon(AddressOf Info) Implements IAgentCtlCharacterEx.Balloon

        Public Property TTSModeID As String Implements IAgentCtlCharacterEx.TTSModeID
            Get
                Return Info("TTSModeID")
            End Get
            Set(value As String)
                _info("TTSModeID") = value
            End Set
        End Property

        Public ReadOnly Property AnimationNames As IEnumerable(Of String) Implements IAgentCtlCharacterEx.AnimationNames
            Get
                Return Info("Animations").Split(","c).Select(Function(s) s.Trim()).Where(Function(s) s <> "").ToList()
            End Get
        End Property

        Public ReadOnly Property Name As String Implements IAgentCtlCharacterEx.Name
            Get
                Return Info("Name")
            End Get
        End Property
        Public ReadOnly Property Description As String Implements IAgentCtlCharacterEx.Description
            Get
                Return Info("Description")
            End Get
        End Property
        Public ReadOnly Property ExtraData As String Implements IAgentCtlCharacterEx.ExtraData
            Get
                Return Info("ExtraData")
            End Get
        End Property
        Public ReadOnly Property GUID As String Implements IAgentCtlCharacterEx.GUID
            Get
                Return Info("GUID")
            End Get
        End Property
        Public ReadOnly Property Version As String Implements IAgentCtlCharacterEx.Version
            Get
                Return Info("Version")
            End Get
        End Property
        Public ReadOnly Property Speed As Integer Implements IAgentCtlCharacterEx.Speed
            Get
                Return CInt(Info("Speed", "0"))
            End Get
        End Property
        Public ReadOnly Property Pitch As Integer Implements IAgentCtlCharacterEx.Pitch
            Get
                Return CInt(Info("Pitch", "0"))
            End Get
        End Property
        Public ReadOnly Property OriginalWidth As Short Implements IAgentCtlCharacterEx.OriginalWidth
            Get
                Return CShort(Info("Width", "128"))
            End Get
        End Property
        Public ReadOnly Property OriginalHeight As Short Implements IAgentCtlCharacterEx.OriginalHeight
            Get
                Return CShort(Info("Height", "128"))
            End Get
        End Property

        Public Property Width As Short Implements IAgentCtlCharacterEx.Width
            Get
                Return CShort(_window.Width)
            End Get
            Set(value As Short)
                _window.Width = value
            End Set
        End Property
        Public Property Height As Short Implements IAgentCtlCharacterEx.Height
            Get
                Return CShort(_window.Height)
            End Get
            Set(value As Short)
                _window.Height = value
            End Set
        End Property
        Public ReadOnly Property Left As Short Implements IAgentCtlCharacterEx.Left
            Get
                Return CShort(_window.Left)
            End Get
        End Property
        Public ReadOnly Property Top As Short Implements IAgentCtlCharacterEx.Top
            Get
                Return CShort(_window.Top)
            End Get
        End Property

        ''' <summary>
        ''' Fast is ignored, so showing always takes 300 ms; in Microsoft Agent, Fast set to True
        ''' shows the character without its Showing animation.
        ''' </summary>
        Public Function Show(Optional Fast As Object = Nothing) As AgentCtlRequest Implements IAgentCtlCharacterEx.Show
            Return Enqueue(300, Sub() _window.Show(), Nothing)
        End Function

        Public Function Hide(Optional Fast As Object = Nothing) As AgentCtlRequest Implements IAgentCtlCharacterEx.Hide
            Return Enqueue(300, Nothing, Sub() _window.Hide())
        End Function

        ''' <summary>A numeric Speed is the move's time in ms; otherwise the time follows the distance.</summary>
        Public Function MoveTo(x As Short, y As Short, Optional Speed As Object = Nothing) As AgentCtlRequest Implements IAgentCtlCharacterEx.MoveTo
            ' Without a numeric Speed, the time in ms is the distance in pixels, whereas Microsoft
            ' Agent defaults to 1000 ms; the window also jumps to x, y when the move begins
            ' instead of gliding there.
            Dim ms As Integer = CInt(Math.Sqrt((x - _window.Left) ^ 2 + (y - _window.Top) ^ 2))
            If TypeOf Speed Is Integer OrElse TypeOf Speed Is Short Then ms = CInt(Speed)
            Return Enqueue(ms, Sub() _window.Location = New Point(x, y), Nothing)
        End Function

        ''' <summary>
        ''' The animation name is ignored: nothing is drawn, and the request just lasts 300 ms.
        ''' </summary>
        Public Function Play(Animation As String) As AgentCtlRequest Implements IAgentCtlCharacterEx.Play
            Return Enqueue(300, Nothing, Nothing)
        End Function

        Public Function GestureAt(x As Short, y As Short) As AgentCtlRequest Implements IAgentCtlCharacterEx.GestureAt
            Return Enqueue(300, Nothing, Nothing)
        End Function

        ''' <summary>
        ''' Url is ignored; in Microsoft Agent it names a sound file played with the spoken text.
        ''' </summary>
        Public Function Speak(Optional Text As Object = Nothing, Optional Url As Object = Nothing) As AgentCtlRequest Implements IAgentCtlCharacterEx.Speak
            Return Say(CStr(Text))
        End Function

        Public Function Think(Text As String) As AgentCtlRequest Implements IAgentCtlCharacterEx.Think
            Return Say(Text)
        End Function

        Private Function Say(text As String) As AgentCtlRequest
            text = If(text, "")
            Return Enqueue(300 + 60 * text.Length, Sub() _window.SetText(text), Sub() _window.SetText(Nothing))
        End Function

        ''' <summary>
        ''' The argument is ignored and every request of this character is ended, while Microsoft
        ''' Agent's Interrupt ends only the given request of another character.
        ''' </summary>
        Public Sub Interrupt(InterruptRequest As Object) Implements IAgentCtlCharacterEx.Interrupt
            StopAll()
        End Sub

        ''' <summary>
        ''' Request is ignored, so one request can't be stopped alone; Microsoft Agent's Stop ends
        ''' only the given request when one is passed.
        ''' </summary>
        Public Sub [Stop](Optional Request As Object = Nothing) Implements IAgentCtlCharacterEx.Stop
            StopAll()
        End Sub

        ''' <summary>Ends the running and the queued requests at once.</summary>
        Public Sub StopAll(Optional Types As Object = Nothing) Implements IAgentCtlCharacterEx.StopAll
            _timer.Stop()
            Dim pending As New List(Of AgentCtlRequest)(_queue)
            If _current IsNot Nothing Then pending.Insert(0, _current)
            _current = Nothing
            _queue.Clear()
            For Each r In pending
                EndRequest(r)
            Next
        End Sub

        Private Function Enqueue(ms As Integer, begin As Action, finish As Action) As AgentCtlRequest
            Dim r As New AgentCtlRequest(ms, begin, finish)
            _queue.Enqueue(r)
            StartNext()
            Return r
        End Function

        Private Sub StartNext()
            If _current IsNot Nothing OrElse _queue.Count = 0 Then Exit Sub
            _current = _queue.Dequeue()
            If _current.Begin IsNot Nothing Then _current.Begin()
            _timer.Interval = Math.Max(1, _current.Duration)
            _timer.Start()
        End Sub

        Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles _timer.Tick
            _timer.Stop()
            Dim r = _current
            _current = Nothing
            If r IsNot Nothing Then EndRequest(r)
            StartNext()
        End Sub

        Private Sub EndRequest(r As AgentCtlRequest)
            r.Complete()
            _agent.OnRequestComplete(r)
        End Sub

        Friend Sub RaiseMouse(kind As String, e As MouseEventArgs)
            Dim button As Short = If(e.Button = MouseButtons.Left, 1S, If(e.Button = MouseButtons.Right, 2S, 4S))
            Dim keys = Control.ModifierKeys
            Dim shift As Short = CShort(If(keys.HasFlag(Windows.Forms.Keys.Shift), 1, 0) + If(keys.HasFlag(Windows.Forms.Keys.Control), 2, 0) + If(keys.HasFlag(Windows.Forms.Keys.Alt), 4, 0))
            _agent.OnMouse(kind, _id, button, shift, Control.MousePosition.X, Control.MousePosition.Y)
        End Sub

        Friend Sub Close()
            StopAll()
            _timer.Dispose()
            _window.Close()
            _window.Dispose()
        End Sub
    End Class

    ''' <summary>The character on screen: a blank frame with its name and what it says.</summary>
    Friend Class CharacterWindow
        Inherits Form

        Private ReadOnly _character As AgentCtlCharacter
        Private _text As String
        Private _downAt As Point
        Private _dragging As Boolean

        Public Sub New(character As AgentCtlCharacter)
            _character = character
            FormBorderStyle = FormBorderStyle.None
            TopMost = True
            ShowInTaskbar = False
            StartPosition = FormStartPosition.Manual
            BackColor = Color.White
        End Sub

        Friend Sub SetText(text As String)
            _text = text
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            e.Graphics.DrawRectangle(Pens.Gray, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
            e.Graphics.DrawString(_character.Name, Font, Brushes.Black, New RectangleF(4, 4, ClientSize.Width - 8, 16))
            If _text IsNot Nothing Then e.Graphics.DrawString(_text, Font, Brushes.Black, New RectangleF(4, 22, ClientSize.Width - 8, ClientSize.Height - 26))
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            _downAt = Control.MousePosition
            _dragging = False
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If e.Button <> MouseButtons.Left Then Exit Sub
            Dim p = Control.MousePosition
            If Not _dragging AndAlso Math.Abs(p.X - _downAt.X) + Math.Abs(p.Y - _downAt.Y) < 4 Then Exit Sub
            If Not _dragging Then _dragging = True : _character.RaiseMouse("DragStart", e)
            Location = New Point(Location.X + p.X - _downAt.X, Location.Y + p.Y - _downAt.Y)
            _downAt = p
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            _character.RaiseMouse(If(_dragging, "DragComplete", "Click"), e)
            _dragging = False
        End Sub
    End Class

End Namespace
