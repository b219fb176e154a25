' Reads and writes the CPA_LOCAL rows of one company, loading them into a Collection of
' o77LocalAcesso objects and changing single rows through insert, update and delete. Callers must
' set BDConexao and BDClasse first. Every public method raises error 1002 when the connection is
' missing and 1020 while BDClasse still holds its initial -1. Each statement is written with
' $[...] and % markers and passed to CR77Lib.oSQL.CR_Traduz; only the CR_SQLGerado text is
' executed, and a False result raises 1019 with that text. Inclui and Edita first check the
' company-and-code key through BuscaChave, and Proximo suggests the next code.
Imports ADODB
Imports VBLibrary

Friend Class o77CadLocalAcesso
	Implements IDisposable
	'
	'--------------------------------------------------------------
	'
	Private Const ctObj As String = "o77CadLocalAcesso:"
	''' <summary>
	''' Passed as the fourth (HelpFile) argument of every Err.Raise in the class, while ctObj
	''' prefixes the Source with the class name.
	''' </summary>
	Private Const ctErr As String = "MITADEX"
	'
	Private mCodErro As Integer
	Private mDescErro As String = ""
	Private mTipoErro As Short
	'
	Private mCnx As Connection = Nothing
	Private mDset As Recordset = Nothing
	''' <summary>
	''' Stays Nothing until Carrega finds at least one row, and is reset to Nothing at the start of
	''' each Carrega.
	''' </summary>
	Private mLocaisAcesso As Collection
	Private mOrdemSet As Short
	''' <summary>
	''' -1 marks BDClasse as not yet set; any other value passes the guards at the top of each
	''' method.
	''' </summary>
	Private mTipoBanco As Short = -1
	'
	'
	Public Property BDConexao() As Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal lCnx As Connection)
			mCnx = New Connection
			mCnx = lCnx
		End Set
	End Property
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal nValue As Short)
			mTipoBanco = nValue
		End Set
	End Property
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal nValue As Short)
			mOrdemSet = nValue
		End Set
	End Property
	'
	Public ReadOnly Property LocaisAcesso() As Collection
		Get
			'--------------------------------------------------------------
			LocaisAcesso = mLocaisAcesso
		End Get
	End Property
	'
	Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77LocalAcesso
		Get
			'--------------------------------------------------------------
			Item = mLocaisAcesso.Item(pIndice)
		End Get
	End Property
	'--------------------------------------------------------------
	Public ReadOnly Property Contador() As Short
		Get
			' Guard so that Contador returns 0 before any load, or after a load that found no
			' rows, instead of reading Count on Nothing.
			If mLocaisAcesso Is Nothing Then Return 0
			Contador = mLocaisAcesso.Count
		End Get
	End Property
	'---------------------------------------------------------
	Public Sub Carrega(ByVal pCodEmp As String, ByVal pCodigo As Short)
		'---------------------------------------------------------
		Dim oLocal As o77LocalAcesso
		' A pCodigo above zero reads only that code. Zero or a negative value reads every code of
		' the company in ascending Codigo order.
		Dim SQL As String = ""
		'
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Carrega", , ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, "o77CadLocalAcesso:Carrega", , ctErr)
		End If

		mDset = Nothing
		mDset = New Recordset
		' Earlier results are dropped first, so a load that finds nothing leaves LocaisAcesso as
		' Nothing rather than holding stale items.
		If Not (mLocaisAcesso Is Nothing) Then
			mLocaisAcesso = Nothing
		End If
		'
		Err.Clear()
		SQL = "SELECT * " & _
			  "FROM CPA_LOCAL"
		SQL = SQL & " WHERE CodEmpresa=$[" & pCodEmp & "]"
		If pCodigo > 0 Then
			SQL = SQL & " AND Codigo = %" & pCodigo
		Else
			SQL = SQL & " ORDER BY Codigo "
		End If
		With CR77Lib.oSQL
			If .CR_Traduz(SQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
		'
		'Carregar a Coleção
		With mDset
			' The Collection is created only when a first row exists, which is why an empty result
			' keeps it Nothing.
			If Not .EOF Then
				mLocaisAcesso = New Collection
				Do While Not .EOF
					oLocal = New o77LocalAcesso
					oLocal.CodEmpresa = .Fields("CodEmpresa").Value
					' Prefixing "0" turns a Null column into "0" and a value such as 12 into
					' "012", which becomes 12 on assignment. The "" prefix on Denominacao turns
					' Null into an empty string. CodEmpresa has no prefix and is assigned as read.
					oLocal.Codigo = 0 & .Fields("Codigo").Value
					oLocal.Denominacao = "" & .Fields("Denominacao").Value
					oLocal.TipoUso = 0 & .Fields("TipoUso").Value
					oLocal.TipoAcesso = 0 & .Fields("TipoAcesso").Value
					'INCLUINDO NA COLEÇÃO
					Call mLocaisAcesso.Add(oLocal)
					.MoveNext()
					VB6Methods.DoEvents6()
				Loop
			End If
		End With
		' The recordset is closed and released after every load, so only the Collection keeps the
		' data.
		mDset.Close()
		mDset = Nothing
	End Sub
	'-----------------------------------------------------------------------------------------------
	Public Sub Inclui(ByVal pObjeto As o77LocalAcesso)
		'-----------------------------------------------------------------------------------------------
		Dim SQL As String = ""
		'
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Inclui", , ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, "o77CadLocalAcesso:Inclui", , ctErr)
		End If
		'
		If BuscaChave(pObjeto.CodEmpresa, pObjeto.Codigo) Then
			' An existing row with the same company and code stops the insert with error 15 before
			' any SQL is built.
			mCodErro = 15
			Err.Raise(mCodErro, ctObj & "Inclui", , ctErr)
		End If
		SQL = "INSERT INTO CPA_LOCAL("
		SQL = SQL & "CodEmpresa,"
		SQL = SQL & "Codigo,"
		SQL = SQL & "Denominacao,"
		SQL = SQL & "TipoUso,"
		SQL = SQL & "TipoAcesso)"
		SQL = SQL & " VALUES ("
		With pObjeto
			' Text values go inside $[...] and numeric values follow %, the same marker convention
			' used in every query of this class.
			SQL = SQL & "$[" & .CodEmpresa & "],"
			SQL = SQL & "%" & .Codigo & ","
			SQL = SQL & "$[" & .Denominacao & "],"
			SQL = SQL & "%" & .TipoUso & ","
			SQL = SQL & "%" & .TipoAcesso & ")"
		End With
		With CR77Lib.oSQL
			If .CR_Traduz(SQL, False) Then
				Call mCnx.Execute(.CR_SQLGerado)
			Else
				Err.Raise(1019, ctObj & "Inclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
	End Sub
	'-----------------------------------------------------------------------------------------------
	Public Sub Edita(ByVal pObjeto As o77LocalAcesso)
		'-----------------------------------------------------------------------------------------------
		Dim SQL As String = ""
		'
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Edita", , ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, "o77CadLocalAcesso:Edita", , ctErr)
		End If
		'
		If Not BuscaChave(pObjeto.CodEmpresa, pObjeto.Codigo) Then
			' Editing a key that is not stored raises error 45, so Edita never silently updates
			' nothing.
			mCodErro = 45
			Err.Raise(mCodErro, ctObj & "Edita", , ctErr)
		End If
		With pObjeto
			SQL = "UPDATE CPA_LOCAL" & " SET "
			SQL = SQL & "Denominacao =$[" & .Denominacao & "],"
			SQL = SQL & "TipoUso = %" & .TipoUso & ","
			SQL = SQL & "TipoAcesso = %" & .TipoAcesso
			SQL = SQL & " WHERE CodEmpresa = $[" & .CodEmpresa & "]"
			' The key columns only select the row and are never rewritten. Changing a code
			' therefore needs Exclui followed by Inclui.
			SQL = SQL & " AND Codigo = %" & .Codigo
		End With
		With CR77Lib.oSQL
			If .CR_Traduz(SQL, False) Then
				Call mCnx.Execute(.CR_SQLGerado)
			Else
				Err.Raise(1019, ctObj & "Edita", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
	End Sub
	'-----------------------------------------------------------------------------------------------
	Private Function BuscaChave(ByVal pCodEmp As String, ByVal pCodigo As Short) As Boolean
		'-----------------------------------------------------------------------------------------------
		Dim SQL As String = ""
		'
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "BuscaChave", , ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, "o77CadLocalAcesso:BuscaChave", , ctErr)
		End If
		'
		SQL = "SELECT * " & _
			  "FROM CPA_LOCAL"
		SQL = SQL & " WHERE CodEmpresa=$[" & pCodEmp & "]"
		' The result only tells whether any row matches company and code, and the recordset is
		' closed before returning.
		SQL = SQL & " AND Codigo = %" & pCodigo
		Dim lDset As Recordset = Nothing
		With CR77Lib.oSQL
			If .CR_Traduz(SQL, False) Then
				lDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "BuscaChave", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
		'
		If lDset.EOF Then
			BuscaChave = False
		Else
			BuscaChave = True
		End If
		lDset.Close()
		lDset = Nothing
	End Function
	'-----------------------------------------------------------------------
	Public Sub Exclui(ByVal pObjeto As o77LocalAcesso)
		'-----------------------------------------------------------------------
		Dim SQL As String = ""
		'
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Exclui", , ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, "o77CadLocalAcesso:Exclui", , ctErr)
		End If
		'
		With pObjeto
			' There is no existence check here. The shown code raises nothing when the key is
			' absent, and the DELETE simply matches no row.
			SQL = "DELETE FROM CPA_LOCAL"
			SQL = SQL & " WHERE CodEmpresa=$[" & .CodEmpresa & "]"
			SQL = SQL & " AND Codigo = %" & .Codigo
		End With
		With CR77Lib.oSQL
			If .CR_Traduz(SQL, False) Then
				Call mCnx.Execute(.CR_SQLGerado)
			Else
				Err.Raise(1019, ctObj & "Exclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
	End Sub
	'-----------------------------------------------------------------------
	Public Function Proximo(ByVal pCodEmp As String) As Short
		'-----------------------------------------------------------------------
		Dim SQL As String = ""
		'
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Proximo", , ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, "o77CadLocalAcesso:Proximo", , ctErr)
		End If
		'
		Proximo = -1
		SQL = "SELECT MAX(Codigo) as M" & _
			  " FROM CPA_LOCAL" & _
			  " WHERE CodEmpresa=$[" & pCodEmp & "]"
		Dim lDset As Recordset = Nothing
		With CR77Lib.oSQL
			If .CR_Traduz(SQL, False) Then
				lDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "Proximo", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
		'
		With lDset
			If Not .EOF Then
				' MAX over a company with no rows is Null, so its first code is 1. With codes 3
				' and 7 stored, the result is 8, and gaps are not reused.
				If IsDBNull(.Fields("m").Value) Then
					Proximo = 1
				Else
					Proximo = .Fields("m").Value + 1
				End If
			End If
		End With
		lDset.Close()
		lDset = Nothing
	End Function
	Private Sub Class_Initialize_VB6()
		'--------------------------------------------------------------
		'
	End Sub
	Private Sub Class_Terminate_VB6()
		'--------------------------------------------------------------
		On Error Resume Next
		'
		mDset = Nothing
		mCnx = Nothing
		'
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	'
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	'
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' The disposing flag is not consulted, so Dispose and any other caller release the same
		' references. Only references are dropped; the shown code does not close the connection.
		Class_Terminate_VB6()
	End Sub
	'
End Class
