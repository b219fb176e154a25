''' <summary>
''' Edits or creates one record of contracted non-port casual workers for a branch and competence,
''' through the object oEsoCadTrAvulNP. The caller sets the CR_ properties before the form loads.
''' Form_Load then fetches the edit masks and the global parameter that picks the lotação source. It
''' either shows the stored record through sMostraTela or asks the object for the next sequence
''' number. While lfLoading is False, each field change switches the toolbar to "000110". The SALVA
''' button checks the fields, copies them into the object, and inserts or updates depending on
''' BuscaChave, then audits the save and flags event S-1270.
''' </summary>
Friend Class f77EsoCadTrabAvulsoNPEdita
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Data object shared by loading and saving; its key properties are reassigned before every
    ''' read and write.
    ''' </summary>
    Dim oEsoCadTrAvulNP As o77EsoCadTrabAvNP = New o77EsoCadTrabAvNP
    ''' <summary>
    ''' Set True while code fills controls, so the Change and option Click handlers do not treat
    ''' programmatic updates as user edits.
    ''' </summary>
    Dim lfLoading As Boolean
    Dim mModoOperacao As Short
    Dim mtpInscricao As Short
    Dim mnrInscricao As String = ""
    Dim mNroFilial As Short
    Dim mNroSeq As Integer
    Dim mCompetencia As Integer
    Dim mtpInsc As Short
    Dim mnrInsc As String = ""

    ''' <summary>
    ''' Mask and Format pairs filled in Form_Load by CR_fGetMascEdicao. Mask is applied while typing
    ''' and Format while only displaying.
    ''' </summary>
    Dim CGCFormat As String = ""
    Dim CGCMask As String = ""
    Dim CEIMask As String = ""
    Dim CEIFormat As String = ""
    Dim CAEPFMask As String = ""
    Dim CAEPFFormat As String = ""

    Dim oParGlo As o77ParametroGlobalESocial = New o77ParametroGlobalESocial

    ''' <summary>
    ''' Chooses the picklist source for lotação: 1 uses table LOTACAO, any other value uses GPRS. It
    ''' is read from global parameter 2 and falls back to 1 if that read fails.
    ''' </summary>
    Dim iOrigLotacTrib As Short


    ''' <summary>
    ''' Key values supplied by the opening code; they must be set before Load because Form_Load and
    ''' sMostraTela read them immediately.
    ''' </summary>
    Public WriteOnly Property CR_Competencia() As Integer
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property

    Public WriteOnly Property CR_NroFilial() As Short
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    Public WriteOnly Property CR_NroSeq() As Integer
        Set(ByVal Value As Integer)
            mNroSeq = Value
        End Set
    End Property

    Public WriteOnly Property CR_ModoOperacao() As Short
        Set(ByVal Value As Short)
            mModoOperacao = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the record keyed by company, branch, competence and sequence, and copies it into the
    ''' controls. If Retorno is not 0, the controls keep their design-time contents.
    ''' </summary>
    Private Sub sMostraTela()

        lfLoading = True

        With oEsoCadTrAvulNP
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = mNroFilial
            .Competencia = mCompetencia
            .NroSeq = mNroSeq

            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                txNroSeq.Text = .NroSeq
                txvrBcCp00.Text = Format(.vrBcCp00, "###,###,###,##0.00")
                txvrBcCp15.Text = Format(.vrBcCp15, "###,###,###,##0.00")
                txvrBcCp20.Text = Format(.vrBcCp20, "###,###,###,##0.00")
                txvrBcCp25.Text = Format(.vrBcCp25, "###,###,###,##0.00")
                txvrBcCp13.Text = Format(.vrBcCp13, "###,###,###,##0.00")
                txvrBcFgts.Text = Format(.vrBcFgts, "###,###,###,##0.00")
                txvrDescCP.Text = Format(.vrDescCP, "###,###,###,##0.00")


                ' Maps the stored type to an option button: 1 selects option 0, 3 selects option
                ' 1, and 4 selects option 2. Mask is cleared so the stored number is shown through
                ' Format only.
                If .tpInsc = 1 Then
                    optESTpInsc(0).Value = True
                    MskNrInsc.Mask = ""
                    MskNrInsc.Format = CGCFormat
                    MskNrInsc.Text = .nrInsc
                ElseIf .tpInsc = 3 Then
                    optESTpInsc(1).Value = True
                    MskNrInsc.Mask = ""
                    MskNrInsc.Format = CAEPFFormat
                    MskNrInsc.Text = .nrInsc
                ElseIf .tpInsc = 4 Then
                    optESTpInsc(2).Value = True
                    MskNrInsc.Mask = ""
                    MskNrInsc.Format = CEIFormat
                    MskNrInsc.Text = .nrInsc
                Else
                    ' Any other stored type leaves all options unchecked and does not load nrInsc
                    ' into the box.
                    optESTpInsc(0).Value = False
                    optESTpInsc(1).Value = False
                    optESTpInsc(2).Value = False
                End If

                txLotac.Text = .codLotacao
                ' The label is filled from the lotação lookup using P_EmpLotac, even when
                ' iOrigLotacTrib selects the GPRS picklist.
                lblLotacao.Caption = oModObj.CR_fGetNomeLotacao(P_EmpLotac, .codLotacao)

            End If
        End With

        lfLoading = False

    End Sub

    ''' <summary>
    ''' Configures picklist PL1 for the clicked button and opens it; the choice comes back through
    ''' PL1_Change with the same Index.
    ''' </summary>
    Private Sub cmdPlst_Click(ByRef Index As Short)

        Me.MousePointer = 11

        PL1.DBClasse = HSIS.BDClasse
        PL1.DBConexao = HSIS.BDConexao
        PL1.Indice = Index

        Select Case Index

            Case 0 'Lotação
                ' The two sources are filtered by different company codes, P_EmpLotac for LOTACAO
                ' and HSIS.CodEmpresa for GPRS.
                If iOrigLotacTrib = 1 Then
                    PL1.Tipo = 0 : PL1.Titulo = "Lotação"
                    PL1.Campo1 = "lotCodLotacao" : PL1.Campo2 = "lotDenominacao"
                    PL1.Sql = "LOTACAO WHERE lotCodEmpresa='" & P_EmpLotac & "' AND lotHabilitado=0"
                    PL1.SqlOrdCod = "ORDER BY lotCodLotacao ASC"
                    PL1.SqlOrdAlfa = "ORDER BY lotDenominacao ASC"
                Else
                    PL1.Tipo = 0 : PL1.Titulo = "Grps"
                    PL1.Campo1 = "grpCodGRPS" : PL1.Campo2 = "grpDenominacao"
                    PL1.Sql = "GPRS WHERE grpCodEmpresa='" & HSIS.CodEmpresa & "' AND (grpHabilitado = 0 OR grpHabilitado Is Null)"
                    PL1.SqlOrdCod = "ORDER BY grpCodGRPS ASC"
                    PL1.SqlOrdAlfa = "ORDER BY grpDenominacao ASC"
                End If

        End Select
        ' Called for every Index, but only Index 0 gets a configuration in the Select above.
        PL1.Ativa()

    End Sub

    ''' <summary>
    ''' Toolbar dispatcher. Any runtime error in these branches jumps to Err_Renamed, is shown, and
    ''' resumes at Err_Cont, which restores the mouse pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo Err_Renamed

        Select Case Button.Key

            Case "SAI"
                Me.Close()
                Exit Sub

            Case "SALVA"

                ' ClipText holds only the typed characters without mask literals, so a box showing
                ' only mask characters counts as empty.
                If MskNrInsc.ClipText = "" Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    MskNrInsc.SetFocus()
                    Exit Sub
                End If

                If txLotac.Text = "" Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    cmdPLst(0).SetFocus()
                    Exit Sub
                End If

                ' Each value field follows the same pattern: an empty box becomes "0", then
                ' IsNumeric guards the CDbl conversion done below. The first invalid field gets
                ' focus and the save stops there.
                If txvrBcCp00.Text = "" Then
                    txvrBcCp00.Text = "0"
                End If
                If Not IsNumeric(txvrBcCp00.Text) Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    txvrBcCp00.SetFocus()
                    Exit Sub
                End If

                If txvrBcCp15.Text = "" Then
                    txvrBcCp15.Text = "0"
                End If
                If Not IsNumeric(txvrBcCp15.Text) Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    txvrBcCp15.SetFocus()
                    Exit Sub
                End If

                If txvrBcCp20.Text = "" Then
                    txvrBcCp20.Text = "0"
                End If
                If Not IsNumeric(txvrBcCp20.Text) Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    txvrBcCp20.SetFocus()
                    Exit Sub
                End If

                If txvrBcCp25.Text = "" Then
                    txvrBcCp25.Text = "0"
                End If
                If Not IsNumeric(txvrBcCp25.Text) Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    txvrBcCp25.SetFocus()
                    Exit Sub
                End If

                If txvrBcCp13.Text = "" Then
                    txvrBcCp13.Text = "0"
                End If
                If Not IsNumeric(txvrBcCp13.Text) Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    txvrBcCp13.SetFocus()
                    Exit Sub
                End If

                If txvrBcFgts.Text = "" Then
                    txvrBcFgts.Text = "0"
                End If
                If Not IsNumeric(txvrBcFgts.Text) Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    txvrBcFgts.SetFocus()
                    Exit Sub
                End If

                If txvrDescCP.Text = "" Then
                    txvrDescCP.Text = "0"
                End If
                If Not IsNumeric(txvrDescCP.Text) Then
                    CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
                    txvrDescCP.SetFocus()
                    Exit Sub
                End If

                ' The competence written comes from P_grpCompet, not from CR_Competencia, which
                ' only drives loading and the screen label.
                With oEsoCadTrAvulNP
                    .CodEmpresa = HSIS.CodEmpresa
                    .Competencia = P_grpCompet
                    .NroFilial = Val(mNroFilial)
                    .NroSeq = txNroSeq.Text

                    ' Reverse of the mapping in sMostraTela: option 0 gives 1, option 1 gives 3,
                    ' option 2 gives 4, and no selection stores 0.
                    If optESTpInsc(0).Value = True Then
                        .tpInsc = 1
                    ElseIf optESTpInsc(1).Value = True Then
                        .tpInsc = 3
                    ElseIf optESTpInsc(2).Value = True Then
                        .tpInsc = 4
                    Else
                        .tpInsc = 0
                    End If

                    ' Text here is the box content as shown, mask characters included, while the
                    ' empty check above used ClipText.
                    .nrInsc = MskNrInsc.Text
                    .codLotacao = txLotac.Text
                    .vrBcCp00 = CDbl(txvrBcCp00.Text)
                    .vrBcCp15 = CDbl(txvrBcCp15.Text)
                    .vrBcCp20 = CDbl(txvrBcCp20.Text)
                    .vrBcCp25 = CDbl(txvrBcCp25.Text)
                    .vrBcCp13 = CDbl(txvrBcCp13.Text)
                    .vrBcFgts = CDbl(txvrBcFgts.Text)
                    .vrDescCP = CDbl(txvrDescCP.Text)

                    Dim lsOper As String
                    ' BuscaChave decides the mode from whether the key already exists: found means
                    ' Salva(2) and "Edita", not found means Salva(1) and "Inclui". The audit text
                    ' uses the same word.
                    If .BuscaChave = True Then
                        lsOper = "Edita"
                        .Salva(2)
                    Else
                        lsOper = "Inclui"
                        .Salva(1)
                    End If

                    ' Retorno above 2 is shown as an error message. Only 0 is audited and triggers
                    ' toolbar button 7, while 1 and 2 pass silently.
                    If .Retorno > 2 Then
                        CR77Lib.oErr.CR_Msg(.Retorno, 16, "Salva")
                    Else
                        If .Retorno = 0 Then 'grava sucesso
                            CR77Lib.oAudit.CR_Registra("Contratação de Trabalhadores Avulsos Não Portuários/" & lsOper & "/Filial: " & mNroFilial & " Compet.: " & P_grpCompet & " Nro.Seq. " & txNroSeq.Text)
                            CRTBAR1.CR_ClicaBotao(7)
                        End If
                    End If

                    ' Runs after every save attempt that reaches this point, whatever Retorno was.
                    oModObj.CR_f77CtrGerEventoAlt("S-1270")

                End With

            Case "CANCELA"
                CRTBAR1.CR_SetBarra("000220")

        End Select

