Imports System.IO
Imports FrontierUtopia

''' <summary>
''' Numbered slots, each a window hosting one actor, and the case-insensitive map from script alias
''' to slot number.
''' </summary>
Public Class ActorStage
    Private ReadOnly _slots As New Dictionary(Of Integer, ActorSlotForm)()
    Private ReadOnly _aliases As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

    Public Property AppendScriptLine As Action(Of String)
    Public Property ShouldRecord As Func(Of Boolean)

    ''' <summary>Only records the binding; nothing is loaded or shown.</summary>
    Public Sub BindAlias(aliasName As String, slotId As Integer)
        _aliases(aliasName) = slotId
    End Sub

    ''' <summary>
    ''' Loads ACTORS\alias.act, else ACTORS\alias.ani, beside the program into the alias's slot when
    ''' that slot holds no actor yet. An unbound alias takes the lowest slot number no alias holds.
    ''' </summary>
    Public Sub EnsureActorLoaded(aliasName As String)
        Dim id As Integer
        Dim slot As ActorSlotForm = Nothing
        If _aliases.TryGetValue(aliasName, id) AndAlso _slots.TryGetValue(id, slot) AndAlso
           slot.ActorControl.SourceFile <> "" Then Return

        Dim folder = Path.Combine(Application.StartupPath, "ACTORS")
        Dim file = Path.Combine(folder, aliasName & ".act")
        If Not IO.File.Exists(file) Then file = Path.Combine(folder, aliasName & ".ani")
        If Not IO.File.Exists(file) Then
            Throw New FileNotFoundException("No actor file for """ & aliasName & """: " & aliasName & ".act or " & aliasName & ".ani in " & folder, file)
        End If

        If Not _aliases.TryGetValue(aliasName, id) Then
            id = 1
            While _aliases.ContainsValue(id)
                id += 1
            End While
            _aliases(aliasName) = id
        End If
        If Not _slots.TryGetValue(id, slot) Then
            slot = New ActorSlotForm()
            _slots(id) = slot
            AddHandler slot.UserMoved, AddressOf Slot_UserMoved
        End If
        slot.LoadActor(file)
    End Sub

    Public Function Resolve(aliasName As String) As ActorSlotForm
        Dim id As Integer
        Dim slot As ActorSlotForm = Nothing
        If _aliases.TryGetValue(aliasName, id) AndAlso _slots.TryGetValue(id, slot) Then Return slot
        Throw New Exception("Unknown actor alias: " & aliasName)
    End Function

    Public Sub HideAllNoRecord()
        For Each slot In _slots.Values
            slot.Hide()
        Next
    End Sub

    Public Sub ResetAllNoRecord()
        For Each slot In _slots.Values
            slot.Close()
        Next
        _slots.Clear()
        _aliases.Clear()
    End Sub

    Private Sub Slot_UserMoved(slot As ActorSlotForm)
        If AppendScriptLine Is Nothing OrElse ShouldRecord Is Nothing OrElse Not ShouldRecord.Invoke() Then Return
        Dim id = _slots.First(Function(kv) kv.Value Is slot).Key
        For Each kv In _aliases
            If kv.Value = id Then
                AppendScriptLine.Invoke("Actor_" & kv.Key & ".MoveTo(" & slot.Left & ", " & slot.Top & ")")
                Exit For
            End If
        Next
    End Sub
End Class

''' <summary>
''' The slot form: a borderless, topmost window whose background colour is see-through, hosting
''' one FrontierActorControl that the user can drag.
''' </summary>
Public Class ActorSlotForm
    Inherits Form

    Public ReadOnly Property ActorControl As New FrontierActorControl()
    Private _actorSize As Size
    Private _downAt As Point

    ''' <summary>Raised when the user has dragged the window to a new place.</summary>
    Public Event UserMoved(slot As ActorSlotForm)

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        TopMost = True
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        BackColor = My.Settings.DefaultTransparencyColor
        TransparencyKey = BackColor
        ActorControl.TransparencyColor = BackColor
        ActorControl.DragEnabled = True
        ActorControl.DragMode = FrontierActorControl.ActorDragMode.Self
        Controls.Add(ActorControl)
        AddHandler ActorControl.MouseDown, Sub(s, e) _downAt = Location
        AddHandler ActorControl.MouseUp, Sub(s, e)
                                             If Location <> _downAt Then RaiseEvent UserMoved(Me)
                                         End Sub
    End Sub

    Friend Sub LoadActor(file As String)
        ActorControl.SourceFile = file
        _actorSize = ActorControl.Size
        ClientSize = _actorSize
    End Sub

    ''' <summary>Sizes the actor and the window to percent of the actor's own size.</summary>
    Public Sub ApplyScale(percent As Integer)
        ActorControl.Size = New Size(_actorSize.Width * percent \ 100, _actorSize.Height * percent \ 100)
        ClientSize = ActorControl.Size
    End Sub
End Class
