Imports System.Globalization
Imports System.Text.RegularExpressions

''' <summary>
''' The SELNENEX.* script functions and commands. Random, GetVar, TimeOfDay, Username, MachineName,
''' Choose and the variable table stand in Form3Agent's region "SELNENEX runtime functions"; the
''' functions that the Agent window's "Insert SELNENEX Function" menu adds to them are here.
''' </summary>
Public Module SelnenexRuntime
    Public Function TryHandleCommandLine(line As String) As Boolean
        Return Form3Agent.TryHandleSelnenexCommandLine(line)
    End Function

    ''' <summary>
    ''' Expands the SELNENEX.* functions in text. GetVarNum, Math and If come last, in that order, so
    ''' that the functions inside a Math expression or an If condition are already values. actor is
    ''' the speaking FrontierActorControl, which ActorProp reads; Nothing elsewhere.
    ''' </summary>
    Public Function ExpandFunctions(text As String, a2 As Object, a3 As Object, actor As Object) As String
        If String.IsNullOrEmpty(text) Then Return text
        text = Form3Agent.ExpandSelnenexFunctions(text)

        ' SELNENEX.FileRead("path"): the file's text, or empty when it can't be read.
        text = Regex.Replace(text, "SELNENEX\.FileRead\(\s*""([^""]*)""\s*\)",
            Function(m)
                Try
                    Return IO.File.ReadAllText(m.Groups(1).Value)
                Catch
                    Return ""
                End Try
            End Function, RegexOptions.IgnoreCase)

        ' SELNENEX.AgentProp("Name"): a property of the active Agent character.
        text = Regex.Replace(text, "SELNENEX\.AgentProp\(\s*""([^""]+)""\s*\)",
            Function(m)
                Dim agentWindow = Form3Agent.Instance
                If agentWindow Is Nothing OrElse agentWindow.IsDisposed Then Return ""
                Return PropertyText(agentWindow.GetActiveAgent(), m.Groups(1).Value)
            End Function, RegexOptions.IgnoreCase)

        ' SELNENEX.ActorProp("Name"): a property of the speaking actor; Name is its character name.
        text = Regex.Replace(text, "SELNENEX\.ActorProp\(\s*""([^""]+)""\s*\)",
            Function(m)
                Dim name = m.Groups(1).Value
                If String.Equals(name, "Name", StringComparison.OrdinalIgnoreCase) Then name = "CharacterName"
                Return PropertyText(actor, name)
            End Function, RegexOptions.IgnoreCase)

        ' SELNENEX.GetVarNum("name"): the variable as a number, 0 when it is unset or not a number.
        text = Regex.Replace(text, "SELNENEX\.GetVarNum\(\s*""([^""]+)""\s*\)",
            Function(m)
                Dim value As Double
                Double.TryParse(Form3Agent.ExpandSelnenexFunctions("SELNENEX.GetVar(""" & m.Groups(1).Value & """)"),
                                NumberStyles.Float, CultureInfo.InvariantCulture, value)
                Return value.ToString(CultureInfo.InvariantCulture)
            End Function, RegexOptions.IgnoreCase)

        ' SELNENEX.Math(5+3*2): + - * / and parentheses over numbers. A call that can't be worked
        ' out stays as text: a decimal divided by zero (5.0/0), where the DataTable's arithmetic
        ' throws; a whole number divided by zero gives Infinity (0/0 gives NaN).
        text = Regex.Replace(text, "SELNENEX\.Math\(((?:[\d\s.+\-*/]|\((?<d>)|\)(?<-d>))*(?(d)(?!)))\)",
            Function(m)
                Try
                    Return CDbl(New Data.DataTable().Compute(m.Groups(1).Value, "")).ToString(CultureInfo.InvariantCulture)
                Catch
                    Return m.Value
                End Try
            End Function, RegexOptions.IgnoreCase)

        ' SELNENEX.If(left op right, "a", "b"), op one of >= <= <> > < =: a when the comparison
        ' holds, else b. Two numbers compare as numbers, anything else as text.
        text = Regex.Replace(text, "SELNENEX\.If\(\s*((?:[^,""]|""[^""]*"")*?)\s*(>=|<=|<>|>|<|=)\s*((?:[^,""]|""[^""]*"")*?)\s*,\s*""([^""]*)""\s*,\s*""([^""]*)""\s*\)",
            Function(m)
                Dim left = m.Groups(1).Value.Trim(""""c), right = m.Groups(3).Value.Trim(""""c)
                Dim l, r As Double
                Dim order = If(Double.TryParse(left, NumberStyles.Float, CultureInfo.InvariantCulture, l) AndAlso
                               Double.TryParse(right, NumberStyles.Float, CultureInfo.InvariantCulture, r),
                               l.CompareTo(r), String.Compare(left, right, StringComparison.OrdinalIgnoreCase))
                Dim holds As Boolean
                Select Case m.Groups(2).Value
                    Case ">=" : holds = order >= 0
                    Case "<=" : holds = order <= 0
                    Case "<>" : holds = order <> 0
                    Case ">" : holds = order > 0
                    Case "<" : holds = order < 0
                    Case Else : holds = order = 0
                End Select
                Return If(holds, m.Groups(4).Value, m.Groups(5).Value)
            End Function, RegexOptions.IgnoreCase)

        Return text
    End Function

    ''' <summary>A property of target read by name, as text; empty when there is none.</summary>
    Private Function PropertyText(target As Object, name As String) As String
        If target Is Nothing Then Return ""
        Try
            Return CStr(CallByName(target, name, CallType.Get))
        Catch
            Return ""
        End Try
    End Function
End Module
