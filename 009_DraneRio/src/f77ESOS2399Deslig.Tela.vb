' Drives a form that lists generated event records in a 33-column grid, loads the detail of the
' chosen row into four text fields, and lets rows be marked for exclusion. Form_Load points every
' data object at the shared HSIS connection, fills lookup tables, loads the tab lists, builds the
' grids and then sets both competence fields. Those field changes feed sCarregaLista and
' sBuscaFolhas. A single click on a grid row reads the row's key columns into oEsoS2399Rem and
' calls MontaSet. A double click opens the event summary form and unlocks the fields. The module
' flags iExclGeracao and iMetodoRateio are shared with the rest of the program.
Imports VBLibrary.VB6Methods

Partial Friend Class f77ESOS2399Deslig
    Inherits VBLibrary.VB6Form

#Region "Var´s locais"

    ''' <summary>
    ''' Event identifier held by the form; Form_Unload resets it to an empty string.
    ''' </summary>
    Private midEvento As String = ""

    ''' <summary>
    ''' Each data object below is created with the form but has no connection until Form_Load
    ''' assigns one, so none may be used before the form loads.
    ''' </summary>
    Private oParCalc As o77ParametroCalculo = New o77ParametroCalculo

    Private oEsoS2399Rem As o77EsoS2399Rem = New o77EsoS2399Rem
    Private oEsoS2399RemMV As o77EsoS2399RemMlVinc = New o77EsoS2399RemMlVinc
    Private oEsoS2399RemPJ As o77EsoS2399RemPJud = New o77EsoS2399RemPJud
    Private oEsoS2399RemRec As o77EsoS2399RemRec = New o77EsoS2399RemRec
    Private oEsoS2399RemRecIt As o77EsoS2399RemRecIt = New o77EsoS2399RemRecIt
    Private oEsoS2399RemRecPlSauOp As o77EsoS2399RemRecPlSauOp = New o77EsoS2399RemRecPlSauOp
    Private oEsoS2399RemRecPlSauOpDep As o77EsoS2399RemRecPlSauOpDep = New o77EsoS2399RemRecPlSauOpDep

    Private oEstCUs As o76EstrutExtCadastro = New o76EstrutExtCadastro
    Private oTpPess As o77TipoPessoa = New o77TipoPessoa
    Private oDep As o76Dependente = New o76Dependente

    Private sParam As String = ""

    Private oExclEventos As o77EsoExclEventos = New o77EsoExclEventos

    ''' <summary>
    ''' Filled once in Form_Load from L_LIB.P_Priv.TSVTermino.
    ''' </summary>
    Private lsUsrPrivInd As String = ""

#End Region

