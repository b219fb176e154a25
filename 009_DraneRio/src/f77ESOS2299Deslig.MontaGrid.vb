' Builds the column titles of the grid header, reacts to edits of the two competence fields and
' sets up the form's control arrays and disposal. A change to txeCompet reloads the list through
' sCarregaLista. A change to txeCompetFiltro clears the date range, validates a six-character
' competence and only then calls sBuscaFolhas. The module-level fields hold helper objects and
' company, environment and legal-nature strings shared by the form's other procedures.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77ESOS2299Deslig
	Inherits VB6Form
	
    Dim midEvento As String = ""
    Dim oParCalc As New o77ParametroCalculo
    Dim oEsoS2299Rem As New o77EsoS2299Rem
    Dim oEsoS2299RemMV As New o77EsoS2299RemMlVinc
    Dim oEsoS2299RemPJ As New o77EsoS2299RemPJud
    Dim oEsoS2299RemRec As New o77EsoS2299RemRec
    Dim oEsoS2299RemRecIt As New o77EsoS2299RemRecIt
    Dim oEsoS2299RemRecPlSauOp As New o77EsoS2299RemRecPlSauOp
    Dim oEsoS2299RemRecPlSauOpDep As New o77EsoS2299RemRecPlSauOpDep
    Dim oEsoS2299RemRecPAnt As New o77EsoS2299RemRecPAnt
    Dim oEsoS2299RemRecItPAnt As New o77EsoS2299RemRecItPAnt
    Dim oEstCUs As New o76EstrutExtCadastro
    Dim oTpPess As New o77TipoPessoa
    Dim oDep As New o76Dependente
    Dim sParam As String = ""
    Dim oExclEventos As New o77EsoExclEventos
    Dim lsUsrPrivInd As String = ""
	Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    Dim oParGlo As New o77ParametroGlobalESocial
    Dim oParFil As New o77ParametroFilialEsocial
    Dim oFilial As New o76Filial

    Dim sTipoEmpresa As String = ""
	Dim sNrInEmpresa As String = ""
    Dim iIdentifAmbiente As String = ""
	'(D) Testa Habilitação do eSocial
    Dim sNatJuridica As String = ""
	'(D) Obtém Natureza Jurídica
    Dim sNroCmpUs As String = ""


    Public Sub sMontaGrid()
		'(D)	Montagem da 1a.linha de título 	

		With GridHeader 
			' The grid is cleared before the titles are rewritten, so each call starts from an
			' empty header.
			.Clear()
            ' The row count comes from the control height in steps of 230, so a height of 4600
            ' gives 20 rows.
            .Rows = (.Height / 230)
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
			' Column 17 keeps an empty title, while every other column from 0 to 45 gets a label.
			.Text = "" 
            .Col = 18
            .Text = "Id.Evento"
            .Col = 19
            .Text = "Retificação"
            .Col = 20
            .Text = "Nro. Recibo"
            .Col = 21
            .Text = "Id.Ambiente"
            .Col = 22
            .Text = "Proc.Emissão"
            .Col = 23
            .Text = "Versão Proc.Emissão"
            .Col = 24
            .Text = "Tp.Inscr."
            .Col = 25
            .Text = "Nr.Inscrição"
            .Col = 26
            .Text = "Nome Trabalhador"
            .Col = 27
            .Text = "Ind.Mult.Vínculos" 
            .Col = 28
            .Text = "Motivo Desligamento"
            .Col = 29
            .Text = "Data Deslig."
            .Col = 30
            .Text = "Av.Prévio Ind."
            .Col = 31
            .Text = "Proj.Av.Prév.Ind."
            .Col = 32
            .Text = "Ind.Pensão Alimentícia"
            .Col = 33
            .Text = "Perc.Pensão Alim."
            .Col = 34
            .Text = "Vlr. Pensão Alim."
            .Col = 35
            .Text = "Nro.Certidão de Óbito"
            .Col = 36
            .Text = "Nro.Processo Trabalhista"
            .Col = 37
            .Text = "Ind.Cumpr.Parcial Aviso Prévio"
            .Col = 38
            .Text = "Observação"
            .Col = 39
            .Text = "CNPJ Sucessora"
            .Col = 40
            .Text = "Data Fim Quarentena"
            .Col = 41
            .Text = "Emp.Consignado"
            .Col = 42
            .Text = "Inst.Consignatária"
            .Col = 43
            .Text = "Núm.Contrato"
            .Col = 44
            .Text = "Qtd.Dias Interm."
            .Col = 45
            ' Columns 20 and 45 carry the same title, so columns must be found by index rather
            ' than by heading text.
            .Text = "Nro. Recibo"
		End With
	End Sub
	
    ''' <summary>
    ''' Any edit reloads the list directly, with no validation of the value at this point.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
		'(D)	Exibição das informações na garde após validação
		sCarregaLista()
	End Sub
	
    Private Sub txeCompetFiltro_Change() Handles txeCompetFiltro.Change
        Dim sComp As String = ""

		'(D)	Validação do field e do evento
		txeDataInicial.Text = ""
		txeDataFinal.Text = ""
		' ClipText is the typed text without mask characters, so the check runs only once all six
		' characters are entered.
		If VB6Methods.Len6(txeCompetFiltro.ClipText) = 6 Then
			' The first four characters are joined to the last two, which for a six-character text
			' gives back the same six characters.
			sComp = VB.Left(txeCompetFiltro.ClipText, 4) & VB.Right(txeCompetFiltro.ClipText, 2)
			If CR77Lib.oLib.CR_fValidaCompetencia(sComp) <> CRLib80.crEnumValCompetencia.crValCompOk Then
				' A rejected competence shows message 535, returns focus to the field and leaves
				' before any search.
				X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
				txeCompetFiltro.SetFocus()
				Exit Sub
			End If

			' The search runs only after the competence has passed validation.
			sBuscaFolhas()
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        txCampo = New VB6ControlArray(Of VB6TextBox)(New VB6TextBox() {txCampo_009, txCampo_008, txCampo_001, txCampo_000})
        opRet = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opRet_001, opRet_000})
        cmdTodDes = New VB6ControlArray(Of VB6CommandButton)(New VB6CommandButton() {cmdTodDes_000, cmdTodDes_001, cmdTodDes_002, cmdTodDes_003})
        cmdTodSel = New VB6ControlArray(Of VB6CommandButton)(New VB6CommandButton() {cmdTodSel_000, cmdTodSel_001, cmdTodSel_002, cmdTodSel_003})
        lstDados = New VB6ControlArray(Of VB6CheckedListBox)(New VB6CheckedListBox() {lstDados_000, lstDados_001, lstDados_002, lstDados_003})
        MyBase.ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The Finally block makes sure the base form is disposed even if disposing the
            ' components throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
