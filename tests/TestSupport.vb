<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Helpers shared by the tests: every wait is bounded.
Public Module TestSupport

    ''' <summary>Pumps the UI thread's messages until the condition holds or the time is up.</summary>
    Public Function PumpUntil(condition As Func(Of Boolean), timeoutMs As Integer) As Boolean
        Dim sw = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(10)
        Loop While sw.ElapsedMilliseconds < timeoutMs
        Return condition()
    End Function

    Public Function NewTempFolder() As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "selnenex-test-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function
End Module

Public Module DialogGuard

    ''' <summary>
    ''' Runs the action while any modal dialog that opens (a message box) is closed at once, so a
    ''' test fails instead of hanging; each is answered with the given result. Returns the captions
    ''' of the dialogs it closed.
    ''' </summary>
    Public Function ClosingDialogs(action As Action, Optional answer As DialogResult = DialogResult.Cancel) As List(Of String)
        Dim closed As New List(Of String)
        Using t As New Timer() With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                       closed.Add(f.Text)
                                       f.DialogResult = answer
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return closed
    End Function
End Module
