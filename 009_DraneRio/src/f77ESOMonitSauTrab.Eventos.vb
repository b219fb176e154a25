Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class f77ESOMonitSauTrab
    Inherits VBLibrary.VB6Form

#Region "Variaveis Locais"
    Dim midEvento As String = ""
    Private oEsoMonitSau As New o77EsoMonitSauTrab
    Private oEsoMonitSauExames As New o77EsoMonitSauExames
    Private oSauExmQI As New oSauExmQuadroI
    Private oSauExmQII As New oSauExmQuadroII
    Private oExMdPes As New oSauExmPessNew
    Private oExclEventos As New o77EsoExclEventos
    Private lsUsrPrivInd As String = ""
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas 'Emp

    Dim oParGlo As New o77ParametroGlobalESocial
    Dim oParFil As New o77ParametroFilialEsocial
    Dim oFilial As New o76Filial

    Private oSauASO As New oSauASO

    Dim sTipoEmpresa As String = ""
    Dim sNrInEmpresa As String = ""

    'Identificação do Ambiente
    Dim iIdentifAmbiente As String = ""
    Dim sNatJuridica As String = ""
#End Region ' Fim das Variaveis Locais

    Private Sub Form_Load() Handles MyBase.Load
        Icon = CR77LibView.FMDI.Icon
        Top = 0
        Left = 0

        ' The user's privilege indicator is captured once at load.
        lsUsrPrivInd = P_Priv.AtSauOcup

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222200")

        ' Every data object shares the HSIS connection and database class. Each must be set before
        ' the list loads, data loads and grid clicks that query through it.
        With oEsoMonitSau
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoMonitSauExames
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEmp 'Emp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With

        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oSauASO
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        oExmMedPC = New oExmMedicoPCNew

        oExmMedPC.BD = HSIS.BDConexao
        oExmMedPC.TipoBanco = HSIS.BDClasse

        oSauExmQI.BD = HSIS.BDConexao
        oSauExmQI.TipoBanco = HSIS.BDClasse

        oSauExmQII.BD = HSIS.BDConexao
        oSauExmQII.TipoBanco = HSIS.BDClasse

        With oExMdPes
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
            .CodCustom = HSIS.CustomID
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
        ' Rows are derived from the grid height at 230 twips per row, so a 4600-twip grid gets 20
        ' rows. Option Strict is off, so the division result is rounded to a whole row count.
        GridHeader.Rows = GridHeader.Height / 230
        GridHeader.Cols = 43

        ' Each trailing comment numbers columns from 1, so its number is the index plus 1. Width 0
        ' hides columns 0, 19 and 39 without removing them, and code still reads and writes them
        ' by index.
        GridHeader.ColWidth(0) = 0 '1:Sel.
        GridHeader.ColWidth(1) = 1000 '2:Data
        GridHeader.ColWidth(2) = 1000 '3:Hora
        GridHeader.ColWidth(3) = 1000 '4:Cód.Empresa
        GridHeader.ColWidth(4) = 1000 '5:NroFilial
        GridHeader.ColWidth(5) = 2500 '6:Nome Filial
        GridHeader.ColWidth(6) = 1300 '7:CPF
        GridHeader.ColWidth(7) = 1300 '8:NIS
        GridHeader.ColWidth(8) = 1300 '9:Matricula Mitadex
        GridHeader.ColWidth(9) = 1800 '10:identifPessoa
        GridHeader.ColWidth(10) = 1300 '11:Matricula eSocial
        GridHeader.ColWidth(11) = 1500 '12:Tipo Categoria
        GridHeader.ColWidth(12) = 2500 '13:VincTrab
        GridHeader.ColWidth(13) = 1800 '14:Inicio Geração
        GridHeader.ColWidth(14) = 1800 '15:Final Geração
        GridHeader.ColWidth(15) = 1200 '16:Data Geração
        GridHeader.ColWidth(16) = 1300 '17:IndExportacao
        GridHeader.ColWidth(17) = 1300 '18:Exportado
        GridHeader.ColWidth(18) = 1000 '19:Evento
        GridHeader.ColWidth(19) = 0 '20:
        GridHeader.ColWidth(20) = 3500 '21:Id.Evento
        GridHeader.ColWidth(21) = 1400 '22:Retificação
        GridHeader.ColWidth(22) = 4000 '23:Nro.Recibo
        GridHeader.ColWidth(23) = 1400 '24:I.Ambiente
        GridHeader.ColWidth(24) = 1400 '25:Proc.Emis
        GridHeader.ColWidth(25) = 2500 '26:Ver.Proc.Emis
        GridHeader.ColWidth(26) = 1200 '27:Tp.Inscrição
        GridHeader.ColWidth(27) = 1500 '28:NroInscr
        GridHeader.ColWidth(28) = 3500 '29:Nome
        GridHeader.ColWidth(29) = 1300 '30:Data ASO
        GridHeader.ColWidth(30) = 1600 '31:Tipo ASO
        GridHeader.ColWidth(31) = 1200 '32:Resultado ASO
        GridHeader.ColWidth(32) = 1600 '33:NIS Resp.Monit.
        GridHeader.ColWidth(33) = 1700 '34:Nro.CRM Resp.Monit
        GridHeader.ColWidth(34) = 1700 '35:UF CRM Resp.Monit.
        GridHeader.ColWidth(35) = 1500 '36:CNES Serv.Saúde
        GridHeader.ColWidth(36) = 4000 '37:Forma Contato Serv.Saúde
        GridHeader.ColWidth(37) = 4000 '38:e-mail Serv.Saúde
        GridHeader.ColWidth(38) = 3500 '39:Nome Médico
        GridHeader.ColWidth(39) = 0 '40:
        GridHeader.ColWidth(40) = 1500 '41:Nro. CRM 
        GridHeader.ColWidth(41) = 1000 '42:UF CRM
        GridHeader.ColWidth(42) = 4000 '43:Nro. Recibo

        Dim Ct As Short
        ' The upper bound must stay equal to Cols - 1 (43 columns). Changing one without the other
        ' leaves headers unaligned or raises an index error.
        For Ct = 0 To 42
            GridHeader.FixedAlignment(Ct) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        Next 'Ct

        '1-Tabela de Categoria do Trabalhador
        '1-Empregado; 
        ' 2-Trabalhador Avulso Portuário; 
        '3-Trabalhador Avulso Não Portuário; 
        ' 4-Servidor Público; 
        '5-Trabalhador Cedido; 
        '6-Contribuinte Individual; 
        '7-Estagiário; 
        ' 8-Médico Residente; 
        ' 9-Outros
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
        vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
        vtESTipoCategoria(7).CodTipo = 6
        vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
        vtESTipoCategoria(8).CodTipo = 7
        vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
        vtESTipoCategoria(9).CodTipo = 8
        vtESTipoCategoria(9).DenTipo = "8-Estagiário"
        vtESTipoCategoria(10).CodTipo = 9
        vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
        vtESTipoCategoria(11).CodTipo = 10
        vtESTipoCategoria(11).DenTipo = "10-Outros"

        '2-Tabela de classificação de tipo de vínculo para rotinas de SST
        '1- Vínculo normal de empregado;
        '2- “Quando existir vínculo de trabalho de outra natureza, enquanto o eSocial em si compreende apenas empregados, na referência de códigos de categoria na tabela 01, ou contratos de trabalho na administração pública (Estatutário, de Cargo Efetivo ou em Comissão). Por exemplo, nas cooperativas de trabalho a categoria somente é comunicada para trabalhadores cooperados que também possuem vínculo CLT (empregados) com a contratante, quando se tratar de terceirização (contratos nos quais o trabalhador não presta serviços de modo eventual por abrangência e diversidade regular de serviços). No caso de uma cooperativa de empregados individuais em empresas formais de comércio de varejo, assim como nos serviços de limpeza e conservação de logradouros públicos, com os trabalhadores obrigatoriamente cooperados (o caso de estivadores não se inclui por ter origem legal diversa), também não haveria vínculo.  
        '2a- Sem vínculo; com informação do início e término da atividade;
        '2b- Sem vínculo; sem informação do início e término da atividade;
        '3-Outros.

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

        With MATRIC
            .Cadastro = CRSelMat80.crEnumTipoCadastro.crCAD ' Enumerando tipo de cadastro a ser considerado na pesquisa 
            .Pessoa = CRSelMat80.crEnumTipoPessoa.crFisica ' Tipo de cadastro de pessoa a ser considerado na pesquisa 
            .Situacao = CRSelMat80.crEnumUltimaSituacao.crAtivo ' filtrando pela ultima situação do cadastro (Ativo ou Inativo)
            .PermiteSelecao = True ' caso queira destilar a selecao ("TRUE" ou "FALSE") 
            .TituloQuadro = "Seleção Individual"
        End With

        ' MATRIC must be fully configured before the selection control is started with it.
        CR_fStartMATRIC(CRMATR1)

        SSTab2.Tab = 0
        SSTab2.TabVisible(0) = True
        SSTab2.TabVisible(1) = True
        SSTab2.TabVisible(2) = True
        SSTab2.TabVisible(3) = True

        '1-Tabela de Categoria do Trabalhador
        If SSTab2.TabVisible(0) Then : sCarregaDados(0) : End If '1:Tipo Categoria do Trabalhador
        '2-Tabela de classificação de tipo de vínculo para rotinas de SST
        If SSTab2.TabVisible(1) Then : sCarregaDados(1) : End If '2:Tipo de Vínculo
        If SSTab2.TabVisible(2) Then : sCarregaDados(2) : End If '3:Identificação do Ambiente

        sMontaGrid()

        sBloqueiaCampos(True)
        sDefineTamCampo()

        ' This is the last step on purpose. Setting Text raises txeCompet_Change, which loads the
        ' list, and that needs the data objects and grid prepared above. The value is the year
        ' followed by a two-digit month, so month 3 gives "03".
        txeCompet.Text = VB.Year(VB.DateAndTime.Today) & VBLibrary.VB6Methods.Format6(VB.DateAndTime.Month(VB.DateAndTime.Today), "0#")

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next
        ' On Error Resume Next keeps a failure here from cancelling the unload.
        midEvento = ""
    End Sub

    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo L1

        Dim sRec As String = ""

        With GridHeader
            .Col = 1
            ' An empty Data cell means the clicked row holds no event. The toolbar's new action
            ' runs instead of loading a record.
            If Trim(.Text) = vbNullString Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crNovo)
                Exit Sub
            End If
        End With

        ' Selection for deletion is toggled only while event deletion is active and its button is
        ' enabled.
        If idEvExcl And cmdExcluiEvento.Enabled Then
            With GridHeader
                .Col = 1
                If .Text = "" Then
                    Exit Sub
                End If

                .Col = 42
                sRec = .Text
                .Col = 17
                ' A row can be marked only if Exportado (column 17) is "S" and a receipt number
                ' (column 42) is present. Otherwise any mark in column 0 is cleared.
                If .Text <> "S" Or sRec = "" Then
                    VBLibrary.VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                    .Col = 0
                    .CellPicture = VBLibrary.VB6Methods.LoadPicture6()
                Else
                    .Col = 0
                    ' Pictures are compared by handle to decide whether the cell already shows the
                    ' check image. Clicking a marked row unmarks it.
                    If VBLibrary.VB6Support.GetPictureHandle6(.CellPicture) = VBLibrary.VB6Support.GetPictureHandle6(picOk.Picture) Then
                        .CellPicture = VBLibrary.VB6Methods.LoadPicture6()
                    Else
                        .CellPicture = picOk.Picture
                    End If
                End If
            End With
        End If

        cmdExcluiEvento.Enabled = True

        With oEsoMonitSau
            'ESosaudeTRAB
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
            .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
            .dtASO = GridHeader.TextMatrix(GridHeader.RowSel, 29) 'Data ASO
            ' Only the first character of the Tipo ASO cell is passed.
            .tpASO = VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 30), 1) 'Tipo ASO
            .TotalSet = False
            .MontaSet()
            ' When the read fails, the procedure exits before the fields are filled. The fields
            ' keep their previous values and the exams button stays as it was.
            If .Retorno <> 0 Then
                Exit Sub
            End If

            txCampo.Item(0).Text = .IndExportacao
            txCampo.Item(1).Text = .Exportado
            txCampo.Item(8).Text = .indRetificacao
            txCampo.Item(9).Text = .nrRecibo

            CRTBAR1.CR_SetBarra("2122200")

        End With
        cmdExames.Enabled = True
