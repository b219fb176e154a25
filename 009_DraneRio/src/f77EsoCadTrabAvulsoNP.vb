' Lists, by branch and competence month, the records read through o77EsoCadTrabAvNP, and drives
' adding, editing and deleting them through a toolbar. Form_Load connects the business objects,
' sets the competence to the current month, loads the CNPJ, CEI and CAEPF edit masks, reads global
' parameter 2 to choose how lotação names are looked up, builds the grid and picks the branch
' before the first fill. sMostraGrid refills the grid from the business object's record cursor
' whenever the competence, the branch search or the toolbar asks for it. A grid click stores the
' chosen branch and sequence number in form fields, which the EDITA and EXCLUI toolbar actions
' then use.
Option Strict Off
Option Explicit On

Imports VBLibrary.MSFlexGridLib

Partial Friend Class f77EsoCadTrabAvulsoNP
	Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Shared by the grid fill and the delete. MontaSet opens its record set, and LeProximo moves
    ''' to the next record until Retorno is non-zero.
    ''' </summary>
    Private oEsoCadTrAvulNP As New o77EsoCadTrabAvNP
	
	''' <summary>
	''' Competence as "yyyyMM" text with no separator, taken from the "yyyy/MM" text box by slicing
	''' its first four and last two characters.
	''' </summary>
	Dim lsDtCompet As String = ""
	''' <summary>
	''' The same competence as an integer. It is the key passed to the business object and to the
	''' edit form.
	''' </summary>
	Dim llCompetencia As Integer
	Dim iAno As Short
	Dim iMes As Short
	Dim iDia As Short
	
	''' <summary>
	''' Branch chosen in cbFilial and used for queries. mNroFilial below is the branch captured when
	''' a grid row was clicked.
	''' </summary>
	Dim iNroFilial As Short
	Dim mNroFilial As Short
	Dim iFilialResp As Short
    Dim mCnpjSindicato As String = ""
    Dim mtpInsc As Short
    Dim mnrInsc As String = ""
	
    ''' <summary>
    ''' Filled by CR_fGetMascEdicao in Form_Load. The Format strings format nrInsc in sMostraGrid
    ''' for tpInsc 1, 4 and 3 respectively.
    ''' </summary>
    Dim CGCFormat As String = ""
    Dim CGCMask As String = ""

    Dim CEIMask As String = ""
    Dim CEIFormat As String = ""

    Dim CAEPFMask As String = ""
    Dim CAEPFFormat As String = ""

	''' <summary>
	''' Sequence number of the clicked grid row. It is read from column 0 and used by EDITA and
	''' EXCLUI.
	''' </summary>
	Dim mNroSeq As Integer
    Dim oParGlo As New o77ParametroGlobalESocial
    ''' <summary>
    ''' Taken from global parameter 2, or 1 when it can't be read. A value of 1 looks up names with
    ''' CR_fGetNomeLotacao, and any other value uses CR_fGetNomeGPS.
    ''' </summary>
    Dim iOrigLotacTrib As Short

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' ItemData holds the branch number. Changing the branch doesn't refill the grid;
    ''' cmdBuscaFolhas does.
    ''' </summary>
    Private Sub cbFilial_Click() Handles cbFilial.Click
        iNroFilial = cbFilial.ItemData(cbFilial.ListIndex)
    End Sub
	
    Private Sub cmdBuscaFolhas_Click() Handles cmdBuscaFolhas.Click
        Call sMostraGrid()
    End Sub
	
	Private Sub cmdSP1Dir_Click() Handles cmdSP1Dir.Click
		' Moves the competence one month forward and refills the grid. The text must be in
		' "yyyy/MM" form, as the mask applied on focus gives, or CInt/CShort raise an error. Month
		' 12 wraps to month 01 of the next year.
		llCompetencia = CInt(Strings.Left(txeCompet.Text, 4) & Strings.Right(txeCompet.Text, 2))
		lsDtCompet = Strings.Left(txeCompet.Text, 4) & Strings.Right(txeCompet.Text, 2)
		    iAno = CShort(Strings.Left(lsDtCompet, 4))
		    iMes = CShort(Strings.Right(lsDtCompet, 2))
		    iMes = iMes + 1
		    If iMes > 12 Then
		        iMes = 1
		        iAno = iAno + 1
		    End If
		    ' Format6 with "0#" pads the month to two digits, so 3 becomes "03". Both competence
		    ' fields are then rebuilt from the new text, so they stay consistent with it.
		    txeCompet.Text = CShort(iAno) & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0)
		    llCompetencia = CInt(Strings.Left(txeCompet.Text, 4) & Strings.Right(txeCompet.Text, 2))
		    lsDtCompet = Strings.Left(txeCompet.Text, 4) & Strings.Right(txeCompet.Text, 2)
		Call cmdBuscaFolhas_Click()
	End Sub
	
	''' <summary>
	''' Mirror of cmdSP1Dir_Click: moves back one month, with month 01 wrapping to month 12 of the
	''' previous year.
	''' </summary>
	Private Sub cmdSp1Esq_Click() Handles cmdSp1Esq.Click
		llCompetencia = CInt(Strings.Left(txeCompet.Text, 4) & Strings.Right(txeCompet.Text, 2))
		lsDtCompet = Strings.Left(txeCompet.Text, 4) & Strings.Right(txeCompet.Text, 2)
		    iAno = CShort(Strings.Left(lsDtCompet, 4))
		    iMes = CShort(Strings.Right(lsDtCompet, 2))
		    iMes = iMes - 1
		    If iMes < 1 Then
		        iMes = 12
		        iAno = iAno - 1
		    End If
		    txeCompet.Text = CShort(iAno) & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0)
		    llCompetencia = CInt(Strings.Left(txeCompet.Text, 4) & Strings.Right(txeCompet.Text, 2))
		    lsDtCompet = Strings.Left(txeCompet.Text, 4) & Strings.Right(txeCompet.Text, 2)
		    Call cmdBuscaFolhas_Click()
	End Sub

    ''' <summary>
    ''' Dispatches on the button key. Every path falls through to TrataErroSai, which restores the
    ''' cursor; errors are shown and then resume there.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErro
        Select Case Button.Key

            Case Is = "SAI"
                Me.Close()
                Exit Sub

            Case Is = "INCLUI"
                ' Inclusion passes the branch currently chosen in the combo, NroSeq 0 and mode 1
                ' to the edit form.
                If Not CR_f76ChecaUsrPriv(P_Priv.TrabAvNP, CRSegMgr80.crEnumPrivilegios.crPrivInclus, 0) Then Exit Sub
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass ' 11 'ampulheta

                ' The competence and its text are stored in the P_grpCompet globals before the
                ' edit form opens.
                P_grpCompet = llCompetencia
                P_grpCompetTx = txeCompet.Text

                f77EsoCadTrabAvulsoNPEdita.CR_Competencia = llCompetencia
                f77EsoCadTrabAvulsoNPEdita.CR_NroFilial = iNroFilial
                f77EsoCadTrabAvulsoNPEdita.CR_NroSeq = 0
                f77EsoCadTrabAvulsoNPEdita.CR_ModoOperacao = 1 'inclusao
                ' Shown modally, so the next line runs only after the edit form closes. That line
                ' simulates a click on the fourth push button.
                f77EsoCadTrabAvulsoNPEdita.Show(1, Nothing)
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crPush4)

            Case Is = "EDITA"
                If Not CR_f76ChecaUsrPriv(P_Priv.TrabAvNP, CRSegMgr80.crEnumPrivilegios.crPrivInclus, 0) Then Exit Sub
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass ' 11 'ampulheta

                P_grpCompet = llCompetencia
                P_grpCompetTx = txeCompet.Text

                f77EsoCadTrabAvulsoNPEdita.CR_Competencia = llCompetencia
                ' Uses the branch and sequence captured by grCot_Click, not the current combo
                ' choice, so a row must have been clicked first.
                f77EsoCadTrabAvulsoNPEdita.CR_NroFilial = mNroFilial
                f77EsoCadTrabAvulsoNPEdita.CR_NroSeq = mNroSeq
                f77EsoCadTrabAvulsoNPEdita.CR_ModoOperacao = 2 'alteração

                f77EsoCadTrabAvulsoNPEdita.Show(1, Nothing)

                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crPush4)

            Case Is = "EXCLUI"
                If Not CR_f76ChecaUsrPriv(P_Priv.TrabAvNP, CRSegMgr80.crEnumPrivilegios.crPrivExclus, 0) Then Exit Sub
                    ' Deletion runs only when CR_Msg returns 6.
                    If oErr.CR_Msg(12, 292, "Exclusão") = 6 Then
                        With oEsoCadTrAvulNP
                            .CodEmpresa = HSIS.CodEmpresa
                            .NroFilial = mNroFilial
                            .Competencia = llCompetencia
                            .NroSeq = mNroSeq
                            Call .Exclui()
                            ' The audit entry and the toolbar click happen only when the delete
                            ' reports Retorno 0.
                            If .Retorno = 0 Then
                                oAudit.CR_Registra("Contratação de Trabalhadores Avulsos Não Portuários/Exclui/Filial: " & mNroFilial & " Compet.: " & llCompetencia & " Nro.Seq. " & .NroSeq)
                                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crPush4)
                            End If
                        End With

                        ' Runs after any confirmed deletion, whatever Retorno the delete returned.
                        Call oModObj.CR_f77CtrGerEventoAlt("S-1270")
                    End If

            ' Reloads the grid and resets the toolbar to the same "1220200" state set at load.
            Case Is = "CANCELA"
                Call sMostraGrid()
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'vbNormal
                CRTBAR1.CR_SetBarra("1220200")

        End Select


TrataErroSai:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'vbNormal
        Exit Sub
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume TrataErroSai
    End Sub

    ''' <summary>
    ''' Order matters: the connections must be set before any MontaSet, and the masks must be loaded
    ''' before sMostraGrid formats inscription numbers.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Dim Nome As Short

        Me.Icon = FMDI.Icon
        Me.Top = 10
        Me.Left = 10

        CRTBAR1.CR_ModeloNovo = True
        CRTBAR1.CR_SetBarra("1220200")

        oParGlo.BD = HSIS.BDConexao
        oParGlo.TipoBanco = HSIS.BDClasse

        oEsoCadTrAvulNP.BDConexao = HSIS.BDConexao
        oEsoCadTrAvulNP.BDClasse = HSIS.BDClasse

        ' The competence defaults to the current month in both "yyyy/MM" text and "yyyyMM" form.
        iMes = Month(Today)
        iAno = Year(Today)

        txeCompet.Text = CStr(iAno) & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0)
        llCompetencia = CInt(CStr(iAno) & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0))
        lsDtCompet = CStr(iAno) & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0)

        ' If any mask lookup returns a value above 0, a message is shown, the toolbar is disabled
        ' with "0" and loading stops, so the grid is neither built nor filled.
        If oModObj.CR_fGetMascEdicao(4, "global", CGCMask, CGCFormat) > 0 Then
            oErr.CR_Msg(30, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        If oModObj.CR_fGetMascEdicao(5, "global", CEIMask, CEIFormat) > 0 Then
            oErr.CR_Msg(31, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        If oModObj.CR_fGetMascEdicao(20, "global", CAEPFMask, CAEPFFormat) > 0 Then
            oErr.CR_Msg(32, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        ' Reads global parameter 2 as a single record (TotalSet False). Retorno 0 means it was
        ' found.
        oParGlo.GloNroSequencial = 2
        oParGlo.TotalSet = False
        oParGlo.MontaSet()

        If oParGlo.Retorno = 0 Then
            iOrigLotacTrib = Val(oParGlo.GloConteudoParam)
        Else
            iOrigLotacTrib = 1
        End If

        With grCot

            ' Thirteen columns. The row count fills the control's height at 220 units per row, so
            ' a height of 4400 gives 20 rows.
            .Cols = 13
            .Rows = .Height / 220

            .FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(1) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(2) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(3) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(4) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(5) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(6) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(7) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(8) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(9) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(10) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(11) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(12) = AlignmentSettings.flexAlignCenterCenter


            .ColWidth(0) = 800
            .ColWidth(1) = 1200
            .ColWidth(2) = 1800
            ' Width 0 hides column 3, which holds the unformatted nrInsc.
            .ColWidth(3) = 0
            .ColWidth(4) = 2000
            .ColWidth(5) = 3000
            .ColWidth(6) = 1700
            .ColWidth(7) = 1700
            .ColWidth(8) = 1700
            .ColWidth(9) = 1700
            .ColWidth(10) = 1700
            .ColWidth(11) = 1700
            .ColWidth(12) = 1700


            .Row = 0

            .Col = 0
            .Text = "Nro.Seql."
            .Col = 1
            .Text = "Tipo Inscrição"
            .Col = 2
            .Text = "Nro. Inscrição"

            .Col = 3
            .Text = ""

            .Col = 4
            .Text = "Cód. Lotação"
            .Col = 5
            .Text = "Nome Lotação"

            .Col = 6
            .Text = "Bs.Calc.CP Rem."

            .Col = 7
            .Text = "Bs.Calc.Adc.Apos.15"

            .Col = 8
            .Text = "Bs.Calc.Adc.Apos.20"

            .Col = 9
            .Text = "Bs.Calc.Adc.Apos.25"

            .Col = 10
            .Text = "Bs.Calc.CP 13 Sal."

            .Col = 11
            .Text = "Bs.Calc.FGTS"

            .Col = 12
            .Text = "Contr.Prev.Desc."

        End With

        ' If the company's responsible branch, read as eSocial parameter 1, is in the list, it is
        ' selected and the combo is locked. With no match the combo stays enabled and nothing is
        ' selected here.
        Call oModObj.CR_sCarregaFiliais(cbFilial, 2)
        iFilialResp = CInt(Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)))
        For Nome = 0 To cbFilial.ListCount - 1
            If cbFilial.ItemData(Nome) = iFilialResp Then
                cbFilial.ListIndex = Nome
                cbFilial.Enabled = False
                Exit For
            End If
        Next

        ' First fill, for the default competence and branch.
        Call cmdBuscaFolhas_Click()

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass ' 11 'ampulheta


        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'vbNormal

    End Sub

    ''' <summary>
    ''' Refills grCot for the current company, branch and competence. Redraw is off while rows are
    ''' written and back on at the end or after an error.
    ''' </summary>
    Private Sub sMostraGrid()
        On Error GoTo TrataErro

        Dim lsLinha As Short
        Dim lRcpi As Short

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass ' 11 'ampulheta 

        With grCot
            ' Setting Rows to 1 first drops the old data rows. The height-based count then
            ' restores empty rows so the grid looks full.
            .Rows = 1
            .Rows = .Height / 220
            .Redraw = False
        End With

        With oEsoCadTrAvulNP
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iNroFilial
            .Competencia = llCompetencia
            .TotalSet = True
            .MontaSet()
        End With

        ' Data starts at row 1, below the header row.
        lsLinha = 1
        With oEsoCadTrAvulNP
            Do While .Retorno = 0
                grCot.Row = lsLinha
                grCot.Col = 0
                grCot.ColAlignment(0) = AlignmentSettings.flexAlignCenterBottom 'Centro
                grCot.Text = CStr(.NroSeq)

                ' Inscription types 1, 3 and 4 are shown as CNPJ, CAEPF and CNO, each with its own
                ' mask. Any other type leaves columns 1 and 2 blank.
                If .tpInsc = 1 Then
                    grCot.Col = 1
                    grCot.ColAlignment(1) = AlignmentSettings.flexAlignCenterBottom 'Centro
                    grCot.Text = "1-CNPJ"
                    grCot.Col = 2
                    grCot.ColAlignment(2) = AlignmentSettings.flexAlignCenterBottom 'Centro
                    grCot.Text = VBLibrary.VB6Methods.Format6(.nrInsc, CGCFormat, 0, 0)
                ElseIf .tpInsc = 3 Then
                    grCot.Col = 1
                    grCot.ColAlignment(1) = AlignmentSettings.flexAlignCenterBottom 'Centro
                    grCot.Text = "3-CAEPF"
                    grCot.Col = 2
                    grCot.ColAlignment(2) = AlignmentSettings.flexAlignCenterBottom 'Centro
                    grCot.Text = VBLibrary.VB6Methods.Format6(.nrInsc, CAEPFFormat, 0, 0)
                ElseIf .tpInsc = 4 Then
                    grCot.Col = 1
                    grCot.ColAlignment(1) = AlignmentSettings.flexAlignCenterBottom 'Centro
                    grCot.Text = "4-CNO"
                    grCot.Col = 2
                    grCot.ColAlignment(2) = AlignmentSettings.flexAlignCenterBottom 'Centro
                    grCot.Text = VBLibrary.VB6Methods.Format6(.nrInsc, CEIFormat, 0, 0)
                Else
                    grCot.Col = 1
                    grCot.Text = ""
                    grCot.Col = 2
                    grCot.Text = ""
                End If

                grCot.Col = 3
                grCot.Text = .nrInsc

                grCot.Col = 4
                grCot.ColAlignment(4) = AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codLotacao

                grCot.Col = 5
                grCot.ColAlignment(5) = AlignmentSettings.flexAlignLeftBottom
                ' The name source depends on iOrigLotacTrib. For the GPS lookup the lotação code
                ' is converted with Val.
                If iOrigLotacTrib = 1 Then
                    grCot.Text = oModObj.CR_fGetNomeLotacao(CR77Lib.P_EmpLotac, .codLotacao)
                Else
                    grCot.Text = oModObj.CR_fGetNomeGPS(.CodEmpresa, Val(.codLotacao))
                End If

                grCot.Col = 6
                grCot.ColAlignment(6) = AlignmentSettings.flexAlignRightCenter
                ' The money pattern groups thousands with two decimals, so 1234567.5 becomes
                ' "1,234,567.50", with the separators following the locale.
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrBcCp00, "###,###,###,##0.00", 0, 0)

                grCot.Col = 7
                grCot.ColAlignment(7) = AlignmentSettings.flexAlignRightCenter
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrBcCp15, "###,###,###,##0.00", 0, 0)

                grCot.Col = 8
                grCot.ColAlignment(8) = AlignmentSettings.flexAlignRightCenter
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrBcCp20, "###,###,###,##0.00", 0, 0)

                grCot.Col = 9
                grCot.ColAlignment(9) = AlignmentSettings.flexAlignRightCenter
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrBcCp25, "###,###,###,##0.00", 0, 0)

                grCot.Col = 10
                grCot.ColAlignment(10) = AlignmentSettings.flexAlignRightCenter
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrBcCp13, "###,###,###,##0.00", 0, 0)

                grCot.Col = 11
                grCot.ColAlignment(11) = AlignmentSettings.flexAlignRightCenter
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrBcFgts, "###,###,###,##0.00", 0, 0)

                grCot.Col = 12
                grCot.ColAlignment(12) = AlignmentSettings.flexAlignRightCenter
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrDescCP, "###,###,###,##0.00", 0, 0)

                ' The grid grows one row at a time once data passes the last row. With 20 rows
                ' (0–19), filling row 19 makes lsLinha 20, which is above 19, so Rows becomes 21.
                lsLinha = lsLinha + 1
                If (lsLinha > grCot.Rows - 1) Then
                    grCot.Rows = lsLinha + 1
                End If

                ' The loop ends when the cursor sets Retorno to a non-zero value, so an empty
                ' result leaves only blank rows.
                Call .LeProximo()
            Loop
        End With

        grCot.Redraw = True

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'vbNormal
        Exit Sub

