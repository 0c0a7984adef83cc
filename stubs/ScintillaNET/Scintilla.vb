' Stands in for the ScintillaNET editor control (ScintillaNET.dll, v3 API), whose native SciLexer
' can't load here: a multiline TextBox with the Scintilla members that SELNENEX calls. Its copy,
' cut and paste exchange plain text at the caret, as the control's do (a RichTextBox's go through
' the rich-text format, which Mono garbles).
Namespace Global.ScintillaNET

    Public Enum SearchFlags
        None = 0
        MatchCase = 4
    End Enum

    Public Class Scintilla
        Inherits TextBox

        Public Sub New()
            Multiline = True
            AcceptsReturn = True
            AcceptsTab = True
            ScrollBars = System.Windows.Forms.ScrollBars.Vertical
            MaxLength = Integer.MaxValue
        End Sub

        ' The control keeps its selection when it gets the focus: Mono's TextBox selects the whole of
        ' a text set in code when a focus comes that no click brought.
        Protected Overrides Sub OnGotFocus(e As EventArgs)
            Dim start = SelectionStart, length = SelectionLength
            MyBase.OnGotFocus(e)
            Me.Select(start, length)
        End Sub

        ' A selection is replaced through the whole text, the new text's end becoming the caret: Mono's
        ' TextBox throws when text of several lines replaces a selection that ends before a line break.
        Public Overrides Property SelectedText As String
            Get
                Return MyBase.SelectedText
            End Get
            Set(value As String)
                Dim start = SelectionStart
                Me.Text = Me.Text.Remove(start, SelectionLength).Insert(start, value)
                GotoPosition(start + value.Length)
            End Set
        End Property

        ' The span that SearchInTarget searches and ReplaceTarget replaces.
        Public Property TargetStart As Integer
        Public Property TargetEnd As Integer
        Public Property SearchFlags As SearchFlags

        Public ReadOnly Property SelectionEnd As Integer
            Get
                Return SelectionStart + SelectionLength
            End Get
        End Property

        ' Looks for text between TargetStart and TargetEnd; on a match the target becomes the
        ' match and its start is returned, otherwise -1.
        Public Function SearchInTarget(text As String) As Integer
            Dim startPos = Math.Max(0, Math.Min(TargetStart, TargetEnd))
            Dim endPos = Math.Min(Me.TextLength, Math.Max(TargetStart, TargetEnd))
            If startPos > endPos Then Return -1
            Dim comparison = If(SearchFlags = SearchFlags.MatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            Dim index = Me.Text.IndexOf(text, startPos, endPos - startPos, comparison)
            If index >= 0 Then
                TargetStart = index
                TargetEnd = index + text.Length
            End If
            Return index
        End Function

        ' Replaces the target with text; the target then covers the new text.
        Public Function ReplaceTarget(text As String) As Integer
            Me.Select(TargetStart, TargetEnd - TargetStart)
            Me.SelectedText = text
            TargetEnd = TargetStart + text.Length
            Return text.Length
        End Function

        Public Sub ReplaceSelection(text As String)
            Me.SelectedText = text
        End Sub

        Public Sub SetSelection(caret As Integer, anchor As Integer)
            Me.Select(Math.Min(caret, anchor), Math.Abs(caret - anchor))
        End Sub

        ' Selects the whole text from any caret: Mono's TextBox.SelectAll selects nothing and moves the
        ' caret to the start when the caret is at the end of a text that ends in a line break, and
        ' after a click its Select selects nothing while it holds the length of an earlier Select.
        Public Shadows Sub SelectAll()
            DeselectAll()
            Me.Select(0, TextLength)
        End Sub

        Public Sub GotoPosition(position As Integer)
            Me.Select(position, 0)
            ScrollToCaret()
        End Sub

        Public Sub ScrollCaret()
            ScrollToCaret()
        End Sub

        ' The editor keeps its own undo history: each state of the text, oldest first, and the
        ' index of the one shown.
        Private ReadOnly _history As New List(Of String) From {""}
        Private _current As Integer
        Private _grouping As Boolean
        Private _groupHasStep As Boolean
        Private _typing As Boolean
        Private _restoring As Boolean

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            ' Mono's own undo buffer is emptied now and again once the edit is done (its Paste records
            ' its step after this event), so Mono's CanUndo stays False and its Undo never acts.
            ClearUndo()
            If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf ClearUndo))
            Dim now = Me.Text
            If Not _restoring AndAlso now <> _history(_current) Then
                ' A character typed at the caret, other than a line break, joins the run of typing
                ' before it; the changes between BeginUndoAction and EndUndoAction make one step.
                Dim caret = SelectionStart
                Dim typed = Not _grouping AndAlso now.Length = _history(_current).Length + 1 AndAlso caret > 0 AndAlso
                    now(caret - 1) <> vbLf AndAlso now.Remove(caret - 1, 1) = _history(_current)
                If Not (typed AndAlso _typing) AndAlso Not (_grouping AndAlso _groupHasStep) Then
                    _history.RemoveRange(_current + 1, _history.Count - _current - 1)
                    _history.Add(now)
                    _current += 1
                End If
                _history(_current) = now
                _typing = typed
                _groupHasStep = _grouping
            End If
            MyBase.OnTextChanged(e)
            ' Mono's TextBox repaints only some of the lines that a change of several lines moves.
            Invalidate()
        End Sub

        ' Ctrl+Z undoes in the editor itself, as in the control this stands in for: Mono offers a
        ' command key to the main window's menu shortcuts (Edit > Undo) before the main window's own
        ' ProcessCmdKey sees it.
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            If keyData = (Keys.Control Or Keys.Z) Then
                Undo()
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Public Shadows Sub Undo()
            If _current > 0 Then Restore(_current - 1)
        End Sub

        Public Shadows Sub Redo()
            If _current < _history.Count - 1 Then Restore(_current + 1)
        End Sub

        ' Shows the state at index, with the caret at the end of the part that changed: the text
        ' after the part that both states begin with and before the part that they end with.
        Private Sub Restore(index As Integer)
            Dim before = Me.Text
            Dim state = _history(index)
            Dim sameHead = 0
            While sameHead < Math.Min(before.Length, state.Length) AndAlso before(sameHead) = state(sameHead)
                sameHead += 1
            End While
            Dim sameTail = 0
            While sameTail < Math.Min(before.Length, state.Length) - sameHead AndAlso before(before.Length - 1 - sameTail) = state(state.Length - 1 - sameTail)
                sameTail += 1
            End While
            _current = index
            _typing = False
            _restoring = True
            Me.Text = state
            _restoring = False
            Me.Select(state.Length - sameTail, 0)
        End Sub

        Public Sub EmptyUndoBuffer()
            _history.Clear()
            _history.Add(Me.Text)
            _current = 0
            _typing = False
        End Sub

        Public Sub BeginUndoAction()
            _grouping = True
            _groupHasStep = False
        End Sub

        Public Sub EndUndoAction()
            _grouping = False
        End Sub

    End Class

End Namespace
