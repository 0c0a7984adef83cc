' A find-and-replace dialog that drives the Scintilla editor passed to SetTarget. Find Next, Enter
' and F3 all lead to FindNext. FindNext picks FindUp or FindDown from the direction combo and
' selects the match in the editor. Replace changes the current selection only when it equals the
' search text, then finds again. Replace All walks Scintilla's target range through the whole
' document inside one undo action. The find and replace actions return early until a target is set
' and the search box has text.
Imports System
Imports System.Windows.Forms
Imports ScintillaNET

Public Class FindReplaceForm
    ''' <summary>
    ''' Stays Nothing until SetTarget is called, which is why each search path checks it first.
    ''' </summary>
    Private _target As Scintilla

    Sub New()
        InitializeComponent()

        '设置初始值
        Me.cboDirection.SelectedIndex = 0

        '订阅事件
        AddHandler Me.txtFind.TextChanged, AddressOf Me.OnFindTextChanged
        AddHandler Me.btnFindNext.Click, AddressOf Me.OnFindNext
        AddHandler Me.btnReplace.Click, AddressOf Me.OnReplace
        AddHandler Me.btnReplaceAll.Click, AddressOf Me.OnReplaceAll
        AddHandler btnClose.Click, AddressOf OnClose

        '允许F3
        Me.KeyPreview = True
        ' KeyPreview lets the form see F3 before the focused text box does.
        AddHandler Me.KeyDown, AddressOf OnDialogKeyDown

        '默认按钮
        Me.AcceptButton = Me.btnFindNext
        ' Enter runs Find Next and Escape closes the dialog.
        Me.CancelButton = Me.btnClose
    End Sub

    Public Overloads Sub SetTarget(target As Scintilla)
        Me._target = target
    End Sub

    Private Sub OnFindTextChanged(sender As Object, e As EventArgs)
        '只有当需要查找的文本有内容时才可以启用替换按钮

        Dim hasText As Boolean = (Me.txtFind.TextLength > 0)
        Me.btnFindNext.Enabled = hasText
        Me.btnReplace.Enabled = hasText
        Me.btnReplaceAll.Enabled = hasText
    End Sub

    Private Sub OnDialogKeyDown(sender As Object, e As KeyEventArgs)
        ' F3
        If e.KeyCode = Keys.F3 Then
            '标识F3已被处理
            e.Handled = True
            ' SuppressKeyPress keeps the F3 keystroke from also reaching the focused control.
            e.SuppressKeyPress = True
            FindNext()
        End If
    End Sub

    Private Sub OnFindNext(sender As Object, e As EventArgs)
        FindNext()
    End Sub

    Private Sub OnReplace(sender As Object, e As EventArgs)
        If Me._target Is Nothing OrElse Me.txtFind.TextLength = 0 Then
            Return
        End If

        '如果选中的文本跟需要替换的文本相同
        '则采用新的文本替换
        If StringsEqual(Me._target.SelectedText, Me.txtFind.Text, Me.chkMatchCase.Checked) Then
            ' A selection that does not match is left alone, so the first click only finds; the
            ' next click replaces the match FindNext selected.
            Me._target.ReplaceSelection(Me.txtReplace.Text)
        End If

        '查找下一个
        FindNext()
    End Sub

    Private Sub OnReplaceAll(sender As Object, e As EventArgs)

        If Me._target Is Nothing OrElse Me.txtFind.TextLength = 0 Then
            Return
        End If

        Dim findText As String = Me.txtFind.Text
        Dim replaceText As String = Me.txtReplace.Text
        Dim count As Integer = 0

        '只作一次Undo
        Me._target.BeginUndoAction()
        Try
            '将目标设为整个文档
            Me._target.TargetStart = 0
            Me._target.TargetEnd = Me._target.TextLength

            '设置查找标志
            Me._target.SearchFlags = If(Me.chkMatchCase.Checked, SearchFlags.MatchCase, SearchFlags.None)

            ' FindInTarget narrows the target to the match, so ReplaceTarget replaces exactly
            ' those characters.
            Dim index As Integer = FindInTarget(findText)
            Do While index <> -1
                '设置替换文本
                Me._target.ReplaceTarget(replaceText)

                '继续查找下一个
                count += 1
                ' Resuming after the inserted text keeps the replacement from being searched
                ' again. For example, replacing "a" with "aa" at index 3 resumes at 5, so the loop
                ' ends. TargetEnd is reset because each replacement changes the document length.
                Me._target.TargetStart = index + replaceText.Length
                Me._target.TargetEnd = Me._target.TextLength

                index = FindInTarget(findText)
            Loop
        Finally
            ' Runs even if a search throws, so the undo action is always closed and one undo
            ' reverts every replacement.
            Me._target.EndUndoAction()
        End Try

        MessageBox.Show(Me, String.Format("{0} replacement(s) made.", count), "Replace All", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub FindNext()
        If Me._target Is Nothing OrElse Me.txtFind.TextLength = 0 Then
            Return
        End If

        Dim findText As String = Me.txtFind.Text
        ' Any value other than "Up" searches downward, including the "All" fallback used when
        ' nothing is selected.
        Dim direction As String = CStr(Me.cboDirection.SelectedItem)

        If String.IsNullOrEmpty(direction) Then
            direction = "All"
        End If

        Dim index As Integer = -1

        If direction = "Up" Then
            index = FindUp(findText)
        Else
            index = FindDown(findText)
        End If

        If index >= 0 Then
            Dim start As Integer = index
            Dim [end] As Integer = start + findText.Length

            '设置焦点
            Me._target.Focus()
            ' Scintilla takes the caret first and the anchor second. The caret therefore sits
            ' after the match, where the next downward search starts.
            Me._target.SetSelection([end], start)
            Me._target.ScrollCaret()
        Else
            MessageBox.Show(Me, "Cannot find the text you specified.", "Find", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Function FindDown(findText As String) As Integer
        Dim text As String = Me._target.Text
        Dim comparison As StringComparison = If(Me.chkMatchCase.Checked, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        ' Starting at SelectionEnd skips the match that is already selected. The clamp keeps
        ' IndexOf in range. There is no wrap-around, so a search past the last match reports not
        ' found.
        Dim startIndex As Integer = Me._target.SelectionEnd

        If startIndex < 0 Then
            startIndex = 0
        End If

        If startIndex > text.Length Then
            startIndex = text.Length
        End If

        Return text.IndexOf(findText, startIndex, comparison)
    End Function

    Private Function FindUp(findText As String) As Integer
        Dim text As String = Me._target.Text
        Dim comparison As StringComparison = If(Me.chkMatchCase.Checked, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        ' One before the selection so the current match is skipped. A selection at the start of
        ' the document has nothing before it.
        If Me._target.SelectionStart = 0 Then Return -1
        ' LastIndexOf scans characters 0 through startIndex, so only matches lying wholly before
        ' the selection start are found.
        Dim startIndex As Integer = Math.Max(0, Me._target.SelectionStart - 1)

        Return text.LastIndexOf(findText, startIndex, comparison)
    End Function

    Private Function FindInTarget(findText As String) As Integer
        If Me.chkMatchCase.Checked Then
            ' Scintilla's own search uses the SearchFlags that OnReplaceAll set. The
            ' case-insensitive branch searches Text instead.
            Return Me._target.SearchInTarget(findText)
        Else
            Dim text As String = Me._target.Text
            Dim comparison As StringComparison = StringComparison.OrdinalIgnoreCase
            Dim startIndex As Integer = Me._target.TargetStart

            Dim index As Integer = text.IndexOf(findText, startIndex, comparison)

            ' Only the start of the match is checked against TargetEnd.
            If index = -1 OrElse index >= Me._target.TargetEnd Then
                Return -1
            End If

            ' Moves the target onto the match, as SearchInTarget does on success, so callers treat
            ' both branches alike.
            Me._target.TargetStart = index
            Me._target.TargetEnd = index + findText.Length

            Return index
        End If
    End Function

    ''' <summary>
    ''' Uses the same ordinal rules as FindDown and FindUp, so a selection those searches found
    ''' compares equal here.
    ''' </summary>
    Private Shared Function StringsEqual(a As String, b As String, matchCase As Boolean) As Boolean
        If Not matchCase Then
            Return String.Equals(a, b, StringComparison.OrdinalIgnoreCase)
        Else
            Return String.Equals(a, b, StringComparison.Ordinal)
        End If
    End Function

    ''' <summary>
    ''' Has no parameters; Visual Basic's relaxed delegate conversion still lets the AddHandler in
    ''' New attach it to Click.
    ''' </summary>
    Private Sub OnClose()
        Me.Close()
    End Sub

End Class
