' Edits one production-commercialization record for the GPS code, competence and company in use,
' through the oEsoGpsCmPrd business object. The caller sets the CR_ properties before the form is
' shown. Form_Load then fills the indicator list and loads the CNPJ, CEI and CPF edit masks. After
' that it either reads the stored record through sMostraTela or starts an empty form. Edits mark
' the toolbar through CR_SetBarra unless lfLoading is set. The SALVA button validates the
' controls, copies them into the object, saves, audits, and then notifies event S-1260. The PL1
' picklist fills the process number and the process-type check boxes.
Option Strict Off
Option Explicit On

Friend Class f77EsoGpsComProducaoEdita
    Inherits VBLibrary.VB6Form

    '    PROJETO.........: PROJETO PRINCIPAL
    '    MODULO..........: RECURSOS HUMANOS
    '    SISTEMA.........: e-social - GPS
    '    DESCRICAO.......: COMERCIALIZAÇÃO DE PRODUÇÃO

    '    VRS    DATA        VEZES    POR         MOTIVOS
    '    001    05/12/2019  1                    COMERCIALIZAÇÃO DE PRODUÇÃO

    '-----------------------------------------------------------------------------------------------

    Private oEsoGpsCmPrd As New o77EsoGpsComProducao

    ''' <summary>
    ''' True while code itself fills controls. Every Change or Click handler tests it, so that
    ''' loading data does not change the toolbar state the way a user edit does.
    ''' </summary>
    Private lfLoading As Boolean
    ''' <summary>
    ''' Record key and display values received from the caller through the CR_ properties. They are
    ''' read by Form_Load, by sMostraTela and by the save.
    ''' </summary>
    Private mCodGPS As Short
    Private mDenGps As String = ""
    Private mModoOperacao As Short
    Private mtpInscricao As Short
    Private mnrInscricao As String = ""
    Private mSerie As String = ""
    Private mNumDocto As String = ""

    ''' <summary>
    ''' Each pair below holds an edit mask and a display format returned by CR_fGetMascEdicao in
    ''' Form_Load. The mask is applied while a field has focus, and the format is applied otherwise.
    ''' </summary>
    Private CeiFormat As String = ""
    Private CEImask As String = ""

    Private CGCFormat As String = ""
    Private cgcmask As String = ""

    Private CPFFormat As String = ""
    Private CPFMask As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' InitializeComponents builds the designer controls and then groups them into the cmdPList
        ' and opESTpEmpContr control arrays that the handlers index. opESTpEmpContr(0) is treated
        ' as the CNPJ choice and opESTpEmpContr(1) as the CPF choice.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        cmdPList = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPList_001})
        opESTpEmpContr = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opESTpEmpContr_000, opESTpEmpContr_001})
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' The CR_ properties are write-only and only store into fields. They must be set before the
    ''' form loads, because Form_Load reads the fields at once to build labels and decide whether to
    ''' load a record.
    ''' </summary>
    Public WriteOnly Property CR_CodGps() As Short
        Set(ByVal value As Short)
            mCodGPS = value
        End Set
    End Property

    Public WriteOnly Property CR_Serie() As String
        Set(ByVal value As String)
            mSerie = value
        End Set
    End Property

    Public WriteOnly Property CR_TpInscricao() As Short
        Set(ByVal value As Short)
            mtpInscricao = value
        End Set
    End Property

    Public WriteOnly Property CR_NrInscricao() As String
        Set(ByVal value As String)
            mnrInscricao = value
        End Set
    End Property

    Public WriteOnly Property CR_NumDocto() As String
        Set(ByVal value As String)
            mNumDocto = value
        End Set
    End Property

    ''' <summary>
    ''' A value of 1 opens an empty form with CNPJ selected. Any other value loads the existing
    ''' record in sMostraTela. After a successful save it is set to 2.
    ''' </summary>
    Public WriteOnly Property CR_ModoOperacao() As Short
        Set(ByVal value As Short)
            mModoOperacao = value
        End Set
    End Property

    Public WriteOnly Property CR_DenGps() As String
        Set(ByVal value As String)
            mDenGps = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the record identified by the stored key into the controls. It copies the key into
    ''' oEsoGpsCmPrd, lets MontaSet fill the object, and, only when Retorno is 0, copies each
    ''' property back into its control. Whatever the outcome, it then locks the contractor frame,
    ''' series and document number so the key cannot be edited.
    ''' </summary>
    Private Sub sMostraTela()

        ' Filling the controls below raises their Change events, and this flag keeps those events
        ' from marking the toolbar as edited.
        lfLoading = True

        With oEsoGpsCmPrd
            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .CodGPS = mCodGPS
            .Compet = L_LIB.P_grpCompet
            .tpInscricao = mtpInscricao
            .nrInscricao = mnrInscricao
            .Serie = mSerie
            .NumDocto = mNumDocto
            .TotalSet = False
            ' TotalSet is cleared before MontaSet. Any Retorno other than 0 skips the whole fill,
            ' leaving the controls as Form_Load set them.
            .MontaSet()

            If .Retorno = 0 Then
                ' Clearing the mask and applying the format makes the loaded number display
                ' formatted. The GotFocus handlers switch back to the edit mask when the user
                ' enters the field.
                txeNrInscricaoCNPJ.Mask = ""
                txeNrInscricaoCNPJ.Format = CGCFormat
                txeNrInscricaoCPF.Mask = ""
                txeNrInscricaoCPF.Format = CPFFormat

                ' tpInscricao 1 selects the CNPJ option and box. Any other value is treated as
                ' CPF.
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

                ' Maps the stored indicator code to its list position, mirroring the ItemData
                ' order built in Form_Load. For example, code 7 gives ListIndex 3. A code not
                ' listed here leaves the selection at 0, as set by Form_Load.
                Select Case .indComercializacao
                    Case 0 : cbIndComercializacao.ListIndex = 0
                    Case 2 : cbIndComercializacao.ListIndex = 1
                    Case 3 : cbIndComercializacao.ListIndex = 2
                    Case 7 : cbIndComercializacao.ListIndex = 3
                    Case 8 : cbIndComercializacao.ListIndex = 4
                    Case 9 : cbIndComercializacao.ListIndex = 5
                End Select

                ' The pattern groups thousands and keeps two decimals, so a stored 1234.5 shows as
                ' 1,234.50 in the pattern's notation, with the separators of the current locale.
                txVlrBruto.Text = VBLibrary.VB6Methods.Format6(.vlrBruto, "###,###,###,##0.00", 0, 0)
                txVlrContribDescPR.Text = VBLibrary.VB6Methods.Format6(.vlrContribDescPR, "###,###,###,##0.00", 0, 0)
                txVlrGilratDescPR.Text = VBLibrary.VB6Methods.Format6(.vlrGilratDescPR, "###,###,###,##0.00", 0, 0)
                txVlrSenarDescPR.Text = VBLibrary.VB6Methods.Format6(.vlrSenarDescPR, "###,###,###,##0.00", 0, 0)

                txNrprocJud.Text = .nrProcJud

                txvrCPSusp.Text = VBLibrary.VB6Methods.Format6(.vrCPSusp, "###,###,###,##0.00", 0, 0)
                txvrRatSusp.Text = VBLibrary.VB6Methods.Format6(.vrRatSusp, "###,###,###,##0.00", 0, 0)
                txvrSenarSusp.Text = VBLibrary.VB6Methods.Format6(.vrSenarSusp, "###,###,###,##0.00", 0, 0)

                ' tpProc 1 checks only the administrative box and 2 checks only the judicial box.
                ' Any other value clears both boxes.
                If .tpProc = 1 Then
                    chkESProcAdm.Value = 1
                ElseIf .tpProc = 2 Then
                    chkESProcJud.Value = 1
                Else
                    chkESProcJud.Value = 0
                    chkESProcAdm.Value = 0
                End If

            End If
        End With

        ' Runs whether or not the record was found, so the key fields stay read-only in every mode
        ' except a new record.
        frInfContratante.Enabled = False
        txSerie.Enabled = False
        txNumDocto.Enabled = False

        lfLoading = False

    End Sub

    ''' <summary>
    ''' The indicator combo marks the form as edited like the text fields do, except while a load is
    ''' in progress.
    ''' </summary>
    Private Sub cbIndComercializacao_Click() Handles cbIndComercializacao.Click
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub


    ''' <summary>
    ''' Configures and opens the PL1 picklist. Index 1 lists the current company's processes whose
    ''' eprHabilitado is not 1, showing type and number ordered by number. The choice comes back
    ''' through PL1_Change.
    ''' </summary>
    Private Sub cmdPlist_Click(ByRef Index As Short)

        Dim SQL As String = ""

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        PL1.DBClasse = CR77LibLogin.HSIS.BDClasse
        PL1.DBConexao = CR77LibLogin.HSIS.BDConexao
        PL1.Indice = Index

        Select Case Index

            Case 1
                PL1.DBClasse = CR77LibLogin.HSIS.BDClasse
                PL1.DBConexao = CR77LibLogin.HSIS.BDConexao
                PL1.Indice = Index
                PL1.Tipo = CRPLst80.crEnumTipoPickList.crPLstTexto
                PL1.Titulo = "Processos"
                PL1.Campo1 = "eprTpProcesso"
                PL1.Campo2 = "eprNrProcesso"
                PL1.TituloCol1 = "Tipo"
                PL1.TituloCol2 = "Nro Processo"
                ' Single quotes in the company code are doubled before it is placed inside the
                ' quoted SQL literal.
                SQL = "ESO_PROCESSO_ESOCIAL WHERE eprCodEmpresa='" & Replace(CStr(CR77LibLogin.HSIS.CodEmpresa), "'", "''") & "'"
                SQL = SQL & "AND eprHabilitado <> 1 "

                PL1.Sql = SQL
                PL1.SqlOrdCod = "ORDER BY eprNrProcesso ASC"
                PL1.SqlOrdAlfa = "ORDER BY eprNrProcesso ASC"

                PL1.Ativa()

                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End Select

    End Sub

    ''' <summary>
    ''' Dispatches toolbar buttons by Key. Any runtime error jumps to pErro, which shows the error
    ''' and resumes at pSai so the mouse pointer is reset.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo pErro

        Select Case button.Key

            Case "SAI"
                Me.Close()

            Case "SALVA"

                ' Checks run in a fixed order: the inscription number of the selected type, the
                ' name, the series and the document number. The first empty one shows a message,
                ' takes focus and ends the save without touching the object.
                If opESTpEmpContr(0).Value = True Then
                    ' ClipText excludes mask literals, so a box that shows only the mask's
                    ' punctuation still counts as empty.
                    If txeNrInscricaoCNPJ.ClipText = "" Then
                        CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                        txeNrInscricaoCNPJ.SetFocus()
                        Exit Sub
                    End If
                ElseIf txeNrInscricaoCPF.ClipText = "" Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    txeNrInscricaoCPF.SetFocus()
                    Exit Sub
                End If

                If txNmPrestador.Text = "" Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    txNmPrestador.SetFocus()
                    Exit Sub
                End If

                If txSerie.Text = "" Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    txSerie.SetFocus()
                    Exit Sub
                End If

                If txNumDocto.Text = "" Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    txNumDocto.SetFocus()
                    Exit Sub
                End If

                ' The emission date is optional. It is checked only when something was typed, and
                ' then it must parse as a date.
                If txeDtEmissaoNF.ClipText <> "" Then
                    If Not VBLibrary.VB6Methods.IsDate6(txeDtEmissaoNF.FormattedText) Then
                        CR77Lib.oErr.CR_Msg(22, 64, "Crítica")
                        txeDtEmissaoNF.SetFocus()
                        Exit Sub
                    End If
                End If

                ' Blank amounts become "0" before the numeric checks, so an empty amount passes
                ' validation and is saved as zero.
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

                If txvrCPSusp.Text = "" Then
                    txvrCPSusp.Text = "0"
                End If

                If txvrRatSusp.Text = "" Then
                    txvrRatSusp.Text = "0"
                End If

                If txvrSenarSusp.Text = "" Then
                    txvrSenarSusp.Text = "0"
                End If

                ' Each amount must be numeric. The first failing field gets focus and the save
                ' stops, but the zeros already written into blank fields stay.
                If Not VBLibrary.VB6Methods.IsNumeric6(txVlrBruto.Text) Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    txVlrBruto.SetFocus()
                    Exit Sub
                End If

                If Not VBLibrary.VB6Methods.IsNumeric6(txVlrContribDescPR.Text) Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    txVlrContribDescPR.SetFocus()
                    Exit Sub
                End If

                If Not VBLibrary.VB6Methods.IsNumeric6(txVlrGilratDescPR.Text) Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    txVlrGilratDescPR.SetFocus()
                    Exit Sub
                End If

                If Not VBLibrary.VB6Methods.IsNumeric6(txVlrSenarDescPR.Text) Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    txVlrSenarDescPR.SetFocus()
                    Exit Sub
                End If

                If Not VBLibrary.VB6Methods.IsNumeric6(txvrCPSusp.Text) Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    txvrCPSusp.SetFocus()
                    Exit Sub
                End If

                If Not VBLibrary.VB6Methods.IsNumeric6(txvrRatSusp.Text) Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    txvrRatSusp.SetFocus()
                    Exit Sub
                End If

                If Not VBLibrary.VB6Methods.IsNumeric6(txvrSenarSusp.Text) Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    txvrSenarSusp.SetFocus()
                    Exit Sub
                End If

                With oEsoGpsCmPrd

                    .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                    .Compet = L_LIB.P_grpCompet
                    .CodGPS = Val(mCodGPS)

                    ' The selected option sets tpInscricao to 1 for CNPJ or 2 for CPF, and only
                    ' that box's text is saved as the number.
                    If opESTpEmpContr(0).Value = True Then
                        .tpInscricao = 1
                        .nrInscricao = txeNrInscricaoCNPJ.Text
                    Else
                        .tpInscricao = 2
                        .nrInscricao = txeNrInscricaoCPF.Text
                    End If
                    ' Returns both number boxes to their display format after their text has been
                    ' read.
                    txeNrInscricaoCNPJ.Mask = ""
                    txeNrInscricaoCNPJ.Format = CGCFormat
                    txeNrInscricaoCPF.Mask = ""
                    txeNrInscricaoCPF.Format = CPFFormat

                    .NmContratante = txNmPrestador.Text

                    .Serie = txSerie.Text
                    .NumDocto = txNumDocto.Text

                    ' An empty or unparsable date is stored as an empty string. Otherwise the
                    ' formatted date text is stored.
                    If Not VBLibrary.VB6Methods.IsDate6(txeDtEmissaoNF.FormattedText) Then
                        .dtEmissaoNF = ""
                    Else
                        .dtEmissaoNF = txeDtEmissaoNF.FormattedText
                    End If

                    ' ItemData holds the indicator code rather than the position. For example,
                    ' ListIndex 3 gives 7, which is the inverse of the mapping in sMostraTela.
                    .indComercializacao = cbIndComercializacao.ItemData(cbIndComercializacao.ListIndex)

                    ' Amounts are passed as the text shown in the boxes, including any grouping
                    ' separators added by formatting.
                    .vlrBruto = txVlrBruto.Text
                    .vlrContribDescPR = txVlrContribDescPR.Text
                    .vlrGilratDescPR = txVlrGilratDescPR.Text
                    .vlrSenarDescPR = txVlrSenarDescPR.Text

                    .nrProcJud = txNrprocJud.Text

                    .vrCPSusp = txvrCPSusp.Text
                    .vrRatSusp = txvrRatSusp.Text
                    .vrSenarSusp = txvrSenarSusp.Text

                    ' If both boxes are checked, the administrative one wins and tpProc is 1. If
                    ' neither is checked, tpProc is 0.
                    If chkESProcAdm.Value = 1 Then
                        .tpProc = 1
                    ElseIf chkESProcJud.Value = 1 Then
                        .tpProc = 2
                    Else
                        .tpProc = 0
                    End If

                    ' BuscaChave runs on the filled object before Salva. Salva receives the
                    ' current mode, which is 1 for a new record according to the property summary.
                    .BuscaChave()

                    .Salva(mModoOperacao)

                    ' A Retorno above 2 is shown as a message with that code. Only 0 writes the
                    ' audit entry and clicks toolbar button 7. A Retorno of 1 or 2 shows nothing.
                    If .Retorno > 2 Then
                        CR77Lib.oErr.CR_Msg(.Retorno, 16, "Salva")
                    Else
                        If .Retorno = 0 Then
                            CR77Lib.oAudit.CR_Registra("GPS/eSocial-Comercialização Produção/Manut./GPS: " & mCodGPS & " Compet.: " & L_LIB.P_grpCompet & " Inscr.: " & .nrInscricao)
                            CRTBAR1.CR_ClicaBotao(7)
                        End If
                    End If
                    'INICIO 001
                    CR77Lib.oModObj.CR_f77CtrGerEventoAlt("S-1260")
                    'FIM 001

                    If .Retorno = 0 Then
                        ' After a successful save the form switches to mode 2, so a later save in
                        ' the same session does not run in mode 1 again. The key fields are locked
                        ' as after a load.
                        mModoOperacao = 2

                        frInfContratante.Enabled = False
                        txSerie.Enabled = False
                        txNumDocto.Enabled = False
                    End If

                End With

            ' CANCELA only returns the toolbar to the state set in Form_Load. It does not reload
            ' or clear any field.
            Case "CANCELA"

                CRTBAR1.CR_SetBarra("000220")

        End Select
pSai:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

pErro:

        ' Shows the runtime error without ending the program, then continues at pSai.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", False)
        Resume pSai
        Resume
    End Sub

    ''' <summary>
    ''' Order matters here. The toolbar, labels and indicator list are prepared first, and then the
    ''' three masks are loaded. If any mask lookup fails, the rest of the setup is skipped. The
    ''' object's connection is set before sMostraTela, because MontaSet runs on that object.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = CR77LibView.FMDI.Icon

        CR77LibView.CR_s76CenterForm(Me)

        CRTBAR1.CR_ModeloNovo = True

        CRTBAR1.CR_SetBarra("000220")

        lfLoading = True

        lblGPS.Caption = mCodGPS & " - " & mDenGps
        lblCompet.Caption = L_LIB.P_grpCompetTx

        cbIndComercializacao.Clear()

        ' Items are appended in a fixed order, and each stores its indicator code in ItemData. The
        ' Select Case in sMostraTela depends on this exact order of positions.
        cbIndComercializacao.AddItem("0-Não se aplica", -1)
        cbIndComercializacao.ItemData(cbIndComercializacao.NewIndex) = 0
        cbIndComercializacao.AddItem("2-Com. da Prod. por PF/Seg.Esp. direto no varejo a cons. final ou a outro prod. rural PF/seg.esp.", -1)
        cbIndComercializacao.ItemData(cbIndComercializacao.NewIndex) = 2
        cbIndComercializacao.AddItem("3-Com. da Produção por PF/Seg.Especial - Vendas a PJ ou a Intermediário PF", -1)
        cbIndComercializacao.ItemData(cbIndComercializacao.NewIndex) = 3
        cbIndComercializacao.AddItem("7-Comercialização da Produção Isenta de acordo com a Lei nº 13.606/2018", -1)
        cbIndComercializacao.ItemData(cbIndComercializacao.NewIndex) = 7
        cbIndComercializacao.AddItem("8-Com. da Produção da PF/Seg.Especial - Vendas a ent. do Prog.Aquis.Alim. PAA", -1)
        cbIndComercializacao.ItemData(cbIndComercializacao.NewIndex) = 8
        cbIndComercializacao.AddItem("9-Comercialização da Produção no Mercado Externo", -1)
        cbIndComercializacao.ItemData(cbIndComercializacao.NewIndex) = 9

        cbIndComercializacao.ListIndex = 0

        ' A return value above 0 means the lookup failed. The mask and format arguments receive
        ' the values for the CNPJ pair, and the calls with 5 and 6 do the same for CEI and CPF.
        If CR77Lib.oModObj.CR_fGetMascEdicao(4, "global", cgcmask, CGCFormat) > 0 Then
            CR77Lib.oErr.CR_Msg(30, 64, "Crítica")
            ' After a failed mask lookup the toolbar is set to "0" and the method returns before
            ' the connection is set and before any record is loaded.
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        txeNrInscricaoCNPJ.Format = CGCFormat


        If CR77Lib.oModObj.CR_fGetMascEdicao(5, "global", CEImask, CeiFormat) > 0 Then
            CR77Lib.oErr.CR_Msg(31, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        If CR77Lib.oModObj.CR_fGetMascEdicao(6, "global", CPFMask, CPFFormat) > 0 Then
            CR77Lib.oErr.CR_Msg(32, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        txeNrInscricaoCPF.Format = CPFFormat

        lfLoading = False

        oEsoGpsCmPrd.BDConexao = CR77LibLogin.HSIS.BDConexao
        oEsoGpsCmPrd.BDClasse = CR77LibLogin.HSIS.BDClasse

        ' Any mode other than 1 loads the stored record. Mode 1 starts empty with the CNPJ option
        ' selected.
        If mModoOperacao <> 1 Then
            Call sMostraTela()
        Else
            opESTpEmpContr(0).Value = True
        End If

    End Sub

    ''' <summary>
    ''' Only switches the mouse pointer to the hourglass and back. Errors are ignored.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        On Error Resume Next

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Both number boxes return to their display format. Then only the box of the chosen type is
    ''' enabled, and the other is cleared, so one inscription number is kept at a time.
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

        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If

    End Sub

    ''' <summary>
    ''' A Status of False clears the process number and both type boxes. Otherwise Retorno2 gives
    ''' the number, and a Retorno1 of 1 or 2 checks the administrative or judicial box respectively,
    ''' while any other value leaves both unchecked.
    ''' </summary>
    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change
        If Status = False Then

            Select Case Indice

                Case 1
                    txNrprocJud.Text = ""
                    chkESProcAdm.Value = 0
                    chkESProcJud.Value = 0
                    Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            End Select

        Else

            Select Case Indice

                Case 1
                    txNrprocJud.Text = PL1.Retorno2

                    If PL1.Retorno1 = 1 Then
                        chkESProcAdm.Value = 1
                        chkESProcJud.Value = 0
                    ElseIf PL1.Retorno1 = 2 Then
                        chkESProcAdm.Value = 0
                        chkESProcJud.Value = 1
                    Else
                        chkESProcAdm.Value = 0
                        chkESProcJud.Value = 0
                    End If
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Like the other Change handlers, this marks the form as edited through CR_SetBarra only when
    ''' the change did not come from a load.
    ''' </summary>
    Private Sub txeDtEmissaoNF_Change() Handles txeDtEmissaoNF.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If

    End Sub

    Private Sub txeNrInscricaoCNPJ_Change() Handles txeNrInscricaoCNPJ.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub

    ''' <summary>
    ''' On entry the box switches from the display format to the edit mask. sMostraTela, the save
    ''' and the option click switch it back.
    ''' </summary>
    Private Sub txeNrInscricaoCNPJ_GotFocus() Handles txeNrInscricaoCNPJ.GotFocus
        txeNrInscricaoCNPJ.Mask = cgcmask
        txeNrInscricaoCNPJ.Format = ""
    End Sub

    Private Sub txeNrInscricaoCPF_Change() Handles txeNrInscricaoCPF.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub

    Private Sub txeNrInscricaoCPF_GotFocus() Handles txeNrInscricaoCPF.GotFocus
        txeNrInscricaoCPF.Mask = CPFMask
        txeNrInscricaoCPF.Format = ""
    End Sub

    Private Sub txNmPrestador_Change() Handles txNmPrestador.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If

    End Sub

    Private Sub txNrprocJud_Change() Handles txNrprocJud.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If

    End Sub

    Private Sub txNumDocto_Change() Handles txNumDocto.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If

    End Sub

    Private Sub txSerie_Change() Handles txSerie.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If

    End Sub

    Private Sub txVlrBruto_Change() Handles txVlrBruto.Change

        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If

    End Sub

    ''' <summary>
    ''' Selects the whole text on entry, so typing replaces the value instead of appending to it.
    ''' </summary>
    Private Sub txVlrBruto_GotFocus() Handles txVlrBruto.GotFocus
        txVlrBruto.SelStart = 0
        txVlrBruto.SelLength = VBLibrary.VB6Methods.Len6(txVlrBruto.Text)

    End Sub

    ''' <summary>
    ''' A typed period (code 46) is turned into a comma (code 44). Enter (code 13) reformats the
    ''' text in place, but only when it is numeric.
    ''' </summary>
    Private Sub txVlrBruto_KeyPress(ByRef KeyAscii As Short) Handles txVlrBruto.KeyPress

        If KeyAscii = 46 Then
            KeyAscii = 44
        End If

        If KeyAscii = 13 Then
            If VBLibrary.VB6Methods.IsNumeric6(txVlrBruto.Text) Then
                txVlrBruto.Text = VBLibrary.VB6Methods.Format6(txVlrBruto.Text, "###,###,###,##0.00", 0, 0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reformats on exit with the same pattern that sMostraTela uses, so the value looks the same
    ''' after typing as after loading.
    ''' </summary>
    Private Sub txVlrBruto_LostFocus() Handles txVlrBruto.LostFocus
        txVlrBruto.Text = VBLibrary.VB6Methods.Format6(txVlrBruto.Text, "###,###,###,##0.00", 0, 0)
    End Sub

    Private Sub txVlrContribDescPR_Change() Handles txVlrContribDescPR.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub

    ''' <summary>
    ''' Same exit formatting as txVlrBruto, for the contribution amount.
    ''' </summary>
    Private Sub txVlrContribDescPR_LostFocus() Handles txVlrContribDescPR.LostFocus
        txVlrContribDescPR.Text = VBLibrary.VB6Methods.Format6(txVlrContribDescPR.Text, "###,###,###,##0.00", 0, 0)
    End Sub

    Private Sub txVlrGilratDescPR_Change() Handles txVlrGilratDescPR.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub

    ''' <summary>
    ''' Same exit formatting as txVlrBruto, for the GILRAT amount.
    ''' </summary>
    Private Sub txVlrGilratDescPR_LostFocus() Handles txVlrGilratDescPR.LostFocus
        txVlrGilratDescPR.Text = VBLibrary.VB6Methods.Format6(txVlrGilratDescPR.Text, "###,###,###,##0.00", 0, 0)
    End Sub

    Private Sub txVlrContribDescPR_GotFocus() Handles txVlrContribDescPR.GotFocus
        txVlrContribDescPR.SelStart = 0
        txVlrContribDescPR.SelLength = VBLibrary.VB6Methods.Len6(txVlrContribDescPR.Text)
    End Sub

    ''' <summary>
    ''' Same period-to-comma and Enter handling as txVlrBruto_KeyPress.
    ''' </summary>
    Private Sub txVlrContribDescPR_KeyPress(ByRef KeyAscii As Short) Handles txVlrContribDescPR.KeyPress

        If KeyAscii = 46 Then
            KeyAscii = 44
        End If

        If KeyAscii = 13 Then
            If VBLibrary.VB6Methods.IsNumeric6(txVlrContribDescPR.Text) Then
                txVlrContribDescPR.Text = VBLibrary.VB6Methods.Format6(txVlrContribDescPR.Text, "###,###,###,##0.00", 0, 0)
            End If
        End If

    End Sub

    Private Sub txVlrGilratDescPR_GotFocus() Handles txVlrGilratDescPR.GotFocus
        txVlrGilratDescPR.SelStart = 0
        txVlrGilratDescPR.SelLength = VBLibrary.VB6Methods.Len6(txVlrGilratDescPR.Text)
    End Sub

    ''' <summary>
    ''' Same period-to-comma and Enter handling as txVlrBruto_KeyPress.
    ''' </summary>
    Private Sub txVlrGilratDescPR_KeyPress(ByRef KeyAscii As Short) Handles txVlrGilratDescPR.KeyPress

        If KeyAscii = 46 Then
            KeyAscii = 44
        End If

        If KeyAscii = 13 Then
            If VBLibrary.VB6Methods.IsNumeric6(txVlrGilratDescPR.Text) Then
                txVlrGilratDescPR.Text = VBLibrary.VB6Methods.Format6(txVlrGilratDescPR.Text, "###,###,###,##0.00", 0, 0)
            End If
        End If

    End Sub

    Private Sub txVlrSenarDescPR_Change() Handles txVlrSenarDescPR.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub

    Private Sub txVlrSenarDescPR_GotFocus() Handles txVlrSenarDescPR.GotFocus
        txVlrSenarDescPR.SelStart = 0
        txVlrSenarDescPR.SelLength = VBLibrary.VB6Methods.Len6(txVlrSenarDescPR.Text)
    End Sub

    ''' <summary>
    ''' Same period-to-comma and Enter handling as txVlrBruto_KeyPress.
    ''' </summary>
    Private Sub txVlrSenarDescPR_KeyPress(ByRef KeyAscii As Short) Handles txVlrSenarDescPR.KeyPress

        If KeyAscii = 46 Then
            KeyAscii = 44
        End If

        If KeyAscii = 13 Then
            If VBLibrary.VB6Methods.IsNumeric6(txVlrSenarDescPR.Text) Then
                txVlrSenarDescPR.Text = VBLibrary.VB6Methods.Format6(txVlrSenarDescPR.Text, "###,###,###,##0.00", 0, 0)
            End If
        End If

    End Sub

    Private Sub txVlrSenarDescPR_LostFocus() Handles txVlrSenarDescPR.LostFocus
        txVlrSenarDescPR.Text = VBLibrary.VB6Methods.Format6(txVlrSenarDescPR.Text, "###,###,###,##0.00", 0, 0)
    End Sub

    ''' <summary>
    ''' The three suspended amounts have only Change handlers here. Their text is formatted on load,
    ''' but not on entry, key press or exit.
    ''' </summary>
    Private Sub txvrCPSusp_Change() Handles txvrCPSusp.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub

    Private Sub txvrRatSusp_Change() Handles txvrRatSusp.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub

    Private Sub txvrSenarSusp_Change() Handles txvrSenarSusp.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub
End Class
