Option Strict Off
Option Explicit On

Partial Friend Class o77ESOS1050Horario

    ''' <summary>Loads the row the set stands on into the properties again (Retorno 1 when none).</summary>
    Public Sub LeSet()
        If mDset Is Nothing OrElse mDset.EOF Then
            mRetorno = RTErro.CR_VAZIO
            Exit Sub
        End If
        sMoveDados()
    End Sub

End Class
