Namespace CRCadPes80

    ''' <summary>
    ''' Personnel record reader of the main window (oCadPes): connected once at the start
    ''' with the database class and connection string of the program.
    ''' </summary>
    Public Class CRCadastroDePessoal

        Private mConexao As ADODB.Connection

        Public Property CR_iDBClasse As Short
        Public Property CR_iDBConectStr As String = ""

        ''' <summary>Opens the connection named by CR_iDBConectStr; False when it cannot be opened.</summary>
        Public Function CR_Conecta() As Boolean
            Try
                mConexao = CRLibFAD80.modAcessoDados.Conexao(CR_iDBConectStr)
                Return True
            Catch ex As Exception
                mConexao = Nothing
                Return False
            End Try
        End Function

    End Class

End Namespace
