' Lists the S-1030 (position table) generations recorded up to the competence month typed in
' txeCompet. It also generates new S-1030 records by comparing each position's current data with
' its history. cmdAtualizacao_Click reads the company, the responsible branch and three branch
' parameters. Then, for each branch the oFilial set returns, it walks every eSocial position and
' chooses insertion, exclusion or alteration, saving through oEsoS1030 and logging totals to a
' summary. All records of one run share one generation date and time, and the click handler calls
' sCarregaLista at the end so the list shows the run just saved, one entry per date, time and
' branch.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77ESOS1030TabCargos
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Fills lstLista with generations whose date is on or before the last day of the competence
	''' month, newest first. Nothing is cleared or queried unless the masked field holds all six
	''' digits.
	''' </summary>
	Private Sub sCarregaLista()
		
		On Error GoTo Trata_Erro
		
		Dim rs As ADODB.Recordset
		Dim sSql As String
		Dim iQuantReg As Short
		Dim sAnoMes_1 As String
		Dim iMes_1, iAno_1 As Short
		Dim dtInicial, dtUltima As Object
		Dim iUltDia_2 As Short
		
		cmdExportacao.Enabled = False
		
		iExclGeracao = False
		
		' ClipText drops the mask literals, so six characters means a complete YYYYMM. For a
		' shorter entry the list keeps its previous contents.
		If Len6(txeCompet.ClipText) = 6 Then
			sAnoMes_1 = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)
			If oLib.CR_fValidaCompetencia(sAnoMes_1) <> CRLib80.crEnumValCompetencia.crComValida Then
				X = oErr.CR_Msg(535, 16, "Crítica")
				txeCompet.SetFocus()
				GoTo Saida
			End If
			iAno_1 = VB.Left(txeCompet.ClipText, 4)
			iMes_1 = VB.Right(txeCompet.ClipText, 2)
			' dtInicial and dtUltima are the first and last day of the competence month as
			' dd/mm/yyyy strings; CR_fUltimoDiaMes supplies the month length.
			dtInicial = Format6("01/" & Format6(iMes_1, "0#") & "/" & iAno_1, "dd/mm/yyyy")
			iUltDia_2 = oLib.CR_fUltimoDiaMes(iMes_1, iAno_1)
			dtUltima = Format6(iUltDia_2 & "/" & Format6(iMes_1, "0#") & "/" & iAno_1, "dd/mm/yyyy")
			
			lstLista.Clear()
			
			sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
			sSql = sSql & " FROM ESO_S1030_TAB_CARGO"
			' Single quotes in the company code are doubled so the value stays one SQL string
			' literal.
			sSql = sSql & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
			' Only the upper bound is filtered in SQL; the lower bound is applied while reading,
			' in the loop below.
			sSql = sSql & " AND DataGeracao  <= " & oLib.CR_FormatData(dtUltima, HSIS.BDClasse)
			sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial
			sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
			
			rs = HSIS.BDConexao.Execute(sSql)
			If Not rs.EOF Then
				iQuantReg = 0
				Do While Not rs.EOF()
					' Each entry reads "date - time - branch", with the branch padded to four
					' digits, e.g. branch 7 shows as 0007.
					lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & Format6(rs.Fields("NroFilial").Value, "000#"))
					' DateDiff is positive when DataGeracao is before the first day of the month.
					' Because the row is added before this test, the list holds every generation
					' inside the month plus the single latest one before it, and then reading
					' stops.
					If DateDiff6("d", rs.Fields("DataGeracao").Value, dtInicial) > 0 Then
						Exit Do
					End If
					rs.MoveNext()
					iQuantReg = iQuantReg + 1
				Loop 
			End If
			rs.Close()
		End If
Saida: 
		' Reached both after a normal load and after a validation or runtime error, so the pointer
		' is always restored.
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
Trata_Erro: 
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Competência", 0)
		Resume Saida
	End Sub
	
	
	''' <summary>
	''' Generates S-1030 records for the competence in txeCompet. Each position becomes an insertion
	''' when it has no history, or an insertion plus an exclusion or alteration when its data
	''' changed. Totals are written to a summary that is shown at the end.
	''' </summary>
	Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

        On Error GoTo Trata_Erro

        Dim dtGeracao As Date
        Dim sHoraGeracao As String
        Dim iIndicadores(64) As Short
        Dim i As Short
        Dim iQuantReg As Integer
        Dim dValor As Double
        Dim iExclusao As Boolean
        Dim iTotIncluido As Integer
        Dim iTotAlterado As Integer
        Dim iTotExcluido As Integer
        Dim iUltDia_2 As Integer
        Dim iMesFimNovaValidade As Short
        Dim iAnoFimNovaValidade As Short
        Dim bCargoNumerico As Boolean
        Dim sCodMunicipio As String
        Dim sTipoAmb As String
        Dim sCNPJPA As String
        Dim bNadaGerado As Boolean

        ' Without alteration privilege the handler exits through Saida, which skips the
        ' progress-window shutdown because the window has not been started.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crAlteracao, 0) Then
            GoTo Saida
        End If

        If oModObj.CR_f77CtrGerEventoPrevio("S-1030") Then
            GoTo NaoExisteDados
        End If

        ' A fresh summary object is created for every run, so each log starts with its own header.
        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1030_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crResNAUser
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1030"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1030_" & VB.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' Waits about one second, polling every 50 ms, before the generation time is captured. The
        ' second test ends the wait if Timer6 falls below the start value, as a
        ' seconds-since-midnight counter does at midnight.
        Dim dTime As Double
        dTime = Timer6()
        Do
            If Timer6() > dTime + 1 OrElse Timer6() < dTime Then
                Exit Do
            End If
            System.Threading.Thread.Sleep(50)
        Loop

        ' dtGeracao and sHoraGeracao are taken once and stamped on every record of this run, which
        ' is how sCarregaLista groups them.
        dtGeracao = Format6(Today, "dd/mm/yyyy")

        sHoraGeracao = Format6(TimeOfDay, "hh:mm:ss")

        iTotIncluido = 0
        iTotExcluido = 0
        iTotAlterado = 0
        bCargoNumerico = oModObj.CR_f76CodCargoNumerico()

        'Inicializando a Janela de Progresso
        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Atualização Cargos (S-1030)"
            .CR_iTituloProcesso = "Processando..."
            i = .CR_SetProgresso("", 0)
        End With

        'Obtendo o Tipo de Inscrição da Empresa 
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno <> 0 Then GoTo NaoExisteDados
            sTipoEmpresa = .CR_TipoEmpresa

        End With

        ' Parameter 1 gives the responsible branch. Val yields 0 for an empty or non-numeric
        ' value, which stops the run.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        If iFilialResp = 0 Then
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", vbCritical, "Crítica")
            GoTo NaoExisteDados
        End If

        'LER FILIAIS 
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9

            .TotalSet = 0
            .MontaSet()
            If .Retorno = 0 Then
                ' Company type 1 takes the branch's full CNPJ; any other type takes its CPF
                ' number. This value later becomes nrInscricao.
                If Val(sTipoEmpresa) = 1 Then
                    sCNPJPA = oFilial.CGCCompleto
                Else
                    sCNPJPA = oFilial.CPFNumero
                End If
            End If
        End With

        With oParFil
            ' Sequence 1 supplies the default start of validity. The lookup uses whatever branch
            ' oFilial holds after the lookup above.
            .FilCodEmpresa = oFilial.CodEmpresa
            .FilNroFilial = oFilial.NroFilial
            .FilNroSequencial = 1
            .MontaSet()
            If .Retorno = 0 Then
                dtIniValidade = oParFil.FilConteudoParam
            End If

            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            ' Sequence 20 gives the municipality code used to choose between the full inscription
            ' number and its root.
            .FilNroSequencial = 20
            .MontaSet()
            If .Retorno = 0 Then
                sCodMunicipio = oParFil.FilConteudoParam
            End If

            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            ' Sequence 630 gives the environment type; it is mandatory, and the run stops without
            ' it.
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno <> 0 Then
                MsgBox6("Informe o parametro de Filial nº 630", vbInformation)
                GoTo NaoExisteDados
            Else
                sTipoAmb = .FilConteudoParam
            End If

        End With

        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9

            .TotalSet = 0
            .MontaSet()
            ' Stays True only if no position in any branch needs a record, in which case the
            ' summary says nothing was generated.
            bNadaGerado = True
            Do While .Retorno = 0
                With oCargo
                    .CodEmpresa = P_EmpCargo
                    .OrdemSet = 0
                    .Habilitado = 9
                    .TotalSet = True
                    If bCargoNumerico Then
                        .CargoNumerico = 1
                    Else
                        .CargoNumerico = 0
                    End If
                    ' The first pass only counts positions to size the progress step. If the set
                    ' is empty, the run jumps to NaoExisteDados without writing totals.
                    .MontaSetESocial()
                    If .Retorno <> 0 Then GoTo NaoExisteDados
                    iQuantReg = 0
                    Do While oCargo.Retorno = 0
                        iQuantReg = iQuantReg + 1
                        oCargo.LeProximo()
                    Loop
                    If iQuantReg <> 0 Then
                        ' Each position advances the bar by 100 / count percent, e.g. 4 positions
                        ' give 25 per step. iUltDia_2 is reused as the step counter and restarts
                        ' for every branch.
                        dValor = 100 / iQuantReg
                        iUltDia_2 = 0
                    End If
                    .CodEmpresa = P_EmpCargo
                    .OrdemSet = 0
                    .Habilitado = 9
                    .TotalSet = True
                    If bCargoNumerico Then
                        .CargoNumerico = 1
                    Else
                        .CargoNumerico = 0
                    End If
                    ' The set is opened again because the counting pass read it to the end.
                    .MontaSetESocial()
                End With

                Do While oCargo.Retorno = 0

                    ' Runs before the comparisons with the H-prefixed values and bHistAnterior
                    ' below, for this branch and position.
                    sBuscaHistorico(oFilial.CodEmpresa, oFilial.NroFilial, oCargo.CodCargo)

                    'zerar os indicadores
                    For i = 0 To 40
                        iIndicadores(i) = 0
                    Next i

                    ' iExclusao becomes True as soon as any compared field differs from its
                    ' history value.
                    iExclusao = False

                    'Validar os problemas 1o.nivel
                    With oEsoS1030
                        .DataGeracao = dtGeracao
                        .HoraGeracao = sHoraGeracao
                        .CodEmpresa = oFilial.CodEmpresa
                        .NroFilial = oFilial.NroFilial
                        .CodCargo = oCargo.CodCargo
                        .Exportado = ""
                        .Evento = "S-1030"
                        .versao = ""
                        .tpAmb = sTipoAmb
                        .procEmi = 1
                        .indSegmento = 1
                        .verProc = "Mitadex_" & HSIS.VERSAO
                        .tpInscricao = Val(sTipoEmpresa)
                        Select Case .tpInscricao
                            Case 1
                                ' sCodMunicipio is a string compared with numeric cases. These
                                ' four codes keep the full CNPJ; any other code keeps its first
                                ' eight digits.
                                Select Case sCodMunicipio
                                    Case 1015, 1040, 1074, 1163
                                        .nrInscricao = sCNPJPA
                                    Case Else
                                        .nrInscricao = VB.Left(sCNPJPA, 8)
                                End Select
                            Case Else
                                .nrInscricao = sCNPJPA
                        End Select
                        If Not bHistAnterior Then
                            .dtIniValidade = dtIniValidade
                            ' Both sides are compared as strings, so in YYYY-MM form the later
                            ' month wins: the branch default is used unless the competence month
                            ' is later.
                            If (VB.Left(txeCompet.Text, 4) & "-" & VB.Right(txeCompet.Text, 2)) > dtIniValidade Then
                                .dtIniValidade = VB.Left(txeCompet.Text, 4) & "-" & VB.Right(txeCompet.Text, 2)
                            End If
                            .dtFimValidade = ""
                        Else
                            .dtIniValidade = VB.Left(txeCompet.Text, 4) & "-" & VB.Right(txeCompet.Text, 2)
                            .dtFimValidade = ""
                        End If
                        ' A start or end that does not begin with four digits is stored empty
                        ' rather than malformed.
                        If Not IsNumeric6(VB.Left(.dtIniValidade, 4)) Then
                            .dtIniValidade = ""
                        End If
                        If Not IsNumeric6(VB.Left(.dtFimValidade, 4)) Then
                            .dtFimValidade = ""
                        End If
                        
                        .descCargo = oCargo.Denominacao
                        ' Each differing field sets its own indicator position: 6 for description,
                        ' then 21 to 27 for CBO through situation. These positions become the
                        ' alteration key.
                        If .descCargo <> HdescCargo Then
                            iExclusao = True
                            iIndicadores(6) = 1
                        End If
                        .CodCBO = ESO_Valida_Texto(ByVal6(oCargo.CodCBO), 6)
                        If .CodCBO <> HcodCBO Then
                            iExclusao = True
                            iIndicadores(21) = 1
                        End If
                        .acumCargo = oCargo.ESacumCargo
                        If .acumCargo <> HacumCargo Then
                            iExclusao = True
                            iIndicadores(22) = 1
                        End If
                        .contagemEsp = oCargo.EScontagemEsp
                        If .contagemEsp <> HcontagemEsp Then
                            iExclusao = True
                            iIndicadores(23) = 1
                        End If
                        .dedicExcl = oCargo.ESdedicExcl
                        If .dedicExcl <> HdedicExcl Then
                            iExclusao = True
                            iIndicadores(24) = 1
                        End If
                        .NrLei = oCargo.ESnrLei
                        If .NrLei <> HnrLei Then
                            iExclusao = True
                            iIndicadores(25) = 1
                        End If
                        .dtLei = oCargo.ESdtLei
                        If .dtLei <> HdtLei Then
                            iExclusao = True
                            iIndicadores(26) = 1
                        End If
                        .sitCargo = oCargo.ESsitCargo
                        If .sitCargo <> HsitCargo Then
                            iExclusao = True
                            iIndicadores(27) = 1
                        End If

                        .dtIniNovaValidadeAlt = ""
                        .dtFimNovaValidadeAlt = ""

                        ' With no history, the position is inserted with an all-zero 40-character
                        ' key. BuscaChave returning True means the record already exists, so
                        ' nothing is saved or counted.
                        If Not bHistAnterior Then
                            bNadaGerado = False
                            .Operacao = "I"
                            .IndExportacao = "S"
                            .ChaveAlteracao = String6(40, "0")
                            .nroRecibo = ""
                            If Not .BuscaChave() Then
                                .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                iTotIncluido = iTotIncluido + 1
                                .SalvaDireto(1)
                            End If
                        Else
                            ' With history and no changed field, nothing is written for this
                            ' position.
                            If iExclusao Then
                                bNadaGerado = False
                                Call .BuscaChaveHistorico()
                                .Operacao = "I"
                                .IndExportacao = "S"
                                .nroRecibo = ""
                                .ChaveAlteracao = ""
                                ' The key is built from indicators 1 to 40, each 0 or 1. For
                                ' example, a changed description alone gives a 1 in the sixth
                                ' character.
                                For i = 1 To 40
                                    .ChaveAlteracao = .ChaveAlteracao & iIndicadores(i)
                                Next i

                                If Not .BuscaChave() Then
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                    iTotIncluido = iTotIncluido + 1
                                    .SalvaDireto(1)
                                End If
                                ' When the new start equals the historical start, the historical
                                ' record is reloaded and written again under this run's date and
                                ' time as an exclusion. Otherwise it is written as an alteration.
                                If .dtIniValidade = HdtIniValidade Then
                                    Call .BuscaRegHistorico()
                                    .DataGeracao = dtGeracao
                                    .HoraGeracao = sHoraGeracao
                                    .Operacao = "E"
                                    .IndExportacao = "S"
                                    .ChaveAlteracao = ""
                                    .nroRecibo = ""
                                    .Exportado = ""
                                    If Not .BuscaChave() Then
                                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                        iTotExcluido = iTotExcluido + 1
                                        .SalvaDireto(1)
                                    End If
                                Else
                                    Call .BuscaRegHistorico()
                                    .DataGeracao = dtGeracao
                                    .HoraGeracao = sHoraGeracao
                                    .Operacao = "A"
                                    .IndExportacao = "S"
                                    .ChaveAlteracao = ""
                                    .nroRecibo = ""
                                    .Exportado = ""
                                    ' The alteration carries a new validity period whose start is
                                    ' taken from the record just reloaded.
                                    .dtIniNovaValidadeAlt = .dtIniValidade
                                    ' The new validity ends in the month before the competence
                                    ' month. For example, competence month 7 gives "-06", and
                                    ' competence month 1 gives month 12 of the previous year.
                                    iAnoFimNovaValidade = Val(VB.Left(txeCompet.Text, 4))
                                    iMesFimNovaValidade = Val(VB.Right(txeCompet.Text, 2))
                                    iMesFimNovaValidade = iMesFimNovaValidade - 1
                                    If iMesFimNovaValidade = 0 Then
                                        iMesFimNovaValidade = 12
                                        iAnoFimNovaValidade = iAnoFimNovaValidade - 1
                                    End If

                                    .dtFimNovaValidadeAlt = Format6(iAnoFimNovaValidade, "000#") & "-" & Format6(iMesFimNovaValidade, "0#")

                                    ' The alteration's key is rebuilt with only indicator 30 set.
                                    ' Its key therefore has a 1 in the thirtieth character and
                                    ' zeros elsewhere.
                                    For i = 0 To 40
                                        iIndicadores(i) = 0
                                    Next i
                                    iIndicadores(30) = 1
                                    For i = 1 To 40
                                        .ChaveAlteracao = .ChaveAlteracao & iIndicadores(i)
                                    Next i

                                    If Not .BuscaChave() Then
                                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                        iTotAlterado = iTotAlterado + 1
                                        .SalvaDireto(1)
                                    End If
                                End If
                            End If
                        End If
                    End With

                    iUltDia_2 = iUltDia_2 + 1
                    oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial
                    ' The percentage is steps done times the step size, e.g. the third of four
                    ' positions shows 75.
                    oProgresso.CR_SetProgresso(("Atualização Cargos (S-1030)..."), iUltDia_2 * dValor)

                    oCargo.LeProximo()
                Loop

                oFilial.LeProximo()
                ' Lets the form repaint and handle events between branches during a long run.
                DoEvents6()
            Loop

            If bNadaGerado Then
                oResumo.CR_GravaTexto("O evento S-1030 NÃO foi gerado por não haver alterações nos dados!")
            End If
            ' Called once after all branches, in addition to the per-record SalvaDireto(1) calls
            ' above.
            oEsoS1030.SalvaDireto(9)

            ' Reloads the list from the competence field, so the generation just saved appears in
            ' it.
            Call sCarregaLista()

            ' The generation date and time are written only when at least one record was counted;
            ' the totals lines are always written.
            If iTotIncluido + iTotAlterado + iTotExcluido <> 0 Then
                oResumo.CR_GravaTexto("Geração " & dtGeracao & " - " & sHoraGeracao)
                oResumo.CR_GravaTexto(" ")
            End If
            oResumo.CR_GravaTexto("Total de Registros Incluidos...................: " & iTotIncluido)
            oResumo.CR_GravaTexto("Total de Registros Alterados...................: " & iTotAlterado)
            oResumo.CR_GravaTexto("Total de Registros Excluidos...................: " & iTotExcluido)
            oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & iTotIncluido + iTotAlterado + iTotExcluido)
            oResumo.CR_GravaTexto(" ")
            oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
            oResumo.CR_ExibeResumo(True)
            oResumo = Nothing
        End With

NaoExisteDados:
        ' Every path after the privilege check ends here, including errors, so the progress window
        ' is always closed.
        Call oProgresso.CR_Termina()
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
Saida:
        Exit Sub

Trata_Erro:
        ' Errors show a message and continue at NaoExisteDados. Records already saved by
        ' SalvaDireto(1) are not undone, and the summary is not shown.
        i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1030 Atualização Cargos", 0)
        Resume NaoExisteDados
        Resume
    End Sub
	
End Class
