' Builds the company and branch lists for unified processing and looks up the CBO code of a
' person's job. fMontaProcUnif reads company parameter 30 to find the central company, collects
' every company that points to it into tbEmpUnif, then loads branch parameter 39 for those
' companies into the parallel arrays tbEmp, tbFil and tbFilUni. fGetCBOHistCargo reads the current
' dsetcgo row and dtMovim, and walks tbEmpUnif when unified processing is checked, so
' fMontaProcUnif must run first. fGetCBOCargo looks up a given job code directly. Each function
' passes errors to oErr.CR_TrataErros, whose answer picks retry (4), skip (5) or failure.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77Caged40
	Inherits VBLibrary.VB6Form
	
	'==========================================================================
	'DATA     : 30/11/2005
	'OBJETIVO : GERAR CAGED - LAYOUT MTE
	'HELP MTE : 0716200401
	'=========================================================================*/
	'-- Objetos clássicos do Caged (Mte) - Criados através de Vbxml - 23/11/2005
	Dim oCagApoio As oCagedApoio
	Dim oCagTrab As oCagedTrab
	Dim oCagOcor As oCagedOcor
	Dim oCagEsp As oCagedEsp
	
	Dim dsetmte As ADODB.Recordset
	Dim dsetfil As ADODB.Recordset
	Dim dsetvr As ADODB.Recordset
	''' <summary>
	''' The CBO lookups read the current row of this recordset (cgtCodPessoa, pffCodCargo,
	''' pesMatrExterna), so it must be open and positioned before they are called, including when
	''' their error handlers run.
	''' </summary>
	Dim dsetcgo As ADODB.Recordset
	
	Dim iTpOper As Short
	''' <summary>
	''' Upper bound for salary history dates in fGetCBOHistCargo. The bound is exclusive and is
	''' formatted for the database through oLib.CR_FormatData.
	''' </summary>
	Dim dtMovim As String
	Dim llCompetencia As Integer
	Dim filial_ant As Short
	Dim vtTpPess() As String
	Dim vrFaseProc As Short
	Dim compet_ant As Integer
	Dim DtInicio As String
	Dim dtFim As String
	Dim dd As Short
	Dim mm As Short
	Dim aa As Short
	Dim rubRemCaged As Short
	Dim vlrRemCaged As Double
	Dim ramalTelef As String
	Dim vrNrSeq As Integer
	Dim RsFun As Short
	Dim ArqCAGED As Short
	Dim lgOcorr As Short
	Dim contOcr As Integer
	Dim codPessoaAnt As Integer
	
	Private RegA As TD_Caged40_A
	Private RegB As TD_Caged40_B
	Private RegC As TD_Caged40_C
	Private vr_TpB_Tot As Integer
	Private vr_TpC_Tot As Integer
	
	Private vrTot1Dia As Integer
	Private vrTot1Empr As Integer
	Private vrTotReemp As Integer
	Private vrTotTraEn As Integer
	Private vrTotReInt As Integer
	Private vrTotPrzDet As Integer
	Private vrTotSemJu As Integer
	Private vrTotJusCa As Integer
	Private vrTotEspon As Integer
	Private vrTotApose As Integer
	Private vrTotMorte As Integer
	Private vrTotTraSa As Integer
	Private vrTotTerCo As Integer
	Private vrTotTermPrz As Integer
	Private vrTotUDia As Integer
	
	'=== Empresa Unificada =====
	Dim tbEmpUnif() As String
	''' <summary>
	''' tbEmp, tbFil and tbFilUni are parallel arrays filled from index 1 by fMontaProcUnif, one
	''' slot per branch: company, branch number and parameter 39 content. tbEmpUnif is filled the
	''' same way, and element 0 of each is unused.
	''' </summary>
	Dim tbEmp() As String
	Dim tbFil() As Short
	Dim tbFilUni() As Short
	Dim iFilUni As Short
	Dim iFilProc As Short
	Dim iIndEmp As Short
	Dim iNrEmpProc As Short
	Dim Report1 As CRRelMgr80.CRGerenciadorRelatorios
	
	Private components As System.ComponentModel.IContainer
	
	Public opTpProc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public cmdPLst As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public opAprRem As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	
	''' <summary>
	''' Returns 0 on success. Returns -1 after showing a message, or after the error handler gives
	''' up.
	''' </summary>
	Private Function fMontaProcUnif() As Short
		
		Dim Sql As String
		Dim RsParEmp As ADODB.Recordset
		Dim iCt As Short
		Dim iCt1 As Short
		Dim iCt2 As Short
		
		Dim sNomeEmp As String
		Dim sNomeFil As String
		
		On Error GoTo L_0469
		
		' The content of parameter 30 for the current company is the code of the unified company.
		' It is stored in sCodEmpUnif, which lives outside this function.
		Sql = "SELECT * FROM PARAMETRO_EMPRESA "
		Sql = Sql & " WHERE parEmpCodEmpresa = '" & VB.Replace(HSIS.CodEmpresa, "'", "''") & "'"
		Sql = Sql & " AND parEmpNroSequencial = 30"
		Sql = Sql & " ORDER BY parEmpCodEmpresa ASC"
		RsParEmp = HSIS.BDConexao.Execute(Sql)
		
		'verifica se tem empresa centralizadora (unificada)
		If Not RsParEmp.EOF Then
			' A missing row, a Null value or blank content all give the same message. A non-blank
			' code must also resolve to a company name.
			If Not IsNull6(RsParEmp.Fields("parEmpConteudoParam").Value) Then
				If VB.Trim(RsParEmp.Fields("parEmpConteudoParam").Value) <> "" Then
					sCodEmpUnif = VB.Trim(RsParEmp.Fields("parEmpConteudoParam").Value)
					sNomeEmp = oModObj.CR_fBuscaEmpNome(sCodEmpUnif)
					If VB.Trim(sNomeEmp) = "" Then
						MsgBox6("Empresa indicada pelo Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")
						fMontaProcUnif = -1
						GoTo TrataErro
					End If
				Else
					MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")
					fMontaProcUnif = -1
					GoTo TrataErro
				End If
			Else
				MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")
				fMontaProcUnif = -1
				GoTo TrataErro
			End If
		Else
			MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")
			fMontaProcUnif = -1
			GoTo TrataErro
		End If
		
		' Finds every company whose parameter 30 names the same unified code, so the current
		' company is included.
		Sql = "SELECT * FROM PARAMETRO_EMPRESA WHERE parEmpNroSequencial = 30"
		RsParEmp.Close()
		RsParEmp = Nothing
		Sql = Sql & " AND parEmpConteudoParam='" & VB.Replace(sCodEmpUnif, "'", "''") & "'"
		
		RsParEmp = HSIS.BDConexao.Execute(Sql)
		
		iCt = 0
		
		' ReDim Preserve grows the array by one per row. For example, three rows fill indexes 1 to
		' 3.
		Do While Not RsParEmp.EOF
			iCt = iCt + 1
			'-- Empresas
			ReDim Preserve tbEmpUnif(iCt)
			tbEmpUnif(iCt) = RsParEmp.Fields("parEmpCodEmpresa").Value
			RsParEmp.MoveNext()
		Loop 
		
		If iCt = 0 Then
			MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")
			fMontaProcUnif = -1
			GoTo TrataErro
		End If
		
		Sql = "SELECT * FROM PARAMETRO_FILIAL WHERE"
		
		'-------------------------------------------------
		'NÃO REMOVER !!! A linha faz parte do tratamento
		'que manipula o Recordset pstRecord
		'No arquivo cgSQL.cls
		'-------------------------------------------------
		
		For iCt1 = 1 To UBound6(tbEmpUnif, 1)
			' With companies A and B this builds "(parFilCodEmpresa = 'A' OR parFilCodEmpresa =
			' 'B')", with single quotes doubled inside each value.
			If iCt1 = 1 Then
				Sql = Sql & " (parFilCodEmpresa = '" & VB.Replace(tbEmpUnif(iCt1), "'", "''") & "'"
			Else
				Sql = Sql & " OR parFilCodEmpresa = '" & VB.Replace(tbEmpUnif(iCt1), "'", "''") & "'"
			End If
		Next 
		Sql = Sql & ")"
		Sql = Sql & " AND parFilNroSequencial = 39"
		Sql = Sql & " ORDER BY parFilCodEmpresa, parFilNroFilial"
		RsParEmp.Close()
		RsParEmp = Nothing
		RsParEmp = HSIS.BDConexao.Execute(Sql)
		
		If Not RsParEmp.EOF Then
			iCt = 0
			' Each branch needs non-blank parameter 39 content and an existing name. The first
			' failure aborts the whole build and leaves the arrays partly filled.
			Do While Not RsParEmp.EOF
				If Not IsNull6(RsParEmp.Fields("parFilConteudoParam").Value) Then
					If VB.Trim(RsParEmp.Fields("parFilConteudoParam").Value) <> "" Then
						' The company is set before the name lookup so the branch is resolved
						' within this row's company. oModObj is left pointing at the last company
						' read.
						oModObj.CR_CodEmpresa = RsParEmp.Fields("parFilCodEmpresa").Value
						sNomeFil = oModObj.CR_fGetNomeFilial(RsParEmp.Fields("parFilNroFilial").Value)
						If VB.Trim(sNomeFil) = "" Then
							MsgBox6("Filial indicada pelo Parâmentro de Filial 39 inexistente!", MsgBoxStyle.Critical, "Crítica (" & "'" & RsParEmp.Fields("parFilCodEmpresa").Value & "'" & "-" & RsParEmp.Fields("parFilNroFilial").Value & ")")
							fMontaProcUnif = -1
							GoTo TrataErro
						Else
							iCt = iCt + 1
							ReDim Preserve tbEmp(iCt)
							ReDim Preserve tbFil(iCt)
							ReDim Preserve tbFilUni(iCt)
							tbEmp(iCt) = RsParEmp.Fields("parFilCodEmpresa").Value
							tbFil(iCt) = RsParEmp.Fields("parFilNroFilial").Value
							' tbFilUni holds Short values, so with Option Strict Off the parameter
							' content is converted to a number. Content that cannot be converted
							' raises an error that goes to the handler.
							tbFilUni(iCt) = RsParEmp.Fields("parFilConteudoParam").Value
						End If
					Else
						MsgBox6("Parâmentro de Filial 39 inexistente!", MsgBoxStyle.Critical, "Crítica (" & "'" & RsParEmp.Fields("parFilCodEmpresa").Value & "'" & "-" & RsParEmp.Fields("parFilNroFilial").Value & ")")
						fMontaProcUnif = -1
						GoTo TrataErro
					End If
				Else
					MsgBox6("Parâmentro de Filial 39 inexistente!", MsgBoxStyle.Critical, "Crítica (" & "'" & RsParEmp.Fields("parFilCodEmpresa").Value & "'" & "-" & RsParEmp.Fields("parFilNroFilial").Value & ")")
					fMontaProcUnif = -1
					GoTo TrataErro
				End If
				RsParEmp.MoveNext()
			Loop 
		Else
			MsgBox6("Parâmentro de Filial 39 inexistente!", MsgBoxStyle.Critical, "Crítica")
			fMontaProcUnif = -1
			GoTo TrataErro
		End If
		fMontaProcUnif = 0
		
' Shared exit for success and failure, where the recordset is closed and released.
TrataErro: 
		If Not RsParEmp Is Nothing Then
			RsParEmp.Close()
		End If
		RsParEmp = Nothing
		Sql = ""
		Exit Function
		
L_0469: 
		' A result of 4 retries the failing line and 5 continues after it. Any other result marks
		' failure and goes through cleanup.
		Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "MontaProcUnificado")
			Case 4
				Resume 
				
			Case 5
				Resume Next
				
		End Select
		fMontaProcUnif = -1
		Resume TrataErro
	End Function
	
	
	''' <summary>
	''' Returns the CBO code of the person's job before dtMovim, or "" when no job or no cargo row
	''' is found.
	''' </summary>
	Public Function fGetCBOHistCargo() As String
		
		Dim ical As Short
		Dim rs As ADODB.Recordset
		Dim juCodCargo As String
		Dim juCodEmpresa As String
		
		On Error GoTo L_0551
		
		' The search starts with sCodEmp. ical remembers how far the search has moved through
		' tbEmpUnif across jumps back to L_0120.
		juCodEmpresa = sCodEmp
		
		ical = 0
		
