Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Partial Friend Class o77CRLib
	
	
	'**   METODO: CR_f77SecretariaInic
	Public Function CR_f77SecretariaInic(ByVal pCodPessoa As Object) As Boolean
		' Removes pCodPessoa from both assistant columns of every PESSOA_FUNC row that names
		' it. Returns False after logging on any error.
		Dim lRsTemp As ADODB.Recordset
		Dim lSqlTemp As String
		
		lSqlTemp = ""
		
		On Error GoTo Err_Inic
		
		lSqlTemp = "UPDATE PESSOA_FUNC"
		lSqlTemp = lSqlTemp & " SET "
		' Only a slot that holds the person is set to 0; the other slot keeps its value.
		lSqlTemp = lSqlTemp & " pfuCodSecretaria1 = CASE WHEN pfuCodSecretaria1 = " & CLng(pCodPessoa) & " THEN 0 ELSE pfuCodSecretaria1 END"
		lSqlTemp = lSqlTemp & ",pfuCodSecretaria2 = CASE WHEN pfuCodSecretaria2 = " & CLng(pCodPessoa) & " THEN 0 ELSE pfuCodSecretaria2 END"
		' The code is converted with CLng and written as a number. A value CLng cannot convert
		' raises an error, so no update runs and False is returned.
		lSqlTemp = lSqlTemp & " WHERE (pfuCodSecretaria1 = " & CLng(pCodPessoa)
		lSqlTemp = lSqlTemp & " Or pfuCodSecretaria2 = " & CLng(pCodPessoa) & ")"
		
		CR77LibLogin.HSIS.BDConexao.Execute(lSqlTemp)
		
		' True means the statement ran; it is also returned when no row referred to the
		' person.
		CR_f77SecretariaInic = True
		
Desc_Inic: 
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		If Not lRsTemp Is Nothing Then
			lRsTemp.Close()
		End If
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		lRsTemp = Nothing
		Exit Function
		
Err_Inic: 
		CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Secretária Inicializa Campo")
		CR_f77SecretariaInic = False
		
		Resume Desc_Inic
	End Function
	
	'**   METODO: fUnicoAgrupMatr
	Public Function CR_fUnicoAgrupMatr() As String
		' Returns the tppCodAgrupMatr value only when TIPO_PESSOA holds exactly one distinct
		' value. None, several or an error all give "".
		Dim lRsTemp As ADODB.Recordset
		Dim lSQL As String
		' lRegs is a Short, so more than 32767 distinct rows raise an overflow, and the error
		' path returns "".
		Dim lRegs As Short
		Dim lValor As String
		
		On Error GoTo Err_Inic
		
		CR_fUnicoAgrupMatr = ""
		' DISTINCT counts NULL as a value of its own, so a NULL alongside one code gives two
		' rows and the result is "".
		lSQL = "SELECT Distinct tppCodAgrupMatr FROM TIPO_PESSOA "
		lRsTemp = CR77LibLogin.HSIS.BDConexao.Execute(lSQL, , 0)
		lRegs = 0
		Do While Not lRsTemp.EOF
			lRegs = lRegs + 1
			' lValor keeps the last row read, but it is only returned when exactly one row
			' exists.
			lValor = lRsTemp.Fields("tppCodAgrupMatr").Value
			lRsTemp.MoveNext()
		Loop 
		If lRegs = 1 Then
			CR_fUnicoAgrupMatr = lValor
		End If
Desc_Inic: 
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		If Not lRsTemp Is Nothing Then
			lRsTemp.Close()
		End If
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		lRsTemp = Nothing
		Exit Function
		
