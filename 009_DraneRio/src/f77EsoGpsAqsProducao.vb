' Lists the acquisitions of one GPS code for one competence month (year and month) in a 16-column
' grid with column totals, and lets the user add, edit or delete them. The caller sets CR_CodGps
' and CR_DenGps before the form loads. Form_Load then sets the competence to the current month,
' loads the edit masks, lays out the grid and calls sMostraGrid. The arrow buttons move the
' competence one month and reload the grid. Clicking a row copies its key into fields that the
' toolbar handler passes to f77EsoGpsAqsProducaoEdita, or uses to delete through the shared data
' object.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class f77EsoGpsAqsProducao
	
	''' <summary>
	''' One data object serves both the grid load (MontaSet/LeProximo) and the delete. Each use sets
	''' its key properties again before calling it.
	''' </summary>
	Private oEsoGpsAqPrd As New o77EsoGpsAqsProducao
	
    ''' <summary>
    ''' Running sums of the seven money columns, in the order 6, 7, 8, 9, 13, 14 and 15. sMostraGrid
    ''' resets them to zero on every load and writes them to the totals row.
    ''' </summary>
    Private Total1 As Double
    Private Total2 As Double
    Private Total3 As Double
    Private Total4 As Double
    Private Total5 As Double
    Private Total6 As Double
    Private Total7 As Double
	
    ''' <summary>
    ''' lsDtCompet and llCompetencia both hold the competence as yyyymm, built from the first four
    ''' and last two characters of the yyyy/mm text in txeCompet. llCompetencia is the value sent to
    ''' the data object, the editor globals and the audit text.
    ''' </summary>
    Private lsDtCompet As String = ""
    Private llCompetencia As Integer
    Private iAno As Short
    Private iMes As Short
    Private iDia As Short

    Private mCodGPS As Short
    ''' <summary>
    ''' Must be set before the form loads, because Form_Load shows it in lblGPS and sMostraGrid
    ''' filters the records by it.
    ''' </summary>
    Public WriteOnly Property CR_CodGps() As Short
        Set(ByVal Value As Short)
            mCodGPS = Value
        End Set
    End Property

    Private mDenGps As String = ""
    Public WriteOnly Property CR_DenGps() As String
        Set(ByVal Value As String)
            mDenGps = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled by Form_Load through CR_fGetMascEdicao with codes 4, 5 and 6. CGCFormat and CPFFormat
    ''' format the inscription column of the grid.
    ''' </summary>
    Private CeiFormat As String = ""
    Private CEImask As String = ""
    Private CGCFormat As String = ""
    Private cgcmask As String = ""
    Private CPFFormat As String = ""
    Private CPFMask As String = ""
    ''' <summary>
    ''' Key of the selected row, which grCot_Click copies from grid columns 12, 11, 2 and 3. INCLUI
    ''' and EDITA pass it to the editor, and EXCLUI uses it as the delete key.
    ''' </summary>
    Private mtpInscricao As Short
    Private mnrInscricao As String = ""
    Private mSerie As String = ""
    Private mNumDocto As String = ""

    '17/09/2021
    Private Sub cmdBuscaFolhas_Click() Handles cmdBuscaFolhas.Click
        ' The reload uses llCompetencia, not the text box, so the grid shows the competence last
        ' set by Form_Load or by an arrow button.
        sMostraGrid()
    End Sub

    '05/10/2021
    Private Sub cmdImportValAquis_Click() Handles cmdImportValAquis.Click
        ' Opens modally, and the grid is not reloaded when it closes.
        f77ImportaAquisProd.Show(1, Nothing)
    End Sub

    '05/10/2021
    Private Sub cmdLayout_Click() Handles cmdLayout.Click
        f77EstrutArqImpAquis.Show(1, Nothing)
    End Sub

    '17/09/2021
    Private Sub cmdSP1Dir_Click() Handles cmdSP1Dir.Click
        ' The four year characters and the two month characters are joined, and the result is
        ' converted to Integer implicitly because Option Strict is Off. This assumes the text is
        ' in yyyy/mm form.
        llCompetencia = Microsoft.VisualBasic.Left(txeCompet.Text, 4) & Microsoft.VisualBasic.Right(txeCompet.Text, 2)
        lsDtCompet = Microsoft.VisualBasic.Left(txeCompet.Text, 4) & Microsoft.VisualBasic.Right(txeCompet.Text, 2)
        iAno = Microsoft.VisualBasic.Left(lsDtCompet, 4)
        iMes = Microsoft.VisualBasic.Right(lsDtCompet, 2)
        ' Moves one month forward and rolls the year over. Month 12 becomes 13, which wraps to 1
        ' and adds one to the year. Format6 with "0#" then pads the month back to two digits.
        iMes += 1
        If iMes > 12 Then
            iMes = 1
            iAno += 1
        End If
        txeCompet.Text = iAno & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0)

        ' The text is parsed again after it is rewritten, so both competence fields hold the new
        ' month before the reload.
        llCompetencia = Microsoft.VisualBasic.Left(txeCompet.Text, 4) & Microsoft.VisualBasic.Right(txeCompet.Text, 2)
        lsDtCompet = Microsoft.VisualBasic.Left(txeCompet.Text, 4) & Microsoft.VisualBasic.Right(txeCompet.Text, 2)
        cmdBuscaFolhas_Click()
    End Sub

    '17/09/2021
    Private Sub cmdSp1Esq_Click() Handles cmdSp1Esq.Click
        llCompetencia = Microsoft.VisualBasic.Left(txeCompet.Text, 4) & Microsoft.VisualBasic.Right(txeCompet.Text, 2)
        lsDtCompet = Microsoft.VisualBasic.Left(txeCompet.Text, 4) & Microsoft.VisualBasic.Right(txeCompet.Text, 2)
        iAno = Microsoft.VisualBasic.Left(lsDtCompet, 4)
        iMes = Microsoft.VisualBasic.Right(lsDtCompet, 2)
        ' Works like the forward button in reverse: month 1 becomes 0, which wraps to 12 and takes
        ' one off the year.
        iMes -= 1
        If iMes < 1 Then
            iMes = 12
            iAno -= 1
        End If
        txeCompet.Text = iAno & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0)

        llCompetencia = Microsoft.VisualBasic.Left(txeCompet.Text, 4) & Microsoft.VisualBasic.Right(txeCompet.Text, 2)
        lsDtCompet = Microsoft.VisualBasic.Left(txeCompet.Text, 4) & Microsoft.VisualBasic.Right(txeCompet.Text, 2)
        cmdBuscaFolhas_Click()
    End Sub

    '17/09/2021
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        ' A runtime error in any branch is shown through oErr.CR_ExibeErros, and execution resumes
        ' at Encerra, which restores the mouse pointer.
        On Error GoTo Erro_Operacao

        Select Case button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            Case "INCLUI"
                ' Adding and editing both need the alter privilege on CadGRPS. Without it the sub
                ' returns before it changes anything.
                If Not CR_f76ChecaUsrPriv(P_Priv.CadGRPS, CRSegMgr80.crEnumPrivilegios.prvAltera, 0) Then Exit Sub

                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                ' The competence reaches the editor through the shared globals P_grpCompet and
                ' P_grpCompetTx, not through properties of the editor.
                P_grpCompet = llCompetencia
                P_grpCompetTx = txeCompet.Text

                f77EsoGpsAqsProducaoEdita.CR_CodGps = mCodGPS
                f77EsoGpsAqsProducaoEdita.CR_DenGps = mDenGps
                f77EsoGpsAqsProducaoEdita.CR_TpInscricao = mtpInscricao
                f77EsoGpsAqsProducaoEdita.CR_NrInscricao = mnrInscricao
                f77EsoGpsAqsProducaoEdita.CR_Serie = mSerie
                f77EsoGpsAqsProducaoEdita.CR_NumDocto = mNumDocto
                ' ModoOperacao 1 here and 2 in EDITA is the only difference between the two
                ' branches. In both, the key fields are passed as they currently stand.
                f77EsoGpsAqsProducaoEdita.CR_ModoOperacao = 1
                ' Show(1, ...) is modal, so the next line runs only after the editor closes.
                f77EsoGpsAqsProducaoEdita.Show(1, Nothing)

                ' Presses the toolbar's clear-field button from code once the editor has returned.
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbLIMPACAMPO)

            Case "EDITA"
                If Not CR_f76ChecaUsrPriv(P_Priv.CadGRPS, CRSegMgr80.crEnumPrivilegios.prvAltera, 0) Then Exit Sub

                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                P_grpCompet = llCompetencia
                P_grpCompetTx = txeCompet.Text

                f77EsoGpsAqsProducaoEdita.CR_CodGps = mCodGPS
                f77EsoGpsAqsProducaoEdita.CR_DenGps = mDenGps
                f77EsoGpsAqsProducaoEdita.CR_TpInscricao = mtpInscricao
                f77EsoGpsAqsProducaoEdita.CR_NrInscricao = mnrInscricao
                f77EsoGpsAqsProducaoEdita.CR_Serie = mSerie
                f77EsoGpsAqsProducaoEdita.CR_NumDocto = mNumDocto
                f77EsoGpsAqsProducaoEdita.CR_ModoOperacao = 2
                f77EsoGpsAqsProducaoEdita.Show(1, Nothing)

                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbLIMPACAMPO)

            Case "EXCLUI"
                If Not CR_f76ChecaUsrPriv(P_Priv.CadGRPS, CRSegMgr80.crEnumPrivilegios.prvExclui, 0) Then Exit Sub

                ' Any answer other than Yes skips the delete and only resets the pointer.
                If oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then GoTo Encerra
                ' The delete key is made of company, GPS code, competence, inscription type and
                ' number, series and document number. All of them are set before Exclui is called.
                With oEsoGpsAqPrd
                    .CodEmpresa = HSIS.CodEmpresa
                    .codGPS = mCodGPS
                    .compet = llCompetencia
                    .tpInscricao = mtpInscricao
                    .nrInscricao = mnrInscricao
                    .Serie = mSerie
                    .NumDocto = mNumDocto
                    .Exclui()

                    ' A Retorno of 0 marks success. Only then is an audit line written and the
                    ' clear-field button pressed.
                    If .Retorno = 0 Then
                        '13/0/2024
                        oAudit.CR_Registra("GPS/eSocial-Aquis.Produção/Exclui/GPS: " & mCodGPS & " Compet.: " & llCompetencia & " Inscr./Série/Nro.: " & mnrInscricao & "/" & mSerie & "/" & mNumDocto)

                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbLIMPACAMPO)
                    End If
                    ' Runs with S-1250 whether or not Exclui succeeded.
                    oModObj.CR_f77CtrGerEventoAlt("S-1250")
                End With

            Case "CANCELA"
                ' Reloads the grid and sets the toolbar to the same state that Form_Load sets.
                Me.sMostraGrid()
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                CRTBAR1.CR_SetBarra("1220200")
        End Select

Encerra:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro_Operacao:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Encerra
    End Sub

    '20/09/2021
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles MyBase.KeyDown
        Dim LinkKey As String

        'Linkagem com o help(chamar funções de ajuda)
        LinkKey = "AquisProducao"

        '03/02/2003
        '===> Chamada do help on-line
        If KeyCode = 115 Then 'F4
            ' On F4, if the current cell is empty, the cursor moves to row 1, column 2 and the
            ' clear-field button is pressed. Otherwise the grid and LinkKey are passed to
            ' GridToXcell.
            With grCot
                If Trim(.Text) = "" Then
                    .Col = 2
                    .Row = 1
                    CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbLIMPACAMPO)
                Else
                    If KeyCode = 115 Then
                        GridToXcell(grCot, LinkKey)
                    End If
                End If
            End With
            Exit Sub
        End If

    End Sub

    '17/09/2021
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CType(FMDI, VBLibrary.VB6Form).Icon

        CR_s76CenterForm(Me)
        CRTBAR1.CR_ModeloNovo = True
        CRTBAR1.CR_SetBarra("1220200")

        ' Relies on CR_CodGps and CR_DenGps having been set before the form was shown.
        lblGPS.Caption = "GPS: " & mCodGPS & " - " & mDenGps

        oEsoGpsAqPrd.BDConexao = HSIS.BDConexao
        oEsoGpsAqPrd.BDClasse = HSIS.BDClasse

        ' The default competence is the current month. For example, month 7 gives the text yyyy/07
        ' and llCompetencia yyyy07.
        iMes = Month(Today)
        iAno = Year(Today)
        txeCompet.Text = iAno & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0)
        llCompetencia = iAno & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0)
        lsDtCompet = iAno & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0)

        ' If any of the three mask lookups returns a non-zero result, a message is shown and the
        ' toolbar is set to "0". The sub then returns before the grid is laid out or filled, so
        ' the form stays empty.
        If oModObj.CR_fGetMascEdicao(4, "global", cgcmask, CGCFormat) > 0 Then
            oErr.CR_Msg(30, vbInformation, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        If oModObj.CR_fGetMascEdicao(5, "global", CEImask, CeiFormat) > 0 Then
            oErr.CR_Msg(31, vbInformation, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        If oModObj.CR_fGetMascEdicao(6, "global", CPFMask, CPFFormat) > 0 Then
            oErr.CR_Msg(32, vbInformation, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        With grCot
            .Cols = 16
            ' The row count is the grid height divided by 220, so the grid starts with blank rows
            ' across its area. sMostraGrid resets the grid to the same count.
            .Rows = .Height / 220
            .FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColWidth(0) = 1800
            .ColWidth(1) = 2500
            .ColWidth(2) = 1000
            .ColWidth(3) = 1900
            .ColWidth(4) = 1300
            .ColWidth(5) = 7500 ' Tipo Aquisição
            .ColWidth(6) = 1800 ' Valor Bruto
            .ColWidth(7) = 1800 ' Valor da Contribuição
            .ColWidth(8) = 1800 ' Valor GILRAT
            .ColWidth(9) = 1800 ' Valor SENAR
            .ColWidth(10) = 1800 ' Nro.Proc.Judicial
            ' Columns 11 and 12 have zero width. They hold the raw inscription number and type
            ' that grCot_Click reads back, while column 0 shows the number formatted.
            .ColWidth(11) = 0 ' Nro.Inscrição produtor
            .ColWidth(12) = 0 ' Tipo.Inscrição produtor
            .ColWidth(13) = 1800 ' Valor da Contribuição Não Retida
            .ColWidth(14) = 1800 ' Valor GILRAT Não Retido
            .ColWidth(15) = 1800 ' Valor SENAR Não Retido

            .Row = 0
            .Col = 0 : .Text = "Inscrição"
            .Col = 1 : .Text = "Nome Produtor"
            .Col = 2 : .Text = "Série NF"
            .Col = 3 : .Text = "Número NF"
            .Col = 4 : .Text = "Dt.Emissão NF"
            .Col = 5 : .Text = "Tipo Aquisição"
            .Col = 6 : .Text = "Valor Bruto"
            .Col = 7 : .Text = "Vlr.Contr.Desc.PR"
            .Col = 8 : .Text = "Vlr.Rat.Desc.PR"
            .Col = 9 : .Text = "Vlr.Senar Desc.PR"
            .Col = 10 : .Text = "Nro.Proc.Judicial"
            .Col = 11 : .Text = ""
            .Col = 12 : .Text = ""
            .Col = 13 : .Text = "Contr.Prev.Não Retida"
            .Col = 14 : .Text = "Vlr.Rat Não Retida"
            .Col = 15 : .Text = "Vlr.Senar Não Retida"

        End With

        ' First load, for the current month.
        cmdBuscaFolhas_Click()
    End Sub

    '27/10/2023
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Only switches the mouse pointer. Nothing is saved or released here.
        On Error Resume Next
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    '10/10/2021
    Private Sub sMostraGrid()
        On Error GoTo MostraGridErro
        Dim i As Short
        Dim iResult As Short
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Redraw stays off while the grid is filled. Both the normal exit and the error path turn
        ' it back on.
        grCot.Redraw = False
        Total1 = 0 : Total2 = 0 : Total3 = 0
        Total4 = 0 : Total5 = 0 : Total6 = 0
        Total7 = 0

        With grCot
            ' Setting Rows to 1 drops every data row and keeps only the header. The next
            ' assignment restores the blank rows.
            .Rows = 1
            .Rows = .Height / 220
        End With

        With oEsoGpsAqPrd
            .CodEmpresa = HSIS.CodEmpresa
            .codGPS = mCodGPS
            .compet = llCompetencia

            ' MontaSet positions on the first matching record. Retorno stays 0 while a record is
            ' current, and LeProximo moves to the next one. An empty set therefore leaves i at 1.
            .TotalSet = True
            .MontaSet()
        End With

        i = 1
        Do While oEsoGpsAqPrd.Retorno = 0
            grCot.Row = i
            grCot.Col = 0 : grCot.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            ' tpInscricao 1 uses the CGC format, and any other value uses the CPF format.
            If oEsoGpsAqPrd.tpInscricao = 1 Then
                grCot.Text = VBLibrary.VB6Methods.Format6(oEsoGpsAqPrd.nrInscricao, CGCFormat, 0, 0)
            Else
                grCot.Text = VBLibrary.VB6Methods.Format6(oEsoGpsAqPrd.nrInscricao, CPFFormat, 0, 0)
            End If
            grCot.Col = 1 : grCot.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom : grCot.Text = oEsoGpsAqPrd.NmContratante
            grCot.Col = 2 : grCot.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : grCot.Text = oEsoGpsAqPrd.Serie
            grCot.Col = 3 : grCot.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : grCot.Text = oEsoGpsAqPrd.NumDocto
            grCot.Col = 4 : grCot.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : grCot.Text = VBLibrary.VB6Methods.Format6(oEsoGpsAqPrd.dtEmissaoNF, "dd/mm/yyyy", 0, 0)
            grCot.Col = 5 : grCot.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
            ' Only codes 1 to 6 get a description. Any other value leaves the cell blank, as the
            ' reset left it.
            If oEsoGpsAqPrd.indAquisicao = 1 Then
                grCot.Text = "1-Aquis. de produtor rural PF ou Seg. Especial"
            ElseIf oEsoGpsAqPrd.indAquisicao = 2 Then
                grCot.Text = "2-Aquis. por Ent. de PAA de produtor rural PF ou Seg. Esp."
            ElseIf oEsoGpsAqPrd.indAquisicao = 3 Then
                grCot.Text = "3-Aquis. por Entidade de PAA de produtor rural PJ"
            ElseIf oEsoGpsAqPrd.indAquisicao = 4 Then
                grCot.Text = "4-Aquisição da produção de produtor rural pessoa física ou segurado especial em geral - Produção Isenta (Lei 13.606/2018)"
            ElseIf oEsoGpsAqPrd.indAquisicao = 5 Then
                grCot.Text = "5-Aquisição da produção de produtor rural pessoa física ou segurado especial em geral por Entidade do PAA - Produção Isenta (Lei 13.606/2018)"
            ElseIf oEsoGpsAqPrd.indAquisicao = 6 Then
                grCot.Text = "6-Aquisição da produção de produtor rural pessoa jurídica por Entidade do PAA - Produção Isenta (Lei 13.606/2018)"
            End If
            grCot.Col = 6 : grCot.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter : grCot.Text = VBLibrary.VB6Methods.Format6(oEsoGpsAqPrd.vlrBruto, "###,###,###,##0.00", 0, 0)
            grCot.Col = 7 : grCot.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter : grCot.Text = VBLibrary.VB6Methods.Format6(oEsoGpsAqPrd.vlrContribDescPR, "###,###,###,##0.00", 0, 0)
            grCot.Col = 8 : grCot.ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter : grCot.Text = VBLibrary.VB6Methods.Format6(oEsoGpsAqPrd.vlrGilratDescPR, "###,###,###,##0.00", 0, 0)
            grCot.Col = 9 : grCot.ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter : grCot.Text = VBLibrary.VB6Methods.Format6(oEsoGpsAqPrd.vlrSenarDescPR, "###,###,###,##0.00", 0, 0)
            grCot.Col = 10 : grCot.ColAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : grCot.Text = (oEsoGpsAqPrd.nrProcJud)
            grCot.Col = 11 : grCot.Text = (oEsoGpsAqPrd.nrInscricao)
            grCot.Col = 12 : grCot.Text = (oEsoGpsAqPrd.tpInscricao)
            grCot.Col = 13 : grCot.ColAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter : grCot.Text = VBLibrary.VB6Methods.Format6(oEsoGpsAqPrd.vrCPNRet, "###,###,###,##0.00", 0, 0)
            grCot.Col = 14 : grCot.ColAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter : grCot.Text = VBLibrary.VB6Methods.Format6(oEsoGpsAqPrd.vrRatNRet, "###,###,###,##0.00", 0, 0)
            grCot.Col = 15 : grCot.ColAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter : grCot.Text = VBLibrary.VB6Methods.Format6(oEsoGpsAqPrd.vrSenarNRet, "###,###,###,##0.00", 0, 0)

            ' Each amount is formatted to two decimals first, and the resulting text is converted
            ' back to Double implicitly because Option Strict is Off.
            Total1 += VBLibrary.VB6Methods.Format6(oEsoGpsAqPrd.vlrBruto, "###,###,###,##0.00", 0, 0)
            Total2 += VBLibrary.VB6Methods.Format6(oEsoGpsAqPrd.vlrContribDescPR, "###,###,###,##0.00", 0, 0)
            Total3 += VBLibrary.VB6Methods.Format6(oEsoGpsAqPrd.vlrGilratDescPR, "###,###,###,##0.00", 0, 0)
            Total4 += VBLibrary.VB6Methods.Format6(oEsoGpsAqPrd.vlrSenarDescPR, "###,###,###,##0.00", 0, 0)
            Total5 += VBLibrary.VB6Methods.Format6(oEsoGpsAqPrd.vrCPNRet, "###,###,###,##0.00", 0, 0)
            Total6 += VBLibrary.VB6Methods.Format6(oEsoGpsAqPrd.vrRatNRet, "###,###,###,##0.00", 0, 0)
            Total7 += VBLibrary.VB6Methods.Format6(oEsoGpsAqPrd.vrSenarNRet, "###,###,###,##0.00", 0, 0)

            i += 1
            ' Adds a row each time the next index passes the last row, so the grid fits any number
            ' of records.
            If i > grCot.Rows - 1 Then
                grCot.Rows = i + 1
            End If
            oEsoGpsAqPrd.LeProximo()
        Loop

        ' The totals row is written only when at least one record was shown, three rows below the
        ' last record. With two records, i ends at 3 and the totals go in row 6, leaving rows 3 to
        ' 5 blank.
        If i > 1 Then
            i = i + 3
            If i > grCot.Rows - 1 Then
                grCot.Rows = i + 1
            End If
            ' Column 0 of the totals row stays blank, so grCot_Click and grCot_DblClick ignore
            ' this row.
            grCot.Row = i : grCot.Col = 5 : grCot.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom : grCot.Text = "Total:"
            grCot.Col = 6 : grCot.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter : grCot.Text = VBLibrary.VB6Methods.Format6(Total1, "###,###,###,##0.00", 0, 0)
            grCot.Col = 7 : grCot.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter : grCot.Text = VBLibrary.VB6Methods.Format6(Total2, "###,###,###,##0.00", 0, 0)
            grCot.Col = 8 : grCot.ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter : grCot.Text = VBLibrary.VB6Methods.Format6(Total3, "###,###,###,##0.00", 0, 0)
            grCot.Col = 9 : grCot.ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter : grCot.Text = VBLibrary.VB6Methods.Format6(Total4, "###,###,###,##0.00", 0, 0)
            grCot.Col = 13 : grCot.ColAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter : grCot.Text = VBLibrary.VB6Methods.Format6(Total5, "###,###,###,##0.00", 0, 0)
            grCot.Col = 14 : grCot.ColAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter : grCot.Text = VBLibrary.VB6Methods.Format6(Total6, "###,###,###,##0.00", 0, 0)
            grCot.Col = 15 : grCot.ColAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter : grCot.Text = VBLibrary.VB6Methods.Format6(Total7, "###,###,###,##0.00", 0, 0)
        End If

        grCot.Redraw = True

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

MostraGridErro:
        ' A result of 5 resumes at the next statement. Any other result only turns grid redraw
        ' back on, resets the pointer and leaves the sub.
        iResult = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Exibição da Tela")
        If iResult = 5 Then
            Resume Next
        End If
        grCot.Redraw = True
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub grCot_Click() Handles grCot.Click
        '14/01/2022
        With grCot
            .Col = 0
            ' Only rows with text in column 0 count as records. Blank filler rows and the totals
            ' row are skipped.
            If Trim(.Text) <> "" Then
                ' Each .Col assignment moves the current cell, so every value is read right after
                ' its own column is selected. The text converts implicitly to Short for
                ' mtpInscricao.
                .Col = 12 : mtpInscricao = .Text
                .Col = 11 : mnrInscricao = .Text
                .Col = 2 : mSerie = .Text
                .Col = 3 : mNumDocto = .Text

                ' Sets the same globals that INCLUI and EDITA set.
                P_grpCompet = llCompetencia
                P_grpCompetTx = txeCompet.Text

                ' Switches the toolbar to its state for a selected record.
                CRTBAR1.CR_SetBarra("2110100")

            End If
        End With
    End Sub

    Private Sub grCot_DblClick() Handles grCot.DblClick
        '17/09/2021

        On Error GoTo Erro_DblClick

        With grCot
            .Col = 0
            ' The edit goes through the toolbar, so the EDITA branch runs with its privilege check
            ' and uses the key fields stored by grCot_Click.
            If Trim(.Text) <> "" Then
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbEDITA)
            End If
        End With

Encerra:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro_DblClick:
        ' The result of CR_TrataErros is not checked here. Execution always resumes at Encerra to
        ' restore the pointer.
        oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Atualização")
        Resume Encerra
    End Sub

    ''' <summary>
    ''' Neither focus handler reparses the text. A typed competence is only read when an arrow
    ''' button is pressed.
    ''' </summary>
    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
    End Sub

    Private Sub txeCompet_LostFocus() Handles txeCompet.LostFocus
    End Sub

End Class
