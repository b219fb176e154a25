' Edits one production-acquisition record keyed by GPS code, competence, inscription, series and
' document number. The caller sets the key and operating mode through the write-only CR_
' properties before the form loads. Form_Load fills the acquisition combo, fetches the edit masks
' and connects the shared oEsoGpsAqPrd object, then either loads the record through sMostraTela
' or, in mode 1, starts blank. The Change handlers use lfLoading to tell code-driven fills apart
' from user edits, and only user edits change the toolbar state. The toolbar SALVA path validates
' the fields, copies them into the same object, calls BuscaChave then Salva, and on a zero Retorno
' audits the save, flags S-1250 as altered and locks the key fields.
Imports VBLibrary

Friend Class f77EsoGpsAqsProducaoEdita : Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Single data object shared by loading and saving. Form_Load sets its connection before either
    ''' path uses it. Save overwrites every field it lists, and any other field keeps what MontaSet
    ''' left in it.
    ''' </summary>
    Dim oEsoGpsAqPrd As New o77EsoGpsAqsProducao
    ''' <summary>
    ''' Kept True while code assigns control values, because those assignments raise the same Change
    ''' and Click events as typing does and would otherwise mark the form as edited.
    ''' </summary>
    Dim lfLoading As Boolean ' Indica se Carregando

    ''' <summary>
    ''' The key fields are filled by the CR_ setters and must be set before the form loads, since
    ''' Form_Load and sMostraTela read them straight away.
    ''' </summary>
    Dim mCodGPS As Short
    Dim mDenGps As String = ""
    ''' <summary>
    ''' Handed to Salva as is. Form_Load loads an existing record unless this is 1, and a successful
    ''' save sets it to 2.
    ''' </summary>
    Dim mModoOperacao As Short

    ''' <summary>
    ''' sMostraTela overwrites this with the record's own value. A value of 1 selects the CNPJ
    ''' option, and any other value selects CPF.
    ''' </summary>
    Dim mtpInscricao As Short
    Dim mnrInscricao As String = ""
    Dim mSerie As String = ""
    Dim mNumDocto As String = ""

    ' Mascaras de CEI / CGC / CPF
    Dim CeiFormat As String = ""
    Dim CEImask As String = ""
    ''' <summary>
    ''' Each Format/mask pair is filled by reference from CR_fGetMascEdicao in Form_Load. The mask
    ''' is applied to an inscription box while it has focus, and the format at all other times.
    ''' </summary>
    Dim CGCFormat As String = ""
    Dim cgcmask As String = ""
    Dim CPFFormat As String = ""
    Dim CPFMask As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        cmdPList = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPList_001})
        opESTpEmpContr = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opESTpEmpContr_001, opESTpEmpContr_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Plain setters with no validation. The values take effect only when Form_Load or sMostraTela
    ''' reads them, so setting one after the form has loaded changes nothing on screen.
    ''' </summary>
    WriteOnly Property CR_CodGps() As Short
        Set(ByVal Value As Short)
            mCodGPS = Value
        End Set
    End Property
    WriteOnly Property CR_Serie() As String
        Set(ByVal Value As String)
            mSerie = Value
        End Set
    End Property
    WriteOnly Property CR_TpInscricao() As Short
        Set(ByVal Value As Short)
            mtpInscricao = Value
        End Set
    End Property
    WriteOnly Property CR_NrInscricao() As String
        Set(ByVal Value As String)
            mnrInscricao = Value
        End Set
    End Property
    WriteOnly Property CR_NumDocto() As String
        Set(ByVal Value As String)
            mNumDocto = Value
        End Set
    End Property
    WriteOnly Property CR_ModoOperacao() As Short
        Set(ByVal Value As Short)
            mModoOperacao = Value
        End Set
    End Property
    WriteOnly Property CR_DenGps() As String
        Set(ByVal Value As String)
            mDenGps = Value
        End Set
    End Property

    ''' <summary>
    ''' Pushes the key into oEsoGpsAqPrd and calls MontaSet, then fills controls only if Retorno is
    ''' 0. lfLoading brackets the whole routine so the fills don't mark the form as edited. The key
    ''' controls are locked afterwards whatever Retorno was.
    ''' </summary>
    Private Sub sMostraTela()

        lfLoading = True

        With oEsoGpsAqPrd
            .CodEmpresa = HSIS.CodEmpresa
            .codGPS = mCodGPS
            .compet = P_grpCompet
            .tpInscricao = mtpInscricao
            .nrInscricao = mnrInscricao
            .Serie = mSerie
            .NumDocto = mNumDocto
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                ' Clearing the mask and restoring the display format before assigning Text makes
                ' the stored digits appear formatted rather than typed against the entry mask.
                txeNrInscricaoCNPJ.Mask = ""
                txeNrInscricaoCNPJ.Format = CGCFormat
                txeNrInscricaoCPF.Mask = ""
                txeNrInscricaoCPF.Format = CPFFormat
                ' The option is chosen before the text goes into the matching box. Type 1 goes to
                ' the CNPJ box, and any other type, including 0, goes to the CPF box.
                If .tpInscricao = 1 Then
                    opESTpEmpContr(0).Value = True
                    txeNrInscricaoCNPJ.Text = .nrInscricao
                Else
                    opESTpEmpContr(1).Value = True
                    txeNrInscricaoCPF.Text = .nrInscricao
                End If

                txNmPrestador.Text = .NmContratante
                txSerie.Text = .Serie
                txNumDocto.Text = .NumDocto
                txeDtEmissaoNF.Text = .dtEmissaoNF
                ' Each value from 0 to 6 maps to the same ListIndex, which works because Form_Load
                ' adds the items in value order. A value outside 0 to 6 leaves the combo at index
                ' 0, as set by Form_Load.
                Select Case .indAquisicao
                    Case 0
                        cbIndAquisicao.ListIndex = 0
                    Case 1
                        cbIndAquisicao.ListIndex = 1
                    Case 2
                        cbIndAquisicao.ListIndex = 2
                    Case 3
                        cbIndAquisicao.ListIndex = 3
                    Case 4
                        cbIndAquisicao.ListIndex = 4
                    Case 5
                        cbIndAquisicao.ListIndex = 5
                    Case 6
                        cbIndAquisicao.ListIndex = 6
                End Select


                ' Amounts use the same pattern as the LostFocus and Enter handlers: thousand
                ' grouping with two decimals and locale separators. For example, 1234.5 shows as
                ' 1,234.50, or as 1.234,50 where the comma is the decimal separator.
                txVlrBruto.Text = VB6Methods.Format6(.vlrBruto, "###,###,###,##0.00", 0, 0)
                txVlrContribDescPR.Text = VB6Methods.Format6(.vlrContribDescPR, "###,###,###,##0.00", 0, 0)
                txVlrGilratDescPR.Text = VB6Methods.Format6(.vlrGilratDescPR, "###,###,###,##0.00", 0, 0)
                txVlrSenarDescPR.Text = VB6Methods.Format6(.vlrSenarDescPR, "###,###,###,##0.00", 0, 0)
                txNrprocJud.Text = .nrProcJud
                txvrCPNRet.Text = VB6Methods.Format6(.vrCPNRet, "###,###,###,##0.00", 0, 0)
                txvrRatNRet.Text = VB6Methods.Format6(.vrRatNRet, "###,###,###,##0.00", 0, 0)
                txvrSenarNRet.Text = VB6Methods.Format6(.vrSenarNRet, "###,###,###,##0.00", 0, 0)
            End If
        End With

        ' Locking the contractor frame, series and number keeps the record key fixed once an
        ' existing record is shown.
        frInfContratante.Enabled = False

        txSerie.Enabled = False
        txNumDocto.Enabled = False
        lfLoading = False
    End Sub

    ''' <summary>
    ''' Form_Load and sMostraTela set ListIndex, which raises Click, so only a click made outside
    ''' loading marks the form as edited.
    ''' </summary>
    Private Sub cbIndAquisicao_Click() Handles cbIndAquisicao.Click
        If lfLoading = False Then
            CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub
    ''' <summary>
    ''' Sets up the PL1 pick list for index 1, listing the company's processes whose eprHabilitado
    ''' is not 1, sorted by process number in both orders. The chosen value comes back through
    ''' PL1_Change.
    ''' </summary>
    Private Sub cmdPlist_Click(ByRef Index As Short)
        Dim L_Sql As String = ""

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        PL1.DBClasse = HSIS.BDClasse
        PL1.DBConexao = HSIS.BDConexao
        PL1.Indice = Index

        Select Case Index
            Case 1
                PL1.DBClasse = HSIS.BDClasse
                PL1.DBConexao = HSIS.BDConexao
                PL1.Indice = Index
                PL1.Tipo = CRPLst80.crEnumTipoPickList.epl_Extenso
                PL1.Titulo = "Processos"
                PL1.Campo1 = "eprTpProcesso"
                PL1.Campo2 = "eprNrProcesso"
                PL1.TituloCol1 = "Tipo"
                PL1.TituloCol2 = "Nro Processo"
                ' Replace doubles single quotes so the company code stays inside the SQL literal;
                ' for example, A'B becomes 'A''B'.
                L_Sql = "ESO_PROCESSO_ESOCIAL WHERE eprCodEmpresa='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                L_Sql = L_Sql & "AND eprHabilitado <> 1 "
                PL1.Sql = L_Sql
                PL1.SqlOrdCod = "ORDER BY eprNrProcesso ASC"
                PL1.SqlOrdAlfa = "ORDER BY eprNrProcesso ASC"
                PL1.Ativa()
                ' The hourglass set before the Select is reset here after Ativa returns, and
                ' PL1_Change also resets it when nothing is picked.
                Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub


    ''' <summary>
    ''' SAI closes the form. SALVA runs the checks in screen order, and the first failing field gets
    ''' focus and ends the save. CANCELA resets the bar to the load state. Any runtime error shows
    ''' its number and description, then resumes at L_Sai to restore the pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L_Processa_erro

        Select Case button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "SALVA"
                '*** Críticas ***
                If opESTpEmpContr(0).Value = True Then
                    If txeNrInscricaoCNPJ.ClipText = "" Then
                        ' Informe o CNPJ
                        oErr.CR_Msg(24, 64, "Crítica")
                        txeNrInscricaoCNPJ.SetFocus()
                        Exit Sub
                    End If
                Else
                    If txeNrInscricaoCPF.ClipText = "" Then
                        ' Informe o CPF
                        oErr.CR_Msg(24, 64, "Crítica")
                        txeNrInscricaoCPF.SetFocus()
                        Exit Sub
                    End If
                End If

                If txNmPrestador.Text = "" Then
                    ' Informe o nome  "Campo obrigatório!"
                    oErr.CR_Msg(24, 64, "Crítica")
                    txNmPrestador.SetFocus()
                    Exit Sub
                End If

                If txSerie.Text = "" Then
                    ' Informe a série  "Campo obrigatório!"
                    oErr.CR_Msg(24, 64, "Crítica")
                    txSerie.SetFocus()
                    Exit Sub
                End If

                If txNumDocto.Text = "" Then
                    ' Informe o número  "Campo obrigatório!"
                    oErr.CR_Msg(24, 64, "Crítica")
                    txNumDocto.SetFocus()
                    Exit Sub
                End If

                ' The date is optional: an empty ClipText skips the check, and any typed value
                ' must parse as a date from its formatted text.
                If txeDtEmissaoNF.ClipText <> "" Then
                    If Not VB6Methods.IsDate6(txeDtEmissaoNF.FormattedText) Then
                        '  Data inválida
                        oErr.CR_Msg(22, 64, "Crítica")
                        txeDtEmissaoNF.SetFocus()
                        Exit Sub
                    End If
                End If

                ' Blank amounts become "0" so they pass the numeric checks and save as zero. These
                ' assignments raise the Change handlers and mark the form as edited.
                If txVlrBruto.Text = "" Then
                    txVlrBruto.Text = "0"
                End If
                If txVlrContribDescPR.Text = "" Then
                    txVlrContribDescPR.Text = "0"
                End If
                If txVlrGilratDescPR.Text = "" Then
                    txVlrGilratDescPR.Text = "0"
                End If
                If txVlrSenarDescPR.Text = "" Then
                    txVlrSenarDescPR.Text = "0"
                End If

                If txvrCPNRet.Text = "" Then
                    txvrCPNRet.Text = "0"
                End If
                If txvrRatNRet.Text = "" Then
                    txvrRatNRet.Text = "0"
                End If
                If txvrSenarNRet.Text = "" Then
                    txvrSenarNRet.Text = "0"
                End If

                ' Each amount is checked in the same order it appears on screen, and its text goes
                ' to the data object unconverted.
                If Not VB6Methods.IsNumeric6(txVlrBruto.Text) Then
                    oErr.CR_Msg(24, 64, "Crítica")
                    txVlrBruto.SetFocus()
                    Exit Sub
                End If

                If Not VB6Methods.IsNumeric6(txVlrContribDescPR.Text) Then
                    oErr.CR_Msg(24, 64, "Crítica")
                    txVlrContribDescPR.SetFocus()
                    Exit Sub
                End If

                If Not VB6Methods.IsNumeric6(txVlrGilratDescPR.Text) Then
                    oErr.CR_Msg(24, 64, "Crítica")
                    txVlrGilratDescPR.SetFocus()
                    Exit Sub
                End If

                If Not VB6Methods.IsNumeric6(txVlrSenarDescPR.Text) Then
                    oErr.CR_Msg(24, 64, "Crítica")
                    txVlrSenarDescPR.SetFocus()
                    Exit Sub
                End If
                If Not VB6Methods.IsNumeric6(txvrCPNRet.Text) Then
                    oErr.CR_Msg(24, 64, "Crítica")
                    txvrCPNRet.SetFocus()
                    Exit Sub
                End If

                If Not VB6Methods.IsNumeric6(txvrRatNRet.Text) Then
                    oErr.CR_Msg(24, 64, "Crítica")
                    txvrRatNRet.SetFocus()
                    Exit Sub
                End If
                If Not VB6Methods.IsNumeric6(txvrSenarNRet.Text) Then
                    oErr.CR_Msg(24, 64, "Crítica")
                    txvrSenarNRet.SetFocus()
                    Exit Sub
                End If

                ' The key comes from the form's own fields and controls, not from what MontaSet
                ' loaded, so a new record and an existing one build the same key.
                With oEsoGpsAqPrd
                    .CodEmpresa = HSIS.CodEmpresa
                    .compet = P_grpCompet
                    .codGPS = Val(mCodGPS)

                    ' The CNPJ option saves type 1 and the CPF option saves type 2, each with the
                    ' digits from ClipText.
                    If opESTpEmpContr(0).Value = True Then
                        .tpInscricao = 1
                        .nrInscricao = txeNrInscricaoCNPJ.ClipText
                    Else
                        .tpInscricao = 2
                        .nrInscricao = txeNrInscricaoCPF.ClipText
                    End If
                    ' Both boxes go back to the display format after ClipText has been read, so
                    ' neither is left showing its entry mask.
                    txeNrInscricaoCNPJ.Mask = ""
                    txeNrInscricaoCNPJ.Format = CGCFormat
                    txeNrInscricaoCPF.Mask = ""
                    txeNrInscricaoCPF.Format = CPFFormat

                    .NmContratante = txNmPrestador.Text
                    .Serie = txSerie.Text
                    .NumDocto = txNumDocto.Text
                    ' A blank date reaches this point as unparseable formatted text and is stored
                    ' as an empty string. An invalid typed date was already rejected above.
                    If Not VB6Methods.IsDate6(txeDtEmissaoNF.FormattedText) Then
                        .dtEmissaoNF = ""
                    Else
                        .dtEmissaoNF = txeDtEmissaoNF.FormattedText
                    End If
                    ' Stores the selected item's ItemData, which Form_Load sets equal to its
                    ' position, so values run from 0 to 6.
                    .indAquisicao = cbIndAquisicao.ItemData(cbIndAquisicao.ListIndex)
                    .vlrBruto = txVlrBruto.Text
                    .vlrContribDescPR = txVlrContribDescPR.Text
                    .vlrGilratDescPR = txVlrGilratDescPR.Text
                    .vlrSenarDescPR = txVlrSenarDescPR.Text
                    .nrProcJud = txNrprocJud.Text
                    .vrCPNRet = txvrCPNRet.Text
                    .vrRatNRet = txvrRatNRet.Text
                    .vrSenarNRet = txvrSenarNRet.Text

                    ' BuscaChave runs on the fully filled object before Salva receives the current
                    ' mode. Retorno is read only after Salva.
                    .BuscaChave()
                    .Salva(mModoOperacao)

                    ' A Retorno above 2 shows that message number. Only 0 writes the audit entry,
                    ' cancels the edit, flags the competence altered and switches to mode 2; 1 and 2
                    ' do none of these.
                    If .Retorno > 2 Then
                        oErr.CR_Msg(.Retorno, 16, "Salva")

                    ElseIf .Retorno = 0 Then
                        ' The audit line joins the GPS code, competence and
                        ' inscription/series/number, for example "GPS: 12 Compet.: …
                        ' Inscr./Série/Nro.: 12345678000199/A/100".
                        oAudit.CR_Registra("GPS/eSocial-Aquis.Produção/Manut./GPS: " & mCodGPS & _
                                   " Compet.: " & P_grpCompet & _
                                    " Inscr./Série/Nro.: " & .nrInscricao & _
                                    "/" & txSerie.Text & "/" & txNumDocto.Text)
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.Ent_Cancela)
                        ' Grava status de alteração para a competência atual.
                        oModObj.CR_f77CtrGerEventoAlt("S-1250")

                        ' Switching to mode 2 and locking the key fields means a second SALVA from
                        ' this form passes 2 to Salva and keeps the key that was just saved.
                        mModoOperacao = 2
                        frInfContratante.Enabled = False
                        txSerie.Enabled = False
                        txNumDocto.Enabled = False
                    End If
                End With

            Case "CANCELA"
                CRTBAR1.CR_SetBarra("000220")
        End Select
' Shared exit for the normal path and the error path, restoring the pointer in both cases.
L_Sai:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L_Processa_erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L_Sai
        Resume
    End Sub

    ''' <summary>
    ''' Sets up the toolbar, labels and combo, then fetches the three mask pairs. If any fetch
    ''' fails, a message is shown, the bar is set to "0", and the routine returns before the data
    ''' object is connected or a record is loaded.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = FMDI.Icon
        CR77LibView.CR_s76CenterForm(Me)
        CRTBAR1.CR_ModeloNovo = True 'Chamada única por form. 
        CRTBAR1.CR_SetBarra("000220") 'Seta <Entrada/Cancela>.
        ' Raised here because assigning ListIndex below fires cbIndAquisicao_Click.
        lfLoading = True

        lblGPS.Caption = mCodGPS & " - " & mDenGps
        lblCompet.Caption = P_grpCompetTx
        'Adicionar os tipos de aquisição
        cbIndAquisicao.Clear()
        ' Item positions and ItemData must stay equal for values 0 to 6. Save reads ItemData,
        ' while sMostraTela maps each value straight to a position, so reordering or inserting
        ' items breaks one of the two.
        cbIndAquisicao.AddItem("0-Não se aplica", -1)
        cbIndAquisicao.ItemData(cbIndAquisicao.NewIndex) = 0
        cbIndAquisicao.AddItem("1-Aquisição da produção de produtor rural pessoa física ou segurado especial em geral", -1)
        cbIndAquisicao.ItemData(cbIndAquisicao.NewIndex) = 1
        cbIndAquisicao.AddItem("2-Aquisição da produção de prod. rural pessoa física ou seg. esp. em geral por Entidade do PAA", -1)
        cbIndAquisicao.ItemData(cbIndAquisicao.NewIndex) = 2
        cbIndAquisicao.AddItem("3-Aquisição da produção de produtor rural pessoa jurídica por Entidade do PAA", -1)
        cbIndAquisicao.ItemData(cbIndAquisicao.NewIndex) = 3
        cbIndAquisicao.AddItem("4-Aquisição da produção de produtor rural pessoa física ou segurado especial em geral - Produção Isenta (Lei 13.606/2018)", -1)
        cbIndAquisicao.ItemData(cbIndAquisicao.NewIndex) = 4
        cbIndAquisicao.AddItem("5-Aquisição da produção de produtor rural pessoa física ou segurado especial em geral por Entidade do PAA - Produção Isenta (Lei 13.606/2018)", -1)
        cbIndAquisicao.ItemData(cbIndAquisicao.NewIndex) = 5
        cbIndAquisicao.AddItem("6-Aquisição da produção de produtor rural pessoa jurídica por Entidade do PAA - Produção Isenta (Lei 13.606/2018)", -1)
        cbIndAquisicao.ItemData(cbIndAquisicao.NewIndex) = 6
        cbIndAquisicao.ListIndex = 0
        '******
        ' Recupera máscaras de CGC e CEI e CPF 
        '******
        If oModObj.CR_fGetMascEdicao(4, "global", cgcmask, CGCFormat) > 0 Then
            oErr.CR_Msg(30, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If
        txeNrInscricaoCNPJ.Format = CGCFormat

        If oModObj.CR_fGetMascEdicao(5, "global", CEImask, CeiFormat) > 0 Then
            oErr.CR_Msg(31, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If
        If oModObj.CR_fGetMascEdicao(6, "global", CPFMask, CPFFormat) > 0 Then
            oErr.CR_Msg(32, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If
        txeNrInscricaoCPF.Format = CPFFormat

        ' Cleared before sMostraTela, which sets and clears the flag on its own. The connection is
        ' assigned before the first data call.
        lfLoading = False
        oEsoGpsAqPrd.BDConexao = HSIS.BDConexao
        oEsoGpsAqPrd.BDClasse = HSIS.BDClasse

        ' Any mode other than 1 loads the record from the key. Mode 1 starts with empty fields and
        ' the CNPJ option selected.
        If mModoOperacao <> 1 Then
            sMostraTela()
        Else
            opESTpEmpContr(0).Value = True
        End If
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Restores the display formats, enables only the box for the chosen type and empties the
    ''' other, so only one inscription is ever kept. For example, switching to CPF erases a typed
    ''' CNPJ. The form is marked as edited only outside loading.
    ''' </summary>
    Private Sub opESTpEmpContr_Click(ByRef Index As Short)

        txeNrInscricaoCNPJ.Mask = ""
        txeNrInscricaoCNPJ.Format = CGCFormat
        txeNrInscricaoCPF.Mask = ""
        txeNrInscricaoCPF.Format = CPFFormat

        If opESTpEmpContr(0).Value = True Then
            txeNrInscricaoCNPJ.Enabled = True
            txeNrInscricaoCPF.Enabled = False
            txeNrInscricaoCPF.Text = ""
        Else
            txeNrInscricaoCNPJ.Enabled = False
            txeNrInscricaoCPF.Enabled = True
            txeNrInscricaoCNPJ.Text = ""
        End If

        If lfLoading = False Then
            CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub

    ''' <summary>
    ''' Only index 1 is handled. Status False means nothing was picked, so the process field is
    ''' emptied and the pointer reset. Otherwise Retorno2 from the pick list goes into the field.
    ''' </summary>
    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change
        If Status = False Then
            Select Case Indice
                Case 1
                    txNrprocJud.Text = ""
                    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End Select
        Else
            Select Case Indice
                Case 1
                    txNrprocJud.Text = PL1.Retorno2
            End Select
        End If
    End Sub


    Private Sub txeDtEmissaoNF_Change() Handles txeDtEmissaoNF.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("000110")
    End Sub

    Private Sub txeNrInscricaoCNPJ_Change() Handles txeNrInscricaoCNPJ.Change
        If lfLoading = False Then
            CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub
    ''' <summary>
    ''' On focus the box switches to the entry mask and drops the display format. sMostraTela, the
    ''' option click and save switch it back.
    ''' </summary>
    Private Sub txeNrInscricaoCNPJ_GotFocus() Handles txeNrInscricaoCNPJ.GotFocus
        txeNrInscricaoCNPJ.Mask = cgcmask
        txeNrInscricaoCNPJ.Format = ""
    End Sub

    Private Sub txeNrInscricaoCPF_Change() Handles txeNrInscricaoCPF.Change
        If lfLoading = False Then
            CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub
    ''' <summary>
    ''' Same mask swap as the CNPJ box, using the CPF mask.
    ''' </summary>
    Private Sub txeNrInscricaoCPF_GotFocus() Handles txeNrInscricaoCPF.GotFocus
        txeNrInscricaoCPF.Mask = CPFMask
        txeNrInscricaoCPF.Format = ""
    End Sub

    Private Sub txNmPrestador_Change() Handles txNmPrestador.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("000110")
    End Sub

    Private Sub txNrprocJud_Change() Handles txNrprocJud.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("000110")
    End Sub



    Private Sub txNumDocto_Change() Handles txNumDocto.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("000110")
    End Sub

    ''' <summary>
    ''' Reformats whatever was typed, using the same pattern applied when the record is loaded.
    ''' </summary>
    Private Sub txvrCPNRet_LostFocus() Handles txvrCPNRet.LostFocus
        txvrCPNRet.Text = VB6Methods.Format6(txvrCPNRet.Text, "###,###,###,##0.00", 0, 0)
    End Sub


    Private Sub txvrRatNRet_Change() Handles txvrRatNRet.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("000110")
    End Sub
    ''' <summary>
    ''' Selecting all the text on focus makes typing replace the whole amount.
    ''' </summary>
    Private Sub txvrRatNRet_GotFocus() Handles txvrRatNRet.GotFocus
        txvrRatNRet.SelStart = 0
        txvrRatNRet.SelLength = VB6Methods.Len6(txvrRatNRet.Text)
    End Sub
    ''' <summary>
    ''' A "." is turned into "," before the character is inserted. Enter reformats only numeric
    ''' text, leaving bad input for the save check to catch.
    ''' </summary>
    Private Sub txvrRatNRet_KeyPress(ByRef KeyAscii As Short) Handles txvrRatNRet.KeyPress

        '*** Permite digitar "." e ","
        If KeyAscii = 46 Then
            '46 é "." SHIFT + "."
            KeyAscii = 44
            '44 é ","
        End If
        If KeyAscii = 13 Then
            If VB6Methods.IsNumeric6(txvrRatNRet.Text) Then
                txvrRatNRet.Text = VB6Methods.Format6(txvrRatNRet.Text, "###,###,###,##0.00", 0, 0)
            End If
        End If
    End Sub


    Private Sub txSerie_Change() Handles txSerie.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("000110")
    End Sub

    ''' <summary>
    ''' Each amount box repeats this set of handlers: Change marks the form as edited, GotFocus
    ''' selects all, KeyPress maps the separator, and LostFocus reformats.
    ''' </summary>
    Private Sub txVlrContribDescPR_Change() Handles txVlrContribDescPR.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("000110")
    End Sub
    Private Sub txVlrContribDescPR_GotFocus() Handles txVlrContribDescPR.GotFocus
        txVlrContribDescPR.SelStart = 0
        txVlrContribDescPR.SelLength = VB6Methods.Len6(txVlrContribDescPR.Text)
    End Sub
    Private Sub txVlrContribDescPR_KeyPress(ByRef KeyAscii As Short) Handles txVlrContribDescPR.KeyPress

        '*** Permite digitar "." e ","
        If KeyAscii = 46 Then
            '46 é "." SHIFT + "."
            KeyAscii = 44
            '44 é ","
        End If
        If KeyAscii = 13 Then
            If VB6Methods.IsNumeric6(txVlrContribDescPR.Text) Then
                txVlrContribDescPR.Text = VB6Methods.Format6(txVlrContribDescPR.Text, "###,###,###,##0.00", 0, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reformatting here runs even when the text isn't numeric, unlike the guarded Enter path.
    ''' </summary>
    Private Sub txVlrContribDescPR_LostFocus() Handles txVlrContribDescPR.LostFocus
        txVlrContribDescPR.Text = VB6Methods.Format6(txVlrContribDescPR.Text, "###,###,###,##0.00", 0, 0)
    End Sub
    Private Sub txVlrBruto_Change() Handles txVlrBruto.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("000110")
    End Sub
    Private Sub txVlrBruto_GotFocus() Handles txVlrBruto.GotFocus
        txVlrBruto.SelStart = 0
        txVlrBruto.SelLength = VB6Methods.Len6(txVlrBruto.Text)
    End Sub
    Private Sub txVlrBruto_KeyPress(ByRef KeyAscii As Short) Handles txVlrBruto.KeyPress

        '*** Permite digitar "." e ","
        If KeyAscii = 46 Then
            '46 é "." SHIFT + "."
            KeyAscii = 44
            '44 é ","
        End If

        If KeyAscii = 13 Then
            If VB6Methods.IsNumeric6(txVlrBruto.Text) Then
                txVlrBruto.Text = VB6Methods.Format6(txVlrBruto.Text, "###,###,###,##0.00", 0, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' LostFocus formatting is what leaves the display text that the save routine checks and
    ''' stores.
    ''' </summary>
    Private Sub txVlrBruto_LostFocus() Handles txVlrBruto.LostFocus
        txVlrBruto.Text = VB6Methods.Format6(txVlrBruto.Text, "###,###,###,##0.00", 0, 0)
    End Sub
    Private Sub txVlrGilratDescPR_Change() Handles txVlrGilratDescPR.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("000110")
    End Sub
    Private Sub txVlrGilratDescPR_GotFocus() Handles txVlrGilratDescPR.GotFocus
        txVlrGilratDescPR.SelStart = 0
        txVlrGilratDescPR.SelLength = VB6Methods.Len6(txVlrGilratDescPR.Text)
    End Sub
    Private Sub txVlrGilratDescPR_KeyPress(ByRef KeyAscii As Short) Handles txVlrGilratDescPR.KeyPress

        '*** Permite digitar "." e ","
        If KeyAscii = 46 Then
            '46 é "." SHIFT + "."
            KeyAscii = 44
            '44 é ","
        End If
        If KeyAscii = 13 Then
            If VB6Methods.IsNumeric6(txVlrGilratDescPR.Text) Then
                txVlrGilratDescPR.Text = VB6Methods.Format6(txVlrGilratDescPR.Text, "###,###,###,##0.00", 0, 0)
            End If
        End If
    End Sub
    Private Sub txVlrGilratDescPR_LostFocus() Handles txVlrGilratDescPR.LostFocus
        txVlrGilratDescPR.Text = VB6Methods.Format6(txVlrGilratDescPR.Text, "###,###,###,##0.00", 0, 0)
    End Sub
    ''' <summary>
    ''' Marks the form as edited only for user changes, following the same lfLoading rule as the
    ''' other fields.
    ''' </summary>
    Private Sub txVlrSenarDescPR_Change() Handles txVlrSenarDescPR.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("000110")
    End Sub
    Private Sub txVlrSenarDescPR_GotFocus() Handles txVlrSenarDescPR.GotFocus
        txVlrSenarDescPR.SelStart = 0
        txVlrSenarDescPR.SelLength = VB6Methods.Len6(txVlrSenarDescPR.Text)
    End Sub
    Private Sub txVlrSenarDescPR_KeyPress(ByRef KeyAscii As Short) Handles txVlrSenarDescPR.KeyPress

        '*** Permite digitar "." e ","
        If KeyAscii = 46 Then
            '46 é "." SHIFT + "."
            KeyAscii = 44
            '44 é ","
        End If
        If KeyAscii = 13 Then
            If VB6Methods.IsNumeric6(txVlrSenarDescPR.Text) Then
                txVlrSenarDescPR.Text = VB6Methods.Format6(txVlrSenarDescPR.Text, "###,###,###,##0.00", 0, 0)
            End If
        End If
    End Sub
    Private Sub txVlrSenarDescPR_LostFocus() Handles txVlrSenarDescPR.LostFocus
        txVlrSenarDescPR.Text = VB6Methods.Format6(txVlrSenarDescPR.Text, "###,###,###,##0.00", 0, 0)
    End Sub

    Private Sub txvrCPNRet_Change() Handles txvrCPNRet.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("000110")
    End Sub
    Private Sub txvrCPNRet_GotFocus() Handles txvrCPNRet.GotFocus
        txvrCPNRet.SelStart = 0
        txvrCPNRet.SelLength = VB6Methods.Len6(txvrCPNRet.Text)
    End Sub
    Private Sub txvrCPNRet_KeyPress(ByRef KeyAscii As Short) Handles txvrCPNRet.KeyPress

        '*** Permite digitar "." e ","
        If KeyAscii = 46 Then
            '46 é "." SHIFT + "."
            KeyAscii = 44
            '44 é ","
        End If

        If KeyAscii = 13 Then
            If VB6Methods.IsNumeric6(txvrCPNRet.Text) Then
                txvrCPNRet.Text = VB6Methods.Format6(txvrCPNRet.Text, "###,###,###,##0.00", 0, 0)
            End If
        End If
    End Sub

    Private Sub txvrRatNRet_LostFocus() Handles txvrRatNRet.LostFocus
        txvrRatNRet.Text = VB6Methods.Format6(txvrRatNRet.Text, "###,###,###,##0.00", 0, 0)
    End Sub
    ''' <summary>
    ''' Last amount box, kept in step with the others so that load, typing and save all see the same
    ''' two-decimal text.
    ''' </summary>
    Private Sub txvrSenarNRet_Change() Handles txvrSenarNRet.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("000110")
    End Sub
    Private Sub txvrSenarNRet_GotFocus() Handles txvrSenarNRet.GotFocus
        txvrSenarNRet.SelStart = 0
        txvrSenarNRet.SelLength = VB6Methods.Len6(txvrSenarNRet.Text)
    End Sub
    Private Sub txvrSenarNRet_KeyPress(ByRef KeyAscii As Short) Handles txvrSenarNRet.KeyPress

        '*** Permite digitar "." e ","
        If KeyAscii = 46 Then
            '46 é "." SHIFT + "."
            KeyAscii = 44
            '44 é ","
        End If
        If KeyAscii = 13 Then
            If VB6Methods.IsNumeric6(txvrSenarNRet.Text) Then
                txvrSenarNRet.Text = VB6Methods.Format6(txvrSenarNRet.Text, "###,###,###,##0.00", 0, 0)
            End If
        End If
    End Sub
    Private Sub txvrSenarNRet_LostFocus() Handles txvrSenarNRet.LostFocus
        txvrSenarNRet.Text = VB6Methods.Format6(txvrSenarNRet.Text, "###,###,###,##0.00", 0, 0)
    End Sub
End Class