Err_Inic: 
		CR_fUnicoAgrupMatr = ""
		Resume Desc_Inic
	End Function
	
	'**   METODO: fVerifFolha
	Public Function CR_fVerifFolha(ByVal pTpFolha As String, ByVal pTpPess As String, ByVal pTpSal As String, ByVal pCodReceb As String) As Boolean
		Dim lSqlTemp As String
		Dim lRsTemp As ADODB.Recordset
		
		lSqlTemp = ""
		On Error GoTo Err_Inic
		
		' The three link tables are joined on payroll type. The result is True only when the
		' person type, salary type and receipt code are all linked to the same payroll type.
		' No company column is filtered, so a link under any company counts.
		lSqlTemp = "SELECT * FROM TIPOFOLHA_TIPOPESSOA, TIPOFOLHA_TIPOSALARIO, TIPOFOLHA_CODRECEB"
		' Single quotes are doubled so each value stays inside its SQL string literal.
		lSqlTemp = lSqlTemp & " WHERE ttpTipoFolha='" & Replace(pTpFolha, "'", "''") & "'"
		lSqlTemp = lSqlTemp & " AND ttpTipoFolha=ttsTipoFolha"
		lSqlTemp = lSqlTemp & " AND ttsTipoFolha=ttcTipoFolha"
		lSqlTemp = lSqlTemp & " AND ttpTipoPessoa='" & Replace(pTpPess, "'", "''") & "'"
		lSqlTemp = lSqlTemp & " AND ttsTipoSalario='" & Replace(pTpSal, "'", "''") & "'"
		lSqlTemp = lSqlTemp & " AND ttcCodRecebimento='" & Replace(pCodReceb, "'", "''") & "'"
		'UPGRADE_WARNING: Acesso à configuração padrão da propriedade não foi detectado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_FirstChance/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		lRsTemp = CR77LibLogin.HSIS.BDConexao.Execute(lSqlTemp, , 0)
		If Not lRsTemp.EOF Then
			CR_fVerifFolha = True
		Else
			CR_fVerifFolha = False
		End If
		
Desc_Inic: 
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		If Not lRsTemp Is Nothing Then
			lRsTemp.Close()
		End If
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		lRsTemp = Nothing
		lSqlTemp = ""
		Exit Function
		
Err_Inic: 
		' An error is logged and returns False, the same value as a missing link.
		CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verifica Vínculos Folha")
		CR_fVerifFolha = False
		
		Resume Desc_Inic
	End Function
	
	''' <summary>
	''' Returns 0 when the person type is linked to the payroll type for that company, and -1
	''' when it is not or when the query fails.
	''' </summary>
	Public Function CR_fVerifFolhaVincTpPessoa(ByVal pEmpTpFolha As String, ByVal pTpFolha As String, ByVal pTpPessoa As String) As Short
		Dim lSqlTemp As String
		Dim lRsTemp As ADODB.Recordset
		
		lSqlTemp = ""
		On Error GoTo Err_Inic
		
		lSqlTemp = "SELECT * FROM TIPOFOLHA_TIPOPESSOA"
		lSqlTemp = lSqlTemp & " WHERE ttpCodEmpresa='" & Replace(pEmpTpFolha, "'", "''") & "'"
		lSqlTemp = lSqlTemp & " AND ttpTipoFolha='" & Replace(pTpFolha, "'", "''") & "'"
		lSqlTemp = lSqlTemp & " AND ttpTipoPessoa='" & Replace(pTpPessoa, "'", "''") & "'"
		'UPGRADE_WARNING: Acesso à configuração padrão da propriedade não foi detectado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_FirstChance/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		lRsTemp = CR77LibLogin.HSIS.BDConexao.Execute(lSqlTemp, , 0)
		If Not lRsTemp.EOF Then
			CR_fVerifFolhaVincTpPessoa = 0
		Else
			CR_fVerifFolhaVincTpPessoa = -1
		End If
		
Desc_Inic: 
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		If Not lRsTemp Is Nothing Then
			lRsTemp.Close()
		End If
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		lRsTemp = Nothing
		lSqlTemp = ""
		Exit Function
		