TrataErro:
        lRcpi = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
        ' A return of 5 resumes at the next statement; otherwise the fill stops and Redraw is
        ' turned back on.
        If lRcpi = 5 Then Resume Next
        grCot.Redraw = True
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'vbNormal
    End Sub

    ''' <summary>
    ''' A click on a blank row clicks the fourth push button and stops. Otherwise the current branch
    ''' and the row's sequence number are captured, the toolbar switches to "2110100", and the
    ''' selection spans the whole row.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        grCot.Col = 0
        If Trim(grCot.Text) = "" Then
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crPush4)
            Exit Sub
        End If
        mNroFilial = iNroFilial
        grCot.Col = 0
        ' Column 0 text is converted to Integer implicitly, which Option Strict Off allows.
        mNroSeq = grCot.Text

        CRTBAR1.CR_SetBarra("2110100")
        grCot.Col = 0
        grCot.ColSel = grCot.Cols - 1

    End Sub

    ''' <summary>
    ''' Double-clicking a filled row simulates a click on the third push button. A blank row does
    ''' nothing but reset the cursor.
    ''' </summary>
    Private Sub grCot_DblClick() Handles grCot.DblClick
        On Error GoTo TrataErr

        With grCot
            .Col = 0
            If Trim(.Text) <> "" Then
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass ' 11 'ampulheta
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crPush3)
            End If
        End With
TrataErrSai:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'vbNormal
        Exit Sub
TrataErr:
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Atualização")
        Resume TrataErrSai
    End Sub
	
	
	''' <summary>
	''' The "####/##" mask keeps the text in the form the arrow buttons and the competence parsing
	''' slice by position.
	''' </summary>
	Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
		txeCompet.Mask = "####\/##"
	End Sub
End Class