L0:
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        ' Any error is shown to the user, and Resume L0 then restores the default mouse pointer.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume L0
        Resume
    End Sub

    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick

        With GridHeader
            .Col = 1
            ' This is the same empty-row rule as in the single click.
            If Trim(.Text) = vbNullString Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crNovo)
                Exit Sub
            End If

            .Col = 20
            ' The event id must be assigned before Show, because the summary form is opened with
            ' it already set.
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 0
            f77ESOPainelComunicacaoResumo.Show(0, Nothing)

        End With

        ' The export fields are unlocked only after a double-click.
        sBloqueiaCampos(False)

        CRTBAR1.CR_SetBarra("2211100")
        iExclGeracao = False

    End Sub

    Private Sub lstLista_Click() Handles lstLista.Click
        ' The fields are cleared first so that details from the previous selection never remain
        ' beside a new list entry.
        sLimpaCampos()

        cmdExportacao.Enabled = False

        ' The search runs only when the list has entries. Otherwise the toolbar and iExclGeracao
        ' keep their current state.
        If lstLista.ListCount > 0 Then
            CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If

    End Sub

    ''' <summary>
    ''' True locks the four export/receipt fields and False unlocks them.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)

        txCampo.Item(0).Locked = pTipo
        txCampo.Item(1).Locked = pTipo
        txCampo.Item(8).Locked = pTipo
        txCampo.Item(9).Locked = pTipo

    End Sub

    Sub sDefineTamCampo()

        ' The indicator fields hold a single character. The receipt number allows up to 40.
        txCampo.Item(0).MaxLength = 1
        txCampo.Item(1).MaxLength = 1
        txCampo.Item(8).MaxLength = 1
        txCampo.Item(9).MaxLength = 40

    End Sub

    Private Sub sLimpaCampos()

        txCampo.Item(0).Text = ""
        txCampo.Item(1).Text = ""
        txCampo.Item(8).Text = ""
        txCampo.Item(9).Text = ""
        ' With no record loaded, the exams button is disabled until a grid click reads a record.
        cmdExames.Enabled = False

    End Sub

    Sub sMontaGrid()

        With GridHeader

            .Clear()
            ' Clear resets the cell contents, and the row count is then recomputed from the
            ' height, as in Form_Load.
            .Rows = .Height / 230

            '1:Sel
            .Row = 0
            .Col = 0
            .Text = "Sel."

            '2
            .Col = 1
            .Text = "Data"

            '3
            .Col = 2
            .Text = "Hora"

            '4
            .Col = 3
            .Text = "Cód.Emp."

            '5
            .Col = 4
            .Text = "Nro.Filial"

            '6
            .Col = 5
            .Text = "Nome Filial"

            '7
            .Col = 6
            .Text = "CPF"

            '8
            .Col = 7
            .Text = "NIS"

            '9
            .Col = 8
            .Text = "Matr.Mitadex"

            '10
            .Col = 9
            .Text = "Identificação Pessoa"

            '11
            .Col = 10
            .Text = "Matr.eSocial"

            '12
            .Col = 11
            .Text = "Tipo Categoria"

            '13
            .Col = 12
            .Text = "Tipo Vínculo"

            '14
            .Col = 13
            .Text = "Início Intervalo Geração"

            '15
            .Col = 14
            .Text = "Final Intervalo Geração"

            '16
            .Col = 15
            .Text = "Data Geração"

            '17
            .Col = 16
            .Text = "Selecionado"

            '18
            .Col = 17
            .Text = "Exportado"

            '19
            .Col = 18
            .Text = "Evento"

            '20
            .Col = 19
            .Text = ""

            '21
            .Col = 20
            .Text = "Id.Evento"

            '22
            .Col = 21
            .Text = "Retificação"

            '23
            .Col = 22
            .Text = "Nro. Recibo"

            '24
            .Col = 23
            .Text = "Id.Ambiente"

            '25
            .Col = 24
            .Text = "Proc.Emissão"

            '26
            .Col = 25
            .Text = "Versão Proc.Emissão"

            '27
            .Col = 26
            .Text = "Tp.Inscr."

            '28
            .Col = 27
            .Text = "Nr.Inscrição"

            '29
            .Col = 28
            .Text = "Nome Trabalhador"

            '30: '"dtASO"
            .Col = 29
            .Text = "Data ASO"

            '31: ' ByVal ptipoASO ' Como objCls.tipoASOToDescr(ptipoASO)
            .Col = 30
            .Text = "Tipo ASO"

            '32: '"resAso"
            .Col = 31
            .Text = "Resultado ASO"

            '33: '"NisRespPcmso"
            .Col = 32
            .Text = "NIS Resp.Monit."

            '34: '"nrCRMRespPcmso"
            .Col = 33
            .Text = "Nro.CRM Resp.Monit."

            '35: '"UFCRMRespPcmso"
            .Col = 34
            .Text = "UF CRM Resp.Monit."

            '36: '"CNESServSaud"
            .Col = 35
            .Text = "CNES Serv.Saúde"

            '37: '"formContServSaud"
            .Col = 36
            .Text = "Forma Contato Serv.Saúde"

            '38: '"emailServSaud"
            .Col = 37
            .Text = "e-mail Serv.Saúde"

            '39: '"nomeMedico"
            .Col = 38
            .Text = "Nome Médico"

            '40:
            .Col = 39
            .Text = ""

            '41: '"nrCRMMedico"
            .Col = 40
            .Text = "Nro. CRM"

            '42:
            .Col = 41
            .Text = "UF CRM"

            '43:
            .Col = 42
            .Text = "Nro. Recibo"

        End With


    End Sub

    Private Sub txeCompet_Change() Handles txeCompet.Change
        ' Every change to the competence mask reloads the list, including the assignment made at
        ' the end of Form_Load.
        sCarregaLista()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_009, txCampo_008, txCampo_001, txCampo_000})
        cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_000, cmdTodDes_001, cmdTodDes_002, cmdTodDes_003})
        cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_000, cmdTodSel_001, cmdTodSel_002, cmdTodSel_003})
        lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_000, lstDados_001, lstDados_002, lstDados_003})
        MyBase.ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The Finally block makes sure the base Dispose runs even if disposing the components
            ' throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
