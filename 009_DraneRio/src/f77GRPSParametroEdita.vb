''' <summary>
''' Lets the user edit an existing numbered parameter or add a new one, each with a denomination and
''' a content value, and exchanges these values with the shared L_LIB module. Form_Load chooses edit
''' mode (P_ModoOperacao = 0, fields loaded from L_LIB.P_grp* and the number locked) or insert mode
''' (blank fields). Whenever a number is chosen, by typing and pressing Enter, leaving the box or
''' using the list, sDescrParam and sDescrPnl fill the denomination and help panel, and
''' txNroParam_Change decides which controls can be used. SALVA checks the fields and the rule for
''' that number, then closes. Form_Unload copies the fields back and sets P_CodRetorno, unless
''' lfCancela was set.
''' </summary>
Friend Class f77GRPSParametroEdita
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' A nonzero value means the user pressed CANCELA or SAI. Form_Unload then returns code 0
    ''' without copying the fields.
    ''' </summary>
    Private lfCancela As Short
    ''' <summary>
    ''' Set while Form_Load fills the boxes in edit mode, so that txContParam_Change ignores the
    ''' content text set by code. Cleared at the end of Form_Load, so later edits by the user do
    ''' reach the toolbar.
    ''' </summary>
    Private lfLoading As Boolean

    ''' <summary>
    ''' Index 0 opens the parameter list form and reads the chosen number back from
    ''' L_LIB.P_ListNrPrFil. Index 1 sets up the PL1 picklist for the company's processes; its
    ''' choice comes back later through PL1_Change, not in this method.
    ''' </summary>
    Private Sub cmdPlist_Click(ByRef Index As Short)
        Dim vSQL As String = ""
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        PL1.DBClasse = CR77LibLogin.ZENTATRA.BDClasse
        PL1.DBConexao = CR77LibLogin.ZENTATRA.BDConexao
        PL1.Indice = Index
        Select Case Index
            Case 0
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                ' Show with 1 opens the list modally, so the lines below run only after that form
                ' has closed and has left its choice in L_LIB.P_ListNrPrFil.
                f77GRPSParametroLista.Show(1, Nothing)
                ' Setting the text raises txNroParam_Change, so the control states follow the
                ' number picked from the list before the descriptions are filled.
                txNroParam.Text = CStr(L_LIB.P_ListNrPrFil)
                ' Lets the form repaint after the modal list closes, before the denomination and
                ' panel are rewritten.
                VBLibrary.VB6Methods.DoEvents6()
                Me.Refresh()

                ' Val gives 0 for empty or non-numeric text, and 0 falls into Case Else in both
                ' helpers, which blanks the denomination and the panel.
                sDescrParam(CShort(Val(txNroParam.Text)))
                sDescrPnl(CShort(Val(txNroParam.Text)))

                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            Case 1
                PL1.DBClasse = CR77LibLogin.ZENTATRA.BDClasse
                PL1.DBConexao = CR77LibLogin.ZENTATRA.BDConexao
                PL1.Indice = Index
                ' A single-selection list whose first column is the process type and whose second
                ' column is the process number; PL1_Change later reads the second column.
                PL1.Tipo = CRPLst80.crEnumTipoPickList.crEnumPLST_UNICA
                PL1.Titulo = "Processos"
                PL1.Campo1 = "eprTpProcesso"
                PL1.Campo2 = "eprNrProcesso"
                PL1.TituloCol1 = "Tipo"
                PL1.TituloCol2 = "Nro Processo"
                ' Limits rows to the logged company. Single quotes in the company code are doubled
                ' so that the value stays inside the SQL string literal.
                vSQL = "ESO_PROCESSO_ESOCIAL WHERE eprCodEmpresa='" & Replace(CR77LibLogin.ZENTATRA.CodEmpresa, "'", "''") & "'"
                ' Leaves out processes whose eprHabilitado equals 1.
                vSQL = vSQL & "AND eprHabilitado <> 1 "
                PL1.Sql = vSQL
                ' Both sort modes offered by the picklist order by process number.
                PL1.SqlOrdCod = "ORDER BY eprNrProcesso ASC"
                PL1.SqlOrdAlfa = "ORDER BY eprNrProcesso ASC"
                ' Opens the picklist. The selection is delivered through PL1_Change with Indice 1.
                PL1.Ativa()
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        ' Any runtime error in the toolbar handling jumps to L3, which shows it through
        ' CR_ExibeErros and then resumes at L2 to leave the handler.
        On Error GoTo L3

        Select Case button.Key

            Case "SAI"
                ' Set before Close because Form_Unload runs inside Close and reads this flag.
                lfCancela = True
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Me.Close()

            Case "SALVA"

                ' Number and denomination are both required. Messages 13 and 14 come from the oErr
                ' message catalog, focus returns to the empty box, and the form stays open.
                If Trim(txNroParam.Text) = "" Then
                    CR77Lib.oErr.CR_Msg(13, vbInformation, "Crítica")
                    txNroParam.SetFocus()
                    Exit Sub
                End If

                If Trim(txDenom.Text) = "" Then
                    CR77Lib.oErr.CR_Msg(14, vbInformation, "Crítica")
                    txDenom.SetFocus()
                    Exit Sub
                End If

                ' The content check and the closing of the form are both done in
                ' pCriticaParametros; if the check fails, the form stays open for correction.
                pCriticaParametros()


            ' Behaves the same as SAI: the flag makes Form_Unload return 0 without copying
            ' anything.
            Case "CANCELA"
                lfCancela = True
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Me.Close()
        End Select

