' Implements a form that lists generated event records in a grid, loads the details of the picked
' row and lets rows that have an eSocial return receipt be marked for deletion. Form_Load gives
' every data object the shared connection and database class from HSIS, then lays out the grids,
' fills the category and link lookup tables and only then sets the competence boxes. Setting those
' boxes raises their Change handlers, which reload the list or validate the filter, so they must
' come last. GridHeader_Click reads the key columns that sMontaGrid captions, passes them to
' oEsoS1200Rem and copies its result into txCampo. Toolbar state and iExclGeracao are switched by
' the click, double-click and list handlers.
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class f77ESOS1200RemunRGPS
    Inherits VBLibrary.VB6Form
	
    ''' <summary>
    ''' Calculation parameter object; Form_Load gives it the connection (BD) and database class
    ''' (TipoBanco) before any other code runs.
    ''' </summary>
    Dim oParCalc As New o77ParametroCalculo
	
	''' <summary>
	''' Event id kept by the form; Form_Unload resets it to empty.
	''' </summary>
	Private midEvento As String = ""
	
    ''' <summary>
    ''' Record object for the header row. GridHeader_Click fills its key properties from the grid
    ''' and calls MontaSet to load one record. This object and the eight below get BDConexao and
    ''' BDClasse in Form_Load.
    ''' </summary>
    Private oEsoS1200Rem As New o77EsoS1200Rem
    Private oEsoS1200RemMV As New o77EsoS1200RemMV
    Private oEsoS1200RemPJ As New o77EsoS1200RemPJ
    Private oEsoS1200RemRec As New o77EsoS1200RemRec
    Private oEsoS1200RemRecIt As New o77EsoS1200RemRecIt
    Private oEsoS1200RemRecPlSauOp As New o77EsoS1200RemRecPlSauOp
    Private oEsoS1200RemRecPlSauOpDep As New o77EsoS1200RemRecPlSauOpDep
    Private oEsoS1200RemRecPAnt As New o77EsoS1200RemRecPAnt
    Private oEsoS1200RemRecItPAnt As New o77EsoS1200RemRecItPAnt

	''' <summary>
	''' Like oParCalc, this object uses the BD/TipoBanco property pair rather than
	''' BDConexao/BDClasse.
	''' </summary>
	Private oEstCUs As New o76EstrutExtCadastro
    Private oTpPess As New o77TipoPessoa
    Private oDep As New o76Dependente

    ''' <summary>
    ''' Receives the module option read in Form_Load; its trimmed numeric value becomes
    ''' iMetodoRateio.
    ''' </summary>
    Private sParam As String = ""

    Private oExclEventos As New o77EsoExclEventos
	''' <summary>
	''' Privilege key taken from P_Priv.Remuner when the form loads.
	''' </summary>
	Private lsUsrPrivInd As String = ""
	
	''' <summary>
	''' Company manager; it also needs the temp directory, and Form_Unload sets it to Nothing.
	''' </summary>
	Private oEmp As New CREmpMgr80.CRGerenciadorEmpresas
	Private oParGlo As New o77ParametroGlobalESocial
    Private oParFil As New o77ParametroFilialEsocial
	Private oFilial As New o76Filial
    Private oSauASO As New oSauASO

    ''' <summary>
    ''' Company and environment values, kept as strings and starting empty.
    ''' </summary>
    Private sTipoEmpresa As String = ""
	Private sNrInEmpresa As String = ""
	Private iIdentifAmbiente As String = ""
	Private sNatJuridica As String = ""

	'Required by the Windows Form Designer

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		' The base form must be built before InitializeComponents groups the designer controls
		' into control arrays.
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		Me.ObjectIsInitializing = True
		InitializeComponent()
		opTpApur = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {Me.opTpApur_002, Me.opTpApur_003, Me.opTpApur_000, Me.opTpApur_001})
		txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {Me.txCampo_009, Me.txCampo_008, Me.txCampo_001, Me.txCampo_000})
		opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {Me.opRet_001, Me.opRet_000})
		cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {Me.cmdTodDes_000, Me.cmdTodDes_001, Me.cmdTodDes_002, Me.cmdTodDes_003})
		cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {Me.cmdTodSel_000, Me.cmdTodSel_001, Me.cmdTodSel_002, Me.cmdTodSel_003})
		lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {Me.lstDados_000, Me.lstDados_001, Me.lstDados_002, Me.lstDados_003})
		Me.ObjectIsInitializing = False
	End Sub

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		' The base Dispose runs in Finally, so it runs even if disposing the component list
		' throws.
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub
	
	''' <summary>
	''' Order matters: connections first, then grid and lookup setup, then the data loads, then
	''' field locking, and the competence text boxes last, because assigning them raises their
	''' Change handlers.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load
		Me.Icon = CType(CR77LibView.FMDI, VBLibrary.VB6Form).Icon
		Me.Top = 0
		Me.Left = 0
		' Stored for privilege checks made by this user.
		lsUsrPrivInd = P_Priv.Remuner
		
		'Set barra
		CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
		' Initial toolbar layout; later handlers switch to other layout strings as the selection
		' state changes.
		CRTBAR1.CR_SetBarra("2222201")
		
		With oParCalc
			.BD = HSIS.BDConexao
			.TipoBanco = HSIS.BDClasse
		End With
		
		With oEstCUs
			.BD = HSIS.BDConexao
			.TipoBanco = HSIS.BDClasse
		End With
		
		With oEsoS1200Rem
			.BDConexao = HSIS.BDConexao
			.BDClasse = HSIS.BDClasse
		End With

        With oEsoS1200RemMV
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS1200RemPJ
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS1200RemRec
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS1200RemRecIt
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS1200RemRecPlSauOp
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS1200RemRecPlSauOpDep
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS1200RemRecPAnt
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS1200RemRecItPAnt
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        oTpPess.BD = HSIS.BDConexao

        With oDep
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With

        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        oParGlo.BD = HSIS.BDConexao
        oParGlo.TipoBanco = HSIS.BDClasse

        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse

        With oExclEventos
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        SSTab1.Tab = 0

        ' Reads a module option into sParam by reference. Val turns a blank or non-numeric value
        ' into 0 for iMetodoRateio.
        CR77Lib.oFAD.CR_fGetOpcaoModulo((6), (8), sParam)
		iMetodoRateio = Val(Trim(sParam))

        ' The row count comes from the control height in twips at 230 per row, so a height of 4600
        ' gives 20 rows.
        GridHeader.Rows = GridHeader.Height / 230
        GridHeader.Cols = 42
        ' A width of 0 hides a column. Columns 0, 17 and 30 are hidden here, yet column 0 still
        ' carries the selection image and its text is written by sMontaGrid.
        GridHeader.ColWidth(0) = 0
        GridHeader.ColWidth(1) = 1000
        GridHeader.ColWidth(2) = 1000
        GridHeader.ColWidth(3) = 1000
        GridHeader.ColWidth(4) = 1000
        GridHeader.ColWidth(5) = 1000
        GridHeader.ColWidth(6) = 2500
        GridHeader.ColWidth(7) = 1300
        GridHeader.ColWidth(8) = 1300
        GridHeader.ColWidth(9) = 1300
        GridHeader.ColWidth(10) = 1800
        GridHeader.ColWidth(11) = 1500
        GridHeader.ColWidth(12) = 1500
        GridHeader.ColWidth(13) = 2500
        GridHeader.ColWidth(14) = 1300
        GridHeader.ColWidth(15) = 1300
        GridHeader.ColWidth(16) = 1000
        GridHeader.ColWidth(17) = 0
        GridHeader.ColWidth(18) = 3500
        GridHeader.ColWidth(19) = 1400
        GridHeader.ColWidth(20) = 4000
        GridHeader.ColWidth(21) = 1300
        GridHeader.ColWidth(22) = 1500
        GridHeader.ColWidth(23) = 1400
        GridHeader.ColWidth(24) = 1400
        GridHeader.ColWidth(25) = 2500
        GridHeader.ColWidth(26) = 1200
        GridHeader.ColWidth(27) = 1500
        GridHeader.ColWidth(28) = 3500
        GridHeader.ColWidth(29) = 2000
        GridHeader.ColWidth(30) = 0
        GridHeader.ColWidth(31) = 1800
        GridHeader.ColWidth(32) = 3500
        GridHeader.ColWidth(33) = 2000
        GridHeader.ColWidth(34) = 2000
        GridHeader.ColWidth(35) = 2000
        GridHeader.ColWidth(36) = 2300
        GridHeader.ColWidth(37) = 3000
        GridHeader.ColWidth(38) = 3000
        GridHeader.ColWidth(39) = 3000
        GridHeader.ColWidth(40) = 8000
        GridHeader.ColWidth(41) = 4000

        Dim iCont As Short
        ' Centres the fixed-row text of all 42 columns, indexes 0 to 41.
        For iCont = 0 To 41
            GridHeader.FixedAlignment(iCont) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        Next

        ' Index 0 is left unused. Slots 1 to 11 pair codes 0 to 10 with labels, and slot 1 is the
        ' blank choice with code 0.
        ReDim vtESTipoCategoria(11)
        vtESTipoCategoria(1).CodTipo = 0
        vtESTipoCategoria(1).DenTipo = ""
        vtESTipoCategoria(2).CodTipo = 1
        vtESTipoCategoria(2).DenTipo = "1-Empregado"
        vtESTipoCategoria(3).CodTipo = 2
        vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
        vtESTipoCategoria(4).CodTipo = 3
        vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
        vtESTipoCategoria(5).CodTipo = 4
        vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
        vtESTipoCategoria(6).CodTipo = 5
        vtESTipoCategoria(6).DenTipo = "5-Cessão Dirigente Sindical"
        vtESTipoCategoria(7).CodTipo = 6
        vtESTipoCategoria(7).DenTipo = "6-Cessão Trabalhador Cedido"
        vtESTipoCategoria(8).CodTipo = 7
        vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
        vtESTipoCategoria(9).CodTipo = 8
        vtESTipoCategoria(9).DenTipo = "8-Estagiário/Bolsistas"
        vtESTipoCategoria(10).CodTipo = 9
        vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
        vtESTipoCategoria(11).CodTipo = 10
        vtESTipoCategoria(11).DenTipo = "10-Outros"

        ' The array is sized to 10 but only slots 1 to 5 are filled, with codes 0, 1, 2, 3 and 9.
        ' Slots 6 to 10 keep default values.
        ReDim vtESTipoVinculo(10)
        vtESTipoVinculo(1).CodTipo = 0
        vtESTipoVinculo(1).DenTipo = ""
        vtESTipoVinculo(2).CodTipo = 1
        vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
        vtESTipoVinculo(3).CodTipo = 2
        vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(4).CodTipo = 3
        vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(5).CodTipo = 9
        vtESTipoVinculo(5).DenTipo = "9-Outros"

        ' Configures the person selector before CR_fStartMATRIC starts it on CRMATR1; the Boolean
        ' result is kept in a local variable and not checked.
        With MATRIC
            .Cadastro = CRSelMat80.crEnumTipoCadastro.crCadUsuario
            .Pessoa = CRSelMat80.crEnumTipoPessoa.Todas
            .Situacao = CRSelMat80.crEnumUltimaSituacao.Indiferente
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With
        Dim MATRICResp As Boolean
        MATRICResp = CR_fStartMATRIC(Me.CRMATR1)

        ' Sheet grid. Column 2 holds the check image that grCot_Click toggles, and column 6 has
        ' width 0, so it is hidden.
        grCot.Rows = grCot.Height / 235
        grCot.Cols = 7
        grCot.ColWidth(0) = 700
        grCot.ColWidth(1) = 3420
        grCot.ColWidth(2) = 375
        grCot.ColWidth(3) = 1100
        grCot.ColWidth(4) = 1100
        grCot.ColWidth(5) = 895
        grCot.ColWidth(6) = 0

        grCot.FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "Folha"
        grCot.Col = 1
        grCot.Text = "Denominação"
        grCot.Col = 2
        grCot.Text = "?"
        grCot.Col = 3
        grCot.Text = "Inic. Vig."
        grCot.Col = 4
        grCot.Text = "Fim Vig."
        grCot.Col = 5
        grCot.Text = "Carac."

        SSTab2.Tab = 0
        ' All four tabs are made visible just before the checks below, so each check passes and
        ' tabs 0 to 2 are loaded; tab 3 is not loaded here.
        SSTab2.TabVisible(0) = True
        SSTab2.TabVisible(1) = True
        SSTab2.TabVisible(2) = True
        SSTab2.TabVisible(3) = True

        If SSTab2.TabVisible(0) = True Then
            Call sCarregaDados(0)
        End If
        If SSTab2.TabVisible(1) = True Then
            Call sCarregaDados(1)
        End If
        If SSTab2.TabVisible(2) = True Then
            Call sCarregaDados(2)
        End If

        ' Captions must exist before the first row click, because GridHeader_Click reads data by
        ' these column positions.
        Call sMontaGrid()

        Call sAlinhaCamposDetalhe()

        ' Detail fields start read-only; GridHeader_DblClick unlocks them.
        Call sBloqueiaCampos(True)

        Call sDefineTamCampo()

        ' Year followed by a two-digit month, for example month 3 gives 03. The assignment raises
        ' txeCompet_Change, which selects the period option and calls sCarregaLista.
        txeCompet.Text = Year(Today) & Format6(Month(Today), "0#")

        ' Assigning this raises txeCompetFiltro_Change; with six mask characters it validates the
        ' value and searches the sheets.
        txeCompetFiltro.Text = Year(Today) & Format6(Month(Today), "0#")

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' Errors during teardown are ignored so that unloading always finishes.
        On Error Resume Next

        midEvento = ""

        oEmp = Nothing

    End Sub

    ''' <summary>
    ''' Does nothing on a row whose column 0 is blank. Otherwise it toggles the check image in
    ''' column 2, comparing picture references with Is.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click

        grCot.Col = 0

        If grCot.Text <> "" Then

            grCot.Col = 2

            If grCot.CellPicture Is picOk.Picture Then

                grCot.CellPicture = LoadPicture6()

            Else

                grCot.CellPicture = Me.picOk.Picture

            End If

            Dim iCont, iQtdFol As Short

            iQtdFol = 0
            ' Counts rows whose column 2 holds picOk, starting at row 1 to skip the header. The
            ' loop leaves Row on the last row and Col on 2.
            For iCont = 1 To grCot.Rows - 1
                grCot.Row = iCont
                grCot.Col = 2
                If grCot.CellPicture Is picOk.Picture Then
                    iQtdFol = iQtdFol + 1
                End If
            Next iCont

        End If

    End Sub

    Private Sub GridHeader_Click() Handles GridHeader.Click

        ' Any error goes to L1, which reports it through oErr and resumes at L0 to reset the mouse
        ' pointer.
        On Error GoTo L1

        Dim sNroRec As String = ""

        With GridHeader

            ' A blank date column marks an empty row. The click is then handed to toolbar button 7
            ' and the handler stops.
            If .TextMatrix(GridHeader.RowSel, 1) = "" Then
                CRTBAR1.CR_ClicaBotao(7)
                Exit Sub
            End If

        End With

        ' Marking rows for deletion only works while idEvExcl is set and the delete button is
        ' enabled.
        If idEvExcl = True And cmdExcluiEvento.Enabled = True Then
            GridHeader.Col = 1
            If GridHeader.Text = "" Then
                Exit Sub
            End If
            GridHeader.Col = 41
            sNroRec = GridHeader.Text
            GridHeader.Col = 15
            ' A row can be marked only if column 15 (Exported) is "S" and column 41 holds a
            ' receipt number. Otherwise the mark in column 0 is cleared and a message is shown.
            If (GridHeader.Text <> "S" Or sNroRec = "") Then
                MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                GridHeader.Col = 0
                GridHeader.CellPicture = LoadPicture6()
            Else
                GridHeader.Col = 0
                ' Picture handles are compared here, not object references, to tell whether the
                ' row is already marked.
                If VB6Support.GetPictureHandle6(GridHeader.CellPicture) = VB6Support.GetPictureHandle6(picOk.Picture) Then
                    GridHeader.CellPicture = LoadPicture6()
                Else
                    GridHeader.CellPicture = Me.picOk.Picture
                End If
            End If

        End If

        ' The delete button is enabled before the record lookup, so it stays enabled even if
        ' MontaSet fails below.
        cmdExcluiEvento.Enabled = True

        With oEsoS1200Rem

            ' The key comes from grid columns Date 1, Time 2, Company 3, Competence 4, Branch 5
            ' and CPF 7. These indexes must match the captions in sMontaGrid.
            .DataGeracao = GridHeader.TextMatrix((GridHeader.RowSel), (1))
            .HoraGeracao = GridHeader.TextMatrix((GridHeader.RowSel), (2))
            .CodEmpresa = GridHeader.TextMatrix((GridHeader.RowSel), (3))
            .Competencia = GridHeader.TextMatrix((GridHeader.RowSel), (4))
            .NroFilial = GridHeader.TextMatrix((GridHeader.RowSel), (5))
            .cpfTrab = GridHeader.TextMatrix((GridHeader.RowSel), (7))
            .TotalSet = False
            .MontaSet()

            ' A nonzero Retorno ends the handler early. The detail fields keep their old values
            ' and the four detail buttons are not enabled.
            If .Retorno <> 0 Then
                Exit Sub
            End If

            txCampo(0).Text = .IndExportacao
            txCampo(1).Text = .Exportado
            txCampo(8).Text = .indRetificacao
            txCampo(9).Text = .nrRecibo

            CRTBAR1.CR_SetBarra("2122201")

        End With

        ' These buttons open the sub-detail screens; sLimpaCampos disables them again.
        cmdOutrosVinc.Enabled = True
        cmdProcJud.Enabled = True
        cmdRemPerApur.Enabled = True
        cmdRemPerAnt.Enabled = True

