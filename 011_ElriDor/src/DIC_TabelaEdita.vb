' Edits the stored definition of one database table, named by gvNomeTabela, and marks the form as
' changed when the user edits it. Form_Load fills the two combo boxes, connects oTab to HDIC.Cnx
' and then calls sBuscaTabela to copy the stored values into the controls. While lfLoading is
' True, the change and click handlers leave the toolbar state alone. After loading, any edit sets
' CRTBAR1's bar to "00011000".
Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VB6 = VBLibrary

Partial Friend Class DIC_TabelaEdita
	Inherits VB6.VB6Form
	

	''' <summary>
	''' Reads the table definition. Its BD must be set, as in Form_Load, before MontaSet is called.
	''' </summary>
	Dim oTab As New oTabelas
	Private Tipo As Short
	''' <summary>
	''' True only while sBuscaTabela fills the controls, so that filling them in code does not count
	''' as a user edit.
	''' </summary>
	Dim lfLoading As Boolean
	Public optDono As VB6.VB6ControlArray(Of VB6.VB6OptionButton)
	''' <summary>
	''' Index 0 holds optTipo_001 and index 1 holds optTipo_000, so the stored Tipo picks by array
	''' position, not by control name.
	''' </summary>
	Public optTipo As VB6.VB6ControlArray(Of VB6.VB6OptionButton)

	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		InitializeComponents()
		AddHandler CRTBAR1.Clicado, AddressOf CRTBAR1_Clicado
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		optDono = New VB6.VB6ControlArray(Of VB6.VB6OptionButton)(New VB6.VB6OptionButton() {optDono_000, optDono_001})
		optTipo = New VB6.VB6ControlArray(Of VB6.VB6OptionButton)(New VB6.VB6OptionButton() {optTipo_001, optTipo_000})
		MyBase.ObjectIsInitializing = False
	End Sub

	'UPGRADE_WARNING: Event cbClasse.Click may fire when form is initialized. Ver 'Clique para obter mais informações.
	Private Sub cbClasse_Click() Handles cbClasse.Click

		' Only Classe positions 1 to 4 ("Cadastro Geral" through "Relacionamento") allow import
		' settings.
		Select Case cbClasse.ListIndex
			Case 1 To 4
				frImport.Enabled = True
				chkImport.Enabled = True
			Case Else
				' Any other class clears the import flag before disabling it, so an import setting
				' cannot stay set on a class that does not allow it.
				chkImport.Value = VBRUN.CheckBoxConstants.vbUnchecked
				chkImport.Enabled = False
				frImport.Enabled = False
		End Select

		If Not lfLoading Then
			CRTBAR1.CR_SetBarra("00011000")
		End If
	End Sub


	Private Sub cbFamilia_Change() Handles cbFamilia.Change
		If Not lfLoading Then
			CRTBAR1.CR_SetBarra("00011000")
		End If
	End Sub


	Private Sub ChkChave_Click() Handles ChkChave.Click
		If Not lfLoading Then
			CRTBAR1.CR_SetBarra("00011000")
		End If
	End Sub


	Private Sub chkImport_Click() Handles chkImport.Click

		' Unchecking clears the import fields as well as disabling them. Checking only enables
		' them and leaves them blank until the user fills them in.
		If chkImport.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
			txOrdemImp.Text = ""
			txOrdemImp.Enabled = False
			txNomeExterno.Text = ""
			txNomeExterno.Enabled = False
			cbFamilia.ListIndex = -1
			cbFamilia.Enabled = False
			ChkChave.Value = VBRUN.CheckBoxConstants.vbUnchecked
			ChkChave.Enabled = False
		Else
			'Se o campo já existir e a tabela já estiver importada, então
			'permite alteração.
			txNomeExterno.Enabled = True
			cbFamilia.Enabled = True
			txOrdemImp.Enabled = True
			ChkChave.Enabled = True
		End If

		If Not lfLoading Then
			CRTBAR1.CR_SetBarra("00011000")
		End If
	End Sub


	Private Sub Form_Load() Handles MyBase.Load
		' Centers the form on the screen.
		Me.Top = (VisualBasic6_Support.Screen6.Height - Me.Height) / 2
		Me.Left = (VisualBasic6_Support.Screen6.Width - Me.Width) / 2

		CRTBAR1.CR_MostraTitulo(gfMostraTitulo)
		CRTBAR1.CR_SetBarra("00021000")

		cbFamilia.AddItem("Tabelas", -1)
		cbFamilia.AddItem("Tabela Salarial", -1)
		cbFamilia.AddItem("Colaboradores", -1)
		cbFamilia.AddItem("Dependentes", -1)
		cbFamilia.AddItem("Campos de Usuário", -1)
		cbFamilia.AddItem("Gratificações", -1)
		cbFamilia.AddItem("Vale Transporte", -1)
		cbFamilia.AddItem("Ficha Financeira", -1)
		cbFamilia.AddItem("Históricos", -1)
		cbFamilia.AddItem("Programação de Férias", -1)
		cbFamilia.AddItem("Benefícios", -1)
		cbFamilia.AddItem("Saúde Ocupacional", -1)
		cbFamilia.AddItem("Curriculo", -1)
		cbFamilia.AddItem("Treinamento", -1)
		cbFamilia.AddItem("Beneficiários para DIRF", -1)


		oTab.BD = HDIC.Cnx

		cbClasse.AddItem("Característica", -1)
		cbClasse.AddItem("Cadastro Geral", -1)
		cbClasse.AddItem("Cadastro Indiv.", -1)
		cbClasse.AddItem("Armazen. Indiv.", -1)
		cbClasse.AddItem("Relacionamento", -1)
		cbClasse.AddItem("Sistema", -1)
		cbClasse.AddItem("Temporária", -1)

		lblTitulo.Caption = "Edita Tabela [" & gvNomeTabela & "]"
		txNomeTabela.Text = gvNomeTabela

		' Must run after both combo lists are filled, because it sets their ListIndex from stored
		' values.
		Call sBuscaTabela()
		oAudit.CR_Registra("Manutenção de Tabela")
	End Sub

	Private Sub sBuscaTabela()

		On Error GoTo L1

		MousePointer = VBRUN.MousePointerConstants.vbHourglass

		' Set before any control is written, so that the handlers fired by these writes do not
		' switch the toolbar.
		lfLoading = True

		With oTab
			.TabNome = txNomeTabela.Text
			.TotalSet = False
			.MontaSet(0, 0)

			If .Retorno = 0 Then
				txDenominacao.Text = .Descricao
				txObservacao.Text = .Observ

				' A Classe past the end of the list becomes -1 (no selection). For example, with 7
				' items, a stored 7 gives -1, while 6 selects "Temporária".
				cbClasse.ListIndex = If(.Classe <= cbClasse.ListCount - 1, .Classe, -1)
				txOcorr.Text = .Ocorrencias
				txNomeExterno.Text = .NomeExterno

				Select Case .Classe
					Case 1 To 4
						frImport.Enabled = True
					Case Else
						frImport.enabled = False
				End Select

				chkImport.Value = .PodeImportar
				If chkImport.Value = VBRUN.CheckBoxConstants.vbUnchecked Then 
					txOrdemImp.Text = ""
					txOrdemImp.Enabled = False
					txNomeExterno.Text = ""
					txNomeExterno.Enabled = False
					cbFamilia.ListIndex = -1
					cbFamilia.Enabled = False
					ChkChave.Value = VBRUN.CheckBoxConstants.vbUnchecked
					ChkChave.Enabled = False
				Else
					'Se o campo já existir e a tabela já estiver importada, então
					'permite alteração.
					txNomeExterno.Enabled = True
					cbFamilia.Enabled = True
					txOrdemImp.Enabled = True
					ChkChave.Enabled = True
					' Family, order and key are read only for importable tables.
					cbFamilia.ListIndex = .FamiliaDados
					txOrdemImp.Text = .ImportOrdem
					ChkChave.Value = .GeraChave
				End If
				Tipo = .Tipo
				' Tipo is kept in the field as well, where optTipo_Click can update it later.
				optTipo.Item(Tipo).Value = True
				optDono.Item(.Dono).Value = True

			End If

		End With

' Reached both after a normal load and after an error, so lfLoading and the cursor are always
' reset.
L0:
		lfLoading = False
		MousePointer = VBRUN.MousePointerConstants.vbDefault

		On Error GoTo 0
		Exit Sub

L1:
		' Shows the error and resumes at L0. Controls that were already filled keep their values.
		oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Busca Tabela", 0)
		Resume L0

	End Sub


	Private Sub optDono_Click(ByRef Index As Short)

		If Not lfLoading Then
			CRTBAR1.CR_SetBarra("00011000")
		End If
	End Sub


    Private Sub optTipo_Click(ByRef Index As Short)

        ' Index 0 is optTipo_001 (see the control array), and Tipo follows whichever button is
        ' checked.
        If optTipo.Item(0).Value Then
            Tipo = 0
        Else
            Tipo = 1
        End If

        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("00011000")
        End If
    End Sub


	Private Sub txDenominacao_Change() Handles txDenominacao.Change
		If Not lfLoading Then
			CRTBAR1.CR_SetBarra("00011000")
		End If
	End Sub


	Private Sub txObservacao_Change() Handles txObservacao.Change
		If Not lfLoading Then
			CRTBAR1.CR_SetBarra("00011000")
		End If
	End Sub


	Private Sub txFatorIndiv_Change() Handles txFatorIndiv.Change
		If Not lfLoading Then
			CRTBAR1.CR_SetBarra("00011000")
		End If
	End Sub

	Private Sub txNomeExterno_Change() Handles txNomeExterno.Change
		If Not lfLoading Then
			CRTBAR1.CR_SetBarra("00011000")
		End If
	End Sub


	Private Sub txOcorr_Change() Handles txOcorr.Change
		If Not lfLoading Then
			CRTBAR1.CR_SetBarra("00011000")
		End If
	End Sub


	Private Sub txOrdemImp_Change() Handles txOrdemImp.Change
		If Not lfLoading Then
			CRTBAR1.CR_SetBarra("00011000")
		End If
	End Sub

End Class
