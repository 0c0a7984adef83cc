Imports System.Runtime.InteropServices

''' <summary>
''' Hosts MACE: LaunchAceDocked starts ace.exe and docks its main window into this form.
''' </summary>
Friend Class MUSHTest

    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function SetParent(hWndChild As IntPtr, hWndNewParent As IntPtr) As IntPtr
    End Function

    Public Sub LaunchAceDocked(acePath As String)
        If Not IO.File.Exists(acePath) Then Throw New IO.FileNotFoundException("ace.exe was not found.", acePath)

        Dim p As Process = Process.Start(acePath)

        ' Waits at most 10 s for the program's main window.
        Dim sw = Stopwatch.StartNew()
        Do While p.MainWindowHandle = IntPtr.Zero AndAlso Not p.HasExited AndAlso sw.ElapsedMilliseconds < 10000
            Threading.Thread.Sleep(100)
            p.Refresh()
        Loop

        If p.MainWindowHandle <> IntPtr.Zero Then SetParent(p.MainWindowHandle, Me.Handle)
    End Sub

End Class