Err_Inic: 
		CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "FolhaVincTpPessoa")
		CR_fVerifFolhaVincTpPessoa = -1
		
		Resume Desc_Inic
	End Function
	
	'**   METODO: f77GetTpPessoaFolha
	Public Function CR_f77GetTpPessoaFolha(ByVal pEmpTpFolha As String, ByVal pTpFolha As String) As String
		' Returns the person type linked to the payroll type for that company. The result is
		' "" when there is no link and "-1" after an error.
		Dim lSqlTemp As String
		Dim lRsTemp As ADODB.Recordset
		
		lSqlTemp = ""
		On Error GoTo Err_Inic
		
		CR_f77GetTpPessoaFolha = ""
		
		lSqlTemp = "SELECT * FROM TIPOFOLHA_TIPOPESSOA"
		lSqlTemp = lSqlTemp & " WHERE ttpCodEmpresa='" & Replace(pEmpTpFolha, "'", "''") & "'"
		lSqlTemp = lSqlTemp & " AND ttpTipoFolha='" & Replace(pTpFolha, "'", "''") & "'"
		'UPGRADE_WARNING: Acesso à configuração padrão da propriedade não foi detectado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_FirstChance/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		lRsTemp = CR77LibLogin.HSIS.BDConexao.Execute(lSqlTemp, , 0)
		If Not lRsTemp.EOF Then
			' Only the first row is read, and there is no ORDER BY. With several linked person
			' types, which one is returned depends on the order the database delivers them.
			CR_f77GetTpPessoaFolha = lRsTemp.Fields("ttpTipoPessoa").Value
		End If
		
Desc_Inic: 
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		If Not lRsTemp Is Nothing Then
			lRsTemp.Close()
		End If
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		lRsTemp = Nothing
		lSqlTemp = ""
		Exit Function
		
