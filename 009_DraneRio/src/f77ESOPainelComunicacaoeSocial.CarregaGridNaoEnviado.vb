' Fills the form's grid of eSocial events not yet sent with one row per distinct pending record,
' for every event code the user selected in the list. The method turns each selected code into a
' SELECT over that event's table, joined to ESO_EVENTO_CONTROLE, and chains the SELECTs with UNION
' into a single ordered query. It runs the query on the shared login connection and writes date,
' time, event, id and a combined description into grid columns 0 to 4. Every SELECT has the same
' six aliased columns, so the UNION lines up and the rows can be read by name. Any error jumps to
' a cleanup block that turns drawing back on and closes the recordset.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary

Partial Friend Class f77ESOPainelComunicacaoeSocial
	Inherits VBLibrary.VB6Form

#Region "eSocial - Rotinas da tela de Eventos não enviados"

    'rotinas da grid e lista de eventos nao enviados
    Sub CarregaGridNaoEnviado()

        ' Reads the selection in lstNaoEnviado, builds the SQL and fills grdNaoEnviado from row 2
        ' onward. Rows 0 and 1 are never written here. RsAux stays Nothing when the list is empty,
        ' and the cleanup block allows for that.
        Dim RsAux As Recordset
        Dim I As Integer
        Dim J As Integer
        ' vFiltro holds the whole SQL statement, not only a WHERE clause. Each selected event adds
        ' one SELECT, joined to the others by UNION.
        Dim vFiltro As String
		' vEventos is a one-dimensional array whose slot 0 is created empty and never filled.
		' Selected codes go into slots 1 to n, so its upper bound equals the number of selected
		' items.
		Dim vEventos As Object
		Dim vNomeTabela As String
		' While the query is being built, vCampoExtra holds a SQL fragment. While rows are read,
		' it is reused as the text for grid column 4.
		Dim vCampoExtra As String
		Dim vCampoExtra2 As String
		
		'Adicionado tratamento de erro em caso de problema na query (comentar em caso de alguma duvida)
		On Error GoTo TrataErro
		
		' A nonzero ListCount counts as True. When the list is empty, nothing is queried and
		' control falls through to the cleanup at L0.
		If lstNaoEnviado.ListCount Then
			' Starts the array with bounds 0 to 0.
			VB6ArrayMethods.Redim6(vEventos, New Integer() {0, 0})
			For I = 0 To lstNaoEnviado.ListCount - 1
				If lstNaoEnviado.Selected(I) Then
					' Grows the array by one and keeps its contents. With two selected items the
					' bounds go 0..0, then 0..1, then 0..2.
					VB6ArrayMethods.RedimPreserve6(vEventos, New Integer() {0, VB6ArrayMethods.UBound6(vEventos, 1) + 1})
					vEventos(VB6ArrayMethods.UBound6(vEventos, 1)) = lstNaoEnviado.List(I)
				End If
			Next I
			' Shrinking to two rows drops data rows left by an earlier load. Growing back to 50
			' gives blank rows for the new data.
			grdNaoEnviado.Rows = 2
			grdNaoEnviado.Rows = 50
			vFiltro = ""
			' Starts at 1 to skip the empty slot 0. Each pass adds one SELECT for one event code.
			For I = 1 To VB6ArrayMethods.UBound6(vEventos, 1)
				
				' CAMPOS AUXILIARES
				vCampoExtra = ", '' as CampoAux"
				' Both extras are reset on every pass, so an event without its own extra columns
				' still yields the same column count as the others, which the UNION needs.
				vCampoExtra2 = ", '' as CampoAux2"

				' tabelas - eventos de tabelas
				If vEventos(I) = "S-1000" Then
					' empregador
					vNomeTabela = "ESO_S1000_TAB_EMPREGADOR"
					' Each branch picks the event's table and two expressions aliased CampoAux and
					' CampoAux2. Some branches put a fixed label literal in CampoAux, for example
					' 'Lotação', when the table supplies only one identifying field.
					vCampoExtra = ", ESO_S1000_TAB_EMPREGADOR.nrInscricao as CampoAux"
					vCampoExtra2 = ", ESO_S1000_TAB_EMPREGADOR.nomeRazao as CampoAux2"

				ElseIf vEventos(I) = "S-1005" Then
					'tabela de estabelecimentos
					vNomeTabela = "ESO_S1005_TAB_ESTABELECIMENTO"
					vCampoExtra = ", ESO_S1005_TAB_ESTABELECIMENTO.tpinscestab as CampoAux"
					vCampoExtra2 = ", ESO_S1005_TAB_ESTABELECIMENTO.nrinscestab as CampoAux2"

				ElseIf vEventos(I) = "S-1010" Then
					' tabela de rubricas
					vNomeTabela = "ESO_S1010_TAB_RUBRICA"

					' tratamento para caminhos diferentes de cada banco de dados
					If CR77LibLogin.HSIS.BDClasse = 1 Then
						' CodRubrica is turned into text with a conversion function chosen by
						' HSIS.BDClasse, because each database spells the conversion differently.
						' This keeps CampoAux a string, as in the other SELECTs.
						vCampoExtra = ", to_char(ESO_S1010_TAB_RUBRICA.CodRubrica) as CampoAux"
					ElseIf CR77LibLogin.HSIS.BDClasse = 3 Then
						' trim removes the blanks that a fixed-width number mask can leave around
						' the digits.
						vCampoExtra = ", trim(to_char(ESO_S1010_TAB_RUBRICA.CodRubrica, '9999999999')) as CampoAux"
                    ElseIf CR77LibLogin.HSIS.BDClasse = 4 Then
                        vCampoExtra = ", to_varchar(ESO_S1010_TAB_RUBRICA.CodRubrica) as CampoAux"
                    Else
						' Any BDClasse value other than 1, 3 and 4 uses str().
						vCampoExtra = ", str(ESO_S1010_TAB_RUBRICA.CodRubrica) as CampoAux"
					End If

					vCampoExtra2 = ", ESO_S1010_TAB_RUBRICA.DescRubrica as CampoAux2"

				ElseIf vEventos(I) = "S-1020" Then
					vNomeTabela = "ESO_S1020_TAB_LOTACAO"
					vCampoExtra = ", 'Lotação' as CampoAux"
					vCampoExtra2 = ", ESO_S1020_TAB_LOTACAO.Codlotacao as CampoAux2"

				ElseIf vEventos(I) = "S-1030" Then
					vNomeTabela = "ESO_S1030_TAB_CARGO"
					vCampoExtra = ", ESO_S1030_TAB_CARGO.CodCargo as CampoAux"
					vCampoExtra2 = ", ESO_S1030_TAB_CARGO.DescCargo as CampoAux2"

				ElseIf vEventos(I) = "S-1035" Then
					vNomeTabela = "ESO_S1035_CARR_PUB"
					vCampoExtra = ", ESO_S1035_CARR_PUB.CodCarreira as CampoAux"
					vCampoExtra2 = ", ESO_S1035_CARR_PUB.DscCarreira as CampoAux2"

				ElseIf vEventos(I) = "S-1040" Then
					vNomeTabela = "ESO_S1040_TAB_FUNCAOCC"
					' campos extras que serao usados na grade de eventos nao enviados
					vCampoExtra = ", ESO_S1040_TAB_FUNCAOCC.CodGratificacao as CampoAux"
					vCampoExtra2 = ", ESO_S1040_TAB_FUNCAOCC.DescFuncao as CampoAux2"

				ElseIf vEventos(I) = "S-1050" Then
					vNomeTabela = "ESO_S1050_TAB_HORARIO"
					vCampoExtra = ", ESO_S1050_TAB_HORARIO.CodJornada as CampoAux"
					vCampoExtra2 = ", ESO_S1050_TAB_HORARIO.DescJornada as CampoAux2"

				ElseIf vEventos(I) = "S-1060" Then
					vNomeTabela = "ESO_S1060_TAB_AMB_TRABALHO"
					vCampoExtra = ", 'Código do Ambiente' as CampoAux"
					vCampoExtra2 = ", ESO_S1060_TAB_AMB_TRABALHO.CodAmbiente as CampoAux2"
				ElseIf vEventos(I) = "S-1065" Then
					vNomeTabela = "ESO_S1065_TAB_EQP_PROT"
					vCampoExtra = ", 'Código do Equipamento' as CampoAux"
					vCampoExtra2 = ", ESO_S1065_TAB_EQP_PROT.codEP as CampoAux2"
				ElseIf vEventos(I) = "S-1070" Then
					vNomeTabela = "ESO_S1070_TAB_PROCESSO"
					vCampoExtra = ", 'Processo' as CampoAux"
					vCampoExtra2 = ", ESO_S1070_TAB_PROCESSO.NrProcesso as CampoAux2"
				ElseIf vEventos(I) = "S-1080" Then
					vNomeTabela = "ESO_S1080_TAB_OPERPORTUARIO"
					vCampoExtra = ", 'CNPJ Operador' as CampoAux"
					vCampoExtra2 = ", ESO_S1080_TAB_OPERPORTUARIO.nrInscOperPortuario as CampoAux2"

					' tabelas - eventos de folha
				ElseIf vEventos(I) = "S-1200" Then
					vNomeTabela = "ESO_S1200_REMUN"
					vCampoExtra = ", ESO_S1200_REMUN.CpfTrab as CampoAux"
					vCampoExtra2 = ", ESO_S1200_REMUN.NomeTrab as CampoAux2"
				ElseIf vEventos(I) = "S-1202" Then
					vNomeTabela = "ESO_S1202_RMRPPS"
					vCampoExtra = ", ESO_S1202_RMRPPS.cpfTrab as CampoAux"
					vCampoExtra2 = ", ESO_S1202_RMRPPS.NomeTrab as CampoAux2"
				ElseIf vEventos(I) = "S-1207" Then
					vNomeTabela = "ESO_S1207_BEN_PREV"
					vCampoExtra = ", ESO_S1207_BEN_PREV.cpfTrab as CampoAux"
					vCampoExtra2 = ", ESO_S1207_BEN_PREV.NomeTrab as CampoAux2"
				ElseIf vEventos(I) = "S-1210" Then
					vNomeTabela = "ESO_S1210_PAGTO_REND_TRAB"
					vCampoExtra = ", ESO_S1210_PAGTO_REND_TRAB.cpfTrab as CampoAux"
					vCampoExtra2 = ", ESO_S1210_PAGTO_REND_TRAB.NomeTrab as CampoAux2"
				ElseIf vEventos(I) = "S-1250" Then
					vNomeTabela = "ESO_S1250_MENSAL_AQS_PRODUCAO"
					vCampoExtra = ", ESO_S1250_MENSAL_AQS_PRODUCAO.tpInscricaoAdq as CampoAux"
					vCampoExtra2 = ", ESO_S1250_MENSAL_AQS_PRODUCAO.nrInscricaoAdq as CampoAux2"
				ElseIf vEventos(I) = "S-1260" Then
					vNomeTabela = "ESO_S1260_MENSAL_COM_PRODUCAO"
					vCampoExtra = ", ESO_S1260_MENSAL_COM_PRODUCAO.tpInscricaoProd as CampoAux"
					vCampoExtra2 = ", ESO_S1260_MENSAL_COM_PRODUCAO.nrInscricaoProd as CampoAux2"
				ElseIf vEventos(I) = "S-1270" Then
					vNomeTabela = "ESO_S1270_CAD_TRAB_AVUL_NP"
					vCampoExtra = ", ESO_S1270_CAD_TRAB_AVUL_NP.nrInscContr as CampoAux"
					vCampoExtra2 = ", ESO_S1270_CAD_TRAB_AVUL_NP.codLotacaoContr as CampoAux2"
				ElseIf vEventos(I) = "S-1280" Then
					vNomeTabela = "ESO_S1280_INFO_COMPL_PERIODIC"
					vCampoExtra = ", ESO_S1280_INFO_COMPL_PERIODIC.tpInscricao as CampoAux"
					vCampoExtra2 = ", ESO_S1280_INFO_COMPL_PERIODIC.nrInscricao as CampoAux2"
				ElseIf vEventos(I) = "S-1295" Then
					vNomeTabela = "ESO_S1295_SOL_TOT_PAG"
					vCampoExtra = ", ESO_S1295_SOL_TOT_PAG.cpfResp as CampoAux"
					vCampoExtra2 = ", ESO_S1295_SOL_TOT_PAG.nmResp as CampoAux2"
                ElseIf vEventos(I) = "S-1298" Then
                    vNomeTabela = "ESO_S1298_REABERTURA_EVENTO"
                    vCampoExtra = ", 'Competência ' as CampoAux"
                    vCampoExtra2 = ", ESO_S1298_REABERTURA_EVENTO.perApuracao as CampoAux2"
                ElseIf vEventos(I) = "S-1299" Then
                    vNomeTabela = "ESO_S1299_FECHAMENTO_EVENTO"
                    vCampoExtra = ", 'Competência ' as CampoAux"
                    vCampoExtra2 = ", ESO_S1299_FECHAMENTO_EVENTO.perApuracao as CampoAux2"
                ElseIf vEventos(I) = "S-1300" Then
                    vNomeTabela = "ESO_S1300_CONTR_SIND_PATRON"
					vCampoExtra = ", ESO_S1300_CONTR_SIND_PATRON.cnpjSindic as CampoAux"
					vCampoExtra2 = ", ESO_S1300_CONTR_SIND_PATRON.tpContribSind as CampoAux2"

					' Tabelas - eventos de trabalhador
				ElseIf vEventos(I) = "S-2100" Then
					' Several worker events read ESO_CAD_TRABALHADOR with the same extra columns.
					' Their rows are told apart only by the Evento condition added after the join.
					vNomeTabela = "ESO_CAD_TRABALHADOR"
					vCampoExtra = ", ESO_CAD_TRABALHADOR.Matricula as CampoAux"
					vCampoExtra2 = ", ESO_CAD_TRABALHADOR.NomeTrab as CampoAux2"
				ElseIf vEventos(I) = "S-2190" Then
					vNomeTabela = "ESO_CAD_TRABALHADOR"
					vCampoExtra = ", ESO_CAD_TRABALHADOR.Matricula as CampoAux"
					vCampoExtra2 = ", ESO_CAD_TRABALHADOR.NomeTrab as CampoAux2"
				ElseIf vEventos(I) = "S-2200" Then
					vNomeTabela = "ESO_CAD_TRABALHADOR"
					vCampoExtra = ", ESO_CAD_TRABALHADOR.Matricula as CampoAux"
					vCampoExtra2 = ", ESO_CAD_TRABALHADOR.NomeTrab as CampoAux2"
				ElseIf vEventos(I) = "S-2205" Then
					vNomeTabela = "ESO_CAD_TRABALHADOR"
					vCampoExtra = ", ESO_CAD_TRABALHADOR.Matricula as CampoAux"
					vCampoExtra2 = ", ESO_CAD_TRABALHADOR.NomeTrab as CampoAux2"
				ElseIf vEventos(I) = "S-2206" Then
					vNomeTabela = "ESO_CAD_TRABALHADOR"
					vCampoExtra = ", ESO_CAD_TRABALHADOR.Matricula as CampoAux"
					vCampoExtra2 = ", ESO_CAD_TRABALHADOR.NomeTrab as CampoAux2"
				ElseIf vEventos(I) = "S-2210" Then
					vNomeTabela = "ESO_ACID_TRABALHO"
					vCampoExtra = ", ESO_ACID_TRABALHO.Matricula as CampoAux"
					vCampoExtra2 = ", ESO_ACID_TRABALHO.NomeTrab as CampoAux2"
				ElseIf vEventos(I) = "S-2220" Then
					vNomeTabela = "ESO_MONIT_SAU_TRAB"
                    vCampoExtra = ", ESO_MONIT_SAU_TRAB.CpfTrab as CampoAux"
                    vCampoExtra2 = ", ESO_MONIT_SAU_TRAB.NomeTrab as CampoAux2"
                ElseIf vEventos(I) = "S-2230" Then
                    vNomeTabela = "ESO_AFAST_TEMPORARIO"
                    vCampoExtra = ", ESO_AFAST_TEMPORARIO.Matricula as CampoAux"
                    vCampoExtra2 = ", ESO_AFAST_TEMPORARIO.NomeTrab as CampoAux2"
                ElseIf vEventos(I) = "S-2240" Then
                    vNomeTabela = "ESO_COND_AMB_TRAB"
                    vCampoExtra = ", ESO_COND_AMB_TRAB.Matricula as CampoAux"
                    vCampoExtra2 = ", ESO_COND_AMB_TRAB.NomeTrab as CampoAux2"
                ElseIf vEventos(I) = "S-2241" Then
                    vNomeTabela = "ESO_COND_INS_PER_APOS"
                    vCampoExtra = ", ESO_COND_INS_PER_APOS.Matricula as CampoAux"
                    vCampoExtra2 = ", ESO_COND_INS_PER_APOS.nomeTrab as CampoAux2"
                ElseIf vEventos(I) = "S-2245" Then
                    vNomeTabela = "ESO_S2245_TREI_CAP"
                    vCampoExtra = ", ESO_S2245_TREI_CAP.Matricula as CampoAux"
                    vCampoExtra2 = ", ESO_S2245_TREI_CAP.nomeTrab as CampoAux2"
                ElseIf vEventos(I) = "S-2250" Then
                    vNomeTabela = "ESO_AVISO_PREVIO"
                    vCampoExtra = ", ESO_AVISO_PREVIO.Matricula as CampoAux"
                    vCampoExtra2 = ", ESO_AVISO_PREVIO.nomeTrab as CampoAux2"
                ElseIf vEventos(I) = "S-2260" Then
                    vNomeTabela = "ESO_S2260_CONVTRABINTERM"
                    vCampoExtra = ", ESO_S2260_CONVTRABINTERM.Matricula as CampoAux"
                    vCampoExtra2 = ", ESO_S2260_CONVTRABINTERM.nomeTrab as CampoAux2"
                ElseIf vEventos(I) = "S-2298" Then
                    vNomeTabela = "ESO_REINTEGRACAO"
                    vCampoExtra = ", ESO_REINTEGRACAO.Matricula as CampoAux"
                    vCampoExtra2 = ", ESO_REINTEGRACAO.nomeTrab as CampoAux2"
                ElseIf vEventos(I) = "S-2299" Then
                    vNomeTabela = "ESO_S2299_REMUN"
                    vCampoExtra = ", ESO_S2299_REMUN.Matricula as CampoAux"
                    vCampoExtra2 = ", ESO_S2299_REMUN.nomeTrab as CampoAux2"
                ElseIf vEventos(I) = "S-2300" Then
                    vNomeTabela = "ESO_CAD_TRABALHADOR"
                    vCampoExtra = ", ESO_CAD_TRABALHADOR.Matricula as CampoAux"
                    vCampoExtra2 = ", ESO_CAD_TRABALHADOR.NomeTrab as CampoAux2"
                ElseIf vEventos(I) = "S-2306" Then
                    vNomeTabela = "ESO_CAD_TRABALHADOR"
                    vCampoExtra = ", ESO_CAD_TRABALHADOR.Matricula as CampoAux"
                    vCampoExtra2 = ", ESO_CAD_TRABALHADOR.NomeTrab as CampoAux2"
                ElseIf vEventos(I) = "S-2399" Then
                    vNomeTabela = "ESO_S2399_REMUN"
                    vCampoExtra = ", ESO_S2399_REMUN.Matricula as CampoAux"
                    vCampoExtra2 = ", ESO_S2399_REMUN.NomeTrab as CampoAux2"

					' FIM Tabelas - eventos de trabalhador
				ElseIf vEventos(I) = "S-2400" Then
					vNomeTabela = "ESO_S2400_BENEF_PREVID"
					vCampoExtra = ", ESO_S2400_BENEF_PREVID.Matricula as CampoAux"
					vCampoExtra2 = ", ESO_S2400_BENEF_PREVID.NomeTrab as CampoAux2"

					'tabela de exclusao de eventos
				ElseIf vEventos(I) = "S-3000" Then
					vNomeTabela = "ESO_EXCLUSAO_EVENTOS"
					vCampoExtra = ", 'Recibo' as CampoAux"
					vCampoExtra2 = ", ESO_EXCLUSAO_EVENTOS.nrReciboEvento as CampoAux2"

					' fatoramento
				ElseIf vEventos(I) = "S-5001" Then
					' The S-5001 to S-5012 branches set only the table, so CampoAux and CampoAux2
					' come out as the empty-string literals from the reset above.
					vNomeTabela = "ESO_S5001_BASETRAB"
					' a tabela nao tem campos extras
				ElseIf vEventos(I) = "S-5002" Then
					vNomeTabela = "ESO_S5002_IRRF"
				ElseIf vEventos(I) = "S-5011" Then
					vNomeTabela = "ESO_S5011_CSCC"
				ElseIf vEventos(I) = "S-5012" Then
					vNomeTabela = "ESO_S5012_IRRF_CC"
				End If

				If vFiltro <> "" Then
					' Besides joining the SELECTs, UNION also removes rows repeated across
					' branches, on top of the DISTINCT inside each SELECT.
					vFiltro = vFiltro & " UNION "
				End If
				'
				' monta a query para a grid de eventos nao enviados
				' obs. os tres primeiros campos sao obrigatorios
				' 1o.=Data geracao
				' 2o.=hora geracao
				' 3o.=evento
				'
				vFiltro = vFiltro & " SELECT DISTINCT " & vNomeTabela & ".datageracao as DataG, "
				vFiltro = vFiltro & vNomeTabela & ".horageracao as HoraG, "
				' Eventos
				vFiltro = vFiltro & " ESO_EVENTO_CONTROLE.Evento AS Evento, "
				' The row loop later reads this column as "idEvento". ADO field lookup ignores
				' case, so that name matches the IdEvento alias.
				vFiltro = vFiltro & " ESO_EVENTO_CONTROLE.Idchave AS IdEvento "

				' !! os campos de data e hora de geracao, e os campos de eventos devem ter 
				' aliases para que seja possivel selecionar apenas uma linha na grade (para obtencao doidEvento)
				'
				'Campos extras
				vFiltro = vFiltro & vCampoExtra
				vFiltro = vFiltro & vCampoExtra2

                ' The event table is joined to ESO_EVENTO_CONTROLE through its idEvento. The WHERE
                ' that follows keeps rows whose Exportado is null or any value other than 'S' and
                ' 'E'. The explicit null test is needed because <> against null never holds in
                ' SQL. The event code is then placed in quotes straight into the text.
                vFiltro = vFiltro & " FROM " & vNomeTabela

                ' relacao com a base
                vFiltro = vFiltro & " INNER JOIN ESO_EVENTO_CONTROLE ON ESO_EVENTO_CONTROLE.Idchave  = " & vNomeTabela & ".idEvento "

                ' condicoes adicionais
                ' controle de eventos exportados
                vFiltro = vFiltro & " WHERE (Exportado Is Null OR (Exportado <> 'S' AND Exportado <> 'E'))"
                ' -> significado do caracter: E = em transmissao
                ' tipo do evento
                vFiltro = vFiltro & " AND ESO_EVENTO_CONTROLE.Evento = '" & vEventos(I) & "'"
                ' ambiente
                If optAmbiente(1).Value Then
                    ' Rows are limited to the current environment in gTipoAmbAtualeSocial only
                    ' when optAmbiente(1) is chosen. Otherwise every tpAmb value is listed.
                    vFiltro = vFiltro & " AND " & vNomeTabela & ".tpAmb = " & gTipoAmbAtualeSocial
                End If

            Next I
            ' Ordena pelo evento, depois pela data e pela hora de geracao
            vFiltro = vFiltro & " ORDER BY 3 ASC, 1 ASC, 2 ASC "

            ' The ORDER BY appended after the loop uses column positions, so it sorts the whole
            ' UNION by Evento, then DataG, then HoraG, whatever the table names are.
            RsAux = CR77LibLogin.HSIS.BDConexao.Execute(vFiltro, , 0)

            ' With no rows returned, J keeps its default of 0, which decides the final row count
            ' below.
            If Not RsAux.EOF Then
                ' Row 2 is the first data row, matching the earlier resize to two rows.
                J = 2
                ' Drawing is suspended while the cells are filled and turned back on at L0, on
                ' both the normal path and the error path.
                grdNaoEnviado.Redraw = False
                Do While Not RsAux.EOF
                    grdNaoEnviado.Row = J
                    ' Data geracao
                    grdNaoEnviado.TextMatrix(J, 0) = If(VB6VariantMethods.IsNull6(RsAux.Fields.Item("DataG").Value), "", VB6Methods.Format6(RsAux.Fields.Item("DataG").Value, "dd/mm/yy", 0, 0))
                    ' Hora Geracao
                    grdNaoEnviado.TextMatrix(J, 1) = CStr(If(VB6VariantMethods.IsNull6(RsAux.Fields.Item("HoraG").Value), "", RsAux.Fields.Item("HoraG").Value))
                    ' Evento
                    grdNaoEnviado.TextMatrix(J, 2) = CStr(If(VB6VariantMethods.IsNull6(RsAux.Fields.Item("Evento").Value), "", RsAux.Fields.Item("Evento").Value))

                    ' ID do evento
                    grdNaoEnviado.TextMatrix(J, 3) = CStr(If(VB6VariantMethods.IsNull6(RsAux.Fields.Item("idEvento").Value), "", RsAux.Fields.Item("idEvento").Value))
					' Cria a string que sera exibida no campo 4. Campos auxiliares podem ter conteudos diferentes dependendo do evento
					vCampoExtra = ""
					' o codigo (campo extra)
					vCampoExtra = vCampoExtra & If(VB6VariantMethods.IsNull6(RsAux.Fields.Item("CampoAux").Value), "", Trim(RsAux.Fields.Item("CampoAux").Value))
					' Column 4 takes the trimmed CampoAux, then " - " and the trimmed CampoAux2,
					' but only when CampoAux2 is non-null and not empty. For example, "10" with
					' "Salário" gives "10 - Salário". "10" with null gives "10". Null with "X"
					' gives " - X".
					If Not VB6VariantMethods.IsNull6(RsAux.Fields.Item("CampoAux2").Value) AndAlso RsAux.Fields.Item("CampoAux2").Value <> "" Then
						vCampoExtra = vCampoExtra & " - " & If(VB6VariantMethods.IsNull6(RsAux.Fields.Item("CampoAux2").Value), "", Trim(RsAux.Fields.Item("CampoAux2").Value))
					End If
					grdNaoEnviado.TextMatrix(J, 4) = vCampoExtra
					'
					J = J + 1
                    ' Adicionando linhas necessarias
                    If J > grdNaoEnviado.Rows - 1 Then
                        ' Makes sure row J exists before the next record is written. The first
                        ' growth happens when J reaches 50, which sets Rows to 51.
                        grdNaoEnviado.Rows = J + 1
                    End If
                    ' Without this step the Do While loop would never reach EOF.
                    RsAux.MoveNext()
                Loop
            End If
            ' Leaves 25 blank rows after the last data row and can also shrink the grid. Three
            ' records end with J = 5 and Rows = 30. No records leaves J at 0, so Rows becomes 25.
            grdNaoEnviado.Rows = J + 25
        End If

L0: 
        ' L0 is reached by falling through or through Resume. Restoring Redraw here means an error
        ' can't leave the grid frozen.
        grdNaoEnviado.Redraw = True
        ' RsAux is Nothing when the list had no items or when Execute failed before assigning it.
        If Not RsAux Is Nothing Then
            RsAux.Close()
        End If
        ' Releases the reference after closing, so the next call starts with a fresh recordset.
        RsAux = Nothing

        Exit Sub

TrataErro:
        ' Resume L0 clears the error and continues at cleanup. A failing query therefore ends the
        ' method without a message, leaving whatever rows the grid already had.
        Resume L0
    End Sub
#End Region
End Class
