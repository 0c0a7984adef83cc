Imports System.Text.RegularExpressions

''' <summary>
''' Turns script text into commands, one per non-blank line: alias.Bind(slot), .Show(), .Hide(),
''' .Speak("text"[, ms]), .Play(actionId), .MoveTo(x, y[, ms]), .SetScale(percent), and whole
''' SELNENEX.* lines. Any other line throws an error naming it.
''' </summary>
Public Class ScriptParser
    Private Shared ReadOnly CallRx As New Regex("^(\w+)\.(\w+)\((.*)\)$")
    Private Shared ReadOnly IntsRx As New Regex("^\s*-?\d+\s*(,\s*-?\d+\s*)*$")
    Private Shared ReadOnly SpeakRx As New Regex("^""((?:[^""]|"""")*)""\s*(?:,\s*(\d+)\s*)?$")

    Public Function Parse(text As String) As List(Of ScriptCommand)
        Dim commands As New List(Of ScriptCommand)()
        For Each raw In text.Split({vbCrLf, vbLf}, StringSplitOptions.None)
            Dim line = raw.Trim()
            If line.Length > 0 Then commands.Add(ParseLine(line))
        Next
        Return commands
    End Function

    Private Shared Function ParseLine(line As String) As ScriptCommand
        If line.StartsWith("SELNENEX.", StringComparison.OrdinalIgnoreCase) Then Return New SelnenexCommand() With {.Line = line}

        Dim m = CallRx.Match(line)
        If m.Success Then
            Dim a = m.Groups(1).Value
            Dim args = m.Groups(3).Value.Trim()
            Dim n As Integer() = If(IntsRx.IsMatch(args), args.Split(","c).Select(Function(s) Integer.Parse(s.Trim())).ToArray(), New Integer() {})
            Select Case m.Groups(2).Value.ToLowerInvariant()
                Case "show"
                    If args = "" Then Return New ShowActorCommand() With {.AliasName = a}
                Case "hide"
                    If args = "" Then Return New HideActorCommand() With {.AliasName = a}
                Case "bind"
                    If n.Length = 1 Then Return New BindSlotCommand() With {.AliasName = a, .SlotId = n(0)}
                Case "play"
                    If n.Length = 1 Then Return New PlayActionCommand() With {.AliasName = a, .ActionId = n(0)}
                Case "setscale"
                    If n.Length = 1 Then Return New SetScaleCommand() With {.AliasName = a, .Percent = n(0)}
                Case "moveto"
                    If n.Length = 2 Then Return New MoveToCommand() With {.AliasName = a, .X = n(0), .Y = n(1)}
                    If n.Length = 3 Then Return New MoveToCommand() With {.AliasName = a, .X = n(0), .Y = n(1), .DurationMs = n(2)}
                Case "speak"
                    Dim s = SpeakRx.Match(args)
                    If s.Success Then
                        Dim cmd As New SpeakCommand() With {.AliasName = a, .Text = s.Groups(1).Value.Replace("""""", """")}
                        If s.Groups(2).Success Then cmd.DurationMs = Integer.Parse(s.Groups(2).Value)
                        Return cmd
                    End If
            End Select
        End If
        Throw New Exception("Unknown script line: " & line)
    End Function
End Class
