Option Strict Off
Option Explicit On
Imports ADODB
Imports VBLibrary
Partial Friend Class o77CRLib
	
	''' <summary>
	''' Returns the trimmed parameter content. A missing row, a Null value or an error all return
	''' "".
	''' </summary>
	Public Function CR_fPesqPrGrp(ByVal pCodGRPS As Short, ByVal pNroPar As Short) As String
        Dim sSql As String = ""

        On Error GoTo L1

        sSql = "SELECT * FROM PARAMETRO_GRPS "
        sSql = sSql & " WHERE parGrpCodEmpresa = '" & Replace(mvarCodEmpresa, "'", "''") & "'"
        sSql = sSql & " AND parGrpCodGrps = " & Val(pCodGRPS)
        sSql = sSql & " AND parGrpNroSequencial= " & pNroPar

        Dim ssqlWK As Recordset
        ssqlWK = HSIS.BDConexao.Execute(sSql, , 0)

        If ssqlWK.EOF = False Then
            CR_fPesqPrGrp = Trim("" & ssqlWK.Fields("parGrpConteudoParametro").Value)
        Else
            CR_fPesqPrGrp = ""
        End If

L0:
        If ssqlWK Is Nothing = False Then
            ssqlWK.Close()
        End If
        ssqlWK = Nothing
        Exit Function

L1:
        CR_fPesqPrGrp = ""
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Parâmetro de Grps")
        Resume L0

    End Function
	
	Public Function CR_fPessoaComFerias(ByVal pCPess As Integer, ByVal pDataInicio As Object, ByVal pDataTermino As Object, ByVal pDataPerAqs As Object, ByVal pNroPeriodo As Short) As Boolean
		'Descrição    : Verifica se a Pessoa está de férias por outra competência com mesma data de usufruição
		'Parâmetro(s)  :  CodPessoa, Data Inicio, Data Fim, Data PerAqs, Nro Periodo
        Dim sSql As String = ""


        On Error GoTo L1

        'Considera também os períodos em que é possível a concessão das férias proporcionais
        'Atende tb a rescisão - sem aviso
        sSql = "SELECT prfCodPessoa FROM PROGRAMACAO_FERIAS WHERE "
        sSql = sSql & " prfCodPessoa=" & pCPess
        sSql = sSql & " AND prfInicUsofruicao <=" & CR77Lib.oLib.CR_FormatData(pDataTermino, mvarTipoBanco)
        sSql = sSql & " AND prfFimUsofruicao >=" & CR77Lib.oLib.CR_FormatData(pDataInicio, mvarTipoBanco)
        sSql = sSql & " AND (prfInicPerAquisitivo <>" & CR77Lib.oLib.CR_FormatData(pDataPerAqs, mvarTipoBanco)
        sSql = sSql & " OR (prfInicPerAquisitivo =" & CR77Lib.oLib.CR_FormatData(pDataPerAqs, mvarTipoBanco)
        sSql = sSql & " AND prfNroPeriodoGozo <>" & pNroPeriodo & "))"

        Dim ssqlWK As Recordset
        ssqlWK = HSIS.BDConexao.Execute(sSql, , 0)

        If ssqlWK.EOF = True Then
            CR_fPessoaComFerias = False
        Else
            CR_fPessoaComFerias = True 'Pessoa está de férias por outra competência com mesma data de usufruição
        End If

L0:
        If ssqlWK Is Nothing = False Then
            ssqlWK.Close()
        End If
        ssqlWK = Nothing
        Exit Function

