' Passes the Line property to SelnenexRuntime.TryHandleCommandLine, discards any result, and then
' returns True from Start.
Imports System.ComponentModel

Public Class SelnenexCommand
    Inherits ScriptCommand

    <Category("Parameters")> _
    Public Property Line As String

    Public Overrides Function Start(stage As ActorStage, engine As ScriptEngine) As Boolean
        'Could fail silently
        SelnenexRuntime.TryHandleCommandLine(Me.Line)
        Return True
    End Function

End Class
