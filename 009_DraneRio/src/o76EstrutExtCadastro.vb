Option Strict Off
Option Explicit On

''' <summary>
''' The user-defined fields of the person register (values in CAMPO_USUARIO, one row per person
''' and field number). BuscaValorCmpUsr reads one field's text, integer and decimal values.
''' </summary>
Friend Class o76EstrutExtCadastro
    Inherits o76DadosSet

    Public Property VcuString As String = ""
    Public Property VcuValorInt As Double
    Public Property VcuValorDbl As Double

    ''' <summary>
    ''' True when the person has a value for the field; the Vcu* properties then hold it. False (and
    ''' the Vcu* properties blank) when not, or when the read fails.
    ''' </summary>
    Public Function BuscaValorCmpUsr(ByVal pCodPessoa As Integer, ByVal pNroCampo As Short) As Boolean
        VcuString = ""
        VcuValorInt = 0
        VcuValorDbl = 0
        AbreSet("BuscaValorCmpUsr", "SELECT * FROM CAMPO_USUARIO WHERE cusCodPessoa = ? AND cusUsuNroSeql = ?", pCodPessoa, CInt(pNroCampo))
        BuscaValorCmpUsr = (mRetorno = 0)
    End Function

    Protected Overrides Sub sMoveDados()
        VcuString = Trim(Txt("cusString"))
        VcuValorInt = Num("cusValorInt")
        VcuValorDbl = Num("cusValorDbl")
    End Sub

End Class
