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
End Module
