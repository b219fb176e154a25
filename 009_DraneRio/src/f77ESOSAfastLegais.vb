' Works the eSocial leave-event screen, with work accidents (S-2210, table ESO_ACID_TRABALHO) and
' temporary leaves (S-2230, table ESO_AFAST_TEMPORARIO). A caller sets CR_IdEvento and
' CR_TipoEvento before activation; when an id was given, Activate loads that one stored generation
' into lstLista. Otherwise sCarregaLista takes a yyyymm competence, turns it into the month's
' first and last day, and lists the distinct generation stamps (date, time, branch) for the
' company, event and current environment, newest first. sMarcaDesmarcaTodos sets the selection of
' every item in a checked list.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class f77ESOSAfastLegais
	Inherits VBLibrary.VB6Form
	'===============================================================================
	' Fonte......: f77ESOSAfastLegais
	' Objetivo...: Geração dos eventos de Afastamentos Legais
	' Data.......: 24/01/2013
	'===============================================================================

	Private oResumo As CRResMgr80.CRGerenciadorResumos
	''' <summary>
	''' Event kind set through CR_TipoEvento: 1 picks the accident table and option 0, 2 picks the
	''' temporary-leave table and option 1.
	''' </summary>
	Private mNroEvento As Integer

	Private vtESTipoCategoria() As TD_ESTipoCategoria
	Private vtESTipoVinculo() As TD_ESTipoVinculo
	Private iFilialResp As Short
	Private dtIniValidade As Object
	Private iTipoMatricula As Short

	Public WriteOnly Property CR_IdEvento() As String
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property
	Public WriteOnly Property CR_TipoEvento() As Integer
		Set(ByVal Value As Integer)
			mNroEvento = Value
		End Set
	End Property
	Private Sub Form_Activate() Handles Me.Activate
		' An empty id leaves the list untouched, so the form only preloads when opened for one
		' known event.
		If midEvento <> "" Then
			Call sCarregaTelaId()
		End If
	End Sub


	Private Sub sCarregaTelaId()
		Dim lsSql As String = ""
		Dim RdoES As ADODB.Recordset
		If mNroEvento = 1 Then
			opTipoEvento(0).Value = True
		End If
		If mNroEvento = 2 Then
			opTipoEvento(1).Value = True
		End If

		lsSql = ""
		lsSql = lsSql & " SELECT *"
		If mNroEvento = 1 Then
			lsSql = lsSql & " FROM ESO_ACID_TRABALHO"
		End If
		If mNroEvento = 2 Then
			lsSql = lsSql & " FROM ESO_AFAST_TEMPORARIO"
		End If
		' Apostrophes in the id are doubled, so the value stays a literal inside the quoted SQL.
		lsSql = lsSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
		RdoES = HSIS.BDConexao.Execute(lsSql, , 0)
		' Only the first matching row is shown and selected. The entry reads "date - time -
		' branch", with the branch padded by "000#", so 7 becomes "0007".
		If Not RdoES.EOF Then
			lstLista.Clear()
			lstLista.AddItem(RdoES.Fields("DataGeracao").Value & " - " & RdoES.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(RdoES.Fields("NroFilial").Value, "000#", 0, 0))
			lstLista.Selected(0) = True
		End If
		RdoES.Close()
	End Sub

	Private Sub sCarregaLista()
		On Error GoTo L1

		Dim RdoES As ADODB.Recordset
		Dim lsSql As String = ""
		Dim I As Short
		Dim lsCompet As String = ""
		Dim liDia, liMes, liAno As Short
		Dim ldDtInicial As Object = Nothing
		Dim ldDtFinal As Object = Nothing

		SSTab1.Tab = 0

		cmdParteAtingida.Enabled = False
		cmdAgenteCausador.Enabled = False
		cmdExportacao.Enabled = False

		iExclGeracao = False

		' ClipText drops the mask literals, so it must hold exactly six digits as yyyymm, e.g.
		' "201305"; anything else exits silently.
		If VBLibrary.VB6Methods.Len6(txeCompet.ClipText) <> 6 Then
			GoTo L0
		End If
		lsCompet = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)
		If oLib.CR_fValidaCompetencia(lsCompet) <> CRLib80.crEnumValCompetencia.crValCompetOK Then
			X = oErr.CR_Msg(535, 16, "Crítica")
			txeCompet.SetFocus()
			GoTo L0
		End If
		liAno = CShort(Strings.Left(txeCompet.ClipText, 4))
		liMes = CShort(Strings.Right(txeCompet.ClipText, 2))
		' For 201305 this gives "01/05/2013", and CR_fUltimoDiaMes supplies 31, giving
		' "31/05/2013".
		ldDtInicial = VBLibrary.VB6Methods.Format6("01" & "/" & VBLibrary.VB6Methods.Format6(liMes, "0#", 0, 0) & "/" & CStr(liAno), "dd/mm/yyyy", 0, 0)
		liDia = oLib.CR_fUltimoDiaMes(liMes, liAno)
		ldDtFinal = VBLibrary.VB6Methods.Format6(liDia & "/" & VBLibrary.VB6Methods.Format6(liMes, "0#", 0, 0) & "/" & CStr(liAno), "dd/mm/yyyy", 0, 0)

		lstLista.Clear()

		lsSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
		If mTipoEvento = 1 Then
			lsSql = lsSql & " FROM ESO_ACID_TRABALHO"
		ElseIf mTipoEvento = 2 Then
			lsSql = lsSql & " FROM ESO_AFAST_TEMPORARIO"
		End If
		lsSql = lsSql & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
		If mTipoEvento = 1 Then
			lsSql = lsSql & " AND Evento = 'S-2210'"
			' Both bounds are inclusive, so occurrences on the first and last day of the month are
			' counted.
			lsSql = lsSql & " AND DtOcorrencia  <= " & oLib.CR_FormatData(CStr(ldDtFinal), HSIS.BDClasse)
			lsSql = lsSql & " AND DtOcorrencia  >= " & oLib.CR_FormatData(CStr(ldDtInicial), HSIS.BDClasse)
		ElseIf mTipoEvento = 2 Then
			lsSql = lsSql & " AND Evento = 'S-2230'"
			lsSql = lsSql & " AND DtOcorrencia  <= " & oLib.CR_FormatData(CStr(ldDtFinal), HSIS.BDClasse)
			lsSql = lsSql & " AND DtOcorrencia  >= " & oLib.CR_FormatData(CStr(ldDtInicial), HSIS.BDClasse)
		End If
		' Rows are limited to the eSocial environment currently in use.
		lsSql = lsSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
		lsSql = lsSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

		RdoES = HSIS.BDConexao.Execute(lsSql, , 0)
		If Not RdoES.EOF Then
			I = 0
			While Not RdoES.EOF
				lstLista.AddItem(RdoES.Fields("DataGeracao").Value & " - " & RdoES.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(RdoES.Fields("NroFilial").Value, "000#", 0, 0))
				' A positive DateDiff means the generation date falls before the month start. That
				' row is still added, and the loop then stops, because the descending order makes
				' every later row older.
				If VBLibrary.VB6VariantMethods.DateDiff6("d", RdoES.Fields("DataGeracao").Value, ldDtInicial, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
					Exit While
				End If
				RdoES.MoveNext()
				I = I + 1
			End While
		End If
		RdoES.Close()

L0:
		' Both the normal path and the error path end here, so the pointer is always reset.
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
L1:
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)
		Resume L0
	End Sub


	Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByRef pSel As Boolean)
		Dim N As Short

		' The list is hidden while every item changes and is shown again afterwards.
		pList.Visible = False
		For N = 0 To pList.ListCount - 1
			pList.Selected(N) = pSel
		Next
		pList.Visible = True
		' An empty list keeps its ListIndex, because index 0 would not exist.
		If pList.ListCount > 0 Then
			pList.ListIndex = 0
		End If
	End Sub

End Class
