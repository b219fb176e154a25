' Shows and looks up work-environment event records stored in ESO_S1060_TAB_AMB_TRABALHO. Setting
' CR_IdEvento makes the next Form_Activate load that event into lstLista through sCarregaTelaId.
' F4 on GridHeader either starts the toolbar Locate action or passes the grid to GridToXcell.
' sBuscaHistorico fills the H-prefixed fields with the latest exported, receipted snapshot of one
' environment and sets bHistAnterior to say whether that snapshot counts as history.
' sAlinhaCamposDetalhe sets the alignment of GridHeader columns 0 through 33.
Option Strict Off
Option Explicit On

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class f77ESOS1060AmbTrabalho
	Inherits VBLibrary.VB6Form
	
	Dim oResumo As CRResMgr80.CRGerenciadorResumos
	
	''' <summary>
	''' Set by sBuscaHistorico; True only when a matching exported record exists and the newest one
	''' has an Operacao other than "E" or "A".
	''' </summary>
	Dim bHistAnterior As Boolean
	
	''' <summary>
	''' Snapshot fields filled by sBuscaHistorico; the validity dates are Object so they can hold
	''' either a database value or "" when the column is null.
	''' </summary>
	Dim HdtIniValidade As Object
	Dim HdtFimValidade As Object
	Dim HtpInscAmbiente As Short
	Dim HLocalAmbiente As Short
	
	Dim iFilialResp As Short
	
	Dim vCodFatorRisco() As String
	Dim vCodGrupoRisco() As Short
	Dim vCodRisco() As Short
	Dim vDenominacaoRisco() As String
	Dim vDataEliminacaoRisco() As Object
	
	''' <summary>
	''' An empty value leaves the screen alone on activation, because Form_Activate loads only when
	''' midEvento is non-empty.
	''' </summary>
	Public WriteOnly Property CR_IdEvento() As String
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property
	
	Private Sub Form_Activate() Handles Me.Activate
		' Activate fires each time the form regains focus, so the list is rebuilt on every return
		' while an event id is set.
		If midEvento <> "" Then
			sCarregaTelaId()
		End If
	End Sub
	
	Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown
		With GridHeader
			' With an empty current cell, the cursor moves to row 1, column 0 and Locate is
			' triggered; otherwise the grid is handed to GridToXcell with the "S1060" tag.
			If KeyCode = Keys.F4 Then 'solicitou inclusão
				If Trim(.Text) = "" Then
					.Col = 0
					.Row = 1
					CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.cr_ToolBarLOCALIZAR)
				Else
					GridToXcell(GridHeader, "S1060")
				End If
			End If
			
		End With
	End Sub
	
	''' <summary>
	''' Uses only the first matching row. The list is cleared only when a row is found, so an
	''' unknown id keeps the previous entries.
	''' </summary>
	Private Sub sCarregaTelaId()
		
		Dim sql As String
		Dim rs As ADODB.Recordset
		
		sql = ""
		sql = sql & " SELECT *"
		sql = sql & " FROM ESO_S1060_TAB_AMB_TRABALHO"
		' Single quotes are doubled so the id stays inside the SQL string literal.
		sql = sql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
		
		rs = HSIS.BDConexao.Execute(sql)
		If Not (rs.EOF) Then
			lstLista.Clear()
			
			With oEsoS1060
				' Each entry reads "date - time - branch", with the branch padded by "000#"; for
				' example branch 7 gives "0007".
				lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & Format6(rs.Fields("NroFilial").Value, "000#"))
			End With
			
			lstLista.Selected(0) = True
		End If
		rs.Close()
		rs = Nothing
	End Sub
	
	''' <summary>
	''' Finds the newest exported, receipted record set for one company, branch and environment,
	''' then copies its fields into the H-prefixed fields. It also joins the risk-factor codes of
	''' that export into HlstFatorRisco.
	''' </summary>
	Private Sub sBuscaHistorico(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pCodAmbiente As String)
		
		Dim rs As ADODB.Recordset
		Dim sql As String
		
		On Error GoTo error_
		
		' Reset first, so an empty result, a rejected record or an error leaves blank snapshot
		' values rather than values from an earlier call.
		HdtIniValidade = ""
		HdtFimValidade = ""
		HtpInscAmbiente = 0
		HnrInscAmbiente = ""
		HLocalAmbiente = 0
		HDescrAmbiente = ""
		
		HlstFatorRisco = ""
		
		sql = "SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO"
		sql = sql & " WHERE CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
		sql = sql & " AND NroFilial = " & pNroFilial
		sql = sql & " AND CodAmbiente = '" & Replace(pCodAmbiente, "'", "''") & "'"
		
		sql = sql & " AND IdentAmbiente = '0'"
		sql = sql & " AND Exportado = 'S'"
		
		'Apenas exportações do ambiente selecionado
		sql = sql & " AND tpAmb = " & gTipoAmbAtualeSocial
		
		sql = sql & " AND nroRecibo Is not Null"
		
		' SQL Server is filtered only on a null receipt; other database classes also drop
		' empty-string receipts.
		If HSIS.BDClasse <> CRLib80AcessoBanco.crEnumBDClasse.crEnumSqlServer Then
			sql = sql & " AND nroRecibo <> '' "
		End If
		
		' Newest generation first, so the first row belongs to the latest export; codFatorRisco
		' orders the rows within one export.
		sql = sql & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nroRecibo DESC, codFatorRisco ASC"
		
		rs = HSIS.BDConexao.Execute(sql)
		If rs.EOF Then
			bHistAnterior = False
			GoTo LimpaRSHistorico
		End If
		
		' Only the newest record's operation is checked: if it is "E" or "A", no snapshot is
		' loaded even when older exports exist.
		If rs.Fields("Operacao").Value = "E" Or rs.Fields("Operacao").Value = "A" Then
			bHistAnterior = False
			GoTo LimpaRSHistorico
		End If
		bHistAnterior = True
		
		' Narrows to rows sharing the newest record's DataGeracao and HoraGeracao, which is the
		' batch of rows from that single export.
		sql = "SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO"
		sql = sql & " WHERE "
		sql = sql & " DataGeracao = " & CR77Lib.oLib.CR_FormatData(rs.Fields("DataGeracao").Value, HSIS.BDClasse)
		sql = sql & " AND HoraGeracao = '" & rs.Fields("HoraGeracao").Value & "'"
		sql = sql & " AND tpAmb = " & gTipoAmbAtualeSocial
		
		sql = sql & " AND CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
		sql = sql & " AND NroFilial = " & pNroFilial
		sql = sql & " AND CodAmbiente = '" & Replace(pCodAmbiente, "'", "''") & "'"
		
		sql = sql & " AND IdentAmbiente = '0'"
		sql = sql & " AND Exportado = 'S'"
		
		sql = sql & " AND nroRecibo Is not Null"
		
		If HSIS.BDClasse <> CRLib80AcessoBanco.crEnumBDClasse.crEnumSqlServer Then
			sql = sql & " AND nroRecibo <> '' "
		End If
		
		sql = sql & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nroRecibo DESC, codFatorRisco ASC"
		rs.Close()
		rs = HSIS.BDConexao.Execute(sql)
		
		' Null columns become "" or 0 so the snapshot fields never hold a database null.
		If IsNull6(rs.Fields("dtIniValidade").Value) Then
			HdtIniValidade = ""
		Else
			HdtIniValidade = rs.Fields("dtIniValidade").Value
		End If
		
		If IsNull6(rs.Fields("dtFimValidade").Value) Then
			HdtFimValidade = ""
		Else
			HdtFimValidade = rs.Fields("dtFimValidade").Value
		End If
		
		If IsNull6(rs.Fields("tpInscAmbiente").Value) Then
			HtpInscAmbiente = 0
		Else
			HtpInscAmbiente = rs.Fields("tpInscAmbiente").Value
		End If
		
		If IsNull6(rs.Fields("nrInscAmbiente").Value) Then
			HnrInscAmbiente = ""
		Else
			HnrInscAmbiente = rs.Fields("nrInscAmbiente").Value
		End If
		
		If IsNull6(rs.Fields("LocalAmbiente").Value) Then
			HLocalAmbiente = 0
		Else
			HLocalAmbiente = rs.Fields("LocalAmbiente").Value
		End If
		
		If IsNull6(rs.Fields("DescrAmbiente0").Value) Then
			HDescrAmbiente = ""
		Else
			' Only DescrAmbiente0 is tested for null; when it is present, parts 1 to 3 are
			' appended to it in order.
			HDescrAmbiente = rs.Fields("DescrAmbiente0").Value & "" & rs.Fields("DescrAmbiente1").Value & "" & rs.Fields("DescrAmbiente2").Value & "" & rs.Fields("DescrAmbiente3").Value
		End If
		
		' Codes from the same export are joined with "%"; rows with codes 01 and 05 give "01%05".
		HlstFatorRisco = rs.Fields("codFatorRisco").Value
		rs.MoveNext()
		Do While Not rs.EOF
			HlstFatorRisco = HlstFatorRisco & "%" & rs.Fields("codFatorRisco").Value
			rs.MoveNext()
		Loop 
		
' Shared exit for the normal, the early and the error paths, so the recordset is always released.
LimpaRSHistorico: 
		FechaRecordset(rs)
		rs = Nothing
		Exit Sub
		
error_: 
		' Retry re-runs the failing statement, Ignore continues after it, and any other answer
		' leaves through the cleanup label.
		Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "BuscaHistorico")
			Case CRErro80.crEnumErro.Cr_ReExecuta
				Resume 
			Case CRErro80.crEnumErro.Cr_Ignora
				Resume Next
		End Select
		Resume LimpaRSHistorico
	End Sub
	
	''' <summary>
	''' Columns 4, 22, 24 and 28 are left-aligned; every other column from 0 to 33 is centred.
	''' </summary>
	Public Sub sAlinhaCamposDetalhe()
		With GridHeader
			.set_ColAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(4, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
			.set_ColAlignment(5, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(6, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(7, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(8, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(9, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(10, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(11, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(12, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(13, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(14, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(15, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(16, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(17, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(18, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(19, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(20, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(21, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(22, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
			.set_ColAlignment(23, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(24, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
			.set_ColAlignment(25, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(26, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(27, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(28, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
			.set_ColAlignment(29, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(30, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(31, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(32, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(33, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		End With
	End Sub
End Class
