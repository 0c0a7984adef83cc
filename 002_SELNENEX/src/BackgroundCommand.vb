' Carries out a background script command by launching CylaLia.exe from the application folder. It
' passes a switch built from CommandType and Value. Start returns True on every path, including a
' missing exe, an unknown command and a failed launch, and it never waits for the launched
' process.
Imports System.IO

Public Class BackgroundCommand
    Inherits ScriptCommand

    Public Property CommandType As String = ""
    Public Property Value As String = ""

    Public Overrides Function Start(stage As ActorStage, engine As ScriptEngine) As Boolean
        Try
            Dim exePath As String = IO.Path.Combine(Application.StartupPath, "CylaLia.exe")

            If Not File.Exists(exePath) Then
                MessageBox.Show(
                    "CylaLia.exe was not found here:" & Environment.NewLine & exePath,
                    "Effects EXE Not Found",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning
                )
                Return True
            End If

            Dim commandLine As String = ""

            ' The match ignores case, e.g. CommandType "Color" with Value "#FF0000" gives
            ' -backgroundcolor "#FF0000".
            Select Case CommandType.ToLowerInvariant()
                Case "color"
                    commandLine = "-backgroundcolor " & QuoteArg(Value)
                Case "image"
                    commandLine = "-backgroundimage " & QuoteArg(Value)
                Case "clear"
                    commandLine = "-clearbackground"
                Case Else
                    MessageBox.Show(
                        "Unknown background command: " & CommandType,
                        "Background Error",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Warning
                    )
                    Return True
            End Select

            Dim psi As New ProcessStartInfo With {
            .FileName = exePath,
            .Arguments = commandLine,
            .UseShellExecute = True
        }

            ' Process.Start can return Nothing, hence the ?.; the Process object is disposed at
            ' once without waiting for the exe.
            Process.Start(psi)?.Dispose()

        Catch ex As Exception
            MessageBox.Show(
                "Failed to launch background effect:" & Environment.NewLine & ex.Message,
                "Background Error",
                MessageBoxButtons.OK,
                MessageBoxIcon.Error
            )
        End Try

        Return True
    End Function

    Private Shared Function QuoteArg(value As String) As String
        If value Is Nothing Then value = ""
        ' Embedded quotes become \" for command-line parsing, e.g. a"b becomes "a\"b".
        Return """" & value.Replace("""", "\""") & """"
    End Function
End Class
