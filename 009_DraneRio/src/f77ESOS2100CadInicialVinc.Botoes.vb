' Fills the grid with worker records read through oEsoS2100 for the generation date, time and
' branch chosen in lstLista, and handles the grid's buttons. CmdBusca_Click opens the same record
' set twice. The first pass counts the rows and stores the uppercased first worker name of each
' 1500-record block in vtEsoTrabNome. The second pass skips to the block chosen by PosVt and adds
' up to 1500 tab-separated rows. Column 0 holds a mark picture that cmdExcluiEvento shows or hides
' and cmdDesmarcaTodos clears. cmdDependentes passes the selected row's cells to
' f77ESOS2100CadInicialVincDep, and blank filler rows are recognised by an empty column 1.
Imports VBLibrary

Partial Friend Class f77ESOS2100CadInicialVinc
	Inherits VBLibrary.VB6Form
	
    ''' <summary>
    ''' Builds the grid in two passes over oEsoS2100: it counts and splits the records into
    ''' 1500-record blocks, then loads one block. Every exit passes through TerminaBusca, which
    ''' turns grid redraw back on and resets the mouse pointer.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim lPercCurr As Double
        Dim iTpRetorno As Short
        Dim iCtLin As Short

        Dim cDenTipoTrat2 As String
        Dim cDenDeficiencia As String
        Dim cRacaCor As String
        Dim cEstCivil As String
        Dim cGrauInst As String
        Dim cTrabEstrang As String
        Dim cInfCons As String
        Dim cInclContr As String

        Dim iContReg As Short
        Dim sAtributos As String
        Dim cTpContrato As String
        Dim cVinculoEmp As String
        Dim iGrade As Short
        Dim vlrSalFixo As Double

        ' Any runtime error jumps to TrataErro, which shows the error and then resumes at
        ' TerminaBusca.
        On Error GoTo TrataErro

        ' Redraw stays off while rows are added so the grid is not repainted once per row.
        GridHeader.Redraw = False
        sMontaGrid()

        iContReg = 0
        lCtReg = 0
        iCtVet = 0

        ' Slot 0 is never filled; block start names are stored from index 1, so iCtVet equals the
        ' number of blocks.
        ReDim vtEsoTrabNome(0)

        With oEsoS2100
            ' The selected list entry is read by fixed position: the first 10 characters give the
            ' date, 8 characters from position 14 give the time, and 4 characters from position 25
            ' give the branch number. CShort raises an error if those 4 characters are not
            ' numeric.
            .DataGeracao = Microsoft.VisualBasic.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
            .idEvento = midEvento
            .TotalSet = True
            .TipoEvento = mTipoEvento
            .MontaSet()
            iTpRetorno = .Retorno
        End With
        ' A nonzero Retorno means the set could not be opened or has no rows. The jump skips
        ' CR_Termina, which is right here because no progress has been started yet.
        If iTpRetorno Then
            GoTo TerminaBusca
        End If

        iCtLin = 0
        iCtVet = 0
        ' The first pass only counts rows in iCtLin and records block boundaries; nothing is added
        ' to the grid.
        Do While iTpRetorno = 0

            lCtReg = lCtReg + 1
            ' lCtReg runs 1..1500 and is reset at 1500, so the next record counts as 1 again.
            ' Block names are therefore taken from records 1, 1501, 3001 and so on; 3200 records
            ' give iCtVet = 3.
            If lCtReg = 1 Then
                iCtVet = iCtVet + 1
                ReDim Preserve vtEsoTrabNome(iCtVet)
                vtEsoTrabNome(iCtVet) = UCase(oEsoS2100.nomeTrab)
            ElseIf lCtReg = 1500 Then
                lCtReg = 0
            End If
            iCtLin = iCtLin + 1

            With oEsoS2100
                .LeProximo()
                iTpRetorno = .Retorno
            End With

        Loop
        With oEsoS2100
            If iCtLin Then
                ' Percentage that one row adds to the progress bar, based on the full count. With
                ' 3000 records it is about 0.033, so a full 1500-row block reaches about 50%. With
                ' no rows it stays 0, which avoids a division by zero.
                lPercCurr = 100 / iCtLin
            End If

            ' The first pass used up the set, so it is opened again with the same parameters
            ' before the rows are loaded.
            lCtReg = 0
            .DataGeracao = Microsoft.VisualBasic.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
            .TotalSet = True
            .TipoEvento = mTipoEvento
            .idEvento = midEvento
            .MontaSet()
            iTpRetorno = .Retorno

            gAbrirSomenteEvento = False
            If iTpRetorno Then
                GoTo TerminaBusca
            End If
            GridHeader.Redraw = False
            ' Keeps only the header row and drops the rows of any earlier search.
            GridHeader.Rows = 1

            ' With no block chosen yet, the first block is shown.
            If PosVt = 0 Then
                PosVt = 1
            End If
            ' Block navigation is only useful when there is more than one block, so the frame and
            ' the previous/next buttons are turned off for a single block.
            If iCtVet = 1 Then
                Me.frVisualizacaoBloco.Enabled = False
                cmdAnterior.Enabled = False
                cmpProximo.Enabled = False
            Else
                Me.frVisualizacaoBloco.Enabled = True
                cmdAnterior.Enabled = True
                cmpProximo.Enabled = True
            End If

            Do While iTpRetorno = 0
                ' Records whose uppercased name sorts before the chosen block's start name are
                ' passed over without being counted. This selects the block only when the set
                ' returns records in that name order.
                If UCase(.nomeTrab) < vtEsoTrabNome(PosVt) Then
                Else
                    iContReg = iContReg + 1
                    ' Caps the grid at 1500 rows. Later records are still read so that the loop
                    ' ends on Retorno, but they are not displayed.
                    If iContReg > 1500 Then
                        GoTo ProximoRegistro
                    End If
                    ' These labels are cleared for each record because several lookups below leave
                    ' them unchanged when no code matches. cInclContr and cTrabEstrang are not
                    ' cleared here; they get their own else branch instead.
                    cDenTipoTrat2 = ""
                    cDenDeficiencia = ""
                    cRacaCor = ""
                    cVinculoEmp = ""
                    cInfCons = ""
                    cEstCivil = ""
                    cGrauInst = ""

                    iGrade = 1
                    ' Scans entries 1 to 15 for the category code and stops at the first match. If
                    ' nothing matches, the label stays empty.
                    Do While iGrade <= 15
                        If .ESTipoCategoria = vtESTipoCategoria(iGrade).CodTipo Then
                            cDenTipoTrat2 = vtESTipoCategoria(iGrade).DenTipo
                            Exit Do
                        End If
                        iGrade = iGrade + 1
                    Loop
                    iGrade = 1
                    ' Same lookup for the link type, over entries 1 to 10.
                    Do While iGrade <= 10
                        If .ESTipoVinculo = vtESTipoVinculo(iGrade).CodTipo Then
                            cVinculoEmp = vtESTipoVinculo(iGrade).DenTipo
                            Exit Do
                        End If
                        iGrade = iGrade + 1
                    Loop
                    ' Ônus
                    If .infoOnusCedente = 1 Then
                        ' The ônus code goes into cInfCons, which is placed in the column just
                        ' before the internship fields.
                        cInfCons = "1-Cedente"
                    ElseIf .infoOnusCedente = 2 Then
                        cInfCons = "2-Cessionário"
                    ElseIf .infoOnusCedente = 3 Then
                        cInfCons = "3-Cedente e Cessionário"
                    End If

                    ' Hipótese Legal
                    If .hipLeg = 1 Then
                        ' The legal-hypothesis text is kept in cDenDeficiencia and written to the
                        ' column after the FGTS option date.
                        cDenDeficiencia = "1-Necessidade Trans. Subst.Pessoal Regular"
                    ElseIf .hipLeg = 2 Then
                        cDenDeficiencia = "2-Acréscimo Extraordinário de Serviço"
                    End If

                    ' Inclusao
                    If .tpInclContr = 1 Then
                        cInclContr = "1 - Locais sem filiais"
                    ElseIf .tpInclContr = 2 Then
                        cInclContr = "2 - Estudo de mercado"
                    ElseIf .tpInclContr = 3 Then
                        cInclContr = "3 - Contratação superior a 3 meses"
                    Else
                        ' Any other tpInclContr value clears the text, so the previous record's
                        ' value is not carried over.
                        cInclContr = ""
                    End If


                    ' Every value outside 1 to 5, including 0, is shown as "6 - Não Informado".
                    Select Case .RacaCor
                        Case 1
                            cRacaCor = "1 - Branca"
                        Case 2
                            cRacaCor = "2 - Negra"
                        Case 3
                            cRacaCor = "3 - Parda"
                        Case 4
                            cRacaCor = "4 - Amarela"
                        Case 5
                            cRacaCor = "5 - Indígena"
                        Case Else
                            cRacaCor = "6 - Não Informado"
                    End Select

                    ' There is no Case Else here, so an unknown code leaves the empty string set
                    ' at the top of the loop.
                    Select Case .EstadoCivil
                        Case 1
                            cEstCivil = "1 - Solteiro"
                        Case 2
                            cEstCivil = "2 - Casado"
                        Case 3
                            cEstCivil = "3 - Divorciado"
                        Case 4
                            cEstCivil = "4 - Separado"
                        Case 5
                            cEstCivil = "5 - Viúvo"
                    End Select

                    ' campo 33 grauInstrucao
                    Select Case .grauInstrucao
                        ' Codes outside 1 to 12 leave cGrauInst empty through the reset at the top
                        ' of the loop. Codes 1, 2 and 4 build their long text in pieces.
                        Case 1
                            cGrauInst = "01 - Analfabeto, inclusive o que, embora tenha "
                            cGrauInst = cGrauInst & "recebido instrução, não se alfabetizou"

                        Case 2
                            cGrauInst = "02 - Até o 5º ano incompleto do Ensino Fundamental "
                            cGrauInst = cGrauInst & "(antiga 4ªsérie) ou que se tenha "
                            cGrauInst = cGrauInst & "alfabetizado sem ter frequentado escolaregular"

                        Case 3
                            cGrauInst = "03 - 5º ano completo do Ensino Fundamental"

                        Case 4
                            cGrauInst = "04 - Do 6º ao 9º ano do Ensino Fundamental "
                            cGrauInst = cGrauInst & "incompleto (antiga 5ª a 8ª série)"

                        Case 5
                            cGrauInst = "05 - Ensino Fundamental Completo"

                        Case 6
                            cGrauInst = "06 - Ensino Médio incompleto"

                        Case 7
                            cGrauInst = "07 - Ensino Médio completo"

                        Case 8
                            cGrauInst = "08 - Educação Superior incompleta"

                        Case 9
                            cGrauInst = "09 - Educação Superior completa"

                        Case 10
                            cGrauInst = "10 - Pós-Graduação completa"

                        Case 11
                            cGrauInst = "11 - Mestrado completo"

                        Case 12
                            cGrauInst = "12 - Doutorado completo"

                    End Select

                    ' Case Else clears cTrabEstrang, which matters because the variable is not
                    ' reset at the top of the loop.
                    Select Case .classTrabEstrang
                        Case 1
                            cTrabEstrang = "1 - Visto permanente"
                        Case 2
                            cTrabEstrang = "2 - Visto temporário"
                        Case 3
                            cTrabEstrang = "3 - Asilado"
                        Case 4
                            cTrabEstrang = "4 - Refugiado"
                        Case 5
                            cTrabEstrang = "5 - Solicitante de Refúgio"
                        Case 6
                            cTrabEstrang = "6 - Residente fora do Brasil"
                        Case 7
                            cTrabEstrang = "7 - Deficiente físico e com mais de 51 anos"
                        Case 8
                            cTrabEstrang = "8 - Com residência provisória e anistiado, em situação irregular"
                        Case 9
                            cTrabEstrang = "9 - Permanência no Brasil em razão de filhos ou cônjuge brasileiros"
                        Case 10
                            cTrabEstrang = "10 - Beneficiado pelo acordo entre países do Mercosul;"
                        Case 11
                            cTrabEstrang = "11 - Dependente de agente diplomático e/ou consular "
                            cTrabEstrang = cTrabEstrang & "de países que mantém convênio de reciprocidade "
                            cTrabEstrang = cTrabEstrang & "para o exercício de atividade remunerada no Brasil"
                        Case 12
                            cTrabEstrang = "12 - Beneficiado pelo Tratado de Amizade, Cooperação e Consulta "
                            cTrabEstrang = cTrabEstrang & "entre a República Federativa do Brasil e a República Portuguesa"
                        Case Else
                            cTrabEstrang = ""
                    End Select

                    cTpContrato = ""

                    ' The clause is appended only when it is present. For example, TpContrato 2
                    ' with clauAsseg "X" gives "2 - X", and with an empty clause it gives just
                    ' "2".
                    If .clauAsseg <> "" Then
                        cTpContrato = CStr(.TpContrato) & " - " & .clauAsseg
                    Else
                        cTpContrato = CStr(.TpContrato)
                    End If

                    vlrSalFixo = .vlrSalFixo

                    With oEsoS2100
                        ' The row starts with an empty cell so that column 0 stays free for the
                        ' mark picture. Column 1 holds the date, 2 the time, 3 the company and 4
                        ' the branch; cmdDependentes and cmdDesmarcaTodos read cells by these
                        ' positions.
                        sAtributos = "" & Chr(9) & .DataGeracao & Chr(9) & .HoraGeracao & Chr(9) & .CodEmpresa & Chr(9) & CStr(.NroFilial) & Chr(9)
                        ' The branch name is looked up once for every row that is added.
                        sAtributos = sAtributos & CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & Chr(9)
                        sAtributos = sAtributos & CStr(.cpfTrab) & Chr(9) & CStr(.nisTrab) & Chr(9)
                        sAtributos = sAtributos & CStr(.CodPessoa) & Chr(9) & CStr(.chvIdentificacao) & Chr(9) & CStr(.matricula) & Chr(9)
                        sAtributos = sAtributos & CStr(cDenTipoTrat2) & Chr(9) & cVinculoEmp & Chr(9) & VB6Methods.Format6(.DtInicioIntervGeracao, "dd/mm/yyyy") & Chr(9)
                        sAtributos = sAtributos & VB6Methods.Format6(.DtFinalIntervGeracao, "dd/mm/yyyy") & Chr(9) & VB6Methods.Format6(.DtGeracao, "dd/mm/yyyy") & Chr(9)
                        sAtributos = sAtributos & CStr(.IndExportacao) & Chr(9) & CStr(.Exportado) & Chr(9)

                        ' Records of event S-2100 are shown with the label "S-2200"; any other
                        ' event keeps its own name.
                        If .Evento = "S-2100" Then
                            sAtributos = sAtributos & CStr("S-2200") & Chr(9) & CStr(.versao) & Chr(9) & CStr(.idEvento) & Chr(9) & CStr(.indRetificacao) & Chr(9) & CStr(.nrRecibo) & Chr(9) & CStr(.tpAmb) & Chr(9) & CStr(.procEmi) & Chr(9)
                        Else
                            sAtributos = sAtributos & CStr(.Evento) & Chr(9) & CStr(.versao) & Chr(9) & CStr(.idEvento) & Chr(9) & CStr(.indRetificacao) & Chr(9) & CStr(.nrRecibo) & Chr(9) & CStr(.tpAmb) & Chr(9) & CStr(.procEmi) & Chr(9)
                        End If
                        ' The leading Chr(9) makes an empty cell. Every extra tab in this row
                        ' moves all later fields one column to the right, so removing one would
                        ' misalign the rest of the row.
                        sAtributos = sAtributos & Chr(9) & CStr(.verProc) & Chr(9) & CStr(.tpInscricao) & Chr(9)
                        sAtributos = sAtributos & CStr(.nrInscricao) & Chr(9) & CStr(.nomeTrab) & Chr(9) & CStr(.Sexo) & Chr(9) & CStr(cRacaCor) & Chr(9) & CStr(cEstCivil) & Chr(9) & CStr(cGrauInst) & Chr(9)
                        sAtributos = sAtributos & CStr(.nmSoc) & Chr(9) & VB6Methods.Format6(.dtNascto, "dd/mm/yyyy") & Chr(9) & CStr(.codMunicipioNascto) & Chr(9) & CStr(.ufNascto) & Chr(9)
                        sAtributos = sAtributos & CStr(.paisNascto) & Chr(9) & CStr(.paisNacionalidade) & Chr(9) & CStr(.NomeMae) & Chr(9) & CStr(.nomePai) & Chr(9)

                        sAtributos = sAtributos & CStr(.nrCtps) & Chr(9) & CStr(.serieCtps) & Chr(9) & CStr(.ufCtps) & Chr(9) & CStr(.nrRIC) & Chr(9) & CStr(.orgaoEmissorRIC) & Chr(9) & VB6Methods.Format6(.dtExpedicaoRIC, "dd/mm/yyyy") & Chr(9)
                        sAtributos = sAtributos & CStr(.nrRG) & Chr(9) & CStr(.orgaoEmissorRG) & Chr(9) & VB6Methods.Format6(.dtExpedicaoRG, "dd/mm/yyyy") & Chr(9) & CStr(.nrRNE) & Chr(9) & CStr(.orgaoEmissorRNE) & Chr(9) & VB6Methods.Format6(.dtExpedicaoRNE, "dd/mm/yyyy") & Chr(9)
                        sAtributos = sAtributos & CStr(.nrOC) & Chr(9) & CStr(.orgaoEmissorOC) & Chr(9) & VB6Methods.Format6(.dtExpedicaoOC, "dd/mm/yyyy") & Chr(9) & VB6Methods.Format6(.dtValidadeOC, "dd/mm/yyyy") & Chr(9) & CStr(.nrCNH) & Chr(9)
                        sAtributos = sAtributos & Chr(9) & VB6Methods.Format6(.dtExpedicaoCNH, "dd/mm/yyyy") & Chr(9) & CStr(.ufCNH) & Chr(9) & VB6Methods.Format6(.dtValidadeCNH, "dd/mm/yyyy") & Chr(9)
                        sAtributos = sAtributos & VB6Methods.Format6(.dtPriHab, "dd/mm/yyyy") & Chr(9) & CStr(.categoriaCNH) & Chr(9) & CStr(.tpLogradouroEndBR) & Chr(9) & CStr(.descLogradouroEndBR) & Chr(9)
                        sAtributos = sAtributos & CStr(.nrLogradouroEndBR) & Chr(9) & CStr(.complementoEndBR) & Chr(9) & CStr(.bairroEndBR) & Chr(9) & CStr(.cepEndBR) & Chr(9)
                        sAtributos = sAtributos & CStr(.codMunicipioEndBR) & Chr(9) & CStr(.ufEndBR) & Chr(9) & CStr(.paisResidenciaEndExt) & Chr(9) & CStr(.descLogradouroEndExt) & Chr(9)
                        sAtributos = sAtributos & CStr(.nrLogradouroEndExt) & Chr(9) & CStr(.complementoEndExt) & Chr(9) & CStr(.bairroEndExt) & Chr(9)
                        sAtributos = sAtributos & CStr(.nomeCidadeEndExt) & Chr(9) & CStr(.codPostalEndExt) & Chr(9) & VB6Methods.Format6(.dtChegadaEstrang, "dd/mm/yyyy") & Chr(9) & CStr(cTrabEstrang) & Chr(9)
                        sAtributos = sAtributos & CStr(.casadoBrEstrang) & Chr(9) & CStr(.filhosBrEstrang) & Chr(9) & CStr(.defMotoraInfoDefic) & Chr(9) & CStr(.defVisualInfoDefic) & Chr(9)
                        sAtributos = sAtributos & CStr(.defAuditivaInfoDefic) & Chr(9) & CStr(.defMentalInfoDefic) & Chr(9) & CStr(.defIntelectualInfoDefic) & Chr(9)
                        sAtributos = sAtributos & CStr(.reabilitacaoInfoDefic) & Chr(9) & CStr(.ObservacaoInfoDefic) & Chr(9) & CStr(.trabAposentado) & Chr(9)
                        sAtributos = sAtributos & CStr(.fonePrincipalContato) & Chr(9) & CStr(.foneAlternativoContato) & Chr(9) & CStr(.emaiPrincipalContato) & Chr(9)
                        sAtributos = sAtributos & CStr(.emaiAlternativoContato) & Chr(9) & CStr(.tpRegimeTrab) & Chr(9) & CStr(.tpRegimePrev) & Chr(9) & CStr(.nrRecINfPrelim) & Chr(9)
                        sAtributos = sAtributos & VB6Methods.Format6(.DtAdmissao, "dd/mm/yyyy") & Chr(9) & CStr(.tpAdmissao) & Chr(9) & CStr(.indAdmissao) & Chr(9) & CStr(.indPrimeiroEmprego) & Chr(9)
                        ' Pads the month to two digits: 3 gives "03", and 12 gives "012", which is
                        ' cut back to "12".
                        sAtributos = sAtributos & CStr(.tpRegimeJor) & Chr(9) & CStr(.natAtividade) & Chr(9) & Microsoft.VisualBasic.Right(("0" & CStr(.mesdataBase)), 2) & Chr(9)
                        sAtributos = sAtributos & CStr(.cnpjSindCategProf) & Chr(9) & CStr(.optanteFGTS) & Chr(9) & VB6Methods.Format6(.dtOpcaoFGTS, "dd/mm/yyyy") & Chr(9)
                        sAtributos = sAtributos & CStr(cDenDeficiencia) & Chr(9) & CStr(.justContr) & Chr(9) & cInclContr & Chr(9) & CStr(.tpInscrAlocTemp) & Chr(9)
                        sAtributos = sAtributos & CStr(.nrInscrAlocTemp) & Chr(9) & CStr(.tpInscrTomaServ) & Chr(9) & CStr(.nrInscrTomaServ) & Chr(9)
                        sAtributos = sAtributos & CStr(.cpfTrabSubstituidoTemp) & Chr(9) & CStr(.matricTrabSubstituidoTemp) & Chr(9)
                        sAtributos = sAtributos & Chr(9) & Chr(9) & CStr(.indProvimEstat) & Chr(9) & CStr(.tpProvEstat) & Chr(9) & VB6Methods.Format6(.dtNomeacaoEstat, "dd/mm/yyyy") & Chr(9)
                        sAtributos = sAtributos & VB6Methods.Format6(.dtPosseEstat, "dd/mm/yyyy") & Chr(9) & VB6Methods.Format6(.dtExercicioEstat, "dd/mm/yyyy") & Chr(9)
                        sAtributos = sAtributos & CStr(.tpPlanRP) & Chr(9) & CStr(.nrProcJud) & Chr(9) & CStr(.CodCargo) & Chr(9) & CStr(.CodFuncao) & Chr(9) & CStr(.codCateg) & Chr(9)
                        ' The salary is copied to vlrSalFixo before this block and formatted with
                        ' thousands separators and two decimals.
                        sAtributos = sAtributos & VB6Methods.Format6(.dtIngrCarr, "dd/mm/yyyy") & Chr(9) & VB6Methods.Format6(vlrSalFixo, "#,##0.00") & Chr(9) & CStr(.unidSalFixo) & Chr(9) & (.descSalVariavel) & Chr(9)
                        sAtributos = sAtributos & CStr(cTpContrato) & Chr(9) & VB6Methods.Format6(.dtTermino, "dd/mm/yyyy") & Chr(9) & CStr(.tpInscricaoLocTrab) & Chr(9) & CStr(.nrInscricaoLocTrab) & Chr(9)
                        sAtributos = sAtributos & CStr(.tpLogradLocTrabDom) & Chr(9) & CStr(.dscLogradLocTrabDom) & Chr(9) & CStr(.nrLogradLocTrabDom) & Chr(9) & CStr(.complementoLocTrabDom) & Chr(9)
                        sAtributos = sAtributos & CStr(.bairroLocTrabDom) & Chr(9) & CStr(.cepLocTrabDom) & Chr(9) & CStr(.codMunicLocTrabDom) & Chr(9) & CStr(.ufLocTrabDom) & Chr(9)
                        sAtributos = sAtributos & CStr(.qtdHorasTF) & Chr(9) & CStr(.tpJornadaTF) & Chr(9) & CStr(.dscTpJornadaTF) & Chr(9) & CStr(.tmpParc) & Chr(9)
                        sAtributos = sAtributos & CStr(.codJornadaSegTFix) & Chr(9) & CStr(.codJornadaTerTFix) & Chr(9) & CStr(.codJornadaQuaTFix) & Chr(9) & CStr(.codJornadaQuiTFix) & Chr(9)
                        sAtributos = sAtributos & CStr(.codJornadaSexTFix) & Chr(9) & CStr(.codJornadaSabTFix) & Chr(9) & CStr(.codJornadaDomTFix) & Chr(9) & CStr(.codJornadaDiaVarTFix) & Chr(9)
                        sAtributos = sAtributos & CStr(.cnpjSindTrabalhador) & Chr(9) & CStr(.nrProcJudAlvJud) & Chr(9) & CStr(.cnpjEmpregadorAnterior) & Chr(9) & VB6Methods.Format6(.dtInicioVinculoEmprAnterior, "dd/mm/yyyy") & Chr(9)
                        sAtributos = sAtributos & CStr(.matriculaEmpregadorAnterior) & Chr(9) & CStr(.observacaoEmprAnterior) & Chr(9) & CStr(.CodMotAfast) & Chr(9) & VB6Methods.Format6(.dtIniAfast, "dd/mm/yyyy") & Chr(9)
                        ' The four observation parts are joined with no separator and shown in a
                        ' single cell.
                        sAtributos = sAtributos & VB6Methods.Format6(.dtDeslig, "dd/mm/yyyy") & Chr(9) & CStr(.obsContrTrab0) & CStr(.obsContrTrab1) & CStr(.obsContrTrab2) & CStr(.obsContrTrab3) & Chr(9)
                        sAtributos = sAtributos & Chr(9) & Chr(9) & CStr(.codCategOrigemTSVDS) & Chr(9) & CStr(.cnpjOrigemTSVDS) & Chr(9) & VB6Methods.Format6(.dtAdmissaoOrigemTSVDS, "dd/mm/yyyy") & Chr(9) & CStr(.matricOrigemTSVDS) & Chr(9)
                        sAtributos = sAtributos & CStr(.categOrigemCedente) & Chr(9) & CStr(.cnpjCedente) & Chr(9) & CStr(.matriculaCedente) & Chr(9) & VB6Methods.Format6(.dtAdmissaoCedente, "dd/mm/yyyy") & Chr(9)
                        sAtributos = sAtributos & CStr(cInfCons) & Chr(9) & CStr(.natEstagioTSVES) & Chr(9) & CStr(.nivEstagioTSVES) & Chr(9) & CStr(.areaAtuacaoTSVES) & Chr(9)
                        sAtributos = sAtributos & CStr(.nrApoliceTSVES) & Chr(9) & VB6Methods.Format6(.vlrBolsaTSVES, "#,##0.00") & Chr(9) & VB6Methods.Format6(.dtPrevistoTerminoTSVES, "dd/mm/yyyy") & Chr(9) & CStr(.cnpjInstEnsinoTSVES) & Chr(9)
                        sAtributos = sAtributos & CStr(.nomeRazaoInstEnsTSVES) & Chr(9) & CStr(.descLogradouroInstEnsTSVES) & Chr(9) & .nrLogradouroInstEnsTSVES & Chr(9) & CStr(.bairroInstEnsTSVES) & Chr(9)
                        sAtributos = sAtributos & CStr(.cepInstEnsTSVES) & Chr(9) & CStr(.codMunicipioInstEnsTSVES) & Chr(9) & CStr(.ufInstEnsTSVES) & Chr(9) & CStr(.cnpjAgIntTSVES) & Chr(9)
                        sAtributos = sAtributos & CStr(.nomeRazaoAgIntTSVES) & Chr(9) & CStr(.descLogradouroAgIntTSVES) & Chr(9) & .nrLogradouroAgIntTSVES & Chr(9) & CStr(.bairroAgIntTSVES) & Chr(9)
                        sAtributos = sAtributos & CStr(.cepAgIntTSVES) & Chr(9) & CStr(.codMunicipioAgIntTSVES) & Chr(9) & CStr(.ufAgIntTSVES) & Chr(9) & CStr(.cpfCoordenadorTSVES) & Chr(9)
                        sAtributos = sAtributos & CStr(.nomeCoordenadorTSVES) & Chr(9) & CStr(.nrReciboRetorno) & Chr(9) & CStr(.ChaveAlteracao)
                    End With

                    ' The finished tab-separated line becomes one grid row.
                    GridHeader.AddItem(sAtributos, -1)

                    CR77Lib.oProgresso.CR_iTituloProcesso = "Carregando... "
                    CR77Lib.oProgresso.CR_iTituloJanela = "Lendo informações"
                    ' Progress equals the rows added so far times lPercCurr, converted to Short.
                    CR77Lib.oProgresso.CR_SetProgresso("Processando Registros...", CShort(iContReg * lPercCurr))
                End If