Err_Cont:
        Me.MousePointer = 0
        Exit Sub

' The message result in nRet is not used; Resume Err_Cont always ends the handler through the
' mouse-pointer reset.
Err_Renamed:
        Dim nRet As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Err_Cont

    End Sub

    ''' <summary>
    ''' Order matters here. Masks and iOrigLotacTrib must be ready before sMostraTela or the
    ''' picklist use them, and the connection must be set on the data object before any read.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = FMDI.Icon
        Call CR_s76CenterForm(Me)

        CRTBAR1.CR_ModeloNovo = True

        CRTBAR1.CR_SetBarra("000220")

        oParGlo.BD = HSIS.BDConexao
        oParGlo.TipoBanco = HSIS.BDClasse

        '*** máscaras de edição

        Dim nRet As Short

        ' Guards the label and caption updates below from firing Change handlers.
        lfLoading = True

        lblFilial.Caption = mNroFilial & " - " & CR77Lib.oModObj.CR_f77GetNomeFilial(HSIS.CodEmpresa, mNroFilial)
        ' Turns a yyyymm competence into "yyyy/mm", for example 202403 becomes "2024/03".
        lblCompet.Caption = Format(mCompetencia, "####\/##")
        oEsoCadTrAvulNP.BDConexao = HSIS.BDConexao
        oEsoCadTrAvulNP.BDClasse = HSIS.BDClasse

        lblLotacao.Caption = ""

        '*** máscara de edição CGC
        nRet = CR77Lib.oModObj.CR_fGetMascEdicao(4, "global", CGCMask, CGCFormat)
        ' A mask lookup failure shows a message, sets the toolbar to "0" and leaves. The record is
        ' then never shown and lfLoading stays True, so field edits no longer change the toolbar.
        If nRet > 0 Then
            CR77Lib.oErr.CR_Msg(30, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        '*** máscara de edição CEI
        nRet = CR77Lib.oModObj.CR_fGetMascEdicao(5, "global", CEIMask, CEIFormat)

        If nRet > 0 Then
            CR77Lib.oErr.CR_Msg(31, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        '*** máscara de edição CAEPF
        nRet = CR77Lib.oModObj.CR_fGetMascEdicao(20, "global", CAEPFMask, CAEPFFormat)

        If nRet > 0 Then
            CR77Lib.oErr.CR_Msg(32, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        ' Reads global parameter 2 and converts its content with Val, so non-numeric content gives
        ' 0, which selects GPRS in cmdPlst_Click.
        With oParGlo
            .GloNroSequencial = 2
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                iOrigLotacTrib = Val(.GloConteudoParam)
            Else
                iOrigLotacTrib = 1
            End If
        End With

        lfLoading = False

        ' Mode 1 means a new record: only the key is set and txNroSeq gets ProximoRegistro. Every
        ' other mode loads the existing record.
        If mModoOperacao <> 1 Then
            Call sMostraTela()
        Else
            oEsoCadTrAvulNP.CodEmpresa = HSIS.CodEmpresa
            oEsoCadTrAvulNP.NroFilial = mNroFilial
            oEsoCadTrAvulNP.Competencia = mCompetencia
            txNroSeq.Text = oEsoCadTrAvulNP.ProximoRegistro()
        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next

        Me.MousePointer = 11

        Me.MousePointer = 0

    End Sub

    ''' <summary>
    ''' Every user edit sets the toolbar to "000110", the same state used by all value, lotação and
    ''' option handlers. CANCELA returns it to "000220".
    ''' </summary>
    Private Sub MskNrInsc_Change() Handles MskNrInsc.Change

        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If

    End Sub

    ''' <summary>
    ''' Replaces the display Format with the input Mask for the selected type. With no option
    ''' checked, the box is left with neither.
    ''' </summary>
    Private Sub MskNrInsc_GotFocus() Handles MskNrInsc.GotFocus

        On Error Resume Next

        MskNrInsc.Mask = ""
        MskNrInsc.Format = ""

        If optESTpInsc(0).Value = True Then
            MskNrInsc.Mask = CGCMask
            MskNrInsc.SetFocus()
        ElseIf optESTpInsc(1).Value = True Then
            MskNrInsc.Mask = CAEPFMask
            MskNrInsc.SetFocus()
        ElseIf optESTpInsc(2).Value = True Then
            MskNrInsc.Mask = CEIMask
            MskNrInsc.SetFocus()
        End If

    End Sub

    ''' <summary>
    ''' A type change clears the number, because a value typed under one mask does not fit the mask
    ''' of another type.
    ''' </summary>
    Private Sub optESTpInsc_Click(ByRef Index As Short)

        On Error Resume Next

        If lfLoading Then
            Exit Sub
        End If

        CRTBAR1.CR_SetBarra("000110")

        MskNrInsc.Mask = ""
        MskNrInsc.Format = ""
        ' Text is cleared after Mask and Format are reset, so no old literals survive into the new
        ' mask.
        MskNrInsc.Text = ""

        If optESTpInsc(0).Value = True Then
            MskNrInsc.Mask = CGCMask
            MskNrInsc.SetFocus()
        ElseIf optESTpInsc(1).Value = True Then
            MskNrInsc.Mask = CAEPFMask
            MskNrInsc.SetFocus()
        ElseIf optESTpInsc(2).Value = True Then
            MskNrInsc.Mask = CEIMask
            MskNrInsc.SetFocus()
        End If

    End Sub

    ''' <summary>
    ''' Receives the picklist result; Status False means nothing was chosen, so only the wait cursor
    ''' is cleared.
    ''' </summary>
    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change

        If Not Status Then

            Me.MousePointer = 0
            Exit Sub

        End If

        Select Case Indice

            Case 0
                ' Retorno1 and Retorno2 correspond to Campo1 (code) and Campo2 (name) set in
                ' cmdPlst_Click.
                txLotac.Text = PL1.Retorno1
                lblLotacao.Caption = PL1.Retorno2

        End Select

        Me.MousePointer = 0


    End Sub

    ''' <summary>
    ''' Shows picklist errors and restores the cursor set to busy in cmdPlst_Click.
    ''' </summary>
    Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError

        Dim nRet As Short = CR77Lib.oErr.CR_ExibeErros(CodErro, Descricao, 16, "Picklist", Tipo)
        Me.MousePointer = 0

    End Sub

    Private Sub txLotac_Change() Handles txLotac.Change

        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If

    End Sub

    Private Sub txvrDescCP_Change() Handles txvrDescCP.Change

        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If

    End Sub

    Private Sub txvrDescCP_GotFocus() Handles txvrDescCP.GotFocus

        ' Selects the whole content on entry so typing replaces the value.
        txvrDescCP.SelStart = 0
        txvrDescCP.SelLength = Len(txvrDescCP.Text)

    End Sub

    ''' <summary>
    ''' Same key handling as every value box: a typed period becomes a comma, so the keypad dot
    ''' enters a decimal comma. Enter reformats the number to two decimals.
    ''' </summary>
    Private Sub txvrDescCP_KeyPress(ByRef KeyAscii As Short) Handles txvrDescCP.KeyPress

        If KeyAscii = 46 Then KeyAscii = 44
        If KeyAscii = 13 Then 'Enter
            If IsNumeric(txvrDescCP.Text) Then
                ' Format applies the current culture's separators, so 1234,5 becomes 1.234,50
                ' under a comma-decimal culture.
                txvrDescCP.Text = Format(txvrDescCP.Text, "###,###,###,##0.00")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reformats unconditionally on leaving; non-numeric text passes through Format unchanged and
    ''' is caught by the SALVA check.
    ''' </summary>
    Private Sub txvrDescCP_LostFocus() Handles txvrDescCP.LostFocus

        txvrDescCP.Text = Format(txvrDescCP.Text, "###,###,###,##0.00")

    End Sub

    ''' <summary>
    ''' The Change, KeyPress and LostFocus handlers from here down repeat the txvrDescCP pattern for
    ''' each base field.
    ''' </summary>
    Private Sub txvrBcCp00_Change() Handles txvrBcCp00.Change

        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If

    End Sub

    ''' <summary>
    ''' A period becomes a comma, and Enter reformats only when the text is numeric.
    ''' </summary>
    Private Sub txvrBcCp00_KeyPress(ByRef KeyAscii As Short) Handles txvrBcCp00.KeyPress

        If KeyAscii = 46 Then KeyAscii = 44
        If KeyAscii = 13 Then 'Enter
            If IsNumeric(txvrBcCp00.Text) Then
                txvrBcCp00.Text = Format(txvrBcCp00.Text, "###,###,###,##0.00")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Leaving the box always reformats, so the saved text is the formatted string that CDbl later
    ''' reads back.
    ''' </summary>
    Private Sub txvrBcCp00_LostFocus() Handles txvrBcCp00.LostFocus

        txvrBcCp00.Text = Format(txvrBcCp00.Text, "###,###,###,##0.00")

    End Sub

    Private Sub txvrBcCp13_Change() Handles txvrBcCp13.Change

        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If

    End Sub

    Private Sub txvrBcCp13_KeyPress(ByRef KeyAscii As Short) Handles txvrBcCp13.KeyPress

        If KeyAscii = 46 Then KeyAscii = 44
        If KeyAscii = 13 Then 'Enter
            If IsNumeric(txvrBcCp13.Text) Then
                txvrBcCp13.Text = Format(txvrBcCp13.Text, "###,###,###,##0.00")
            End If
        End If

    End Sub

    Private Sub txvrBcCp13_LostFocus() Handles txvrBcCp13.LostFocus

        txvrBcCp13.Text = Format(txvrBcCp13.Text, "###,###,###,##0.00")

    End Sub

    Private Sub txvrBcCp15_Change() Handles txvrBcCp15.Change

        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If

    End Sub

    Private Sub txvrBcCp15_KeyPress(ByRef KeyAscii As Short) Handles txvrBcCp15.KeyPress

        If KeyAscii = 46 Then KeyAscii = 44
        If KeyAscii = 13 Then 'Enter
            If IsNumeric(txvrBcCp15.Text) Then
                txvrBcCp15.Text = Format(txvrBcCp15.Text, "###,###,###,##0.00")
            End If
        End If

    End Sub

    Private Sub txvrBcCp15_LostFocus() Handles txvrBcCp15.LostFocus

        txvrBcCp15.Text = Format(txvrBcCp15.Text, "###,###,###,##0.00")

    End Sub

    Private Sub txvrBcCp20_Change() Handles txvrBcCp20.Change

        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If

    End Sub

    Private Sub txvrBcCp20_KeyPress(ByRef KeyAscii As Short) Handles txvrBcCp20.KeyPress

        If KeyAscii = 46 Then KeyAscii = 44
        If KeyAscii = 13 Then 'Enter
            If IsNumeric(txvrBcCp20.Text) Then
                txvrBcCp20.Text = Format(txvrBcCp20.Text, "###,###,###,##0.00")
            End If
        End If

    End Sub

    Private Sub txvrBcCp20_LostFocus() Handles txvrBcCp20.LostFocus

        txvrBcCp20.Text = Format(txvrBcCp20.Text, "###,###,###,##0.00")

    End Sub

    Private Sub txvrBcCp25_Change() Handles txvrBcCp25.Change

        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If

    End Sub

    Private Sub txvrBcCp25_KeyPress(ByRef KeyAscii As Short) Handles txvrBcCp25.KeyPress

        If KeyAscii = 46 Then KeyAscii = 44
        If KeyAscii = 13 Then 'Enter
            If IsNumeric(txvrBcCp25.Text) Then
                txvrBcCp25.Text = Format(txvrBcCp25.Text, "###,###,###,##0.00")
            End If
        End If

    End Sub

    Private Sub txvrBcCp25_LostFocus() Handles txvrBcCp25.LostFocus

        txvrBcCp25.Text = Format(txvrBcCp25.Text, "###,###,###,##0.00")

    End Sub

    Private Sub txvrBcFgts_Change() Handles txvrBcFgts.Change

        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("000110")
        End If

    End Sub

    ''' <summary>
    ''' Same key handling as the other value boxes, applied to the FGTS base.
    ''' </summary>
    Private Sub txvrBcFgts_KeyPress(ByRef KeyAscii As Short) Handles txvrBcFgts.KeyPress

        If KeyAscii = 46 Then KeyAscii = 44
        If KeyAscii = 13 Then 'Enter
            If IsNumeric(txvrBcFgts.Text) Then
                txvrBcFgts.Text = Format(txvrBcFgts.Text, "###,###,###,##0.00")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Last of the repeated formatters; any new value box needs its own set of these three handlers
    ''' to behave the same way.
    ''' </summary>
    Private Sub txvrBcFgts_LostFocus() Handles txvrBcFgts.LostFocus

        txvrBcFgts.Text = Format(txvrBcFgts.Text, "###,###,###,##0.00")

    End Sub

End Class