L1:
        'Rotina de Erro
        CR_fPessoaComFerias = False
        Resume L0

    End Function
	
    Public Function CR_f77BuscaPAqsProgFer(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pDataInicio As Object, ByVal pDataTermino As Object, ByRef pDtIniPerAqs As Object, ByRef pDtFimPerAqs As Object) As Boolean
        'Descrição    : Traz o início do período aquisitivo de acordo com a programação de férias do FP
        '             : Ressalta-se que as datas de usufruição são as mesmas da Programação de Férias
        'Parâmetro(s) : Cód Pessoa, Competência, Data Início e Data Fim da programação de férias
        'Variável Retorno: Início e fim do Período Aquisitivo
        '             : True - encontrou período aquisitivo
        '             : Falso - não encontrou período aquisitivo
        Dim sSql As String = ""
        On Error GoTo L1

        ' The outputs are cleared first so the caller gets empty values when nothing is found or
        ' an error occurs.
        pDtIniPerAqs = ""
        pDtFimPerAqs = ""
        sSql = "SELECT * FROM PROGRAMACAO_FERIAS WHERE "
        sSql = sSql & " prfCodPessoa=" & pCodPessoa
        sSql = sSql & " AND prfCompetFerias =" & pCompet
        sSql = sSql & " AND prfInicUsofruicao =" & CR77Lib.oLib.CR_FormatData(pDataInicio, mvarTipoBanco)
        sSql = sSql & " AND prfFimUsofruicao =" & CR77Lib.oLib.CR_FormatData(pDataTermino, mvarTipoBanco)

        Dim ssqlWK As Recordset
        ssqlWK = HSIS.BDConexao.Execute(sSql, , 0)

        If ssqlWK.EOF = True Then
            CR_f77BuscaPAqsProgFer = False
        Else
            CR_f77BuscaPAqsProgFer = True
            pDtIniPerAqs = ssqlWK.Fields("prfInicPerAquisitivo").Value
            pDtFimPerAqs = ssqlWK.Fields("prfFimPerAquisitivo").Value
        End If

L0:
        If ssqlWK Is Nothing = False Then
            ssqlWK.Close()
        End If
        ssqlWK = Nothing
        Exit Function

L1:
        'Rotina de Erro
        CR_f77BuscaPAqsProgFer = False
        Resume L0
    End Function
	
    Public Function CR_f77BuscaPAqsSelResc(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByRef pDtIniPerAqs As Object, ByRef pNroAvosVenc As Short, ByRef pNroAvosprop As Short) As Boolean
        'Descrição    : Traz o início do período aquisitivo de acordo com a programação de férias vencidas(ou seja, não gozadas)
        'Parâmetro(s) : Cód Pessoa, Competência
        'Variável Retorno: Início do Período Aquisitivo e nro de avos(vencido e proporcional)
        '             : True - encontrou período aquisitivo
        '             : Falso - não encontrou período aquisitivo
        Dim sSql As String = ""
        On Error GoTo L1

        ' The outputs are cleared first so the caller gets empty dates and zero avos when nothing
        ' is found or an error occurs.
        pDtIniPerAqs = ""
        pNroAvosVenc = 0
        pNroAvosprop = 0
        sSql = "SELECT * FROM SELECAO_RESCISAO WHERE"
        sSql = sSql & " rscCodPessoa=" & pCodPessoa
        sSql = sSql & " AND rscCompetRescisao =" & pCompet


        Dim ssqlWK As Recordset
        ssqlWK = HSIS.BDConexao.Execute(sSql, , 0)

        If ssqlWK.EOF = True Then
            CR_f77BuscaPAqsSelResc = False
        Else
            CR_f77BuscaPAqsSelResc = True
            ' If several selections match, only the first row is used.
            pDtIniPerAqs = ssqlWK.Fields("rscDtInicPerAquisitivo").Value
            pNroAvosVenc = ssqlWK.Fields("rscAvosFeriasVenc").Value
            pNroAvosprop = ssqlWK.Fields("rscAvosFeriasProp").Value
        End If

L0:
        If ssqlWK Is Nothing = False Then
            ssqlWK.Close()
        End If
        ssqlWK = Nothing
        Exit Function

