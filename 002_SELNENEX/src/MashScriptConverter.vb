''' <summary>
''' Converts a script of Mash-style lines into SELNENEX script lines, one line at a time.
''' ConvertMashToSelnenex normalises line endings, trims each line and hands it to ConvertLine,
''' keeping only non-empty results. ConvertLine tries a fixed series of regex patterns in order and
''' returns the first translation, or an empty string so the line is dropped. Width lines produce no
''' output but are remembered so that a later Height line for the same character can turn both into
''' one SetSize. The remembered widths are never cleared, so they carry over into later conversions
''' by the same instance.
''' </summary>
Public Class MashScriptConverter

    ''' <summary>
    ''' Keyed by character name, case-insensitively; written by Width lines and read only when a
    ''' Height line for that name arrives.
    ''' </summary>
    Private ReadOnly _widths As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _heights As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

    Public Function ConvertMashToSelnenex(mashScript As String) As String
        Dim sb As New System.Text.StringBuilder()

        ' CRLF is replaced before lone CR, so each CRLF becomes a single LF rather than two.
        Dim lines = mashScript.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(vbLf)

        For Each rawLine In lines
            Dim line = rawLine.Trim()

            If String.IsNullOrWhiteSpace(line) Then Continue For

            Dim converted = ConvertLine(line)

            If Not String.IsNullOrWhiteSpace(converted) Then
                sb.AppendLine(converted)
            End If
        Next

        Return sb.ToString()
    End Function

    Private Function ConvertLine(line As String) As String

        ' comments and blank labels
        If line.StartsWith("'") Then Return ""
        If line.StartsWith("#") Then Return ""
        ' Bracketed lines, such as section labels, are dropped whole.
        If line.StartsWith("[") AndAlso line.EndsWith("]") Then Return ""
        If line.StartsWith("Option ", StringComparison.OrdinalIgnoreCase) Then Return ""
        If line.StartsWith("Dim ", StringComparison.OrdinalIgnoreCase) Then Return ""
        If line.StartsWith("Rem ", StringComparison.OrdinalIgnoreCase) Then Return ""

        ' BGColor "#ffffff"
        Dim bgMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^BGColor\s+""(?<color>[^""]+)""$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        ' For example, BGColor "#FF0000" becomes Background.Color("Red").
        If bgMatch.Success Then
            Return "Background.Color(" & Quote(ConvertColor(bgMatch.Groups("color").Value)) & ")"
        End If

        ' Skip waitfor req
        If System.Text.RegularExpressions.Regex.IsMatch(
        line,
        "^WaitFor\s+Req$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    ) Then
            Return ""
        End If

        ' Set req = Andy
        line = System.Text.RegularExpressions.Regex.Replace(
        line,
        "^Set\s+Req\s*=\s*",
        "",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    ).Trim()

        ' Andy.Width = 50
        Dim widthMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.Width\s*=\s*(?<value>\d+)$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        ' A leading "Set Req =" has already been stripped, so "Set Req = Andy.Width = 50" is also
        ' treated as a width line.
        If widthMatch.Success Then
            Dim charName = widthMatch.Groups("char").Value
            Dim value = Integer.Parse(widthMatch.Groups("value").Value)

            ' No output here: the width only takes effect when a Height line for the same
            ' character follows, so Width must come before Height in the script.
            _widths(charName) = value

            Return ""
        End If

        ' Andy.Height = 83
        Dim heightMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.Height\s*=\s*(?<value>\d+)$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        If heightMatch.Success Then
            Dim charName = heightMatch.Groups("char").Value
            Dim value = Integer.Parse(heightMatch.Groups("value").Value)

            _heights(charName) = value

            Dim size = value

            If _widths.ContainsKey(charName) Then
                ' The mean of width and height, rounded by CInt to even on a half: Width 50 and
                ' Height 83 give 66.5, which becomes SetSize(66). With no width recorded, the
                ' height alone is used.
                size = CInt((_widths(charName) + value) / 2)
            End If

            Return AgentPrefix(charName) & ".SetSize(" & size.ToString() & ")"
        End If

        ' TTSModeID
        Dim ttsMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.TTSModeID\s*=\s*""(?<guid>[^""]+)""$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        If ttsMatch.Success Then
            ' The GUID text is passed through unchanged, only quoted.
            Return AgentPrefix(ttsMatch.Groups("char").Value) & ".TTSModeID = " & Quote(ttsMatch.Groups("guid").Value)
        End If

        ' MoveTo
        Dim moveMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.MoveTo\s+(?<x>-?\d+)\s*,\s*(?<y>-?\d+)$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        ' Only the space-separated form matches: "Andy.MoveTo 10, -20" gives
        ' "Agent_Andy.MoveTo(10, -20)". A parenthesised MoveTo falls through to the end and is
        ' dropped.
        If moveMatch.Success Then
            Return AgentPrefix(moveMatch.Groups("char").Value) &
               ".MoveTo(" & moveMatch.Groups("x").Value & ", " &
               moveMatch.Groups("y").Value & ")"
        End If

        ' Show / Hide
        Dim showMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.Show(?:\(\))?$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        ' Matches Show with or without empty parentheses.
        If showMatch.Success Then
            Return AgentPrefix(showMatch.Groups("char").Value) & ".Show()"
        End If

        Dim hideMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.Hide(?:\(\))?$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        If hideMatch.Success Then
            Return AgentPrefix(hideMatch.Groups("char").Value) & ".Hide()"
        End If

        ' Play
        Dim playMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.Play\s+""(?<anim>[^""]+)""$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        If playMatch.Success Then
            Return AgentPrefix(playMatch.Groups("char").Value) &
               ".Play(" & Quote(playMatch.Groups("anim").Value) & ")"
        End If

        Dim playFuncMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.Play\(""(?<anim>[^""]+)""\)$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        ' The call form with parentheses yields the same output as the statement form above.
        If playFuncMatch.Success Then
            Return AgentPrefix(playFuncMatch.Groups("char").Value) &
               ".Play(" & Quote(playFuncMatch.Groups("anim").Value) & ")"
        End If

        ' Speak
        Dim speakMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.Speak\s+""(?<text>.*)""$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        ' The text group is greedy, so inner quotes survive. For Andy.Speak "Say ""hi""",
        ' FixSpeechText turns the doubled quotes into single ones and Quote then escapes them,
        ' giving Agent_Andy.Speak("Say \"hi\"").
        If speakMatch.Success Then
            Return AgentPrefix(speakMatch.Groups("char").Value) &
               ".Speak(" & Quote(FixSpeechText(speakMatch.Groups("text").Value)) & ")"
        End If

        Dim speakFuncMatch = System.Text.RegularExpressions.Regex.Match(
        line,
        "^(?<char>\w+)\.Speak\(""(?<text>.*)""\)$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase
    )

        If speakFuncMatch.Success Then
            Return AgentPrefix(speakFuncMatch.Groups("char").Value) &
               ".Speak(" & Quote(FixSpeechText(speakFuncMatch.Groups("text").Value)) & ")"
        End If

        ' A line that matches no pattern returns empty and is silently left out of the output.
        Return ""

    End Function

    Private Function AgentPrefix(charName As String) As String
        Return "Agent_" & charName
    End Function

    Private Function Quote(value As String) As String
        ' Embedded quotes are backslash-escaped rather than doubled.
        Return """" & value.Replace("""", "\""") & """"
    End Function

    Private Function FixSpeechText(value As String) As String
        Return value.Replace("""""", """")
    End Function

    Private Function ConvertColor(colorValue As String) As String
        ' Only these five exact six-digit values get names, compared after trimming and
        ' lowercasing, so "#FFFFFF" gives White. Any other value, such as "#fff", is returned
        ' exactly as given.
        Select Case colorValue.Trim().ToLowerInvariant()
            Case "#000000"
                Return "Black"
            Case "#ffffff"
                Return "White"
            Case "#ff0000"
                Return "Red"
            Case "#00ff00"
                Return "Green"
            Case "#0000ff"
                Return "Blue"
            Case Else
                Return colorValue
        End Select
    End Function

End Class
