Imports FrontierUtopia

''' <summary>
''' Plays a list of script commands in order on the UI thread. A WinForms timer steps the queue: a
''' command whose Start returns False has registered one wait, and the next command starts once that
''' wait ends on its event or at its timeout.
''' </summary>
Public Class ScriptEngine
    Private Const IdleActionId As Integer = 2

    Private ReadOnly _stage As ActorStage
    Private ReadOnly _timer As New Timer() With {.Interval = 15}
    Private ReadOnly _clock As New Stopwatch()
    Private _queue As New List(Of ScriptCommand)()
    Private _index As Integer
    Private _playing As Boolean
    Private _paused As Boolean
    Private _busy As Boolean

    ' The one pending wait
    Private _waiting As Boolean
    Private _timeoutMs As Integer
    Private _endWait As Action
    Private _process As Process
    Private _moveSlot As ActorSlotForm
    Private _moveFrom As Point
    Private _moveTo As Point

    ' Spawn moves: where each alias was placed at its Show, and those whose MoveTo is still to come.
    Private ReadOnly _spawnAt As New Dictionary(Of String, Point)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _spawnPending As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(stage As ActorStage)
        _stage = stage
        AddHandler _timer.Tick, AddressOf Timer_Tick
    End Sub

    Public ReadOnly Property IsPlaying As Boolean
        Get
            Return _playing
        End Get
    End Property

    Public Sub Load(commands As List(Of ScriptCommand))
        _queue = New List(Of ScriptCommand)(commands)
        _index = 0
        _spawnAt.Clear()
        _spawnPending.Clear()
    End Sub

    Public Sub Play()
        _playing = True
        _paused = False
        _timer.Start()
    End Sub

    Public Sub [Stop]()
        _playing = False
        _paused = False
        _timer.Stop()
        EndWait()
        _queue.Clear()
        _index = 0
    End Sub

    Public Sub Pause()
        _paused = True
        _clock.Stop()
    End Sub

    Public Sub [Resume]()
        _paused = False
        If _waiting Then _clock.Start()
    End Sub

    Private Sub Timer_Tick(sender As Object, e As EventArgs)
        If _paused OrElse _busy Then Return
        _busy = True
        Try
            If _waiting Then
                ' One reading of the clock both places a gliding slot and ends the wait, so a move
                ' that ends has reached its target.
                Dim elapsed = _clock.ElapsedMilliseconds
                If _moveSlot IsNot Nothing Then
                    Dim t = If(_timeoutMs <= 0, 1.0, Math.Min(1.0, elapsed / _timeoutMs))
                    _moveSlot.Location = New Point(CInt(_moveFrom.X + (_moveTo.X - _moveFrom.X) * t),
                                                   CInt(_moveFrom.Y + (_moveTo.Y - _moveFrom.Y) * t))
                End If
                If (_process IsNot Nothing AndAlso _process.HasExited) OrElse elapsed >= _timeoutMs Then EndWait()
            End If

            While _playing AndAlso Not _waiting AndAlso Not _paused
                If _index >= _queue.Count Then
                    [Stop]()
                    Exit While
                End If
                Dim cmd = _queue(_index)
                _index += 1
                Try
                    cmd.Start(_stage, Me)
                Catch ex As Exception
                    [Stop]()
                    MessageBox.Show(ex.Message, "Script error")
                End Try
            End While
        Finally
            _busy = False
        End Try
    End Sub

    Private Sub BeginWait(timeoutMs As Integer, cleanup As Action)
        _waiting = True
        _timeoutMs = timeoutMs
        _endWait = cleanup
        _clock.Restart()
        If Not _playing Then EndWait()
    End Sub

    Private Sub EndWait()
        If Not _waiting Then Return
        _waiting = False
        _clock.Stop()
        _endWait()
    End Sub

    ''' <summary>Ends when the actor reports actionId finished; returnToIdle True then returns it to its idle action.</summary>
    Public Sub WaitForAction(actor As FrontierActorControl, actionId As Integer, returnToIdle As Boolean, timeoutMs As Integer)
        Dim h As FrontierActorControl.ActionCompletedEventHandler =
            Sub(s, id)
                If id <> actionId Then Return
                EndWait()
                If returnToIdle Then actor.PlayAction(IdleActionId)
            End Sub
        AddHandler actor.ActionCompleted, h
        BeginWait(timeoutMs, Sub() RemoveHandler actor.ActionCompleted, h)
    End Sub

    Public Sub WaitForSpeak(actor As FrontierActorControl, balloonId As Integer, flag As Boolean, timeoutMs As Integer)
        Dim h As FrontierActorControl.BalloonClosedEventHandler =
            Sub(s, id)
                If id = balloonId Then EndWait()
            End Sub
        AddHandler actor.BalloonClosed, h
        BeginWait(timeoutMs, Sub() RemoveHandler actor.BalloonClosed, h)
    End Sub

    ''' <summary>Glides the slot's window to (x, y) over durationMs and ends there.</summary>
    Public Sub WaitForMove(slot As ActorSlotForm, x As Integer, y As Integer, durationMs As Integer)
        _moveSlot = slot
        _moveFrom = slot.Location
        _moveTo = New Point(x, y)
        BeginWait(durationMs, Sub() _moveSlot = Nothing)
    End Sub

    Public Sub WaitForProcess(p As Process, timeoutMs As Integer)
        _process = p
        BeginWait(timeoutMs, Sub() _process = Nothing)
    End Sub

    ''' <summary>
    ''' Before an actor shows: when the next queued command for the alias is a MoveTo, the slot is
    ''' placed there at once.
    ''' </summary>
    Public Sub ApplySpawnMoveIfAny(stage As ActorStage, aliasName As String)
        Dim slot = stage.Resolve(aliasName)
        If slot.Visible AndAlso slot.ActorControl.Visible Then Return
        For i = _index To _queue.Count - 1
            If Not String.Equals(_queue(i).AliasName, aliasName, StringComparison.OrdinalIgnoreCase) Then Continue For
            Dim mv = TryCast(_queue(i), MoveToCommand)
            If mv IsNot Nothing Then
                slot.Location = New Point(mv.X, mv.Y)
                _spawnAt(aliasName) = slot.Location
                _spawnPending.Add(aliasName)
            End If
            Exit For
        Next
    End Sub

    ''' <summary>True once, for the MoveTo whose spawn move already placed the slot at (x, y).</summary>
    Public Function TryConsumeSpawnMove(stage As ActorStage, aliasName As String, x As Integer, y As Integer) As Boolean
        If Not _spawnPending.Contains(aliasName) OrElse _spawnAt(aliasName) <> New Point(x, y) Then Return False
        _spawnPending.Remove(aliasName)
        Return True
    End Function

    ''' <summary>True while the slot still stands at its spawn position (x, y).</summary>
    Public Function IsSpawnMoveAlreadyApplied(aliasName As String, x As Integer, y As Integer) As Boolean
        Dim p As Point
        Return _spawnAt.TryGetValue(aliasName, p) AndAlso p = New Point(x, y) AndAlso _stage.Resolve(aliasName).Location = p
    End Function
End Class
