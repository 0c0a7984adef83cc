Imports System.Media

''' <summary>
''' ScreenEffect.Tint(color, alpha, ms) and ScreenEffect.ClearTint(): one tint window over the
''' primary screen at a time. DurationMs 0 keeps it until ClearTint.
''' </summary>
Public Class ScreenTintCommand
    Inherits ScriptCommand

    ''' <summary>
    ''' Shared by every instance, so each new Tint or ClearTint closes the window left by any
    ''' earlier command.
    ''' </summary>
    Private Shared _current As ScreenTintWindow

    Public Property ColorText As String
    Public Property Alpha As Integer
    Public Property DurationMs As Integer
    Public Property ClearOnly As Boolean

    Public Overrides Function Start(stage As ActorStage, engine As ScriptEngine) As Boolean
        ' Closing first keeps tints from stacking; ClearOnly then returns with nothing shown.
        If _current IsNot Nothing Then _current.Close()
        _current = Nothing
        If ClearOnly Then Return True

        Dim w As New ScreenTintWindow(ColorText, Alpha)
        _current = w
        w.Show()
        ' With DurationMs 0 or below no timer is made, and the window stays until the next Start
        ' closes it.
        If DurationMs > 0 Then
            Dim t As New Timer() With {.Interval = DurationMs}
            AddHandler t.Tick, Sub()
                                   t.Dispose()
                                   w.Close()
                                   ' A tint of 1000 ms replaced after 500 ms still has its timer
                                   ' fire; this check leaves _current pointing at the newer
                                   ' window.
                                   If _current Is w Then _current = Nothing
                               End Sub
            t.Start()
        End If
        Return True
    End Function
End Class

''' <summary>SoundEffect.Play("file.wav"): plays the file without waiting.</summary>
Public Class SoundEffectCommand
    Inherits ScriptCommand

    Public Property FilePath As String

    Public Overrides Function Start(stage As ActorStage, engine As ScriptEngine) As Boolean
        ' The exception reaches ScriptEngine's Timer_Tick, which stops the script and shows the
        ' message.
        If Not IO.File.Exists(FilePath) Then Throw New IO.FileNotFoundException("Sound file was not found: " & FilePath, FilePath)
        Using player As New SoundPlayer(FilePath)
            player.Play()
        End Using
        ' No wait is registered, so the engine's loop starts the next command in the same tick.
        Return True
    End Function
End Class