L0:

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

L1:

        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)

        Resume L0
        ' Unreachable, since Resume L0 always runs first.
        Resume

    End Sub

    ''' <summary>
    ''' Column 1 blank means an empty row, and toolbar button 7 is clicked instead. Otherwise column
    ''' 18 (Event Id) is passed to the summary panel, which opens modeless with style 0.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(7)
                Exit Sub
            End If
            .Col = 18
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 0
            f77ESOPainelComunicacaoResumo.Show(0, Nothing)
        End With

        ' Unlocks the detail fields after the panel opens and clears iExclGeracao.
        Call sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211101")
        iExclGeracao = False
    End Sub

    ''' <summary>
    ''' Clears the detail area and disables export first. The search runs only when the list has
    ''' items, and only then is iExclGeracao set.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click

        Call sLimpaCampos()

        Me.cmdExportacao.Enabled = False

        If lstLista.ListCount > 0 Then
            Call CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212201")
            iExclGeracao = True
        End If

    End Sub

    ''' <summary>
    ''' Sets the locked state of the four detail text boxes: True makes them read-only, False allows
    ''' editing.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)

        txCampo(0).Locked = pTipo
        txCampo(1).Locked = pTipo
        txCampo(8).Locked = pTipo
        txCampo(9).Locked = pTipo

    End Sub

    ''' <summary>
    ''' Indicator fields hold one character and the receipt number field holds up to 40.
    ''' </summary>
    Public Sub sDefineTamCampo()

        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(8).MaxLength = 1
        txCampo(9).MaxLength = 40

    End Sub

    ''' <summary>
    ''' Setting RowSel to 0 points at the caption row, so no data row stays selected. It also
    ''' disables the buttons that GridHeader_Click enables and leaves cmd5001 enabled.
    ''' </summary>
    Private Sub sLimpaCampos()

        GridHeader.RowSel = 0
        txCampo(0).Text = ""
        txCampo(1).Text = ""
        txCampo(8).Text = ""
        txCampo(9).Text = ""

        cmdOutrosVinc.Enabled = False
        cmdProcJud.Enabled = False
        cmdRemPerApur.Enabled = False
        cmdRemPerAnt.Enabled = False

        cmd5001.Enabled = True

    End Sub

    ''' <summary>
    ''' Clear wipes captions and data alike, so all captions are written again. The row count is
    ''' recomputed from the height, so earlier data rows are dropped.
    ''' </summary>
    Public Sub sMontaGrid()

        With GridHeader
            .Clear()
            .Rows = GridHeader.Height / 230
            .Row = 0
            .Col = 0
            .Text = "Sel."
            .Col = 1
            .Text = "Data"
            .Col = 2
            .Text = "Hora"
            .Col = 3
            .Text = "Cód.Emp."
            .Col = 4
            .Text = "Competência"
            .Col = 5
            .Text = "Nro.Filial"
            .Col = 6
            .Text = "Nome Filial"
            .Col = 7
            .Text = "CPF"
            .Col = 8
            .Text = "NIS"
            .Col = 9
            .Text = "Matr.Mitadex"
            .Col = 10
            .Text = "Identificação Pessoa"
            .Col = 11
            .Text = "Matr.eSocial"
            .Col = 12
            .Text = "Tipo Categoria"
            .Col = 13
            .Text = "Tipo Vínculo"
            .Col = 14
            .Text = "Selecionado"
            .Col = 15
            .Text = "Exportado"
            .Col = 16
            .Text = "Evento"
            .Col = 17
            .Text = ""
            .Col = 18
            .Text = "Id.Evento"
            .Col = 19
            .Text = "Retificação"
            .Col = 20
            .Text = "Nro. Recibo"
            .Col = 21
            .Text = "Ind.Apuração"
            .Col = 22
            .Text = "Período Apuração"
            .Col = 23
            .Text = "Id.Ambiente"
            .Col = 24
            .Text = "Proc.Emissão"
            .Col = 25
            .Text = "Versão Proc.Emissão"
            .Col = 26
            .Text = "Tp.Inscr."
            .Col = 27
            .Text = "Nr.Inscrição"
            .Col = 28
            .Text = "Nome Trabalhador"
            .Col = 29
            .Text = "Qtd.Dias Interm."
            .Col = 30
            .Text = ""
            .Col = 31
            .Text = "Ind.Mult.Vínculos"
            .Col = 32
            .Text = "TSV S/Início - Nome"
            .Col = 33
            .Text = "TSV S/Início - Dt.Nasc."
            .Col = 34
            .Text = "TSV S/Início - CBO"
            .Col = 35
            .Text = "TSV S/Início - Nat.Ativ."
            .Col = 36
            .Text = "TSV S/Início - Qtde.Dias Trab."
            .Col = 37
            .Text = "TSV S/Início - CNPJ Emp.Ant."
            .Col = 38
            .Text = "TSV S/Início - Matr.Emp.Ant."
            .Col = 39
            .Text = "TSV S/Início - DtAdm.Emp.Ant."
            .Col = 40
            .Text = "TSV S/Início - Obseservação"
            .Col = 41
            .Text = "Nro. Recibo"

        End With

    End Sub

    Private Sub opTpApur_Click(ByRef Index As Short)

        ' Option 3 replaces the month part with 13, keeping the first four ClipText characters.
        ' Option 2 restores the current month. Both then reload the list.
        If Index = 3 Then

            If txeCompet.Text <> "" Then
                txeCompet.Text = Strings.Left(txeCompet.ClipText, 4) & 13
            End If

            Call sCarregaLista()

        ElseIf Index = 2 Then

            If txeCompet.Text <> "" Then
                txeCompet.Text = Strings.Left(txeCompet.ClipText, 4) & Format6(Month(Today), "0#")
            End If

            Call sCarregaLista()

        End If

    End Sub

    Private Sub txeCompet_Change() Handles txeCompet.Change

        ' A value ending in 13 selects option 3, and any other value selects option 2. The list
        ' reloads on every change.
        If Strings.Right(txeCompet.Text, 2) = "13" Then
            opTpApur(3).Value = True
        Else
            opTpApur(2).Value = True
        End If

        Call sCarregaLista()

    End Sub

    Private Sub txeCompetFiltro_Change() Handles txeCompetFiltro.Change

        Dim sComp As String = ""

        ' Acts only when the masked box holds exactly six characters, four for the year and two
        ' for the month. A partly typed value is ignored.
        If Len6(txeCompetFiltro.ClipText) = 6 Then

            sComp = Strings.Left(txeCompetFiltro.ClipText, 4) & Strings.Right(txeCompetFiltro.ClipText, 2)

            ' On an invalid competence it shows message 535, returns focus to the box and skips
            ' the sheet search.
            If CR77Lib.oLib.CR_fValidaCompetencia(sComp) <> CRLib80.crEnumValCompetencia.crValCompOK Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompetFiltro.SetFocus()
                Exit Sub
            End If

            ' The sheet search runs only for an accepted competence.
            Call sBuscaFolhas()

        End If

    End Sub

End Class
