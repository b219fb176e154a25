' Event handlers and a display routine for a GRPS registration form that has a legacy tab and an
' eSocial tab. Option clicks and text Change handlers mark the record as edited through the shared
' flags lfLoading and lfModoEdicao, and any nonzero lfLoading suppresses that marking while code
' is filling controls. sMostraTela switches the form between new, reset and found states, and in
' the found state it loads the oGRPS record into both tabs. The PL1 picklist feeds a chosen code
' into iCodGrps before calling sMostraTela, or fills individual fields, and the CEP key handlers
' fill address boxes from a postal-code lookup.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VBRUN

Partial Class f77GRPSCadastro
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Index is ignored: option 0 decides whether the CNPJ or the CPF box is shown. Both the edit
    ''' marking and the visibility toggle sit inside the lfLoading guard, so neither runs while
    ''' sMostraTela is filling the form.
    ''' </summary>
    Private Sub opTipoInscrProprietario_Click(ByRef Index As Short)

        'ALTERAÇÃO PARA SIMPLES NACIONAL
        If lfLoading = 0 Then
            ' Mode 1 (new record) is never overwritten here, so a new record stays new. From any
            ' other mode, the first user change switches to mode 2 and sets the toolbar string.
            ' For example, after a found record (mode 0), the first click sets mode 2.
            If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
            End If
            ' Exactly one of the two inscription boxes is visible at a time. The hidden box keeps
            ' whatever text it had.
            If opTipoInscrProprietario(0).Value = True Then
                txeESProprCNPJ.Visible = True
                txeESProprCPF.Visible = False
            Else
                txeESProprCNPJ.Visible = False
                txeESProprCPF.Visible = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Option 0 shows the CGC label and box for the service taker, and any other option shows the
    ''' CEI pair instead. sMostraTela repeats this toggle itself because this handler does nothing
    ''' while lfLoading is set.
    ''' </summary>
    Private Sub opTpEmp_Click(ByRef Index As Short)

        If lfLoading = 0 Then
            If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
            End If

            If opTpEmp(0).Value = True Then

                lbCGC.Visible = True
                txeCGCTom.Visible = True
                lbCEI.Visible = False
                txeCEITom.Visible = False
            Else

                lbCGC.Visible = False
                txeCGCTom.Visible = False
                lbCEI.Visible = True
                txeCEITom.Visible = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only marks the record as edited. Choosing a CEI collection type changes no layout.
    ''' </summary>
    Private Sub opTpRecCEI_Click(ByRef Index As Short)

        If lfLoading = 0 Then
            If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
            End If
        End If

    End Sub

    ''' <summary>
    ''' All three branches hide frRecolhCEI and show frCodGRPS and frInfCompl. They differ only in
    ''' the state of CmdInfCplBco and, for options 1 and 2, its caption. ctltela is reset to 0 on
    ''' every user change of collection type.
    ''' </summary>
    Private Sub opTpRecolh_click(ByRef Index As Short)

        If lfLoading = 0 Then
            If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
            End If

            ctltela = 0

            ' Option 0 disables the complementary-info button. Option 1 enables it for CEI
            ' collection, and the remaining option enables it for the service taker.
            If opTpRecolh(0).Value Then
                CmdInfCplBco.Enabled = False
                frRecolhCEI.Visible = False
                frCodGRPS.Visible = True
                frInfCompl.Visible = True
            Else
                If opTpRecolh(1).Value Then
                    CmdInfCplBco.Caption = "Informações Recolhimento CEI"
                    CmdInfCplBco.Enabled = True
                    frRecolhCEI.Visible = False
                    frCodGRPS.Visible = True
                    frInfCompl.Visible = True
                Else
                    CmdInfCplBco.Caption = "Informações Tomador de Serviço"
                    CmdInfCplBco.Enabled = True
                    frRecolhCEI.Visible = False
                    frCodGRPS.Visible = True
                    frInfCompl.Visible = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' pOper 1 prepares a blank new record, 2 resets the form to its initial empty state, and 3
    ''' loads the record whose code is in iCodGrps. Cases 1 and 2 exit inside the Select. Case 3
    ''' falls through to the shared loading code below. Any error jumps to lDeuErro.
    ''' </summary>
    Private Sub sMostraTela(ByRef pOper As Short)
        On Error GoTo lDeuErro

        ' The hourglass is shown for the whole call, and every exit path below restores the
        ' default pointer.
        MousePointer = MousePointerConstants.vbHourglass
        Select Case pOper

            ' lfLoading is raised first so that the Change handlers fired by clearing the boxes do
            ' not mark the record as edited.
            Case 1 'Modo Editar Novo' 

                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 1
                lfLoading = -1

                txCodGRPS.Enabled = True

                ' Clearing Mask before setting Format puts the box into display mode. The GotFocus
                ' handlers do the reverse, setting the entry Mask and clearing Format when the
                ' user enters a box.
                txeCei.Mask = ""
                txeCei.Format = CEIFormat

                txeCGCTom.Mask = ""
                txeCGCTom.Format = CGCFormat
                txeCGCTom.Text = ""

                txeCEITom.Mask = ""
                txeCEITom.Format = CEIFormat
                txeCEITom.Text = ""

                txeCodMunIBGE.Mask = ""
                txeCodMunIBGE.Format = CodMnIBGEformat
                txeCodMunIBGE.Text = ""

                txeESCei.Mask = ""
                txeESCei.Format = CEIFormat
                txeESCei.Text = ""

                txeESCGCTom.Mask = ""
                txeESCGCTom.Format = CGCFormat
                txeESCGCTom.Text = ""

                txeESCPFTom.Mask = ""
                txeESCPFTom.Format = CPFFormat
                txeESCPFTom.Text = ""

                txeESCAEPF.Mask = ""
                txeESCAEPF.Format = CPFFormat
                txeESCAEPF.Text = ""

                txeESCodMunIBGE.Mask = ""
                txeESCodMunIBGE.Format = CodMnIBGEformat
                txeESCodMunIBGE.Text = ""

                txeESContrCNPJ.Mask = ""
                txeESContrCNPJ.Format = CGCFormat
                txeESContrCNPJ.Text = ""

                txeESContrCPF.Mask = ""
                txeESContrCPF.Format = CPFFormat
                txeESContrCPF.Text = ""

                txeESProprCNPJ.Mask = ""
                txeESProprCNPJ.Format = CGCFormat
                txeESProprCNPJ.Text = ""

                txeESProprCPF.Mask = ""
                txeESProprCPF.Format = CPFFormat
                txeESProprCPF.Text = ""

                txRazaoSocial.Text = ""
                txCodRec.Text = ""
                lbCodRec.Caption = ""
                txCodGRPS.Text = ""
                txGrpDenom.Text = ""
                txCodFPAS.Text = ""
                txCodSAT.Text = ""
                txAliqSAT.Text = ""
                txCodTerc.Text = ""
                txPercIsencao.Text = ""
                txCodPgGPS.Text = ""
                txGrpLin1.Text = ""
                txGrpLin2.Text = ""
                txGrpLin3.Text = ""
                txGrpLin4.Text = ""

                txeCei.Text = ""
                txEndRua.Text = ""
                txEndNumero.Text = ""
                txEndComplem.Text = ""
                txEndBairro.Text = ""
                txEndCidade.Text = ""
                txEndEstado.Text = ""
                txeEndCep.Text = ""
                txTelefone.Text = ""
                txRamal.Text = ""
                txFax.Text = ""
                txeCodMunIBGE.Text = ""

                txESCodFPAS.Text = ""
                txESAliqRAT.Text = ""
                txESCodTerc.Text = ""
                txESAliqTerc.Text = ""
                txESAliqRATAjust.Text = ""
                txESFAP.Text = ""
                txESCNAEPrep.Text = ""
                txESRazaoSocial.Text = ""
                txESCodTpLograd.Text = ""
                txESDenTpLograd.Text = ""
                txESEndRua.Text = ""
                txESEndNumero.Text = ""
                txESEndComplem.Text = ""
                txESEndBairro.Text = ""
                txESEndCidade.Text = ""
                txESEndEstado.Text = ""
                txeESEndCep.Text = ""
                txESTelefone.Text = ""
                txESRamal.Text = ""
                txESFax.Text = ""
                txeESCodMunIBGE.Text = ""
                frESCodGRPS.Enabled = True
                frESInfCompl.Enabled = True

                ' Option arrays are cleared through each member so that no CAEPF type or
                ' substitution choice is preselected on a new record.
                opIdSubstContrPatrObra(0).Value = 0
                opIdSubstContrPatrObra(1).Value = 0
                OpTpCaepf(0).Value = 0
                OpTpCaepf(1).Value = 0
                OpTpCaepf(2).Value = 0
                cbFilial.ListIndex = -1

                chkDesabilitada.Value = 0
                frTipRecolh.Enabled = True
                frCodGRPS.Enabled = True
                frInfCompl.Enabled = True
                frRecolhCEI.Enabled = True
                ' lfLoading is dropped before the two lines below on purpose. Setting
                ' opTpRecolh(0) then runs opTpRecolh_click with lfLoading 0 and lfModoEdicao 1,
                ' which lays out the frames without changing the mode away from new.
                lfLoading = False
                SSTab1.Tab = 0
                SSTab2.Tab = 0
                cbESTipoRecolhimento.ListIndex = 0
                opTpRecolh(0).Value = True
                ' The code box, enabled above, receives focus so the user starts by typing the new
                ' GRPS code.
                txCodGRPS.SetFocus()
                MousePointer = MousePointerConstants.vbDefault
                Exit Sub

            ' lfTbVz is set nonzero here, and it is what makes a later pass through the shared
            ' section stop early.
            Case 2 'Modo Volta Inicial'

                lfTbVz = -1 : lfLoading = -1
                txeCei.Mask = ""
                txeCei.Format = CEIFormat

                txeCGCTom.Mask = ""
                txeCGCTom.Format = CGCFormat
                txeCGCTom.Text = ""
                txeCEITom.Mask = ""
                txeCEITom.Format = CEIFormat
                txeCEITom.Text = ""
                txRazaoSocial.Text = ""
                txeCodMunIBGE.Mask = ""
                txeCodMunIBGE.Format = CodMnIBGEformat
                txeCodMunIBGE.Text = ""
                txCodRec.Text = ""
                lbCodRec.Caption = ""
                txCodGRPS.Enabled = True
                txCodGRPS.Text = ""
                txGrpDenom.Text = ""
                txCodFPAS.Text = ""
                txCodSAT.Text = ""
                txAliqSAT.Text = ""
                txCodTerc.Text = ""
                txPercIsencao.Text = ""
                txCodPgGPS.Text = ""
                txGrpLin1.Text = ""
                txGrpLin2.Text = ""
                txGrpLin3.Text = ""
                txGrpLin4.Text = ""
                txeCei.Text = ""
                txEndRua.Text = ""
                txEndNumero.Text = ""
                txEndComplem.Text = ""
                txEndBairro.Text = ""
                txEndCidade.Text = ""
                txEndEstado.Text = ""
                txeEndCep.Text = ""
                txTelefone.Text = ""
                txRamal.Text = ""
                txFax.Text = ""
                txeCodMunIBGE.Text = ""

                txeESCei.Mask = ""
                txeESCei.Format = CEIFormat
                txeESCei.Text = ""
                txeESCGCTom.Mask = ""
                txeESCGCTom.Format = CGCFormat
                txeESCGCTom.Text = ""
                txeESCPFTom.Mask = ""
                txeESCPFTom.Format = CPFFormat
                txeESCPFTom.Text = ""
                txeESCAEPF.Mask = ""
                txeESCAEPF.Format = CPFFormat
                txeESCAEPF.Text = ""
                txeESCodMunIBGE.Mask = ""
                txeESCodMunIBGE.Format = CodMnIBGEformat
                txeESCodMunIBGE.Text = ""
                txeESContrCNPJ.Mask = ""
                txeESContrCNPJ.Format = CGCFormat
                txeESContrCNPJ.Text = ""
                txeESContrCPF.Mask = ""
                txeESContrCPF.Format = CPFFormat
                txeESContrCPF.Text = ""
                txeESProprCNPJ.Mask = ""
                txeESProprCNPJ.Format = CGCFormat
                txeESProprCNPJ.Text = ""
                txeESProprCPF.Mask = ""
                txeESProprCPF.Format = CPFFormat
                txeESProprCPF.Text = ""

                txESCodFPAS.Text = ""
                txESAliqRAT.Text = ""
                txESCodTerc.Text = ""
                txESAliqTerc.Text = ""
                txESAliqRATAjust.Text = ""
                txESFAP.Text = ""
                txESCNAEPrep.Text = ""
                txESRazaoSocial.Text = ""
                txESCodTpLograd.Text = ""
                txESDenTpLograd.Text = ""
                txESEndRua.Text = ""
                txESEndNumero.Text = ""
                txESEndComplem.Text = ""
                txESEndBairro.Text = ""
                txESEndCidade.Text = ""
                txESEndEstado.Text = ""
                txeESEndCep.Text = ""
                txESTelefone.Text = ""
                txESRamal.Text = ""
                txESFax.Text = ""
                txeESCodMunIBGE.Text = ""
                opIdSubstContrPatrObra(0).Value = 0
                opIdSubstContrPatrObra(1).Value = 0
                OpTpCaepf(0).Value = 0
                OpTpCaepf(1).Value = 0
                OpTpCaepf(2).Value = 0
                cbFilial.ListIndex = -1

                chkDesabilitada.Value = 0
                ' The main frames are disabled so nothing can be edited until a new record is
                ' started or a record is found.
                frTipRecolh.Enabled = False
                frCodGRPS.Enabled = False
                frInfCompl.Enabled = False
                frRecolhCEI.Enabled = False
                ' Both flags are cleared only after all boxes are emptied, so the clearing itself
                ' never marks an edit.
                lfModoEdicao = 0 : lfLoading = 0
                CRTBAR1.CR_SetBarra("1212222")

                MousePointer = MousePointerConstants.vbDefault
                Exit Sub

            Case 3 'Modo Encontrou'

                ' Clearing lfTbVz lets execution continue past the test below into the record
                ' load. The form is placed in mode 0, meaning unchanged.
                SSTab1.Tab = 1 : lfTbVz = 0 : CRTBAR1.CR_SetBarra("1212201") : lfModoEdicao = 0
        End Select

        ' Only case 3 reaches this test with lfTbVz known to be 0. Any other pOper value reaches
        ' it with lfTbVz as an earlier call left it.
        If lfTbVz Then
            MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        '------------------------------------------
        'Usado nas operacoes: Novo/Excluir/Encontrou

        txCodGRPS.Enabled = False

        ' lfLoading stays set for the whole fill, so option clicks and Change events raised by the
        ' assignments below do not switch to mode 2 or run their layout code.
        lfLoading = True
        txeCei.Mask = ""
        txeCei.Format = CEIFormat

        txeCGCTom.Mask = ""
        txeCGCTom.Format = CGCFormat

        txeCEITom.Mask = ""
        txeCEITom.Format = CEIFormat

        txeCodMunIBGE.Mask = ""
        txeCodMunIBGE.Format = CodMnIBGEformat

        'Projeto ESOCIAL - demais tabelas - Inicio


        txeESCei.Mask = ""
        txeESCei.Format = CEIFormat
        txeESCei.Text = ""

        txeESCGCTom.Mask = ""
        txeESCGCTom.Format = CGCFormat
        txeESCGCTom.Text = ""

        txeESCPFTom.Mask = ""
        txeESCPFTom.Format = CPFFormat
        txeESCPFTom.Text = ""

        txeESCAEPF.Mask = ""
        txeESCAEPF.Format = CPFFormat
        txeESCAEPF.Text = ""

        txeESCodMunIBGE.Mask = ""
        txeESCodMunIBGE.Format = CodMnIBGEformat
        txeESCodMunIBGE.Text = ""

        txeESContrCNPJ.Mask = ""
        txeESContrCNPJ.Format = CGCFormat
        txeESContrCNPJ.Text = ""

        txeESContrCPF.Mask = ""
        txeESContrCPF.Format = CPFFormat
        txeESContrCPF.Text = ""

        txeESProprCNPJ.Mask = ""
        txeESProprCNPJ.Format = CGCFormat
        txeESProprCNPJ.Text = ""

        txeESProprCPF.Mask = ""
        txeESProprCPF.Format = CPFFormat
        txeESProprCPF.Text = ""

        'Projeto ESOCIAL - demais tabelas - Fim


        With oGRPS
            ' The record is looked up by company and by the code that PL1_Change stored in
            ' iCodGrps. A Retorno of 0 means it was found, and any other value skips all filling
            ' below.
            .CodEmpresa = HSIS.CodEmpresa
            .CodGRPS = iCodGrps
            .TpAcesso = 1
            .MontaSet()

            If .Retorno = 0 Then

                txCodGRPS.Text = .CodGRPS
                txGrpDenom.Text = .Denominacao
                txCodRec.Text = .CodRecolhimento
                ' The recolhimento description comes from the characteristic table TABCDREC, keyed
                ' by the code just loaded.
                lbCodRec.Caption = oModObj.CR_fGetDescrCarac("TABCDREC", (.CodRecolhimento))

                ' Only values 1 to 3 select an option. Any other value leaves the options as they
                ' were before the load.
                Select Case .TipoRecolhimento
                    Case 1
                        opTpRecolh(0).Value = True
                    Case 2
                        opTpRecolh(1).Value = True
                    Case 3
                        opTpRecolh(2).Value = True
                End Select

                ' This mirrors opTpRecolh_click, which is suppressed during loading. Unlike that
                ' handler, option 0 here also sets the CEI caption on the disabled button.
                If opTpRecolh(0).Value = True Then
                    CmdInfCplBco.Caption = "Informações Recolhimento CEI"
                    CmdInfCplBco.Enabled = False
                    frRecolhCEI.Visible = False
                    frCodGRPS.Visible = True
                    frInfCompl.Visible = True
                    ctltela = 0
                Else
                    If opTpRecolh(1).Value Then
                        CmdInfCplBco.Caption = "Informações Recolhimento CEI"
                        CmdInfCplBco.Enabled = True
                        frRecolhCEI.Visible = False
                        frCodGRPS.Visible = True
                        frInfCompl.Visible = True
                        ctltela = 0
                    Else
                        CmdInfCplBco.Caption = "Informações Tomador de Serviço"
                        CmdInfCplBco.Enabled = True
                        frRecolhCEI.Visible = False
                        frCodGRPS.Visible = True
                        frInfCompl.Visible = True
                        ctltela = 0
                    End If
                End If

                txRazaoSocial.Text = .RazaoSocialTomador

                ' A value of 2 selects option 1 (CEI). Every other value, including 0, falls back
                ' to option 0 (CGC).
                If .TipoEmpresaTomador = 2 Then
                    opTpEmp(1).Value = True
                Else
                    opTpEmp(0).Value = True
                End If

                If opTpEmp(0).Value = True Then 'MATRIZ

                    lbCGC.Visible = True
                    txeCGCTom.Visible = True
                    lbCEI.Visible = False
                    txeCEITom.Visible = False
                Else

                    lbCGC.Visible = False
                    txeCGCTom.Visible = False
                    lbCEI.Visible = True
                    txeCEITom.Visible = True
                End If

                ' Both the CGC and the CEI values are written whichever of the two boxes is
                ' visible, so switching the option later reveals stored data.
                txeCGCTom.Text = .CodCgcTomador
                txeCEITom.Text = .CodCeiTomador

                ' Values outside 1 to 3 select no CEI collection option.
                Select Case .TipoRecolhCEI
                    Case 1
                        opTpRecCEI(0).Value = True
                    Case 2
                        opTpRecCEI(1).Value = True
                    Case 3
                        opTpRecCEI(2).Value = True
                End Select

                txeCei.Text = .CodCEIRecolhCEI 'CEI

                txEndRua.Text = .EndRuaCEI 'Rua  
                txEndNumero.Text = .EndNumeroCEI 'Numero

                txEndComplem.Text = .EndComplemCEI 'Complemento  
                txEndBairro.Text = .EndBairroCEI 'Bairro 
                txEndCidade.Text = .EndCidadeCEI 'Cidade

                txEndEstado.Text = .EndEstadoCEI 'Estado
                txeEndCep.Text = .EndCEPCEI 'CEP
                txTelefone.Text = .TelefoneCEI 'Telefone
                txRamal.Text = .RamalCEI 'Ramal
                txFax.Text = .FaxCEI 'Fax
                txeCodMunIBGE.Text = .CodMunIBGE

                'campos relacionados ao tom. servico

                txCodFPAS.Text = .CodFPAS 'codigo de fpas
                txCodSAT.Text = .CodSAT 'codigo sat
                ' Rates are shown with four decimals, for example 2.5 becomes "2.5000". The
                ' exemption percentage at two decimals turns 12.3 into "12.30".
                txAliqSAT.Text = Format((.AliqSAT), "##0.0000") 'aliquota sat
                txCodTerc.Text = .codTerceiros 'cod. terceiros
                txPercIsencao.Text = Format((.IsencaoFilantr), "##0.00") 'percentual de isencao
                txCodPgGPS.Text = .CodPgGPS 'codigo da previdencia social onde sera pago o gps
                txGrpLin1.Text = .Lin1Campo8 'Linha 1 - Campo 8 - Codigo de Recolhimento - GR
                txGrpLin2.Text = .Lin2Campo8 'Linha 2 - Campo 8 - Codigo de Recolhimento da Previdencia Social
                txGrpLin3.Text = .Lin3Campo8 'Linha 3 - Campo 8 - Codigo de Recolhimento do FGTS
                txGrpLin4.Text = .Lin4Campo8 'Linha 4 - Campo 8 - Codigo do Receita de Pis


                '--------------------------------
                'Projeto ESOCIAL - demais tabelas - Inicio
                cbESTipoRecolhimento.ListIndex = -1
                ' Stored codes are not list positions: 1 to 11 map to indexes 0 to 10, 21 to 24 to
                ' 11 to 14, and 90 and 91 to 15 and 16. For example, code 22 selects index 12. The
                ' combo items must stay in this order.
                Select Case .ESTipoRecolhimento
                    Case 1
                        cbESTipoRecolhimento.ListIndex = 0
                    Case 2
                        cbESTipoRecolhimento.ListIndex = 1
                    Case 3
                        cbESTipoRecolhimento.ListIndex = 2
                    Case 4
                        cbESTipoRecolhimento.ListIndex = 3
                    Case 5
                        cbESTipoRecolhimento.ListIndex = 4
                    Case 6
                        cbESTipoRecolhimento.ListIndex = 5
                    Case 7
                        cbESTipoRecolhimento.ListIndex = 6
                    Case 8
                        cbESTipoRecolhimento.ListIndex = 7
                    Case 9
                        cbESTipoRecolhimento.ListIndex = 8
                    Case 10
                        cbESTipoRecolhimento.ListIndex = 9
                    Case 11
                        cbESTipoRecolhimento.ListIndex = 10
                    Case 21
                        cbESTipoRecolhimento.ListIndex = 11
                    Case 22
                        cbESTipoRecolhimento.ListIndex = 12
                    Case 23
                        cbESTipoRecolhimento.ListIndex = 13
                    Case 24
                        cbESTipoRecolhimento.ListIndex = 14
                    Case 90
                        cbESTipoRecolhimento.ListIndex = 15
                    Case 91
                        cbESTipoRecolhimento.ListIndex = 16
                    Case Else
                        cbESTipoRecolhimento.ListIndex = -1
                End Select
                'Projeto ESOCIAL - demais tabelas - Fim

                txESRazaoSocial.Text = .RazaoSocialTomador

                ' A value of 2 selects option 1, which shows the CPF box. Anything else selects
                ' option 0 with the CGC box. The toggle is done inline because the handlers are
                ' guarded out while loading.
                If .ESTipoEmpresaTomador = 2 Then
                    opESTpEmpTom(1).Value = True
                Else
                    opESTpEmpTom(0).Value = True
                End If

                If opESTpEmpTom(0).Value = True Then

                    lbESCGC.Visible = True
                    txeESCGCTom.Visible = True
                    lbESCEI.Visible = False
                    txeESCPFTom.Visible = False

                Else

                    lbESCGC.Visible = False
                    txeESCGCTom.Visible = False
                    lbESCEI.Visible = True
                    txeESCPFTom.Visible = True

                End If


                ' The eSocial tab reuses the legacy CGC, CEI and company-name properties, so both
                ' tabs show the same values for them.
                txeESCGCTom.Text = .CodCgcTomador
                txeESCPFTom.Text = .ESCPFTomador
                txeESCei.Text = .CodCEIRecolhCEI

                ' Values other than 1 or 2 leave both substitution options unselected, not
                ' defaulted.
                If .IdSubstContrPatrObra = 1 Then
                    opIdSubstContrPatrObra(0).Value = True
                ElseIf .IdSubstContrPatrObra = 2 Then
                    opIdSubstContrPatrObra(1).Value = True
                Else
                    opIdSubstContrPatrObra(0).Value = 0
                    opIdSubstContrPatrObra(1).Value = 0
                End If

                ' The CAEPF type accepts 1 to 3. Anything else clears all three options.
                If .Indentificador = 1 Then
                    OpTpCaepf(0).Value = True
                ElseIf .Indentificador = 2 Then
                    OpTpCaepf(1).Value = True
                ElseIf .Indentificador = 3 Then
                    OpTpCaepf(2).Value = True
                Else
                    OpTpCaepf(0).Value = 0
                    OpTpCaepf(1).Value = 0
                    OpTpCaepf(2).Value = 0
                End If


                txeESCAEPF.Text = .CodCAEPF

                txESCodTpLograd.Text = .CodTipoLogradouro
                txESDenTpLograd.Text = .TipoLogradouro

                ' The eSocial address is filled from the same CEI address properties as the legacy
                ' tab.
                txESEndRua.Text = .EndRuaCEI
                txESEndNumero.Text = .EndNumeroCEI
                txESEndComplem.Text = .EndComplemCEI
                txESEndBairro.Text = .EndBairroCEI
                txESEndCidade.Text = .EndCidadeCEI
                txESEndEstado.Text = .EndEstadoCEI
                txeESEndCep.Text = .EndCEPCEI
                txESTelefone.Text = .TelefoneCEI
                txESRamal.Text = .RamalCEI
                txESFax.Text = .FaxCEI
                txeESCodMunIBGE.Text = .CodMunIBGE


                ' Only the box matching the inscription type is filled. The other stays empty from
                ' the clearing earlier in this method, and any type other than 1 is treated as
                ' CPF.
                If .TpInscrContratante = 1 Then
                    opTipoInscrContratante(0).Value = True
                    txeESContrCNPJ.Text = .CnpjContratante
                Else
                    txeESContrCPF.Text = .CpfContratante
                    opTipoInscrContratante(1).Value = True
                End If

                'ALTERADO PARA SIMPLES NACIONAL
                If .TpInscrProprietario = 1 Then
                    ' The owner inscription follows the same rule: type 1 fills the CNPJ box, and
                    ' any other type fills the CPF box.
                    opTipoInscrProprietario(0).Value = True
                    txeESProprCNPJ.Text = .CnpjProprietario
                Else
                    opTipoInscrProprietario(1).Value = True
                    txeESProprCPF.Text = .CpfProprietario
                End If

                txESCodFPAS.Text = .CodFPAS 'codigo de fpas
                txESAliqRAT.Text = Format((.AliqSAT), "##0.0000") 'aliquota sat
                txESCodTerc.Text = .codTerceiros 'cod. terceiros
                txESAliqTerc.Text = Format((.AliqTerceiros), "##0.00") 'aliquota de terceiros
                ' The adjusted rate uses "#0.0000", so 0.75 is shown as "0.7500".
                txESAliqRATAjust.Text = Format((.aliqRatAjustada), "#0.0000") 'aliquota ratio adj

                ' The FAP rate is written only when the eSocial collection type mapped to a list
                ' entry. Otherwise the box is not written here.
                If cbESTipoRecolhimento.ListIndex <> -1 Then
                    txESFAP.Text = Format((.AliqFAPOPP), "#0.0000")
                End If

                txESCNAEPrep.Text = .cnaePreponderante

                ' A nonzero branch number is matched against each item's ItemData. If nothing
                ' matches, the combo keeps its current selection, and zero clears it.
                If .NroFilial Then
                    For I As Short = 0 To cbFilial.ListCount - 1
                        If cbFilial.ItemData(I) = .NroFilial Then
                            cbFilial.ListIndex = I
                            Exit For
                        End If
                    Next I
                Else
                    cbFilial.ListIndex = -1
                End If

                ' The checkbox value is taken directly from Habilitado.
                chkDesabilitada.Value = .Habilitado

            End If

        End With
        ' Change tracking resumes only after every control has been filled.
        lfLoading = False
        MousePointer = MousePointerConstants.vbDefault

lSaida:
        Exit Sub

' The error is reported with the failing line from Erl. lfLoading is cleared so that later edits
' are still tracked after a failed load.
lDeuErro:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela Linha: " & CStr(Erl()))
        lfLoading = False
        MousePointer = MousePointerConstants.vbDefault
        Exit Sub

        Resume

    End Sub

    ''' <summary>
    ''' PL1 serves several picklists told apart by Indice. A false Status means nothing was chosen,
    ''' so only the pointer is restored.
    ''' </summary>
    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change

        If Not Status Then
            MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Indice = 0 Then
            ' Val turns the returned text into the code. For example, "15" gives 15 and calls
            ' sMostraTela(3). An empty or non-numeric return gives 0 and resets the form with case
            ' 2.
            iCodGrps = Val(PL1.Retorno1)
            If iCodGrps = 0 Then
                sMostraTela(2)
            Else
                sMostraTela(3)
            End If
        ElseIf Indice = 1 Then
            ' Index 1 fills the legacy state box, 3 the eSocial state box, and 4 the street-type
            ' code and its description.
            txEndEstado.Text = PL1.Retorno1
        ElseIf Indice = 3 Then
            txESEndEstado.Text = PL1.Retorno1
        ElseIf Indice = 4 Then
            txESCodTpLograd.Text = PL1.Retorno1
            txESDenTpLograd.Text = PL1.Retorno2
        Else
            ' Every other index, including 2, is treated as the recolhimento code picklist
            ' returning a code and a description.
            txCodRec.Text = PL1.Retorno1
            lbCodRec.Caption = PL1.Retorno2
        End If

        MousePointer = MousePointerConstants.vbDefault

    End Sub

    Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError

        ' Picklist errors are shown as a critical message with only an OK button.
        oErr.CR_ExibeErros(CodErro, Descricao, (vbCritical + vbOKOnly), "Picklist", Tipo)
        MousePointer = MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Pressing Enter in the CEP box runs the address lookup. ClipText passes the CEP digits
    ''' without the mask literals.
    ''' </summary>
    Private Sub txeEndCep_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txeEndCep.KeyDown

        If KeyCode = vbKeyReturn Then
            ' The lookup receives the current street and the CEP, and it fills I_LogrCep when it
            ' returns true. On false, no box is changed.
            If CR_f77BuscaLogradouro(txEndRua.Text, txeEndCep.ClipText, I_LogrCep) Then

                'Código do Tipo de Logradouro
                '----------------------------
                txESCodTpLograd.Text = I_LogrCep.TpLogr

                'Descrição do código do Tipo de Logradouro
                '------------------------------------------
                txESDenTpLograd.Text = oModObj.CR_fGetDescrCarac("TPLOGRAD", txESCodTpLograd.Text)

                ' The street-type boxes filled above belong to the eSocial tab even though this
                ' lookup starts from the legacy CEP box.
                txEndRua.Text = I_LogrCep.NoLogr
                txEndBairro.Text = I_LogrCep.Bairro
                txEndCidade.Text = I_LogrCep.Cidade
                txEndEstado.Text = I_LogrCep.UnidFed
                txeCodMunIBGE.Text = I_LogrCep.CodMun

            End If
        End If

    End Sub

    ''' <summary>
    ''' Only marks the record as edited, and never while the form is being loaded.
    ''' </summary>
    Private Sub txeESCAEPF_Change() Handles txeESCAEPF.Change

        If lfLoading = 0 Then
            If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
            End If
        End If

    End Sub

    ''' <summary>
    ''' On entry the box switches from display format to the CAEPF input mask.
    ''' </summary>
    Private Sub txeESCAEPF_GotFocus() Handles txeESCAEPF.GotFocus

        txeESCAEPF.Mask = CAEPFMask
        txeESCAEPF.Format = ""

    End Sub

    ''' <summary>
    ''' The eSocial CEI is copied into the legacy CEI box so both tabs stay in step. lfLoading is
    ''' raised around the copy so that the mirrored write counts as a program write for the loading
    ''' guard. Because the copy sits inside the guard, sMostraTela's own writes are not mirrored.
    ''' </summary>
    Private Sub txeESCei_Change() Handles txeESCei.Change

        If lfLoading = 0 Then
            If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
            End If

            lfLoading = True
            txeCei.Text = txeESCei.Text
            lfLoading = False
        End If

    End Sub

    ''' <summary>
    ''' On entry the CEI box switches from display format to the CEI input mask.
    ''' </summary>
    Private Sub txeESCei_GotFocus() Handles txeESCei.GotFocus

        txeESCei.Mask = CEIMask
        txeESCei.Format = ""

    End Sub

    Private Sub txeESContrCNPJ_Change() Handles txeESContrCNPJ.Change

        If lfLoading = 0 Then
            If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
            End If
        End If

    End Sub

    ''' <summary>
    ''' On entry the contractor CNPJ box switches to the CGC input mask.
    ''' </summary>
    Private Sub txeESContrCNPJ_GotFocus() Handles txeESContrCNPJ.GotFocus

        txeESContrCNPJ.Mask = CGCMask
        txeESContrCNPJ.Format = ""

    End Sub

    Private Sub txeESContrCPF_Change() Handles txeESContrCPF.Change

        If lfLoading = 0 Then
            If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
            End If
        End If

    End Sub

    ''' <summary>
    ''' On entry the contractor CPF box switches to the CPF input mask.
    ''' </summary>
    Private Sub txeESContrCPF_GotFocus() Handles txeESContrCPF.GotFocus

        txeESContrCPF.Mask = CPFMask
        txeESContrCPF.Format = ""

    End Sub

    ''' <summary>
    ''' Only marks the record as edited, and never while the form is being loaded.
    ''' </summary>
    Private Sub txeESCpfTom_Change() Handles txeESCPFTom.Change

        If lfLoading = 0 Then
            If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
            End If
        End If

    End Sub

    ''' <summary>
    ''' This is the same lookup as txeEndCep_KeyDown, but it reads and fills only the eSocial
    ''' address boxes.
    ''' </summary>
    Private Sub txeESEndCep_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txeESEndCep.KeyDown

        If KeyCode = vbKeyReturn Then
            ' On a false return, every eSocial address box keeps its current text.
            If CR_f77BuscaLogradouro(txESEndRua.Text, txeESEndCep.ClipText, I_LogrCep) Then

                'Código do Tipo de Logradouro
                '----------------------------
                txESCodTpLograd.Text = I_LogrCep.TpLogr

                'Descrição do código do Tipo de Logradouro
                '------------------------------------------
                txESDenTpLograd.Text = oModObj.CR_fGetDescrCarac("TPLOGRAD", txESCodTpLograd.Text)

                txESEndRua.Text = I_LogrCep.NoLogr
                txESEndBairro.Text = I_LogrCep.Bairro
                txESEndCidade.Text = I_LogrCep.Cidade
                txESEndEstado.Text = I_LogrCep.UnidFed
                txeESCodMunIBGE.Text = I_LogrCep.CodMun

            End If
        End If

    End Sub

    ''' <summary>
    ''' Only marks the record as edited, and never while the form is being loaded.
    ''' </summary>
    Private Sub txeESProprCNPJ_Change() Handles txeESProprCNPJ.Change

        If lfLoading = 0 Then
            If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
            End If
        End If

    End Sub

    ''' <summary>
    ''' On entry the owner CNPJ box switches to the CGC input mask and drops its display format.
    ''' </summary>
    Private Sub txeESProprCNPJ_GotFocus() Handles txeESProprCNPJ.GotFocus

        txeESProprCNPJ.Mask = CGCMask
        txeESProprCNPJ.Format = ""

    End Sub

End Class
