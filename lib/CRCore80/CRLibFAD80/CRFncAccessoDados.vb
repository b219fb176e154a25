Namespace CRLibFAD80

    ''' <summary>
    ''' Reads module options (SIS_OPCAO_MODULO: NroModulo, NroOpcao, Conteudo) and the global,
    ''' company and branch parameters (PARAMETRO_GLOBAL, PARAMETRO_EMPRESA, PARAMETRO_FILIAL).
    ''' A failure leaves its code and text in CR_CodErro / CR_MsgErro / CR_OndeOcorreu.
    ''' </summary>
    Public Class CRFncAccessoDados

        Private mStrConexao As String = ""

        Public Property CR_ClasseBD As Short
            Get
                Return CRSql80.modSisAppManager.CR_ClasseBD
            End Get
            Set(ByVal value As Short)
                CRSql80.modSisAppManager.CR_ClasseBD = value
            End Set
        End Property

        Public Property CR_StrConexao As String
            Get
                Return mStrConexao
            End Get
            Set(ByVal value As String)
                mStrConexao = value
                If CRSql80.modSisAppManager.CR_StrConexao = "" Then CRSql80.modSisAppManager.CR_StrConexao = value
            End Set
        End Property

        Public ReadOnly Property CR_CodErro As Integer
        Public ReadOnly Property CR_MsgErro As String = ""
        Public ReadOnly Property CR_OndeOcorreu As String = ""
        Public ReadOnly Property CR_TipoErro As Short

        Private Sub Falha(ByVal pOnde As String)
            _CR_CodErro = Err.Number
            _CR_MsgErro = Err.Description
            _CR_OndeOcorreu = "CRFncAccessoDados." & pOnde
            _CR_TipoErro = 0
        End Sub

        Private Function Valor(ByVal pSQL As String, ByVal ParamArray pValores As Object()) As Object
            Return modAcessoDados.Valor(modAcessoDados.Conexao(mStrConexao), pSQL, pValores)
        End Function

        ''' <summary>Option pOpcao of module pModulo into pValor ("" when not set); False on a database error.</summary>
        Public Function CR_fGetOpcaoModulo(ByVal pModulo As Short, ByVal pOpcao As Short, ByRef pValor As String) As Boolean
            pValor = ""
            Try
                pValor = "" & If(Valor("SELECT Conteudo FROM SIS_OPCAO_MODULO WHERE NroModulo = ? AND NroOpcao = ?", CInt(pModulo), CInt(pOpcao)), "")
                Return True
            Catch ex As Exception
                Falha("CR_fGetOpcaoModulo")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Parameter pNroParam into pValor ("" when not set): pNivel 0 global, 1 of company
        ''' pCodEmp, 2 of branch pFilial of pCodEmp. False on a database error.
        ''' </summary>
        Public Function CR_fGetParamGEF(ByVal pNivel As Short, ByVal pCodEmp As String, ByVal pFilial As Short, ByVal pNroParam As Short, ByRef pValor As String) As Boolean
            pValor = ""
            Try
                Dim v As Object
                Select Case pNivel
                    Case 0
                        v = Valor("SELECT parGloConteudoParam FROM PARAMETRO_GLOBAL WHERE parGloNroSequencial = ?", CInt(pNroParam))
                    Case 1
                        v = Valor("SELECT parEmpConteudoParam FROM PARAMETRO_EMPRESA WHERE parEmpCodEmpresa = ? AND parEmpNroSequencial = ?", "" & pCodEmp, CInt(pNroParam))
                    Case Else
                        v = Valor("SELECT parFilConteudoParam FROM PARAMETRO_FILIAL WHERE parFilCodEmpresa = ? AND parFilNroFilial = ? AND parFilNroSequencial = ?", "" & pCodEmp, CInt(pFilial), CInt(pNroParam))
                End Select
                pValor = "" & If(IsDBNull(v), "", v)
                Return True
            Catch ex As Exception
                Falha("CR_fGetParamGEF")
                Return False
            End Try
        End Function

        ''' <summary>System parameter of a level (crEnumFAD_TipoGEF) — the branch level for the additional parameters.</summary>
        Public Function CR_fGetParametrosSistema(ByVal pTipo As crEnumFAD_TipoGEF, ByVal pCodEmp As String, ByVal pFilial As Short, ByVal pNroParam As Short, ByRef pValor As String) As Boolean
            Return CR_fGetParamGEF(CShort(pTipo), pCodEmp, pFilial, pNroParam, pValor)
        End Function

        ''' <summary>
        ''' Places the range pValorIni..pValorFim in range table pCodTabela (TABELA_FAIXA: tfxCodTabela,
        ''' tfxDtVigencia, tfxLimInferior, tfxLimSuperior, tfxValor) in force at pDtVigencia, and gives
        ''' the value of that range in pVariacao. False (CR_CodErro 45) when no range holds it.
        ''' pModo is 0 in every caller.
        ''' </summary>
        Public Function CR_fEnquadraValor(ByVal pValorIni As Double, ByVal pValorFim As Double, ByVal pModo As Short, ByVal pDtVigencia As Object, ByVal pCodTabela As String, ByRef pVariacao As Double) As Boolean
            Try
                Dim dVig As Date? = CRLib80.CRBiblioteca.LeData(pDtVigencia)
                Dim v As Object = Valor("SELECT tfxValor FROM TABELA_FAIXA WHERE tfxCodTabela = ? AND tfxLimInferior <= ? AND tfxLimSuperior >= ?" &
                                        " AND tfxDtVigencia = (SELECT MAX(tfxDtVigencia) FROM TABELA_FAIXA WHERE tfxCodTabela = ? AND tfxDtVigencia <= ?)",
                                        "" & pCodTabela, pValorIni, pValorFim, "" & pCodTabela, If(dVig, Today))
                If v Is Nothing OrElse IsDBNull(v) Then
                    _CR_CodErro = 45
                    _CR_MsgErro = "Valor " & pValorIni & " não enquadrado na tabela de faixas " & pCodTabela & "."
                    _CR_OndeOcorreu = "CRFncAccessoDados.CR_fEnquadraValor"
                    _CR_TipoErro = 1
                    Return False
                End If
                pVariacao = CDbl(v)
                Return True
            Catch ex As Exception
                Falha("CR_fEnquadraValor")
                Return False
            End Try
        End Function

    End Class

End Namespace
