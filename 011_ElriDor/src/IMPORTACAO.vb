' Shared module state and database helpers for an import routine, all running SQL through
' HDIC.Cnx. Installation parameters set the module's company-code fields, and IMP_fChecaEmpresa
' checks codes against IMP_vParInst using the same sequence numbers that fLeParamInic handles. The
' other helpers look up referenced tables, check whether a key exists, fetch single values and
' copy a person's latest situation. Each routine shows a message box on error, then jumps to a
' shared exit label that closes any open recordset.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports CRLibCnx
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Partial Module IMPORTACAO
	Public sNomeArq As String = ""

	Public chkAtualiza As Short
	Public ArqLog As Short
	Public NroReg As Integer
	Public HouveramErros As Short
	Public P_InsCIPA As Short
	Public P_InsNumMatr As Short
	Public P_EmpLotac As String = ""
	Public P_EmpCCusto As String = ""
	Public P_EmpCargo As String = ""
	Public P_EmpTabSalar As String = ""
	Public P_EmpPrest As String = ""
	Public P_EmpPlnContbl As String = ""
	Public p_EmpRubrica As String = ""
	Public P_EmpTpFolha As String = ""
	Public P_EmpHorar As String = ""
	Public P_EmpBenef As String = ""
	Public P_EmpEquip As String = ""
	Public P_EmpExMed As String = ""
	Public P_EmpCurso As String = ""
	Public wBco As String = ""
	Public wCrg As String = ""
	Public wSin As String = ""
	Public wHor As String = ""
	Public wLot As String = ""
	Public wFil As String = ""
	Public wGrp As String = ""
	Public VetGeral() As String
	Public TabEst() As String
	Public CmpEst() As String
	Public wGeraChave As Short
	''' <summary>
	''' Key holder whose Campo and Valor arrays fVerificaChave pairs up, index by index, to build a
	''' WHERE clause.
	''' </summary>
	Public Chave As New TD_Chave(True)
	Public Reg() As TD_RegImport

	Public IMP_sCodEmp As String = ""
	Public IMP_vParInst() As String
	Public IMP_iInsMatr As Short
	Public IMP_iNroFilial As Short
	Public IMP_fGeraMatriculas As Boolean
	Public IMP_lMatrInicial As Integer
	Public IMP_fAssumeFilial As Boolean
	Public IMP_sTipoPessoa As String = ""
	Public IMP_sCodAgrupMatr As String = ""

	''' <summary>
	''' Copies the situation code with the latest sitDataInicio into MATRICULA_EXTERNA for the same
	''' person; if the person has no situation rows, nothing is updated.
	''' </summary>
	Public Function fAtualizaSituacao(ByRef pCodpessoa As Long)
		On Error GoTo Err_Handler
		Dim wRst As Recordset
		Dim wSQL As String

		wSQL = "SELECT sitCodSituacao FROM SITUACAO_PESSOA"
		wSQL = wSQL & " WHERE sitCodpessoa=" & pCodpessoa
		wSQL = wSQL & " ORDER BY sitDataInicio DESC "

		wRst = HDIC.Cnx.Execute(wSQL)

		' Only the first row is read, which the DESC ordering makes the newest; Val turns e.g.
		' "05" into 5, so '5' is stored.
		If Not wRst.EOF Then
			wSQL = "UPDATE MATRICULA_EXTERNA SET MTEULTSITUACAO='" & Val(wRst.Fields("sitCodSituacao").Value) & "'"
			wSQL = wSQL & " WHERE mteCodPessoa=" & pCodpessoa
			HDIC.Cnx.Execute(wSQL)
		End If

LeftErr:
		If Not wRst Is Nothing Then wRst.Close()
		wRst = Nothing
		Exit Function