Err_Inic: 
		CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "TpPessoaVincFolha")
		CR_f77GetTpPessoaFolha = CStr(-1)
		
		Resume Desc_Inic
	End Function
	
	''' <summary>
	''' Checks whether another person already holds this bank account number. On a match it
	''' returns True and fills company, branch, person type and external registration from the
	''' first row only.
	''' </summary>
	Public Function CR_fVerifPreExistCCorrente(ByVal pCCorrente As String, ByVal pCodPessoa As Integer, ByRef pEmp As String, ByRef pNroFilial As Short, ByRef pTipoPessoa As String, ByRef pMatricula As Integer) As Boolean
		Dim lSqlTemp As String
		Dim lRsTemp As ADODB.Recordset
		
		lSqlTemp = ""
		On Error GoTo Err_Inic
		
		' The ByRef outputs are cleared first, so a False result never leaves the caller's
		' previous values in them.
		pEmp = ""
		pNroFilial = 0
		pTipoPessoa = ""
		pMatricula = 0
		CR_fVerifPreExistCCorrente = False
		
		lSqlTemp = "SELECT mteCodEmpresa, mteNroFilial, mteNroMatrExterno, pestipopessoa, mteCodPessoa"
		lSqlTemp = lSqlTemp & " FROM PESSOA_FUNC, MATRICULA_EXTERNA, PESSOA_PESS"
		lSqlTemp = lSqlTemp & " WHERE mteCodPessoa = pesCodPessoa"
		lSqlTemp = lSqlTemp & " AND pesCodPessoa = pfuCodPessoa"
		' The input is trimmed, so it matches only stored values that equal the trimmed text
		' exactly.
		lSqlTemp = lSqlTemp & " AND pfuNroDigCCorrente = '" & Replace(Trim(pCCorrente), "'", "''") & "'"
		' Rows of pCodPessoa itself are excluded, so a person is never reported as a duplicate
		' of their own record.
		lSqlTemp = lSqlTemp & " AND mteCodPessoa <> " & pCodPessoa
		'UPGRADE_WARNING: Acesso à configuração padrão da propriedade não foi detectado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_FirstChance/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		lRsTemp = CR77LibLogin.HSIS.BDConexao.Execute(lSqlTemp, , 0)
		If lRsTemp.EOF Then
			CR_fVerifPreExistCCorrente = False
		Else
			CR_fVerifPreExistCCorrente = True
			pEmp = lRsTemp.Fields("mteCodEmpresa").Value
			pNroFilial = lRsTemp.Fields("mteNroFilial").Value
			pTipoPessoa = lRsTemp.Fields("pesTipoPessoa").Value
			pMatricula = lRsTemp.Fields("mteNroMatrExterno").Value
		End If
		
Desc_Inic: 
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		If Not lRsTemp Is Nothing Then
			lRsTemp.Close()
		End If
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		lRsTemp = Nothing
		Exit Function
		
Err_Inic: 
		' An error raised while the outputs are being filled still returns False, and any
		' outputs already assigned keep their values.
		CR_fVerifPreExistCCorrente = False
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica pré-existência CCorrente")
		Resume Desc_Inic
	End Function
	
	''' <summary>
	''' Checks whether another person already holds this CPF. On a match it returns True and
	''' fills company, branch, person type and external registration from the first row only.
	''' </summary>
	Public Function CR_fVerifPreExistCPF(ByVal pCPF As String, ByVal pCodPessoa As Integer, ByRef pEmp As String, ByRef pNroFilial As Short, ByRef pTipoPessoa As String, ByRef pMatricula As Integer) As Boolean
		Dim lSqlTemp As String
		Dim lRsTemp As ADODB.Recordset
		
		lSqlTemp = ""
		
		On Error GoTo Err_Inic
		
		pEmp = ""
		pNroFilial = 0
		pTipoPessoa = ""
		pMatricula = 0
		CR_fVerifPreExistCPF = False
		
		lSqlTemp = "SELECT mteCodEmpresa, mteNroFilial, mteNroMatrExterno, pestipopessoa"
		lSqlTemp = lSqlTemp & " FROM PESSOA_FISICA, MATRICULA_EXTERNA, PESSOA_PESS"
		lSqlTemp = lSqlTemp & " WHERE mteCodPessoa = pesCodPessoa"
		lSqlTemp = lSqlTemp & " AND pesCodPessoa = pfiCodPessoa"
		lSqlTemp = lSqlTemp & " AND pfiCPFNumeroDigito = '" & Replace(Trim(pCPF), "'", "''") & "'"
		lSqlTemp = lSqlTemp & " AND mteCodPessoa <> " & pCodPessoa
		' Registrations whose mteUltSituacao is '3' are ignored here. The bank account check
		' has no such filter.
		lSqlTemp = lSqlTemp & " AND mteUltSituacao<>'3'"
		'UPGRADE_WARNING: Acesso à configuração padrão da propriedade não foi detectado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_FirstChance/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		lRsTemp = CR77LibLogin.HSIS.BDConexao.Execute(lSqlTemp, , 0)
		If lRsTemp.EOF Then
			CR_fVerifPreExistCPF = False
		Else
			CR_fVerifPreExistCPF = True
			
			pEmp = lRsTemp.Fields("mteCodEmpresa").Value
			pNroFilial = lRsTemp.Fields("mteNroFilial").Value
			pTipoPessoa = lRsTemp.Fields("pesTipoPessoa").Value
			pMatricula = lRsTemp.Fields("mteNroMatrExterno").Value
			
		End If
		
Desc_Inic: 
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		If Not lRsTemp Is Nothing Then
			lRsTemp.Close()
		End If
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		lRsTemp = Nothing
		Exit Function
		
Err_Inic: 
		CR_fVerifPreExistCPF = False
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica pré-existência CPF")
		Resume Desc_Inic
	End Function
	
	'**   METODO: fVerifPreExistPIS
	Public Function CR_fVerifPreExistPIS(ByVal pPIS As String) As Integer
		' Looks up a person by PIS number and returns the first pfiCodPessoa found. The person
		' being edited is not excluded, so their own record is returned when it holds this
		' PIS.
		Dim lSqlTemp As String
		Dim lRsTemp As ADODB.Recordset
		
		lSqlTemp = ""
		On Error GoTo Err_Inic
		
		CR_fVerifPreExistPIS = -1
		
		lSqlTemp = "SELECT pfiCodPessoa FROM PESSOA_FISICA"
		lSqlTemp = lSqlTemp & " WHERE pfiPISNumeroDigito = '" & Replace(Trim(pPIS), "'", "''") & "'"
		'UPGRADE_WARNING: Acesso à configuração padrão da propriedade não foi detectado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_FirstChance/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		lRsTemp = CR77LibLogin.HSIS.BDConexao.Execute(lSqlTemp, , 0)
		If lRsTemp.EOF Then
			' No match returns 0, because False converts to 0 in an Integer. An error returns
			' -1, and a match returns the person code.
			CR_fVerifPreExistPIS = False
		Else
			CR_fVerifPreExistPIS = lRsTemp.Fields("pfiCodPessoa").Value
		End If
		
Desc_Inic: 
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		If Not lRsTemp Is Nothing Then
			lRsTemp.Close()
		End If
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		lRsTemp = Nothing
		Exit Function
		
Err_Inic: 
		CR_fVerifPreExistPIS = -1
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica pré-existência PIS")
		Resume Desc_Inic
	End Function
	
	'**   METODO: fVerifPreExistRG
	Public Function CR_fVerifPreExistRG(ByVal pRG As String) As Integer
		' Looks up a person by pfiDINumero and returns the first pfiCodPessoa found. The
		' person being edited is not excluded, so their own record is returned when it holds
		' this number.
		Dim lSqlTemp As String
		Dim lRsTemp As ADODB.Recordset
		
		lSqlTemp = ""
		On Error GoTo Err_Inic
		
		CR_fVerifPreExistRG = -1
		
		lSqlTemp = "SELECT pfiCodPessoa FROM PESSOA_FISICA"
		lSqlTemp = lSqlTemp & " WHERE pfiDINumero = '" & Replace(Trim(pRG), "'", "''") & "'"
		'UPGRADE_WARNING: Acesso à configuração padrão da propriedade não foi detectado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_FirstChance/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		lRsTemp = CR77LibLogin.HSIS.BDConexao.Execute(lSqlTemp, , 0)
		If lRsTemp.EOF Then
			' No match returns 0, because False converts to 0 in an Integer. An error returns
			' -1, and a match returns the person code.
			CR_fVerifPreExistRG = False
		Else
			CR_fVerifPreExistRG = lRsTemp.Fields("pfiCodPessoa").Value
		End If
	
Desc_Inic: 
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		If Not lRsTemp Is Nothing Then
			lRsTemp.Close()
		End If
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		lRsTemp = Nothing
		Exit Function
		
Err_Inic: 
		CR_fVerifPreExistRG = -1
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica pré-existência RG")
		Resume Desc_Inic
	
	End Function
	
	''' <summary>
	''' Returns 1 when any PES_SOLICITACAO_MOVIMENTO row has Situacao 0, otherwise 0. When
	''' pTipoPesquisa is 2 it also writes each pending request to the SolicMovimentos text
	''' summary and shows it.
	''' </summary>
	Public Function CR_fVerifSolicitacaoMovimento(ByVal pCodEmpresa As String, ByRef pTipoPesquisa As Short) As Short
		Dim lRsTemp As ADODB.Recordset
		Dim lSqlTemp As String
		Dim lGerenteResumos As CRResMgr80.CRGerenciadorResumos
		
		On Error GoTo Err_Inic
		
		lSqlTemp = ""
		' The summary object exists only in mode 2. Every later use is guarded by the same
		' test, so other modes never reach the unset reference.
		If pTipoPesquisa = 2 Then
			lGerenteResumos = New CRResMgr80.CRGerenciadorResumos
			With lGerenteResumos
				.CR_DirTemp = CR77LibLogin.HSIS.DiretorioTemp
				.CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crRESTexto
				.CR_NomeArquivo = "SolicMovimentos"
				.CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao
				.CR_Titulo = "Relação das Solicitações de movimentos existentes"
				.CR_GravaTexto(CR77LibLogin.HSIS.CodEmpresa & " - " & CR77LibLogin.HSIS.NomeEmpresa)
				.CR_GravaTexto("Existem solicitações pendentes:")
				.CR_GravaTexto("Data da verificação: " & Today)
				.CR_GravaTexto("Arquivo: SolicMovimentos")
				.CR_GravaTexto("*---------------------------------")
			End With
		End If
		
		CR_fVerifSolicitacaoMovimento = 0
		
		lSqlTemp = "SELECT * FROM PES_SOLICITACAO_MOVIMENTO"
		lSqlTemp = lSqlTemp & " WHERE Situacao = 0"
		'UPGRADE_WARNING: Acesso à configuração padrão da propriedade não foi detectado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_FirstChance/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		lRsTemp = CR77LibLogin.HSIS.BDConexao.Execute(lSqlTemp, , 0)
		If Not lRsTemp.EOF Then
			If lRsTemp.EOF Then
				CR_fVerifSolicitacaoMovimento = 0
			Else
				CR_fVerifSolicitacaoMovimento = 1
			End If
			If pTipoPesquisa = 2 Then
				Do While Not lRsTemp.EOF
					' Space pads the request number to 10 columns, so "123" is followed by 7
					' spaces. A number longer than 10 characters makes the Space argument
					' negative, which raises an error. That ends the listing without showing
					' the summary and returns 0.
					lGerenteResumos.CR_GravaTexto("Número da solicitação: " & lRsTemp.Fields("NroSolicitacao").Value & Space(10 - VB6Methods.Len6(lRsTemp.Fields("NroSolicitacao").Value)) & " Requisitante: " & CR77Lib.oModObj.CR_fGetNomePessoa(lRsTemp.Fields("CodSolicitante").Value))
					lRsTemp.MoveNext()
				Loop 
				' The summary is shown only when at least one pending request was listed.
				lGerenteResumos.CR_ExibeResumo(True)
			End If
		End If
		