#Region "Var´s globais"

    ''' <summary>
    ''' Public so other code can reach the company manager; its class, connection and temp path are
    ''' set in Form_Load.
    ''' </summary>
    Public oEmp As CREmpMgr80.CRGerenciadorEmpresas = New CREmpMgr80.CRGerenciadorEmpresas

    Private oParGlo As o77ParametroGlobalESocial = New o77ParametroGlobalESocial
    Private oParFil As o77ParametroFilialEsocial = New o77ParametroFilialEsocial

    Private oFilial As o76Filial = New o76Filial

    Private sTipoEmpresa As String = ""
    Private sNrInEmpresa As String = ""

    ''' <summary>
    ''' Declared with Dim, which makes it Private at class level like its neighbours.
    ''' </summary>
    Dim iIdentifAmbiente As String = ""

    Dim sNatJuridica As String = ""

    Dim sNroCmpUs As String = ""
#End Region

    'Exigido pelo Windows Form Designer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_009, txCampo_008, txCampo_001, txCampo_000})
        opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_001, opRet_000})
        cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_000, cmdTodDes_001, cmdTodDes_002, cmdTodDes_003})
        cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_000, cmdTodSel_001, cmdTodSel_002, cmdTodSel_003})
        lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_000, lstDados_001, lstDados_002, lstDados_003})
        Me.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if disposing the component list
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
    ''' Order matters here: connections first, then lookup tables and tab data, then the grid
    ''' headers, and the competence fields last so their change handlers run against a built form.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = CR77LibView.FMDI.Icon
        Me.Top = 0
        Me.Left = 0

        lsUsrPrivInd = L_LIB.P_Priv.TSVTermino

        Call CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)

        Call CRTBAR1.CR_SetBarra("2222201")

        ' Every data object gets the same connection and database class. Some use BD/TipoBanco,
        ' others BDConexao/BDClasse, and oEmp uses CR_-prefixed names.
        With oParCalc
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oEstCUs
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oEsoS2399Rem
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS2399RemMV
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS2399RemPJ
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS2399RemRec
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS2399RemRecIt
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS2399RemRecPlSauOp
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS2399RemRecPlSauOpDep
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        oDep.BD = HSIS.BDConexao
        oDep.TipoBanco = HSIS.BDClasse

        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With

        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oParGlo
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oExclEventos
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        SSTab1.Tab = 0

        ' The option value comes back as text in sParam. Val turns a blank or non-numeric value
        ' into 0 for iMetodoRateio.
        Call oFAD.CR_fGetOpcaoModulo(6, 8, sParam)
        iMetodoRateio = Val(Trim(sParam))

        ' Row count follows control height; for example, a height of 4600 gives 20 rows.
        ' sMontaGrid repeats this after clearing.
        GridHeader.Rows = Me.GridHeader.Height / 230
        GridHeader.Cols = 33

        ' Columns 0 and 17 get zero width. Column 6 and column 13 are widest among the name-like
        ' fields.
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
        GridHeader.ColWidth(21) = 1400
        GridHeader.ColWidth(22) = 1400
        GridHeader.ColWidth(23) = 2500
        GridHeader.ColWidth(24) = 1200
        GridHeader.ColWidth(25) = 1500
        GridHeader.ColWidth(26) = 3500
        GridHeader.ColWidth(27) = 1800
        GridHeader.ColWidth(28) = 5000
        GridHeader.ColWidth(29) = 1500
        GridHeader.ColWidth(30) = 1500
        GridHeader.ColWidth(31) = 1600
        GridHeader.ColWidth(32) = 4000

        Dim I As Short

        ' Centres the fixed header cell alignment for all 33 columns, 0 to 32.
        For I = 0 To 32
            GridHeader.FixedAlignment(I) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        Next I

        ' ReDim(11) gives slots 0 to 11. Slot 0 is never filled, so each category's slot is its
        ' code plus one: code 0 with an empty description sits in slot 1 and code 10 in slot 11.
        ReDim vtESTipoCategoria(11)
        vtESTipoCategoria(1).CodTipo = 0 : vtESTipoCategoria(1).DenTipo = ""
        vtESTipoCategoria(2).CodTipo = 1 : vtESTipoCategoria(2).DenTipo = "1-Empregado"
        vtESTipoCategoria(3).CodTipo = 2 : vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
        vtESTipoCategoria(4).CodTipo = 3 : vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
        vtESTipoCategoria(5).CodTipo = 4 : vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
        vtESTipoCategoria(6).CodTipo = 5 : vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
        vtESTipoCategoria(7).CodTipo = 6 : vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
        vtESTipoCategoria(8).CodTipo = 7 : vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
        vtESTipoCategoria(9).CodTipo = 8 : vtESTipoCategoria(9).DenTipo = "8-Estagiário"
        vtESTipoCategoria(10).CodTipo = 9 : vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
        vtESTipoCategoria(11).CodTipo = 10 : vtESTipoCategoria(11).DenTipo = "10-Outros"

        ' Only slots 1 to 5 are filled and slots 6 to 10 keep default values. Because the codes
        ' jump from 3 to 9, slot 5 holds code 9, so slot and code are not related by a fixed
        ' offset here.
        ReDim vtESTipoVinculo(10)
        vtESTipoVinculo(1).CodTipo = 0 : vtESTipoVinculo(1).DenTipo = ""
        vtESTipoVinculo(2).CodTipo = 1 : vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
        vtESTipoVinculo(3).CodTipo = 2 : vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(4).CodTipo = 3 : vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(5).CodTipo = 9 : vtESTipoVinculo(5).DenTipo = "9-Outros"


        With MATRIC
            .Cadastro = crTCADEmpregado
            .Pessoa = crTPESCFIS
            .Situacao = crTUSINTodos
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With

        If Not CR_fStartMATRIC(CRMATR1) Then
        End If

        ' Seven columns, with column 6 at zero width. Column 2 holds the tick picture that
        ' grCot_Click toggles.
        Me.grCot.Rows = Me.grCot.Height / 235
        Me.grCot.Cols = 7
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
        Me.grCot.Row = 0
        Me.grCot.Col = 0
        Me.grCot.Text = "Folha"
        Me.grCot.Col = 1
        Me.grCot.Text = "Denominação"
        Me.grCot.Col = 2
        Me.grCot.Text = "?"
        Me.grCot.Col = 3
        Me.grCot.Text = "Inic. Vig."
        Me.grCot.Col = 4
        Me.grCot.Text = "Fim Vig."
        Me.grCot.Col = 5
        Me.grCot.Text = "Carac."

        ' All four tabs are made visible, but only tabs 0, 1 and 2 are loaded through
        ' sCarregaDados below.
        Me.SSTab2.Tab = 0
        Me.SSTab2.TabVisible(0) = True
        Me.SSTab2.TabVisible(1) = True
        Me.SSTab2.TabVisible(2) = True
        Me.SSTab2.TabVisible(3) = True

        Dim iAba As Short

        If Me.SSTab2.TabVisible(0) Then
            iAba = 0
            Call sCarregaDados(iAba)
        End If

        If Me.SSTab2.TabVisible(1) Then
            iAba = 1
            Call sCarregaDados(iAba)
        End If

        If Me.SSTab2.TabVisible(2) Then
            iAba = 2
            Call sCarregaDados(iAba)
        End If

        Call sMontaGrid()

        Call sBloqueiaCampos(True)

        Call sDefineTamCampo()

        ' Builds the six-character year-plus-month text. Format6 with "0#" pads the month, so
        ' month 3 becomes "03" after the four-digit year.
        Me.txeCompet.Text = Year(Today) & Format6(Month(Today), "0#")

        Me.txeCompetFiltro.Text = Year(Today) & Format6(Month(Today), "0#")

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' Errors while unloading are ignored so the form can always close.
        On Error Resume Next

        midEvento = ""

    End Sub

    ''' <summary>
    ''' Only rows whose column 0 is not empty react. Their tick in column 2 is found by reference
    ''' comparison with picOk.Picture and flipped between that picture and an empty one.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click

        grCot.Col = 0
        If grCot.Text <> "" Then
            grCot.Col = 2
            If grCot.CellPicture Is picOk.Picture Then
                grCot.CellPicture = LoadPicture6()
            Else
                grCot.CellPicture = picOk.Picture
            End If

            Dim iUltLinha As Short = grCot.Rows - 1
            Dim iQtdSel As Short = 0
            Dim iLinha As Short

            ' Walks rows 1 through Rows-1 counting ticked cells in column 2. The current Row is
            ' left on the last row afterwards.
            For iLinha = 1 To iUltLinha
                grCot.Row = iLinha
                grCot.Col = 2
                If grCot.CellPicture Is picOk.Picture Then
                    iQtdSel = iQtdSel + 1
                End If
            Next iLinha
        End If

    End Sub

    ''' <summary>
    ''' A blank date in column 1 means an empty row, so the toolbar's inclusion button is clicked
    ''' instead. Otherwise the row may be toggled for exclusion and its key is used to fetch the
    ''' stored record.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click

        On Error GoTo L_Erro

        Dim sTpExportacao As String = ""

        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                Call CRTBAR1.CR_ClicaBotao(CrTBInclusao)
                Exit Sub
            End If
        End With

        ' The exclusion mark is handled only while idEvExcl is set and the exclusion button is
        ' enabled. Column 15 is the Exported flag and column 32 the receipt number.
        If idEvExcl And cmdExcluiEvento.Enabled Then
            With Me.GridHeader
                .Col = 1
                If Me.GridHeader.Text = "" Then Exit Sub
                .Col = 32
                sTpExportacao = .Text
                .Col = 15
                ' A row can be marked only when column 15 is "S" and column 32 is not empty. Any
                ' other row has its mark in column 0 cleared.
                If .Text <> "S" Or sTpExportacao = "" Then
                    Call MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                    .Col = 0
                    .CellPicture = LoadPicture6()
                Else
                    .Col = 0
                    ' The mark is compared by picture handle, not by object reference as in
                    ' grCot_Click.
                    If VBLibrary.VB6Support.GetPictureHandle6(.CellPicture) = VBLibrary.VB6Support.GetPictureHandle6(picOk.Picture) Then
                        .CellPicture = LoadPicture6()
                    Else
                        .CellPicture = picOk.Picture
                    End If
                End If
            End With
        End If

        ' Runs for every non-empty row, whether or not the mark was accepted.
        Me.cmdExcluiEvento.Enabled = True

        ' The key is read from RowSel: date, time, company, competence, branch and CPF from
        ' columns 1 to 5 and 7. TotalSet is cleared before MontaSet fills the object.
        With oEsoS2399Rem
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
            .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
            .TotalSet = False
            .MontaSet()
            ' A nonzero Retorno clears the fields, disables the detail buttons and leaves through
            ' L_Exit.
            If .Retorno <> 0 Then
                Call sLimpaCampos()
                GoTo L_Exit
            End If
            ' Only these four fields are copied into the form. sBloqueiaCampos and sDefineTamCampo
            ' act on the same four indices.
            txCampo(0).Text = .IndExportacao
            txCampo(1).Text = .Exportado
            txCampo(8).Text = .indRetificacao
            txCampo(9).Text = .nrRecibo
            Call CRTBAR1.CR_SetBarra("2122201")
        End With

        Me.cmdRemPerApur.Enabled = True

        Me.cmdOutrosVinc.Enabled = True

        Me.cmdProcJud.Enabled = True


