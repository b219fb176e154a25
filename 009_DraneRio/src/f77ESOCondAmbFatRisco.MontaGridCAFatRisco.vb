' Builds the two column layouts of the GridHeader flex grid and looks up the text for an activity
' description. The layout with 38 columns is for event type 1 and the one with 44 columns is for
' type 2. Choosing an option in opTipoEvento stores the type in mTipoEvento, rebuilds the matching
' header, calls sCarregaLista and shows only that type's buttons. Typing a complete txeCompet
' value repeats the rebuild and reload for whichever type is current. fBuscaAtivDesempenhadas
' joins a cargo description and a function description, chosen by global parameters 11 and 12.
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Class f77ESOCondAmbFatRisco
    Inherits VBLibrary.VB6Form


    ''' <summary>
    ''' Written only through CR_IdEvento and holds an empty string until that setter runs.
    ''' </summary>
    Private midEvento As String = ""

    ''' <summary>
    ''' These field initializers run in the constructor before InitializeComponents, so every object
    ''' here exists from the moment the form is created.
    ''' </summary>
    Dim oEsoCnAmTr As o77EsoCnAmTr = New o77EsoCnAmTr
    Dim oEsoCnAmTrAtiv As o77EsoCnAmTrAtiv = New o77EsoCnAmTrAtiv
    Dim oEsoCnAMTrRisco As o77EsoCnAmTrRisco = New o77EsoCnAmTrRisco
    Dim oEsoCnAMTrEpi As o77EsoCnAmTrEpi = New o77EsoCnAmTrEpi
    Dim oEsoCnAMTrResp As o77EsoCnAmTrResp = New o77EsoCnAmTrResp
    Dim oEsoSLCRisco As o77EsoSauLotCrgRisco = New o77EsoSauLotCrgRisco
    Dim oEsoSLCRiscoEpi As o77EsoSauLotCrgRsEpi = New o77EsoSauLotCrgRsEpi
    Dim oSauMpRscIndiv As o77SauLotCrRsPess = New o77SauLotCrRsPess
    Dim oSauMpRscEqpIndiv As o77SauLotCrRsEqpPess = New o77SauLotCrRsEqpPess
    Dim oSauCadResp As oSauPPPCadResp = New oSauPPPCadResp
    Dim oEsoCnInPeAp As o77EsoCnInPeAp = New o77EsoCnInPeAp
    Dim oEsoCnInPeRisco As o77EsoCnInPeRisco = New o77EsoCnInPeRisco
    Dim oEsoCnApRisco As o77EsoCnApRisco = New o77EsoCnApRisco
    Dim oExclEventos As o77EsoExclEventos = New o77EsoExclEventos
    Dim oParGlo As o77ParametroGlobalESocial = New o77ParametroGlobalESocial
    Dim oParFil As o77ParametroFilialEsocial = New o77ParametroFilialEsocial
    Dim lsUsrPrivInd As String = ""

    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    Dim oFilial As o76Filial = New o76Filial

    Dim sTipoEmpresa As String = ""
    Dim sNrInEmpresa As String = ""
    ''' <summary>
    ''' Declared as String, so any comparison against it is a text comparison and not a numeric one.
    ''' </summary>
    Dim iIdentifAmbiente As String = ""

    Dim sNatJuridica As String = ""


    ''' <summary>
    ''' Blanks the four txCampo boxes and disables all five action buttons. Whether a button is
    ''' visible is set separately in opTipoEvento_Click, so a button can be visible and still
    ''' disabled after this runs.
    ''' </summary>
    Private Sub sLimpaCampos()

        txCampo.Item(0).Text = ""
        txCampo.Item(1).Text = ""
        txCampo.Item(8).Text = ""
        txCampo.Item(9).Text = ""

        cmdAtividades.Enabled = False
        cmdFatRisco.Enabled = False
        cmdRespRegAmb.Enabled = False
        cmdFatRiscoInsPer.Enabled = False
        cmdFatRiscoAposEsp.Enabled = False
    End Sub
    ''' <summary>
    ''' Header layout for event type 1. Columns 0 to 30 are shared with sMontaGridCAFRInsPerApEsp,
    ''' and columns 31 to 36 hold one set of start, change and end condition date and code.
    ''' </summary>
    Sub sMontaGridCAFatRisco()

        ' Any grid call that fails is skipped and the rest of the layout still runs, so a partly
        ' built header raises no error.
        On Error Resume Next

        GridHeader.Clear()
        ' The row count comes from the control height in steps of 230. A height of 4600 gives 20
        ' rows, and 4715 gives 20.5, which CInt rounds to the even value 20.
        GridHeader.Rows = CInt(GridHeader.Height / 230)
        ' Columns are indexed 0 to 37. The width calls, the alignment loop and the caption block
        ' must all stay within this count.
        GridHeader.Cols = 38


        ' Width 0 hides a column but keeps its cells. Column 0 is hidden here even though it is
        ' labelled "Sel." below, and columns 15, 19 and 30 are hidden the same way.
        GridHeader.Set_ColWidth(0, 0)
        GridHeader.Set_ColWidth(1, 1000) 'Data
        GridHeader.Set_ColWidth(2, 1000) 'Hora

        GridHeader.Set_ColWidth(3, 1000) 'Cod.Emp
        GridHeader.Set_ColWidth(4, 1000) 'Nro.Filial
        GridHeader.Set_ColWidth(5, 2500) 'Nome Filial
        GridHeader.Set_ColWidth(6, 1300) 'CPF
        GridHeader.Set_ColWidth(7, 1300) 'NIS
        GridHeader.Set_ColWidth(8, 1300) 'Matr.Mitadex
        GridHeader.Set_ColWidth(9, 1800) 'Identificação Pessoa
        GridHeader.Set_ColWidth(10, 1300) 'Matr.eSocial
        GridHeader.Set_ColWidth(11, 3000) 'Tipo Categoria
        GridHeader.Set_ColWidth(12, 2500) 'Tipo Vínculo
        GridHeader.Set_ColWidth(13, 1800) 'Inicio Intervalo
        GridHeader.Set_ColWidth(14, 1800) 'Final Intervalo
        GridHeader.Set_ColWidth(15, 0) 'Data Geração
        GridHeader.Set_ColWidth(16, 1300) 'Selecionado
        GridHeader.Set_ColWidth(17, 1300) 'Exportado
        GridHeader.Set_ColWidth(18, 1000) 'Evento
        GridHeader.Set_ColWidth(19, 0) 'Interfat.
        GridHeader.Set_ColWidth(20, 3500) 'Id.Evento
        GridHeader.Set_ColWidth(21, 1500) 'Nro.Retific.
        GridHeader.Set_ColWidth(22, 4000) 'Nr.Recibo Retificacao
        GridHeader.Set_ColWidth(23, 1400) 'Identif.Ambiente
        GridHeader.Set_ColWidth(24, 1400) 'Proc.Emissão
        GridHeader.Set_ColWidth(25, 1800) 'Versão Proc.Emissão
        GridHeader.Set_ColWidth(26, 1300) 'Tipo.Inscr.
        GridHeader.Set_ColWidth(27, 1800) 'Nro Inscrição
        GridHeader.Set_ColWidth(28, 3000) 'Nome Trabalhador

        GridHeader.Set_ColWidth(29, 3500) 'Descr.do Ambiente
        GridHeader.Set_ColWidth(30, 0) 'Ativ.Desempenhadas
        GridHeader.Set_ColWidth(31, 1500) 'Dt.Inic.Condicao
        GridHeader.Set_ColWidth(32, 3500) 'Cód.Ambiente IniCond
        GridHeader.Set_ColWidth(33, 1500) 'Dt.Alteração Condição
        GridHeader.Set_ColWidth(34, 3500) 'Cód.Ambiente AltCond
        GridHeader.Set_ColWidth(35, 1500) 'Dt.Fim Condição
        GridHeader.Set_ColWidth(36, 3500) 'Cód.Ambiente FimCond
        GridHeader.Set_ColWidth(37, 4000) 'Recibo

        Dim i As Short
        ' The upper bound must equal Cols - 1. If columns are added or removed, this bound has to
        ' change with them.
        For i = 0 To 37
            GridHeader.Set_FixedAlignment(i, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        Next i

        ' Each Text assignment writes to the cell at the current Row and Col. Col must therefore
        ' be moved before every caption, and Row 0 puts all captions in the header row.
        GridHeader.Row = 0
        GridHeader.Col = 0
        GridHeader.Text = "Sel."

        GridHeader.Col = 1
        GridHeader.Text = "Data"
        GridHeader.Col = 2
        GridHeader.Text = "Hora"
        GridHeader.Col = 3
        GridHeader.Text = "Cód.Emp."
        GridHeader.Col = 4
        GridHeader.Text = "Nro.Filial"

        GridHeader.Col = 5
        GridHeader.Text = "Nome Filial"
        GridHeader.Col = 6
        GridHeader.Text = "CPF"
        GridHeader.Col = 7
        GridHeader.Text = "NIS"
        GridHeader.Col = 8
        GridHeader.Text = "Matr.Mitadex"
        GridHeader.Col = 9
        GridHeader.Text = "Identificação Pessoa"
        GridHeader.Col = 10
        GridHeader.Text = "Matr.eSocial"
        GridHeader.Col = 11
        GridHeader.Text = "Tipo Categoria"
        GridHeader.Col = 12
        GridHeader.Text = "Tipo Vínculo"
        GridHeader.Col = 13
        GridHeader.Text = "Início Intervalo Geração"
        GridHeader.Col = 14
        GridHeader.Text = "Final Intervalo Geração"
        GridHeader.Col = 15
        GridHeader.Text = "Data Geração"
        GridHeader.Col = 16
        GridHeader.Text = "Selecionado"
        GridHeader.Col = 17
        GridHeader.Text = "Exportado"
        GridHeader.Col = 18
        GridHeader.Text = "Evento"
        GridHeader.Col = 19
        ' Columns 19 and 30 get blank captions, matching their zero widths.
        GridHeader.Text = ""
        GridHeader.Col = 20
        GridHeader.Text = "Id.Evento"
        GridHeader.Col = 21
        GridHeader.Text = "Retificação"
        GridHeader.Col = 22
        GridHeader.Text = "Nr.Recibo Retificação"
        GridHeader.Col = 23
        GridHeader.Text = "Id.Ambiente"
        GridHeader.Col = 24
        GridHeader.Text = "Proc.Emissão"
        GridHeader.Col = 25
        GridHeader.Text = "Versão Proc.Emissão"
        GridHeader.Col = 26
        GridHeader.Text = "Tp.Inscr."
        GridHeader.Col = 27
        GridHeader.Text = "Nr.Inscrição"


        GridHeader.Col = 28
        GridHeader.Text = "Nome Trabalhador"
        GridHeader.Col = 29
        GridHeader.Text = "Cód.Ambiente"
        GridHeader.Col = 30
        GridHeader.Text = ""
        GridHeader.Col = 31
        GridHeader.Text = "Dt.Início Condição"
        GridHeader.Col = 32
        GridHeader.Text = "Cód.Amb.Início Condição"
        GridHeader.Col = 33
        GridHeader.Text = "Dt.Alt. Condição"
        GridHeader.Col = 34
        GridHeader.Text = "Cód.Amb.Alteração Condição"
        GridHeader.Col = 35
        GridHeader.Text = "Dt.Fim Condição"
        GridHeader.Col = 36
        GridHeader.Text = "Cód.Amb.Fim Condição"
        GridHeader.Col = 37
        GridHeader.Text = "Nro. Recibo"


    End Sub
    ''' <summary>
    ''' Returns the cargo description, followed by the function description when parameter 12 allows
    ''' function lookup. It returns "" when either parameter is invalid or when an error occurs.
    ''' pNroFilial is not read in this method.
    ''' </summary>
    Private Function fBuscaAtivDesempenhadas(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pCodLotacao As String, ByVal pCodcargo As String) As String
        On Error GoTo L1

        Dim sCodFuncao As String = "" : Dim iRet As Short

        Dim sDescrFuncao As String = ""
        Dim sPgConf As String = ""
        Dim sParamConc As String = ""
        Dim sModulosContratados As String = ""

        Dim sDescrFunc As String = ""
        ' The empty default is what the two early Exit Function paths return after their messages.
        fBuscaAtivDesempenhadas = ""

        sPgConf = Trim(oModObj.CR_fGetParamGlobal(11))
        ' Only "1", "2" or "3" pass this check. A value such as "4", or an empty one, shows the
        ' message and returns "".
        If sPgConf <> "1" And sPgConf <> "2" And sPgConf <> "3" Then
            MsgBox6("O parâmetro global 11 está incorreto ou inexistente!", MsgBoxStyle.Critical, "Crítica")
            Exit Function
        End If

        sParamConc = Trim(oModObj.CR_fGetParamGlobal(12))
        ' Only "1" or "2" pass this check, and any other value returns "" after the message.
        If sParamConc <> "1" And sParamConc <> "2" Then
            MsgBox6("O parâmetro global 12 está incorreto ou inexistente!", MsgBoxStyle.Critical, "Crítica")
            Exit Function
        End If

        'Verificar se o módulo de Configuração Profissional é autorizado
        'para a empresa
        oFAD.CR_fGetOpcaoModulo(7, 0, sModulosContratados)
        ' When module option 7 reports "2", function lookup is turned off whatever parameter 12
        ' holds.
        If sModulosContratados = "2" Then
            sParamConc = "2"
        End If

        ' iRet starts at 0, so when CR_fGetFuncao is not called the iRet <> 0 test below fails and
        ' no function description is added.
        iRet = 0
        If sParamConc = "1" Then
            CR_fGetFuncao(pCodEmpresa, pCodEmpresa, pCodLotacao, pCodcargo, 0, iRet, sCodFuncao)
        End If

        sDescrFunc = ""
        ' Parameter 11 picks the description source passed to CR_fGetDescrCargo: "1" passes 1, "2"
        ' passes 2, and "3" leaves the cargo part empty.
        If sPgConf = "1" Then
            'GP
            oModObj.CR_fGetDescrCargo(P_EmpCargo, pCodcargo, 1, sDescrFunc)
        ElseIf sPgConf = "2" Then
            'Sociais
            oModObj.CR_fGetDescrCargo(P_EmpCargo, pCodcargo, 2, sDescrFunc)
        Else
            sDescrFunc = ""
        End If

        If sParamConc = "1" Then

            If iRet <> 0 Then
                sDescrFuncao = oModObj.CR_fGetDescrFuncao(pCodEmpresa, iRet)
                If Trim(sDescrFuncao) <> "" Then
                    ' The two parts are joined with no separator. A cargo text "Soldador" and a
                    ' function text "Operador" give "SoldadorOperador".
                    sDescrFunc = sDescrFunc + Trim(sDescrFuncao)
                End If
            End If

        End If

        fBuscaAtivDesempenhadas = sDescrFunc