L1:
        'Rotina de Erro
        CR_f77BuscaPAqsSelResc = False
        Resume L0
    End Function
	''' <summary>
	''' pTpBusca 1 checks vacation programming only. Any other value checks termination and the
	''' termination selection.
	''' </summary>
	Public Function CR_fPessoaComFeriasRescisao(ByVal pCPess As Integer, ByRef pTpBusca As Short, ByRef pDataInicio As Object, ByRef pDataTermino As Object) As Boolean
		'Descrição    : Verifica se a Pessoa está de férias e se está rescindido.
		'Parâmetro(s) : Código da Pessoa, Tipo de Busca, Data Inicio, Data Termino
        Dim sSql As String = ""
		Dim ssqlWK As Recordset
		On Error GoTo L2
		
		'Tipo Busca = 1 - Testa a Programação de férias
		'Tipo Busca = 2 - Testa a Programação de férias, verifica se está rescindido e a Seleção de Rescisão
		
		If pTpBusca = 1 Then
            sSql = "SELECT prfCodPessoa FROM PROGRAMACAO_FERIAS WHERE "
            sSql = sSql & " prfCodPessoa=" & pCPess
            sSql = sSql & " AND prfInicUsofruicao <=" & CR77Lib.oLib.CR_FormatData(pDataTermino, mvarTipoBanco)
            sSql = sSql & " AND prfFimUsofruicao >=" & CR77Lib.oLib.CR_FormatData(pDataInicio, mvarTipoBanco)
            ssqlWK = HSIS.BDConexao.Execute(sSql, , 0)
            If ssqlWK.EOF = True Then
                
                CR_fPessoaComFeriasRescisao = False
            Else
                'Pessoa está programada de férias
                
                CR_fPessoaComFeriasRescisao = True
            End If
        Else
            'Verifica se está rescidido.
            sSql = "SELECT pffCodPessoa, pffDtRescisao FROM PESSOA_FIS_FUNC WHERE "
            sSql = sSql & " pffCodPessoa=" & pCPess
            ssqlWK = HSIS.BDConexao.Execute(sSql, , 0)
            
            'Verifica se a Pessoa já foi rescindida
            If ssqlWK.EOF = False Then
                ' A termination date is enough to return True, so the termination-selection check
                ' is skipped.
                If Not VB6VariantMethods.IsNull6(ssqlWK.Fields("pffDtRescisao").Value) Then
                    
                    CR_fPessoaComFeriasRescisao = True
                    GoTo L1
                Else
                    
                    CR_fPessoaComFeriasRescisao = False
                End If
            End If
            
            'Verifica se a Pessoa está dentro da Rescisão FP.
            
            ssqlWK.Close()
            ssqlWK = Nothing
            sSql = "SELECT rscCodPessoa FROM SELECAO_RESCISAO WHERE"
            sSql = sSql & " rscCodPessoa=" & pCPess
            
            ssqlWK = HSIS.BDConexao.Execute(sSql, , 0)
            If ssqlWK.EOF = True Then
                
                CR_fPessoaComFeriasRescisao = False
            Else
                
                CR_fPessoaComFeriasRescisao = True
            End If
        End If
		
L1: 
		If (ssqlWK Is Nothing) = False Then
			ssqlWK.Close()
		End If
		ssqlWK = Nothing
		Exit Function
		
