' Stands in for the ScintillaNET editor control (ScintillaNET.dll, v3 API), whose native SciLexer
' can't load here: a RichTextBox with the Scintilla members that SELNENEX calls.
Namespace Global.ScintillaNET

    Public Enum SearchFlags
        None = 0
        MatchCase = 4
    End Enum

    Public Class Scintilla
        Inherits RichTextBox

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

        Public Sub GotoPosition(position As Integer)
            Me.Select(position, 0)
            ScrollToCaret()
        End Sub

        Public Sub ScrollCaret()
            ScrollToCaret()
        End Sub

        Public Sub EmptyUndoBuffer()
            ClearUndo()
        End Sub

        ' A RichTextBox can't group edits into one undo step, so each edit stays its own step.
        Public Sub BeginUndoAction()
        End Sub

        Public Sub EndUndoAction()
        End Sub

    End Class

End Namespace
