' Stands in for Windows Script Host (wscript.exe). It runs the plain kind of VBScript module that
' SELNENEX's RunVbsModule starts as `wscript.exe module.vbs output.txt agentScriptName`:
' Option Explicit, Dim, Const, comments, variables assigned from string literals, numbers,
' True/False and WScript.Arguments(n) joined with &, a Scripting.FileSystemObject, a file opened
' with CreateTextFile or OpenTextFile, and .WriteLine and .Close on it. A statement it does not
' understand is reported on standard error and ends the run with exit code 1.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Module WScriptHost

    Private Class FileSystemObject
    End Class

    Private ReadOnly Vars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Private Arguments As String()

    Function Main(argv As String()) As Integer
        ' With no script named, the real wscript.exe opens its settings dialog; this stub instead
        ' prints a usage line and returns 1.
        If argv.Length = 0 Then
            Console.Error.WriteLine("usage: wscript script.vbs [arguments]")
            Return 1
        End If
        Arguments = argv.Skip(1).ToArray()
        Dim lines = File.ReadAllLines(argv(0))
        Try
            ' Each line runs as soon as it is read, so the lines before an unsupported one have
            ' already taken effect; VBScript compiles the whole script first, so a syntax error
            ' there runs nothing.
            For i = 0 To lines.Length - 1
                Try
                    Execute(StripComment(lines(i)).Trim())
                Catch ex As Exception
                    Console.Error.WriteLine("{0}({1}): {2}", argv(0), i + 1, ex.Message)
                    Return 1
                End Try
            Next
        Finally
            ' Files still open when the script ends are closed, as WSH does.
            For Each w In Vars.Values.OfType(Of StreamWriter)()
                w.Dispose()
            Next
        End Try
        Return 0
    End Function

    Private Sub Execute(statement As String)
        Dim m As Match
        If statement = "" OrElse Regex.IsMatch(statement, "^(Option\s+Explicit|Rem)(\s|$)", RegexOptions.IgnoreCase) Then Return

        m = Regex.Match(statement, "^Dim\s+(\w+(\s*,\s*\w+)*)$", RegexOptions.IgnoreCase)
        If m.Success Then
            For Each name In m.Groups(1).Value.Split(","c)
                Vars(name.Trim()) = ""
            Next
            Return
        End If

        m = Regex.Match(statement, "^Set\s+(\w+)\s*=\s*CreateObject\s*\(\s*""Scripting\.FileSystemObject""\s*\)$", RegexOptions.IgnoreCase)
        If m.Success Then
            Vars(m.Groups(1).Value) = New FileSystemObject()
            Return
        End If

        m = Regex.Match(statement, "^Set\s+(\w+)\s*=\s*(\w+)\.(CreateTextFile|OpenTextFile)\s*\((.*)\)$", RegexOptions.IgnoreCase)
        If m.Success AndAlso TypeOf Lookup(m.Groups(2).Value) Is FileSystemObject Then
            Vars(m.Groups(1).Value) = OpenFile(m.Groups(3).Value, m.Groups(4).Value)
            Return
        End If

        m = Regex.Match(statement, "^(\w+)\.(WriteLine|Close)(?![\w.])\s*(.*)$", RegexOptions.IgnoreCase)
        If m.Success AndAlso TypeOf Lookup(m.Groups(1).Value) Is StreamWriter Then
            Dim writer = CType(Vars(m.Groups(1).Value), StreamWriter)
            Dim noArgument = Regex.IsMatch(m.Groups(3).Value, "^(\(\s*\))?$")
            If m.Groups(2).Value.Equals("Close", StringComparison.OrdinalIgnoreCase) Then
                If Not noArgument Then Throw New Exception("Close takes no arguments")
                writer.Dispose()
            Else
                writer.WriteLine(If(noArgument, "", Evaluate(m.Groups(3).Value)))
            End If
            Return
        End If

        m = Regex.Match(statement, "^(Const\s+)?(\w+)\s*=(.*)$", RegexOptions.IgnoreCase)
        If m.Success Then
            ' A Const is stored like any other variable here, so a later assignment replaces it;
            ' VBScript refuses to assign to a constant.
            Vars(m.Groups(2).Value) = Evaluate(m.Groups(3).Value)
            Return
        End If

        Throw New Exception("statement not supported: " & statement)
    End Sub

    ' CreateTextFile(path[, overwrite]) or OpenTextFile(path[, mode[, create]]) with mode 2
    ' (ForWriting) or 8 (ForAppending); files are written as UTF-8.
    Private Function OpenFile(method As String, argumentList As String) As StreamWriter
        Dim args = SplitOutsideQuotes(argumentList, ","c).Select(Function(a) Evaluate(a)).ToList()
        Dim path = IO.Path.GetFullPath(args(0))
        If method.Equals("CreateTextFile", StringComparison.OrdinalIgnoreCase) Then
            If File.Exists(path) AndAlso Not (args.Count > 1 AndAlso CBool(args(1))) Then Throw New Exception("File already exists: " & path)
            Return New StreamWriter(path, False, New UTF8Encoding(False))
        End If
        ' The mode defaults to 1 (ForReading), as in VBScript, but this stub accepts only 2 and 8,
        ' so an OpenTextFile call that gives no mode always fails here.
        Dim mode = If(args.Count > 1, CInt(args(1)), 1)
        If mode <> 2 AndAlso mode <> 8 Then Throw New Exception("only OpenTextFile for writing (2) or appending (8) is supported")
        If Not File.Exists(path) AndAlso Not (args.Count > 2 AndAlso CBool(args(2))) Then Throw New Exception("File not found: " & path)
        Return New StreamWriter(path, mode = 8, New UTF8Encoding(False))
    End Function

    ' Terms joined with &: "literal", a number, True, False, WScript.Arguments(n), a variable,
    ' or a parenthesised expression.
    Private Function Evaluate(expression As String) As String
        Dim result As New StringBuilder()
        For Each term In SplitOutsideQuotes(expression, "&"c).Select(Function(t) t.Trim())
            Dim m As Match
            If Regex.IsMatch(term, "^""([^""]|"""")*""$") Then
                result.Append(term.Substring(1, term.Length - 2).Replace("""""", """"))
            ElseIf Regex.IsMatch(term, "^-?\d+$") Then
                ' A number is appended exactly as written, so 007 gives "007", where VBScript
                ' would convert it to a number first and give "7".
                result.Append(term)
            ElseIf Regex.IsMatch(term, "^(True|False)$", RegexOptions.IgnoreCase) Then
                result.Append(If(term.Equals("True", StringComparison.OrdinalIgnoreCase), "True", "False"))
            ElseIf term.StartsWith("(") AndAlso term.EndsWith(")") Then
                result.Append(Evaluate(term.Substring(1, term.Length - 2)))
            Else
                m = Regex.Match(term, "^WScript\.Arguments\s*\((.*)\)$", RegexOptions.IgnoreCase)
                If m.Success Then
                    Dim index = CInt(Evaluate(m.Groups(1).Value))
                    If index < 0 OrElse index >= Arguments.Length Then Throw New Exception("Subscript out of range: WScript.Arguments(" & index & ")")
                    result.Append(Arguments(index))
                ElseIf Regex.IsMatch(term, "^\w+$") AndAlso TypeOf Lookup(term) Is String Then
                    result.Append(Vars(term))
                Else
                    Throw New Exception("expression not supported: " & term)
                End If
            End If
        Next
        Return result.ToString()
    End Function

    Private Function Lookup(name As String) As Object
        Dim value As Object = Nothing
        ' An unknown name is always an error here, even without Option Explicit, where VBScript
        ' would treat it as Empty.
        If Not Vars.TryGetValue(name, value) Then Throw New Exception("Variable is undefined: " & name)
        Return value
    End Function

    ' Splits at separators that are outside string literals and parentheses.
    Private Function SplitOutsideQuotes(text As String, separator As Char) As List(Of String)
        Dim parts As New List(Of String)
        Dim depth = 0, inString = False, start = 0
        For i = 0 To text.Length - 1
            Dim c = text(i)
            If c = """"c Then
                inString = Not inString
            ElseIf Not inString AndAlso c = "("c Then
                depth += 1
            ElseIf Not inString AndAlso c = ")"c Then
                depth -= 1
            ElseIf Not inString AndAlso depth = 0 AndAlso c = separator Then
                parts.Add(text.Substring(start, i - start))
                start = i + 1
            End If
        Next
        parts.Add(text.Substring(start))
        Return parts
    End Function

    ' Drops a ' comment that is outside string literals.
    Private Function StripComment(line As String) As String
        Dim inString = False
        For i = 0 To line.Length - 1
            If line(i) = """"c Then inString = Not inString
            If line(i) = "'"c AndAlso Not inString Then Return line.Substring(0, i)
        Next
        Return line
    End Function

End Module
