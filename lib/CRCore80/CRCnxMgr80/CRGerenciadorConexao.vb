Namespace CRCnxMgr80

    ''' <summary>
    ''' Opens the database of a version from its connection record (CRCfgMgr80: Bin\HSeg80.cnx),
    ''' asking for it in a dialog unless silent, and prepares the session for the database
    ''' class (Oracle: day-first dates; PostgreSQL: DateStyle European).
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
        ''' Opens the connection. pSilencioso: use the stored record without asking and without
        ''' messages. pModo, pOpcao and pFlag are accepted as the callers pass them.
        ''' Returns False (CR_BDRegConexao Nothing) when cancelled or when the database refuses.
        ''' </summary>
        Public Function CR_AbreConexao(ByVal pModo As Short, ByVal pSilencioso As Boolean, Optional ByVal pOpcao As Object = Nothing, Optional ByVal pFlag As Boolean = False) As Boolean
            Dim oReg As CRCfgMgr80.CRRegConexao = CRCfgMgr80.CRGerenciadorConfiguracao.LeRegConexao(CR_Versao)
            mRegConexao = Nothing
            mConexao = Nothing

            If Not pSilencioso Then
                If oReg Is Nothing Then oReg = New CRCfgMgr80.CRRegConexao
                Using f As New FrmConexao
                    f.txFonte.Text = oReg.FonteDados
                    f.cbTipo.SelectedIndex = If(oReg.TipoBD >= 0 AndAlso oReg.TipoBD <= 4, oReg.TipoBD, 3)
                    f.txUser.Text = oReg.UserID
                    f.txSenha.Text = oReg.UserPWD
                    If f.ShowDialog() <> DialogResult.OK Then Return False
                    oReg = New CRCfgMgr80.CRRegConexao With {.FonteDados = Trim(f.txFonte.Text), .TipoBD = CShort(f.cbTipo.SelectedIndex),
                                                             .UserID = Trim(f.txUser.Text), .UserPWD = f.txSenha.Text}
                End Using
            ElseIf oReg Is Nothing Then
                Return False
            End If

            Try
                Dim oCnx As New ADODB.Connection
                oCnx.ConnectionTimeout = 300
                oCnx.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                oCnx.Open(oReg.StrConexao, "", "", ADODB.ConnectOptionEnum.adConnectUnspecified)
                Select Case oReg.TipoBD
                    Case 1 : oCnx.Execute("ALTER SESSION SET NLS_DATE_FORMAT='DD/MM/YYYY'")
                    Case 3 : oCnx.Execute("SET DateStyle='European'")
                End Select
                mConexao = oCnx
                mRegConexao = oReg
                CRSql80.modSisAppManager.CR_ClasseBD = oReg.TipoBD
                Return True
            Catch ex As Exception
                If Not pSilencioso Then
                    MsgBox("Não foi possível abrir a conexão com '" & oReg.FonteDados & "'." & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Conexão")
                End If
                Return False
            End Try
        End Function

    End Class

End Namespace
