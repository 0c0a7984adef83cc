''' <summary>
''' Holds at most one agent request and one actor request, so that starting either kind can first
''' wait for the other kind to finish.
''' </summary>
Public Module AgentScriptState
    ' Last executed action line for reporting (set by each command)
    Public LastAction As String = ""
    Private ReadOnly _sync As New Object
    Private _activeAgentReq As Object = Nothing    ' the AgentRequest for the current agent, if any
    Private _activeActorReq As Object = Nothing    ' the ActorRequest for the current actor, if any

    Public Sub Remember(line As String)
        LastAction = line
    End Sub

    Public Sub SetActiveAgentReq(req As Object)
        SyncLock _sync
            _activeAgentReq = req
        End SyncLock
    End Sub
    Public Sub ClearActiveAgentReq(Optional req As Object = Nothing)
        SyncLock _sync
            ' With no argument this always clears. With a request, it clears only if that request
            ' is still the active one, so a late clear cannot drop a newer request.
            If req Is Nothing OrElse ReferenceEquals(_activeAgentReq, req) Then _activeAgentReq = Nothing
        End SyncLock
    End Sub

    Public Sub SetActiveActorReq(req As Object)
        SyncLock _sync
            _activeActorReq = req
        End SyncLock
    End Sub
    Public Sub ClearActiveActorReq(Optional req As Object = Nothing)
        SyncLock _sync
            If req Is Nothing OrElse ReferenceEquals(_activeActorReq, req) Then _activeActorReq = Nothing
        End SyncLock
    End Sub
    Public Sub WaitForOtherBeforeStartingAgent()
        ' If an actor is present, wait for it to finish before starting an agent.
        Dim other As Object = Nothing
        ' Read the other request under the lock, then wait outside it, so Set and Clear calls are
        ' not blocked for the whole wait.
        SyncLock _sync
            other = _activeActorReq
        End SyncLock
        WaitForRequestGeneric(other)

    End Sub
    Public Sub WaitForOtherBeforeStartingActor()
        ' If an agent is present, wait for it to finish before starting an actor.
        Dim other As Object = Nothing
        SyncLock _sync
            other = _activeAgentReq
        End SyncLock
        WaitForRequestGeneric(other)
    End Sub

    Public Sub WaitForRequestGeneric(req As Object)
        ' Common waiting logic: wait until req.Status is Completed (1), Idle (0), or Paused (3).
        If req Is Nothing Then Exit Sub

        ' quick check for the common terminal statuses
        Try
            ' Status is read by late binding, so any object whose Status converts to an integer
            ' works. An unreadable status counts as finished.
            Dim status As Integer = Convert.ToInt32(CallByName(req, "Status", CallType.Get))
            If status = 1 OrElse status = 0 OrElse status = 3 Then
                Exit Sub
            End If
        Catch
            ' If we can't read status, bail out (be conservative)
            Exit Sub
        End Try

        Dim finished As Boolean = False
        While Not finished
            ' DoEvents keeps the UI pumping while this thread polls. The loop ends only on status
            ' 0, 1 or 3, or when reading the status throws.
            Application.DoEvents()
            Threading.Thread.Sleep(1)
            Try
                Dim status As Integer = Convert.ToInt32(CallByName(req, "Status", CallType.Get))
                ' Completed (1), Idle (0), or Paused (3)
                finished = (status = 1 OrElse status = 0 OrElse status = 3)
            Catch
                ' protect against races / disposal
                finished = True
            End Try
        End While
    End Sub

End Module
