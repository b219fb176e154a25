Option Strict Off
Option Explicit On

Partial Friend Class DIC_Tabelas

	''' <summary>
	''' Fills grTab with the dictionary tables (DCN_TABELA), in the order of IndOrd (0 by code,
	''' 1 by description): only the current ones (tabTipo 0), or all when "Lista todas" is checked.
	''' The grid keeps its blank rows below the list; liNroTabs holds the count.
	''' </summary>
	Private Sub sListaTabelas()

		On Error GoTo Erro_sListaTabelas

		Dim iLin As Short
		Dim iTipo As Short

		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		lfLoading = True

		' Shrinking to the title row drops the old list; the blank rows come back below.
		grTab.Rows = 1
		grTab.Rows = CInt(grTab.Height / 230)

		If chkTodas.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then iTipo = 1 Else iTipo = 0

		iLin = 0
		With oTab
			.TotalSet = True
			.MontaSet(IndOrd, iTipo)
			Do While .Retorno = 0
				iLin = iLin + 1
				If iLin >= grTab.Rows - 1 Then grTab.Rows = iLin + 2
				grTab.Row = iLin
				grTab.Col = 0 : grTab.Text = .TabNome
				grTab.Col = 1 : grTab.Text = .Descricao
				grTab.Col = 2 : grTab.Text = fGetNomeClasse(.Classe)
				grTab.Col = 3 : grTab.Text = If(.Tipo = 0, "Atual", "Obsoleta")
				grTab.Col = 4 : grTab.Text = If(.PodeImportar = 1, "Sim", "Não")
				.LeProximo()
			Loop
		End With

		liNroTabs = iLin
		vgNroTabs = iLin
		IndTabAnt = -1
		grTab.Row = 0
		grTab.Col = 0

Fim_sListaTabelas:
		lfLoading = False
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub

Erro_sListaTabelas:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Lista Tabelas", 0)
		Resume Fim_sListaTabelas
	End Sub

End Class
