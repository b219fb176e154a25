'===================================================================================================
' STAND-IN. The licence manager of the original is a server-side check that cannot be had here.
' This stand-in ALWAYS REFUSES: CR_VerificaLicenca answers False for every module and key, and no
' setting, file or key makes it answer otherwise. Only the seat release of a logout
' (LogOutEstacao) is done, on the ESTACAO_TRABALHO row of the station.
'===================================================================================================
Namespace CRLicMgr80

    ''' <summary>Licence manager stand-in (CR77Lib.oLicMgr): refuses every licence.</summary>
    Public Class CRLCM

        Public Const MSG_RECUSA As String = "Licença de uso não verificada: o servidor de licenças não está disponível."

        Private mConexao As ADODB.Connection

        Public Property CR_BDClasse As Short

        ''' <summary>Connection of the manager (the caller opens it with SetaConexao when it is Nothing or closed).</summary>
        Public Property CR_BDConexao As ADODB.Connection
            Get
                Return mConexao
            End Get
            Set(ByVal value As ADODB.Connection)
                mConexao = value
            End Set
        End Property

        ''' <summary>Text of the last refusal.</summary>
        Public ReadOnly Property CR_MsgErro As String = MSG_RECUSA

        ''' <summary>Licence of module pNroModulo with key pChave: always refused (False).</summary>
        Public Function CR_VerificaLicenca(ByVal pNroModulo As Short, ByVal pChave As Integer) As Boolean
            _CR_MsgErro = MSG_RECUSA
            Return False
        End Function

        ''' <summary>Frees the station seat pNroEstacao at logout.</summary>
        Public Sub LogOutEstacao(ByVal pNroEstacao As Short)
            If mConexao Is Nothing Then Exit Sub
            CRLibFAD80.modAcessoDados.Executa(mConexao, "UPDATE ESTACAO_TRABALHO SET etbLogin = 0, etbLogout = -1 WHERE etbNroEstacao = ?", CInt(pNroEstacao))
        End Sub

    End Class

End Namespace