L2: 
		' On error the person is reported as neither on vacation nor terminated.
		CR_fPessoaComFeriasRescisao = False
		Resume L1
		
	End Function
	
	''' <summary>
	''' Returns 0 when the leave is allowed. Returns 1 when a leave already exists for the same
	''' competence and no usage date was tested. Returns 2 when another premium leave ends within 30
	''' days before the usage start, and also on any error.
	''' </summary>
	Public Function CR_fLicPremioInferior30Dias(ByVal pModoEdicao As Short, ByVal pCPess As Integer, ByVal pCompet As Integer, ByVal pDataIniAqs As String, ByVal pDataIniUsu As String, ByVal pNroSeq As Short) As Short
		'Descrição    : Testa Lic. Prêmio a menos de 30 dias da atual data de usufruição.
		
		'Testes
		' -> Se Usufruição eh posterior a data teste entao é necessário lançamento separado. Caso tenha lançamento da Lic. Prêmio em outro processo para o periodo
		' -> para a pessoa corrente, neste caso, a resposta é NÃO.
        Dim sSql As String = ""
        Dim ssqlWK As Recordset
		Dim vAuxDataTeste As String = "" 'Variável que terá a data/teste
		Dim j As Short
        Dim mvetDatas() As String

		
		On Error GoTo L1
		
		'Pega o array de Datas de Período Aquisitivo
		If InStr(pDataIniAqs, ",") > 0 Then
			mvetDatas = VB6Methods.Split6(pDataIniAqs, ",", -1, CompareMethod.Binary)
		End If
		
		' With no valid usage date and no competence there is nothing to compare, so the leave is
		' allowed without querying.
		If (VB6Methods.IsDate6(pDataIniUsu) = False) And pCompet = 0 Then
            CR_fLicPremioInferior30Dias = 0
            Exit Function
        ElseIf VB6Methods.IsDate6(pDataIniUsu) Then
            ' The test date is 30 days before the usage start. For example, a start of 31 March
            ' gives a test date of 1 March.
            vAuxDataTeste = CStr(VB6VariantMethods.DateAdd6("d", -30, VB6Methods.CDate6(pDataIniUsu))) & ""
        End If
		
		'Verifica no FP a ocorrência de Lançamento de Licença Prêmio para o mesmo Período de Aquisição
        sSql = "SELECT plpCodPessoa, plpTipoLicenca FROM PROGRAMACAO_LIC_PREMIO WHERE "
        sSql = sSql & " plpCodPessoa=" & pCPess


        'Não considera lançamentos se existir Licença Prêmio a menos de 30 dias da atual data de usufruição
        If Trim(vAuxDataTeste) <> "" Then
            ' Any premium leave ending on or after the test date blocks the request. The record
            ' being edited is skipped: it is identified by the same competence and sequence
            ' number.
            sSql = sSql & " AND plpFimUsofruicao >= " & CR77Lib.oLib.CR_FormatData(VB6Methods.CDate6(vAuxDataTeste), mvarTipoBanco)
            sSql = sSql & " AND (plpCompetLP <> " & pCompet & " OR (plpCompetLP = " & pCompet
            sSql = sSql & " AND plpNroSeq <> " & pNroSeq & "))"
        Else
            'Apenas não deixa repetir o lançamento no mesmo período de aquisitivo
            sSql = sSql & " AND plpCompetLP = " & pCompet
        End If


        ' In mode 0 only leaves from other acquisition periods are counted. This holds whether one
        ' start date or a comma-separated list is given.
        If pModoEdicao = 0 Then
            If Trim(pDataIniAqs) <> "" And InStr(pDataIniAqs, ",") <= 0 Then
                sSql = sSql & " AND plpInicPerAquisitivo <> " & CR77Lib.oLib.CR_FormatData(VB6Methods.CDate6(pDataIniAqs), mvarTipoBanco)
            End If
            'Testa se há varios periodos aquisitivos
            If mvetDatas IsNot Nothing AndAlso VB6ArrayMethods.UBound6(mvetDatas, 1) > 0 Then
                For j = 0 To VB6ArrayMethods.UBound6(mvetDatas, 1)
                    sSql = sSql & " AND plpInicPerAquisitivo <> " & CR77Lib.oLib.CR_FormatData(VB6Methods.CDate6(mvetDatas(j)), mvarTipoBanco)
                Next
            End If
        End If

        ssqlWK = HSIS.BDConexao.Execute(sSql, , 0)
        CR_fLicPremioInferior30Dias = 0
        If ssqlWK.EOF = False Then
            ' Only the first returned row is checked. If its type is 11, the result stays 0.
            If ssqlWK.Fields("plpTipoLicenca").Value <> 11 Then
                'Achou com Lic. Mais de 30dias. Não permite
                If Trim(vAuxDataTeste) <> "" Then
                    
                    CR_fLicPremioInferior30Dias = 2
                Else
                    'Achou sem testar a data, não houve usufruto de Lic PRemio neste mesmo período de aquisitivo
                    CR_fLicPremioInferior30Dias = 1
                End If
            End If
        End If


L0:
        If ssqlWK Is Nothing = False Then
            ssqlWK.Close()
        End If
		
		ssqlWK = Nothing
		
		Exit Function
		
L1: 
		CR_fLicPremioInferior30Dias = 2
		
		'    Rotina de Erro
		Resume L0
	End Function
	
	Public Function CR_fPessoaComLicPremio(ByVal pModoEdicao As Short, ByVal pCPess As Integer, ByVal pDataIniAqs As Object, ByVal pDataIniUsu As Object, ByVal pDataFimUsu As Object) As Boolean
        Dim sSql As String = ""
        Dim ssqlWK As Recordset

		On Error GoTo L1

        ' A history record blocks the request only outside mode 0.
        CR_fPessoaComLicPremio = False
        sSql = "SELECT hlgCodPessoa FROM HIST_LIC_PREMIO_GOZO WHERE "
        sSql = sSql & " hlgCodPessoa=" & pCPess
        sSql = sSql & " AND hlgInicPerAquisitivo = " & CR77Lib.oLib.CR_FormatData(pDataIniAqs, mvarTipoBanco)
        ssqlWK = HSIS.BDConexao.Execute(sSql, , 0)
        If ssqlWK.EOF = False Then
            If pModoEdicao <> 0 Then
                
                CR_fPessoaComLicPremio = True
            End If
        End If

L0:
        If ssqlWK Is Nothing = False Then
            ssqlWK.Close()
        End If
        ssqlWK = Nothing
        Exit Function

L1:
        ' On error the request is treated as already having a premium leave.
        CR_fPessoaComLicPremio = True
        Resume L0
	End Function
	
	Public Function CR_fLimitePessoasComLPOuAfast(ByVal pCPess As Integer, ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pDataIniAqs As Object, ByVal pDataIniUsu As Object, ByVal pDataFimUsu As Object) As Boolean
		'Descrição    : Verifica se extrapolou o limite de 20% para Lic Premio ou Licença Médica
		'                  Esta verificação só é feita quando Lic Prêmio e Licença Médica e da mesma filial

        On Error GoTo L1

        Dim sSql As String = "SELECT COUNT(mteCodPessoa) AS TotReg "
        sSql = sSql & " FROM MATRICULA_EXTERNA "
        sSql = sSql & " WHERE "
        sSql = sSql & " mteCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        sSql = sSql & " AND mteNroFilial = " & pNroFilial
        sSql = sSql & " AND mteUltSituacao <> '3'"

        Dim ssqlWK As Recordset
        ssqlWK = HSIS.BDConexao.Execute(sSql, , 0)
        Dim nTotPessoaFilDest As Short
        ' Prefixing "0" turns a Null count into "0" and a count of 5 into "05". Both convert back
        ' to the plain number when assigned to the Short.
        nTotPessoaFilDest = 0 & ssqlWK.Fields("TotReg").Value

        ssqlWK.Close()
        ssqlWK = Nothing
        'Testar se existe Licença Médica
        sSql = "SELECT COUNT(hafCodPessoa) as TotReg "
        sSql = sSql & " FROM HIST_AFASTAMENTO WHERE "
        sSql = sSql & " hafCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        sSql = sSql & " AND hafNroFilial = " & pNroFilial
        sSql = sSql & " AND hafDataInicioAfast <= " & CR77Lib.oLib.CR_FormatData(pDataFimUsu, HSIS.BDClasse)
        sSql = sSql & " AND (hafDataRetorno >=" & CR77Lib.oLib.CR_FormatData(pDataIniUsu, HSIS.BDClasse)
        ' An absence with no return date is still open, so it overlaps any usage period that
        ' starts after it began.
        sSql = sSql & " OR hafDataRetorno is Null)"

        ssqlWK = HSIS.BDConexao.Execute(sSql, , 0)
        Dim nTotPessoaComLicMed As Short

        nTotPessoaComLicMed = 0 & ssqlWK.Fields("TotReg").Value


        ssqlWK.Close()
        ssqlWK = Nothing
        'Testar se existe Lic. Prêmio
        sSql = "SELECT COUNT(plpCodPessoa) as TotReg "
        sSql = sSql & " FROM PROGRAMACAO_LIC_PREMIO WHERE "
        ' Only this person's own premium leaves are added to the branch's medical-leave count. The
        ' acquisition period being scheduled is excluded so the leave does not count against
        ' itself.
        sSql = sSql & " plpCodPessoa=" & pCPess
        sSql = sSql & " AND plpInicUsofruicao <= " & CR77Lib.oLib.CR_FormatData(pDataFimUsu, mvarTipoBanco)
        sSql = sSql & " AND plpFimUsofruicao >= " & CR77Lib.oLib.CR_FormatData(pDataIniUsu, mvarTipoBanco)
        sSql = sSql & " AND plpCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        sSql = sSql & " AND plpNroFilial = " & pNroFilial
        sSql = sSql & " AND plpInicPerAquisitivo <> " & CR77Lib.oLib.CR_FormatData(pDataIniAqs, mvarTipoBanco)

        ssqlWK = HSIS.BDConexao.Execute(sSql, , 0)
        nTotPessoaComLicMed += ssqlWK.Fields("TotReg").Value

        nTotPessoaComLicMed = nTotPessoaComLicMed

        'Testa o limite de 20%
        If RoundUp(((nTotPessoaComLicMed * 100) / nTotPessoaFilDest)) >= 20 Then
            'Extrapolou os 20% permitidos
            CR_fLimitePessoasComLPOuAfast = True
        Else
            'Não extrapolou o limite
            CR_fLimitePessoasComLPOuAfast = False
        End If

L0:
        If ssqlWK Is Nothing = False Then
            ssqlWK.Close()
        End If
        ssqlWK = Nothing
        Exit Function

L1:
        ' Any error reports the cap as exceeded, so a failed check blocks the leave.
        CR_fLimitePessoasComLPOuAfast = True
        Resume L0

    End Function
	
	
	Public Function CR_fReajCampoUsu(ByRef pCodFilial As String, ByRef pCodcargo As String, ByRef pCodTipoSAl As String, ByRef pTpPess As String, ByRef pCodSind As String, ByRef pBooReajFaixa As Boolean, ByRef pCodEmpresa As String, ByRef pValorPerc As Double, ByRef pValorAgregar As Double, ByRef pNroSeq As Single) As Boolean
		'Descrição      : Reajusta campo usuário
        '                : Utilizada somente para reajuste de percentual XXXTMC ja que não tem atualizações para Regra Federal.
        Dim sSql As String = ""
        Dim sqlCampo As Recordset
		Dim sFrom As String = ""
		Dim sWhere As String = ""
		Dim dVariacao As Double
		
		
		On Error GoTo L4
		
		sSql = "SELECT cusCodPessoa, cusValorDbl"
		sFrom = " FROM MATRICULA_EXTERNA, CAMPO_USUARIO "
		sWhere = " WHERE "
        sWhere = sWhere & " mteCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
		sWhere = sWhere & " AND mteCodPessoa = cusCodPessoa"
		sWhere = sWhere & " AND cusUsuNroSeql = " & pNroSeq
        sWhere = sWhere & " AND mteUltSituacao <> '3'"

        ' PESSOA_FIS_FUNC is joined only when a position or union filter needs it. This keeps
        ' unfiltered runs from dropping people who have no row there.
        If Trim(pCodcargo) <> "" Or Trim(pCodSind) <> "" Then
            sFrom = sFrom & ", PESSOA_FIS_FUNC "
            sWhere = sWhere & " AND pffCodPessoa = cusCodPessoa"
            If Trim(pCodcargo) <> "" Then sWhere = sWhere & " AND pffCodCargo = '" & Replace(pCodcargo, "'", "''") & "'"
            ' pCodSind may hold several codes separated by commas. Each code is rebuilt for the IN
            ' list by CR_fListaSqlIn.
            If Trim(pCodSind) <> "" Then sWhere = sWhere & " AND pffCodSindicato IN (" & CR_fListaSqlIn(pCodSind) & ")"
        End If

		If Trim(pCodTipoSAl) <> "" Then
			sFrom = sFrom & ", PESSOA_FUNC "
			sWhere = sWhere & " AND pfuCodPessoa = cusCodPessoa"
			sWhere = sWhere & " AND pfuTipoSalario = '" & Replace(pCodTipoSAl, "'", "''") & "'"
		End If
		If Trim(pCodFilial) <> "TODAS" Then sWhere = sWhere & " AND mteNroFilial = " & Val(pCodFilial)
        If Trim(pTpPess) <> "TODOS" Then
            sFrom = sFrom & ", PESSOA_PESS "
            sWhere = sWhere & " AND pesCodPessoa = cusCodPessoa"
            sWhere = sWhere & " AND pesTipoPessoa = '" & Replace(pTpPess, "'", "''") & "'"
        End If

        sSql = sSql & sFrom & sWhere

        sqlCampo = HSIS.BDConexao.Execute(sSql, , 0)

        ' No matching rows returns False without updating anything.
        If sqlCampo.EOF = True Then
            CR_fReajCampoUsu = False
            GoTo L3
        End If

        Do While sqlCampo.EOF = False
            If pBooReajFaixa = True Then
                ' In range-table mode the current value is passed as both bounds and the new value
                ' comes back in dVariacao. If the value cannot be placed in a range, the error is
                ' shown and the loop stops.
                If CR77Lib.oFAD.CR_fEnquadraValor(0 & CR77Lib.oLib.CR_fFormataValor(sqlCampo.Fields("cusValorDbl").Value), 0 & CR77Lib.oLib.CR_fFormataValor(sqlCampo.Fields("cusValorDbl").Value), 0, CR77Lib.I_dDtVigTbFaixas, CR77Lib.I_sCodTbFaixas, dVariacao) = False Then
                    
                    Call CR77Lib.oErr.CR_ExibeErros(CR77Lib.oFAD.CR_CodErro, CR77Lib.oFAD.CR_MsgErro, 16, CR77Lib.oFAD.CR_OndeOcorreu, CR77Lib.oFAD.CR_TipoErro)
                    GoTo L3
                End If
            Else
                ' New value = old value * pValorPerc + pValorAgregar, so pValorPerc is a
                ' multiplier. For example, 1000 * 1.05 + 10 = 1060. A Null value is read as 0.
                dVariacao = ((0 & CR77Lib.oLib.CR_fFormataValor(sqlCampo.Fields("cusValorDbl").Value)) * pValorPerc) + pValorAgregar
            End If
			
			'Grava alterações no campo usuário
			sSql = "UPDATE CAMPO_USUARIO SET"
            ' The stored value is rounded to two decimals by the "#0.00" format.
            sSql = sSql & " cusValorDbl =" & CR77Lib.oLib.CR_DesformatVlr(CStr(VB6Methods.Format6(dVariacao, "#0.00", 0, 0)))
            sSql = sSql & " WHERE cusCodPessoa=" & sqlCampo.Fields("cusCodPessoa").Value & " AND cusUsuNroSeql=" & pNroSeq

            ' Each row is written as soon as it is computed. If a later row fails, earlier rows
            ' stay updated and the function returns False.
            HSIS.BDConexao.Execute(sSql)
            sqlCampo.MoveNext()
        Loop

        CR_fReajCampoUsu = True

L3:
        If sqlCampo Is Nothing = False Then
            sqlCampo.Close()
        End If
        sqlCampo = Nothing
        ' Every exit path, including errors, passes here, so the mouse pointer is always restored.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Function

L4:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "ReajCampoUsu", 0)
        Resume L3

    End Function
	''' <summary>
	''' For example, "'A', 12, x" becomes "'A',12,0". Text that Val cannot read becomes 0, and an
	''' empty list gives "0".
	''' </summary>
	Private Function CR_fListaSqlIn(ByVal pLista As String) As String
		'Monta a lista do IN item a item: itens entre aspas como texto, os demais como número
		Dim sItens() As String = Split(pLista, ",")
		Dim sItem As String
		Dim i As Integer
		For i = 0 To UBound(sItens)
			sItem = Trim(sItens(i))
			If Len(sItem) >= 2 AndAlso Strings.Left(sItem, 1) = "'" AndAlso Strings.Right(sItem, 1) = "'" Then
				' Inner quotes are first un-doubled and then doubled again. This way 'O''B' and
				' 'O'B' both become 'O''B'.
				sItem = "'" & Replace(Replace(Mid(sItem, 2, Len(sItem) - 2), "''", "'"), "'", "''") & "'"
			Else
				sItem = CStr(Val(sItem))
			End If
			sItens(i) = sItem
		Next
		Return Join(sItens, ",")
	End Function
	
	''' <summary>
	''' Returns 2 when the pay item is missing or not enabled (rubHabilitada must be 0 or NULL).
	''' Returns 0 when its composition is "F", and 1 for any other composition.
	''' </summary>
	Public Function CR_fRubFixa(ByVal pCodRub As Short) As Short
        Dim sSql As String = ""
        Dim sqlWK As Recordset

        On Error Resume Next

        sSql = "SELECT rubCodigoRubrica, rubComposicao "
        sSql = sSql & " FROM RUBRICA "
        sSql = sSql & " WHERE rubCodEmpresa ='" & Replace(mvarCodEmpTab, "'", "''") & "' "
        sSql = sSql & " AND rubCodigoRubrica = " & pCodRub
        sSql = sSql & " AND (rubHabilitada=0 OR rubHabilitada is NULL)"

        sqlWK = HSIS.BDConexao.Execute(sSql, , 0)

        If sqlWK.EOF = True Then
            CR_fRubFixa = 2
        Else
            'Testar se é fixa pelo Composição = "F"
            'Caso Composição seja <> de "F" esta Rubrica é Livre
            If sqlWK.Fields("rubComposicao").Value <> "F" Then
                CR_fRubFixa = 1
            Else
                CR_fRubFixa = 0
            End If
        End If

        sqlWK.Close()
        sqlWK = Nothing

        sSql = ""

	End Function
	
	''' <summary>
	''' Returns 1 if the person is responsible for any placement and 0 otherwise. Returns -1 after
	''' the error is reported.
	''' </summary>
	Public Function CR_fSePessChefe(ByVal pCodPessoa As Integer) As Short
        'Descrição    : Função para descobrir se a pessoa é Chefe

        Dim sSql As String = ""
        Dim ssqlWK As Recordset
          
		On Error GoTo L1
		
		Dim sSeChefe As Short = 0
		
        sSql = "SELECT ltrCodPessoa FROM LOTACAO_RESPONSAVEL "
        sSql = sSql & " WHERE ltrCodPessoa = " & pCodPessoa

        ssqlWK = HSIS.BDConexao.Execute(sSql, , 0)
      
        If ssqlWK.EOF = False Then
            sSeChefe = 1
        End If
		
		CR_fSePessChefe = sSeChefe
		
L0: 
        If ssqlWK Is Nothing = False Then
            ssqlWK.Close()
        End If

        ssqlWK = Nothing

        sSql = ""

		Exit Function
		
L1: 
		'    Rotina de Erro
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verifica Chefia")
		CR_fSePessChefe = -1
		
		Resume L0
	End Function
End Class