Desc_Inic: 
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		If Not lRsTemp Is Nothing Then
			lRsTemp.Close()
		End If
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		lRsTemp = Nothing
		Exit Function
		
Err_Inic: 
		' False converts to 0, so an error looks the same as having no pending requests.
		CR_fVerifSolicitacaoMovimento = False
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica Solicitações de movimento")
		Resume Desc_Inic
		Resume
	End Function
	
	''' <summary>
	''' Returns 1 when any SOLICITACAO_DEPEND row has Status 0, otherwise 0. In mode 2 it lists
	''' them in the SolicDepends summary.
	''' </summary>
	Public Function CR_fVerifSolicitacaoDepend(ByVal pCodEmpresa As String, ByRef pTipoPesquisa As Short) As Short
		Dim lRsTemp As ADODB.Recordset
		Dim lSqlTemp As String
		Dim lGerenteResumos As CRResMgr80.CRGerenciadorResumos
		
		On Error GoTo Err_Inic
		
		lSqlTemp = ""
		If pTipoPesquisa = 2 Then
			lGerenteResumos = New CRResMgr80.CRGerenciadorResumos
			With lGerenteResumos
				.CR_DirTemp = CR77LibLogin.HSIS.DiretorioTemp
				.CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crRESTexto
				.CR_NomeArquivo = "SolicDepends"
				.CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao
				.CR_Titulo = "Relação das Solicitações de Inclusão de Dependentes existentes"
				.CR_GravaTexto(CR77LibLogin.HSIS.CodEmpresa & " - " & CR77LibLogin.HSIS.NomeEmpresa)
				.CR_GravaTexto("Existem solicitações pendentes:")
				.CR_GravaTexto("Data da verificação: " & Today)
				.CR_GravaTexto("Arquivo: SolicDepends")
				.CR_GravaTexto("*---------------------------------")
			End With
		End If
		
		CR_fVerifSolicitacaoDepend = 0
		
		lSqlTemp = "SELECT * FROM SOLICITACAO_DEPEND"
		lSqlTemp = lSqlTemp & " WHERE Status = 0"
		'UPGRADE_WARNING: Acesso à configuração padrão da propriedade não foi detectado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_FirstChance/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		lRsTemp = CR77LibLogin.HSIS.BDConexao.Execute(lSqlTemp, , 0)
		If Not lRsTemp.EOF Then
			If lRsTemp.EOF Then
				CR_fVerifSolicitacaoDepend = 0
			Else
				CR_fVerifSolicitacaoDepend = 1
			End If
			If pTipoPesquisa = 2 Then
				Do While Not lRsTemp.EOF
					lGerenteResumos.CR_GravaTexto("Número da solicitação: " & lRsTemp.Fields("NroSolicitacao").Value & Space(10 - VB6Methods.Len6(lRsTemp.Fields("NroSolicitacao").Value)) & " Requisitante: " & CR77Lib.oModObj.CR_fGetNomePessoa(lRsTemp.Fields("CodSolicitante").Value))
					lRsTemp.MoveNext()
				Loop 
				lGerenteResumos.CR_ExibeResumo(True)
			End If
		End If
		
