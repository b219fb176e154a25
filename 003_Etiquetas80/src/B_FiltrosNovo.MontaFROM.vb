' Builds the text of a SQL FROM clause for the form passed in and stores it in the module-level
' SqlFrom, or hands the whole job to sMontaFROMCrSql when bUsaCrSql is True. The clause is built
' in two stages. First comes a shared join chain in sValor. vFiltros(9).Visivel chooses its base:
' the payroll header and detail tables, or MATRICULA_EXTERNA. The visible entries of vFiltros and
' bUsaSisEFL then extend it. Second comes a tail in sFROM, chosen by pFrm.Name, that wraps sValor
' and appends more joins. Every join uses nested brackets, so each stage must open one "(" in
' front for every join it closes with ") " behind. vFiltros and bUsaSisEFL must already hold their
' values when this runs, because some form tails refer to tables that only exist in the chain when
' those flags are on.
Imports VBLibrary

Partial Module B_FiltrosNovo

    ''' <summary>
    ''' Only pFrm.Name is read, plus the optRel option buttons for one form; pFrm itself is never
    ''' reassigned even though it is passed ByRef.
    ''' </summary>
    Private Sub sMontaFROM(ByRef pFrm As VB6Form)

        ' A runtime error jumps to Err_sMontaFROM, which either resumes at the next statement or
        ' abandons the build; when the build is abandoned, SqlFrom keeps whatever it held before
        ' the call.
        On Error GoTo Err_sMontaFROM

        ' Holds the code returned by the shared error routine; its value decides whether execution
        ' resumes or the sub is left.
        Dim lErrosDB As Short
        ' sFROM receives the finished clause, while sValor holds the shared join chain that each
        ' form-specific branch wraps in extra brackets and then extends.
        Dim sFROM As String
        Dim sValor As String

        ' Both strings start empty because every fragment below is appended with &, and the
        ' bracket counts only balance when the build starts from nothing.
        sValor = ""
        sFROM = ""

        ' When bUsaCrSql is True, nothing below runs and SqlFrom is not assigned here.
        If bUsaCrSql = False Then

            'REGRA PARA ENXERGAR APENAS INFORMAÇÕES DAS FILIAIS PERMITIDAS PARA O USUÁRIO
            If vFiltros(9).Visivel = True Then

                ' Opening brackets are written first, one for each join that will be appended
                ' later, because the chain nests as ((A JOIN B ON ..) JOIN C ON ..). The
                ' conditions here must mirror the conditions on the matching joins further down.
                ' Example: with vFiltros(4) and vFiltros(8) visible and bUsaSisEFL on, this block
                ' writes 1 + 1 + 1 + 11 = 14 brackets, and exactly 14 ") " follow.
                If vFiltros(4).Visivel = True Then sValor = sValor & "("
                If vFiltros(5).Visivel = True Then sValor = sValor & "("
                If vFiltros(8).Visivel = True Then sValor = sValor & "("

                'SE O FILTRO FOR POR GRUPO O SISTEMA DEVE INCLUIR O GRUPAMENTO DA RUBRICA
                If vFiltros(10).Grupo = True Then sValor = sValor & "("

                ' Two brackets, because the cost-centre filter adds two joins: MAPA_CUSTO and
                ' CENTRO_CUSTO.
                If vFiltros(12).Visivel = True Then
                    sValor = sValor & "("
                    sValor = sValor & "("
                End If

                If bUsaSisEFL Then sValor = sValor & "("

                ' These eleven brackets pair with the eleven fixed joins below, from
                ' FICHAFINANC_DETALHE through LOTACAO.
                sValor = sValor & "("
                sValor = sValor & "("
                sValor = sValor & "("
                sValor = sValor & "("
                sValor = sValor & "("
                sValor = sValor & "("
                sValor = sValor & "("
                sValor = sValor & "("
                sValor = sValor & "("
                sValor = sValor & "("
                sValor = sValor & "("

                'CARREGA O FROM COM AS INFORMAÇÕES RESPEITANDO AS FILIAIS PERMITIDAS PARA USUARIO
                sValor = sValor & "FICHAFINANC_HEADER INNER JOIN FICHAFINANC_DETALHE ON "
                ' Header and detail rows are matched on all six shared key columns; matching on
                ' fewer of them could pair one detail row with several headers.
                sValor = sValor & "FICHAFINANC_HEADER.fihCaracFolha = FICHAFINANC_DETALHE.finCaracFolha"
                sValor = sValor & " AND "
                sValor = sValor & "FICHAFINANC_HEADER.fihDtInicVigencia = FICHAFINANC_DETALHE.finDtInicVigencia"
                sValor = sValor & " AND "
                sValor = sValor & "FICHAFINANC_HEADER.fihDataCompet = FICHAFINANC_DETALHE.finDataCompet"
                sValor = sValor & " AND "
                sValor = sValor & "FICHAFINANC_HEADER.fihTipoFolhaSecund = FICHAFINANC_DETALHE.finTipoFolhaSecund"
                sValor = sValor & " AND "
                sValor = sValor & "FICHAFINANC_HEADER.fihTipoFolha = FICHAFINANC_DETALHE.finTipoFolha"
                sValor = sValor & " AND "
                sValor = sValor & "FICHAFINANC_HEADER.fihCodPessoa = FICHAFINANC_DETALHE.finCodPessoa"
                ' Each join ends with ") ", which closes one of the brackets opened above. So
                ' after the fixed part, sValor always ends with a closing bracket and a space,
                ' ready for the next JOIN.
                sValor = sValor & ") "

                ' FILIAL is matched on the header's company code and branch number together. The
                ' EMPRESA join below is keyed from FILIAL.filCodEmpresa, so FILIAL must come
                ' first.
                sValor = sValor & "INNER JOIN FILIAL ON FICHAFINANC_HEADER.fihCodEmpresa = FILIAL.filCodEmpresa"
                sValor = sValor & " AND FICHAFINANC_HEADER.fihNroFilial = FILIAL.filNroFilial"
                sValor = sValor & ") "

                ' EMPRESA_DESCRITOR is reached through EMPRESA. It supplies the company codes that
                ' later joins use: dcrCodEmpLotac for LOTACAO, dcrCodEmpRubrica for
                ' GRUPAMENTO_RUBRICA and RUBRICA, and dcrCodEmpTpFolha for TIPOFOLHA. It must
                ' therefore appear in the chain before any of them.
                sValor = sValor & "INNER JOIN EMPRESA ON FILIAL.filCodEmpresa = EMPRESA.empCodEmpresa"
                sValor = sValor & ") "
                sValor = sValor & "INNER JOIN EMPRESA_DESCRITOR ON EMPRESA.empCodEmpresa = EMPRESA_DESCRITOR.dcrCodEmpresa"
                sValor = sValor & ") "

                ' Every person table from here to PESSOA_PESS is keyed on the header's
                ' fihCodPessoa, not on one another.
                sValor = sValor & "INNER JOIN MATRICULA_EXTERNA ON FICHAFINANC_HEADER.fihCodPessoa = MATRICULA_EXTERNA.mteCodPessoa"
                sValor = sValor & ") "

                sValor = sValor & "INNER JOIN PESSOA_FIS_FUNC ON FICHAFINANC_HEADER.fihCodPessoa = PESSOA_FIS_FUNC.pffCodPessoa"
                sValor = sValor & ") "

                ' PESSOA_FISICA and PESSOA_JURIDICA are LEFT joins, so a header row survives
                ' whether its person has a row in one, both or neither of them. The surrounding
                ' person tables are INNER joins and drop headers without a match.
                sValor = sValor & "LEFT JOIN PESSOA_FISICA ON FICHAFINANC_HEADER.fihCodPessoa = PESSOA_FISICA.pfiCodPessoa"
                sValor = sValor & ") "

                sValor = sValor & "LEFT JOIN PESSOA_JURIDICA ON FICHAFINANC_HEADER.fihCodPessoa = PESSOA_JURIDICA.pjuCodPessoa"
                sValor = sValor & ") "

                sValor = sValor & "INNER JOIN PESSOA_FUNC ON FICHAFINANC_HEADER.fihCodPessoa = PESSOA_FUNC.pfuCodPessoa"
                sValor = sValor & ") "

                sValor = sValor & "INNER JOIN PESSOA_PESS ON FICHAFINANC_HEADER.fihCodPessoa = PESSOA_PESS.pesCodPessoa"
                sValor = sValor & ") "

                ' LOTACAO takes its company from EMPRESA_DESCRITOR.dcrCodEmpLotac and its code
                ' from the header, so it depends on EMPRESA_DESCRITOR being joined earlier.
                sValor = sValor & "INNER JOIN LOTACAO ON EMPRESA_DESCRITOR.dcrCodEmpLotac = LOTACAO.lotCodEmpresa"
                sValor = sValor & " AND FICHAFINANC_HEADER.fihCodLotacao = LOTACAO.lotCodlotacao"
                sValor = sValor & ") "

                'RESTRICAO LOCAL
                If bUsaSisEFL Then

                    ' This INNER join keeps only header rows whose company, branch and lotação
                    ' appear in SIS_RESTRICAO_EFL_USR. It also brings that table into scope for
                    ' the bank-file forms handled further down.
                    sValor = sValor & "INNER JOIN SIS_RESTRICAO_EFL_USR ON FICHAFINANC_HEADER.fihCodEmpresa = SIS_RESTRICAO_EFL_USR.CodEmpresa"
                    sValor = sValor & " AND FICHAFINANC_HEADER.fihNroFilial = SIS_RESTRICAO_EFL_USR.NroFilial"
                    sValor = sValor & " AND FICHAFINANC_HEADER.fihCodLotacao = SIS_RESTRICAO_EFL_USR.CodLotacao"
                    sValor = sValor & ") "

                End If

                'FILTRO POR CARGO
                If vFiltros(4).Visivel = True Then

                    ' A LEFT join, so header rows whose fihCodCargo has no CES_CARGO row are kept,
                    ' with null cargo columns.
                    sValor = sValor & "LEFT JOIN CES_CARGO ON FICHAFINANC_HEADER.fihCodCargo = CES_CARGO.CodCargo"
                    sValor = sValor & ") "

                End If

                'FILTRO POR GRPS
                If vFiltros(5).Visivel = True Then

                    ' An INNER join: header rows whose GRPS code has no GPRS row for the same
                    ' company are dropped.
                    sValor = sValor & "INNER JOIN GPRS ON FICHAFINANC_HEADER.fihCodEmpresa = GPRS.grpCodEmpresa"
                    sValor = sValor & " AND FICHAFINANC_HEADER.fihCodGRPS = GPRS.grpCodGRPS"
                    sValor = sValor & ") "

                End If

                'FILTRO POR BANCO/AGENCIA
                If vFiltros(8).Visivel = True Then

                    ' The bank comes from the person's payment bank in PESSOA_FUNC, not from the
                    ' header; the LEFT join keeps people with no bank recorded.
                    sValor = sValor & "LEFT JOIN BANCO_AGENCIA ON PESSOA_FUNC.pfuCodBancoPgto = BANCO_AGENCIA.bcoCodBancoAgencia"
                    sValor = sValor & ") "

                End If

                ' This join is guarded by Grupo, not Visivel, to match the bracket written under
                ' the same condition above. frmGeraPedidoBnf and frmBRR16375 add this same join
                ' themselves only when Grupo is False, so neither form ends up with it twice.
                If vFiltros(10).Grupo = True Then

                    sValor = sValor & "INNER JOIN GRUPAMENTO_RUBRICA ON FICHAFINANC_DETALHE.finCodigoRubrica = GRUPAMENTO_RUBRICA.grrCodigoRubrica"
                    sValor = sValor & " AND EMPRESA_DESCRITOR.dcrCodEmpRubrica = GRUPAMENTO_RUBRICA.grrCodEmpresa"
                    sValor = sValor & ") "

                End If

                If vFiltros(12).Visivel = True Then
                    ' MAPA_CUSTO maps the lotação to a cost centre and CENTRO_CUSTO resolves that
                    ' code. Both are LEFT joins, so a lotação with no mapping keeps its rows.
                    sValor = sValor & "LEFT JOIN MAPA_CUSTO ON LOTACAO.lotCodEmpresa = MAPA_CUSTO.mapCodEmpresa AND LOTACAO.lotCodlotacao = MAPA_CUSTO.mapCodlotacao"
                    sValor = sValor & ") "
                    sValor = sValor & "LEFT JOIN CENTRO_CUSTO ON MAPA_CUSTO.mapCodCentroCusto = CENTRO_CUSTO.ccuCodCentroCusto"
                    sValor = sValor & ") "
                End If

                ' From here on, each form's brackets are written into sFROM before sValor is
                ' appended, so that the form's own joins nest around the whole shared chain.
                sFROM = " FROM "

                'MONTA O FROM DE ACORDO COM CADA TELA
                Select Case pFrm.Name

                    ' The provider join below needs GRUPAMENTO_RUBRICA. When the group filter has
                    ' not added it, a bracket is prepended to sValor itself and the join is
                    ' appended to sValor, which keeps sValor balanced on its own before the three
                    ' brackets below are added.
                    Case "frmGeraPedidoBnf"

                        If vFiltros(10).Grupo = False Then
                            sValor = "(" & sValor
                            sValor = sValor & "INNER JOIN GRUPAMENTO_RUBRICA ON FICHAFINANC_DETALHE.finCodigoRubrica = GRUPAMENTO_RUBRICA.grrCodigoRubrica"
                            sValor = sValor & " AND EMPRESA_DESCRITOR.dcrCodEmpRubrica = GRUPAMENTO_RUBRICA.grrCodEmpresa"
                            sValor = sValor & ") "
                        End If

                        ' Three brackets, one for each of the three provider joins that follow.
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & sValor

                        ' Links each detail row's rubric group and subgroup, together with the
                        ' group's company, to the providers bound to that group.
                        sFROM = sFROM & "INNER JOIN PRESTADOR_VINC_BNF_GRP_RUB ON GRUPAMENTO_RUBRICA.grrCodEmpresa = PRESTADOR_VINC_BNF_GRP_RUB.CodEmpresaRubrica"
                        sFROM = sFROM & " AND GRUPAMENTO_RUBRICA.grrCodGrupo = PRESTADOR_VINC_BNF_GRP_RUB.CodGrupo"
                        sFROM = sFROM & " AND GRUPAMENTO_RUBRICA.grrCodSubGrupo = PRESTADOR_VINC_BNF_GRP_RUB.CodSubGrupo"
                        sFROM = sFROM & ") "

                        ' PRESTADOR_VINC_LOCAL_EFL must match both the provider from the previous
                        ' join and the header's company, branch and lotação. Only detail rows
                        ' whose location is linked to that provider survive.
                        sFROM = sFROM & "INNER JOIN PRESTADOR_VINC_LOCAL_EFL ON "
                        sFROM = sFROM & "PRESTADOR_VINC_LOCAL_EFL.CodEmpresaPrestador = PRESTADOR_VINC_BNF_GRP_RUB.CodEmpresaPrestador"
                        sFROM = sFROM & " AND "
                        sFROM = sFROM & "PRESTADOR_VINC_LOCAL_EFL.CodPrestador = PRESTADOR_VINC_BNF_GRP_RUB.CodPrestador"
                        sFROM = sFROM & " AND "
                        sFROM = sFROM & "FICHAFINANC_HEADER.fihCodEmpresa = PRESTADOR_VINC_LOCAL_EFL.CodEmpresa"
                        sFROM = sFROM & " AND "
                        sFROM = sFROM & "FICHAFINANC_HEADER.fihNroFilial = PRESTADOR_VINC_LOCAL_EFL.NroFilial"
                        sFROM = sFROM & " AND "
                        sFROM = sFROM & "FICHAFINANC_HEADER.fihCodLotacao = PRESTADOR_VINC_LOCAL_EFL.Codlotacao"
                        sFROM = sFROM & ") "

                        ' Resolves the provider location from the company, provider and location
                        ' triple carried on PRESTADOR_VINC_LOCAL_EFL.
                        sFROM = sFROM & "INNER JOIN PRESTADOR_VINC_LOCAL ON PRESTADOR_VINC_LOCAL_EFL.CodEmpresaPrestador = PRESTADOR_VINC_LOCAL.CodEmpresaPrestador"
                        sFROM = sFROM & " AND PRESTADOR_VINC_LOCAL_EFL.CodPrestador = PRESTADOR_VINC_LOCAL.CodPrestador"
                        sFROM = sFROM & " AND PRESTADOR_VINC_LOCAL_EFL.CodLocal = PRESTADOR_VINC_LOCAL.CodLocal"
                        sFROM = sFROM & ") "

                    Case "frmBRR16375"

                        ' One bracket for each join below.
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        ' This extra bracket pairs with the conditional GRUPAMENTO_RUBRICA join
                        ' below. With Grupo False, four brackets open for four joins; with Grupo
                        ' True, three open for three.
                        If vFiltros(10).Grupo = False Then sFROM = sFROM & "("
                        sFROM = sFROM & sValor

                        sFROM = sFROM & "LEFT JOIN BANCO_AGENCIA ON PESSOA_FUNC.pfuCodBancoPgto = BANCO_AGENCIA.bcoCodBancoAgencia"
                        sFROM = sFROM & ") "

                        If vFiltros(10).Grupo = False Then
                            sFROM = sFROM & "INNER JOIN GRUPAMENTO_RUBRICA ON FICHAFINANC_DETALHE.finCodigoRubrica = GRUPAMENTO_RUBRICA.grrCodigoRubrica"
                            sFROM = sFROM & " AND EMPRESA_DESCRITOR.dcrCodEmpRubrica = GRUPAMENTO_RUBRICA.grrCodEmpresa"
                            sFROM = sFROM & ") "
                        End If

                        ' GRUPAMENTO is keyed from GRUPAMENTO_RUBRICA, which is joined before it,
                        ' so this order must stay.
                        sFROM = sFROM & "INNER JOIN GRUPAMENTO ON GRUPAMENTO_RUBRICA.grrCodSubGrupo = GRUPAMENTO.gsgCodSubGrupo"
                        sFROM = sFROM & " AND GRUPAMENTO_RUBRICA.grrCodGrupo = GRUPAMENTO.gsgCodGrupo"
                        sFROM = sFROM & " AND GRUPAMENTO_RUBRICA.grrCodEmpresa = GRUPAMENTO.gsgCodEmpresa"
                        sFROM = sFROM & ") "

                        ' RUBRICA is matched on the detail row's rubric code plus the rubric
                        ' company taken from EMPRESA_DESCRITOR.dcrCodEmpRubrica.
                        sFROM = sFROM & "INNER JOIN RUBRICA ON FICHAFINANC_DETALHE.finCodigoRubrica = RUBRICA.rubCodigoRubrica"
                        sFROM = sFROM & " AND EMPRESA_DESCRITOR.dcrCodEmpRubrica = RUBRICA.rubCodEmpresa"
                        sFROM = sFROM & ") "

                    Case "frmDBA000416"

                        ' One bracket, for the single bank join that follows sValor.
                        sFROM = sFROM & "("
                        sFROM = sFROM & sValor
                        sFROM = sFROM & "LEFT JOIN BANCO_AGENCIA ON PESSOA_FUNC.pfuCodBancoPgto = BANCO_AGENCIA.bcoCodBancoAgencia"
                        sFROM = sFROM & ") "

                    Case "frmMELRENORChGrafi", "frmRALTAVELChGrafi", "frmCRM0000708"

                        ' These three forms share one tail of two joins, rubric and secondary
                        ' payroll type, so two brackets are opened.
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & sValor
                        sFROM = sFROM & "INNER JOIN RUBRICA ON FICHAFINANC_DETALHE.finCodigoRubrica = RUBRICA.rubCodigoRubrica"
                        sFROM = sFROM & " AND EMPRESA_DESCRITOR.dcrCodEmpRubrica = RUBRICA.rubCodEmpresa"
                        sFROM = sFROM & ") "

                        ' TIPOFOLHA is matched on the header's secondary payroll type,
                        ' fihTipoFolhaSecund, and on the payroll-type company from
                        ' EMPRESA_DESCRITOR.dcrCodEmpTpFolha.
                        sFROM = sFROM & "INNER JOIN TIPOFOLHA ON FICHAFINANC_HEADER.fihTipoFolhaSecund = TIPOFOLHA.tflCodFolha"
                        sFROM = sFROM & " AND EMPRESA_DESCRITOR.dcrCodEmpTpFolha = TIPOFOLHA.tflCodEmpresa"
                        sFROM = sFROM & ") "

                    Case "frmCRM0000703"

                        sFROM = sFROM & "("
                        sFROM = sFROM & sValor
                        sFROM = sFROM & "INNER JOIN RUBRICA ON FICHAFINANC_DETALHE.finCodigoRubrica = RUBRICA.rubCodigoRubrica"
                        sFROM = sFROM & " AND EMPRESA_DESCRITOR.dcrCodEmpRubrica = RUBRICA.rubCodEmpresa"
                        sFROM = sFROM & ") "

                    Case "frmDY00001528"

                        sFROM = sFROM & "("
                        sFROM = sFROM & sValor

                        ' GRUPAMENTO is keyed from GRUPAMENTO_RUBRICA, which sValor contains in
                        ' this branch only when vFiltros(10).Grupo is True, so this tail relies on
                        ' that flag being set.
                        sFROM = sFROM & "INNER JOIN GRUPAMENTO ON GRUPAMENTO_RUBRICA.grrCodSubGrupo = GRUPAMENTO.gsgCodSubGrupo"
                        sFROM = sFROM & " AND GRUPAMENTO_RUBRICA.grrCodGrupo = GRUPAMENTO.gsgCodGrupo"
                        sFROM = sFROM & " AND GRUPAMENTO_RUBRICA.grrCodEmpresa = GRUPAMENTO.gsgCodEmpresa"
                        sFROM = sFROM & ") "

                    Case "frmGeraCNAB240New", "frmGeraITAU240", "frmGeraBradesco200"

                        ' Two brackets for the debit-account join and the debit bank join. The
                        ' first of these refers to SIS_RESTRICAO_EFL_USR, which sValor contains
                        ' only when bUsaSisEFL is True.
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & sValor

                        ' Matches the user's restriction row, including its local station and
                        ' local company, to the debit account registered for the same company,
                        ' branch and lotação.
                        sFROM = sFROM & "INNER JOIN BANCO_CONTA_DEBITO_EFL ON SIS_RESTRICAO_EFL_USR.NroEstacaoLocal = BANCO_CONTA_DEBITO_EFL.NroEstacaoLocal"
                        sFROM = sFROM & " AND SIS_RESTRICAO_EFL_USR.CodEmpresaLocal = BANCO_CONTA_DEBITO_EFL.CodEmpresaLocal"
                        sFROM = sFROM & " AND SIS_RESTRICAO_EFL_USR.CodEmpresa = BANCO_CONTA_DEBITO_EFL.CodEmpresa"
                        sFROM = sFROM & " AND SIS_RESTRICAO_EFL_USR.NroFilial = BANCO_CONTA_DEBITO_EFL.NroFilial"
                        sFROM = sFROM & " AND SIS_RESTRICAO_EFL_USR.CodLotacao = BANCO_CONTA_DEBITO_EFL.Codlotacao"
                        sFROM = sFROM & ") "

                        ' The alias BANCO_AGENCIA_1 lets the debit account's bank sit beside the
                        ' BANCO_AGENCIA table that the bank filter may already have joined for the
                        ' person's payment bank.
                        sFROM = sFROM & "INNER JOIN BANCO_AGENCIA BANCO_AGENCIA_1 ON BANCO_CONTA_DEBITO_EFL.CodBancoAgencia = BANCO_AGENCIA_1.bcoCodBancoAgencia"
                        sFROM = sFROM & ") "

                    Case "frmDY00001509"

                        sFROM = sFROM & "("
                        sFROM = sFROM & sValor

                        ' Same GRUPAMENTO join as frmDY00001528, with the same dependence on
                        ' vFiltros(10).Grupo having put GRUPAMENTO_RUBRICA into sValor.
                        sFROM = sFROM & "INNER JOIN GRUPAMENTO ON GRUPAMENTO_RUBRICA.grrCodSubGrupo = GRUPAMENTO.gsgCodSubGrupo"
                        sFROM = sFROM & " AND GRUPAMENTO_RUBRICA.grrCodGrupo = GRUPAMENTO.gsgCodGrupo"
                        sFROM = sFROM & " AND GRUPAMENTO_RUBRICA.grrCodEmpresa = GRUPAMENTO.gsgCodEmpresa"
                        sFROM = sFROM & ") "

                    Case "frmDY00001985"

                        ' Three brackets, for CAD_AREA_LOTACAO, CAD_AREA and TIPOFOLHA.
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & sValor

                        ' The area is reached through the LOTACAO row already in sValor, so these
                        ' two joins must stay after it and in this order.
                        sFROM = sFROM & "INNER JOIN CAD_AREA_LOTACAO ON LOTACAO.lotCodEmpresa = CAD_AREA_LOTACAO.CodEmpresa"
                        sFROM = sFROM & " AND LOTACAO.lotCodLotacao = CAD_AREA_LOTACAO.CodLotacao"
                        sFROM = sFROM & ") "

                        sFROM = sFROM & "INNER JOIN CAD_AREA ON CAD_AREA_LOTACAO.CodEmpresa = CAD_AREA.CodEmpresa"
                        sFROM = sFROM & " AND CAD_AREA_LOTACAO.CodArea = CAD_AREA.CodArea"
                        sFROM = sFROM & ") "

                        sFROM = sFROM & "INNER JOIN TIPOFOLHA ON FICHAFINANC_HEADER.fihTipoFolhaSecund = TIPOFOLHA.tflCodFolha"
                        sFROM = sFROM & " AND EMPRESA_DESCRITOR.dcrCodEmpTpFolha = TIPOFOLHA.tflCodEmpresa"
                        sFROM = sFROM & ") "

                    Case "frmDY00002845"

                        ' Two brackets, for the RUBRICA and RGL_HORARIO joins.
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & sValor

                        ' Inclusão do vinculo Rubrica x EMPRESA_DESCRITOR.
                        sFROM = sFROM & "INNER JOIN RUBRICA ON FICHAFINANC_DETALHE.finCodigoRubrica = RUBRICA.rubCodigoRubrica"
                        sFROM = sFROM & " AND EMPRESA_DESCRITOR.dcrCodEmpRubrica = RUBRICA.rubCodEmpresa"
                        sFROM = sFROM & ") "

                        ' A LEFT join on the person's schedule code, so people with no schedule
                        ' keep their rows.
                        sFROM = sFROM & "LEFT JOIN RGL_HORARIO ON PESSOA_FIS_FUNC.pffCodHorario = RGL_HORARIO.CodHorario"
                        sFROM = sFROM & ") "

                    Case Else

                        ' Forms not listed above use the shared chain unchanged, with no extra
                        ' brackets.
                        sFROM = sFROM & sValor

                End Select

            Else

                ' The registration base uses the same bracket scheme, one bracket per optional
                ' join under the same condition as that join. This chain has no rubric-group join,
                ' so vFiltros(10) plays no part here.
                If vFiltros(4).Visivel = True Then sValor = sValor & "("
                If vFiltros(5).Visivel = True Then sValor = sValor & "("
                If vFiltros(8).Visivel = True Then sValor = sValor & "("

                If vFiltros(12).Visivel = True Then
                    sValor = sValor & "("
                    sValor = sValor & "("
                End If

                If bUsaSisEFL Then sValor = sValor & "("

                ' These eight brackets pair with the eight fixed joins from FILIAL through
                ' LOTACAO.
                sValor = sValor & "("
                sValor = sValor & "("
                sValor = sValor & "("
                sValor = sValor & "("
                sValor = sValor & "("
                sValor = sValor & "("
                sValor = sValor & "("
                sValor = sValor & "("

                'CARREGA O FROM COM AS INFORMAÇÕES RESPEITANDO AS FILIAIS PERMITIDAS PARA USUARIO
                sValor = sValor & "MATRICULA_EXTERNA INNER JOIN FILIAL ON MATRICULA_EXTERNA.mteNroFilial = FILIAL.filNroFilial"
                ' In this chain every key comes from the person's registration in
                ' MATRICULA_EXTERNA rather than from a payroll header; FILIAL is matched on its
                ' branch and company columns together.
                sValor = sValor & " AND MATRICULA_EXTERNA.mteCodEmpresa = FILIAL.filCodEmpresa"
                sValor = sValor & ") "

                sValor = sValor & "INNER JOIN EMPRESA ON FILIAL.filCodEmpresa = EMPRESA.empCodEmpresa"
                sValor = sValor & ") "
                sValor = sValor & "INNER JOIN EMPRESA_DESCRITOR ON EMPRESA.empCodEmpresa = EMPRESA_DESCRITOR.dcrCodEmpresa"
                sValor = sValor & ") "

                sValor = sValor & "INNER JOIN PESSOA_FIS_FUNC ON MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FIS_FUNC.pffCodPessoa"
                sValor = sValor & ") "

                ' Unlike the payroll base, PESSOA_FISICA is an INNER join here and PESSOA_JURIDICA
                ' is absent, so only people with a PESSOA_FISICA row are kept.
                sValor = sValor & "INNER JOIN PESSOA_FISICA ON MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FISICA.pfiCodPessoa"
                sValor = sValor & ") "

                sValor = sValor & "INNER JOIN PESSOA_FUNC ON MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FUNC.pfuCodPessoa"
                sValor = sValor & ") "

                sValor = sValor & "INNER JOIN PESSOA_PESS ON MATRICULA_EXTERNA.mteCodPessoa = PESSOA_PESS.pesCodPessoa"
                sValor = sValor & ") "

                ' The lotação code comes from PESSOA_FUNC.pfuCodLotacao, so PESSOA_FUNC must be
                ' joined before LOTACAO.
                sValor = sValor & "INNER JOIN LOTACAO ON EMPRESA_DESCRITOR.dcrCodEmpLotac = LOTACAO.lotCodEmpresa"
                sValor = sValor & " AND PESSOA_FUNC.pfuCodLotacao = LOTACAO.lotCodlotacao"
                sValor = sValor & ") "

                'RESTRICAO LOCAL
                If bUsaSisEFL Then

                    ' The restriction uses the company and branch from MATRICULA_EXTERNA and the
                    ' lotação from PESSOA_FUNC. As an INNER join, it keeps only the combinations
                    ' listed for the user.
                    sValor = sValor & "INNER JOIN SIS_RESTRICAO_EFL_USR ON MATRICULA_EXTERNA.mteCodEmpresa = SIS_RESTRICAO_EFL_USR.CodEmpresa"
                    sValor = sValor & " AND MATRICULA_EXTERNA.mteNroFilial = SIS_RESTRICAO_EFL_USR.NroFilial"
                    sValor = sValor & " AND PESSOA_FUNC.pfuCodLotacao = SIS_RESTRICAO_EFL_USR.CodLotacao"
                    sValor = sValor & ") "

                End If

                'FILTRO POR CARGO
                If vFiltros(4).Visivel = True Then

                    ' Here the cargo comes from PESSOA_FIS_FUNC instead of the payroll header; as
                    ' a LEFT join, it keeps people with no cargo.
                    sValor = sValor & "LEFT JOIN CES_CARGO ON PESSOA_FIS_FUNC.pffCodCargo = CES_CARGO.CodCargo"
                    sValor = sValor & ") "

                End If

                'FILTRO POR GRPS
                If vFiltros(5).Visivel = True Then

                    ' Here the GRPS code comes from PESSOA_FUNC and the company from
                    ' MATRICULA_EXTERNA; an INNER join drops people with no matching GPRS row.
                    sValor = sValor & "INNER JOIN GPRS ON MATRICULA_EXTERNA.mteCodEmpresa = GPRS.grpCodEmpresa AND PESSOA_FUNC.pfuCodGRPS = GPRS.grpCodGRPS"
                    sValor = sValor & ") "

                End If

                'FILTRO POR BANCO/AGENCIA
                'Chamado 67913 - Deve ser usado OUTER JOIN já que
                ' o dado de banco/agencia não é de preenchimento
                ' obrigatório.
                If vFiltros(8).Visivel = True Then

                    sValor = sValor & "LEFT JOIN BANCO_AGENCIA ON PESSOA_FUNC.pfuCodBancoPgto = BANCO_AGENCIA.bcoCodBancoAgencia"
                    sValor = sValor & ") "

                End If

                If vFiltros(12).Visivel = True Then
                    ' The same cost-centre pair as in the payroll base, closing the two brackets
                    ' opened above for vFiltros(12).
                    sValor = sValor & "LEFT JOIN MAPA_CUSTO ON  LOTACAO.lotCodEmpresa = MAPA_CUSTO.mapCodEmpresa AND LOTACAO.lotCodlotacao = MAPA_CUSTO.mapCodlotacao"
                    sValor = sValor & ") "
                    sValor = sValor & "LEFT JOIN CENTRO_CUSTO ON MAPA_CUSTO.mapCodCentroCusto = CENTRO_CUSTO.ccuCodCentroCusto"
                    sValor = sValor & ") "
                End If

                sFROM = " FROM "

                Select Case pFrm.Name
                    Case "f77ExpColaboradores", "f77ExpDependentes"
                        ' Bracket count for this case: four extra for f77ExpDependentes' four
                        ' dependent joins, one more if vFiltros(15) is visible for PROJETO_TIME,
                        ' and four fixed ones. Example: f77ExpDependentes with vFiltros(15)
                        ' visible opens 4 + 1 + 4 = 9 brackets and closes 9.
                        If pFrm.Name = "f77ExpDependentes" Then
                            sFROM = sFROM & "("
                            sFROM = sFROM & "("
                            sFROM = sFROM & "("
                            sFROM = sFROM & "("
                        End If

                        If vFiltros(15).Visivel = True Then
                            sFROM = sFROM & "("
                        End If

                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & sValor

                        If vFiltros(15).Visivel = True Then
                            ' A LEFT join, so people with no team keep their rows.
                            sFROM = sFROM & "LEFT JOIN PROJETO_TIME ON PESSOA_FUNC.pfuCodTime = PROJETO_TIME.CodTime"
                            sFROM = sFROM & ") "
                        End If

                        sFROM = sFROM & "LEFT JOIN SINDICATO ON PESSOA_FIS_FUNC.pffCodSindicato = SINDICATO.sinCodSindicato"
                        sFROM = sFROM & ") "

                        sFROM = sFROM & "LEFT JOIN RGL_HORARIO ON PESSOA_FIS_FUNC.pffCodHorario = RGL_HORARIO.CodHorario"
                        sFROM = sFROM & ") "

                        ' RGL_GRUPO_HORARIO is keyed from RGL_HORARIO, so it must follow it. Both
                        ' are LEFT joins, so people with no schedule stay, with null schedule
                        ' columns.
                        sFROM = sFROM & "LEFT JOIN RGL_GRUPO_HORARIO ON RGL_HORARIO.CodEmpresa = RGL_GRUPO_HORARIO.CodEmpresa"
                        sFROM = sFROM & " AND RGL_HORARIO.CodGrupo = RGL_GRUPO_HORARIO.CodGrupo"
                        sFROM = sFROM & ") "

                        ' An INNER join that drops people whose pesTipoPessoa has no TIPO_PESSOA
                        ' row.
                        sFROM = sFROM & "INNER JOIN TIPO_PESSOA ON PESSOA_PESS.pesTipoPessoa = TIPO_PESSOA.tppCodTipoPessoa"
                        sFROM = sFROM & ") "

                        If pFrm.Name = "f77ExpDependentes" Then
                            ' The INNER join on DEPENDENTE yields one row per dependent and drops
                            ' people who have none. DEPENDENTE_SAL_FAMILIA is a LEFT join, so
                            ' dependents without a family-allowance row remain.
                            sFROM = sFROM & "INNER JOIN DEPENDENTE ON MATRICULA_EXTERNA.mteCodPessoa = DEPENDENTE.depCodPessoa"
                            sFROM = sFROM & ") "

                            sFROM = sFROM & "LEFT JOIN DEPENDENTE_SAL_FAMILIA ON DEPENDENTE.depNroDepend = DEPENDENTE_SAL_FAMILIA.dsfNroDepend"
                            sFROM = sFROM & " AND DEPENDENTE.depCodPessoa = DEPENDENTE_SAL_FAMILIA.dsfCodPessoa"
                            sFROM = sFROM & ") "

                            sFROM = sFROM & "INNER JOIN TIPO_DEPEND ON DEPENDENTE.depTipoDepend = TIPO_DEPEND.tdpTipoDepend"
                            sFROM = sFROM & ") "

                            sFROM = sFROM & "INNER JOIN TIPBENEF ON DEPENDENTE.depTipoBeneficiario = TIPBENEF.cadCodDetAssunto"
                            sFROM = sFROM & ") "
                        End If

                    Case "f77BaixadaRelatorio"

                        Select Case True
                            ' Select Case True runs the first Case whose expression is True, so
                            ' the option buttons are tested in order, late-bound through CObj; the
                            ' form must expose an optRel control array. This block and the one
                            ' after it must pick matching branches: one bracket for optRel(0), two
                            ' for options 1 to 4. If no option is True, neither block adds
                            ' anything.
                            Case CObj(pFrm).optRel(0).value
                                sFROM = sFROM & "("
                            Case CObj(pFrm).optRel(1).value, CObj(pFrm).optRel(2).value, CObj(pFrm).optRel(3).value, CObj(pFrm).optRel(4).value
                                sFROM = sFROM & "("
                                sFROM = sFROM & "("
                        End Select

                        sFROM = sFROM & sValor

                        Select Case True
                            Case CObj(pFrm).optRel(0).value ' - Baixadas
                                ' A single join closes the single bracket opened for this option.
                                sFROM = sFROM & "INNER JOIN BXD_BAIXADA ON MATRICULA_EXTERNA.mteCodPessoa = BXD_BAIXADA.CodPessoa "
                                sFROM = sFROM & ") "

                            ' Two joins close the two brackets opened for these options; both BXD
                            ' tables are keyed on the person from MATRICULA_EXTERNA.
                            Case CObj(pFrm).optRel(1).value, CObj(pFrm).optRel(4).value ' - Completa
                                sFROM = sFROM & "INNER JOIN BXD_BAIXADA ON MATRICULA_EXTERNA.mteCodPessoa = BXD_BAIXADA.CodPessoa "
                                sFROM = sFROM & ") "
                                sFROM = sFROM & "INNER JOIN BXD_BAIXADA_DET ON MATRICULA_EXTERNA.mteCodPessoa = BXD_BAIXADA_DET.CodPessoa "
                                sFROM = sFROM & ") "

                            Case CObj(pFrm).optRel(2).value  ' - Histórico
                                ' Here the history table BXD_HIST_BAIXADA is joined in place of
                                ' BXD_BAIXADA, still followed by the detail table.
                                sFROM = sFROM & "INNER JOIN BXD_HIST_BAIXADA ON MATRICULA_EXTERNA.mteCodPessoa = BXD_HIST_BAIXADA.CodPessoa "
                                sFROM = sFROM & ") "
                                sFROM = sFROM & "INNER JOIN BXD_BAIXADA_DET ON MATRICULA_EXTERNA.mteCodPessoa = BXD_BAIXADA_DET.CodPessoa "
                                sFROM = sFROM & ") "

                            Case CObj(pFrm).optRel(3).value  ' - Retornos
                                sFROM = sFROM & "INNER JOIN BXD_BAIXADA ON MATRICULA_EXTERNA.mteCodPessoa = BXD_BAIXADA.CodPessoa "
                                sFROM = sFROM & ") "
                                sFROM = sFROM & "INNER JOIN BXD_BAIXADA_DET ON MATRICULA_EXTERNA.mteCodPessoa = BXD_BAIXADA_DET.CodPessoa "
                                sFROM = sFROM & ") "

                        End Select

                    Case "f77RelSalMat"

                        sFROM = sFROM & "("
                        sFROM = sFROM & sValor
                        ' One bracket for HIST_AFASTAMENTO. The INNER join gives one row per
                        ' afastamento record and drops people who have none.
                        sFROM = sFROM & "INNER JOIN HIST_AFASTAMENTO ON MATRICULA_EXTERNA.mteCodPessoa = HIST_AFASTAMENTO.hafCodPessoa"
                        sFROM = sFROM & ") "

                    Case "f77ExpBnfColDep"

                        ' Eight brackets for the eight benefit joins below.
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & sValor

                        ' An INNER join giving one row per benefit option of each person, and
                        ' dropping people with no option.
                        sFROM = sFROM & "INNER JOIN BNF_OPCAO_PESSOA ON MATRICULA_EXTERNA.mteCodPessoa = BNF_OPCAO_PESSOA.bopCodPessoa"
                        sFROM = sFROM & ") "

                        ' The plan value is matched on beneficiary type, band, plan and benefit
                        ' from the option, with the benefit company from
                        ' EMPRESA_DESCRITOR.dcrCodEmpBenef.
                        sFROM = sFROM & "INNER JOIN BNF_PLANO_VALOR ON BNF_OPCAO_PESSOA.bopTipoBeneficiario = BNF_PLANO_VALOR.bpvTipoBeneficiario"
                        sFROM = sFROM & " AND BNF_OPCAO_PESSOA.bopNroFaixa = BNF_PLANO_VALOR.bpvNroFaixa"
                        sFROM = sFROM & " AND BNF_OPCAO_PESSOA.bopCodPlano = BNF_PLANO_VALOR.bpvCodPlano"
                        sFROM = sFROM & " AND BNF_OPCAO_PESSOA.bopCodBeneficio = BNF_PLANO_VALOR.bpvCodBeneficio"
                        sFROM = sFROM & " AND EMPRESA_DESCRITOR.dcrCodEmpBenef = BNF_PLANO_VALOR.bpvCodEmpresa"
                        sFROM = sFROM & ") "

                        sFROM = sFROM & "INNER JOIN BNF_BENEFICIO_PLANO ON BNF_PLANO_VALOR.bpvCodPlano = BNF_BENEFICIO_PLANO.bnpCodPlano"
                        sFROM = sFROM & " AND BNF_PLANO_VALOR.bpvCodBeneficio = BNF_BENEFICIO_PLANO.bnpCodBeneficio"
                        sFROM = sFROM & " AND BNF_PLANO_VALOR.bpvCodEmpresa = BNF_BENEFICIO_PLANO.bnpCodEmpresa"
                        sFROM = sFROM & ") "

                        sFROM = sFROM & "INNER JOIN BENEFICIO ON BNF_BENEFICIO_PLANO.bnpCodBeneficio = BENEFICIO.bnfCodBeneficio"
                        sFROM = sFROM & " AND BNF_BENEFICIO_PLANO.bnpCodEmpresa = BENEFICIO.bnfCodEmpresa"
                        sFROM = sFROM & ") "

                        ' The provider's company comes from EMPRESA_DESCRITOR.dcrCodEmpPrest and
                        ' its code from BENEFICIO, so BENEFICIO must be joined first.
                        sFROM = sFROM & "INNER JOIN PRESTADOR_BENEFICIO ON EMPRESA_DESCRITOR.dcrCodEmpPrest = PRESTADOR_BENEFICIO.prsCodEmpresa"
                        sFROM = sFROM & " AND BENEFICIO.bnfCodPrestador = PRESTADOR_BENEFICIO.prsCodPrestador"
                        sFROM = sFROM & ") "

                        sFROM = sFROM & "INNER JOIN TIPBENEF ON BNF_OPCAO_PESSOA.bopTipoBeneficiario = TIPBENEF.cadCodDetAssunto"
                        sFROM = sFROM & ") "

                        ' A LEFT join, so options whose bopNroDependente and bopCodPessoa match no
                        ' DEPENDENTE row are kept; the allowance join after it is keyed from
                        ' DEPENDENTE.
                        sFROM = sFROM & "LEFT JOIN DEPENDENTE ON BNF_OPCAO_PESSOA.bopNroDependente = DEPENDENTE.depNroDepend"
                        sFROM = sFROM & " AND BNF_OPCAO_PESSOA.bopCodPessoa = DEPENDENTE.depCodPessoa"
                        sFROM = sFROM & ") "

                        sFROM = sFROM & "LEFT JOIN DEPENDENTE_SAL_FAMILIA ON DEPENDENTE.depNroDepend = DEPENDENTE_SAL_FAMILIA.dsfNroDepend"
                        sFROM = sFROM & " AND DEPENDENTE.depCodPessoa = DEPENDENTE_SAL_FAMILIA.dsfCodPessoa"
                        sFROM = sFROM & ")"

                    Case "frmArqGrcBnf"

                        ' Three brackets for three LEFT joins, so people with no benefit option
                        ' still appear, with null benefit columns.
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & "("
                        sFROM = sFROM & sValor
                        sFROM = sFROM & "LEFT JOIN BNF_OPCAO_PESSOA ON MATRICULA_EXTERNA.mteCodPessoa = BNF_OPCAO_PESSOA.bopCodPessoa"
                        sFROM = sFROM & ") "

                        sFROM = sFROM & "LEFT JOIN BNF_BENEFICIO_PLANO ON "
                        sFROM = sFROM & "BNF_OPCAO_PESSOA.bopCodPlano = BNF_BENEFICIO_PLANO.bnpCodPlano"

                        sFROM = sFROM & " AND "

                        sFROM = sFROM & "BNF_OPCAO_PESSOA.bopCodBeneficio = BNF_BENEFICIO_PLANO.bnpCodBeneficio"
                        ' The benefit-plan company comes from EMPRESA_DESCRITOR.dcrCodEmpBenef
                        ' rather than from the option row.
                        sFROM = sFROM & " AND EMPRESA_DESCRITOR.dcrCodEmpBenef = BNF_BENEFICIO_PLANO.bnpCodEmpresa"
                        sFROM = sFROM & ") "

                        sFROM = sFROM & "LEFT JOIN BENEFICIO ON "

                        sFROM = sFROM & "BNF_BENEFICIO_PLANO.bnpCodBeneficio = BENEFICIO.bnfCodBeneficio"

                        sFROM = sFROM & " AND "

                        sFROM = sFROM & "BNF_BENEFICIO_PLANO.bnpCodEmpresa = BENEFICIO.bnfCodEmpresa"
                        sFROM = sFROM & ") "

                    Case "frmInterOdonto"

                        sFROM = sFROM & "("
                        sFROM = sFROM & sValor
                        ' A LEFT join that repeats the person once per dependent and keeps people
                        ' who have none.
                        sFROM = sFROM & "LEFT JOIN DEPENDENTE ON MATRICULA_EXTERNA.mteCodPessoa = DEPENDENTE.depCodPessoa"
                        sFROM = sFROM & ") "

                    Case "f77RelAditamento"
                        sFROM = sFROM & "("
                        sFROM = sFROM & sValor
                        ' An INNER join giving one row per salary-history entry and dropping
                        ' people who have none.
                        sFROM = sFROM & "INNER JOIN RGL_HISTORICO_SALARIAL ON MATRICULA_EXTERNA.mteCodPessoa = RGL_HISTORICO_SALARIAL.CodPessoa"
                        sFROM = sFROM & ") "

                    Case "frmCRM0000869"

                        sFROM = sFROM & "("
                        sFROM = sFROM & sValor
                        sFROM = sFROM & "LEFT JOIN DEPENDENTE ON MATRICULA_EXTERNA.mteCodPessoa = DEPENDENTE.depCodPessoa"
                        sFROM = sFROM & ") "

                    Case "frmGeraCadastroBnf"

                        sFROM = sFROM & "("
                        sFROM = sFROM & "("

                        sFROM = sFROM & sValor

                        ' The INNER join requires at least one LINHA_INDIV_DATA row. The mirror
                        ' table is LEFT-joined on person and line, so lines without a mirror row
                        ' remain.
                        sFROM = sFROM & "INNER JOIN LINHA_INDIV_DATA ON MATRICULA_EXTERNA.mteCodPessoa = LINHA_INDIV_DATA.lidCodPessoa"
                        sFROM = sFROM & ") "

                        sFROM = sFROM & "LEFT JOIN LINHA_INDIV_DATA_ESPELHO ON LINHA_INDIV_DATA.lidCodPessoa = LINHA_INDIV_DATA_ESPELHO.CodPessoa"
                        sFROM = sFROM & " AND LINHA_INDIV_DATA.lidCodLinha = LINHA_INDIV_DATA_ESPELHO.CodLinha"
                        sFROM = sFROM & ") "

                    Case "frmDY00002251Cadastro"

                        sFROM = sFROM & "("
                        sFROM = sFROM & sValor

                        ' Matched on both person code and CPF value, so a generation row whose
                        ' stored CPF differs from the person's current one does not match.
                        sFROM = sFROM & "LEFT JOIN BRASIL_RISK_GERACAO ON PESSOA_FISICA.pfiCodPessoa = BRASIL_RISK_GERACAO.CodPessoa"
                        sFROM = sFROM & " AND PESSOA_FISICA.pfiCPFNumeroDigito = BRASIL_RISK_GERACAO.CPFNumeroDigito"
                        sFROM = sFROM & ") "

                    Case "frmDY00002251Pesquisa"

                        sFROM = sFROM & "("
                        sFROM = sFROM & sValor

                        ' The same person-and-CPF match as the Cadastro form, against the history
                        ' table.
                        sFROM = sFROM & "LEFT JOIN BRASIL_RISK_HISTORICO ON PESSOA_FISICA.pfiCodPessoa = BRASIL_RISK_HISTORICO.CodPessoa"
                        sFROM = sFROM & " AND PESSOA_FISICA.pfiCPFNumeroDigito = BRASIL_RISK_HISTORICO.CPFNumeroDigito"
                        sFROM = sFROM & ") "

                    Case Else

                        ' Registration forms not listed above use the shared chain unchanged.
                        sFROM = sFROM & sValor

                End Select

            End If

            ' Only this path, with bUsaCrSql False and no abandoned error, assigns SqlFrom.
            SqlFrom = sFROM

            ' Exit Sub stops control from running into the Inicio label and the error handler
            ' below it.
            Exit Sub

        Else

            sMontaFROMCrSql(pFrm)

        End If

' Resume Inicio lands here, leaving the sub after an error without assigning SqlFrom.
Inicio:

        Exit Sub

Err_sMontaFROM:

        ' The error number, its message and a location text are handed to the shared routine,
        ' whose return code decides how execution continues.
        lErrosDB = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "sMontaFROM - Linha: " & Erl())
        ' With code 5, execution resumes at the statement after the failing one, so the build
        ' carries on and SqlFrom may receive a clause without that fragment; any other code
        ' abandons the build.
        If lErrosDB = 5 Then
            Resume Next
        End If
        Resume Inicio

    End Sub

End Module
