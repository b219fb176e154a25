Namespace CRCnxMgr80

    ''' <summary>
    ''' Opens the database of a version from its connection record (CRCfgMgr80: Bin\HSeg80.cnx),
    ''' asking for it in a dialog when there is none or it fails, and prepares the session for the
    ''' database class (Oracle: day-first dates; PostgreSQL: DateStyle European).
    ''' </summary>
    Public Class CRGerenciadorConexao

        Private mRegConexao As CRCfgMgr80.CRRegConexao
        Private mConexao As ADODB.Connection

        Public Property CR_Versao As String = ""

        Public ReadOnly Property CR_BDRegConexao As CRCfgMgr80.CRRegConexao
            Get
                Return mRegConexao
            End Get
        End Property

        Public ReadOnly Property CR_BDConexao As ADODB.Connection
            Get
                Return mConexao
            End Get
        End Property

        Public ReadOnly Property CR_BDCnxString As String
            Get
                If mRegConexao Is Nothing Then Return ""
                Return mRegConexao.StrConexao
            End Get
        End Property

        ''' <summary>
        ''' Opens the registered connection. When there is no record, or the database refuses it,
        ''' the connection dialog asks for one (prefilled) until it opens or is cancelled, unless
        ''' pSilencioso. pModo, pOpcao and pFlag are accepted as the callers pass them.
        ''' Returns False (CR_BDRegConexao Nothing) when cancelled or refused.
        ''' </summary>
        Public Function CR_AbreConexao(ByVal pModo As Short, ByVal pSilencioso As Boolean, Optional ByVal pOpcao As Object = Nothing, Optional ByVal pFlag As Boolean = False) As Boolean
            Dim oReg As CRCfgMgr80.CRRegConexao = CRCfgMgr80.CRGerenciadorConfiguracao.LeRegConexao(CR_Versao)
            Dim sErro As String = ""
            mRegConexao = Nothing
            mConexao = Nothing

            If oReg IsNot Nothing AndAlso Abre(oReg, sErro) Then Return True
            If pSilencioso Then Return False

            If oReg Is Nothing Then oReg = New CRCfgMgr80.CRRegConexao
            Do
                Using f As New FrmConexao
                    f.txFonte.Text = oReg.FonteDados
                    f.cbTipo.SelectedIndex = If(oReg.TipoBD >= 0 AndAlso oReg.TipoBD <= 4, oReg.TipoBD, 3)
                    f.txUser.Text = oReg.UserID
                    f.txSenha.Text = oReg.UserPWD
                    f.lblMsg.Text = sErro
                    If f.ShowDialog() <> DialogResult.OK Then Return False
                    oReg = New CRCfgMgr80.CRRegConexao With {.FonteDados = Trim(f.txFonte.Text), .TipoBD = CShort(f.cbTipo.SelectedIndex),
                                                             .UserID = Trim(f.txUser.Text), .UserPWD = f.txSenha.Text}
                End Using
            Loop Until Abre(oReg, sErro)
            Return True
        End Function

        ''' <summary>Opens the database of a record and prepares the session for its class; the reason in pErro when it fails.</summary>
        Private Function Abre(ByVal pReg As CRCfgMgr80.CRRegConexao, ByRef pErro As String) As Boolean
            Try
                Dim oCnx As New ADODB.Connection
                oCnx.ConnectionTimeout = 300
                oCnx.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                oCnx.Open(pReg.StrConexao, "", "", ADODB.ConnectOptionEnum.adConnectUnspecified)
                Select Case pReg.TipoBD
                    Case 1 : oCnx.Execute("ALTER SESSION SET NLS_DATE_FORMAT='DD/MM/YYYY'")
                    Case 3 : oCnx.Execute("SET DateStyle='European'")
                End Select
                mConexao = oCnx
                mRegConexao = pReg
                CRSql80.modSisAppManager.CR_ClasseBD = pReg.TipoBD
                Return True
            Catch ex As Exception
                pErro = "Não foi possível abrir '" & pReg.FonteDados & "': " & ex.Message
                Return False
            End Try
        End Function

    End Class

End Namespace