Desc_Inic: 
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		If Not lRsTemp Is Nothing Then
			lRsTemp.Close()
		End If
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		lRsTemp = Nothing
		Exit Function
		
Err_Inic: 
		CR_fVerifSolicitacaoDepend = False
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica Solicitações de Depend")
		Resume Desc_Inic
		Resume
	End Function
	
	''' <summary>
	''' Returns 0 when nothing is found and 1 when only approval-log rows exist. It returns 2
	''' when any SOLIC_ALTERACAO_SALARIO row has sasSituacao 0. When pTipoPesquisa is 2 it also
	''' lists both sets in the SolicAltSalarial text summary.
	''' </summary>
	Public Function CR_fVerifSolicAltSalarial(ByVal pCodEmpresa As String, ByRef pTipoPesquisa As Short) As Short
		Dim lRsTemp As ADODB.Recordset
		Dim lSqlTemp As String
		Dim lRet As Short
		Dim lGerenteResumos As CRResMgr80.CRGerenciadorResumos
		
		On Error GoTo Err_Inic
		
		lSqlTemp = ""
		If pTipoPesquisa = 2 Then
			lGerenteResumos = New CRResMgr80.CRGerenciadorResumos
			With lGerenteResumos
				.CR_DirTemp = CR77LibLogin.HSIS.DiretorioTemp
				.CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crRESTexto
				.CR_NomeArquivo = "SolicAltSalarial"
				.CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao
				.CR_Titulo = "Relação das Solicitações de Alt. Salariais existentes"
				.CR_GravaTexto(CR77LibLogin.HSIS.CodEmpresa & " - " & CR77LibLogin.HSIS.NomeEmpresa)
				.CR_GravaTexto("Existem solicitações pendentes:")
				.CR_GravaTexto("Data da verificação: " & Today)
				.CR_GravaTexto("Arquivo: SolicAltSalarial")
				.CR_GravaTexto("*---------------------------------")
			End With
		End If
		
		lRet = 0
		
		' This query is filtered by CR77Lib.P_EmpCargo, not by pCodEmpresa.
		lSqlTemp = "SELECT * FROM RGL_LOG_APROVACAO "
		lSqlTemp = lSqlTemp & " WHERE CodEmpresaCargo = '" & Replace(CR77Lib.P_EmpCargo, "'", "''") & "'"
		'UPGRADE_WARNING: Acesso à configuração padrão da propriedade não foi detectado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_FirstChance/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		lRsTemp = CR77LibLogin.HSIS.BDConexao.Execute(lSqlTemp, , 0)
		If lRsTemp.EOF Then
			lRet = 0
		Else
			lRet = 1
			If pTipoPesquisa = 2 Then
				lGerenteResumos.CR_GravaTexto("Informações na tela de Aprovações")
			End If
		End If
		If pTipoPesquisa = 2 Then
			Do While Not lRsTemp.EOF
				lGerenteResumos.CR_GravaTexto("Requisitado: " & CR77Lib.oModObj.CR_fGetNomePessoa(lRsTemp.Fields("CodPessoa").Value))
				lRsTemp.MoveNext()
			Loop 
		End If
		
		lRsTemp.Close()
		lRsTemp = Nothing
		lSqlTemp = "SELECT * FROM SOLIC_ALTERACAO_SALARIO "
		lSqlTemp = lSqlTemp & " WHERE sasSituacao = 0"
		'UPGRADE_WARNING: Acesso à configuração padrão da propriedade não foi detectado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_FirstChance/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		lRsTemp = CR77LibLogin.HSIS.BDConexao.Execute(lSqlTemp, , 0)
		If Not lRsTemp.EOF Then
			' A pending request always gives 2, whether or not approval-log rows were found
			' first.
			lRet = 2
			If pTipoPesquisa = 2 Then
				lGerenteResumos.CR_GravaTexto("Informações na tela de Solicitações")
			End If
		End If
		If pTipoPesquisa = 2 Then
			Do While Not lRsTemp.EOF
				lGerenteResumos.CR_GravaTexto("Requisitado: " & CR77Lib.oModObj.CR_fGetNomePessoa(lRsTemp.Fields("sasCodRequisitado").Value) & " Requisitante: " & CR77Lib.oModObj.CR_fGetNomePessoa(lRsTemp.Fields("sasCodRequisitante").Value))
				lRsTemp.MoveNext()
			Loop 
		End If
		
		' The summary is displayed only when some row was found, even though its header lines
		' were always written in mode 2.
		If pTipoPesquisa = 2 Then
			If lRet > 0 Then
				lGerenteResumos.CR_ExibeResumo(True)
			End If
		End If
		
Desc_Inic: 
		' The result is assigned here from lRet, which the error handler sets to 0 before it
		' resumes to this label.
		CR_fVerifSolicAltSalarial = lRet
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		If Not lRsTemp Is Nothing Then
			lRsTemp.Close()
		End If
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		lRsTemp = Nothing
		Exit Function
		
Err_Inic: 
		lRet = 0
		CR_fVerifSolicAltSalarial = 0
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica Solicitações de Alt. Salariais")
		Resume Desc_Inic
		Resume
	End Function
	
	
	''' <summary>
	''' Returns 1 when the given company has any REM_SOLICITACAO_RESCISAO row with Situacao 0,
	''' otherwise 0. In mode 2 it lists them in the SolicRescisoes summary.
	''' </summary>
	Public Function CR_fVerifSolicitacaoRescisoes(ByVal pCodEmpresa As String, ByRef pTipoPesquisa As Short) As Short
		Dim lRsTemp As ADODB.Recordset
		Dim lSqlTemp As String
		Dim lGerenteResumos As CRResMgr80.CRGerenciadorResumos
		
		On Error GoTo Err_Inic
		
		lSqlTemp = ""
		If pTipoPesquisa = 2 Then
			lGerenteResumos = New CRResMgr80.CRGerenciadorResumos
			With lGerenteResumos
				.CR_DirTemp = CR77LibLogin.HSIS.DiretorioTemp
				.CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crRESTexto
				.CR_NomeArquivo = "SolicRescisoes"
				.CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao
				.CR_Titulo = "Relação das Solicitações de rescisão existentes"
				.CR_GravaTexto(CR77LibLogin.HSIS.CodEmpresa & " - " & CR77LibLogin.HSIS.NomeEmpresa)
				.CR_GravaTexto("Existem solicitações pendentes:")
				.CR_GravaTexto("Data da verificação: " & Today)
				.CR_GravaTexto("Arquivo: SolicRescisoes")
				.CR_GravaTexto("*---------------------------------")
			End With
		End If
		
		CR_fVerifSolicitacaoRescisoes = 0
		
		lSqlTemp = "SELECT * FROM REM_SOLICITACAO_RESCISAO"
		' Here the rows are limited to pCodEmpresa.
		lSqlTemp = lSqlTemp & " WHERE CodEmpresa ='" & Replace(pCodEmpresa, "'", "''") & "'"
		lSqlTemp = lSqlTemp & " AND Situacao = 0"
		'UPGRADE_WARNING: Acesso à configuração padrão da propriedade não foi detectado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_FirstChance/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		lRsTemp = CR77LibLogin.HSIS.BDConexao.Execute(lSqlTemp, , 0)
		If Not lRsTemp.EOF Then
			If lRsTemp.EOF Then
				CR_fVerifSolicitacaoRescisoes = 0
			Else
				CR_fVerifSolicitacaoRescisoes = 1
			End If
			If pTipoPesquisa = 2 Then
				Do While Not lRsTemp.EOF
					lGerenteResumos.CR_GravaTexto("Número da solicitação: " & lRsTemp.Fields("NroSolicitacao").Value & Space(10 - VB6Methods.Len6(lRsTemp.Fields("NroSolicitacao").Value)) & " Requisitante: " & CR77Lib.oModObj.CR_fGetNomePessoa(lRsTemp.Fields("CodSolicitante").Value))
					lRsTemp.MoveNext()
				Loop 
				lGerenteResumos.CR_ExibeResumo(True)
			End If
		End If
		
Desc_Inic: 
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		If Not lRsTemp Is Nothing Then
			lRsTemp.Close()
		End If
		'UPGRADE_NOTE: O objeto lRsTemp não foi definido para Nothing. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		lRsTemp = Nothing
		Exit Function
		
Err_Inic: 
		CR_fVerifSolicitacaoRescisoes = 0
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica Solicitações de rescisão")
		Resume Desc_Inic
		Resume
	End Function
End Class