L_0120: 
		Do 
			' Sql is not declared locally here, so this writes a variable shared with other code.
			Sql = "SELECT * FROM RGL_HISTORICO_SALARIAL WHERE CodPessoa=" & dsetcgo.Fields("cgtCodPessoa").Value
			Sql = Sql & " AND CodEmpresa = '" & VB.Replace(juCodEmpresa, "'", "''") & "'"
			' Only rows dated strictly before dtMovim count, newest first, and only the first row
			' is used. A Null job code becomes 0.
			Sql = Sql & " AND DataAlteracao < " & oLib.CR_FormatData(dtMovim, HSIS.BDClasse)
			Sql = Sql & " ORDER BY DataAlteracao DESC"
			
			rs = HSIS.BDConexao.Execute(Sql)
			
			If Not rs.EOF Then
				juCodCargo = IIf(IsNull6(rs.Fields("CodCargo").Value), 0, rs.Fields("CodCargo").Value)
				juCodEmpresa = "" & rs.Fields("CodEmpresa").Value
			Else
				' Without unified processing, no history falls back to the job stored on the
				' dsetcgo row.
				If chkProcUnif.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
					juCodCargo = IIf(IsNull6(dsetcgo.fields("pffCodCargo").Value), 0, dsetcgo.fields("pffCodCargo").Value)
					juCodEmpresa = sCodEmp
					Exit Do 
				Else
					' Each pass takes the next company and jumps back to repeat the query. With
					' three entries and no history anywhere, it queries sCodEmp, then entries 1, 2
					' and 3, and then ical + 1 exceeds the bound and the fallback runs.
					For ical = ical + 1 To UBound6(tbEmpUnif, 1)
						juCodEmpresa = tbEmpUnif(ical)
						GoTo L_0120
					Next 
					juCodCargo = IIf(IsNull6(dsetcgo.fields("pffCodCargo").Value), 0, dsetcgo.fields("pffCodCargo").Value)
					juCodEmpresa = sCodEmp
					Exit Do 
				End If
			End If
		Loop Until True
		
		' A job code of "0" (from a Null value or the fallback) or "" skips the cargo query and
		' returns "".
		If juCodCargo = "0" Or juCodCargo = "" Then
			fGetCBOHistCargo = ""
			GoTo L_0480
		End If
		
		Sql = "SELECT * FROM CES_CARGO WHERE CodCargo = '" & VB.Replace(juCodCargo, "'", "''") & "'"
		' When P_EmpCargo is "000", jobs are looked up under that shared company code. Otherwise
		' the company of the history row is used.
		If P_EmpCargo = "000" Then
			Sql = Sql & " AND CodEmpresa = '" & P_EmpCargo & "'"
		Else
			Sql = Sql & " AND CodEmpresa = '" & VB.Replace(juCodEmpresa, "'", "''") & "'"
		End If
		rs = HSIS.BDConexao.Execute(Sql)
		
		If Not rs.EOF Then
			fGetCBOHistCargo = "" & rs.Fields("CodCBO").Value
		Else
			fGetCBOHistCargo = ""
		End If
		
