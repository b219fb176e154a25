' Validates one fixed-width line of an import file against the field layout in the module-level
' Reg array. When every check passes, the line is inserted into pTab; if the key already exists
' and chkAtualiza is 1, the row is updated through fInsertToUpdate instead. The line is cut into
' fields by each entry's Tam and each piece is turned into SQL text by its Tipo. Each value with a
' foreign table is checked through fVerificaChave, the VetGeral code lists or module-level answer
' caches, and the primary key is then gathered into Chave for table-specific rules and a final
' existence test. Problems are written to ArqLog prefixed with NroReg, and checking continues
' after most of them, so one line can log several problems.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods

Partial Module IMPORTACAO

''' <summary>
''' pSql must contain the statement up to and including the opening of the value list, because only
''' the values and the closing parenthesis are appended at the end. True means no check failed. A
''' blank line returns True without writing anything.
''' </summary>
Public Function IMP_fGravaRegistro(ByVal pTab As String, ByVal pSql As String, ByVal sBuff As String) As Boolean

    Dim wExiste As Short
    Dim wSql As String = ""
    Dim wAux As String = ""

    Dim Pos             As Short
    Dim intSe           As Short
    Dim i               As String = ""
    Dim wCodEmp         As String = ""
    Dim wAuxPesCodPessoa As String = ""
    Dim wCodPessoaEmp   As String = ""
    Dim wAuxTipoPessoa  As String = ""
    Dim w2              As String = ""
    Dim wCodEntidade    As String = ""

    Dim iTp             As Short
    Dim wTam            As Short
    Dim wPosic          As Short
    Dim TamDec          As Short
    Dim wOk             As Short
    Dim iVet            As Short
    Dim wCodCargo       As Object = Nothing

    On Error GoTo Trata_Erro

    ' The result starts as True. Each failing check sets it to False but the checks go on, and the
    ' write at the end happens only if it is still True.
    IMP_fGravaRegistro = True

    If Trim(sBuff) = "" Then
        Exit Function
    End If

    ' In key mode the first 20 characters are a header, not table fields. For example, "005" +
    ' "0001" + "0000012345" + "01" + "0" gives company 005, positions 4-7 "0001" (later used as
    ' the branch number), registration 0000012345, person type 01 and flag 0.
    If wGeraChave = 1 Then

        ' ---------------------------------------------------------------------------
        ' Lê Código Empresa/Pessoa/TipoPessoa no proprio arquivo
        ' ---------------------------------------------------------------------------

        wCodEmp = Right("000" & Mid(sBuff, 1, 3), 3)

        ' ---------------------------------------------------------------------------
        ' Verifica se atende parametros da tela
        ' ---------------------------------------------------------------------------

        ' Empresa
        If IMP_sCodEmp <> "Tod" Then
            ' A company other than the selected one fails the record, but parsing continues so
            ' that the remaining problems are logged too; "Tod" accepts any company.
            If wCodEmp <> IMP_sCodEmp Then
                FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & wCodEmp & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                IMP_fGravaRegistro = False
            End If
        End If

        ' Each company-scoped installation parameter that is not "000" is replaced by this line's
        ' company, so the lookups below that use it search under the record's own company. These
        ' are module-level values, so a replaced parameter keeps the last record's company for the
        ' next call, while one at "000" stays shared by all companies.
        If P_EmpLotac <> "000" Then
            P_EmpLotac = wCodEmp
        End If
        If P_EmpCCusto <> "000" Then
            P_EmpCCusto = wCodEmp
        End If
        If P_EmpCargo <> "000" Then
            P_EmpCargo = wCodEmp
        End If
        If P_EmpTabSalar <> "000" Then
            P_EmpTabSalar = wCodEmp
        End If
        If P_EmpPrest <> "000" Then
            P_EmpPrest = wCodEmp
        End If
        If P_EmpPlnContbl <> "000" Then
            P_EmpPlnContbl = wCodEmp
        End If
        If p_EmpRubrica <> "000" Then
            p_EmpRubrica = wCodEmp
        End If
        If P_EmpTpFolha <> "000" Then
            P_EmpTpFolha = wCodEmp
        End If
        If P_EmpHorar <> "000" Then
            P_EmpHorar = wCodEmp
        End If
        If P_EmpBenef <> "000" Then
            P_EmpBenef = wCodEmp
        End If
        If P_EmpEquip <> "000" Then
            P_EmpEquip = wCodEmp
        End If
        If P_EmpExMed <> "000" Then
            P_EmpExMed = wCodEmp
        End If
        If P_EmpCurso <> "000" Then
            P_EmpCurso = wCodEmp
        End If

        ' Numero Matricula
        wAuxPesCodPessoa = Right("0000" & Mid(sBuff, 4, 4), 4)

        ' Right over a zero-prefixed piece pads only when the line is too short to supply every
        ' character; for example, a piece "12" becomes "0012". Positions 4-7 are passed on as the
        ' branch and positions 8-17 as the registration number.
        wCodPessoaEmp = Right("0000000000" & Mid(sBuff, 8, 10), 10) 'Codigo Pessoa

        ' Person type is taken from positions 18-19, and the one-character flag at position 20 is
        ' passed to IMP_FGetCodPessoa as the candidate value.
        wAuxTipoPessoa = Mid(sBuff, 18, 2)
        wCodEntidade = Mid(sBuff, 20, 1)

        w2 = "tppCodTipoPessoa='" & wAuxTipoPessoa & "'"

        ' An unknown person type fails the record, but the type is still used in the later lookups
        ' of this line.
        If Not IMP_fExisteChave("TIPO_PESSOA", w2) Then
            FilePrintLine6(ArqLog, NroReg & " - Tipo de Pessoa Inexistente! -> " & wAuxTipoPessoa)
            IMP_fGravaRegistro = False
        End If

        wExiste = 0
        ' Table fields begin after the 20-character header; without key mode they start at
        ' position 1.
        Pos = 21

    Else
        Pos = 1
    End If

    Dim wInter As Short
    Dim wUbound As Short

    ' wInter stays -1 while no mandatory field is missing and no fixed-code or company-descriptor
    ' check fails. Once it is 0, it blocks key assembly and the write. wOk is reset for every
    ' field and gates only that field's shared foreign-key check.
    wInter = -1
    wOk = -1
    wUbound = UBound6(Reg, 1)
    intSe = 1

    Do While intSe <= wUbound

        ' Only fields with a positive Tam are read from the line and move Pos. Other entries, such
        ' as the Tam -1 fields of PESSOA_PESS or MULTI_CONTRATO, are filled after the loop from
        ' the header or from lookups.
        If Reg(intSe).Tam > 0 Then
            ' Tam may carry decimals as "integer,decimals". "7,2" reads 9 characters and later
            ' divides by 10^2 = 100, while "5" reads 5 characters with no scaling.
            wPosic = InStr(Reg(intSe).Tam, ",")
            If wPosic > 0 Then
                TamDec = Val(Mid(Reg(intSe).Tam, wPosic + 1))
            Else
                TamDec = 0
            End If
            If wPosic = 0 Then
                wTam = Reg(intSe).Tam
            Else
                wTam = Val(Left(Reg(intSe).Tam, wPosic - 1)) + Val(Mid(Reg(intSe).Tam, wPosic + 1))
            End If

            ' Mid returns fewer characters, or none, when the line ends early, so a short line
            ' yields blank pieces instead of an error.
            i = Mid(sBuff, Pos, wTam)
            wOk = -1

            ' ------------------------
            ' Verifica campo tipo Numerico
            ' ------------------------
            Select Case Reg(intSe).Tipo
                ' Numeric types: a blank piece gives an empty value. Otherwise the implied
                ' decimals are applied before CR_DesformatVlr; for example, "000012345" with 2
                ' decimals gives 12345 / 100 = 123.45.
                Case 3, 4
                    If Trim(i) = "" Then
                        Reg(intSe).Valor = ""
                    Else
                        If TamDec <> 0 Then
                            Reg(intSe).Valor = oLib.CR_DesformatVlr(CDbl(i) / Val("1" & String6(TamDec, "0")))
                        Else
                            Reg(intSe).Valor = Trim(oLib.CR_DesformatVlr(i))
                        End If
                    End If

                ' Same conversion as above, except that the result without decimals is not
                ' trimmed.
                Case 6, 7
                    If Trim(i) = "" Then
                        Reg(intSe).Valor = ""
                    Else
                        If TamDec <> 0 Then
                            Reg(intSe).Valor = oLib.CR_DesformatVlr(CDbl(i) / Val("1" & String6(TamDec, "0")))
                        Else
                            Reg(intSe).Valor = oLib.CR_DesformatVlr(i)
                        End If
                    End If

                ' A piece that IsDate6 rejects becomes an empty value instead of raising an error;
                ' an accepted date is formatted for HDIC.BDTipo.
                Case 8
                    If IsDate6(i) Then
                        Reg(intSe).Valor = oLib.CR_FormatDataEdit(i, HDIC.BDTipo, "")
                    Else
                        Reg(intSe).Valor = ""
                    End If

                ' Text is trimmed, passed through CR_fCheckTexto and wrapped in single quotes, so
                ' an empty text field becomes "''", the form the mandatory checks look for. Many
                ' later steps take Mid(Valor, 2, Len - 2) to strip these quotes again.
                Case 10
                    Reg(intSe).Valor = "'" & oLib.CR_fCheckTexto(Trim(i)) & "'"

                ' Any other type stores an empty value, whatever the line holds.
                Case Else
                    Reg(intSe).Valor = ""

            End Select

            ' For PESSOA_FIS_FUNC the person type's tppPesFisCadastro chooses the mandatory rule.
            ' The lookup runs again for every field of the record, using the header's person type.
            If pTab = "PESSOA_FIS_FUNC" Then
                If IMP_FBuscaDados("tppPesFisCadastro", "TIPO_PESSOA", "tppCodTipoPessoa='" & wAuxTipoPessoa & "'") = 2 Then

                    ' When the value is 2, these employment fields are blanked whatever the file
                    ' holds. Every other field is then mandatory according to whether its raw
                    ' piece is blank, not according to its converted value.
                    Select Case UCase(Reg(intSe).Nome)
                        Case "PFFCODSINDICATO",
                             "PFFCODTABSALARIAL",
                             "PFFDTVIGTABSAL",
                             "PFFNIVELSALARIAL",
                             "PFFCODCLASSE",
                             "PFFVALORSALARIO",
                             "PFFCODHORARIO",
                             "PFFNROREGISTRO",
                             "PFFNROCHAPEIRA",
                             "PFFPERAQUISITIVO",
                             "PFFDATAINICIOATS",
                             "PFFDTRESCISAO",
                             "PFFAVISOINDENIZADO",
                             "PFFDTAVISOPREVIO",
                             "PFFCAUSARESC",
                             "PFFCODMOTIVOSAIDA",
                             "PFFIDDIRIGSINDIC",
                             "PFFCODCARGOSINDIC",
                             "PFFIDINTEGRCIPA",
                             "PFFRAISCOMISSAO",
                             "PFFRAISTPVINCULO",
                             "PFFRAISTPADMISSAO",
                             "PFFRAISCAUSARESC",
                             "PFFRAISTPSALARIO",
                             "PFFRAISPARTCIPA",
                             "PFFFGTSTPADMISSAO",
                             "PFFFGTSCAUSARESC",
                             "PFFFGTSCODBANCO",
                             "PFFFGTSCONTAVINC",
                             "PFFFGTSDTOPCAO",
                             "PFFCAGEDTPADMISSAO",
                             "PFFCAGEDCAUSARESC",
                             "PFFRACACOR"
                            Reg(intSe).Valor = ""
                        Case Else
                            ' The reported span runs from Pos to Pos + Tam - 1, counted from the
                            ' first character of the line, header included.
                            If Trim(i) = "" And Reg(intSe).Obrig = True Then
                                FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " (Posição " & Pos & " até " & CStr(Pos + Reg(intSe).Tam - 1) & ") -> Campo obrigatório sem valor atribuído!")
                                IMP_fGravaRegistro = False
                                wOk = 0
                                wInter = 0
                            End If
                    End Select
                Else
                    ' Here mandatory means not null and not the empty quoted text "''". Blank
                    ' numbers, rejected dates and unknown types hold "" and therefore do not
                    ' trigger this test.
                    If (IsDBNull(Reg(intSe).Valor) Or Trim(Reg(intSe).Valor) = "''") And Reg(intSe).Obrig = True Then
                        FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " (Posição " & Pos & " até " & CStr(Pos + Reg(intSe).Tam - 1) & ") -> Campo obrigatório sem valor atribuído!")
                        IMP_fGravaRegistro = False
                        wOk = 0
                        wInter = 0
                    End If
                End If
            Else
                ' Same mandatory rule for every table other than PESSOA_FIS_FUNC.
                If (IsDBNull(Reg(intSe).Valor) Or Trim(Reg(intSe).Valor) = "''") And Reg(intSe).Obrig = True Then
                    FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " (Posição " & Pos & " até " & CStr(Pos + Reg(intSe).Tam - 1) & ") -> Campo obrigatório sem valor atribuído!")
                    IMP_fGravaRegistro = False
                    wOk = 0
                    wInter = 0
                End If
            End If

            ' Clears the key slots left by the previous field. Clearing stops at the first empty
            ' name, so the branches below always fill slots contiguously from 1.
            For iTp = 1 To 10
                If Chave.Campo(iTp) = "" Then
                    Exit For
                Else
                    Chave.Campo(iTp) = ""
                    Chave.Valor(iTp) = ""
                End If
            Next

            ' --------------------------------------
            ' Verifica Chave Estrangeira
            ' --------------------------------------
            If Not IsDBNull(Reg(intSe).Valor) AndAlso Trim(Reg(intSe).Valor) <> "" Then
                ' Only non-empty values are checked against their foreign table. A branch either
                ' runs its own lookup and leaves Chave.Campo(1) empty, or fills Chave for the
                ' shared fVerificaChave call at the end of the loop. A branch that sets wOk to 0
                ' skips that shared call.
                Select Case Reg(intSe).FK_Tab

                    ' No foreign table: Chave stays empty, so the shared check does nothing.
                    Case ""

                    Case "BANCO_AGENCIA"
                        'POSICAO
                        ' COLUNA
                        '	1	:	bcoCodBancoAgencia
                        If Mid(Reg(intSe).Valor, 2, Len6(Reg(intSe).Valor) - 2) <> "" Then
                            ' Cached check. wBco holds "S#code#" or "N#code#" for each code
                            ' already tried, for example "S#001#N#237#". For "'237'" the quotes
                            ' are stripped, "#237#" is found at position 8 and the character at 7
                            ' is N, so the code is reported missing without a query. An unseen
                            ' code is queried once and its answer appended; Chave.Campo(1) is then
                            ' cleared so the shared check does not query again.
                            wPosic = InStr(wBco, "#" & Mid(Reg(intSe).Valor, 2, Len6(Reg(intSe).Valor) - 2) & "#")
                            If wPosic <> 0 Then
                                ' A cached S needs nothing more, because Chave.Campo(1) is already
                                ' empty from the clearing above. The cache lives at module level,
                                ' so answers carry over to later records.
                                If Mid(wBco, wPosic - 1, 1) = "N" Then
                                    FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " " & Reg(intSe).Valor & " não cadastrado(a) (" & Reg(intSe).FK_Tab & ")")
                                    IMP_fGravaRegistro = False
                                    Chave.Campo(1) = ""
                                End If
                            Else
                                Chave.Campo(1) = "bcoCodBancoAgencia"
                                Chave.Valor(1) = Reg(intSe).Valor
                                If Not fVerificaChave(Reg(intSe).FK_Tab, Chave) Then
                                    wBco = wBco & "N#" & Mid(Reg(intSe).Valor, 2, Len6(Reg(intSe).Valor) - 2) & "#"
                                    FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " " & Reg(intSe).Valor & " não cadastrado(a) (" & Reg(intSe).FK_Tab & ")")
                                    IMP_fGravaRegistro = False
                                Else
                                    wBco = wBco & "S#" & Mid(Reg(intSe).Valor, 2, Len6(Reg(intSe).Valor) - 2) & "#"
                                End If
                                Chave.Campo(1) = ""
                            End If
                        End If

                    ' Key mode takes the company from P_EmpBenef and the benefit code from a fixed
                    ' Reg position that depends on the importing table: Reg(5) for BNF_HIST_INDIV,
                    ' Reg(4) for BNF_BENEF_ALTPROG and Reg(3) for BNF_OPCAO_PESSOA. These
                    ' positions must match each table's field order in the dictionary.
                    Case "BENEFICIO"
                        'POSICAO
                        ' COLUNA
                        '	1	:	bnfCodEmpresa
                        '   2   :   bnfCodBeneficio
                        If wGeraChave = 1 Then
                            Select Case pTab
                                Case "BNF_HIST_INDIV"
                                    Chave.Campo(1) = "bnfCodEmpresa"
                                    Chave.Valor(1) = "'" & P_EmpBenef & "'"
                                    Chave.Campo(2) = "bnfCodBeneficio"
                                    Chave.Valor(2) = Reg(5).Valor
                                Case "BNF_BENEF_ALTPROG"
                                    Chave.Campo(1) = "bnfCodEmpresa"
                                    Chave.Valor(1) = "'" & P_EmpBenef & "'"
                                    Chave.Campo(2) = "bnfCodBeneficio"
                                    Chave.Valor(2) = Reg(4).Valor
                                Case "BNF_OPCAO_PESSOA"
                                    Chave.Campo(1) = "bnfCodEmpresa"
                                    Chave.Valor(1) = "'" & P_EmpBenef & "'"
                                    Chave.Campo(2) = "bnfCodBeneficio"
                                    Chave.Valor(2) = Reg(3).Valor
                                ' An importing table with no rule gets only a log line. wOk 0
                                ' skips the lookup, and this message alone does not fail the
                                ' record.
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        Else
                            ' Without key mode the company and benefit are the record's own first
                            ' two fields, already quoted or formatted by the conversion above.
                            Select Case pTab
                                Case "BNF_BENEFICIO_PLANO",
                                     "BNF_PLANO_VALOR",
                                     "BNF_BENEFICIO_CARGO"
                                    Chave.Campo(1) = "bnfCodEmpresa"
                                    Chave.Valor(1) = Reg(1).Valor
                                    Chave.Campo(2) = "bnfCodBeneficio"
                                    Chave.Valor(2) = Reg(2).Valor
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        End If

                    ' Same scheme as BENEFICIO, with the plan code in the Reg position right after
                    ' the benefit code.
                    Case "BNF_BENEFICIO_PLANO"
                        'POSICAO
                        ' COLUNA
                        '	1	:	bnpCodEmpresa
                        '	2	:	bnpCodBeneficio
                        '   3   :   bnpCodPlano
                        If wGeraChave = 1 Then
                            Select Case pTab
                                Case "BNF_HIST_INDIV"
                                    Chave.Campo(1) = "bnpCodEmpresa"
                                    Chave.Valor(1) = "'" & P_EmpBenef & "'"
                                    Chave.Campo(2) = "bnpCodBeneficio"
                                    Chave.Valor(2) = Reg(5).Valor
                                    Chave.Campo(3) = "bnpCodPlano"
                                    Chave.Valor(3) = Reg(6).Valor
                                Case "BNF_BENEF_ALTPROG"
                                    Chave.Campo(1) = "bnpCodEmpresa"
                                    Chave.Valor(1) = "'" & P_EmpBenef & "'"
                                    Chave.Campo(2) = "bnpCodBeneficio"
                                    Chave.Valor(2) = Reg(4).Valor
                                    Chave.Campo(3) = "bnpCodPlano"
                                    Chave.Valor(3) = Reg(5).Valor
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        Else
                            ' Without key mode only BNF_PLANO_VALOR is checked, and it takes all
                            ' three key parts from Reg(1) to Reg(3).
                            Select Case pTab
                                Case "BNF_PLANO_VALOR"
                                    Chave.Campo(1) = "bnpCodEmpresa"
                                    Chave.Valor(1) = Reg(1).Valor
                                    Chave.Campo(2) = "bnpCodBeneficio"
                                    Chave.Valor(2) = Reg(2).Valor
                                    Chave.Campo(3) = "bnpCodPlano"
                                    Chave.Valor(3) = Reg(3).Valor
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        End If

                    ' Only key mode builds a key here. Without it Chave stays empty and wOk stays
                    ' -1, so no check runs and nothing is logged.
                    Case "BNF_PLANO_VALOR"
                        'POSICAO
                        ' COLUNA
                        '	1	:	bpvCodEmpresa
                        '	2	:	bpvCodBeneficio
                        '	3	:	bpvCodPlano
                        '	4	:	bpvNroFaixa
                        If wGeraChave = 1 Then
                            Select Case pTab
                                Case "BNF_BENEF_ALTPROG"
                                    Chave.Campo(1) = "bpvCodEmpresa"
                                    Chave.Valor(1) = "'" & P_EmpBenef & "'"
                                    Chave.Campo(2) = "bpvCodBeneficio"
                                    Chave.Valor(2) = Reg(4).Valor
                                    Chave.Campo(3) = "bpvCodPlano"
                                    Chave.Valor(3) = Reg(5).Valor
                                    Chave.Campo(4) = "bpvNroFaixa"
                                    Chave.Valor(4) = Reg(6).Valor
                                Case "BNF_OPCAO_PESSOA"
                                    Chave.Campo(1) = "bpvCodEmpresa"
                                    Chave.Valor(1) = "'" & P_EmpBenef & "'"
                                    Chave.Campo(2) = "bpvCodBeneficio"
                                    Chave.Valor(2) = Reg(3).Valor
                                    Chave.Campo(3) = "bpvCodPlano"
                                    Chave.Valor(3) = Reg(4).Valor
                                    Chave.Campo(4) = "bpvNroFaixa"
                                    Chave.Valor(4) = Reg(5).Valor
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        End If

                    ' Fixed-code tables are checked against the VetGeral entries. In each entry
                    ' the first 30 characters hold the table name padded with spaces, and the rest
                    ' is a "#code#" list. For example, an ESTCIVIL entry ending in "#1#2#3#"
                    ' accepts "'2'", because "#2#" is found searching from position 30.
                    Case "CAUSARES", "MOTVOSAI", "CARGOSIN", "TIPBENEF", "VINCRAIS", "TPADRAIS",
                    "RACAURES", "TPSLRAIS", "TPADFGTS", "FGCAURES", "TPADCAGE", "CAGEDRES",
                    "RACACOR", "ESTADO", "TIPOSAL", "CODRECEB", "MAOOBRA", "TIPCONTR",
                    "MOTCONTR", "CATEGTRA", "NACIONAL", "ESTCIVIL", "GRAUINST",
                    "SITUACAO", "ESPECIAL", "CDRETIR", "FATOR", "TIPVACIN", "AFAREMAG",
                    "HSTSALAR", "MOVCAGED", "MOVRAIS", "MOVREMAG", "CDACTRAB", "CDDOEOCP",
                    "GRAVIDAD", "LOCACID", "UNBENEF",
                    "AREA", "NIVELCUR", "ENCAMNTO", "MOTAFAST", "PROVIDEN", "GRUPAVAL",
                    "TPEQUIP", "HABILID"

                        ' Arquivos com código context fixo
                        For iVet = 1 To UBound6(VetGeral, 1)
                            ' The FK name is padded to 30 characters to compare with the entry's
                            ' name part. If no entry matches, nothing is checked and no message is
                            ' written.
                            If Left(Reg(intSe).FK_Tab & Space(30), 30) = Left(VetGeral(iVet), 30) Then
                                ' A missing code fails the record and also sets wInter to 0, which
                                ' blocks key assembly and the write. A found code sets wOk to 0 to
                                ' skip the shared check, and the loop goes on over the remaining
                                ' entries.
                                If InStr(30, VetGeral(iVet), "#" & Mid(Reg(intSe).Valor, 2, Len6(Reg(intSe).Valor) - 2) & "#") = 0 Then
                                    FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " " & Reg(intSe).Valor & " não cadastrado(a) (" & Reg(intSe).FK_Tab & ")")
                                    IMP_fGravaRegistro = False
                                    wOk = 0
                                    wInter = 0
                                    Exit For
                                Else
                                    wOk = 0
                                End If
                            End If
                        Next

                    ' The person-type part comes from the header. Outside key mode wAuxTipoPessoa
                    ' is empty, so the key value becomes "''". The sequence number is always
                    ' Reg(2).
                    Case "CAMPO_USUARIO_TIPOPESSOA"
                        Chave.Campo(1) = "cmpUsuNroSeql"
                        Chave.Valor(1) = Reg(2).Valor
                        Chave.Campo(2) = "cmpUsuTipoPessoa"
                        Chave.Valor(2) = "'" & wAuxTipoPessoa & "'"

                    Case "CARGO"
                        'POSICAO
                        ' COLUNA
                        '	1	:	crgCodEmpresa
                        ' 	2	:	crgCodCargo
                        If wGeraChave = 1 Then
                            Select Case pTab
                                Case "PESSOA_FIS_FUNC", "SAU_AVALIACAO", "FICHAFINANC_HEADER", "HIST_SALARIO", "REFERENCIA"
                                    ' Cargo answers are cached in wCrg under P_EmpCargo followed
                                    ' by the raw value, with no separator. For example, company
                                    ' 005 and cargo 12 are stored and searched as "#00512#".
                                    wPosic = InStr(wCrg, "#" & P_EmpCargo & Reg(intSe).Valor & "#")
                                    If wPosic <> 0 Then
                                        If Mid(wCrg, wPosic - 1, 1) = "N" Then
                                            FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " " & Reg(intSe).Valor & " não cadastrado(a) (" & Reg(intSe).FK_Tab & ")")
                                            IMP_fGravaRegistro = False
                                            Chave.Campo(1) = ""
                                        End If
                                    Else
                                        Chave.Campo(1) = "crgCodEmpresa"
                                        Chave.Valor(1) = "'" & P_EmpCargo & "'"
                                        Chave.Campo(2) = "crgCodCargo"
                                        Chave.Valor(2) = Reg(intSe).Valor
                                        ' A new cargo is queried once. The S or N answer is
                                        ' appended to wCrg, and Chave.Campo(1) is cleared
                                        ' afterwards so the shared check does not repeat the
                                        ' query.
                                        If Not fVerificaChave(Reg(intSe).FK_Tab, Chave) Then
                                            wCrg = wCrg & "N#" & P_EmpCargo & Reg(intSe).Valor & "#"
                                            FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " " & Reg(intSe).Valor & " não cadastrado(a) (" & Reg(intSe).FK_Tab & ")")
                                            IMP_fGravaRegistro = False
                                        Else
                                            wCrg = wCrg & "S#" & P_EmpCargo & Reg(intSe).Valor & "#"
                                        End If
                                        Chave.Campo(1) = ""
                                    End If
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        Else
                            Select Case pTab
                                ' Without key mode the cargo key comes from the record itself.
                                ' BNF_BENEFICIO_CARGO uses its own column names, with the company
                                ' in Reg(3) and the cargo in Reg(4).
                                Case "CARGO_DESCRICAO", "CARGO_ESPECIFICACAO", "CARGO_TABSAL", "CARGO_TABSAL_REF"
                                    Chave.Campo(1) = "crgCodEmpresa"
                                    Chave.Valor(1) = Reg(1).Valor
                                    Chave.Campo(2) = "crgCodCargo"
                                    Chave.Valor(2) = Reg(2).Valor
                                Case "BNF_BENEFICIO_CARGO"
                                    Chave.Campo(1) = "bcrCodEmpCargo"
                                    Chave.Valor(1) = Reg(3).Valor
                                    Chave.Campo(2) = "bcrCodCargo"
                                    Chave.Valor(2) = Reg(4).Valor
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        End If

                    ' Key-mode records only log that there is no rule; without key mode
                    ' TABSAL_REF_VIGENCIA is checked with its first two fields.
                    Case "CARGO_TABSAL_REF"
                        'POSICAO
                        ' COLUNA
                        '	1	:	trvCodEmpresa
                        ' 	2	:	trvCodTabelaRef
                        If wGeraChave = 1 Then
                            FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                            wOk = 0
                        Else
                            Select Case pTab
                                Case "TABSAL_REF_VIGENCIA"
                                    Chave.Campo(1) = "trvCodEmpresa"
                                    Chave.Valor(1) = Reg(1).Valor
                                    Chave.Campo(2) = "trvCodTabelaRef"
                                    Chave.Valor(2) = Reg(2).Valor
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        End If

                    ' The person code from the header is resolved into Reg(1) with an empty name.
                    ' -1 means no registration was found; the key is then left unchecked and the
                    ' message points to PESSOA_PESS.
                    Case "DEPENDENTE"
                        'POSICAO
                        ' COLUNA
                        '	1	:	depCodPessoa
                        ' 	2	:	depNroDepend
                        Reg(1).Valor = IMP_FGetCodPessoa(wCodEmp, If(P_InsNumMatr = 1, 0, wAuxPesCodPessoa), wCodPessoaEmp, wAuxTipoPessoa, wCodEntidade, "")

                        If Reg(1).Valor <> -1 Then
                            Chave.Campo(1) = "depCodPessoa"
                            Chave.Valor(1) = Reg(1).Valor
                            Chave.Campo(2) = "depNroDepend"
                            Chave.Valor(2) = Reg(2).Valor
                        Else
                            FilePrintLine6(ArqLog, NroReg & " - Registro não encontrado! Importe antes a tabela PESSOA_PESS")
                            wOk = 0
                        End If

                    ' Company-descriptor rule: the record's company, characters 2-4 of the quoted
                    ' Reg(1), must be "000" when the matching installation parameter is "000", and
                    ' must not be "000" otherwise. For example, with P_EmpCargo "005" a CARGO
                    ' record for "'000'" fails, and with P_EmpCargo "000" a record for "'005'"
                    ' fails. A failure sets wInter to 0. wOk is always 0 here, so no table lookup
                    ' runs.
                    Case "EMPRESA_DESCRITOR"
                        wOk = 0
                        wInter = -1
                        ' Each group of importing tables is compared with its own installation
                        ' parameter: benefits, cargo, cost centre, equipment, salary tables,
                        ' timetable, lotação, benefit provider, health and training.
                        Select Case pTab
                            Case "BENEFICIO", "BNF_BENEFICIO_CARGO", "BNF_BENEFICIO_PLANO", "BNF_PLANO_VALOR"
                                If P_EmpBenef <> "000" Then
                                    If Mid(Reg(1).Valor, 2, 3) = "000" Then
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpBenef & "'")
                                        wInter = 0
                                    End If
                                Else
                                    If Mid(Reg(1).Valor, 2, 3) = P_EmpBenef Then
                                    Else
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpBenef & "'")
                                        wInter = 0
                                    End If
                                End If

                            Case "CARGO", "CARGO_DESCRICAO", "CARGO_ESPECIFICACAO", "CARGO_TABSAL", "CARGO_TABSAL_REF"
                                If P_EmpCargo <> "000" Then
                                    If Mid(Reg(1).Valor, 2, 3) = "000" Then
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpCargo & "'")
                                        wInter = 0
                                    End If
                                Else
                                    If Mid(Reg(1).Valor, 2, 3) = P_EmpCargo Then
                                    Else
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpCargo & "'")
                                        wInter = 0
                                    End If
                                End If

                            Case "CENTRO_CUSTO"
                                If P_EmpCCusto <> "000" Then
                                    If Mid(Reg(1).Valor, 2, 3) = "000" Then
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpCCusto & "'")
                                        wInter = 0
                                    End If
                                Else
                                    If Mid(Reg(1).Valor, 2, 3) = P_EmpCCusto Then
                                    Else
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpCCusto & "'")
                                        wInter = 0
                                    End If
                                End If

                            Case "EQUIPAMENTO"
                                If P_EmpEquip <> "000" Then
                                    If Mid(Reg(1).Valor, 2, 3) = "000" Then
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpEquip & "'")
                                        wInter = 0
                                    End If
                                Else
                                    If Mid(Reg(1).Valor, 2, 3) = P_EmpEquip Then
                                    Else
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpEquip & "'")
                                        wInter = 0
                                    End If
                                End If

                            Case "GRATIF_VALOR", "GRATIFICACAO", "NIVEL_SALARIAL", "TABELA_SALARIAL",
                                 "TABELA_SALARIAL_REF", "TABSAL_CLASSE_REF", "TABSAL_REF_VIGENCIA", "TABSAL_VIGENCIA"
                                If P_EmpTabSalar <> "000" Then
                                    If Mid(Reg(1).Valor, 2, 3) = "000" Then
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpTabSalar & "'")
                                        wInter = 0
                                    End If
                                Else
                                    If Mid(Reg(1).Valor, 2, 3) = P_EmpTabSalar Then
                                    Else
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpTabSalar & "'")
                                        wInter = 0
                                    End If
                                End If

                            Case "HORARIO"
                                If P_EmpHorar <> "000" Then
                                    If Mid(Reg(1).Valor, 2, 3) = "000" Then
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpHorar & "'")
                                        wInter = 0
                                    End If
                                Else
                                    If Mid(Reg(1).Valor, 2, 3) = P_EmpHorar Then
                                    Else
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpHorar & "'")
                                        wInter = 0
                                    End If
                                End If

                            Case "LOTACAO"
                                If P_EmpLotac <> "000" Then
                                    If Mid(Reg(1).Valor, 2, 3) = "000" Then
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpLotac & "'")
                                        wInter = 0
                                    End If
                                Else
                                    If Mid(Reg(1).Valor, 2, 3) = P_EmpLotac Then
                                    Else
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpLotac & "'")
                                        wInter = 0
                                    End If
                                End If

                            Case "PRESTADOR_BENEFICIO"
                                If P_EmpPrest <> "000" Then
                                    If Mid(Reg(1).Valor, 2, 3) = "000" Then
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpPrest & "'")
                                        wInter = 0
                                    End If
                                Else
                                    If Mid(Reg(1).Valor, 2, 3) = P_EmpPrest Then
                                    Else
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpPrest & "'")
                                        wInter = 0
                                    End If
                                End If

                            Case "SAU_CAD_RISCO", "SAU_DOENCA", "SAU_MEDICO"
                                If P_EmpExMed <> "000" Then
                                    If Mid(Reg(1).Valor, 2, 3) = "000" Then
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpExMed & "'")
                                        wInter = 0
                                    End If
                                Else
                                    If Mid(Reg(1).Valor, 2, 3) = P_EmpExMed Then
                                    Else
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpExMed & "'")
                                        wInter = 0
                                    End If
                                End If

                            Case "TRN_CURSO", "TRN_CURSO_DISCIP", "TRN_CURSO_HABILIDADE", "TRN_CURSO_PREREQ",
                                 "TRN_CURSO_PROGRAMA", "TRN_DADO_INSTRUTOR", "TRN_DISC_INSTRUTOR", "TRN_DISCIPLINA",
                                 "TRN_INSTRUTOR", "TRN_RECURSO"
                                If P_EmpCurso <> "000" Then
                                    If Mid(Reg(1).Valor, 2, 3) = "000" Then
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpCurso & "'")
                                        wInter = 0
                                    End If
                                Else
                                    If Mid(Reg(1).Valor, 2, 3) = P_EmpCurso Then
                                    Else
                                        FilePrintLine6(ArqLog, NroReg & " - Código de Empresa " & Reg(1).Valor & " incompatível com parametro instalação -> '" & P_EmpCurso & "'")
                                        wInter = 0
                                    End If
                                End If

                            ' A table with no company rule fails outright through wInter, unlike
                            ' the "sem crítica" cases of the other foreign tables.
                            Case Else
                                FilePrintLine6(ArqLog, NroReg & " - Tabela " & pTab & " sem critica de chave estrangeira em EMPRESA_DESCRITOR")
                                wInter = 0
                        End Select

                    ' Only instructors whose Reg(4) is 0 are checked against EMPRESA, with the
                    ' company taken from Reg(5).
                    Case "EMPRESA"
                        Select Case pTab
                            Case "TRN_INSTRUTOR"
                                'POSICAO
                                ' COLUNA
                                '	1	:	empCodEmpresa
                                ' 	2   :   tidCodInstrutor
                                If Reg(4).Valor = 0 Then
                                    Chave.Campo(1) = "empCodEmpresa"
                                    Chave.Valor(1) = Reg(5).Valor
                                End If
                            Case Else
                                FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                wOk = 0
                        End Select
                    ' The equipment company parameter is used in both modes, and the equipment
                    ' code is always Reg(2).
                    Case "EQUIPAMENTO"
                        ' POSICAO
                        ' COLUNA
                        ' 1 : eqiCodEmpresa
                        ' 2 : eqiCodEquipamento
                        Chave.Campo(1) = "eqiCodEmpresa"
                        Chave.Valor(1) = "'" & P_EmpEquip & "'"
                        Chave.Campo(2) = "eqiCodEquipamento"
                        Chave.Valor(2) = Reg(2).Valor

                    ' The user-field structure is always checked by the sequence number in Reg(1).
                    Case "ESTRUT_CAMPO_USUARIO"
                        'POSICAO
                        ' COLUNA
                        '	1	:	ecuUsuNroSeql
                        Chave.Campo(1) = "ecuUsuNroSeql"
                        Chave.Valor(1) = Reg(1).Valor

                    ' The exam check runs only in key mode and only for SAU_AVALIACAO_QUISITOS.
                    Case "EXAME_MEDICO"
                        'POSICAO
                        ' COLUNA
                        '   1   :   exmCodEmpresa
                        '   2   :   exmCodExameMedico
                        If wGeraChave = 1 Then
                            Select Case pTab
                                Case "SAU_AVALIACAO_QUISITOS"
                                    Chave.Campo(1) = "exmCodEmpresa"
                                    Chave.Valor(1) = "'" & P_EmpExMed & "'"
                                    Chave.Campo(2) = "exmCodExameMedico"
                                    Chave.Valor(2) = Reg(2).Valor
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        Else
                            FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                            wOk = 0
                        End If

                    Case "FILIAL"
                        'POSICAO
                        ' COLUNA
                        '	1	:	filCodEmpresa
                        ' 	2	:	filNroFilial
                        If wGeraChave = 1 Then
                            Select Case pTab
                                Case "PESSOA_FIS_FUNC", "HIST_SALARIO", "FICHAFINANC_HEADER", "HIST_FERIAS_AQS", "HIST_LOTACAO", "HIST_MOVIMENTACAO"
                                    ' Branch answers are cached in wFil under the header company
                                    ' followed by the raw value, using the same S/N scheme as wBco
                                    ' and wCrg.
                                    wPosic = InStr(wFil, "#" & wCodEmp & Reg(intSe).Valor & "#")
                                    If wPosic <> 0 Then
                                        If Mid(wFil, wPosic - 1, 1) = "N" Then
                                            FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " " & Reg(intSe).Valor & " não cadastrado(a) (" & Reg(intSe).FK_Tab & ")")
                                            IMP_fGravaRegistro = False
                                            Chave.Campo(1) = ""
                                        End If
                                    Else
                                        Chave.Campo(1) = "filCodEmpresa"
                                        Chave.Valor(1) = "'" & wCodEmp & "'"
                                        Chave.Campo(2) = "filNroFilial"
                                        Chave.Valor(2) = Reg(intSe).Valor
                                        If Not fVerificaChave(Reg(intSe).FK_Tab, Chave) Then
                                            wFil = wFil & "N#" & wCodEmp & Reg(intSe).Valor & "#"
                                            FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " " & Reg(intSe).Valor & " não cadastrado(a) (" & Reg(intSe).FK_Tab & ")")
                                            IMP_fGravaRegistro = False
                                        Else
                                            wFil = wFil & "S#" & wCodEmp & Reg(intSe).Valor & "#"
                                        End If
                                        Chave.Campo(1) = ""
                                    End If
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        Else
                            Select Case pTab
                                ' Without key mode a branch value of 0 in these tables is not
                                ' checked; any other value is looked up with the record's company
                                ' in Reg(1).
                                Case "SAU_MEDICO_EXAM", "SAU_MEDICO_RESP", "TRN_INSTRUTOR"
                                    If Reg(intSe).Valor <> 0 Then
                                        Chave.Campo(1) = "filCodEmpresa"
                                        Chave.Valor(1) = Reg(1).Valor
                                        Chave.Campo(2) = "filNroFilial"
                                        Chave.Valor(2) = Reg(intSe).Valor
                                    End If
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        End If

                    ' Same cache scheme with wGrp and the header company. Without key mode only a
                    ' log line is written.
                    Case "GPRS"
                        'POSICAO
                        ' COLUNA
                        '	1	:	grpCodEmpresa
                        ' 	2	:	grpCodGRPS
                        If wGeraChave = 1 Then
                            Select Case pTab
                                Case "PESSOA_FUNC", "FICHAFINANC_HEADER"
                                    wPosic = InStr(wGrp, "#" & wCodEmp & Reg(intSe).Valor & "#")
                                    If wPosic <> 0 Then
                                        If Mid(wGrp, wPosic - 1, 1) = "N" Then
                                            FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " " & Reg(intSe).Valor & " não cadastrado(a) (" & Reg(intSe).FK_Tab & ")")
                                            IMP_fGravaRegistro = False
                                            Chave.Campo(1) = ""
                                        End If
                                    Else
                                        Chave.Campo(1) = "grpCodEmpresa"
                                        Chave.Valor(1) = "'" & wCodEmp & "'"
                                        Chave.Campo(2) = "grpCodGRPS"
                                        Chave.Valor(2) = Reg(intSe).Valor
                                        If Not fVerificaChave(Reg(intSe).FK_Tab, Chave) Then
                                            wGrp = wGrp & "N#" & wCodEmp & Reg(intSe).Valor & "#"
                                            FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " " & Reg(intSe).Valor & " não cadastrado(a) (" & Reg(intSe).FK_Tab & ")")
                                            IMP_fGravaRegistro = False
                                        Else
                                            wGrp = wGrp & "S#" & wCodEmp & Reg(intSe).Valor & "#"
                                        End If
                                        Chave.Campo(1) = ""
                                    End If
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        Else
                            FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                            wOk = 0
                        End If

                    ' The validity date is rebuilt from characters 2-11 of the quoted date value
                    ' and formatted for the database type before the lookup.
                    Case "GRATIFICACAO"
                        'POSICAO
                        ' COLUNA
                        '	1	:	gtfCodEmpresa    		Reg(1).Valor
                        ' 	2	:	gtfCodTabela       		Reg(2).Valor
                        '	3	:	gtfDataVigencia         Reg(4).Valor
                        If wGeraChave = 1 Then
                            Select Case pTab
                                Case "GRATIF_HISTORICO"
                                    Chave.Campo(1) = "gtfCodEmpresa"
                                    Chave.Valor(1) = "'" & P_EmpTabSalar & "'"
                                    Chave.Campo(2) = "gtfCodTabela"
                                    Chave.Valor(2) = Reg(3).Valor
                                    Chave.Campo(3) = "gtfDataVigencia"
                                    ' GRATIF_HISTORICO takes the table code from Reg(3) and the
                                    ' date from Reg(4).
                                    Chave.Valor(3) = oLib.CR_FormatData(Mid(Reg(4).Valor, 2, 10), HDIC.BDTipo)
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        Else
                            Select Case pTab
                                Case "GRATIF_VALOR"
                                    Chave.Campo(1) = "gtfCodEmpresa"
                                    Chave.Valor(1) = Reg(1).Valor
                                    Chave.Campo(2) = "gtfCodTabela"
                                    Chave.Valor(2) = Reg(2).Valor
                                    Chave.Campo(3) = "gtfDataVigencia"
                                    Chave.Valor(3) = oLib.CR_FormatData(Mid(Reg(3).Valor, 2, 10), HDIC.BDTipo)
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        End If


                    ' Only key mode checks this table, and GRATIF_HISTORICO and GRATIF_PESSOA read
                    ' the table code and date from different positions.
                    Case "GRATIF_VALOR"
                        'POSICAO
                        ' COLUNA
                        '	1	:	gvlCodEmpresa
                        ' 	2	:	gvlCodTabela
                        '	3	:	gvlDataVigencia
                        If wGeraChave = 1 Then
                            Select Case pTab
                                Case "GRATIF_HISTORICO"
                                    Chave.Campo(1) = "gvlCodEmpresa"
                                    Chave.Valor(1) = "'" & P_EmpTabSalar & "'"
                                    Chave.Campo(2) = "gvlCodTabela"
                                    Chave.Valor(2) = Reg(3).Valor
                                    Chave.Campo(3) = "gvlDataVigencia"
                                    Chave.Valor(3) = oLib.CR_FormatData(Mid(Reg(4).Valor, 2, 10), HDIC.BDTipo)

                                Case "GRATIF_PESSOA"
                                    Chave.Campo(1) = "gvlCodEmpresa"
                                    Chave.Valor(1) = "'" & P_EmpTabSalar & "'"
                                    Chave.Campo(2) = "gvlCodTabela"
                                    Chave.Valor(2) = Reg(2).Valor
                                    Chave.Campo(3) = "gvlDataVigencia"
                                    Chave.Valor(3) = oLib.CR_FormatData(Mid(Reg(3).Valor, 2, 10), HDIC.BDTipo)

                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        Else
                            FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                            wOk = 0
                        End If

                    ' Factor and grade are always Reg(2) and Reg(3), whichever table imports them.
                    Case "GRAU_FATOR"
                        'POSICAO
                        ' COLUNA
                        '	1	:	grfCodFator
                        ' 	2	:	grfNroGrau
                        Chave.Campo(1) = "grfCodFator"
                        Chave.Valor(1) = Reg(2).Valor
                        Chave.Campo(2) = "grfNroGrau"
                        Chave.Valor(2) = Reg(3).Valor

                    ' The timetable cache wHor is keyed by P_EmpHorar followed by the raw value.
                    Case "HORARIO"
                        'POSICAO
                        ' COLUNA
                        '	1	:	horCodEmpresa
                        ' 	2	:	horCodHorario
                        If wGeraChave = 1 Then
                            Select Case pTab
                                Case "PESSOA_FIS_FUNC", "FICHAFINANC_HEADER"
                                    wPosic = InStr(wHor, "#" & P_EmpHorar & Reg(intSe).Valor & "#")
                                    If wPosic <> 0 Then
                                        If Mid(wHor, wPosic - 1, 1) = "N" Then
                                            FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " " & Reg(intSe).Valor & " não cadastrado(a) (" & Reg(intSe).FK_Tab & ")")
                                            IMP_fGravaRegistro = False
                                            Chave.Campo(1) = ""
                                        End If
                                    Else
                                        Chave.Campo(1) = "horCodEmpresa"
                                        Chave.Valor(1) = "'" & P_EmpHorar & "'"
                                        Chave.Campo(2) = "horCodHorario"
                                        Chave.Valor(2) = Reg(intSe).Valor
                                        If Not fVerificaChave(Reg(intSe).FK_Tab, Chave) Then
                                            wHor = wHor & "N#" & P_EmpHorar & Reg(intSe).Valor & "#"
                                            FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " " & Reg(intSe).Valor & " não cadastrado(a) (" & Reg(intSe).FK_Tab & ")")
                                            IMP_fGravaRegistro = False
                                        Else
                                            wHor = wHor & "S#" & P_EmpHorar & Reg(intSe).Valor & "#"
                                        End If
                                        Chave.Campo(1) = ""
                                    End If
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        Else
                            FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                            wOk = 0
                        End If

                    ' Checked only when the text between the quotes is not empty, so "''" skips
                    ' the lookup. LINHA, TIPO_AFASTAMENTO and TIPO_DEPEND follow the same rule.
                    Case "INDIC_ECONOMICO"
                        'POSICAO
                        ' COLUNA
                        '	1	:	iecCodIndicEconomico
                        If Mid(Reg(intSe).Valor, 2, Len6(Reg(intSe).Valor) - 2) <> "" Then
                            Chave.Campo(1) = "iecCodIndicEconomico"
                            Chave.Valor(1) = Reg(intSe).Valor
                        End If

                    Case "LINHA"
                        'POSICAO
                        ' COLUNA
                        '	1	:	linCodLinha
                        If Mid(Reg(intSe).Valor, 2, Len6(Reg(intSe).Valor) - 2) <> "" Then
                            Chave.Campo(1) = "linCodLinha"
                            Chave.Valor(1) = Reg(intSe).Valor
                        End If

                    Case "LOTACAO"
                        'POSICAO
                        ' COLUNA
                        '	1	:	lotCodEmpresa
                        ' 	2	:	lotCodLotacao

                        If wGeraChave = 1 Then
                            Select Case pTab
                                Case "PESSOA_FUNC", "HIST_LOTACAO", "FICHAFINANC_HEADER", "HIST_ACIDTRAB_DOENCA_OCUP"
                                    ' The lotação cache strips the quotes before storing. For
                                    ' example, P_EmpLotac "005" and the value "'A1'" give the
                                    ' cache entry "#005A1#".
                                    wPosic = InStr(wLot, "#" & P_EmpLotac & Mid(Reg(intSe).Valor, 2, Len6(Reg(intSe).Valor) - 2) & "#")
                                    If wPosic <> 0 Then
                                        If Mid(wLot, wPosic - 1, 1) = "N" Then
                                            FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " " & Reg(intSe).Valor & " não cadastrado(a) (" & Reg(intSe).FK_Tab & ")")
                                            IMP_fGravaRegistro = False
                                            Chave.Campo(1) = ""
                                        End If
                                    Else
                                        Chave.Campo(1) = "lotCodEmpresa"
                                        Chave.Valor(1) = "'" & P_EmpLotac & "'"
                                        Chave.Campo(2) = "lotCodLotacao"
                                        Chave.Valor(2) = Reg(intSe).Valor
                                        If Not fVerificaChave(Reg(intSe).FK_Tab, Chave) Then
                                            wLot = wLot & "N#" & P_EmpLotac & Mid(Reg(intSe).Valor, 2, Len6(Reg(intSe).Valor) - 2) & "#"
                                            FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " " & Reg(intSe).Valor & " não cadastrado(a) (" & Reg(intSe).FK_Tab & ")")
                                            IMP_fGravaRegistro = False
                                        Else
                                            wLot = wLot & "S#" & P_EmpLotac & Mid(Reg(intSe).Valor, 2, Len6(Reg(intSe).Valor) - 2) & "#"
                                        End If
                                        Chave.Campo(1) = ""
                                    End If
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        Else
                            FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                            wOk = 0
                        End If

                    Case "NIVEL_SALARIAL"
                        'POSICAO
                        ' COLUNA
                        '	1	:	nvsCodEmpresa
                        ' 	2	:	nvsCodTabela
                        '	3	:	nvsDataInicVigencia
                        '	4	:	nvsNroNivel
                        '	5	:	nvsCodClasse
                        If wGeraChave = 1 Then
                            Select Case pTab
                                Case "PESSOA_FIS_FUNC"
                                    ' An empty quoted table code in Reg(4) means no salary level
                                    ' was given, so nothing is looked up.
                                    If Reg(4).Valor = "''" Then
                                        Exit Select
                                    End If
                                    ' A null or unparsable date in Reg(5) is logged as not
                                    ' informed and skips the lookup, but it does not fail the
                                    ' record by itself.
                                    If Not IsDBNull(Reg(5).Valor) Then
                                        If IsDate6(Mid(Reg(5).Valor, 2, 10)) = True Then
                                            Chave.Campo(1) = "nvsCodEmpresa"
                                            Chave.Valor(1) = "'" & P_EmpTabSalar & "'"
                                            Chave.Campo(2) = "nvsCodTabela"
                                            Chave.Valor(2) = Reg(4).Valor
                                            Chave.Campo(3) = "nvsDataInicVigencia"
                                            Chave.Valor(3) = oLib.CR_FormatData(Mid(Reg(5).Valor, 2, 10), HDIC.BDTipo)
                                            Chave.Campo(4) = "nvsNroNivel"
                                            Chave.Valor(4) = Reg(6).Valor
                                            Chave.Campo(5) = "nvsCodClasse"
                                            Chave.Valor(5) = Reg(7).Valor
                                        Else
                                            FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " (Posição " & Pos & " até " & CStr(Pos + Reg(intSe).Tam - 1) & ") Não informada")
                                            wOk = 0
                                        End If
                                    Else
                                        FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " (Posição " & Pos & " até " & CStr(Pos + Reg(intSe).Tam - 1) & ") Não informada")
                                        wOk = 0
                                    End If
                                ' FICHAFINANC_HEADER takes the table, date, level and class from
                                ' Reg(16), Reg(17), Reg(25) and Reg(15).
                                Case "FICHAFINANC_HEADER"
                                    Chave.Campo(1) = "nvsCodEmpresa"
                                    Chave.Valor(1) = "'" & P_EmpTabSalar & "'"
                                    Chave.Campo(2) = "nvsCodTabela"
                                    Chave.Valor(2) = Reg(16).Valor
                                    Chave.Campo(3) = "nvsDataInicVigencia"
                                    Chave.Valor(3) = oLib.CR_FormatData(Mid(Reg(17).Valor, 2, 10), HDIC.BDTipo)
                                    Chave.Campo(4) = "nvsNroNivel"
                                    Chave.Valor(4) = Reg(25).Valor
                                    Chave.Campo(5) = "nvsCodClasse"
                                    Chave.Valor(5) = Reg(15).Valor
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        Else
                            Select Case pTab
                                Case "CARGO_TABSAL"
                                    ' Without key mode only CARGO_TABSAL is checked, with four key
                                    ' parts and no level number.
                                    If IsDate6(Mid(Reg(4).Valor, 2, 10)) = True Then
                                        Chave.Campo(1) = "nvsCodEmpresa"
                                        Chave.Valor(1) = Reg(1).Valor
                                        Chave.Campo(2) = "nvsCodTabela"
                                        Chave.Valor(2) = Reg(3).Valor
                                        Chave.Campo(3) = "nvsDataInicVigencia"
                                        Chave.Valor(3) = oLib.CR_FormatData(Mid(Reg(4).Valor, 2, 10), HDIC.BDTipo)
                                        Chave.Campo(4) = "nvsCodClasse"
                                        Chave.Valor(4) = Reg(5).Valor
                                    Else
                                        FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " (Posição " & Pos & " até " & CStr(Pos + Reg(intSe).Tam - 1) & ") Não informada")
                                        wOk = 0
                                    End If
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        End If

                    ' In key mode the provider is only logged; without it BENEFICIO and LINHA read
                    ' the provider code from Reg(4) and Reg(3).
                    Case "PRESTADOR_BENEFICIO"
                        'POSICAO
                        ' COLUNA
                        '	1	:	prsCodEmpresa
                        ' 	2	:	prsCodPrestador
                        If wGeraChave = 1 Then
                            FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                            wOk = 0

                        Else
                            Select Case pTab
                                Case "BENEFICIO"
                                    Chave.Campo(1) = "prsCodEmpresa"
                                    Chave.Valor(1) = Reg(1).Valor
                                    Chave.Campo(2) = "prsCodPrestador"
                                    Chave.Valor(2) = Reg(4).Valor
                                Case "LINHA"
                                    Chave.Campo(1) = "prsCodEmpresa"
                                    Chave.Valor(1) = Reg(1).Valor
                                    Chave.Campo(2) = "prsCodPrestador"
                                    Chave.Valor(2) = Reg(3).Valor
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        End If


                    ' Key mode takes the company from P_EmpTpFolha and the rubric from Reg(8);
                    ' BENEF_EXT_DETALHE uses its own Reg(1) and Reg(7).
                    Case "RUBRICA"
                        'POSICAO
                        ' COLUNA
                        '	1	:	rubCodEmpresa
                        ' 	2	:	rubCodigoRubrica

                        If wGeraChave = 1 Then
                            Select Case pTab
                                Case "FICHAFINANC_DETALHE"
                                    Chave.Campo(1) = "rubCodEmpresa"
                                    Chave.Valor(1) = "'" & P_EmpTpFolha & "'"
                                    Chave.Campo(2) = "rubCodigoRubrica"
                                    Chave.Valor(2) = Reg(8).Valor
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        Else
                            Select Case pTab
                                Case "BENEF_EXT_DETALHE"
                                    Chave.Campo(1) = "rubCodEmpresa"
                                    Chave.Valor(1) = Reg(1).Valor
                                    Chave.Campo(2) = "rubCodigoRubrica"
                                    Chave.Valor(2) = Reg(7).Valor
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        End If


                    Case "SAU_DOENCA"
                        'POSICAO
                        ' COLUNA
                        '	1	:	sdcCodEmpresa
                        ' 	2	:	sdcCodDoenca
                        If wGeraChave = 1 Then
                            Select Case pTab
                                Case "SAU_DOENCA_PESSOA"
                                    Chave.Campo(1) = "sdcCodEmpresa"
                                    Chave.Valor(1) = "'" & P_EmpExMed & "'"
                                    Chave.Campo(2) = "sdcCodDoenca"
                                    Chave.Valor(2) = Reg(2).Valor
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        Else
                            FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                            wOk = 0
                        End If

                    ' The company here is the header company, not an installation parameter.
                    Case "SAU_LOTACAO_CARGO"
                        'POSICAO
                        ' COLUNA
                        '	1	:	slcCodEmpresa
                        ' 	2	:	slcCodFuncao
                        If wGeraChave = 1 Then
                            Select Case pTab
                                Case "SAU_AVALIACAO"
                                    Chave.Campo(1) = "slcCodEmpresa"
                                    Chave.Valor(1) = "'" & wCodEmp & "'"
                                    Chave.Campo(2) = "slcCodFuncao"
                                    Chave.Valor(2) = Reg(7).Valor
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        Else
                            FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                            wOk = 0
                        End If

                    ' Doctor and question-type checks run in both modes with fixed positions.
                    Case "SAU_MEDICO"
                        'POSICAO
                        ' COLUNA
                        '	1	:	smdCodEmpresa
                        ' 	2	:	smdCodMedico
                        Chave.Campo(1) = "smdCodEmpresa"
                        Chave.Valor(1) = Reg(1).Valor
                        Chave.Campo(2) = "smdCodMedico"
                        Chave.Valor(2) = Reg(3).Valor

                    Case "SAU_TPQUESTAO"
                        'POSICAO
                        ' COLUNA
                        '	1	:	stqTipoQuestao
                        Chave.Campo(1) = "stqTipoQuestao"
                        Chave.Valor(1) = Reg(1).Valor

                    Case "SINDICATO"
                        'POSICAO
                        ' COLUNA
                        '	1	:	sinCodSindicato
                        wPosic = InStr(wSin, "#" & Mid(Reg(intSe).Valor, 2, Len6(Reg(intSe).Valor) - 2) & "#")
                        If wPosic <> 0 Then
                            If Mid(wSin, wPosic - 1, 1) = "N" Then
                                FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " " & Reg(intSe).Valor & " não cadastrado(a) (" & Reg(intSe).FK_Tab & ")")
                                IMP_fGravaRegistro = False
                                Chave.Campo(1) = ""
                            End If
                        Else
                            Chave.Campo(1) = "sinCodSindicato"
                            Chave.Valor(1) = Reg(intSe).Valor
                            If Not fVerificaChave(Reg(intSe).FK_Tab, Chave) Then
                                wSin = wSin & "N#" & Mid(Reg(intSe).Valor, 2, Len6(Reg(intSe).Valor) - 2) & "#"
                                FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " " & Reg(intSe).Valor & " não cadastrado(a) (" & Reg(intSe).FK_Tab & ")")
                                IMP_fGravaRegistro = False
                            Else
                                wSin = wSin & "S#" & Mid(Reg(intSe).Valor, 2, Len6(Reg(intSe).Valor) - 2) & "#"
                            End If
                            Chave.Campo(1) = ""
                        End If

                    Case "TABELA_SALARIAL"
                        'POSICAO
                        ' COLUNA
                        '	1	:	tbsCodEmpresa
                        ' 	2	:	tbsCodTabela
                        If wGeraChave = 1 Then
                            Select Case pTab
                                Case "PESSOA_FIS_FUNC"
                                    ' An empty Reg(4) means no salary table was given, so nothing
                                    ' is looked up.
                                    If Reg(4).Valor = "" Then
                                        Exit Select
                                    End If
                                    Chave.Campo(1) = "tbsCodEmpresa"
                                    Chave.Valor(1) = "'" & P_EmpTabSalar & "'"
                                    Chave.Campo(2) = "tbsCodTabela"
                                    Chave.Valor(2) = Reg(4).Valor
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select

                        Else
                            Select Case pTab
                                Case "TABSAL_VIGENCIA"
                                    Chave.Campo(1) = "tbsCodEmpresa"
                                    Chave.Valor(1) = Reg(1).Valor
                                    Chave.Campo(2) = "tbsCodTabela"
                                    Chave.Valor(2) = Reg(2).Valor
                                Case "CARGO_TABSAL"
                                    Chave.Campo(1) = "tbsCodEmpresa"
                                    Chave.Valor(1) = Reg(1).Valor
                                    Chave.Campo(2) = "tbsCodTabela"
                                    Chave.Valor(2) = Reg(3).Valor
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        End If

                    ' Both importing tables are checked against trv column names, with the
                    ' reference table code in Reg(2) or Reg(3).
                    Case "TABELA_SALARIAL_REF"
                        'POSICAO
                        ' COLUNA
                        '	1	:	tbrCodEmpresa
                        ' 	2	:	tbrCodTabelaRef
                        If wGeraChave = 1 Then
                            FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                            wOk = 0
                        Else
                            Select Case pTab
                                Case "TABSAL_REF_VIGENCIA"
                                    Chave.Campo(1) = "trvCodEmpresa"
                                    Chave.Valor(1) = Reg(1).Valor
                                    Chave.Campo(2) = "trvCodTabelaRef"
                                    Chave.Valor(2) = Reg(2).Valor
                                Case "CARGO_TABSAL_REF"
                                    Chave.Campo(1) = "trvCodEmpresa"
                                    Chave.Valor(1) = Reg(1).Valor
                                    Chave.Campo(2) = "trvCodTabelaRef"
                                    Chave.Valor(2) = Reg(3).Valor
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        End If


                    Case "TABSAL_VIGENCIA"
                        'POSICAO
                        ' COLUNA
                        '	1	:	tbvCodEmpresa
                        ' 	2	:	tbvCodTabela
                        '	3	:	tbvDataVigencia
                        If wGeraChave = 1 Then
                            ' This test runs before pTab is examined, so in key mode any importing
                            ' table with an empty Reg(4) skips the check.
                            If Reg(4).Valor = "" Then
                                Exit Select
                            End If
                            Select Case pTab
                                Case "PESSOA_FIS_FUNC"
                                    If IsDate6(Mid(Reg(5).Valor, 2, 10)) = True Then
                                        Chave.Campo(1) = "tbvCodEmpresa"
                                        Chave.Valor(1) = "'" & P_EmpTabSalar & "'"
                                        Chave.Campo(2) = "tbvCodTabela"
                                        Chave.Valor(2) = Reg(4).Valor
                                        Chave.Campo(3) = "tbvDataVigencia"
                                        Chave.Valor(3) = oLib.CR_FormatData(Mid(Reg(5).Valor, 2, 10), HDIC.BDTipo)
                                    Else
                                        FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " (Posição " & Pos & " até " & CStr(Pos + Reg(intSe).Tam - 1) & ") Não informada")
                                        wOk = 0
                                    End If
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        Else
                            Select Case pTab
                                Case "NIVEL_SALARIAL"
                                    If IsDate6(Mid(Reg(3).Valor, 2, 10)) = True Then
                                        Chave.Campo(1) = "tbvCodEmpresa"
                                        Chave.Valor(1) = Reg(1).Valor
                                        Chave.Campo(2) = "tbvCodTabela"
                                        Chave.Valor(2) = Reg(2).Valor
                                        Chave.Campo(3) = "tbvDataVigencia"
                                        Chave.Valor(3) = oLib.CR_FormatData(Mid(Reg(3).Valor, 2, 10), HDIC.BDTipo)
                                    Else
                                        FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " (Posição " & Pos & " até " & CStr(Pos + Reg(intSe).Tam - 1) & ") Não informada")
                                        wOk = 0
                                    End If
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        End If


                    ' Checked in both modes, with the date in Reg(4) and the class in Reg(5). An
                    ' unparsable date is logged only.
                    Case "TABSAL_CLASSE_REF"
                        'POSICAO
                        ' COLUNA
                        '	1	:	nvrCodEmpresa
                        ' 	2	:	nvrCodTabelaRef
                        '	3	:	nvrDataVigencia
                        '	4	:	nvrClasse
                        If IsDate6(Mid(Reg(4).Valor, 2, 10)) = True Then
                            Chave.Campo(1) = "nvrCodEmpresa"
                            Chave.Valor(1) = Reg(1).Valor
                            Chave.Campo(2) = "nvrCodTabelaRef"
                            Chave.Valor(2) = Reg(3).Valor
                            Chave.Campo(3) = "nvrDataVigencia"
                            Chave.Valor(3) = oLib.CR_FormatData(Mid(Reg(4).Valor, 2, 10), HDIC.BDTipo)
                            Chave.Campo(4) = "nvrClasse"
                            Chave.Valor(4) = Reg(5).Valor
                        Else
                            FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " (Posição " & Pos & " até " & CStr(Pos + Reg(intSe).Tam - 1) & ") Não informada")
                            wOk = 0
                        End If


                    Case "TABSAL_REF_VIGENCIA"
                        'POSICAO
                        ' COLUNA
                        '	1	:	tbvCodEmpresa
                        ' 	2	:	tbvCodTabelaRef
                        '	3	:	tbvDataVigencia
                        If wGeraChave = 1 Then
                            ' Key mode reads the table code from Reg(4) and the date from Reg(5),
                            ' the same positions used for TABSAL_VIGENCIA.
                            If Reg(4).Valor = "" Then
                                Exit Select
                            End If
                            If IsDate6(Mid(Reg(5).Valor, 2, 10)) = True Then
                                Chave.Campo(1) = "tbvCodEmpresa"
                                Chave.Valor(1) = "'" & P_EmpTabSalar & "'"
                                Chave.Campo(2) = "tbvCodTabela"
                                Chave.Valor(2) = Reg(4).Valor
                                Chave.Campo(3) = "tbvDataVigencia"
                                Chave.Valor(3) = oLib.CR_FormatData(Mid(Reg(5).Valor, 2, 10), HDIC.BDTipo)
                            Else
                                FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " (Posição " & Pos & " até " & CStr(Pos + Reg(intSe).Tam - 1) & ") Não informada")
                                wOk = 0
                            End If
                        Else
                            ' Without key mode only TABSAL_CLASSE_REF is checked, with its date in
                            ' Reg(3).
                            Select Case pTab
                                Case "TABSAL_CLASSE_REF"
                                    If IsDate6(Mid(Reg(3).Valor, 2, 10)) = True Then
                                        Chave.Campo(1) = "trvCodEmpresa"
                                        Chave.Valor(1) = Reg(1).Valor
                                        Chave.Campo(2) = "trvCodTabelaRef"
                                        Chave.Valor(2) = Reg(2).Valor
                                        Chave.Campo(3) = "trvDataVigencia"
                                        Chave.Valor(3) = oLib.CR_FormatData(Mid(Reg(3).Valor, 2, 10), HDIC.BDTipo)
                                    Else
                                        FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " (Posição " & Pos & " até " & CStr(Pos + Reg(intSe).Tam - 1) & ") Não informada")
                                        wOk = 0
                                    End If
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select
                        End If


                    ' Empty codes are skipped, so an absence or dependant type is optional.
                    Case "TIPO_AFASTAMENTO"
                        'POSICAO
                        ' COLUNA
                        '	1	:	tafTipoAfastamento
                        '	2	:	tafDescricao
                        '	3	:	tafAbono
                        If Mid(Reg(intSe).Valor, 2, Len6(Reg(intSe).Valor) - 2) <> "" Then
                            Chave.Campo(1) = "tafTipoAfastamento"
                            Chave.Valor(1) = Reg(intSe).Valor
                        End If

                    Case "TIPO_DEPEND"
                        'POSICAO
                        ' COLUNA
                        '	1	:	tdpTipoDepend
                        '	2	:	tdpDescricao
                        '	3	:	tdpBenefNecessitaInfo
                        If Mid(Reg(intSe).Valor, 2, Len6(Reg(intSe).Valor) - 2) <> "" Then
                            Chave.Campo(1) = "tdpTipoDepend"
                            Chave.Valor(1) = Reg(intSe).Valor
                        End If

                    ' Key mode checks every importing table against tflCodFolha in Reg(2); without
                    ' key mode only PARAMCALC is checked.
                    Case "TIPOFOLHA"
                        'POSICAO
                        ' COLUNA
                        '	1	:	tflCodEmpresa
                        ' 	2	:	tflCodFolha
                        If wGeraChave = 1 Then
                            Chave.Campo(1) = "tflCodEmpresa"
                            Chave.Valor(1) = "'" & P_EmpTpFolha & "'"
                            Chave.Campo(2) = "tflCodFolha"
                            Chave.Valor(2) = Reg(2).Valor
                        Else
                            Select Case pTab
                                Case "PARAMCALC"
                                    Chave.Campo(1) = "tflCodEmpresa"
                                    Chave.Valor(1) = "'" & P_EmpTpFolha & "'"
                                    Chave.Campo(2) = "tflCodFolha"
                                    Chave.Valor(2) = Reg(2).Valor
                                Case Else
                                    FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                    wOk = 0
                            End Select

                        End If

                    ' Person type, editor and concept checks fill only slot 1 and rely on the
                    ' shared check at the end of the loop.
                    Case "TIPO_PESSOA"
                        'POSICAO
                        ' COLUNA
                        '	1	:	tppCodTipoPessoa
                        Chave.Campo(1) = "tppCodTipoPessoa"
                        Chave.Valor(1) = Reg(intSe).Valor

                    Case "TRN_BIB_EDITOR"
                        'POSICAO
                        ' COLUNA
                        '	1	:	edtCodEditor
                        Chave.Campo(1) = "edtCodEditor"
                        Chave.Valor(1) = Reg(intSe).Valor

                    Case "TRN_CONCEITO"
                        'POSICAO
                        ' COLUNA
                        '	1	:	conCodConceito
                        Chave.Campo(1) = "conCodConceito"
                        Chave.Valor(1) = Reg(intSe).Valor

                    ' Course, discipline and instructor checks read the company and code from the
                    ' record's first fields in either mode.
                    Case "TRN_CURSO"
                        'POSICAO
                        ' COLUNA
                        '	1	:	crsCodEmpresa
                        ' 	2	:	crsCodCurso
                        Select Case pTab
                            Case "TRN_CURSO_DISCIP", "TRN_CURSO_HABILIDADE", "TRN_CURSO_PREREQ", "TRN_CURSO_PROGRAMA"
                                Chave.Campo(1) = "crsCodEmpresa"
                                Chave.Valor(1) = Reg(1).Valor
                                Chave.Campo(2) = "crsCodCurso"
                                Chave.Valor(2) = Reg(2).Valor
                            Case Else
                                FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                wOk = 0
                        End Select

                    Case "TRN_DISCIPLINA"
                        'POSICAO
                        ' COLUNA
                        '	1	:	dcpCodEmpresa
                        ' 	2	:	dcpCodDisciplina
                        Select Case pTab
                            Case "TRN_CURSO_DISCIP", "TRN_DISC_INSTRUTOR"
                                Chave.Campo(1) = "dcpCodEmpresa"
                                Chave.Valor(1) = Reg(1).Valor
                                Chave.Campo(2) = "dcpCodDisciplina"
                                Chave.Valor(2) = Reg(2).Valor
                            Case Else
                                FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                wOk = 0
                        End Select

                    Case "TRN_INSTRUTOR"
                        'POSICAO
                        ' COLUNA
                        '	1	:	itrCodEmpresa
                        ' 	2	:	itrCodInstrutor
                        Select Case pTab
                            Case "TRN_DADO_INSTRUTOR"
                                Chave.Campo(1) = "itrCodEmpresa"
                                Chave.Valor(1) = Reg(1).Valor
                                Chave.Campo(2) = "itrCodInstrutor"
                                Chave.Valor(2) = Reg(2).Valor
                            ' TRN_DISC_INSTRUTOR uses the tid column names and takes the
                            ' instructor from Reg(3).
                            Case "TRN_DISC_INSTRUTOR"
                                Chave.Campo(1) = "tidCodEmpresa"
                                Chave.Valor(1) = Reg(1).Valor
                                Chave.Campo(2) = "tidCodInstrutor"
                                Chave.Valor(2) = Reg(3).Valor
                            Case Else
                                FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                wOk = 0
                        End Select

                    ' The training location is checked only for TRN_DADO_LOCAL.
                    Case "TRN_LOCAL"
                        'POSICAO
                        ' COLUNA
                        '	1	:	locCodLocal
                        Select Case pTab
                            Case "TRN_DADO_LOCAL"
                                Chave.Campo(1) = "locCodLocal"
                                Chave.Valor(1) = Reg(1).Valor
                            Case Else
                                FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                                wOk = 0
                        End Select

                    ' Any other named foreign table is only logged; this message alone does not
                    ' fail the record.
                    Case Else
                        If Reg(intSe).FK_Tab <> "" Then
                            FilePrintLine6(ArqLog, NroReg & " - " & pTab & " sem crítica para chave estrangeira " & Reg(intSe).FK_Tab)
                            wOk = 0
                        End If

                End Select

                ' This is the shared check for branches that filled Chave and left wOk at -1. A
                ' missing row fails the record.
                If wOk = -1 Then
                    If Chave.Campo(1) <> "" Then
                        If Not fVerificaChave(Reg(intSe).FK_Tab, Chave) Then
                            FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " " & Reg(intSe).Valor & " não cadastrado(a) (" & Reg(intSe).FK_Tab & ")")
                            IMP_fGravaRegistro = False
                        End If
                    End If
                End If
            End If
            ' Pos advances by the characters actually read, so a "7,2" field moves it by 9.
            Pos = Pos + wTam
        End If
        intSe = intSe + 1
    Loop

    ' Montagem SQL da Tabela
    wOk = -1

    ' All ten key slots are cleared before the primary key is gathered.
    For intSe = 1 To 10
        If Chave.Campo(intSe) <> "" Then
            Chave.Campo(intSe) = ""
            Chave.Valor(intSe) = ""
        End If
    Next

    ' Key assembly runs only when no mandatory, fixed-code or company-descriptor check has set
    ' wInter to 0. Otherwise wOk 0 leads to a failed result.
    If wInter = -1 Then

        If wGeraChave = 1 Then
            ' In key mode the person code resolved from the header goes into the table's person
            ' field: Reg(2) for MULTI_CONTRATO and Reg(1) for every other table. A result of -1
            ' means no registration was found and blocks the write.
            If pTab = "MULTI_CONTRATO" Then
                Reg(2).Valor = IMP_FGetCodPessoa(wCodEmp, If(P_InsNumMatr = 1, 0, wAuxPesCodPessoa), wCodPessoaEmp, wAuxTipoPessoa, wCodEntidade, "")
                If Reg(2).Valor = -1 Then
                    FilePrintLine6(ArqLog, NroReg & " - Registro não encontrado! Importe antes a tabela PESSOA_PESS")
                    wOk = 0
                End If
            Else
                Reg(1).Valor = IMP_FGetCodPessoa(wCodEmp, If(P_InsNumMatr = 1, 0, wAuxPesCodPessoa), wCodPessoaEmp, wAuxTipoPessoa, wCodEntidade, "")
                If Reg(1).Valor = -1 Then
                    FilePrintLine6(ArqLog, NroReg & " - Registro não encontrado! Importe antes a tabela PESSOA_PESS")
                    wOk = 0
                End If
            End If
        End If

        ' Primary-key columns fill the Chave slots from 1, in Reg order.
        If wOk = -1 Then
            iTp = 0
            ' Date keys are reformatted from characters 2-11 of the quoted value. A null date
            ' leaves that slot's value empty, while its column name is still set.
            For intSe = 1 To UBound6(Reg, 1)
                If Reg(intSe).Pk = True Then
                    iTp = iTp + 1
                    ' More than ten key columns is logged and sets wOk to 0.
                    If iTp > 10 Then
                        FilePrintLine6(ArqLog, NroReg & " - Vetor de Chave Primaria Insuficiente para Tabela " & pTab)
                        wOk = 0
                    End If
                    Chave.Campo(iTp) = Reg(intSe).Nome
                    If Reg(intSe).Tipo = 8 Then
                        If IsDBNull(Reg(intSe).Valor) = False Then
                            Chave.Valor(iTp) = oLib.CR_FormatData(Mid(Reg(intSe).Valor, 2, 10), HDIC.BDTipo)
                        End If
                    Else
                        Chave.Valor(iTp) = Reg(intSe).Valor
                    End If
                End If
            Next
        End If

    Else

        wOk = 0

    End If

    ' Table-specific rules. Tables in this first list need none. A table absent from every case is
    ' logged and never written.
    Select Case UCase(pTab)
        Case "BANCO_AGENCIA", "BNF_OPCAO_PESSOA", "BENEF_EXT_HEADER", "BENEF_EXT_DETALHE", "BNF_BENEF_ALTPROG", "BNF_HIST_INDIV",
             "CAMPO_USUARIO", "CAMPO_USUARIO_TIPOPESSOA", "CART_VACINA", "CURSO", "DEPENDENTE", "DEPENDENTE_SAL_FAMILIA",
             "EQUIPAMENTO_PESSOA", "ESTRUT_CAMPO_USUARIO", "EXPERIENCIA", "FICHAFINANC_DETALHE", "FORMACAO_ESCOLAR",
             "GRATIF_HISTORICO", "GRATIF_PESSOA", "HIST_ACIDTRAB_DOENCA_OCUP", "HIST_AFASTAMENTO", "HIST_FERIAS_AQS",
             "HIST_FERIAS_GOZO", "HIST_LOTACAO", "HIST_MOVIMENTACAO", "INTERESSE", "LINHA", "LINHA_INDIV_DATA", "LINHA_PRECO",
             "PARAMCALC", "PESSOA_FISICA", "PESSOA_FUNC", "PESSOA_PERFIL", "REFERENCIA", "SAU_AVALIACAO", "SAU_AVALIACAO_QUISITOS",
             "SAU_AVALIACAO_QUISITOS_COM", "SAU_CONSULTA", "SAU_CONSULTA_PROVID", "SAU_DOENCA_PESSOA", "SAU_MEDICO_EXAM",
             "SAU_MEDICO_RESP", "SAU_QUESITOS", "SINDICATO", "TIPO_DEPEND", "TIPO_PESSOA", "TRN_BIB_ACERVO", "TRN_BIB_EDITOR",
             "TRN_DADO_LOCAL", "TRN_LOCAL", "TRN_RECURSO"

        Case "BENEFICIO"
            ' Company filter: characters 2-4 of the quoted Reg(1), such as 005 from "'005'", must
            ' equal IMP_sCodEmp unless the selection is "Tod". A mismatch sets wOk to 0, which
            ' fails the record below. The same filter repeats for each company-owned table that
            ' follows.
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        ' Both the benefit's company in Reg(1) and the cargo's company in Reg(3) must match the
        ' selection.
        Case "BNF_BENEFICIO_CARGO"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(3).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(3).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "BNF_BENEFICIO_PLANO"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "BNF_PLANO_VALOR"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "CARGO"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "CARGO_DESCRICAO"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "CARGO_ESPECIFICACAO"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "CARGO_TABSAL"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "CARGO_TABSAL_REF"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "CENTRO_CUSTO"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "EQUIPAMENTO"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If

        ' crgIdEnqTab of the record's cargo (Reg(14), under P_EmpCargo) decides the salary-table
        ' fields. A value of 0 requires the table, date, level and Reg(26). Any other value blanks
        ' those fields. A null answer is treated as cargo not found.
        Case "FICHAFINANC_HEADER"
            wCodCargo = IMP_FBuscaDados("crgIdEnqTab", "CARGO", "crgCodEmpresa='" & P_EmpCargo & "' AND crgCodCargo=" & Reg(14).Valor)

            If IsDBNull(wCodCargo) = False Then
                If wCodCargo = 0 Then
                    If Reg(16).Valor = "" Then
                        FilePrintLine6(ArqLog, NroReg & " - " & Reg(16).Descricao & " deve ser informado(a) para cargo vinculado")
                        wOk = 0
                    End If

                    If IsDate6(Mid(Reg(17).Valor, 2, 10)) = False Then
                        FilePrintLine6(ArqLog, NroReg & " - " & Reg(17).Descricao & " deve ser informado(a) para cargo vinculado")
                        wOk = 0
                    End If

                    If Reg(25).Valor = "" Then
                        FilePrintLine6(ArqLog, NroReg & " - " & Reg(25).Descricao & " deve ser informado(a) para cargo vinculado")
                        wOk = 0
                    End If

                    If Reg(26).Valor = 0 Then
                        FilePrintLine6(ArqLog, NroReg & " - " & Reg(26).Descricao & " deve ser informado(a) para cargo vinculado")
                        wOk = 0
                    End If
                Else
                    ' For a cargo with a non-zero crgIdEnqTab these fields are emptied, whatever
                    ' the file held.
                    Reg(16).Valor = ""
                    Reg(17).Valor = ""
                    Reg(25).Valor = ""
                    Reg(26).Valor = ""
                End If
            Else
                FilePrintLine6(ArqLog, NroReg & " - Cargo " & Reg(14).Valor & " não encontrado! ou sem informaçao de Vinculado/Independente")
                wOk = 0
            End If

        Case "FILIAL"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "GPRS"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "GRATIF_VALOR"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "GRATIFICACAO"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "HORARIO"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        ' Same rule for the salary history, with the cargo in Reg(3) and the fields in Reg(4) to
        ' Reg(6).
        Case "HIST_SALARIO"
            wCodCargo = IMP_FBuscaDados("crgIdEnqTab", "CARGO", "crgCodEmpresa='" & P_EmpCargo & "' AND crgCodCargo=" & Reg(3).Valor)

            If IsDBNull(wCodCargo) = False Then
                If wCodCargo = 0 Then
                    ' The quoted table code counts as missing when it is "''", and the two numeric
                    ' fields count as missing when they are 0.
                    If Reg(6).Valor = "''" Then
                        FilePrintLine6(ArqLog, NroReg & " - " & Reg(6).Descricao & " deve ser informado(a) para cargo vinculado")
                        wOk = 0
                    End If

                    If Reg(4).Valor = 0 Then
                        FilePrintLine6(ArqLog, NroReg & " - " & Reg(4).Descricao & " deve ser informado(a) para cargo vinculado")
                        wOk = 0
                    End If

                    If Reg(5).Valor = 0 Then
                        FilePrintLine6(ArqLog, NroReg & " - " & Reg(5).Descricao & " deve ser informado(a) para cargo vinculado")
                        wOk = 0
                    End If
                Else
                    Reg(4).Valor = ""
                    Reg(5).Valor = ""
                    Reg(6).Valor = ""
                End If
            Else
                FilePrintLine6(ArqLog, NroReg & " - Cargo " & Reg(3).Valor & " não encontrado! ou sem informaçao de Vinculado/Independente")
                wOk = 0
            End If
        Case "LOTACAO"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "MULTI_CONTRATO"
            ' Fields with Tam -1 are not in the line and are filled from the header. They receive
            ' the person code, found or created by IMP_FGetCodPessoa with the unquoted name from
            ' Reg(6), the quoted company, the branch, and the registration as an integer; for
            ' example, "0000012345" becomes "12345".
            For intSe = 1 To UBound6(Reg, 1)
                If Reg(intSe).Tam = -1 Then
                    Select Case UCase(Reg(intSe).Nome)
                        Case "MLTCODPESSOAINTERNO"
                            Reg(intSe).Valor = IMP_FGetCodPessoa(wCodEmp, If(P_InsNumMatr = 1, 0, wAuxPesCodPessoa), wCodPessoaEmp, wAuxTipoPessoa, wCodEntidade, Mid(Reg(6).Valor, 2, Len6(Trim(Reg(6).Valor)) - 2))
                        Case "MLTCODEMPRESA"
                            Reg(intSe).Valor = "'" & wCodEmp & "'"
                        Case "MLTNROFILIAL"
                            Reg(intSe).Valor = wAuxPesCodPessoa
                        Case "MLTNROMATREXTERNO"
                            ' A registration piece that is not numeric fails the record instead of
                            ' raising a conversion error.
                            If IsNumeric(wCodPessoaEmp) Then
                                Reg(intSe).Valor = CStr(CLng(wCodPessoaEmp))
                            Else
                                FilePrintLine6(ArqLog, NroReg & " - Matrícula externa inválida -> " & wCodPessoaEmp)
                                wOk = 0
                            End If
                    End Select
                ElseIf UCase(Reg(intSe).Nome) = "MLTCODMLTCONTRATO" Then
                    ' The contract code field takes the value of Reg(1).
                    Reg(intSe).Valor = Reg(1).Valor
                End If
            Next

        Case "NIVEL_SALARIAL"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "PESSOA_CANDIDATO"
            ' wCodEntidade is the one-character flag from position 20. "0" compares equal to 0, so
            ' that candidate record is refused.
            If wCodEntidade = 0 Then
                FilePrintLine6(ArqLog, NroReg & " - Para importar candidatos informe 'Funcionário/Candidato=1'")
                wOk = 0
            End If
        Case "PESSOA_FIS_FUNC"
            ' A null cargo skips all of these checks. Otherwise crgIdEnqTab decides as for
            ' FICHAFINANC_HEADER, with the table in Reg(4), the date in Reg(5), the level in
            ' Reg(6) and the class in Reg(7).
            If IsDBNull(Reg(3).Valor) = False Then
                wCodCargo = IMP_FBuscaDados("crgIdEnqTab", "CARGO", "crgCodEmpresa='" & P_EmpCargo & "' AND crgCodCargo=" & Reg(3).Valor)
                If IsDBNull(wCodCargo) = False Then
                    If wCodCargo = 0 Then
                        ' The table code counts as missing when it is null or "".
                        If IsDBNull(Reg(4).Valor) = True Or Reg(4).Valor = "" Then
                            FilePrintLine6(ArqLog, NroReg & " - " & Reg(4).Descricao & " deve ser informado(a) para cargo vinculado")
                            wOk = 0
                        End If

                        If IsDBNull(Reg(5).Valor) = False Then
                            If IsDate6(Mid(Reg(5).Valor, 2, 10)) = False Then
                                FilePrintLine6(ArqLog, NroReg & " - " & Reg(5).Descricao & " deve ser informado(a) para cargo vinculado")
                                wOk = 0
                            End If
                        Else
                            FilePrintLine6(ArqLog, NroReg & " - " & Reg(5).Descricao & " deve ser informado(a) para cargo vinculado")
                            wOk = 0
                        End If

                        ' The level counts as missing when it is null or 0, and the class in
                        ' Reg(7) when it is 0.
                        If IsDBNull(Reg(6).Valor) = True Or Reg(6).Valor = 0 Then
                            FilePrintLine6(ArqLog, NroReg & " - " & Reg(6).Descricao & " deve ser informado(a) para cargo vinculado")
                            wOk = 0
                        End If

                        If Reg(7).Valor = 0 Then
                            FilePrintLine6(ArqLog, NroReg & " - " & Reg(7).Descricao & " deve ser informado(a) para cargo vinculado")
                            wOk = 0
                        End If
                    Else
                        Reg(4).Valor = ""
                        Reg(5).Valor = ""
                        Reg(6).Valor = ""
                        Reg(7).Valor = ""
                    End If
                Else
                    FilePrintLine6(ArqLog, NroReg & " - Cargo " & Reg(3).Valor & " não encontrado! ou sem informaçao para Vinculado/Independente")
                    wOk = 0
                End If
            End If

        Case "PESSOA_JURIDICA"
            ' A legal person needs tppTipoFisJur 2 for the header's person type. The key is then
            ' the resolved person code.
            If IMP_FBuscaDados("tppTipoFisJur", "TIPO_PESSOA", "tppCodTipoPessoa='" & wAuxTipoPessoa & "'") <> 2 Then
                FilePrintLine6(ArqLog, NroReg & " - Tipo Pessoa incompatível para PESSOA_JURIDICA -> " & wAuxTipoPessoa)
                wOk = 0
            Else
                Reg(1).Valor = IMP_FGetCodPessoa(wCodEmp, If(P_InsNumMatr = 1, 0, wAuxPesCodPessoa), wCodPessoaEmp, wAuxTipoPessoa, wCodEntidade, "")
                If Reg(1).Valor <> -1 Then
                    Chave.Campo(1) = "pjuCodPessoa"
                    Chave.Valor(1) = Reg(1).Valor
                Else
                    FilePrintLine6(ArqLog, NroReg & " - Registro não encontrado! Importe antes a tabela PESSOA_PESS")
                    wOk = 0
                End If
            End If
        Case "PESSOA_PESS"
            For intSe = 1 To UBound6(Reg, 1)
                If Reg(intSe).Tam = -1 Then
                    Select Case UCase(Reg(intSe).Nome)
                        Case "PESCODPESSOA"
                            ' A new person can be created here: the name in Reg(3), stripped of
                            ' its quotes, is passed to IMP_FGetCodPessoa, which generates a code
                            ' when no registration exists. The other Tam -1 fields receive the
                            ' branch, the quoted type, the registration as an integer and the
                            ' candidate flag.
                            Reg(intSe).Valor = IMP_FGetCodPessoa(wCodEmp, If(P_InsNumMatr = 1, 0, wAuxPesCodPessoa), wCodPessoaEmp, wAuxTipoPessoa, wCodEntidade, Mid(Reg(3).Valor, 2, Len6(Trim(Reg(3).Valor)) - 2))
                        Case "PESNROFILIAL"
                            Reg(intSe).Valor = wAuxPesCodPessoa
                        Case "PESTIPOPESSOA"
                            Reg(intSe).Valor = "'" & wAuxTipoPessoa & "'"
                        Case "PESMATREXTERNA"
                            If IsNumeric(wCodPessoaEmp) Then
                                Reg(intSe).Valor = CStr(CLng(wCodPessoaEmp))
                            Else
                                FilePrintLine6(ArqLog, NroReg & " - Matrícula externa inválida -> " & wCodPessoaEmp)
                                wOk = 0
                            End If
                        Case "PESCANDIDATO"
                            Reg(intSe).Valor = wCodEntidade
                    End Select
                End If
            Next

            ' The existence key is the person code in Reg(1) alone, which overwrites slot 1 of the
            ' primary key gathered above.
            Chave.Campo(1) = "pesCodPessoa"
            Chave.Valor(1) = Reg(1).Valor

        Case "PRESTADOR_BENEFICIO"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If

        Case "PROGRAMACAO_FERIAS"
            For intSe = 1 To UBound6(Reg, 1)
                If Reg(intSe).Tam = -1 Then
                    Select Case UCase(Reg(intSe).Nome)
                        Case "PRFCODPESSOA"
                            ' The person code always goes to Reg(1), wherever the PRFCODPESSOA
                            ' field sits.
                            Reg(1).Valor = IMP_FGetCodPessoa(wCodEmp, If(P_InsNumMatr = 1, 0, wAuxPesCodPessoa), wCodPessoaEmp, wAuxTipoPessoa, wCodEntidade, "")
                        Case "PRFCODEMPRESA"
                            Reg(intSe).Valor = "'" & wCodEmp & "'"
                        Case "PRFNROFILIAL"
                            Reg(intSe).Valor = wAuxPesCodPessoa
                        Case "PRFNROMATREXTERNO"
                            If IsNumeric(wCodPessoaEmp) Then
                                Reg(intSe).Valor = CStr(CLng(wCodPessoaEmp))
                            Else
                                FilePrintLine6(ArqLog, NroReg & " - Matrícula externa inválida -> " & wCodPessoaEmp)
                                wOk = 0
                            End If
                    End Select
                End If
            Next
            Chave.Campo(1) = "prfCodPessoa"
            Chave.Valor(1) = Reg(1).Valor

        Case "SAU_CAD_RISCO"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "SAU_DOENCA"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "SAU_MEDICO"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "SITUACAO_PESSOA"
            ' The situation is looked up by person and start date, not written. Because wOk is set
            ' to 0, the final insert is skipped and the function returns False even when the row
            ' exists; in that case fAtualizaSituacao is called for the person.
            Reg(1).Valor = IMP_FGetCodPessoa(wCodEmp, If(P_InsNumMatr = 1, 0, wAuxPesCodPessoa), wCodPessoaEmp, wAuxTipoPessoa, wCodEntidade, "")

            If Reg(1).Valor <> -1 Then
                Chave.Campo(1) = "sitCodPessoa"
                Chave.Valor(1) = Reg(1).Valor
                Chave.Campo(2) = "sitDataInicio"
                Chave.Valor(2) = oLib.CR_FormatData(Mid(Reg(2).Valor, 2, 10), HDIC.BDTipo)
                wOk = 0 ' evita erro nas outras verificações
                If fVerificaChave(pTab, Chave) = False Then
                    ' Finds the last filled key slot to name a field in the log; slot n is
                    ' reported as Reg(n). For example, slots 1 and 2 filled gives intSe 2, so
                    ' Reg(2) is reported.
                    For intSe = 1 To 10
                        If Chave.Valor(intSe) = "" Then
                            intSe = intSe - 1
                            Exit For
                        End If
                    Next
                    FilePrintLine6(ArqLog, NroReg & " - " & Reg(intSe).Descricao & " " & Reg(intSe).Valor & " não cadastrado(a) (" & pTab & ")")
                    IMP_fGravaRegistro = False
                Else
                    wExiste = -1
                    Call fAtualizaSituacao(CLng(Reg(1).Valor))
                End If
            Else
                FilePrintLine6(ArqLog, NroReg & " - Registro não encontrado! Importe antes a tabela PESSOA_PESS")
                wOk = 0
            End If

        Case "TABELA_SALARIAL"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
            ' When the PARAMETRO_GLOBAL entry selected by that sequence holds a non-zero value,
            ' the field in Reg(4) becomes mandatory.
            If IMP_FBuscaDados("parGloConteudoParam", "PARAMETRO_GLOBAL", "parGloNroSequencial=4") <> 0 Then
                If Reg(4).Valor = "''" Then
                    FilePrintLine6(ArqLog, NroReg & " - " & Reg(4).Descricao & " (Posição " & CStr(Pos - Reg(4).Tam) & " até " & CStr(Pos - 1) & ") obrigatório se tabela salarial vinculada à Sindicato")
                    wOk = 0
                End If
            End If
        Case "TABELA_SALARIAL_REF"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "TABSAL_CLASSE_REF"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "TABSAL_REF_VIGENCIA"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "TABSAL_VIGENCIA"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "TRN_CURSO"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "TRN_CURSO_DISCIP"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "TRN_CURSO_HABILIDADE"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "TRN_CURSO_PREREQ"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "TRN_CURSO_PROGRAMA"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "TRN_DADO_INSTRUTOR"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "TRN_DISC_INSTRUTOR"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "TRN_DISCIPLINA"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
        Case "TRN_INSTRUTOR"
            If IMP_sCodEmp <> "Tod" Then
                If Mid(Reg(1).Valor, 2, 3) <> IMP_sCodEmp Then
                    FilePrintLine6(ArqLog, NroReg & " - Empresa origem " & Reg(1).Valor & " diferente da empresa selecionada -> '" & IMP_sCodEmp & "'")
                    wOk = 0
                End If
            End If
            ' Instructors whose Reg(4) is 0 get their person code from their own fields: company
            ' from Reg(5) unquoted, branch from Reg(6) (0 when P_InsNumMatr is 1), registration
            ' from Reg(9), type from characters 2-3 of Reg(7), and candidate 0.
            If Reg(4).Valor = 0 Then
                For intSe = 1 To UBound6(Reg, 1)
                    If Reg(intSe).Tam = -1 Then
                        Select Case UCase(Reg(intSe).Nome)
                            Case "ITRCODPESSOA"
                                Reg(intSe).Valor = IMP_FGetCodPessoa(Mid(Reg(5).Valor, 2, Len6(Reg(5).Valor) - 2), If(P_InsNumMatr = 1, 0, Reg(6).Valor), Reg(9).Valor, Mid(Reg(7).Valor, 2, 2), 0, "")
                        End Select
                    End If
                Next
            Else
                ' Any other instructor has fields 5 to 9 emptied, so no person data from the file
                ' is written.
                Reg(5).Valor = ""
                Reg(6).Valor = ""
                Reg(7).Valor = ""
                Reg(8).Valor = ""
                Reg(9).Valor = ""
            End If
        ' Unknown tables are logged and never written.
        Case Else
            FilePrintLine6(ArqLog, NroReg & " - Nao ha critica para esta tabela -> " & pTab)
            wOk = 0
    End Select

    ' Only a record that passed every check is tested for an existing row under the key in Chave.
    ' The answer chooses between update and insert.
    If wOk = -1 Then
        If fVerificaChave(pTab, Chave) = False Then
            wExiste = 0
        Else
            wExiste = -1
        End If
    Else
        IMP_fGravaRegistro = False
    End If

    ' Any failure recorded so far ends the call here, before any SQL is run.
    If IMP_fGravaRegistro = False Then
        Exit Function
    End If


    ' Montagem da Tabela

    wAux = ""
    ' The value list covers every Reg entry in order, including the ones filled from the header,
    ' and null values are written as Null.
    For intSe = 1 To UBound6(Reg, 1)
        If IsDBNull(Reg(intSe).Valor) Then
            wAux = wAux & "Null,"
        Else
            wAux = wAux & Reg(intSe).Valor & ","
        End If
    Next
    ' The trailing comma is replaced by the closing parenthesis; for example, values "'005'", 12
    ' and null give "'005',12,Null)".
    wAux = Left(wAux, Len6(wAux) - 1) & ")"

    ' An existing row is updated only when chkAtualiza is 1. An empty UPDATE (no non-key fields)
    ' leaves the row as it is and still returns True.
    If wExiste = -1 Then
        If chkAtualiza = 1 Then
            ' Monta Update
            wSql = fInsertToUpdate()
            If wSql = "" Then
                Exit Function
            End If
            HDIC.Cnx.Execute(wSql)
            Exit Function
        Else
            ' Without update permission a duplicate is logged and fails the record.
            FilePrintLine6(ArqLog, NroReg & " - Registro já Existente")
            IMP_fGravaRegistro = False
            Exit Function
        End If
    End If

    ' pSql followed by the value list forms the INSERT statement.
    HDIC.Cnx.Execute(pSql & wAux)

    Exit Function

Trata_Erro:
    ' Any runtime error is reported through oErr and fails the record; nothing after the failing
    ' statement runs.
    oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Gravação do Registro")
    IMP_fGravaRegistro = False
    Resume Sair
Sair:

End Function

End Module
