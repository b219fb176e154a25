Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6FileMethods

Partial Friend Class IMP_ImportColetiva

	''' <summary>
	''' Importa (joined in New): for each checked table of the chosen family, reads its text file
	''' (the table's external name in the chosen folder), one record a line laid out as the
	''' dictionary's import layout says (DCN_CAMPO, cmpTamLayOut; the generated-key tables start
	''' with company, matrícula, person code, person type and entity), and writes each line through
	''' IMP_fGravaRegistro (checks, keys, insert or, with "Atualiza", update). Rejected lines go to
	''' Export.log in the temporary folder, shown at the end. Interrompe stops between lines.
	''' </summary>
	Private Sub cmdImporta_Click()
		Dim iTab As Short
		Dim iArq As Short
		Dim iTotTabs As Short
		Dim iFeitas As Short
		Dim lGravados As Integer
		Dim sTabela As String
		Dim sNomeExt As String
		Dim sLinha As String
		Dim sCampos As String
		Dim dInicio As Date

		On Error GoTo Trata_Erro

		If cbEmpresa.ListIndex < 0 Then
			VBLibrary.VB6Methods.MsgBox6("Falta a Empresa!", MsgBoxStyle.Critical, "Crítica")
			Exit Sub
		End If
		If cbFamilia.ListIndex < 0 Then
			VBLibrary.VB6Methods.MsgBox6("Falta a Família de Dados!", MsgBoxStyle.Critical, "Crítica")
			Exit Sub
		End If
		If Trim(txDiretorio.Text) = "" Then
			VBLibrary.VB6Methods.MsgBox6("Falta o Diretório de origem dos dados!", MsgBoxStyle.Critical, "Crítica")
			Exit Sub
		End If
		If VB.Right(txDiretorio.Text, 1) <> "\" And VB.Right(txDiretorio.Text, 1) <> "/" Then txDiretorio.Text = txDiretorio.Text & "\"
		iTotTabs = 0
		For iTab = 0 To List1.ListCount - 1
			If List1.Selected(iTab) Then iTotTabs = iTotTabs + 1
		Next iTab
		If iTotTabs = 0 Then
			VBLibrary.VB6Methods.MsgBox6("Nenhuma tabela selecionada!", MsgBoxStyle.Critical, "Crítica")
			Exit Sub
		End If

		' Parâmetros de instalação (tabelas compartilhadas, numeração de matrículas)
		Call fLeParamInic()
		chkAtualiza = chkAtu.Value
		lfPare = False
		sSetTela(False)
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

		ArqLog = FreeFile6()
		FileOpen6(ArqLog, I_sTmpPath & "Export.log", OpenMode.Output)
		HouveramErros = 0
		dInicio = Now
		txInicio.Text = Format(dInicio, "HH:mm:ss")
		txTermino.Text = ""
		iFeitas = 0

		For iTab = 0 To List1.ListCount - 1
			If lfPare Then Exit For
			If Not List1.Selected(iTab) Then Continue For

			sTabela = List1.get_List(iTab)
			wGeraChave = List1.get_ItemData(iTab)
			lblTabela.Caption = sTabela
			sNomeExt = Trim(oTab.GetNomeExterno(sTabela))
			sNomeArq = txDiretorio.Text & sNomeExt
			If sNomeExt = "" Or VBLibrary.VB6Methods.Dir6(sNomeArq) = "" Then
				FilePrintLine6(ArqLog, sTabela & " - Arquivo de origem inexistente -> " & sNomeArq)
				HouveramErros = 1
				GoTo Proxima
			End If

			' Layout: every field of the table; those outside the file (layout 0) are filled by
			' the checks of IMP_fGravaRegistro (generated keys) or left empty.
			ReDim Reg(0)
			sCampos = ""
			With oCmp
				.TabNome = sTabela
				.TotalSet = True
				.MontaSet(False)
				Do While .Retorno = 0
					ReDim Preserve Reg(UBound(Reg) + 1)
					With Reg(UBound(Reg))
						.Tabela = sTabela
						.Nome = oCmp.Nome
						.Descricao = oCmp.Descricao
						.Tipo = oCmp.Tipo
						.Tam = If(oCmp.TamLayOut > 0, oCmp.TamLayOut, -1)
						.Valor = ""
						.Pk = (oCmp.ChavePrimaria = 1)
						.FK = (oCmp.ChaveEstrang = 1)
						.Obrig = (oCmp.Obrigatorio = 1)
						.FK_Tab = oCmp.TabChvEstrang
					End With
					sCampos = sCampos & oCmp.Nome & ","
					.LeProximo()
				Loop
			End With
			If UBound(Reg) = 0 Then
				FilePrintLine6(ArqLog, sTabela & " - Tabela sem campos no Dicionário")
				HouveramErros = 1
				GoTo Proxima
			End If
			Call fBuscaCampos(sTabela)

			NroReg = 0
			lGravados = 0
			lblRegLidos.Caption = "0"
			lblRegGravados.Caption = "0"
			iArq = FreeFile6()
			FileOpen6(iArq, sNomeArq, OpenMode.Input)
			Do While Not EOF6(iArq)
				sLinha = FileLineInput6(iArq)
				NroReg = NroReg + 1
				If IMP_fGravaRegistro(sTabela, "INSERT INTO " & sTabela & " (" & VB.Left(sCampos, Len(sCampos) - 1) & ") VALUES (", sLinha) Then
					If Trim(sLinha) <> "" Then lGravados = lGravados + 1
				Else
					HouveramErros = 1
				End If
				lblRegLidos.Caption = CStr(NroReg)
				lblRegGravados.Caption = CStr(lGravados)
				VBLibrary.VB6Methods.DoEvents6()
				If lfPare Then Exit Do
			Loop
			FileClose6(iArq)
			FilePrintLine6(ArqLog, sTabela & " - Lidos: " & NroReg & "  Gravados: " & lGravados)

Proxima:
			iFeitas = iFeitas + 1
			progBar.Value = CInt(iFeitas * 100 / iTotTabs)
			' Estimated end: the time spent so far, spread over the tables still to do.
			txTermino.Text = Format(dInicio.AddSeconds(DateDiff(DateInterval.Second, dInicio, Now) * iTotTabs / iFeitas), "HH:mm:ss")
		Next iTab

		FileClose6(ArqLog)
		Call oAudit.CR_Registra("Importação de Dados Universal - Família: " & cbFamilia.Text)
		sSetTela(True)
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		If lfPare Then
			VBLibrary.VB6Methods.MsgBox6("Interrompido pelo usuário!", MsgBoxStyle.Critical, "Importação")
		ElseIf HouveramErros <> 0 Then
			EXP_LogProcesso.Show(1)
		Else
			VBLibrary.VB6Methods.MsgBox6("Importação concluída.", MsgBoxStyle.Information, "Importação")
		End If
		Exit Sub

Trata_Erro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Importação", 0)
		FileClose6()
		sSetTela(True)
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	End Sub

	''' <summary>While importing only Interrompe works; cmdInterrompe_Click gives the rest back.</summary>
	Private Sub sSetTela(ByVal pModo As Boolean)
		cmdLayOut.Enabled = pModo
		cmdDesmarca.Enabled = pModo
		cmdMarca.Enabled = pModo
		List1.Enabled = pModo
		cbFamilia.Enabled = pModo
		cbEmpresa.Enabled = pModo
		cmdProcura.Enabled = pModo
		chkAtu.Enabled = pModo
		cmdImporta.Enabled = pModo
		cmdInterrompe.Enabled = Not pModo
	End Sub

End Class
