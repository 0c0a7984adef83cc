Imports System.Text.RegularExpressions

''' <summary>
''' Turns script text into commands, one per non-blank line: alias.Bind(slot), .Show(), .Hide(),
''' .Speak("text"[, ms]), .Play(actionId), .MoveTo(x, y[, ms]), .SetScale(percent), and whole
''' SELNENEX.* lines. Any other line throws an error naming it.
''' </summary>
Public Class ScriptParser
    ''' <summary>
    ''' Group 1 is the alias, group 2 the method, and group 3 everything from the first "(" to the
    ''' line's final ")"; for bob.MoveTo(10, -5, 200) these are "bob", "MoveTo" and "10, -5, 200".
    ''' </summary>
    Private Shared ReadOnly CallRx As New Regex("^(\w+)\.(\w+)\((.*)\)$")
    ''' <summary>
    ''' Matches only a non-empty comma list of signed whole numbers, so "" and "1.5" both give no
    ''' numbers.
    ''' </summary>
    Private Shared ReadOnly IntsRx As New Regex("^\s*-?\d+\s*(,\s*-?\d+\s*)*$")
    ''' <summary>
    ''' A quote inside the text is written twice, and the optional duration after the comma takes no
    ''' sign.
    ''' </summary>
    Private Shared ReadOnly SpeakRx As New Regex("^""((?:[^""]|"""")*)""\s*(?:,\s*(\d+)\s*)?$")

    Public Function Parse(text As String) As List(Of ScriptCommand)
        Dim commands As New List(Of ScriptCommand)()
        ' Blank lines are skipped, and the first line that fails to parse throws, so no commands
        ' come back at all.
        For Each raw In text.Split({vbCrLf, vbLf}, StringSplitOptions.None)
            Dim line = raw.Trim()
            If line.Length > 0 Then commands.Add(ParseLine(line))
        Next
        Return commands
    End Function

    Private Shared Function ParseLine(line As String) As ScriptCommand
        ' This is tested before CallRx, so a SELNENEX.Name(...) line is never read as an alias
        ' call and is stored unparsed.
        If line.StartsWith("SELNENEX.", StringComparison.OrdinalIgnoreCase) Then Return New SelnenexCommand() With {.Line = line}

        Dim m = CallRx.Match(line)
        If m.Success Then
            Dim aliasName = m.Groups(1).Value
            Dim args = m.Groups(3).Value.Trim()
            ' A number too large for Integer throws an OverflowException here rather than the
            ' unknown-line error.
            Dim numbers As Integer() = If(IntsRx.IsMatch(args), args.Split(","c).Select(Function(s) Integer.Parse(s.Trim())).ToArray(), New Integer() {})
            ' The method name matches in any case, and a known name with the wrong arguments falls
            ' through to the throw below.
            Select Case m.Groups(2).Value.ToLowerInvariant()
                Case "show"
                    If args = "" Then Return New ShowActorCommand() With {.AliasName = aliasName}
                Case "hide"
                    If args = "" Then Return New HideActorCommand() With {.AliasName = aliasName}
                Case "bind"
                    If numbers.Length = 1 Then Return New BindSlotCommand() With {.AliasName = aliasName, .SlotId = numbers(0)}
                Case "play"
                    If numbers.Length = 1 Then Return New PlayActionCommand() With {.AliasName = aliasName, .ActionId = numbers(0)}
                Case "setscale"
                    If numbers.Length = 1 Then Return New SetScaleCommand() With {.AliasName = aliasName, .Percent = numbers(0)}
                Case "moveto"
                    If numbers.Length = 2 Then Return New MoveToCommand() With {.AliasName = aliasName, .X = numbers(0), .Y = numbers(1)}
                    If numbers.Length = 3 Then Return New MoveToCommand() With {.AliasName = aliasName, .X = numbers(0), .Y = numbers(1), .DurationMs = numbers(2)}
                Case "speak"
                    Dim speakMatch = SpeakRx.Match(args)
                    If speakMatch.Success Then
                        ' Speak("say ""hi""", 500) gives the text say "hi" and a duration of 500.
                        Dim cmd As New SpeakCommand() With {.AliasName = aliasName, .Text = speakMatch.Groups(1).Value.Replace("""""", """")}
                        If speakMatch.Groups(2).Success Then cmd.DurationMs = Integer.Parse(speakMatch.Groups(2).Value)
                        Return cmd
                    End If
            End Select
        End If
        Throw New Exception("Unknown script line: " & line)
    End Function
End Class
