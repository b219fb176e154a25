' Maintains eSocial event records on a VB6-style form. On load, each data object gets the shared
' database connection, both grids are sized, the category and bond-type lookup arrays are filled,
' and both competence boxes are set to the current year and month. Clicking a GridHeader row
' copies that row's key columns into oEsoS1207BnPrv, fetches the record with MontaSet and shows
' its status fields in the txCampo boxes. A double click unlocks those boxes and moves to the
' second tab. The grCot grid lets the user tick payroll rows, and edits to the competence boxes
' resync the apuração options and reload the lists.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.Strings
Imports VBLibrary.Constants
Imports VBLibrary.VB6Control


Partial Class f77ESOS1207BenPrev
    Inherits VB6Form

#Region "Variaveis e Objetos"

    ''' <summary>
    ''' Each of these data objects is given the database connection and database class in Form_Load,
    ''' so none of them may be used before the form has loaded.
    ''' </summary>
    Private oParCalc As New o77ParametroCalculo
    Private oEsoS1207BnPrv As New o77EsoS1207BnPrv
    Private oEsoS1207BnPrvRec As New o77EsoS1207BnPrvRec
    Private oEsoS1207BnPrvRecIt As New o77EsoS1207BnPrvRecI
    Private oTpPess As New o77TipoPessoa
    ''' <summary>
    ''' Public, unlike the other objects, and released in Form_Unload by setting it to Nothing.
    ''' </summary>
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    Private oParGlo As New o77ParametroGlobalESocial
    Private oParFil As New o77ParametroFilialEsocial
    Private oFilial As New o76Filial
    Private oExclEventos As New o77EsoExclEventos

    Private sParam As String = ""

    ''' <summary>
    ''' Filled in Form_Load from P_Priv.BenPrevid.
    ''' </summary>
    Private lsUsrPrivInd As String = ""

    Private sTipoEmpresa As String = ""
    Private sNrInEmpresa As String = ""

    Private iIdentifAmbiente As String = ""
    Private sNatJuridica As String = ""
    ''' <summary>
    ''' Cleared when the form unloads.
    ''' </summary>
    Private midEvento As String = ""

#End Region

#Region "Controles"

#End Region

#Region "Inicialização"

    ''' <summary>
    ''' Builds the designer controls first and then groups them into control arrays;
    ''' ObjectIsInitializing stays True only during this grouping.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        opTpApur = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpApur_002, opTpApur_003, opTpApur_000, opTpApur_001})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_009, txCampo_008, txCampo_001, txCampo_000})
        opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_001, opRet_000})
        cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_000, cmdTodDes_001, cmdTodDes_002, cmdTodDes_003})
        cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_000, cmdTodSel_001, cmdTodSel_002, cmdTodSel_003})
        lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_000, lstDados_001, lstDados_002, lstDados_003})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Disposes the designer components only on an explicit dispose, and the Finally block makes
    ''' sure the base form is disposed even if that step throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

#Region "Eventos Form"

    ''' <summary>
    ''' Load order matters: data objects get their connection before sCarregaDados and sMontaGrid
    ''' run, and the competence boxes are filled last, after the grids and lists exist.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = FMDI.Icon
        Me.Top = 0
        Me.Left = 0

        lsUsrPrivInd = P_Priv.BenPrevid

        ''''''''''' 111121111 -----> Configuração Padrão (Dica: já colocar os parâmetros na ordem).
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        ' Sets the initial toolbar state; other handlers switch it with different seven-character
        ' strings as the user moves between list, selection and editing.
        CRTBAR1.CR_SetBarra("2222200")

        ''''''''''' 221122222 -----> Classes Constantes.
        With oParCalc
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With
        With oEsoS1207BnPrv
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oEsoS1207BnPrvRec
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oEsoS1207BnPrvRecIt
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oTpPess
            .BD = CR77LibLogin.HSIS.BDConexao
        End With
        ''''''''''' 111133333 -----> Classes com Parâmetros Próprios do CREMPMGR 
        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = CR77LibLogin.HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With
        ''''''''''' 222244444 -----> Demais Classes com Parametrizações Diversas
        With oFilial
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oParGlo
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With
        With oParFil
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With
        With oExclEventos
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        ' ''''''''''' Configura o formulário e objetos visiveis
        SSTab1.Tab = 0

        ' ''''''''''' Configura o grid header
        GridHeader.Rows = Val(GridHeader.Height / 230)
        GridHeader.Cols = 38
        ' Columns with width 0 are hidden but still hold data that other code reads through
        ' TextMatrix or Text.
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
        GridHeader.ColWidth(11) = 0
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
        GridHeader.ColWidth(29) = 0
        GridHeader.ColWidth(30) = 0
        GridHeader.ColWidth(31) = 0
        GridHeader.ColWidth(32) = 0
        GridHeader.ColWidth(33) = 0
        GridHeader.ColWidth(34) = 0
        GridHeader.ColWidth(35) = 0
        GridHeader.ColWidth(36) = 0
        GridHeader.ColWidth(37) = 4000

        For X = 0 To 37
            GridHeader.FixedAlignment(X) = 4
        Next

        '''''''''''' Populando array de categoria do trabalhador do eSocial
        ReDim vtESTipoCategoria(11)
        vtESTipoCategoria(1).CodTipo = 000
        vtESTipoCategoria(1).DenTipo = ""
        vtESTipoCategoria(2).CodTipo = 001
        vtESTipoCategoria(2).DenTipo = "1-Empregado"
        vtESTipoCategoria(3).CodTipo = 002
        vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
        vtESTipoCategoria(4).CodTipo = 003
        vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
        vtESTipoCategoria(5).CodTipo = 004
        vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
        vtESTipoCategoria(6).CodTipo = 005
        vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
        vtESTipoCategoria(7).CodTipo = 006
        vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
        vtESTipoCategoria(8).CodTipo = 007
        vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
        vtESTipoCategoria(9).CodTipo = 008
        vtESTipoCategoria(9).DenTipo = "8-Estagiário/Bolsista"
        vtESTipoCategoria(10).CodTipo = 009
        vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
        vtESTipoCategoria(11).CodTipo = 010
        vtESTipoCategoria(11).DenTipo = "10-Outros"

        '''''''''''' Populando array de vínculo
        ReDim vtESTipoVinculo(10)
        vtESTipoVinculo(1).CodTipo = 000
        vtESTipoVinculo(1).DenTipo = ""
        vtESTipoVinculo(2).CodTipo = 001
        vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
        vtESTipoVinculo(3).CodTipo = 002
        vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(4).CodTipo = 003
        vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(5).CodTipo = 009
        vtESTipoVinculo(5).DenTipo = "9-Outros"

        ''''''''' Inicializa a seleção de matrícula da interface padrão (Não enviar configurações padrão que virão com classes)
        With CRLibMatric.MATRIC
            .Cadastro = crTpCadAtivo
            .Pessoa = crPessoaFisica
            .Situacao = crUltimaSit
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With
        ' Starts the individual selection control with the options set just above.
        CRLibMatric.CR_fStartMATRIC(CRMATR1)

        ''''''''' Configura flexgrid 
        grCot.Rows = Val(grCot.Height / 235)
        grCot.Cols = 7
        grCot.ColWidth(0) = 700
        grCot.ColWidth(1) = 3420
        grCot.ColWidth(2) = 375
        grCot.ColWidth(3) = 1100
        grCot.ColWidth(4) = 1100
        grCot.ColWidth(5) = 895
        ' Column 6 has width 0 and gets no caption.
        grCot.ColWidth(6) = 0
        grCot.FixedAlignment(0) = 4
        grCot.FixedAlignment(1) = 4
        grCot.FixedAlignment(2) = 4
        grCot.FixedAlignment(3) = 4
        grCot.FixedAlignment(4) = 4
        grCot.FixedAlignment(5) = 4

        grCot.Row = 0 : grCot.Col = 0 : grCot.Text = "Folha"
        grCot.Col = 1 : grCot.Text = "Denominação"
        ' Column 2 shows the tick picture that grCot_Click toggles.
        grCot.Col = 2 : grCot.Text = "?"
        grCot.Col = 3 : grCot.Text = "Inic. Vig."
        grCot.Col = 4 : grCot.Text = "Fim Vig."
        grCot.Col = 5 : grCot.Text = "Carac."
        SSTab2.Tab = 0

        SSTab2.TabVisible(0) = True
        SSTab2.TabVisible(1) = True
        SSTab2.TabVisible(2) = True
        SSTab2.TabVisible(3) = True
        ' Only the first three tabs have data loaded here, even though four are made visible.
        If SSTab2.TabVisible(0) Then
            Call sCarregaDados(0)
        End If
        If SSTab2.TabVisible(1) Then
            Call sCarregaDados(1)
        End If
        If SSTab2.TabVisible(2) Then
            Call sCarregaDados(2)
        End If

        Call sMontaGrid()

        Call sBloqueiaCampos(True)
        Call sDefineTamCampo()

        ' Gives the four-digit year followed by a zero-padded month, so month 5 gives "05" after
        ' the year. Setting this text also fires txeCompet_Change.
        txeCompet.Text = CStr(Year(Today)) & Format(Month(Today), "0#")

        txeCompetFiltro.Text = CStr(Year(Today)) & Format(Month(Today), "0#")

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' Any error during unload is ignored so that closing the form is never blocked.
        On Error Resume Next

        midEvento = ""

        oEmp = Nothing

    End Sub

    ''' <summary>
    ''' Only rows with a payroll code in column 0 react. The tick is detected by comparing the cell
    ''' picture to picOk.Picture.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        grCot.Col = 0
        If grCot.Text = "" Then Exit Sub
        grCot.Col = 2
        If grCot.CellPicture Is picOk.Picture Then
            grCot.CellPicture = LoadPicture6()
        Else
            grCot.CellPicture = picOk.Picture
        End If
        Dim iCont As Short
        Dim iFolhasSelecionadas As Short = 0
        ' Counts ticked rows over every data row. This leaves grCot positioned on the last row and
        ' column 2, not on the clicked cell.
        For iCont = 1 To grCot.Rows - 1
            grCot.Row = iCont
            grCot.Col = 2
            If grCot.CellPicture Is picOk.Picture Then iFolhasSelecionadas += 1
        Next
    End Sub

    Private Sub GridHeader_Click() Handles GridHeader.Click
        Dim sExportado As String = ""

        On Error GoTo TrataErro

        ' An empty date cell marks a blank row, and clicking it triggers the toolbar's include
        ' button instead of selecting a record.
        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(crbIncluir)
                Exit Sub
            End If
        End With

        ' In deletion mode only rows marked "S" in column 15 and holding a receipt number in
        ' column 37 can be ticked. Any other row has its tick cleared and the click stops there.
        If idEvExcl = True And cmdExcluiEvento.Enabled = True Then
            GridHeader.Col = 1
            If GridHeader.Text = "" Then
                Exit Sub
            End If

            GridHeader.Col = 37
            sExportado = GridHeader.Text

            GridHeader.Col = 15
            If GridHeader.Text <> "S" Or sExportado = "" Then
                MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                GridHeader.Col = 0
                GridHeader.CellPicture = LoadPicture6()
                Exit Sub
            Else
                GridHeader.Col = 0
                If GridHeader.CellPicture Is picOk.Picture Then
                    GridHeader.CellPicture = LoadPicture6()
                Else
                    GridHeader.CellPicture = picOk.Picture
                End If
            End If
        End If

        cmdExcluiEvento.Enabled = True

        ' The record key is read from the selected row (date, time, company, competence, branch,
        ' CPF). Non-numeric competence or branch text makes the conversion fail and falls into
        ' TrataErro.
        With oEsoS1207BnPrv
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
            .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
            .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
            .TotalSet = False
            ' Fetches the single record for the key just set. A nonzero Retorno means the fetch
            ' failed, and the fields and buttons are left unchanged.
            .MontaSet()

            If .Retorno <> 0 Then Exit Sub

            txCampo(0).Text = .IndExportacao
            txCampo(1).Text = .Exportado
            txCampo(8).Text = CStr(.indRetificacao)
            txCampo(9).Text = .nrRecibo

            CRTBAR1.CR_SetBarra("2122200")
        End With

        ' sLimpaCampos disables this button again, so it is only available while a record is
        ' loaded.
        cmdRemPerApur.Enabled = True

TrataErroSAIDA:
        MousePointer = MousePointerConstants.vbDefault
        Exit Sub
' Reports the error through the shared error display and then resumes at the exit label, which
' restores the default mouse pointer.
TrataErro:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, crELocal, "GridHeader_Click", 0)
        Resume TrataErroSAIDA
    End Sub

    ''' <summary>
    ''' A blank row starts an inclusion as in the single click. Otherwise the fields are unlocked
    ''' for editing on the second tab, and iExclGeracao is cleared.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick

        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(crbIncluir)
                Exit Sub
            End If
        End With

        Call sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211100")
        SSTab1.Tab = 1

        iExclGeracao = False

    End Sub

    ''' <summary>
    ''' Clearing the fields first also disables cmdRemPerApur until a record is picked again. The
    ''' search and the iExclGeracao flag are set only when the list has items.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click

        Call sLimpaCampos()

        cmdExportacao.Enabled = False

        If lstLista.ListCount > 0 Then
            Call CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If

        ' Resets the grid selection to the header row so that a stale row is not treated as
        ' selected.
        GridHeader.RowSel = 0

    End Sub

#End Region

#Region "Procedimentos"

    ''' <summary>
    ''' True locks the four status boxes and False unlocks them. Only indexes 0, 1, 8 and 9 are
    ''' addressed, matching the number suffixes in the control names.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)

        txCampo(0).Locked = pTipo
        txCampo(1).Locked = pTipo
        txCampo(8).Locked = pTipo
        txCampo(9).Locked = pTipo

    End Sub

    ''' <summary>
    ''' The three indicator boxes accept one character each, and the receipt number box accepts up
    ''' to 40.
    ''' </summary>
    Public Sub sDefineTamCampo()

        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(8).MaxLength = 1
        txCampo(9).MaxLength = 40

    End Sub
    Private Sub sLimpaCampos()

        txCampo(0).Text = ""
        txCampo(1).Text = ""
        txCampo(8).Text = ""
        txCampo(9).Text = ""

        cmdRemPerApur.Enabled = False

    End Sub

    ''' <summary>
    ''' Clears all cells and recomputes the row count before writing the row-0 captions. Column 37
    ''' is the receipt number read by GridHeader_Click, and columns 11, 17 and 29 to 36 have empty
    ''' captions and zero width.
    ''' </summary>
    Public Sub sMontaGrid()

        GridHeader.Clear()
        GridHeader.Rows = CInt(GridHeader.Height / 230)

        GridHeader.Row = 0
        GridHeader.Col = 0 : GridHeader.Text = "Sel."
        GridHeader.Col = 1 : GridHeader.Text = "Data"
        GridHeader.Col = 2 : GridHeader.Text = "Hora"
        GridHeader.Col = 3 : GridHeader.Text = "Cód.Emp."
        GridHeader.Col = 4 : GridHeader.Text = "Competência"
        GridHeader.Col = 5 : GridHeader.Text = "Nro.Filial"
        GridHeader.Col = 6 : GridHeader.Text = "Nome Filial"
        GridHeader.Col = 7 : GridHeader.Text = "CPF"
        GridHeader.Col = 8 : GridHeader.Text = "NIS"
        GridHeader.Col = 9 : GridHeader.Text = "Matr.Mitadex"
        GridHeader.Col = 10 : GridHeader.Text = "Identificação Pessoa"
        GridHeader.Col = 11 : GridHeader.Text = ""
        GridHeader.Col = 12 : GridHeader.Text = "Tipo Categoria"
        GridHeader.Col = 13 : GridHeader.Text = "Tipo Vínculo"
        GridHeader.Col = 14 : GridHeader.Text = "Selecionado"
        GridHeader.Col = 15 : GridHeader.Text = "Exportado"
        GridHeader.Col = 16 : GridHeader.Text = "Evento"
        GridHeader.Col = 17 : GridHeader.Text = ""
        GridHeader.Col = 18 : GridHeader.Text = "Id.Evento"
        GridHeader.Col = 19 : GridHeader.Text = "Retificação"
        GridHeader.Col = 20 : GridHeader.Text = "Nro. Recibo"
        GridHeader.Col = 21 : GridHeader.Text = "Ind.Apuração"
        GridHeader.Col = 22 : GridHeader.Text = "Período Apuração"
        GridHeader.Col = 23 : GridHeader.Text = "Id.Ambiente"
        GridHeader.Col = 24 : GridHeader.Text = "Proc.Emissão"
        GridHeader.Col = 25 : GridHeader.Text = "Versão Proc.Emissão"
        GridHeader.Col = 26 : GridHeader.Text = "Tp.Inscr."
        GridHeader.Col = 27 : GridHeader.Text = "Nr.Inscrição"
        GridHeader.Col = 28 : GridHeader.Text = "Nome Trabalhador"
        GridHeader.Col = 29 : GridHeader.Text = ""
        GridHeader.Col = 30 : GridHeader.Text = ""
        GridHeader.Col = 31 : GridHeader.Text = ""
        GridHeader.Col = 32 : GridHeader.Text = ""
        GridHeader.Col = 33 : GridHeader.Text = ""
        GridHeader.Col = 34 : GridHeader.Text = ""
        GridHeader.Col = 35 : GridHeader.Text = ""
        GridHeader.Col = 36 : GridHeader.Text = ""
        GridHeader.Col = 37 : GridHeader.Text = "Nro. Recibo"
    End Sub

#End Region

#Region "Botões e Campos"

    ''' <summary>
    ''' Index 3 replaces the month with 13, so a value with month 05 becomes the year followed by
    ''' 13. Index 2 puts back the current month. The competence text is changed only when it is not
    ''' empty, but the list is reloaded either way.
    ''' </summary>
    Private Sub opTpApur_Click(ByRef Index As Short)

        If Index = 3 Then
            If txeCompet.Text <> "" Then
                txeCompet.Text = VB.Left(txeCompet.ClipText, 4) & 13
            End If
            Call sCarregaLista()
        ElseIf Index = 2 Then
            If txeCompet.Text <> "" Then
                txeCompet.Text = VB.Left(txeCompet.ClipText, 4) & Format6(Month(Today), "0#")
            End If
            Call sCarregaLista()
        End If

    End Sub

    ''' <summary>
    ''' Keeps the option buttons in step with the text: a value ending in "13" selects option 3, and
    ''' anything else, including partial input, selects option 2. The list is reloaded on every
    ''' change.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change

        If VB.Right(txeCompet.Text, 2) = "13" Then
            opTpApur(3).Value = True
        Else
            opTpApur(2).Value = True
        End If

        Call sCarregaLista()

    End Sub

    Private Sub txeCompetFiltro_Change() Handles txeCompetFiltro.Change

        Dim sTempo As String = ""

        ' Acts only once all six digits are present in the unmasked text, so partial typing
        ' triggers no validation or search.
        If Len(txeCompetFiltro.ClipText) = 6 Then
            sTempo = VB.Left(txeCompetFiltro.ClipText, 4) & VB.Right(txeCompetFiltro.ClipText, 2)
            ' An invalid competence shows message 535 and returns focus to the box without
            ' searching, so the payroll list keeps its previous contents.
            If CR77Lib.oLib.CR_fValidaCompetencia(sTempo) <> crCompOK Then
                X = CR77Lib.oErr.CR_Msg(535, crELocal, "Crítica")
                txeCompetFiltro.SetFocus()
                Exit Sub
            End If
            Call sBuscaFolhas()
        End If

    End Sub

#End Region

End Class
