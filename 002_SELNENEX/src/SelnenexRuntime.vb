''' <summary>
''' The SELNENEX.* script functions and commands; the logic stands in Form3Agent's region
''' "SELNENEX runtime functions".
''' </summary>
Public Module SelnenexRuntime
    Public Function TryHandleCommandLine(line As String) As Boolean
        Return Form3Agent.TryHandleSelnenexCommandLine(line)
    End Function

    Public Function ExpandFunctions(text As String, a2 As Object, a3 As Object, actor As Object) As String
        Return Form3Agent.ExpandSelnenexFunctions(text)
    End Function
End Module
