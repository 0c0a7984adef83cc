''' <summary>
''' Finds the first open form that is an MDI container and, by reflection, calls its public
''' parameterless HideAllCurrentCharNoStop method if that method exists. Exceptions are swallowed,
''' and Start returns True on every path.
''' </summary>
Public Class SELNENEXHideAllCurrentCharCommand
    Inherits ScriptCommand

    Public Overrides Function Start(stage As ActorStage, engine As ScriptEngine) As Boolean
        Try
            Dim owner As Form = Nothing
            For Each openForm As Form In Application.OpenForms
                If openForm.IsMdiContainer Then
                    owner = openForm
                    Exit For
                End If
            Next

            If owner IsNot Nothing Then
                Dim m = owner.GetType().GetMethod("HideAllCurrentCharNoStop")
                If m IsNot Nothing Then
                    m.Invoke(owner, Nothing)
                End If
            End If
        Catch
        End Try
        Return True
    End Function
End Class