ProximoRegistro:
                ' ProximoRegistro is reached both after a row is added and when the 1500-row cap
                ' is passed over, so the set always moves forward.
                .LeProximo()
                iTpRetorno = .Retorno

            Loop
            ' With fewer than 14 records, the row count is set from the grid height in steps of
            ' 230. For example, a height of 3450 gives 15 rows.
            If iContReg < 14 Then
                GridHeader.Rows = CInt(GridHeader.Height / 230)
            End If

            ' Export is enabled only when the chosen block had at least one record.
            If iContReg > 0 Then
                Me.cmdExportacao.Enabled = True
            Else
                Me.cmdExportacao.Enabled = False
            End If
        End With
        ' Adds 30 blank rows after the data. Their empty column 1 is what the other buttons use to
        ' tell them apart from real records.
        For iCtLin = 1 To 30
            GridHeader.AddItem("", -1)
        Next iCtLin

        CR77Lib.oProgresso.CR_SetProgresso("Processando Registros......", 100)
        ' Closes the progress window on the normal path; the error path does this separately.
        CR77Lib.oProgresso.CR_Termina()
        GridHeader.Redraw = True
TerminaBusca:
        ' Reached on every exit path: after a normal load, when a set cannot be opened, and from
        ' the error handler.
        GridHeader.Redraw = True
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro: 'BL-PRJ-489 - AP5 Melhoria Log no Sistema
        ' Redraw is restored before the error dialog so the grid is not left frozen.
        GridHeader.Redraw = True
        ' The progress window is opened only by CR_SetProgresso inside the loop, so it is closed
        ' only when at least one row was counted.
        If iContReg > 0 Then
            CR77Lib.oProgresso.CR_Termina()
        End If
        ' BL-PRJ-1262 - Alterar Tela de Erros 
		X = CShort(oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CmdBusca_Click", 0))
		Resume TerminaBusca
		Resume
	End Sub
	
	''' <summary>
	''' Opens the dependents form for the selected grid row. If the row is blank, it triggers the
	''' toolbar's include button instead.
	''' </summary>
	Private Sub cmdDependentes_Click() Handles cmdDependentes.Click

        ' Any error, such as converting an empty or non-numeric cell, is passed over and the next
        ' statement runs.
        On Error Resume Next

        With Me.GridHeader
            .Col = 1
            ' Column 1 of the current row is empty only for header-less filler rows, which are the
            ' blank rows added after the data.
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbrINCLUIR)
            Else
                ' The selected row's cells are copied by position into the dependents form's
                ' properties before it is shown.
                f77ESOS2100CadInicialVincDep.CR_DataGeracao = .TextMatrix(.RowSel, 1)
                f77ESOS2100CadInicialVincDep.CR_HoraGeracao = .TextMatrix(.RowSel, 2)
                f77ESOS2100CadInicialVincDep.CR_CodEmpresa = .TextMatrix(.RowSel, 3)
                f77ESOS2100CadInicialVincDep.CR_NroFilial = CShort(.TextMatrix(.RowSel, 4))
                f77ESOS2100CadInicialVincDep.CR_chvIdentificacao = .TextMatrix(.RowSel, 9)
                f77ESOS2100CadInicialVincDep.CR_NroMatricula = CInt(.TextMatrix(.RowSel, 8))
                f77ESOS2100CadInicialVincDep.CR_NomeTrabalhador = .TextMatrix(.RowSel, 29)

                ' Show(1) opens the dependents form in the VB6 modal style, so this handler waits
                ' until that form is closed.
                f77ESOS2100CadInicialVincDep.Show(1)
            End If
        End With
    End Sub

	''' <summary>
	''' Clears the mark picture in column 0 of every data row and leaves the row and column cursor
	''' on the last row visited.
	''' </summary>
	Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim iCtLin As Short
        With GridHeader
            For iCtLin = 1 To .Rows - 1
                .Row = iCtLin
                .Col = 1
                ' Rows with an empty column 1 are filler rows and are skipped.
                If .Text <> "" Then
                    .Col = 0
                    ' LoadPicture6 with no argument supplies an empty picture, which removes the
                    ' mark.
                    .CellPicture = VB6Methods.LoadPicture6()
                End If
            Next iCtLin
        End With

    End Sub

	''' <summary>
	''' Toggles event-exclusion mode through idEvExcl. Turning the mode on shows the mark column and
	''' enables the select, unmark and generate buttons; turning it off reverses all of this.
	''' </summary>
	Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
		If idEvExcl Then
			' Hiding column 0 with a width of 0 leaves any marks in place; only their display and
			' the buttons that act on them change.
			GridHeader.ColWidth(0) = 0
			cmdSelecionaTodos.Enabled = False
			cmdDesmarcaTodos.Enabled = False
			cmdGeraExclEvento.Enabled = False
			idEvExcl = False
		Else
			GridHeader.ColWidth(0) = 500
			cmdSelecionaTodos.Enabled = True
			cmdDesmarcaTodos.Enabled = True
			cmdGeraExclEvento.Enabled = True
			idEvExcl = True
		End If
	End Sub
End Class
