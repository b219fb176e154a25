' Lists the generations stored in ESO_REINTEGRACAO for the current company, event 'S-2298' and a
' chosen competence month, or loads the one generation matching an event id set through
' CR_IdEvento. sCarregaLista checks the competence, typed as year then month, and turns it into
' the first and last day of that month. It then fills lstLista with one entry per generation,
' newest first. sCarregaTelaId does the same for a single IdEvento when the form activates, then
' calls CmdBusca_Click. Each list entry reads date - time - NroFilial, and the remaining methods
' toggle selection in a checked list and set the alignment of GridHeader's 36 columns.
Imports System.windows.forms.Form
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports ADODB
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77EsoReintegracao
	Inherits VBLibrary.VB6Form
	' Geral
	'---
	Private oResumo As CRResMgr80.CRGerenciadorResumos
	'variav?is para montagem do sql de usuario
	Dim X As Short
	'Gerenciador de empresas
	'----
	Dim iExclGeracao As Boolean
	' Informações da Empresa
	Dim vtESTipoCategoria() As TD_ESTipoCategoria
	Dim vtESTipoVinculo() As TD_ESTipoVinculo
	Dim iFilialResp As Short 'Dados de Matriz/Filial
	Dim idEvExcl As Boolean
	Dim dtIniValidade As Object
	Dim iTipoMatricula As Short
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Write-only entry point: a non-empty value makes Form_Activate load that event's generation
	''' instead of waiting for a competence search.
	''' </summary>
	WriteOnly Property CR_IdEvento() As String
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property
#Region " Private Sub ... "
	'UPGRADE_WARNING: O evento form_activate não possui WinEvent   e pode bloquear sempre que áreas de desenhos forem alteradas. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="09CCFFF9-6D8C-403A-AF6E-B036BF68B1C2"'
	Private Sub Form_Activate () Handles Me.Activate
		' An empty midEvento leaves the list untouched, so the form stays in its normal
		' competence-search mode.
		If midEvento <> "" Then
			sCarregaTelaId()
		End If
	End Sub
	Private Sub sCarregaTelaId()
		Dim osql As String
		Dim Rst As ADODB.Recordset
		osql = ""
		osql = osql & " SELECT *"
		osql = osql & " FROM ESO_REINTEGRACAO"
		' Single quotes in the id are doubled so the value stays one SQL string literal; for
		' example O'X is sent as O''X.
		osql = osql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
		Rst = HSIS.BDConexao.Execute(osql, , 0)
		' Only the first matching row is used; if none matches, the list keeps its previous
		' content and CmdBusca_Click is not called.
		If Not Rst.EOF Then
			lstLista.Clear()
			' The mask 000# pads NroFilial to four digits, so 7 shows as 0007; sCarregaLista
			' builds its entries in the same format.
			lstLista.AddItem(Rst.Fields("DataGeracao").Value & " - " & Rst.Fields("HoraGeracao").Value & " - " & VB6.Format6(Rst.Fields("NroFilial").Value, "000#", 0, 0), -1)
			' The entry is selected before CmdBusca_Click runs, so that selection already exists
			' when the handler is called.
			lstLista.Selected(0) = True
			CmdBusca_Click()
		End If
	End Sub
	Private Sub sCarregaLista()
		
		On Error GoTo TrataErro
		Dim Rst As ADODB.Recordset
		Dim osql As String
		Dim iLin As Short
		Dim Data1 As String
		Dim Imm, Idd, Iano As Short
		Dim Inicio As Object
		Dim DataFim As Object
		' The tab, the export button and iExclGeracao are reset before the competence is checked,
		' so they are reset even when the input is rejected.
		SSTab1.Tab = 0
		cmdExportacao.Enabled = False
		iExclGeracao = False
		' verifica se a competencia foi preenchida e é valida
		If VB6.Len6(txeCompet.ClipText) <> 6 Then
		Else
			' With a six-character ClipText, the first four plus the last two characters give back
			' the whole text, e.g. 202403; an entry of any other length skips all work and only
			' the cleanup at Saida runs.
			Data1 = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)
			If oLib.CR_fValidaCompetencia(Data1) <> CRLib80.crEnumValCompetencia.crValCompetenciaOK Then
				'Competencia invalida
				X = oErr.CR_Msg(535, 16, "Crítica")
				' An invalid competence shows message 535 and returns focus to the field without
				' querying.
				txeCompet.SetFocus()
			Else
				Iano = CShort(VB.Left(txeCompet.ClipText, 4))
				Imm = CShort(VB.Right(txeCompet.ClipText, 2))
				
				' For 202403: Iano is 2024 and Imm is 3, so Inicio is 01/03/2024; CR_fUltimoDiaMes
				' gives Idd 31, so DataFim is 31/03/2024.
				Inicio = VB6.Format6("01/" & VB6.Format6(Imm, "0#", 0, 0) & "/" & CStr(Iano), "dd/mm/yyyy", 0, 0)
				Idd = oLib.CR_fUltimoDiaMes(Imm, Iano)
				DataFim = VB6.Format6(CStr(Idd) & "/" & VB6.Format6(Imm, "0#", 0, 0) & "/" & CStr(Iano), "dd/mm/yyyy", 0, 0)
				
				sMontaGrid()
				lstLista.Clear()
				
				osql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
				osql = osql & " FROM ESO_REINTEGRACAO"
				osql = osql & " WHERE CodEmpresa = '" & HSIS.CodEmpresa & "'"
				osql = osql & " AND Evento = 'S-2298'"
				' Both bounds are inclusive, and both go through CR_FormatData with the
				' connection's BDClasse so the date literal suits that database.
				osql = osql & " AND dtEfeito  <= " & oLib.CR_FormatData(CStr(DataFim), HSIS.BDClasse)
				osql = osql & " AND dtEfeito  >= " & oLib.CR_FormatData(CStr(Inicio), HSIS.BDClasse)
				osql = osql & " AND tpAmb = " & gTipoAmbAtualeSocial
				' The newest-first order is what lets the loop below stop early.
				osql = osql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
				Rst = HSIS.BDConexao.Execute(osql, , 0)
				If Not Rst.EOF Then
					iLin = 0
					Do While Not Rst.EOF
						' Each row is added before the date test, so the list holds every
						' generation from Inicio onward plus the first one generated earlier;
						' DateDiff6 is positive only when DataGeracao falls before Inicio, e.g.
						' 29/02/2024 against 01/03/2024 gives 1.
						lstLista.AddItem(Rst.Fields("DataGeracao").Value & " - " & Rst.Fields("HoraGeracao").Value & " - " & VB6.Format6(Rst.Fields("NroFilial").Value, "000#", 0, 0), -1)
						'verifica se a Data Geracao é anterior ao primeiro dia do mês
						If VBLibrary.VB6VariantMethods.DateDiff6("d", Rst.Fields("DataGeracao").Value, Inicio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
							'conteudo daquela data deve ser considerado
							Exit Do
						End If
						Rst.MoveNext()
						iLin = iLin + 1
					Loop
				End If
				
			End If
		End If
		
		
Saida: 
		' Saida is the common exit for normal flow and errors: it restores the cursor and closes
		' the recordset only if one was assigned and is still open.
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		If Not Rst Is Nothing Then
			If Rst.State = ADODB.ObjectStateEnum.adStateOpen Then Rst.Close()
			Rst = Nothing
		End If
		Exit Sub
		
TrataErro: 
		' Errors are reported under the name CarregaLista, then Resume Saida clears the error and
		' continues at the cleanup.
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)
		Resume Saida
		Resume
		
	End Sub
	'UPGRADE_NOTE: O argumento pList foi atualizado para ser passado por referência. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="FAE78A8D-8978-4FD4-8208-5B7324A8F795"'
	Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByRef pSel As Boolean)
		Dim i As Short
		' The list is hidden while every item is set, so it is redrawn once instead of once per
		' item.
		pList.Visible = False
		For i = 0 To pList.ListCount - 1 Step 1
			pList.Selected(i) = pSel
		Next 
		pList.Visible = True
		' ListIndex is set to the first item only when one exists, since index 0 is out of range
		' on an empty list.
		If pList.ListCount > 0 Then
			pList.ListIndex = 0
		End If
	End Sub
	Public Sub sAlinhaCamposDetalhe()
		' Columns 0 to 35 are centred except 5, 11, 12, 20, 22, 28 and 35, which are left-aligned;
		' the grid must already have at least 36 columns when this runs.
		GridHeader.set_ColAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(4, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(5, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
		GridHeader.set_ColAlignment(6, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(7, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(8, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(9, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(10, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(11, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
		GridHeader.set_ColAlignment(12, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
		GridHeader.set_ColAlignment(13, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(14, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(15, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(16, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(17, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(18, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(19, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(20, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
		GridHeader.set_ColAlignment(21, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(22, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
		GridHeader.set_ColAlignment(23, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(24, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(25, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(26, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(27, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(28, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
		GridHeader.set_ColAlignment(29, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(30, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(31, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(32, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(33, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(34, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		GridHeader.set_ColAlignment(35, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
	End Sub
#End Region 
End Class