' Shared exit for success, a failed fetch and errors, so the mouse pointer is always restored.
L_Exit:

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L_Erro:

        ' Any runtime error is shown by oErr and control resumes at L_Exit.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume L_Exit
        Resume

    End Sub

    ''' <summary>
    ''' The blank-row check matches GridHeader_Click. For a filled row, column 18 supplies the event
    ''' id for the summary form, which is shown with style 0, so it does not block this form.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick

        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                Call CRTBAR1.CR_ClicaBotao(CrTBInclusao)
                Exit Sub
            End If
            .Col = 18
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 1
            f77ESOPainelComunicacaoResumo.Show(0, Nothing)
        End With

        ' Unlocks the four detail fields, moves to the second tab and clears iExclGeracao.
        ' lstLista_Click sets that flag to True.
        Call sBloqueiaCampos(False)

        Call CRTBAR1.CR_SetBarra("2211101")

        SSTab1.Tab = 1

        iExclGeracao = False

    End Sub

    ''' <summary>
    ''' Clears the detail fields and disables export before the search. With an empty list no search
    ''' runs and iExclGeracao is left unchanged.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click

        sLimpaCampos()

        cmdExportacao.Enabled = False

        With lstLista
            If .ListCount > 0 Then
                CmdBusca_Click()
                Call CRTBAR1.CR_SetBarra("2212201")
                iExclGeracao = True
            End If
        End With

        ' Resets the selection to row 0, the header row, so no data row stays selected.
        GridHeader.RowSel = 0

    End Sub

    ''' <summary>
    ''' True locks the four detail fields and False unlocks them. Form_Load passes True and a grid
    ''' double click passes False.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)

        txCampo(0).Locked = pTipo
        txCampo(1).Locked = pTipo
        txCampo(8).Locked = pTipo
        txCampo(9).Locked = pTipo

    End Sub



    ''' <summary>
    ''' Three fields take one character and the receipt field takes up to 40.
    ''' </summary>
    Sub sDefineTamCampo()

        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(8).MaxLength = 1
        txCampo(9).MaxLength = 40

    End Sub

    ''' <summary>
    ''' Besides emptying the fields, it disables the three detail buttons that GridHeader_Click
    ''' enables and re-enables cmd5001.
    ''' </summary>
    Private Sub sLimpaCampos()

        txCampo(0).Text = ""
        txCampo(1).Text = ""
        txCampo(8).Text = ""
        txCampo(9).Text = ""

        cmdRemPerApur.Enabled = False

        cmdOutrosVinc.Enabled = False

        cmdProcJud.Enabled = False

        cmd5001.Enabled = True

    End Sub

    ''' <summary>
    ''' Clear removes all cell text, so the header row is rewritten and the row count is recomputed
    ''' from the height, as in Form_Load. Column count and widths are not reset here.
    ''' </summary>
    Sub sMontaGrid()


        Me.GridHeader.Clear()
        Me.GridHeader.Rows = Me.GridHeader.Height / 230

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
        GridHeader.Text = "Competência"
        GridHeader.Col = 5
        GridHeader.Text = "Nro.Filial"
        GridHeader.Col = 6
        GridHeader.Text = "Nome Filial"
        GridHeader.Col = 7
        GridHeader.Text = "CPF"
        GridHeader.Col = 8
        GridHeader.Text = "NIS"
        GridHeader.Col = 9
        GridHeader.Text = "Matr.Mitadex"
        GridHeader.Col = 10
        GridHeader.Text = "Identificação Pessoa"
        GridHeader.Col = 11
        GridHeader.Text = "Matr.eSocial"
        GridHeader.Col = 12
        GridHeader.Text = "Tipo Categoria"
        GridHeader.Col = 13
        GridHeader.Text = "Tipo Vínculo"
        GridHeader.Col = 14
        GridHeader.Text = "Selecionado"
        GridHeader.Col = 15
        GridHeader.Text = "Exportado"
        GridHeader.Col = 16
        GridHeader.Text = "Evento"
        GridHeader.Col = 17
        GridHeader.Text = ""
        GridHeader.Col = 18
        GridHeader.Text = "Id.Evento"
        GridHeader.Col = 19
        GridHeader.Text = "Retificação"
        GridHeader.Col = 20
        GridHeader.Text = "Nro. Recibo"
        GridHeader.Col = 21
        GridHeader.Text = "Id.Ambiente"
        GridHeader.Col = 22
        GridHeader.Text = "Proc.Emissão"
        GridHeader.Col = 23
        GridHeader.Text = "Versão Proc.Emissão"
        GridHeader.Col = 24
        GridHeader.Text = "Tp.Inscr."
        GridHeader.Col = 25
        GridHeader.Text = "Nr.Inscrição"
        GridHeader.Col = 26
        GridHeader.Text = "Nome Trabalhador"
        GridHeader.Col = 27
        GridHeader.Text = "Ind.Mult.Vínculos"
        GridHeader.Col = 28
        GridHeader.Text = "Motivo Desligamento Diretor Não Empregado"
        GridHeader.Col = 29
        GridHeader.Text = "Data Deslig."
        GridHeader.Col = 30
        GridHeader.Text = "Cód.Categ."
        GridHeader.Col = 31
        GridHeader.Text = "Data Fim Quarentena"
        ' Column 32 repeats the receipt caption of column 20. GridHeader_Click reads this column
        ' to decide whether a row may be marked.
        GridHeader.Col = 32
        GridHeader.Text = "Nro. Recibo"

    End Sub

    ''' <summary>
    ''' Every change of the competence field rebuilds the list through sCarregaLista.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change

        sCarregaLista()

    End Sub

    ''' <summary>
    ''' Any change empties the start and end date fields. Nothing else happens until ClipText, the
    ''' text without mask characters, is exactly six characters long.
    ''' </summary>
    Private Sub txeCompetFiltro_Change() Handles txeCompetFiltro.Change

        Dim sCompet As String = ""

        txeDataInicial.Text = ""
        txeDataFinal.Text = ""

        If Len(txeCompetFiltro.ClipText) <> 6 Then
        Else
            ' Joins the first four and last two characters of the six-character text, which yields
            ' the same six characters. A nonzero result from the validator shows message 535 and
            ' returns focus to the field.
            sCompet = Left(txeCompetFiltro.ClipText, 4) & Right(txeCompetFiltro.ClipText, 2)
            If oLib.CR_fValidaCompetencia(sCompet) <> 0 Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompetFiltro.SetFocus()
            Else
                ' This runs only when validation passes.
                Call sBuscaFolhas()
            End If
        End If

    End Sub


End Class