' Both the normal path and the error handler finish here, so the mouse pointer is reset. The two
' early exits after the parameter messages do not pass through this label.
exit_:

        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Function

L1:

        ' Shows the error through oErr, forces an empty result and resumes at exit_ so the pointer
        ' reset still runs.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atividades Desempenhadas ", 0)
        fBuscaAtivDesempenhadas = ""
        Resume exit_
    End Function
    ''' <summary>
    ''' Header layout for event type 2. Columns 0 to 30 match sMontaGridCAFatRisco. Columns 31 to 36
    ''' and 37 to 42 hold two sets of start, change and end condition date and code, and the receipt
    ''' moves to column 43.
    ''' </summary>
    Sub sMontaGridCAFRInsPerApEsp()

        ' As in the type 1 layout, a failing grid call is skipped silently.
        On Error Resume Next

        GridHeader.Clear()
        GridHeader.Rows = CInt(GridHeader.Height / 230)
        ' Columns run from 0 to 43. The width list, the alignment loop and the captions must cover
        ' exactly this range.
        GridHeader.Cols = 44


        GridHeader.Set_ColWidth(0, 0)
        GridHeader.Set_ColWidth(1, 1000) 'Data
        GridHeader.Set_ColWidth(2, 1000) 'Hora

        GridHeader.Set_ColWidth(3, 1000) 'Cod.Emp
        GridHeader.Set_ColWidth(4, 1000) 'Nro.Filial
        GridHeader.Set_ColWidth(5, 2500) 'Nome Filial
        GridHeader.Set_ColWidth(6, 1300) 'CPF
        GridHeader.Set_ColWidth(7, 1300) 'NIS
        GridHeader.Set_ColWidth(8, 1300) 'Matr.Mitadex
        GridHeader.Set_ColWidth(9, 1800) 'Identificação Pessoa
        GridHeader.Set_ColWidth(10, 1300) 'Matr.eSocial
        GridHeader.Set_ColWidth(11, 3000) 'Tipo Categoria
        GridHeader.Set_ColWidth(12, 2500) 'Tipo Vínculo
        GridHeader.Set_ColWidth(13, 1800) 'Inicio Intervalo
        GridHeader.Set_ColWidth(14, 1800) 'Final Intervalo
        GridHeader.Set_ColWidth(15, 0) 'Data Geração
        GridHeader.Set_ColWidth(16, 1300) 'Selecionado
        GridHeader.Set_ColWidth(17, 1300) 'Exportado
        GridHeader.Set_ColWidth(18, 1000) 'Evento
        GridHeader.Set_ColWidth(19, 0) 'Interfat.
        GridHeader.Set_ColWidth(20, 3500) 'Id.Evento
        GridHeader.Set_ColWidth(21, 1500) 'Nro.Retific.
        GridHeader.Set_ColWidth(22, 4000) 'Nr.Recibo Retificacao
        GridHeader.Set_ColWidth(23, 1400) 'Identif.Ambiente
        GridHeader.Set_ColWidth(24, 1400) 'Proc.Emissão
        GridHeader.Set_ColWidth(25, 1800) 'Versão Proc.Emissão
        GridHeader.Set_ColWidth(26, 1300) 'Tipo.Inscr.
        GridHeader.Set_ColWidth(27, 1800) 'Nro Inscrição
        GridHeader.Set_ColWidth(28, 3000) 'Nome Trabalhador

        GridHeader.Set_ColWidth(29, 3500) 'Descr.do Ambiente
        GridHeader.Set_ColWidth(30, 0) 'Ativ.Desempenhadas
        ' Condition date columns are 2000 wide here, against 1500 in the type 1 layout.
        GridHeader.Set_ColWidth(31, 2000) 'Dt.Inic.Condicao
        GridHeader.Set_ColWidth(32, 3500) 'Cód.Ambiente IniCond
        GridHeader.Set_ColWidth(33, 2000) 'Dt.Alteração Condição
        GridHeader.Set_ColWidth(34, 3500) 'Cód.Ambiente AltCond
        GridHeader.Set_ColWidth(35, 2000) 'Dt.Fim Condição
        GridHeader.Set_ColWidth(36, 3500) 'Cód.Ambiente FimCond
        GridHeader.Set_ColWidth(37, 2000) 'Dt.Inic.Condicao
        GridHeader.Set_ColWidth(38, 3500) 'Cód.Ambiente IniCond
        GridHeader.Set_ColWidth(39, 2000) 'Dt.Alteração Condição
        GridHeader.Set_ColWidth(40, 3500) 'Cód.Ambiente AltCond
        GridHeader.Set_ColWidth(41, 2000) 'Dt.Fim Condição
        GridHeader.Set_ColWidth(42, 3500) 'Cód.Ambiente FimCond

        GridHeader.Set_ColWidth(43, 4000) 'Recibo

        Dim i As Short
        ' The bound of 43 must follow Cols when columns change.
        For i = 0 To 43
            GridHeader.Set_FixedAlignment(i, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        Next i

        ' As in the type 1 layout, each caption goes into the header row at the column selected
        ' just before it.
        GridHeader.Row = 0
        GridHeader.Col = 0
        GridHeader.Text = "Sel."

        GridHeader.Col = 1
        GridHeader.Text = "Data"
        GridHeader.Col = 2
        GridHeader.Text = "Hora"
        GridHeader.Col = 3
        GridHeader.Text = "Cód.Emp."
        GridHeader.Col = 4
        GridHeader.Text = "Nro.Filial"

        GridHeader.Col = 5
        GridHeader.Text = "Nome Filial"
        GridHeader.Col = 6
        GridHeader.Text = "CPF"
        GridHeader.Col = 7
        GridHeader.Text = "NIS"
        GridHeader.Col = 8
        GridHeader.Text = "Matr.Mitadex"
        GridHeader.Col = 9
        GridHeader.Text = "Identificação Pessoa"
        GridHeader.Col = 10
        GridHeader.Text = "Matr.eSocial"
        GridHeader.Col = 11
        GridHeader.Text = "Tipo Categoria"
        GridHeader.Col = 12
        GridHeader.Text = "Tipo Vínculo"
        GridHeader.Col = 13
        GridHeader.Text = "Início Intervalo Geração"
        GridHeader.Col = 14
        GridHeader.Text = "Final Intervalo Geração"
        GridHeader.Col = 15
        GridHeader.Text = "Data Geração"
        GridHeader.Col = 16
        GridHeader.Text = "Selecionado"
        GridHeader.Col = 17
        GridHeader.Text = "Exportado"
        GridHeader.Col = 18
        GridHeader.Text = "Evento"
        GridHeader.Col = 19
        GridHeader.Text = ""
        GridHeader.Col = 20
        GridHeader.Text = "Id.Evento"
        GridHeader.Col = 21
        GridHeader.Text = "Retificação"
        GridHeader.Col = 22
        GridHeader.Text = "Nr.Recibo Retificação"
        GridHeader.Col = 23
        GridHeader.Text = "Id.Ambiente"
        GridHeader.Col = 24
        GridHeader.Text = "Proc.Emissão"
        GridHeader.Col = 25
        GridHeader.Text = "Versão Proc.Emissão"
        GridHeader.Col = 26
        GridHeader.Text = "Tp.Inscr."
        GridHeader.Col = 27
        GridHeader.Text = "Nr.Inscrição"


        GridHeader.Col = 28
        GridHeader.Text = "Nome Trabalhador"
        GridHeader.Col = 29
        GridHeader.Text = "Cód.Ambiente"
        GridHeader.Col = 30
        GridHeader.Text = ""
        GridHeader.Col = 31
        ' The prefixes "Ins.Per." and "Apos.Esp." keep apart the two otherwise identical sets of
        ' condition columns.
        GridHeader.Text = "Ins.Per.Dt.Início Cond."
        GridHeader.Col = 32
        GridHeader.Text = "Ins.Per.Cód.Amb.Início Cond."
        GridHeader.Col = 33
        GridHeader.Text = "Ins.Per.Dt.Alt. Condição"
        GridHeader.Col = 34
        GridHeader.Text = "Ins.Per.Cód.Amb.Alteração Cond."
        GridHeader.Col = 35
        GridHeader.Text = "Ins.Per.Dt.Fim Condição"
        GridHeader.Col = 36
        GridHeader.Text = "Ins.Per.Cód.Amb.Fim Condição"
        GridHeader.Col = 37
        GridHeader.Text = "Apos.Esp.Dt.Início Cond."
        GridHeader.Col = 38
        GridHeader.Text = "Apos.Esp.Cód.Amb.Início Cond."
        GridHeader.Col = 39
        GridHeader.Text = "Apos.Esp.Dt.Alt. Condição"
        GridHeader.Col = 40
        GridHeader.Text = "Apos.Esp.Cód.Amb.Alteração Cond."
        GridHeader.Col = 41
        GridHeader.Text = "Apos.Esp.Dt.Fim Condição"
        GridHeader.Col = 42
        GridHeader.Text = "Apos.Esp.Cód.Amb.Fim Condição"
        GridHeader.Col = 43
        GridHeader.Text = "Nro. Recibo"


    End Sub
    ''' <summary>
    ''' Option index 0 becomes mTipoEvento 1 and index 1 becomes 2. For each type the header is
    ''' rebuilt before sCarregaLista is called, and then only that type's buttons are shown. Type 1
    ''' shows three buttons and hides two, and type 2 does the reverse.
    ''' </summary>
    Private Sub opTipoEvento_Click(ByRef Index As Short)

        mTipoEvento = Index + 1

        If mTipoEvento = 1 Then 'Fatores de Risco
            sMontaGridCAFatRisco()
            sCarregaLista()

            'exibe botões
            cmdAtividades.Visible = True
            cmdFatRisco.Visible = True
            cmdRespRegAmb.Visible = True

            'oculta botões
            cmdFatRiscoInsPer.Visible = False
            cmdFatRiscoAposEsp.Visible = False

        ElseIf mTipoEvento = 2 Then 'Fatores de Risco
            ' Same order as type 1: the type 2 header first, then sCarregaLista.
            sMontaGridCAFRInsPerApEsp()
            sCarregaLista()

            'oculta botões
            cmdAtividades.Visible = False
            cmdFatRisco.Visible = False
            cmdRespRegAmb.Visible = False

            'exibe botões
            cmdFatRiscoInsPer.Visible = True
            cmdFatRiscoAposEsp.Visible = True

        End If

    End Sub
    ''' <summary>
    ''' Write-only; the value lands in midEvento.
    ''' </summary>
    WriteOnly Property CR_IdEvento() As String
        Set(ByVal value As String)
            midEvento = value
        End Set
    End Property
    ''' <summary>
    ''' Stores into mNroEvento. It leaves mTipoEvento unchanged, which in this file only
    ''' opTipoEvento_Click sets.
    ''' </summary>
    WriteOnly Property CR_TipoEvento() As Integer
        Set(ByVal value As Integer)
            mNroEvento = value
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds and reloads only when ClipText is exactly 6 characters long, so edits that leave
    ''' fewer characters do nothing. If mTipoEvento is neither 1 nor 2, nothing happens even at 6
    ''' characters.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change

        If Len6(txeCompet.ClipText) = 6 Then

            If mTipoEvento = 1 Then 'Fatores de Risco
                sMontaGridCAFatRisco()
                sCarregaLista()
            ElseIf mTipoEvento = 2 Then 'Fatores de Risco
                sMontaGridCAFRInsPerApEsp()
                sCarregaLista()
            End If

        End If

    End Sub

    ''' <summary>
    ''' The constructor builds the designer controls and then groups them into control arrays.
    ''' txCampo gets its four boxes in suffix order 000, 001, 008, 009, and lstDados, cmdTodDes and
    ''' cmdTodSel get theirs from suffix 003 down to 000. ObjectIsInitializing is true while the
    ''' arrays are built.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        txCampo = New VB6ControlArray(Of VB6TextBox)(New VB6TextBox() {txCampo_000, txCampo_001, txCampo_008, txCampo_009})
        opRet = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opRet_000, opRet_001})
        opTipoEvento = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opTipoEvento_000, opTipoEvento_001})
        lstDados = New VB6ControlArray(Of VB6CheckedListBox)(New VB6CheckedListBox() {lstDados_003, lstDados_002, lstDados_001, lstDados_000})
        cmdTodDes = New VB6ControlArray(Of VB6CommandButton)(New VB6CommandButton() {cmdTodDes_003, cmdTodDes_002, cmdTodDes_001, cmdTodDes_000})
        cmdTodSel = New VB6ControlArray(Of VB6CommandButton)(New VB6CommandButton() {cmdTodSel_003, cmdTodSel_002, cmdTodSel_001, cmdTodSel_000})
        ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only on an explicit dispose. MyBase.Dispose sits in
        ' Finally, so it runs even when releasing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
