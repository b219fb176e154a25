' Assembles the FROM clause of a report query as text and stores it in the shared SqlFrom
' variable. It picks one of two base join chains, then adds joins that depend on the calling form.
' When vFiltros(9) is visible the chain starts from FICHAFINANC_HEADER joined to its detail rows;
' otherwise it starts from MATRICULA_EXTERNA. Other vFiltros entries switch optional joins on, and
' the form's Name selects extra joins in a Select Case. Every join is wrapped in nested
' parentheses, so each join appended must be matched by one opening parenthesis added before the
' first table.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports VBLibrary.VB6
Imports VBLibrary.VB6.ADO
Imports System.Windows.Forms

Partial Module B_FiltrosNovo


	''' <summary>
	''' Reads vFiltros and pFrm and returns nothing; its result is the assignment to SqlFrom at the
	''' end. pFrm is late bound under Option Strict Off, so its Name and, for one form, its optRel
	''' array are looked up at run time. A form without them raises an error that goes to
	''' Trata_Erro.
	''' </summary>
	Private Sub sMontaFROMCrSql(ByRef pFrm As Object)
		'-----------------------------------------------
		On Error GoTo Trata_Erro

		Dim Ret As Short
		' Join chain shared by every form in the chosen branch; it is built first, then copied
		' into vSqlFrom inside the form-specific wrapping.
		Dim vSql As String
		' Final text, starting with " FROM "; each form case puts the opening parentheses for its
		' own joins here before appending vSql.
		Dim vSqlFrom As String


		vSql = ""
		vSqlFrom = ""

		' Chooses the base table: with vFiltros(9) visible the chain is driven by
		' FICHAFINANC_HEADER rows, otherwise by MATRICULA_EXTERNA rows. Each optional join comes
		' in two halves: an opening parenthesis here, before the base tables, and the join plus
		' its closing parenthesis after them.
		If vFiltros(9).Visivel Then
			If vFiltros(4).Visivel Then
				vSql = vSql & "("
			End If

			If vFiltros(5).Visivel Then
				vSql = vSql & "("
			End If

			If vFiltros(8).Visivel Then
				vSql = vSql & "("
			End If


			' Filter 10 is tested on Grupo rather than Visivel, and the matching join further down
			' tests the same property; if only one of the two changed, the parentheses would go
			' out of balance.
			If vFiltros(10).Grupo Then
				vSql = vSql & "("
			End If

			' Two parentheses because filter 12 adds two joins, MAPA_CUSTO and CENTRO_CUSTO.
			If vFiltros(12).Visivel Then
				vSql = vSql & "("
				vSql = vSql & "("
			End If

			'****Data***************************
			vSql = vSql & "("
			vSql = vSql & "("
			vSql = vSql & "("
			vSql = vSql & "("
			vSql = vSql & "("
			vSql = vSql & "("
			vSql = vSql & "("
			vSql = vSql & "("
			vSql = vSql & "("
			vSql = vSql & "("
			vSql = vSql & "("
			vSql = vSql & "("
			' Header and detail rows are matched on six key columns, so each header yields one row
			' per detail line.
			vSql = vSql & "FICHAFINANC_HEADER INNER JOIN FICHAFINANC_DETALHE ON "
			vSql = vSql & "FICHAFINANC_HEADER.fihCaracFolha = FICHAFINANC_DETALHE.finCaracFolha"
			vSql = vSql & " AND "
			vSql = vSql & "FICHAFINANC_HEADER.fihDtInicVigencia = FICHAFINANC_DETALHE.finDtInicVigencia"
			vSql = vSql & " AND "
			vSql = vSql & "FICHAFINANC_HEADER.fihDataCompet = FICHAFINANC_DETALHE.finDataCompet"
			vSql = vSql & " AND "
			vSql = vSql & "FICHAFINANC_HEADER.fihTipoFolhaSecund = FICHAFINANC_DETALHE.finTipoFolhaSecund"
			vSql = vSql & " AND "
			vSql = vSql & "FICHAFINANC_HEADER.fihTipoFolha = FICHAFINANC_DETALHE.finTipoFolha"
			vSql = vSql & " AND "
			vSql = vSql & "FICHAFINANC_HEADER.fihCodPessoa = FICHAFINANC_DETALHE.finCodPessoa"
			vSql = vSql & ") "
			' FILIAL is matched on both company and branch number taken from the header.
			vSql = vSql & "INNER JOIN FILIAL ON FICHAFINANC_HEADER.fihCodEmpresa = FILIAL.filCodEmpresa"
			vSql = vSql & " AND FICHAFINANC_HEADER.fihNroFilial = FILIAL.filNroFilial"
			vSql = vSql & ") "
			vSql = vSql & "INNER JOIN EMPRESA ON FILIAL.filCodEmpresa = EMPRESA.empCodEmpresa"
			vSql = vSql & ") "
			vSql = vSql & "INNER JOIN EMPRESA_DESCRITOR ON EMPRESA.empCodEmpresa = EMPRESA_DESCRITOR.dcrCodEmpresa"
			vSql = vSql & ") "
			' MATRICULA_EXTERNA and the person tables below are all keyed on the header's
			' fihCodPessoa rather than chained through each other.
			vSql = vSql & "INNER JOIN MATRICULA_EXTERNA ON FICHAFINANC_HEADER.fihCodPessoa = MATRICULA_EXTERNA.mteCodPessoa"
			vSql = vSql & ") "
			vSql = vSql & "INNER JOIN PESSOA_FIS_FUNC ON FICHAFINANC_HEADER.fihCodPessoa = PESSOA_FIS_FUNC.pffCodPessoa"
			vSql = vSql & ") "
			vSql = vSql & "LEFT JOIN PESSOA_FISICA ON FICHAFINANC_HEADER.fihCodPessoa = PESSOA_FISICA.pfiCodPessoa " & " NULL"
			vSql = vSql & ") "
			vSql = vSql & "LEFT JOIN PESSOA_JURIDICA ON FICHAFINANC_HEADER.fihCodPessoa = PESSOA_JURIDICA.pjuCodPessoa" & " NULL"
			vSql = vSql & ") "
			vSql = vSql & "INNER JOIN PESSOA_FUNC ON FICHAFINANC_HEADER.fihCodPessoa = PESSOA_FUNC.pfuCodPessoa"
			vSql = vSql & ") "
			vSql = vSql & "INNER JOIN PESSOA_PESS ON FICHAFINANC_HEADER.fihCodPessoa = PESSOA_PESS.pesCodPessoa"
			vSql = vSql & ") "
			' LOTACAO takes its company from EMPRESA_DESCRITOR.dcrCodEmpLotac, so
			' EMPRESA_DESCRITOR must already be in the chain before this join.
			vSql = vSql & "INNER JOIN LOTACAO ON EMPRESA_DESCRITOR.dcrCodEmpLotac = LOTACAO.lotCodEmpresa"
			vSql = vSql & " AND FICHAFINANC_HEADER.fihCodLotacao = LOTACAO.lotCodlotacao"
			vSql = vSql & ") "
			' Inner join on company, branch and lotação: only header rows whose combination has a
			' SIS_RESTRICAO_EFL_USR row stay in the result.
			vSql = vSql & "INNER JOIN SIS_RESTRICAO_EFL_USR ON FICHAFINANC_HEADER.fihCodEmpresa = SIS_RESTRICAO_EFL_USR.CodEmpresa"
			vSql = vSql & " AND FICHAFINANC_HEADER.fihNroFilial = SIS_RESTRICAO_EFL_USR.NroFilial"
			vSql = vSql & " AND FICHAFINANC_HEADER.fihCodLotacao = SIS_RESTRICAO_EFL_USR.CodLotacao"
			vSql = vSql & ") "
			' Closes the parenthesis opened for filter 4; the LEFT JOIN keeps headers whose
			' fihCodCargo has no CES_CARGO row.
			If vFiltros(4).Visivel Then
				vSql = vSql & "LEFT JOIN CES_CARGO ON FICHAFINANC_HEADER.fihCodCargo = CES_CARGO.CodCargo" & " NULL"
				vSql = vSql & ") "
			End If
			'****************************************************************

			If vFiltros(5).Visivel Then
				' Inner join, so when filter 5 is visible, headers without a matching GPRS row
				' drop out.
				vSql = vSql & "INNER JOIN GPRS ON FICHAFINANC_HEADER.fihCodEmpresa = GPRS.grpCodEmpresa"
				vSql = vSql & " AND FICHAFINANC_HEADER.fihCodGRPS = GPRS.grpCodGRPS"
				vSql = vSql & ") "
			End If

			If vFiltros(8).Visivel Then
				' The bank agency is reached through PESSOA_FUNC, so this join depends on that
				' table being joined above.
				vSql = vSql & "LEFT JOIN BANCO_AGENCIA ON PESSOA_FUNC.pfuCodBancoPgto = BANCO_AGENCIA.bcoCodBancoAgencia" & " NULL"
				vSql = vSql & ") "
			End If


			' Later form cases that join GRUPAMENTO or PRESTADOR_VINC_BNF_GRP_RUB refer to
			' GRUPAMENTO_RUBRICA, which is in vSql only when this condition holds or the form adds
			' it itself.
			If vFiltros(10).Grupo Then
				vSql = vSql & "INNER JOIN GRUPAMENTO_RUBRICA ON FICHAFINANC_DETALHE.finCodigoRubrica = GRUPAMENTO_RUBRICA.grrCodigoRubrica"
				vSql = vSql & " AND EMPRESA_DESCRITOR.dcrCodEmpRubrica = GRUPAMENTO_RUBRICA.grrCodEmpresa"
				vSql = vSql & ") "
			End If

			If vFiltros(12).Visivel Then
				' MAPA_CUSTO hangs off LOTACAO and CENTRO_CUSTO off MAPA_CUSTO, so this pair must
				' stay in this order and after the LOTACAO join.
				vSql = vSql & "LEFT JOIN MAPA_CUSTO ON LOTACAO.lotCodEmpresa = MAPA_CUSTO.mapCodEmpresa" & " NULL"
				vSql = vSql & " AND LOTACAO.lotCodlotacao = MAPA_CUSTO.mapCodlotacao" & " NULL"
				vSql = vSql & ") "
				vSql = vSql & "LEFT JOIN CENTRO_CUSTO ON MAPA_CUSTO.mapCodCentroCusto = CENTRO_CUSTO.ccuCodCentroCusto" & " NULL"
				vSql = vSql & ") "
			End If


			' From here on vSql is complete. Each form case adds its own opening parentheses to
			' vSqlFrom before copying vSql in, then adds one closing parenthesis per join it
			' appends.
			vSqlFrom = " FROM "
			' Matching is on the exact form name string; a form that is not listed falls to Case
			' Else and gets the bare chain.
			Select Case pFrm.Name
				Case "frmGeraPedidoBnf"
					' Avoids joining GRUPAMENTO_RUBRICA twice, because when filter 10's Grupo is
					' set it is already in vSql.
					If vFiltros(10).Grupo Then
						'Já inclui omesmo join no vSql: 
					Else
						' The opening parenthesis goes on vSql itself here, because this join is
						' appended to vSql and must close inside it, before the three outer joins
						' below wrap the whole chain.
						vSql = "(" & vSql
						vSql = vSql & "INNER JOIN GRUPAMENTO_RUBRICA ON FICHAFINANC_DETALHE.finCodigoRubrica = GRUPAMENTO_RUBRICA.grrCodigoRubrica"
						vSql = vSql & " AND EMPRESA_DESCRITOR.dcrCodEmpRubrica = GRUPAMENTO_RUBRICA.grrCodEmpresa" & ") "
					End If
					' Three parentheses for the three prestador joins that follow.
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & vSql
					' Links the rubric group of each detail row to PRESTADOR_VINC_BNF_GRP_RUB on
					' company, group and subgroup.
					vSqlFrom = vSqlFrom & "INNER JOIN PRESTADOR_VINC_BNF_GRP_RUB ON GRUPAMENTO_RUBRICA.grrCodEmpresa = PRESTADOR_VINC_BNF_GRP_RUB.CodEmpresaRubrica"
					vSqlFrom = vSqlFrom & " AND GRUPAMENTO_RUBRICA.grrCodGrupo = PRESTADOR_VINC_BNF_GRP_RUB.CodGrupo"
					vSqlFrom = vSqlFrom & " AND GRUPAMENTO_RUBRICA.grrCodSubGrupo = PRESTADOR_VINC_BNF_GRP_RUB.CodSubGrupo"
					vSqlFrom = vSqlFrom & ") "
					' The provider's local link must match both the provider from the previous
					' join and the header's company, branch and lotação.
					vSqlFrom = vSqlFrom & "INNER JOIN PRESTADOR_VINC_LOCAL_EFL ON "
					vSqlFrom = vSqlFrom & "PRESTADOR_VINC_LOCAL_EFL.CodEmpresaPrestador = PRESTADOR_VINC_BNF_GRP_RUB.CodEmpresaPrestador"
					vSqlFrom = vSqlFrom & " AND "
					vSqlFrom = vSqlFrom & "PRESTADOR_VINC_LOCAL_EFL.CodPrestador = PRESTADOR_VINC_BNF_GRP_RUB.CodPrestador"
					vSqlFrom = vSqlFrom & " AND "
					vSqlFrom = vSqlFrom & "FICHAFINANC_HEADER.fihCodEmpresa = PRESTADOR_VINC_LOCAL_EFL.CodEmpresa"
					vSqlFrom = vSqlFrom & " AND "
					vSqlFrom = vSqlFrom & "FICHAFINANC_HEADER.fihNroFilial = PRESTADOR_VINC_LOCAL_EFL.NroFilial"
					vSqlFrom = vSqlFrom & " AND "
					vSqlFrom = vSqlFrom & "FICHAFINANC_HEADER.fihCodLotacao = PRESTADOR_VINC_LOCAL_EFL.Codlotacao"
					vSqlFrom = vSqlFrom & ") "
					' Matches the local record on provider company, provider and local code, so
					' PRESTADOR_VINC_LOCAL_EFL must be joined before it.
					vSqlFrom = vSqlFrom & "INNER JOIN PRESTADOR_VINC_LOCAL ON PRESTADOR_VINC_LOCAL_EFL.CodEmpresaPrestador = PRESTADOR_VINC_LOCAL.CodEmpresaPrestador"
					vSqlFrom = vSqlFrom & " AND PRESTADOR_VINC_LOCAL_EFL.CodPrestador = PRESTADOR_VINC_LOCAL.CodPrestador"
					vSqlFrom = vSqlFrom & " AND PRESTADOR_VINC_LOCAL_EFL.CodLocal = PRESTADOR_VINC_LOCAL.CodLocal"

					vSqlFrom = vSqlFrom & ") "
				' Four opening parentheses for four joins: BANCO_AGENCIA, GRUPAMENTO_RUBRICA,
				' GRUPAMENTO and RUBRICA, all appended unconditionally in this case.
				Case "frmBRR16375"
					vSqlFrom = vSqlFrom & "("

					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & vSql

					vSqlFrom = vSqlFrom & "LEFT JOIN BANCO_AGENCIA ON PESSOA_FUNC.pfuCodBancoPgto = BANCO_AGENCIA.bcoCodBancoAgencia"
					vSqlFrom = vSqlFrom & ") "
					vSqlFrom = vSqlFrom & "INNER JOIN GRUPAMENTO_RUBRICA ON FICHAFINANC_DETALHE.finCodigoRubrica = GRUPAMENTO_RUBRICA.grrCodigoRubrica"
					vSqlFrom = vSqlFrom & " AND EMPRESA_DESCRITOR.dcrCodEmpRubrica = GRUPAMENTO_RUBRICA.grrCodEmpresa"
					vSqlFrom = vSqlFrom & ") "
					' GRUPAMENTO is matched on the subgroup, group and company of the
					' GRUPAMENTO_RUBRICA row joined just before, so the two joins must stay in
					' this order.
					vSqlFrom = vSqlFrom & "INNER JOIN GRUPAMENTO ON GRUPAMENTO_RUBRICA.grrCodSubGrupo = GRUPAMENTO.gsgCodSubGrupo"
					vSqlFrom = vSqlFrom & " AND GRUPAMENTO_RUBRICA.grrCodGrupo = GRUPAMENTO.gsgCodGrupo"
					vSqlFrom = vSqlFrom & " AND GRUPAMENTO_RUBRICA.grrCodEmpresa = GRUPAMENTO.gsgCodEmpresa"
					vSqlFrom = vSqlFrom & ") "
					vSqlFrom = vSqlFrom & "INNER JOIN RUBRICA ON FICHAFINANC_DETALHE.finCodigoRubrica = RUBRICA.rubCodigoRubrica"
					vSqlFrom = vSqlFrom & " AND EMPRESA_DESCRITOR.dcrCodEmpRubrica = RUBRICA.rubCodEmpresa"
					vSqlFrom = vSqlFrom & ") "

				' One parenthesis for the single BANCO_AGENCIA join.
				Case "frmDBA000416"
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & vSql
					vSqlFrom = vSqlFrom & "LEFT JOIN BANCO_AGENCIA ON PESSOA_FUNC.pfuCodBancoPgto = BANCO_AGENCIA.bcoCodBancoAgencia"
					vSqlFrom = vSqlFrom & ") "

				' Three forms share the same two joins, RUBRICA and TIPOFOLHA, behind two
				' parentheses.
				Case "frmHTACChGrafi", "frmEZTCChGrafi", "frmCRM0000708"
					vSqlFrom = vSqlFrom & "("

					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & vSql

					vSqlFrom = vSqlFrom & "INNER JOIN RUBRICA ON FICHAFINANC_DETALHE.finCodigoRubrica = RUBRICA.rubCodigoRubrica"
					vSqlFrom = vSqlFrom & " AND EMPRESA_DESCRITOR.dcrCodEmpRubrica = RUBRICA.rubCodEmpresa"
					vSqlFrom = vSqlFrom & ") "
					' TIPOFOLHA is keyed on the header's secondary folha type and on the company
					' from EMPRESA_DESCRITOR.dcrCodEmpTpFolha.
					vSqlFrom = vSqlFrom & "INNER JOIN TIPOFOLHA ON FICHAFINANC_HEADER.fihTipoFolhaSecund = TIPOFOLHA.tflCodFolha"
					vSqlFrom = vSqlFrom & " AND EMPRESA_DESCRITOR.dcrCodEmpTpFolha = TIPOFOLHA.tflCodEmpresa"


					vSqlFrom = vSqlFrom & ") "
				' Only the RUBRICA join, so one parenthesis.
				Case "frmCRM0000703"
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & vSql

					vSqlFrom = vSqlFrom & "INNER JOIN RUBRICA ON FICHAFINANC_DETALHE.finCodigoRubrica = RUBRICA.rubCodigoRubrica"
					vSqlFrom = vSqlFrom & " AND EMPRESA_DESCRITOR.dcrCodEmpRubrica = RUBRICA.rubCodEmpresa"
					vSqlFrom = vSqlFrom & ") "


				' GRUPAMENTO is joined through GRUPAMENTO_RUBRICA, which this case does not add
				' itself. It relies on vFiltros(10).Grupo having put that table into vSql.
				Case "frmDY00001528"
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & vSql

					vSqlFrom = vSqlFrom & "INNER JOIN GRUPAMENTO ON GRUPAMENTO_RUBRICA.grrCodSubGrupo = GRUPAMENTO.gsgCodSubGrupo"
					vSqlFrom = vSqlFrom & " AND GRUPAMENTO_RUBRICA.grrCodGrupo = GRUPAMENTO.gsgCodGrupo"
					vSqlFrom = vSqlFrom & " AND GRUPAMENTO_RUBRICA.grrCodEmpresa = GRUPAMENTO.gsgCodEmpresa"
					vSqlFrom = vSqlFrom & ") "

				' Three bank-file forms share two joins behind two parentheses.
				Case "frmGeraCNAB240New", "frmGeraITAU240", "frmGeraBradesco200"

					vSqlFrom = vSqlFrom & "("

					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & vSql

					' The debit account is selected by five SIS_RESTRICAO_EFL_USR columns:
					' station, local company, company, branch and lotação.
					vSqlFrom = vSqlFrom & "INNER JOIN BANCO_CONTA_DEBITO_EFL ON SIS_RESTRICAO_EFL_USR.NroEstacaoLocal = BANCO_CONTA_DEBITO_EFL.NroEstacaoLocal"
					vSqlFrom = vSqlFrom & " AND SIS_RESTRICAO_EFL_USR.CodEmpresaLocal = BANCO_CONTA_DEBITO_EFL.CodEmpresaLocal"
					vSqlFrom = vSqlFrom & " AND SIS_RESTRICAO_EFL_USR.CodEmpresa = BANCO_CONTA_DEBITO_EFL.CodEmpresa"
					vSqlFrom = vSqlFrom & " AND SIS_RESTRICAO_EFL_USR.NroFilial = BANCO_CONTA_DEBITO_EFL.NroFilial"
					vSqlFrom = vSqlFrom & " AND SIS_RESTRICAO_EFL_USR.CodLotacao = BANCO_CONTA_DEBITO_EFL.Codlotacao"
					vSqlFrom = vSqlFrom & ") "
					' The alias BANCO_AGENCIA_1 keeps this agency separate from the BANCO_AGENCIA
					' table that filter 8 may already have joined through PESSOA_FUNC.
					vSqlFrom = vSqlFrom & "INNER JOIN BANCO_AGENCIA BANCO_AGENCIA_1 ON BANCO_CONTA_DEBITO_EFL.CodBancoAgencia = BANCO_AGENCIA_1.bcoCodBancoAgencia"
					vSqlFrom = vSqlFrom & ") "
					'****************************************************************************************************


				Case "frmDY00001509"

					' Same GRUPAMENTO join as frmDY00001528, with the same dependence on filter
					' 10's Grupo.
					vSqlFrom = vSqlFrom & "("

					vSqlFrom = vSqlFrom & vSql
					vSqlFrom = vSqlFrom & "INNER JOIN GRUPAMENTO ON GRUPAMENTO_RUBRICA.grrCodSubGrupo = GRUPAMENTO.gsgCodSubGrupo"
					vSqlFrom = vSqlFrom & " AND GRUPAMENTO_RUBRICA.grrCodGrupo = GRUPAMENTO.gsgCodGrupo"
					vSqlFrom = vSqlFrom & " AND GRUPAMENTO_RUBRICA.grrCodEmpresa = GRUPAMENTO.gsgCodEmpresa"
					vSqlFrom = vSqlFrom & ") "

				' Three parentheses for CAD_AREA_LOTACAO, CAD_AREA and TIPOFOLHA. CAD_AREA must
				' follow CAD_AREA_LOTACAO, which in turn refers to LOTACAO from the chain.
				Case "frmDY00001985"

					vSqlFrom = vSqlFrom & "("

					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & vSql

					vSqlFrom = vSqlFrom & "INNER JOIN CAD_AREA_LOTACAO ON LOTACAO.lotCodEmpresa = CAD_AREA_LOTACAO.CodEmpresa"
					vSqlFrom = vSqlFrom & " AND LOTACAO.lotCodLotacao = CAD_AREA_LOTACAO.CodLotacao"
					vSqlFrom = vSqlFrom & ") "
					vSqlFrom = vSqlFrom & "INNER JOIN CAD_AREA ON CAD_AREA_LOTACAO.CodEmpresa = CAD_AREA.CodEmpresa"
					vSqlFrom = vSqlFrom & " AND CAD_AREA_LOTACAO.CodArea = CAD_AREA.CodArea"
					vSqlFrom = vSqlFrom & ") "
					vSqlFrom = vSqlFrom & "INNER JOIN TIPOFOLHA ON FICHAFINANC_HEADER.fihTipoFolhaSecund = TIPOFOLHA.tflCodFolha"
					vSqlFrom = vSqlFrom & " AND EMPRESA_DESCRITOR.dcrCodEmpTpFolha = TIPOFOLHA.tflCodEmpresa"
					vSqlFrom = vSqlFrom & ") "

				' Two parentheses: RUBRICA, then a LEFT JOIN to RGL_HORARIO through
				' PESSOA_FIS_FUNC.pffCodHorario.
				Case "frmDY00002845"
					vSqlFrom = vSqlFrom & "("

					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & vSql

					vSqlFrom = vSqlFrom & "INNER JOIN RUBRICA ON FICHAFINANC_DETALHE.finCodigoRubrica = RUBRICA.rubCodigoRubrica"
					vSqlFrom = vSqlFrom & " AND EMPRESA_DESCRITOR.dcrCodEmpRubrica = RUBRICA.rubCodEmpresa"
					vSqlFrom = vSqlFrom & ") "
					vSqlFrom = vSqlFrom & "LEFT JOIN RGL_HORARIO ON PESSOA_FIS_FUNC.pffCodHorario = RGL_HORARIO.CodHorario" & " NULL"
					vSqlFrom = vSqlFrom & ") "

					'*************************************************************************************************************************************************


				Case Else
					' No extra joins and no extra parentheses; the FROM clause is just the shared
					' chain.
					vSqlFrom = vSqlFrom & vSql
			End Select
			'****************************************************************
		Else

			'****Data/Vigência*********************
			If vFiltros(4).Visivel Then
				' Person-driven chain, with the same filter-controlled prefix as the header branch
				' except that filter 10 has no join here.
				vSql = vSql & "("
			End If

			If vFiltros(5).Visivel Then
				vSql = vSql & "("
			End If

			If vFiltros(8).Visivel Then
				vSql = vSql & "("
			End If

			If vFiltros(12).Visivel Then
				vSql = vSql & "("
				vSql = vSql & "("
			End If
			'************

			vSql = vSql & "("
			vSql = vSql & "("
			vSql = vSql & "("
			vSql = vSql & "("
			vSql = vSql & "("
			vSql = vSql & "("
			vSql = vSql & "("
			vSql = vSql & "("
			vSql = vSql & "("

			' FILIAL is found from the registration's own branch and company columns, since no
			' header table is present in this branch.
			vSql = vSql & "MATRICULA_EXTERNA INNER JOIN FILIAL ON MATRICULA_EXTERNA.mteNroFilial = FILIAL.filNroFilial"
			vSql = vSql & " AND MATRICULA_EXTERNA.mteCodEmpresa = FILIAL.filCodEmpresa"
			vSql = vSql & ") "
			vSql = vSql & "INNER JOIN EMPRESA ON FILIAL.filCodEmpresa = EMPRESA.empCodEmpresa"
			vSql = vSql & ") "
			vSql = vSql & "INNER JOIN EMPRESA_DESCRITOR ON EMPRESA.empCodEmpresa = EMPRESA_DESCRITOR.dcrCodEmpresa"
			vSql = vSql & ") "
			vSql = vSql & "INNER JOIN PESSOA_FIS_FUNC ON MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FIS_FUNC.pffCodPessoa"
			vSql = vSql & ") "
			' PESSOA_FISICA is an inner join in this branch, while the header branch uses a LEFT
			' JOIN, so people without a PESSOA_FISICA row drop out here.
			vSql = vSql & "INNER JOIN PESSOA_FISICA ON MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FISICA.pfiCodPessoa"
			vSql = vSql & ") "
			vSql = vSql & "INNER JOIN PESSOA_FUNC ON MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FUNC.pfuCodPessoa"
			vSql = vSql & ") "
			vSql = vSql & "INNER JOIN PESSOA_PESS ON MATRICULA_EXTERNA.mteCodPessoa = PESSOA_PESS.pesCodPessoa"
			vSql = vSql & ") "
			' Lotação comes from PESSOA_FUNC.pfuCodLotacao rather than from a header row, so
			' PESSOA_FUNC must precede this join.
			vSql = vSql & "INNER JOIN LOTACAO ON EMPRESA_DESCRITOR.dcrCodEmpLotac = LOTACAO.lotCodEmpresa"
			vSql = vSql & " AND PESSOA_FUNC.pfuCodLotacao = LOTACAO.lotCodlotacao"
			vSql = vSql & ") "
			' Restricts rows to company, branch and lotação combinations present in
			' SIS_RESTRICAO_EFL_USR, using the person's lotação from PESSOA_FUNC.
			vSql = vSql & "INNER JOIN SIS_RESTRICAO_EFL_USR ON MATRICULA_EXTERNA.mteCodEmpresa = SIS_RESTRICAO_EFL_USR.CodEmpresa"
			vSql = vSql & " AND MATRICULA_EXTERNA.mteNroFilial = SIS_RESTRICAO_EFL_USR.NroFilial"
			vSql = vSql & " AND PESSOA_FUNC.pfuCodLotacao = SIS_RESTRICAO_EFL_USR.CodLotacao"
			vSql = vSql & ") "

			' Cargo is taken from PESSOA_FIS_FUNC here instead of the header.
			If vFiltros(4).Visivel Then
				vSql = vSql & "LEFT JOIN CES_CARGO ON PESSOA_FIS_FUNC.pffCodCargo = CES_CARGO.CodCargo" & " NULL"
				vSql = vSql & ") "
			End If

			' GRPS is matched on the registration's company and PESSOA_FUNC.pfuCodGRPS, with one
			' closing parenthesis covering both conditions.
			If vFiltros(5).Visivel Then
				vSql = vSql & "INNER JOIN GPRS ON MATRICULA_EXTERNA.mteCodEmpresa = GPRS.grpCodEmpresa AND PESSOA_FUNC.pfuCodGRPS = GPRS.grpCodGRPS"
				vSql = vSql & ") "
			End If

			If vFiltros(8).Visivel Then
				vSql = vSql & "LEFT JOIN BANCO_AGENCIA ON PESSOA_FUNC.pfuCodBancoPgto = BANCO_AGENCIA.bcoCodBancoAgencia" & " NULL"
				vSql = vSql & ") "
			End If

			' Same two-join pair as in the header branch, closing the two parentheses opened for
			' filter 12.
			If vFiltros(12).Visivel Then
				vSql = vSql & "LEFT JOIN MAPA_CUSTO ON " & " LOTACAO.lotCodEmpresa = MAPA_CUSTO.mapCodEmpresa" & " NULL"
				vSql = vSql & " AND LOTACAO.lotCodlotacao = MAPA_CUSTO.mapCodlotacao" & " NULL"
				vSql = vSql & ") "
				vSql = vSql & "LEFT JOIN CENTRO_CUSTO ON MAPA_CUSTO.mapCodCentroCusto = CENTRO_CUSTO.ccuCodCentroCusto" & " NULL"
				vSql = vSql & ") "
			End If


			' Second form dispatch, for forms used with the person-driven chain; the same
			' parenthesis rule applies.
			vSqlFrom = " FROM "
			Select Case pFrm.Name
				' Both export forms get four joins. Dependents add four more, and filter 15 adds
				' PROJETO_TIME, each with its own opening parenthesis added before vSql.
				Case "f77ExpColaboradores", "f77ExpDependentes"
					' Example: f77ExpDependentes with filter 15 visible opens 4 + 1 + 4 = 9
					' parentheses and closes 1 + 4 + 4 = 9.
					If pFrm.Name = "f77ExpDependentes" Then
						vSqlFrom = vSqlFrom & "("
						vSqlFrom = vSqlFrom & "("
						vSqlFrom = vSqlFrom & "("
						vSqlFrom = vSqlFrom & "("

					End If

					If vFiltros(15).Visivel Then
						vSqlFrom = vSqlFrom & "("
					End If

					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & "("

					vSqlFrom = vSqlFrom & vSql

					If vFiltros(15).Visivel Then
						vSqlFrom = vSqlFrom & "LEFT JOIN PROJETO_TIME ON PESSOA_FUNC.pfuCodTime = PROJETO_TIME.CodTime" & " NULL"
						vSqlFrom = vSqlFrom & ") "
					End If

					' SINDICATO and the schedule tables are LEFT joins, so people without a union
					' or a schedule are kept.
					vSqlFrom = vSqlFrom & "LEFT JOIN SINDICATO ON PESSOA_FIS_FUNC.pffCodSindicato = SINDICATO.sinCodSindicato" & " NULL"
					vSqlFrom = vSqlFrom & ") "
					vSqlFrom = vSqlFrom & "LEFT JOIN RGL_HORARIO ON PESSOA_FIS_FUNC.pffCodHorario = RGL_HORARIO.CodHorario" & " NULL"
					vSqlFrom = vSqlFrom & ") "
					' Needs RGL_HORARIO from the previous join; the schedule group is matched on
					' company and group code.
					vSqlFrom = vSqlFrom & "LEFT JOIN RGL_GRUPO_HORARIO ON RGL_HORARIO.CodEmpresa = RGL_GRUPO_HORARIO.CodEmpresa" & " NULL"
					vSqlFrom = vSqlFrom & " AND RGL_HORARIO.CodGrupo = RGL_GRUPO_HORARIO.CodGrupo" & " NULL"
					vSqlFrom = vSqlFrom & ") "
					' TIPO_PESSOA is an inner join on the person type, so a person whose type has
					' no row is dropped.
					vSqlFrom = vSqlFrom & "INNER JOIN TIPO_PESSOA ON PESSOA_PESS.pesTipoPessoa = TIPO_PESSOA.tppCodTipoPessoa"
					vSqlFrom = vSqlFrom & ") "

					' DEPENDENTE is an inner join, giving one row per dependent, and collaborators
					' without dependents are absent from this export.
					If pFrm.Name = "f77ExpDependentes" Then
						vSqlFrom = vSqlFrom & "INNER JOIN DEPENDENTE ON MATRICULA_EXTERNA.mteCodPessoa = DEPENDENTE.depCodPessoa"
						vSqlFrom = vSqlFrom & ") "
						' DEPENDENTE_SAL_FAMILIA is optional and is matched on dependent number
						' and person.
						vSqlFrom = vSqlFrom & "LEFT JOIN DEPENDENTE_SAL_FAMILIA ON DEPENDENTE.depNroDepend = DEPENDENTE_SAL_FAMILIA.dsfNroDepend" & " NULL"
						vSqlFrom = vSqlFrom & " AND DEPENDENTE.depCodPessoa = DEPENDENTE_SAL_FAMILIA.dsfCodPessoa"
						vSqlFrom = vSqlFrom & ") "
						vSqlFrom = vSqlFrom & "INNER JOIN TIPO_DEPEND ON DEPENDENTE.depTipoDepend = TIPO_DEPEND.tdpTipoDepend"
						vSqlFrom = vSqlFrom & ") "
						vSqlFrom = vSqlFrom & "INNER JOIN TIPBENEF ON DEPENDENTE.depTipoBeneficiario = TIPBENEF.cadCodDetAssunto"
						vSqlFrom = vSqlFrom & ") "
					End If

				' The report option chosen on the form decides both how many parentheses to open
				' and which BXD tables to join. Both Select Case True blocks take the first option
				' whose value is True, so their cases must keep the same order and matching
				' counts.
				Case "f77BaixadaRelatorio"

					Select Case True
						Case pFrm.optRel(0).value

							vSqlFrom = vSqlFrom & "("

						' Options 1 to 4 each add two joins, hence two parentheses.
						Case pFrm.optRel(1).value, pFrm.optRel(2).value, pFrm.optRel(3).value, pFrm.optRel(4).value
							vSqlFrom = vSqlFrom & "("
							vSqlFrom = vSqlFrom & "("
					End Select


					' If no option is set, neither block matches and the FROM clause is the bare
					' chain.
					vSqlFrom = vSqlFrom & vSql
					Select Case True
						Case pFrm.optRel(0).value

							vSqlFrom = vSqlFrom & "INNER JOIN BXD_BAIXADA ON MATRICULA_EXTERNA.mteCodPessoa = BXD_BAIXADA.CodPessoa"
							vSqlFrom = vSqlFrom & ") "

						' Options 1 and 4 join the same tables.
						Case pFrm.optRel(1).value, pFrm.optRel(4).value
							vSqlFrom = vSqlFrom & "INNER JOIN BXD_BAIXADA ON MATRICULA_EXTERNA.mteCodPessoa = BXD_BAIXADA.CodPessoa"
							vSqlFrom = vSqlFrom & ") "
							vSqlFrom = vSqlFrom & "INNER JOIN BXD_BAIXADA_DET ON MATRICULA_EXTERNA.mteCodPessoa = BXD_BAIXADA_DET.CodPessoa"
							vSqlFrom = vSqlFrom & ") "

						' Option 2 reads BXD_HIST_BAIXADA instead of BXD_BAIXADA, with the same
						' detail table.
						Case pFrm.optRel(2).value
							vSqlFrom = vSqlFrom & "INNER JOIN BXD_HIST_BAIXADA ON MATRICULA_EXTERNA.mteCodPessoa = BXD_HIST_BAIXADA.CodPessoa "
							vSqlFrom = vSqlFrom & ") "
							vSqlFrom = vSqlFrom & "INNER JOIN BXD_BAIXADA_DET ON MATRICULA_EXTERNA.mteCodPessoa = BXD_BAIXADA_DET.CodPessoa "
							vSqlFrom = vSqlFrom & ") "

						Case pFrm.optRel(3).value
							vSqlFrom = vSqlFrom & "INNER JOIN BXD_BAIXADA ON MATRICULA_EXTERNA.mteCodPessoa = BXD_BAIXADA.CodPessoa "
							vSqlFrom = vSqlFrom & ") "
							vSqlFrom = vSqlFrom & "INNER JOIN BXD_BAIXADA_DET ON MATRICULA_EXTERNA.mteCodPessoa = BXD_BAIXADA_DET.CodPessoa "
							vSqlFrom = vSqlFrom & ") "
					End Select

				' One parenthesis for HIST_AFASTAMENTO, an inner join, so only people with an
				' afastamento row appear.
				Case "f77RelSalMat"
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & vSql

					vSqlFrom = vSqlFrom & "INNER JOIN HIST_AFASTAMENTO ON MATRICULA_EXTERNA.mteCodPessoa = HIST_AFASTAMENTO.hafCodPessoa"
					vSqlFrom = vSqlFrom & ") "

				' Eight parentheses for eight joins: option, plan value, plan, benefit, provider,
				' beneficiary type, dependent and family salary.
				Case "f77ExpBnfColDep"
					vSqlFrom = vSqlFrom & "("

					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & vSql
					' Inner join, so each person appears once per BNF_OPCAO_PESSOA row, and people
					' without one drop out.
					vSqlFrom = vSqlFrom & "INNER JOIN BNF_OPCAO_PESSOA ON MATRICULA_EXTERNA.mteCodPessoa = BNF_OPCAO_PESSOA.bopCodPessoa"
					vSqlFrom = vSqlFrom & ") "
					' The plan value is matched on five columns, the last taking its company from
					' EMPRESA_DESCRITOR.dcrCodEmpBenef.
					vSqlFrom = vSqlFrom & "INNER JOIN BNF_PLANO_VALOR ON BNF_OPCAO_PESSOA.bopTipoBeneficiario = BNF_PLANO_VALOR.bpvTipoBeneficiario"
					vSqlFrom = vSqlFrom & " AND BNF_OPCAO_PESSOA.bopNroFaixa = BNF_PLANO_VALOR.bpvNroFaixa"
					vSqlFrom = vSqlFrom & " AND BNF_OPCAO_PESSOA.bopCodPlano = BNF_PLANO_VALOR.bpvCodPlano"
					vSqlFrom = vSqlFrom & " AND BNF_OPCAO_PESSOA.bopCodBeneficio = BNF_PLANO_VALOR.bpvCodBeneficio"
					vSqlFrom = vSqlFrom & " AND EMPRESA_DESCRITOR.dcrCodEmpBenef = BNF_PLANO_VALOR.bpvCodEmpresa"
					vSqlFrom = vSqlFrom & ") "
					vSqlFrom = vSqlFrom & "INNER JOIN BNF_BENEFICIO_PLANO ON BNF_PLANO_VALOR.bpvCodPlano = BNF_BENEFICIO_PLANO.bnpCodPlano"
					vSqlFrom = vSqlFrom & " AND BNF_PLANO_VALOR.bpvCodBeneficio = BNF_BENEFICIO_PLANO.bnpCodBeneficio"
					vSqlFrom = vSqlFrom & " AND BNF_PLANO_VALOR.bpvCodEmpresa = BNF_BENEFICIO_PLANO.bnpCodEmpresa"
					vSqlFrom = vSqlFrom & ") "
					vSqlFrom = vSqlFrom & "INNER JOIN BENEFICIO ON BNF_BENEFICIO_PLANO.bnpCodBeneficio = BENEFICIO.bnfCodBeneficio"
					vSqlFrom = vSqlFrom & " AND BNF_BENEFICIO_PLANO.bnpCodEmpresa = BENEFICIO.bnfCodEmpresa"
					vSqlFrom = vSqlFrom & ") "
					' The provider's company comes from EMPRESA_DESCRITOR.dcrCodEmpPrest and the
					' provider code from the benefit joined just before.
					vSqlFrom = vSqlFrom & "INNER JOIN PRESTADOR_BENEFICIO ON EMPRESA_DESCRITOR.dcrCodEmpPrest = PRESTADOR_BENEFICIO.prsCodEmpresa"
					vSqlFrom = vSqlFrom & " AND BENEFICIO.bnfCodPrestador = PRESTADOR_BENEFICIO.prsCodPrestador"
					vSqlFrom = vSqlFrom & ") "
					vSqlFrom = vSqlFrom & "INNER JOIN TIPBENEF ON BNF_OPCAO_PESSOA.bopTipoBeneficiario = TIPBENEF.cadCodDetAssunto"
					vSqlFrom = vSqlFrom & ") "
					' LEFT JOIN keeps option rows that have no matching dependent.
					vSqlFrom = vSqlFrom & "LEFT JOIN DEPENDENTE ON BNF_OPCAO_PESSOA.bopNroDependente = DEPENDENTE.depNroDepend" & " NULL"
					vSqlFrom = vSqlFrom & " AND BNF_OPCAO_PESSOA.bopCodPessoa = DEPENDENTE.depCodPessoa"
					vSqlFrom = vSqlFrom & ") "
					vSqlFrom = vSqlFrom & "LEFT JOIN DEPENDENTE_SAL_FAMILIA ON DEPENDENTE.depNroDepend = DEPENDENTE_SAL_FAMILIA.dsfNroDepend" & " NULL"
					vSqlFrom = vSqlFrom & " AND DEPENDENTE.depCodPessoa = DEPENDENTE_SAL_FAMILIA.dsfCodPessoa" & " NULL"
					vSqlFrom = vSqlFrom & ")"

				' Three LEFT joins behind three parentheses, so people with no benefit option
				' still appear, with null benefit columns.
				Case "frmArqGrcBnf"

					vSqlFrom = vSqlFrom & "("

					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & vSql

					vSqlFrom = vSqlFrom & "LEFT JOIN BNF_OPCAO_PESSOA ON MATRICULA_EXTERNA.mteCodPessoa = BNF_OPCAO_PESSOA.bopCodPessoa"
					vSqlFrom = vSqlFrom & ") "
					vSqlFrom = vSqlFrom & "LEFT JOIN BNF_BENEFICIO_PLANO ON "
					vSqlFrom = vSqlFrom & "BNF_OPCAO_PESSOA.bopCodPlano = BNF_BENEFICIO_PLANO.bnpCodPlano"
					vSqlFrom = vSqlFrom & " AND "
					vSqlFrom = vSqlFrom & "BNF_OPCAO_PESSOA.bopCodBeneficio = BNF_BENEFICIO_PLANO.bnpCodBeneficio"
					vSqlFrom = vSqlFrom & " AND EMPRESA_DESCRITOR.dcrCodEmpBenef = BNF_BENEFICIO_PLANO.bnpCodEmpresa"
					vSqlFrom = vSqlFrom & ") "
					vSqlFrom = vSqlFrom & "LEFT JOIN BENEFICIO ON "
					vSqlFrom = vSqlFrom & "BNF_BENEFICIO_PLANO.bnpCodBeneficio = BENEFICIO.bnfCodBeneficio"
					vSqlFrom = vSqlFrom & " AND "
					vSqlFrom = vSqlFrom & "BNF_BENEFICIO_PLANO.bnpCodEmpresa = BENEFICIO.bnfCodEmpresa"
					vSqlFrom = vSqlFrom & ") "

				' LEFT JOIN DEPENDENTE keeps people without dependents and yields one row per
				' dependent for those who have them.
				Case "frmInterOdonto"
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & vSql

					vSqlFrom = vSqlFrom & "LEFT JOIN DEPENDENTE ON MATRICULA_EXTERNA.mteCodPessoa = DEPENDENTE.depCodPessoa"
					vSqlFrom = vSqlFrom & ") "
				' Inner join to the salary history, giving one row per history record; people
				' without one drop out.
				Case "f77RelAditamento"
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & vSql

					'****Data***************************
					vSqlFrom = vSqlFrom & "INNER JOIN RGL_HISTORICO_SALARIAL ON MATRICULA_EXTERNA.mteCodPessoa = RGL_HISTORICO_SALARIAL.CodPessoa"
					vSqlFrom = vSqlFrom & ") "
					'****************************************************************

				Case "frmCRM0000869"
					' Same dependent join as frmInterOdonto.
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & vSql

					vSqlFrom = vSqlFrom & "LEFT JOIN DEPENDENTE ON MATRICULA_EXTERNA.mteCodPessoa = DEPENDENTE.depCodPessoa"
					vSqlFrom = vSqlFrom & ") "

				' Two parentheses: LINHA_INDIV_DATA as an inner join, then its mirror table as a
				' LEFT JOIN on person and line code.
				Case "frmGeraCadastroBnf"
					vSqlFrom = vSqlFrom & "("

					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & vSql
					vSqlFrom = vSqlFrom & "INNER JOIN LINHA_INDIV_DATA ON MATRICULA_EXTERNA.mteCodPessoa = LINHA_INDIV_DATA.lidCodPessoa"
					vSqlFrom = vSqlFrom & ") "
					vSqlFrom = vSqlFrom & "LEFT JOIN LINHA_INDIV_DATA_ESPELHO ON LINHA_INDIV_DATA.lidCodPessoa = LINHA_INDIV_DATA_ESPELHO.CodPessoa"
					vSqlFrom = vSqlFrom & " AND LINHA_INDIV_DATA.lidCodLinha = LINHA_INDIV_DATA_ESPELHO.CodLinha"
					vSqlFrom = vSqlFrom & ") "

					'Em 13/06/11 INCLUSAO DO LEFT JOIN ABAIXO
				Case "frmDY00002251Cadastro"
					' Matched on both person code and CPF digits, so a row for the same person
					' with different CPF digits does not match.
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & vSql
					vSqlFrom = vSqlFrom & "LEFT JOIN BRASIL_RISK_GERACAO ON PESSOA_FISICA.pfiCodPessoa = BRASIL_RISK_GERACAO.CodPessoa"
					vSqlFrom = vSqlFrom & " AND PESSOA_FISICA.pfiCPFNumeroDigito = BRASIL_RISK_GERACAO.CPFNumeroDigito"
					vSqlFrom = vSqlFrom & ") "
					'fim da INCLUSAO

				Case "frmDY00002251Pesquisa"
					' Same two-column match as the Cadastro case, against the history table.
					vSqlFrom = vSqlFrom & "("
					vSqlFrom = vSqlFrom & vSql

					vSqlFrom = vSqlFrom & "LEFT JOIN BRASIL_RISK_HISTORICO ON PESSOA_FISICA.pfiCodPessoa = BRASIL_RISK_HISTORICO.CodPessoa"
					vSqlFrom = vSqlFrom & " AND PESSOA_FISICA.pfiCPFNumeroDigito = BRASIL_RISK_HISTORICO.CPFNumeroDigito"

					vSqlFrom = vSqlFrom & ") "

				Case Else
					vSqlFrom = vSqlFrom & vSql
			End Select
			'****************************************************************
		End If

		' The only place SqlFrom is set. An error that jumps to Sair skips this line, leaving the
		' previous value in place.
		SqlFrom = vSqlFrom

Sair:
		Exit Sub

Trata_Erro:
		' The handler receives the error number, its text and a context string naming the routine.
		Ret = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "sMontaFROM - Linha: " & Erl())
		' A return of 5 resumes at the statement after the failing one, so building continues and
		' SqlFrom may be set from a partly built string; any other value leaves through Sair.
		If Ret = 5 Then
			Resume Next
		End If
		Resume Sair

	End Sub
End Module
