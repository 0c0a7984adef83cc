Imports System.IO

''' <summary>
''' SELNENEX ACS Installer: copies the .acs file it is given (the first argument, as the Agent
''' Properties Viewer's Install button passes it) into the Agent characters folder and says so.
''' </summary>
Public Module Program

    ' The characters folder, written as Form3Agent reads it.
    Private ReadOnly CharsDir As String = Path.Combine("C:\Windows\msagent", "chars")

    <STAThread>
    Public Sub Main(args As String())
        Try
            Dim installedPath As String = InstallCharacter(args(0))
            MessageBox.Show("The character " & Path.GetFileName(installedPath) & " was installed to " & CharsDir & ".",
                            "SELNENEX ACS Installer", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("The character could not be installed: " & ex.Message,
                            "SELNENEX ACS Installer", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>Copies acsPath into the characters folder, replacing a file of the same name, and returns the new path.</summary>
    Public Function InstallCharacter(acsPath As String) As String
        Directory.CreateDirectory(CharsDir)
        Dim target As String = Path.Combine(CharsDir, Path.GetFileName(acsPath))
        File.Copy(acsPath, target, True)
        Return target
    End Function

End Module
