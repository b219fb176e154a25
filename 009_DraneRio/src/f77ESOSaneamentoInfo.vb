' Fills the form's checked list boxes with filter choices read from the database and reacts to the
' type check boxes. sCarregaDados picks its query by list index: 0 for active branches of the
' current company, 1 for active lotações, and 2 for person types flagged for eSocial.
' chkTipo_Click depends on list 2 already being loaded, because it reads that list's item count
' before enabling the filter frame.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOSaneamentoInfo
	Inherits VBLibrary.VB6Form
	Private X As Short
	Private iFilialResp As Short
	Private vrCodGrupoES As Short
	Dim Report1 As CRRelMgr80.CRGerenciadorRelatorios
	Dim oResumo As CRResMgr80.CRGerenciadorResumos
	Dim oRub As o76Rubricas
	Private components As System.ComponentModel.IContainer
	Public chkTipo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckBox)
	Public cmdPLst As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public optSelecao As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
	''' <summary>
	''' Returns the row count of pNomeTabela, with pFiltro appended as WHERE text when not empty;
	''' for example ("FILIAL", "filNroFilial = 1") runs SELECT COUNT(*) AS totalReg FROM FILIAL
	''' WHERE filNroFilial = 1. It yields 0 when no row comes back.
	''' </summary>
	Private Function fContaReg(ByVal pNomeTabela As String, Optional ByVal pFiltro As String = "") As Integer
		'REGISTRA QUANTO REGISTROS FORAM GRAVADOS NO BANCO
		Dim ssql1 As String
		Dim rs1 As ADODB.Recordset
		Dim iTotalReg As Integer
		ssql1 = ""
		iTotalReg = 0
		ssql1 = ""
		ssql1 = ssql1 & " SELECT COUNT(*) AS totalReg FROM " & pNomeTabela
		If pFiltro <> "" Then
			ssql1 = ssql1 & " WHERE " & pFiltro
		End If
		rs1 = CR77LibLogin.HSIS.BDConexao.Execute(ssql1)
		If Not rs1.EOF Then
			iTotalReg = rs1.Fields("totalReg").Value
		End If
		rs1.Close()
		rs1 = Nothing
		fContaReg = iTotalReg
	End Function
	Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByRef pSel As Boolean)
		Dim l As Short
		' Hiding the list during the loop stops it repainting once per item; afterwards the first
		' item, if any, becomes current.
		pList.Visible = False
		For l = 0 To pList.ListCount - 1
			pList.set_Selected(l, pSel)
		Next l
		pList.Visible = True
		If pList.ListCount > 0 Then
			pList.ListIndex = 0
		End If
	End Sub
	Private Sub sCarregaDados(ByRef pIndex As Short)
		Dim ListaDeRegistros As ADODB.Recordset
		Dim cmdFiltro As ADODB.Command
		Dim sFiltro As String
		On Error GoTo Trata_Erro
		sFiltro = ""
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		' An index other than 0, 1 or 2 leaves the list untouched and the recordset Nothing, which
		' the cleanup allows for.
		Select Case pIndex
			Case 0
				sFiltro = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
				sFiltro = sFiltro & " FROM " & "FILIAL"
				sFiltro = sFiltro & " WHERE "
				sFiltro = sFiltro & "filCodEmpresa = ?"
				sFiltro = sFiltro & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
				sFiltro = sFiltro & " ORDER BY "
				sFiltro = sFiltro & "filCodEmpresa ASC, filNroFilial ASC"
				cmdFiltro = New ADODB.Command
				cmdFiltro.ActiveConnection = CR77LibLogin.HSIS.BDConexao
				cmdFiltro.CommandText = sFiltro
				' Appending an empty string turns a Nothing company code into empty text before it
				' is bound as the parameter.
				cmdFiltro.Parameters.Append(cmdFiltro.CreateParameter("pCodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, CR77LibLogin.HSIS.CodEmpresa & ""))
				ListaDeRegistros = cmdFiltro.Execute()
				lstDados(pIndex).Clear()
				Do While Not ListaDeRegistros.EOF
					lstDados(pIndex).AddItem(CR77Lib.oLib.CR_fAjustaDireita(ListaDeRegistros.Fields("filNroFilial").Value, 4, "0") & " - " & ListaDeRegistros.Fields("filNomeFilial").Value)
					' ItemData keeps the branch number as an integer, so it can be read back
					' without parsing the display text.
					lstDados(pIndex).set_ItemData(lstDados(pIndex).NewIndex, CInt(ListaDeRegistros.Fields("filNroFilial").Value))
					ListaDeRegistros.MoveNext()
				Loop 
			Case 1
				sFiltro = "SELECT lotCodLotacao, lotDenominacao"
				sFiltro = sFiltro & " FROM " & "LOTACAO"
				sFiltro = sFiltro & " WHERE "
				sFiltro = sFiltro & "lotCodEmpresa = ?"
				sFiltro = sFiltro & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
				sFiltro = sFiltro & " ORDER BY "
				sFiltro = sFiltro & "lotCodEmpresa ASC, lotCodLotacao ASC"
				cmdFiltro = New ADODB.Command
				cmdFiltro.ActiveConnection = CR77LibLogin.HSIS.BDConexao
				cmdFiltro.CommandText = sFiltro
				cmdFiltro.Parameters.Append(cmdFiltro.CreateParameter("pEmpLotac", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, CR77Lib.P_EmpLotac & ""))
				ListaDeRegistros = cmdFiltro.Execute()
				lstDados(pIndex).Clear()
				Do While Not ListaDeRegistros.EOF
					' Pads or cuts the code to 17 characters so the names line up; code "A12"
					' becomes "A12" followed by 14 spaces.
					lstDados(pIndex).AddItem(Microsoft.VisualBasic.Left(ListaDeRegistros.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & ListaDeRegistros.Fields("lotDenominacao").Value)
					ListaDeRegistros.MoveNext()
				Loop 
			Case 2
				sFiltro = "SELECT tppCodTipoPessoa, tppDenominacao"
				sFiltro = sFiltro & " FROM " & "TIPO_PESSOA"
				sFiltro = sFiltro & " WHERE "
				sFiltro = sFiltro & " tppESParticipaESocial = 1"
				sFiltro = sFiltro & " ORDER BY "
				sFiltro = sFiltro & "tppCodTipoPessoa ASC"
				ListaDeRegistros = CR77LibLogin.HSIS.BDConexao.Execute(sFiltro)
				lstDados(pIndex).Clear()
				Do While Not ListaDeRegistros.EOF
					lstDados(pIndex).AddItem(ListaDeRegistros.Fields("tppCodTipoPessoa").Value & " - " & ListaDeRegistros.Fields("tppDenominacao").Value)
					ListaDeRegistros.MoveNext()
				Loop 
		End Select
' Both normal completion and handled errors pass through here, so an opened recordset is closed
' and the pointer restored.
Trata_Fim: 
		If Not ListaDeRegistros Is Nothing Then
			ListaDeRegistros.Close()
		End If
		ListaDeRegistros = Nothing
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
Trata_Erro: 
		Dim vResp As Short
		vResp = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sub: sCarregaDados")
		' When the handler returns 5, execution continues after the failing statement; any other
		' answer goes to cleanup.
		If vResp = 5 Then
			Resume Next
		End If
		Resume Trata_Fim
	End Sub
	Private Sub chkTipo_Click(ByRef Index As Short)
		'Tipos de Pessoa
		Dim i As Integer
		txDenomGrupoES.Text = ""
		If chkTipo(7).Value = 1 Then
			frmFiltros.Enabled = True
			' The empty loop only counts: after it i equals ListCount, so with 3 items i ends at 3
			' and with none it stays 0.
			For i = 0 To lstDados(2).ListCount - 1
			Next i
			If i = 0 Then
				VBLibrary.VB6Methods.MsgBox6("Nenhum Tipo de Pessoa participa do eSocial... Verifique o cadastro de Tipo de Pessoa.", MsgBoxStyle.Information, "Previdência Social e FGTS")
				' The early exit also skips the group-control update below.
				chkTipo(7).Value = System.Windows.Forms.CheckState.Unchecked
				Exit Sub
			End If
		Else
			frmFiltros.Enabled = False
		End If
		' Check box 0 alone decides whether the group label, text box and pick-list button are
		' shown.
		If chkTipo(0).Value = 1 Then
			lblgrupo.Visible = True
			txDenomGrupoES.Visible = True
			cmdPLst(1).Visible = True
		Else
			lblgrupo.Visible = False
			txDenomGrupoES.Visible = False
			cmdPLst(1).Visible = False
		End If
	End Sub
End Class
