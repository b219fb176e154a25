' Loads eSocial S-1010 rubric rows from ESO_S1010_TAB_RUBRICA, joined to RUBRICA on the rubric
' code, or checks whether a rubric key exists. All three routines first check the connection mCnx
' and the database type mTipoBanco. Each then builds SQL by concatenating member values, passes it
' through oSQL.CR_Traduz and runs the translated text on mCnx. MontaSet and MontaSetID fill the
' shared recordset mDset and hand any non-empty result to sMoveDados. BuscaChave only records
' whether the key exists, in mChaveExiste and mBuscaChave; the two loaders report their outcome
' through mRetorno.
Option Strict Off
Option Explicit On

Imports ADODB

Partial Friend Class o77ESOS1010Rubrica
	Implements IDisposable

	Public Sub MontaSet()
		On Error GoTo TrataErro
		
		Dim wSQL As String = ""
		
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = vbCancel
			Exit Sub
		End If
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = vbCancel
			Exit Sub
		End If
		
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		wSQL = "SELECT * FROM ESO_S1010_TAB_RUBRICA, RUBRICA"
		wSQL = wSQL & " WHERE "
        wSQL = wSQL & (" DataGeracao = @" & mDataGeracao)
		wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		wSQL = wSQL & " AND NroFilial = %" & mNroFilial
		wSQL = wSQL & " AND CodRubrica = rubCodigoRubrica"
		' The event filter is used only once and only when midEvento is non-empty. Clearing
		' gAbrirSomenteEvento here means the next call loads every event again unless the flag is
		' set again.
		If gAbrirSomenteEvento And midEvento <> "" Then
			wSQL = wSQL & " AND Idevento =$[" & midEvento & "]"
			gAbrirSomenteEvento = False
		End If

		' When mTotalSet is False, the query narrows to one rubric and operation. When it is True,
		' it returns every rubric of the generation batch, ordered by code.
		If Not mTotalSet Then
			wSQL = wSQL & " AND CodRubrica = %" & mCodRubrica
			wSQL = wSQL & " AND Operacao = $[" & mOperacao & "]"
		Else 
			wSQL = wSQL & " Order By CodRubrica ASC"
		End If
		
		With oSQL
			If .CR_Traduz(wSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado)
			Else 
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
				mRetorno = vbCancel
				Exit Sub
			End If
		End With
		
		' An empty result still counts as success, but sMoveDados is not called.
		If mDset.EOF Then
			mRetorno = vbOK
			Exit Sub
		End If
		
		Call sMoveDados()
		
		Exit Sub
		
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
		mRetorno = vbCancel
		
	End Sub
	
	Public Sub MontaSetID()
		On Error GoTo TrataErro
		
		Dim wSQL As String = ""
		
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = vbCancel
            Exit Sub
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = vbCancel
            Exit Sub
        End If

		mDset = Nothing
		mDset = New ADODB.Recordset
		
		wSQL = "SELECT * FROM ESO_S1010_TAB_RUBRICA, RUBRICA"
		
		' This filters by event id alone, with no generation date, company or branch in the
		' filter.
		wSQL = wSQL & " WHERE Idevento =$[" & midEvento & "]"
		wSQL = wSQL & " AND CodRubrica = rubCodigoRubrica"
		wSQL = wSQL & " Order By CodRubrica ASC"
		
		With oSQL
			If .CR_Traduz(wSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado)
			Else 
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
				mRetorno = vbCancel
				Exit Sub
			End If
		End With
		
		' When nothing matches, mChaveExiste is set to True, and sMoveDados and mBuscaChave are
		' left untouched.
		If mDset.EOF Then
			mChaveExiste = True
			mRetorno = vbOK
			Exit Sub
		End If
		
		' False on purpose: the screens' collective save copies the found row as a new event with Salva(1).
		mChaveExiste = False
		mBuscaChave = True
		Call sMoveDados()
		
		Exit Sub
		
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
		mRetorno = vbCancel
		
	End Sub
	
	''' <summary>
	''' This uses the same key as MontaSet's single-rubric filter but has no join to RUBRICA. A row
	''' whose code is missing from RUBRICA still counts as existing.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo TrataErro
		
		Dim wSQL As String = ""
		Dim wSet As ADODB.Recordset
		
		' The flags are reset first, so every early exit returns False with mBuscaChave False.
		mBuscaChave = False
		BuscaChave = False
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		wSQL = "SELECT * FROM ESO_S1010_TAB_RUBRICA"
		wSQL = wSQL & " WHERE "
        wSQL = wSQL & (" DataGeracao = @" & mDataGeracao)
		wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		wSQL = wSQL & " AND NroFilial = %" & mNroFilial
		wSQL = wSQL & " AND CodRubrica = %" & mCodRubrica
		wSQL = wSQL & " AND Operacao = $[" & mOperacao & "]"
		
		With oSQL
			If .CR_Traduz(wSQL, False) Then
				wSet = mCnx.Execute(.CR_SQLGerado)
			Else 
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
				' After a translation failure, mBuscaChave stays False and wSet was never
				' assigned.
				GoTo L_Out
			End If
		End With
		
		If wSet.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else 
			mChaveExiste = True
			BuscaChave = True
		End If
		mBuscaChave = True
		
L_Out: 
		FechaRecordset(wSet)
		wSet = Nothing
		
		Exit Function
		
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		' Resuming at L_Out makes the runtime-error path close and release the recordset too.
		Resume L_Out
	End Function
	
End Class