L_0480: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Sql = ""
		Exit Function
		
L_0551: 
		' The error text includes the person's matricula and the SQL being run, which helps locate
		' the failing record.
		Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-Busca CboHist Matr.: " & dsetcgo.Fields("pesMatrExterna").Value & " Sql: " & Sql)
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fGetCBOHistCargo = ""
		Resume L_0480
		
	End Function
	
	''' <summary>
	''' Same company rule as fGetCBOHistCargo, but always with sCodEmp and no history search.
	''' Returns "" when no cargo row matches.
	''' </summary>
	Private Function fGetCBOCargo(ByVal pCodcargo As String) As String
		
		Dim rs5 As ADODB.Recordset
		Dim Sql As String
		
		On Error GoTo L_8080
		
		If P_EmpCargo = "000" Then
			Sql = "SELECT * FROM CES_CARGO WHERE CodEmpresa = '" & P_EmpCargo & "'"
		Else
			Sql = "SELECT * FROM CES_CARGO WHERE CodEmpresa = '" & VB.Replace(sCodEmp, "'", "''") & "'"
		End If
		Sql = Sql & " and CodCargo = '" & VB.Replace(pCodcargo, "'", "''") & "'"
		
		rs5 = HSIS.BDConexao.Execute(Sql)
		
		If rs5.EOF Then
			fGetCBOCargo = ""
		Else
			fGetCBOCargo = "" & rs5.fields.Item("CodCBO").Value
		End If
L_5947: 
		If Not rs5 Is Nothing Then
			rs5.Close()
		End If
		rs5 = Nothing
		Sql = ""
		Exit Function
		
L_8080: 
		' The handler reads dsetcgo, so an error here also depends on that recordset being
		' positioned.
		Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-CboCargo Matr.: " & dsetcgo.Fields("pesMatrExterna").Value & " Sql: " & Sql)
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fGetCBOCargo = ""
		Resume L_5947
		
	End Function
End Class