L2:
        Exit Sub

L3:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
        Resume L2

    End Sub


    ''' <summary>
    ''' Checks txContParam against the rule for the number in txNroParam and closes the form only
    ''' when the rule passes. Each failure shows the same message, puts focus on the content box and
    ''' exits, so the form stays open. A number with no branch here accepts any content, including
    ''' empty, though Form_Unload then returns 0 when the content is blank.
    ''' </summary>
    Private Sub pCriticaParametros()

        If Trim(txNroParam.Text) = "490" Then
            ' Parameter 490 needs exactly one character with Val from 0 to 6. For example, "4"
            ' passes, while "7" (out of range) and "12" (two characters) both fail.
            If (VBLibrary.VB6Methods.Len6(Trim(txContParam.Text)) <> 1) Or (Val(txContParam.Text) < 0 Or Val(txContParam.Text) > 6) Then
                VBLibrary.VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "500" Then
            ' Parameter 500 needs one character with Val from 0 to 2, so "2" passes and "3" fails.
            If (VBLibrary.VB6Methods.Len6(Trim(txContParam.Text)) <> 1) Or (Val(txContParam.Text) < 0 Or Val(txContParam.Text) > 2) Then
                VBLibrary.VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "520" Then
            ' Parameter 520 accepts only uppercase "S" or "N". Here "s" fails, unlike parameter 68
            ' below.
            If (VBLibrary.VB6Methods.Len6(Trim(txContParam.Text)) <> 1) Or (Trim(txContParam.Text) <> "S" And Trim(txContParam.Text) <> "N") Then
                VBLibrary.VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "530" Then
            ' Parameter 530 compares the exact trimmed text, so only "0", "1", "2" or "9" pass.
            ' "3" fails, and so does "09", which has the right value but the wrong text.
            If (Trim(txContParam.Text) <> "0" And Trim(txContParam.Text) <> "1" And Trim(txContParam.Text) <> "2" And Trim(txContParam.Text) <> "9") Then
                VBLibrary.VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "550" Or Trim(txNroParam.Text) = "560" Or Trim(txNroParam.Text) = "570" Or Trim(txNroParam.Text) = "580" Or Trim(txNroParam.Text) = "590" Or _
         Trim(txNroParam.Text) = "600" Or Trim(txNroParam.Text) = "610" Or Trim(txNroParam.Text) = "620" Or Trim(txNroParam.Text) = "630" Or Trim(txNroParam.Text) = "640" Or _
         Trim(txNroParam.Text) = "60" Or Trim(txNroParam.Text) = "62" Or Trim(txNroParam.Text) = "64" Or Trim(txNroParam.Text) = "66" Then
            ' These numbers need exactly 14 characters that are numeric as a whole. For example,
            ' "00123456000178" passes, while a punctuated form with dots and a slash fails on
            ' length.
            If (VBLibrary.VB6Methods.Len6(Trim(txContParam.Text)) <> 14) Or (Not VBLibrary.VB6Methods.IsNumeric6(Trim(txContParam.Text))) Then
                VBLibrary.VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "61" Or Trim(txNroParam.Text) = "63" Or Trim(txNroParam.Text) = "65" Or Trim(txNroParam.Text) = "67" Or Trim(txNroParam.Text) = "480" Then
            ' These numbers only need numeric text, of any length. For example, "12345,67" is
            ' accepted when IsNumeric6 accepts it under the current locale.
            If Not VBLibrary.VB6Methods.IsNumeric6(Trim(txContParam.Text)) Then
                VBLibrary.VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "68" Then
            ' Parameter 68 takes one character, S or N, in either case.
            If (VBLibrary.VB6Methods.Len6(Trim(txContParam.Text)) <> 1) Or (Trim(txContParam.Text) <> "S" And Trim(txContParam.Text) <> "N" And Trim(txContParam.Text) <> "s" And Trim(txContParam.Text) <> "n") Then
                VBLibrary.VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "470" Then
            ' Parameter 470 accepts only the exact text "1" or "2".
            If (Trim(txContParam.Text) <> "1" And Trim(txContParam.Text) <> "2") Then
                VBLibrary.VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        End If
        ' Reached only when the matching rule passes or when no rule covers the number. Close
        ' raises Form_Unload, which copies the fields because lfCancela is still false.
        Me.Close()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        ' Uses the icon of the main MDI window for this form.
        Me.Icon = CType(CR77LibView.FMDI, VBLibrary.VB6Form).Icon


        CR77LibView.CR_s76CenterForm(Me)

        CRTBAR1.CR_ModeloNovo = True
        ' The toolbar layout is set by a digit string. txContParam_Change later switches to a
        ' different string once the content is edited.
        CRTBAR1.CR_SetBarra("0002100")

        ' Mode 0 edits an existing parameter: the number box and the list button are disabled, so
        ' only the denomination and content can change. Any other mode starts with blank boxes for
        ' a new entry.
        If (L_LIB.P_ModoOperacao = 0) Then
            lfLoading = True
            lblTitulo.Caption = "Edita Parâmetros Guia Previdência"
            txNroParam.Enabled = False
            cmdPList(0).Enabled = False
            ' Setting the number raises txNroParam_Change, so the enabled and visible state of the
            ' content controls follows the loaded number.
            txNroParam.Text = CStr(L_LIB.P_grpNroSeql)
            txDenom.Text = L_LIB.P_grpNomeParam
            txContParam.Text = L_LIB.P_grpContParam
            ' Only the help panel is filled here. The denomination keeps its stored value, because
            ' sDescrParam would overwrite it with the default text.
            sDescrPnl(L_LIB.P_grpNroSeql)
        Else
            lblTitulo.Caption = "Inclui Parâmetros Guia Previdência"
            txNroParam.Enabled = True
            cmdPList(0).Enabled = True
            txNroParam.Text = ""
            txDenom.Text = ""
            txContParam.Text = ""
        End If

        ' Resetting lfCancela makes Form_Unload copy the values unless SAI or CANCELA is pressed
        ' later.
        lfCancela = False
        lfLoading = False
    End Sub


    ''' <summary>
    ''' Receives the result of the PL1 picklist. Status False means the list closed without a
    ''' choice, so only the mouse pointer set by cmdPlist_Click is restored.
    ''' </summary>
    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change

        If Status = False Then
            Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Select Case Indice
            Case 1
                ' Indice 1 is the process list from cmdPlist_Click. Retorno2 is its second column,
                ' the process number, which becomes the content; the content box itself is
                ' disabled for these numbers.
                txContParam.Text = CStr(PL1.Retorno2)
        End Select

    End Sub


    ''' <summary>
    ''' Runs on every close, whether from SAI, CANCELA or a successful SALVA, and reports the
    ''' outcome to the caller through L_LIB.P_CodRetorno.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' Cancelled: return code 0, and the L_LIB values are left as they were.
        If lfCancela Then
            L_LIB.P_CodRetorno = 0
            Exit Sub
        End If
        ' A blank number or blank content also gives 0 with nothing copied, even when the form was
        ' closed by SALVA.
        If Trim(txNroParam.Text) = "" Or Trim(txContParam.Text) = "" Then
            L_LIB.P_CodRetorno = 0
            Exit Sub
        End If
        ' The number text is converted to Short for storage; for example, "490" becomes 490.
        L_LIB.P_grpNroSeql = CType(txNroParam.Text, Short)
        L_LIB.P_grpNomeParam = txDenom.Text
        L_LIB.P_grpContParam = txContParam.Text

        ' True marks that the three values were copied, unlike the 0 returned on the other paths.
        L_LIB.P_CodRetorno = True

    End Sub

    ''' <summary>
    ''' Maps a parameter number to its default denomination and overwrites whatever is in txDenom.
    ''' Any number not listed, including 28 and the 0 produced by blank text, clears the box.
    ''' </summary>
    Private Sub sDescrParam(ByRef pNroParam As Short)

        Select Case pNroParam
            Case 20 : txDenom.Text = "RAIS(Natureza Jurídica)"
            Case 21 : txDenom.Text = "RAIS(Cód. Ativ. Econômica)"
            Case 22 : txDenom.Text = "RAIS(Nro. Prop. com Atividade)"
            Case 23 : txDenom.Text = "RAIS(Mês da Princ. Data Base)"
            Case 24 : txDenom.Text = "RAIS(13.Sal. 1/12 ao Mês S/N)"
            Case 25 : txDenom.Text = "Reserva"
            Case 26 : txDenom.Text = "Reserva"
            Case 27 : txDenom.Text = "Reserva"
            Case 29 : txDenom.Text = "RAIS(Participação P.A.T. - S/N)"
            Case 50 : txDenom.Text = "Vínculos PAT até 5 S.M."
            Case 51 : txDenom.Text = "Vínculos PAT acima de 5 S.M."
            Case 52 : txDenom.Text = "Porcentual de Serviço Próprio"
            Case 53 : txDenom.Text = "Porcentual de Adm. Cozinha"
            Case 54 : txDenom.Text = "Porcentual de Ref. Convênio"
            Case 55 : txDenom.Text = "Porcentual de Ref. Transp."
            Case 56 : txDenom.Text = "Porcentual de Cesta Alimento"
            Case 57 : txDenom.Text = "Porcentual de Alim. Convênio"
            Case 58 : txDenom.Text = "Ind. Encerramento Atividades"
            Case 59 : txDenom.Text = "Data Encerramento Atividades"
            Case 60 : txDenom.Text = "CNPJ Sind. Contr. Associativa"
            Case 61 : txDenom.Text = "Valor Contribuição Associativa"
            Case 62 : txDenom.Text = "CNPJ Sind. Contr. Sindical"
            Case 63 : txDenom.Text = "Valor Contribuição Sindical"
            Case 64 : txDenom.Text = "CNPJ Sind. Contr. Assistencial"
            Case 65 : txDenom.Text = "Valor Contrib. Assistencial"
            Case 66 : txDenom.Text = "CNPJ Sind. Cont. Confederativa"
            Case 67 : txDenom.Text = "Valor Contrib. Confederativa"
            Case 68 : txDenom.Text = "Indicador de Atividade"
            Case 90 : txDenom.Text = "RAT - Tipo Processo"
            Case 100 : txDenom.Text = "RAT - Número do Processo"
            Case 110 : txDenom.Text = "FAP - Tipo Processo"
            Case 120 : txDenom.Text = "FAP - Número do Processo"

            Case 470 : txDenom.Text = "Op.Portuário Subs.Contrib.Patronal - Ind.Substituição"
            Case 480 : txDenom.Text = "Op.Portuário Subs.Contrib.Patronal - Alíq.Patronal"

            Case 490 : txDenom.Text = "Opção de registro de ponto adotada pelo estabelecimento"
            Case 500 : txDenom.Text = "Indicativo de contratação de aprendiz"
            Case 510 : txDenom.Text = "Preencher com o número do processo judicial"
            Case 520 : txDenom.Text = "Estab. realiza contr. aprendiz por intermédio ent. educativa"
            Case 530 : txDenom.Text = "Indicativo de contratação de PCD"
            Case 540 : txDenom.Text = "Preencher com o número do processo judicial"
            Case 550 : txDenom.Text = "Informar o número de inscrição da entidade educativa A"
            Case 560 : txDenom.Text = "Informar o número de inscrição da entidade educativa B"
            Case 570 : txDenom.Text = "Informar o número de inscrição da entidade educativa C"
            Case 580 : txDenom.Text = "Informar o número de inscrição da entidade educativa D"
            Case 590 : txDenom.Text = "Informar o número de inscrição da entidade educativa E"
            Case 600 : txDenom.Text = "Informar o número de inscrição da entidade educativa F"
            Case 610 : txDenom.Text = "Informar o número de inscrição da entidade educativa G"
            Case 620 : txDenom.Text = "Informar o número de inscrição da entidade educativa H"
            Case 630 : txDenom.Text = "Informar o número de inscrição da entidade educativa I"
            Case 640 : txDenom.Text = "Informar o número de inscrição da entidade educativa J"

            Case 650 : txDenom.Text = "Proc.Jud.Terceiros - Cód.Terceiro A"
            Case 660 : txDenom.Text = "Proc.Jud.Terceiros - Nro.Processo A"
            Case 670 : txDenom.Text = "Proc.Jud.Terceiros - Cód.Terceiro B"
            Case 680 : txDenom.Text = "Proc.Jud.Terceiros - Nro.Processo B"
            Case 690 : txDenom.Text = "Proc.Jud.Terceiros - Cód.Terceiro C"
            Case 700 : txDenom.Text = "Proc.Jud.Terceiros - Nro.Processo C"
            Case 710 : txDenom.Text = "Proc.Jud.Terceiros - Cód.Terceiro D"
            Case 720 : txDenom.Text = "Proc.Jud.Terceiros - Nro.Processo D"
            Case 730 : txDenom.Text = "Proc.Jud.Terceiros - Cód.Terceiro E"
            Case 740 : txDenom.Text = "Proc.Jud.Terceiros - Nro.Processo E"
            Case 750 : txDenom.Text = "Proc.Jud.Terceiros - Cód.Terceiro F"
            Case 760 : txDenom.Text = "Proc.Jud.Terceiros - Nro.Processo F"
            Case 770 : txDenom.Text = "Proc.Jud.Terceiros - Cód.Terceiro G"
            Case 780 : txDenom.Text = "Proc.Jud.Terceiros - Nro.Processo G"
            Case 790 : txDenom.Text = "Proc.Jud.Terceiros - Cód.Terceiro H"
            Case 800 : txDenom.Text = "Proc.Jud.Terceiros - Nro.Processo H"
            Case 810 : txDenom.Text = "Proc.Jud.Terceiros - Cód.Terceiro I"
            Case 820 : txDenom.Text = "Proc.Jud.Terceiros - Nro.Processo I"
            Case 830 : txDenom.Text = "Proc.Jud.Terceiros - Cód.Terceiro J"
            Case 840 : txDenom.Text = "Proc.Jud.Terceiros - Nro.Processo J"
            Case 850 : txDenom.Text = "Proc.Jud.Terceiros - Código Terceiros Suspensão"

            Case Else : txDenom.Text = ""
        End Select

    End Sub

    ''' <summary>
    ''' Puts the help text for a parameter number into pnlMsg. Groups of numbers share one text,
    ''' such as the third-party codes 650 to 830, their process numbers 660 to 840, and the
    ''' education entity entries 550 to 640. Unlisted numbers clear the panel.
    ''' </summary>
    Private Sub sDescrPnl(ByRef pNroParam As Short)

        Select Case pNroParam
            Case 20 : pnlMsg.Caption = "Natureza jurídica da filial/CEI conforme Manual da RAIS."
            Case 21 : pnlMsg.Caption = "Código da atividade econômica da filial/CEI conforme Manual da RAIS."
            Case 22 : pnlMsg.Caption = "Número de proprietários que exercem atividade na filial/CEI conforme Manual da RAIS."
            Case 23 : pnlMsg.Caption = "Mês da principal data base da filial/CEI."
            Case 24 : pnlMsg.Caption = "Caso o 13.Salário seja pago em 12 parcelas anuais - 'S', em caso contrário - 'N'."
            Case 25 : pnlMsg.Caption = ""
            Case 26 : pnlMsg.Caption = ""
            Case 27 : pnlMsg.Caption = ""
            Case 29 : pnlMsg.Caption = "Assinalar com 'S' ou 'N' conforme a empresa participa ou não do Programa de Alimentação do Trabalhador - PAT."
            Case 50 : pnlMsg.Caption = "Número de vínculos participantes do PAT com salário até 5 S.M. Esta informação substitui a apuração automática. Qualquer informação numérica, inclusive zero, será acatada."
            Case 51 : pnlMsg.Caption = "Número de vínculos participantes do PAT com salário acima de 5 S.M. Esta informação substitui a apuração automática. Qualquer informação numérica, inclusive zero, será acatada."
            Case 52 : pnlMsg.Caption = "Informe em número inteiro o porcentual de Serviço Próprio (PAT)."
            Case 53 : pnlMsg.Caption = "Informe em número inteiro o porcentual de Adm. Cozinha (PAT)"
            Case 54 : pnlMsg.Caption = "Informe em número inteiro o porcentual de Ref. Convênio (PAT)"
            Case 55 : pnlMsg.Caption = "Informe em número inteiro o porcentual de Ref. Transp. (PAT)"
            Case 56 : pnlMsg.Caption = "Informe em número inteiro o porcentual de Cesta Alimento (PAT)"
            Case 57 : pnlMsg.Caption = "Informe em número inteiro o porcentual de Alim. Convênio (PAT)"
            Case 58 : pnlMsg.Caption = "Informe se o estabelecimento/CEI encerrou suas atividades. Preencha com 'S' ou 's'"
            Case 59 : pnlMsg.Caption = "Informe a data do encerramento das atividades, caso tenha havido encerramento. Preencha no formato dd/mm/yyyy."
            Case 60 : pnlMsg.Caption = "RAIS - Informe o CNPJ da entidade sindical beneficiada pela contribuição associativa somente com números, sem caracteres de edição. Ex.: 00123456000178."
            Case 61 : pnlMsg.Caption = "RAIS - Informe o valor repassado à entidade sindical beneficiada pela contribuição associativa somente com vírgula decimal. Ex.: 12345,67."
            Case 62 : pnlMsg.Caption = "RAIS - Informe o CNPJ da entidade sindical beneficiada pela contribuição sindical somente com números, sem caracteres de edição. Ex.: 00123456000178."
            Case 63 : pnlMsg.Caption = "RAIS - Informe o valor repassado à entidade sindical beneficiada pela contribuição sindical somente com vírgula decimal. Ex.: 12345,67."
            Case 64 : pnlMsg.Caption = "RAIS - Informe o CNPJ da entidade sindical beneficiada pela contribuição assistencialsomente com números, sem caracteres de edição. Ex.: 00123456000178."
            Case 65 : pnlMsg.Caption = "RAIS - Informe o valor repassado à entidade sindical beneficiada pela contribuição assistencial somente com vírgula decimal. Ex.: 12345,67."
            Case 66 : pnlMsg.Caption = "RAIS - Informe o CNPJ da entidade sindical beneficiada pela contribuição confederativa somente com números, sem caracteres de edição. Ex.: 00123456000178."
            Case 67 : pnlMsg.Caption = "RAIS - Informe o valor repassado à entidade sindical beneficiada pela contribuição confederativa somente com vírgula decimal. Ex.: 12345,67."
            Case 68 : pnlMsg.Caption = "RAIS - Informe se o estabelecimento/CEI exerceu atividade durante o ano-base. Preencha com 'S' ou 's' em caso sollelor ou com 'N' ou 'n' em caso negativo."

            ' Long texts are built by appending with &=. Each Case therefore starts with a plain
            ' assignment, which also replaces the text left from the previously shown number.
            Case 90 : pnlMsg.Caption = "RAT - Tipo Processo, preencher com o código correspondente ao tipo de processo"
                pnlMsg.Caption &= " em caso de existência, de processo administrativo ou judicial"
                pnlMsg.Caption &= " em que houve decisão/sentença favorável ao contribuinte"
                pnlMsg.Caption &= " modificando a alíquota RAT da empresa."
                pnlMsg.Caption &= " (A-Administrativo J-Judicial)."

            Case 100 : pnlMsg.Caption = "RAT - Número do Processo, preencher com o número do processo administrativo/judicial"
                pnlMsg.Caption &= " em caso de existência, de processo administrativo ou judicial"
                pnlMsg.Caption &= " em que houve decisão/sentença favorável ao contribuinte"
                pnlMsg.Caption &= " modificando a alíquota RAT da empresa."
                pnlMsg.Caption &= " Deve existir na tabela de Processos."

            Case 110 : pnlMsg.Caption = "FAP - Tipo Processo, preencher com o número do processo administrativo/judicial"
                pnlMsg.Caption &= " em caso de existência, de processo administrativo ou judicial"
                pnlMsg.Caption &= " em que houve decisão/sentença favorável ao contribuinte"
                pnlMsg.Caption &= " modificando a alíquota FAP da empresa."
                pnlMsg.Caption &= " (A-Administrativo J-Judicial)."

            Case 120 : pnlMsg.Caption = "FAT - Número do Processo, preencher com o número do processo administrativo/judicial"
                pnlMsg.Caption &= " em caso de existência, de processo administrativo ou judicial"
                pnlMsg.Caption &= " em que houve decisão/sentença favorável ao contribuinte"
                pnlMsg.Caption &= " modificando a alíquota FAT da empresa."
                pnlMsg.Caption &= " Deve existir na tabela de Processos."

            Case 650, 670, 690, 710, 730, 750, 770, 790, 810, 830 : pnlMsg.Caption = "Proc.Jud.Terceiros - Informar o código de terceiro caso exista processo judicial"
                pnlMsg.Caption &= " com sentença/decisão favorável ao contribuinte, relativo às "
                pnlMsg.Caption &= " contribuições destinadas a outras Entidades/Fundos."

            Case 660, 680, 700, 720, 740, 760, 780, 800, 820, 840 : pnlMsg.Caption = "Proc.Jud.Terceiros - Informar o número do processo judicial"
                pnlMsg.Caption &= " com sentença/decisão favorável ao contribuinte, relativo às "
                pnlMsg.Caption &= " contribuições destinadas a outras Entidades/Fundos. "

            Case 470 : pnlMsg.Caption = "Subs.Contrib.Patronal - Indicativo de Substituição: (1 - Contrib. Patronal substituída"
                pnlMsg.Caption &= " 2 - Contribuição Patronal não substituída)."


            Case 480 : pnlMsg.Caption = "Subs.Contrib.Patronal - Informar ZERO se Indicativo de Substituição = 1. Caso contrário,"
                pnlMsg.Caption &= "preencher com o percentual correspondente a razão entre a"
                pnlMsg.Caption &= "receita de atividades não relacionadas nos artigos 7 e 8 da Lei"
                pnlMsg.Caption &= "12.546/2011 e a receita bruta total, preencher no formato 999.99."

            ' The options listed here, 0 to 6, match the range that pCriticaParametros enforces
            ' for 490.
            Case 490 : pnlMsg.Caption = "Opção de registro de ponto (jornada) adotada pelo estabelecimento. Indicar o" & vbNewLine
                pnlMsg.Caption &= "sistema de controle de ponto preponderante, conforme opções:" & vbNewLine
                pnlMsg.Caption &= "0 - Não utiliza;" & vbNewLine
                pnlMsg.Caption &= "1 - Manual;" & vbNewLine
                pnlMsg.Caption &= "2 - Mecânico;" & vbNewLine
                pnlMsg.Caption &= "3 - Eletrônico (portaria MTE 1.510/2009);" & vbNewLine
                pnlMsg.Caption &= "4 - Não eletrônico alternativo (art. 1° da Portaria MTE 373/2011);" & vbNewLine
                pnlMsg.Caption &= "5 - Eletrônico alternativo ( art. 2° da Portaria MTE 373/2011)." & vbNewLine
                pnlMsg.Caption &= "6 - Eletrônico - outros" & vbNewLine
                pnlMsg.Caption &= "Valores Válidos: 0, 1, 2, 3, 4, 5, 6."


            ' The values 0 to 2 listed here match the check for 500 in pCriticaParametros.
            Case 500 : pnlMsg.Caption = "Indicativo de contratação de aprendiz:" & vbNewLine
                pnlMsg.Caption &= "0 - Dispensado de acordo com a lei;" & vbNewLine
                pnlMsg.Caption &= "1 - Dispensado, mesmo que parcialmente, em virtude de processo judicial;" & vbNewLine
                pnlMsg.Caption &= "2 - Obrigado." & vbNewLine
                pnlMsg.Caption &= "Valores Válidos: 0, 1, 2."

            Case 510 : pnlMsg.Caption = "Preencher com o número do processo judicial." & vbNewLine
                pnlMsg.Caption &= "Validação: O preenchimento é obrigatório se {contApr} for igual a [1]." & vbNewLine
                pnlMsg.Caption &= "Deve ser um número de processo judicial válido e existente na Tabela de" & vbNewLine
                pnlMsg.Caption &= "Processos - S-1070."

            Case 520 : pnlMsg.Caption = "Informar se o estabelecimento realiza a contratação de aprendiz por" & vbNewLine
                pnlMsg.Caption &= "intermédio de entidade educativa sem fins lucrativos que tenha por objetivo a" & vbNewLine
                pnlMsg.Caption &= "assistência ao adolescente e à educação profissional (art. 430, inciso II, CLT):" & vbNewLine
                pnlMsg.Caption &= "S - Sim;" & vbNewLine
                pnlMsg.Caption &= "N - Não." & vbNewLine
                pnlMsg.Caption &= "Validação: O preenchimento é obrigatório se {contApr} for igual a [1, 2]." & vbNewLine
                pnlMsg.Caption &= "Valores Válidos: S, N."

            ' The values 0, 1, 2 and 9 listed here match the exact-text check for 530.
            Case 530 : pnlMsg.Caption = "Indicativo de contratação de PCD:" & vbNewLine
                pnlMsg.Caption &= "0 - Dispensado de acordo com a lei;" & vbNewLine
                pnlMsg.Caption &= "1 - Dispensado, mesmo que parcialmente, em virtude de processo judicial;" & vbNewLine
                pnlMsg.Caption &= "2 - Com exigibilidade suspensa, mesmo que parcialmente em virtude de" & vbNewLine
                pnlMsg.Caption &= "Termo de Compromisso firmado com o Ministério do Trabalho;" & vbNewLine
                pnlMsg.Caption &= "9 - Obrigado." & vbNewLine
                pnlMsg.Caption &= "Valores Válidos: 0, 1, 2, 9."

            Case 540 : pnlMsg.Caption = "Preencher com o número do processo judicial." & vbNewLine
                pnlMsg.Caption &= "Validação: Informação obrigatória se {contPCD} = [1]." & vbNewLine
                pnlMsg.Caption &= "Deve ser um número de processo administrativo ou judicial válido e existente" & vbNewLine
                pnlMsg.Caption &= "na Tabela de Processos - S-1070." & vbNewLine

            ' These entries are CNPJ numbers; pCriticaParametros requires 14 numeric characters
            ' for them.
            Case 550, 560, 570, 580, 590, 600, 610, 620, 630, 640 : pnlMsg.Caption = "Informar o número de inscrição da entidade educativa." & vbNewLine
                pnlMsg.Caption &= "Validação: O preenchimento é obrigatório se {contEntEd} for igual a [S]." & vbNewLine
                pnlMsg.Caption &= "Deve ser um número de CNPJ válido."

            ' The example adds the two entity codes, 0008 plus 0064, to get 0072.
            Case 850 : pnlMsg.Caption = "Informar o código combinado dos Terceiros para os quais o recolhimento está" & vbNewLine
                pnlMsg.Caption &= "suspenso em virtude de processos Judiciais. Exemplo: Se o contribuinte" & vbNewLine
                pnlMsg.Caption &= "possui decisões de processos para suspensão de recolhimentos ao Sesi (0008)" & vbNewLine
                pnlMsg.Caption &= "e ao Sebrae (0064), deve informar o código combinado das duas entidades, ou seja, 0072."

            Case Else : pnlMsg.Caption = ""
        End Select

    End Sub

    ''' <summary>
    ''' Any edit to the content by the user switches the toolbar to a new layout. The switch is
    ''' skipped while Form_Load fills the box.
    ''' </summary>
    Private Sub txContParam_Change() Handles txContParam.Change
        If lfLoading Then Exit Sub
        CRTBAR1.CR_SetBarra("0001100")
    End Sub


    ''' <summary>
    ''' Runs on every keystroke and on every text assignment by code. It compares the raw text
    ''' without Trim, so " 100" falls into the Else branch.
    ''' </summary>
    Private Sub txNroParam_Change() Handles txNroParam.Change

        ' For 100, 120 and the process-number entries 660 to 840, the content comes from the
        ' process picklist. The list button is shown, the content box is narrowed beside it, and
        ' both text boxes are locked.
        If txNroParam.Text = "100" Then
            cmdPList(1).Visible = True
            txContParam.Width = 8070
            txContParam.Enabled = False
            txDenom.Enabled = False
        ElseIf txNroParam.Text = "90" Then
            cmdPList(1).Visible = False
            txContParam.Width = 8370
            txContParam.Enabled = False
            txDenom.Enabled = False
            txNroParam.Text = ""
            VBLibrary.VB6Methods.MsgBox6("O parâmetro nº 90 RAT - Tipo de Processo é preenchido automáticamente", vbInformation, Nothing)
        ElseIf txNroParam.Text = "120" Then
            cmdPList(1).Visible = True
            txContParam.Width = 8070
            txContParam.Enabled = False
            txDenom.Enabled = False
        ElseIf txNroParam.Text = "110" Then
            cmdPList(1).Visible = False
            txContParam.Width = 8370
            txContParam.Enabled = False
            txDenom.Enabled = False
            txNroParam.Text = ""
            VBLibrary.VB6Methods.MsgBox6("O parâmetro nº 110 FAP - Tipo de Processo é preenchido automáticamente", vbInformation, Nothing)
        ElseIf (txNroParam.Text = "660" Or txNroParam.Text = "680" Or txNroParam.Text = "700" Or _
                txNroParam.Text = "720" Or txNroParam.Text = "740" Or txNroParam.Text = "760" Or _
                txNroParam.Text = "780" Or txNroParam.Text = "800" Or txNroParam.Text = "820" Or _
                txNroParam.Text = "840") Then

            cmdPList(1).Visible = True
            txContParam.Width = 8070
            txContParam.Enabled = False
            txDenom.Enabled = False
        Else
            cmdPList(1).Visible = False
            txContParam.Width = 8370
            txContParam.Enabled = True
            txDenom.Enabled = True
        End If


    End Sub

    ''' <summary>
    ''' Enter (code 13) is cleared so that the key has no further effect. A numeric number then
    ''' fills both descriptions and moves focus on to the content box.
    ''' </summary>
    Private Sub txNroParam_KeyPress(ByRef KeyAscii As Short) Handles txNroParam.KeyPress
        If KeyAscii = 13 Then
            KeyAscii = 0
            If VBLibrary.VB6Methods.IsNumeric6(txNroParam.Text) Then
                sDescrParam(CShort(Val(txNroParam.Text)))
                sDescrPnl(CShort(Val(txNroParam.Text)))
                ' SetFocus raises an error when the content box is disabled, as it is for 100, 120
                ' and 660 to 840. Resume Next keeps that error from interrupting the key handling.
                On Error Resume Next
                txContParam.SetFocus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills both descriptions whenever the number box loses focus. Leaving it blank or non-numeric
    ''' gives 0, which clears the denomination and the panel.
    ''' </summary>
    Private Sub txNroParam_LostFocus() Handles txNroParam.LostFocus

        sDescrParam(CShort(Val(txNroParam.Text)))
        sDescrPnl(CShort(Val(txNroParam.Text)))

    End Sub
End Class