Err_Handler:
		MsgBox6("(" & CStr(Err.Number) & ")-" & ErrorToString(), MsgBoxStyle.Critical, "Carrega Filiais")
		Resume LeftErr

	End Function

	''' <summary>
	''' Returns True once every row is read, or False on error. Flags 1–13 only ever set a field to
	''' "000", so a field whose flag isn't "1" keeps its earlier value, which starts as "".
	''' </summary>
	Public Function fLeParamInic() As Boolean
		On Error GoTo Err_Handler
		Dim TabParInst As Recordset
		Dim wSQL As String
		Dim ConteudoParam As Object

		wSQL = "SELECT * FROM PARAMETRO_INSTALACAO"
		ReDim CmpEst(0)
		TabParInst = HDIC.Cnx.Execute(wSQL)
		Do While TabParInst.EOF = False
			ConteudoParam = TabParInst.Fields("parInsNroSequencial").Value
			Select Case ConteudoParam
				Case 1
					If TabParInst.Fields("parInsConteudoParam").Value = "1" Then
						P_EmpLotac = "000"
					End If
				Case 2
					If TabParInst.Fields("parInsConteudoParam").Value = "1" Then
						P_EmpCCusto = "000"
					End If
				Case 3
					If TabParInst.Fields("parInsConteudoParam").Value = "1" Then
						P_EmpCargo = "000"
					End If
					' Runs after the flag check, so the salary-table code always follows whatever
					' the position code holds at this point.
					P_EmpTabSalar = P_EmpCargo
				Case 4
					If TabParInst.Fields("parInsConteudoParam").Value = "1" Then
						P_EmpCurso = "000"
					End If
				Case 5
					If TabParInst.Fields("parInsConteudoParam").Value = "1" Then
						P_EmpPrest = "000"
					End If
				Case 6
					If TabParInst.Fields("parInsConteudoParam").Value = "1" Then
						P_EmpPlnContbl = "000"
					End If
				Case 7
					If TabParInst.Fields("parInsConteudoParam").Value = "1" Then
						p_EmpRubrica = "000"
					End If
				Case 8
					If TabParInst.Fields("parInsConteudoParam").Value = "1" Then
						P_EmpTpFolha = "000"
					End If
				Case 9
					If TabParInst.Fields("parInsConteudoParam").Value = "1" Then
						P_EmpHorar = "000"
					End If
				Case 10
					If TabParInst.Fields("parInsConteudoParam").Value = "1" Then
						P_EmpBenef = "000"
					End If
				Case 11
					' The raw parameter text goes into a Short; non-numeric content raises an
					' error and makes the function return False.
					P_InsCIPA = TabParInst.Fields("parInsConteudoParam").Value
				Case 12
					If TabParInst.Fields("parInsConteudoParam").Value = "1" Then
						P_EmpEquip = "000"
					End If
				Case 13
					If TabParInst.Fields("parInsConteudoParam").Value = "1" Then
						P_EmpExMed = "000"
					End If
				Case 14
					P_InsNumMatr = TabParInst.Fields("parInsConteudoParam").Value
			End Select
			TabParInst.MoveNext()
		Loop
		fLeParamInic = True
LeftErr:
		If Not TabParInst Is Nothing Then TabParInst.Close()
		TabParInst = Nothing
		Exit Function

Err_Handler:
		MsgBox6("Erro nos Parâmetros de Inicialização!", MsgBoxStyle.Critical, "Inicialização")
		fLeParamInic = False
		Resume LeftErr
	End Function


	''' <summary>
	''' Builds VetGeral from index 1 (index 0 stays empty), one entry per table that pTab's columns
	''' reference with TABCLASSE=0: the table name padded to 30 characters, then "#code#" for each
	''' cadCodDetAssunto. For example, codes 1 and 2 give the padded name followed by "#1##2#".
	''' </summary>
	Public Function fCaracteristicas(ByVal pTab As String)
		Dim TabParInst As Recordset
		Dim wTab As Recordset
		Dim wSQL As String
		Dim Ind As Short
		On Error GoTo Err_Handler

		ReDim VetGeral(0)

		wSQL = "SELECT TAB1.TABNOME AS TABNOME FROM DCN_TABELA AS TAB, DCN_CAMPO,DCN_TABELA AS TAB1 "
		wSQL = wSQL & " WHERE TAB.TABNOME=DCN_CAMPO.CMPTABNOME "
		wSQL = wSQL & " AND DCN_CAMPO.CMPTABCHVESTRANG=TAB1.TABNOME"
		wSQL = wSQL & " AND TAB1.TABCLASSE=0"
		wSQL = wSQL & " AND TAB.TABNOME='" & Replace(pTab, "'", "''") & "'"


		TabParInst = HDIC.Cnx.Execute(wSQL)

		Ind = 0
		Do While TabParInst.EOF = False
			Ind = Ind + 1
			ReDim Preserve VetGeral(Ind)
			VetGeral(Ind) = Left(TabParInst.Fields("TabNome").Value & Space(30), 30)
			' Every referenced table must have a cadCodDetAssunto column, or the error handler
			' ends the whole load.
			wSQL = "SELECT cadCodDetAssunto FROM " & TabParInst.Fields("TabNome").Value
			wTab = HDIC.Cnx.Execute(wSQL)
			Do While wTab.EOF = False
				VetGeral(Ind) = VetGeral(Ind) & "#" & wTab.Fields("cadCodDetAssunto").Value & "#"
				wTab.MoveNext()
			Loop
			' The inner recordset is closed and cleared on each pass, so the exit cleanup closes
			' it only if an error stopped the loop partway.
			wTab.Close()
			wTab = Nothing
			TabParInst.MoveNext()
		Loop

LeftErr:
		If Not wTab Is Nothing Then wTab.Close()
		wTab = Nothing
		If Not TabParInst Is Nothing Then TabParInst.Close()
		TabParInst = Nothing
		Exit Function

Err_Handler:
		MsgBox6("Erro na Carga das Caracteristicas", MsgBoxStyle.Critical, "Inicialização")
		Resume LeftErr
	End Function

	''' <summary>
	''' Returns True when at least one row of pTab matches all the key pairs. Values are pasted in
	''' as they are, so text values must already carry their own quotes.
	''' </summary>
	Public Function fVerificaChave(ByVal pTab As String, ByRef pChave As TD_Chave) As Boolean
		Dim wRst As Recordset
		Dim i As Short
		Dim sSQL As String
		On Error GoTo Err_Handler

		sSQL = "Select Count(*) as Qtd from " & pTab
		sSQL = sSQL & " WHERE "
		For i = 1 To UBound6(pChave.Campo, 1)
			' The first empty field name ends the key, and an AND is added only when another name
			' follows.
			If pChave.Campo(i) = "" Then Exit For
			sSQL = sSQL & pChave.Campo(i) & " = " & pChave.Valor(i)
			If pChave.Campo(i + 1) <> "" Then sSQL = sSQL & " AND "
		Next i

		wRst = HDIC.Cnx.Execute(sSQL)

		If wRst.EOF Then
			fVerificaChave = False
		Else
			If wRst.Fields("qtd").Value = 0 Then
				fVerificaChave = False
			Else
				fVerificaChave = True
			End If
		End If

LeftErr:
		If Not wRst Is Nothing Then wRst.Close()
		wRst = Nothing
		Exit Function

Err_Handler:
		MsgBox6("(" & CStr(Err.Number) & ")-" & ErrorToString(), MsgBoxStyle.Critical, "fVerificaChave")
		Err.Clear()
		fVerificaChave = False
		Resume LeftErr
	End Function

	''' <summary>
	''' pChave is a complete condition, e.g. pCampo "X", pTab "T", pChave "K=5" gives "SELECT X AS
	''' Valor FROM T WHERE K=5". Returns the first row's value, or DBNull when there are no rows or
	''' on error.
	''' </summary>
	Public Function IMP_FBuscaDados(ByVal pCampo As String, ByVal pTab As String, ByVal pChave As String)
		On Error GoTo Err_Handler
		Dim wRst As Recordset
		Dim sSQL As String

		sSQL = "SELECT " & pCampo & " AS Valor " & " FROM " & pTab & " WHERE " & pChave
		wRst = HDIC.Cnx.Execute(sSQL)

		If wRst.EOF Then
			IMP_FBuscaDados = System.DBNull.Value
		Else
			IMP_FBuscaDados = wRst.Fields("Valor").Value
		End If

