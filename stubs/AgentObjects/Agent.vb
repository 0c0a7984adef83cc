' Stand-in for the Microsoft Agent Control 2.0 (AgentObjects): the Agent object, its Characters
' collection and its property sheet. Characters load from plain-text .acs files (see Character.vb)
' and the Agent raises the mouse events and RequestComplete for them.
Namespace Global.AgentObjects

    Public Class Agent
        Public Event Click(CharacterID As Object, Button As Short, Shift As Short, X As Integer, Y As Integer)
        Public Event DragStart(CharacterID As Object, Button As Short, Shift As Short, X As Integer, Y As Integer)
        Public Event DragComplete(CharacterID As Object, Button As Short, Shift As Short, X As Integer, Y As Integer)
        ''' <summary>
        ''' Only these four events are declared; Microsoft Agent's control also raises RequestStart,
        ''' Show, Hide and others, which this stub never raises.
        ''' </summary>
        Public Event RequestComplete(Request As Object)

        Public Property Connected As Boolean
        Public ReadOnly Property Characters As AgentCtlCharacters
        Public ReadOnly Property PropertySheet As New AgentCtlPropertySheet

        Public Sub New()
            Characters = New AgentCtlCharacters(Me)
        End Sub

        Friend Sub OnMouse(kind As String, id As Object, button As Short, shift As Short, x As Integer, y As Integer)
            Select Case kind
                Case "Click" : RaiseEvent Click(id, button, shift, x, y)
                Case "DragStart" : RaiseEvent DragStart(id, button, shift, x, y)
                Case "DragComplete" : RaiseEvent DragComplete(id, button, shift, x, y)
            End Select
        End Sub

        Friend Sub OnRequestComplete(request As AgentCtlRequest)
            RaiseEvent RequestComplete(request)
        End Sub
    End Class

    ''' <summary>The loaded characters by id; ids compare case-insensitively.</summary>
    Public Class AgentCtlCharacters
        Private ReadOnly _agent As Agent
        Private ReadOnly _chars As New Dictionary(Of String, AgentCtlCharacter)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(agent As Agent)
            _agent = agent
        End Sub

        Default Public ReadOnly Property Item(CharacterID As Object) As IAgentCtlCharacterEx
            Get
                Return _chars(CStr(CharacterID))
            End Get
        End Property

        ''' <summary>
        ''' Load here returns no request and raises no RequestComplete, whereas Microsoft Agent's
        ''' Characters.Load returns a Request object for the load.
        ''' </summary>
        Public Sub Load(CharacterID As Object, LoadKey As Object)
            Dim path As String = CStr(LoadKey)
            If Not IO.File.Exists(path) Then Throw New IO.FileNotFoundException("Character file not found: " & path, path)
            Dim ch As New AgentCtlCharacter(_agent, CStr(CharacterID), path)
            Unload(CharacterID)
            _chars(CStr(CharacterID)) = ch
        End Sub

        Public Sub Unload(CharacterID As Object)
            Dim ch As AgentCtlCharacter = Nothing
            If Not _chars.TryGetValue(CStr(CharacterID), ch) Then Exit Sub
            _chars.Remove(CStr(CharacterID))
            ch.Close()
        End Sub
    End Class

    ''' <summary>Visible = True opens a small window naming Page.</summary>
    Public Class AgentCtlPropertySheet
        Private _window As Form
        Public Property Page As String = "Output"

        Public Property Visible As Boolean
            Get
                Return _window IsNot Nothing AndAlso Not _window.IsDisposed AndAlso _window.Visible
            End Get
            Set(value As Boolean)
                If _window IsNot Nothing AndAlso Not _window.IsDisposed Then _window.Close()
                _window = Nothing
                If Not value Then Exit Property
                _window = New Form With {.Text = "Microsoft Agent Properties", .Size = New Size(320, 140), .StartPosition = FormStartPosition.CenterScreen}
                _window.Controls.Add(New Label With {.Text = "Page: " & Page, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
                _window.Show()
            End Set
        End Property
    End Class

End Namespace