LeftErr:
		If Not wRst Is Nothing Then wRst.Close()
		wRst = Nothing
		Exit Function

Err_Handler:
		MsgBox6("(" & CStr(Err.Number) & ")-" & ErrorToString(), MsgBoxStyle.Critical, "Inclusão de Matrícula")
		IMP_FBuscaDados = System.DBNull.Value
		Err.Clear()
		Resume LeftErr
	End Function

	''' <summary>
	''' Returns True unless pFKTAB names an EMPRESA_DESCRITOR column whose parameter differs from
	''' pVlr. For "EMPRESA_DESCRITOR.dcrCodEmpCargo" the dot is at position 18, the 17-character
	''' prefix matches, and the column maps to 3.
	''' </summary>
	Public Function IMP_fChecaEmpresa(ByVal pFKTAB As String, ByVal pVlr As String) As Boolean
		Dim wPos As Short
		On Error GoTo Erro

		IMP_fChecaEmpresa = True
		If Trim(pFKTAB) = "" Then Exit Function

		wPos = InStr(pFKTAB, ".")
		If wPos <= 0 Then Exit Function
		If UCase(Left(pFKTAB, wPos - 1)) <> "EMPRESA_DESCRITOR" Then Exit Function

		Dim wSelect As Short
		wSelect = 0
		' These numbers match the parameter sequence numbers in fLeParamInic, with position and
		' salary table both using 3. An unlisted column leaves wSelect at 0.
		Select Case Trim(UCase(Mid(pFKTAB, wPos + 1)))
			Case "DCRCODEMPLOTAC"
				wSelect = 1
			Case "DCRCODEMPCCUSTO"
				wSelect = 2
			Case "DCRCODEMPCARGO"
				wSelect = 3
			Case "DCRCODEMPTABSAL"
				wSelect = 3
			Case "DCRCODEMPCURSO"
				wSelect = 4
			Case "DCRCODEMPPREST"
				wSelect = 5
			Case "DCRCODEMPPLCONTBL"
				wSelect = 6
			Case "DCRCODEMPRUBRICA"
				wSelect = 7
			Case "DCRCODEMPTPFOLHA"
				wSelect = 8
			Case "DCRCODEMPHORAR"
				wSelect = 9
			Case "DCRCODEMPBENEF"
				wSelect = 10
			Case "DCRCODEMPEQUIP"
				wSelect = 12
			Case "DCRCODEMPEXMED"
				wSelect = 13
		End Select

		If IMP_vParInst(wSelect) <> pVlr Then
			MsgBox6("Código de Empresa inválido! -> " & pVlr, MsgBoxStyle.Critical, "Código de Empresa")
			IMP_fChecaEmpresa = False
		End If
LerProximo:
		Exit Function
' Any runtime error, such as IMP_vParInst not being dimensioned, returns False without a message.
Erro:
		IMP_fChecaEmpresa = False
		GoTo LerProximo
	End Function
End Module
