' Reads and writes rows of the RGL_HISTORICO_SINDICATO table as o77HistoricoSindicato objects,
' using an ADO connection supplied by the caller. Every data method first checks that BDConexao
' and BDClasse were set. It then builds SQL text with marker prefixes, passes it to CR_Traduz, and
' executes CR_SQLGerado when that succeeds. Carrega fills the shared collection read by Item,
' Contador and HistSindicatos, while BuscaIntervalo returns a separate collection. Inclui replaces
' any row with the same person and date by calling BuscaChave and Exclui first, and
' CriaHistoricoInicial seeds the table from employee data through Inclui.
Option Strict Off
Option Explicit On

Friend Class o77CadHistoricoSindicato
	Implements IDisposable
	
	' Constantes
	Private Const ctObj As String = "o77CadHistoricoSindicato:"
	''' <summary>
	''' Passed as the fourth argument of every Err.Raise in this class, which is the HelpFile slot
	''' of Err.Raise.
	''' </summary>
	Private Const ctErr As String = "MITADEX"
	
	''' <summary>
	''' Set to 45 by Edita when the key is not found; no method in this class reads it.
	''' </summary>
	Private mCodErro As Integer
	Private mDescErro As String = ""
	Private mTipoErro As Short
	
	' Dependencias
	Private mCnx As ADODB.Connection
	Private mDset As ADODB.Recordset
	
	' Variáveis Locais
	Private mHistSindicatos As Collection
	Private mOrdemSet As Short
	
	Private mTipoBanco As Short
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
		End Set
	End Property
	
	''' <summary>
	''' Any value other than -1 unlocks the data methods; the value is not read anywhere else in
	''' this class.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property
	
	
	'--- BuscaIntervalo.
	Public Function BuscaIntervalo(ByVal pCodPessoa As Integer, ByVal pDataLimite As String) As Collection
		' Built fresh on each call and returned to the caller, so the class-level collection
		' filled by Carrega is left untouched.
		Dim lHistSindicatos As Collection = New Collection
		Dim lHistSindicato As o77HistoricoSindicato
		
		Dim lSQL As String = ""
		
		' Valida abertura de conexão
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "BuscaIntervalo", , ctErr)
		End If
		
		' Valida existência informações
		If mTipoBanco = - 1 Then
			Err.Raise(1020, ctObj & "BuscaIntervalo", , ctErr)
		End If
		
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		Err.Clear()
		
		lSQL = "SELECT * FROM RGL_HISTORICO_SINDICATO"
		' Selects one person's rows dated up to and including pDataLimite, ordered by date and
		' then sindicato code, so the last item is the latest change on or before the limit.
		lSQL = lSQL & " WHERE CodPessoa = %" & pCodPessoa
		lSQL = lSQL & " AND DataAlteracao <= @" & pDataLimite
		lSQL = lSQL & " Order By DataAlteracao, CodSindicato "
		
		Dim lCmd As CRSql80.CRSql
		lCmd = oSQL
		' The text runs only when CR_Traduz returns True; on False, error 1019 carries CR_MsgErro
		' and the generated SQL for diagnosis.
		If lCmd.CR_Traduz(lSQL, False) Then
			mDset = mCnx.Execute(lCmd.CR_SQLGerado, , 0)
		Else 
			Err.Raise(1019, ctObj & "BuscaIntervalo", lCmd.CR_MsgErro & vbNewLine & lCmd.CR_SQLGerado, ctErr)
		End If
		lCmd = Nothing
		
		Do While Not mDset.EOF
			lHistSindicato = New o77HistoricoSindicato
			
			' Prefixing "0" turns a Null or empty value into "0" and leaves digits intact, e.g. 15
			' becomes "015" and CInt gives 15.
			lHistSindicato.CodPessoa = CInt(0 & mDset("CodPessoa").Value)
			' Concatenating with an empty string turns a Null field into an empty string instead
			' of failing the assignment.
			lHistSindicato.DataAlteracao = "" & mDset("DataAlteracao").Value
			lHistSindicato.CodSindicato = "" & mDset("CodSindicato").Value
			lHistSindicato.Observacao = "" & mDset("Observacao").Value
			
			lHistSindicatos.Add(lHistSindicato)
			
			mDset.MoveNext()
			VBLibrary.VB6Methods.DoEvents6()
		Loop 
		
		mDset.Close()
		mDset = Nothing
		
		BuscaIntervalo = lHistSindicatos
	End Function
	
	
	'--- CriaHistoricoInicial.
	Public Sub CriaHistoricoInicial(ByVal pMandatorio As Boolean, ByVal pAtivos As Short)
		Dim lHistSindicato As o77HistoricoSindicato
		Dim lFuncs As ADODB.Recordset
		Dim lSQL As String = ""
		
		' Valida abertura de conexão
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "CriaHistoricoInicial", , ctErr)
		End If
		
		' Valida existência informações
		If mTipoBanco = - 1 Then
			Err.Raise(1020, ctObj & "CriaHistoricoInicial", , ctErr)
		End If
		
		' True wipes the whole table before rebuilding it; False refuses to run when the table
		' already has any row.
		If pMandatorio Then
			Dim lCmd As CRSql80.CRSql
			lCmd = oSQL
			If lCmd.CR_Traduz("DELETE FROM RGL_HISTORICO_SINDICATO", False) Then
				mCnx.Execute(lCmd.CR_SQLGerado , , -1)
			Else 
				Err.Raise(1019, ctObj & "CriaHistoricoInicial", lCmd.CR_MsgErro & vbNewLine & lCmd.CR_SQLGerado, ctErr)
			End If
			lCmd = Nothing
		Else 
			Dim lCmd As CRSql80.CRSql
			lCmd = oSQL
			If lCmd.CR_Traduz("SELECT * FROM RGL_HISTORICO_SINDICATO", False) Then
				lFuncs = mCnx.Execute(lCmd.CR_SQLGerado, , 0)
			Else 
				Err.Raise(1019, ctObj & "CriaHistoricoInicial", lCmd.CR_MsgErro & vbNewLine & lCmd.CR_SQLGerado, ctErr)
			End If
			lCmd = Nothing
			
			' Any existing row stops the run after a message box, so calling again without
			' pMandatorio leaves the table unchanged.
			If Not lFuncs.EOF Then
				lFuncs.Close()
				VBLibrary.VB6Methods.MsgBox6("Existem informações na tabela RGL_HISTORICO_SINDICATO, Histórico não atualizado.", MsgBoxStyle.OkOnly, Nothing)
				Exit Sub
			End If
			lFuncs.Close()
		End If
		
		lSQL = "SELECT pfuCodPessoa,pfuDtInicioContrato,pffCodSindicato"
		lSQL = lSQL & " FROM PESSOA_FUNC,PESSOA_FIS_FUNC,MATRICULA_EXTERNA,CPA_PESSOA"
		lSQL = lSQL & " WHERE pfuCodPessoa=pffCodPessoa"
		lSQL = lSQL & " AND pfuCodPessoa=mteCodPessoa"
		lSQL = lSQL & " AND codpessoa=pfuCodPessoa"
		
		' With pAtivos equal to 1, employees whose mteUltSituacao equals the $[3] value are left
		' out; any other pAtivos keeps all of them.
		If pAtivos = 1 Then
			lSQL = lSQL & " AND mteUltSituacao <> $[3]"
		End If
		
		Dim lCmd2 As CRSql80.CRSql
		lCmd2 = oSQL
		If lCmd2.CR_Traduz(lSQL, False) Then
			lFuncs = mCnx.Execute(lCmd2.CR_SQLGerado, , 0)
		Else 
			Err.Raise(1019, ctObj & "CriaHistoricoInicial", lCmd2.CR_MsgErro & vbNewLine & lCmd2.CR_SQLGerado, ctErr)
		End If
		lCmd2 = Nothing
		
		Do While Not lFuncs.EOF
			' Employees missing either the contract start date or the sindicato code get no
			' history row.
			If Not("" & lFuncs("pfuDtInicioContrato").Value = "") And Not("" & lFuncs("pffCodSindicato").Value = "") Then
				lHistSindicato = New o77HistoricoSindicato
				lHistSindicato.CodPessoa = CInt(lFuncs("pfuCodPessoa").Value)
				lHistSindicato.DataAlteracao = CStr(lFuncs("pfuDtInicioContrato").Value)
				lHistSindicato.CodSindicato = CStr(lFuncs("pffCodSindicato").Value)
				lHistSindicato.Observacao = "Sindicato na admissão"
				' Inclui repeats the connection checks and runs BuscaChave for each employee, so
				' one initial row costs at least two statements, and three when a row already
				' exists.
				Inclui(lHistSindicato)
			End If
			lFuncs.MoveNext()
			VBLibrary.VB6Methods.DoEvents6()
		Loop 
		
		lFuncs.Close()
		lFuncs = Nothing
		lHistSindicato = Nothing
		
	End Sub
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	'--- HistSindicatos.
	Public ReadOnly Property HistSindicatos() As Collection
		Get
			HistSindicatos = mHistSindicatos
		End Get
	End Property
	
	'--- Item.
	Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77HistoricoSindicato
		Get
			Dim lHistSindicato As o77HistoricoSindicato
			
			' Indexing is 1-based like Collection; out-of-range values such as 0, or 4 when there
			' are three items, return Nothing instead of raising.
			If pIndice >= 1 And pIndice <= mHistSindicatos.Count Then
				lHistSindicato = mHistSindicatos(pIndice)
			Else
				lHistSindicato = Nothing
			End If
			Item = lHistSindicato
		End Get
	End Property
	
	'--- Contador.
	Public ReadOnly Property Contador() As Short
		Get
			' mHistSindicatos stays Nothing until Carrega runs, so Contador, Item and
			' HistSindicatos need a prior Carrega call.
			Contador = mHistSindicatos.Count
		End Get
	End Property
	
	'--- Carrega.
	Public Sub Carrega(ByVal pCodPessoa As Integer, ByVal pDataAlteracao As String, ByVal pCodSindicato As String)
		Dim lHistSindicato As o77HistoricoSindicato
		Dim lSQL As String = ""
		
		' Valida abertura de conexão
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Carrega", , ctErr)
		End If
		
		If mTipoBanco = - 1 Then
			Err.Raise(1020, ctObj & "Carrega", , ctErr)
		End If
		
		' Each call discards the previous collection and builds a new one, so references obtained
		' earlier from HistSindicatos keep the old items.
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		' Se a coleção já foi instanciada
		If Not mHistSindicatos Is Nothing Then
			' Destrói a coleção
			mHistSindicatos = Nothing
		End If
		
		' Cria a coleção
		mHistSindicatos = New Collection
		
		Err.Clear()
		
		lSQL = "SELECT * FROM RGL_HISTORICO_SINDICATO"
		lSQL = lSQL & " WHERE CodPessoa = %" & pCodPessoa
		
		' An empty pDataAlteracao loads every row of the person; pCodSindicato does not enter the
		' query.
		If pDataAlteracao <> "" Then
			lSQL = lSQL & " AND DataAlteracao = @" & pDataAlteracao
		End If
		
		lSQL = lSQL & " Order By DataAlteracao, CodSindicato "
		
		Dim lCmd As CRSql80.CRSql
		lCmd = oSQL
		If lCmd.CR_Traduz(lSQL, False) Then
			mDset = mCnx.Execute(lCmd.CR_SQLGerado, , 0)
		Else 
			Err.Raise(1019, ctObj & "Carrega", lCmd.CR_MsgErro & vbNewLine & lCmd.CR_SQLGerado, ctErr)
		End If
		lCmd = Nothing
		
		Do While Not mDset.EOF
			lHistSindicato = New o77HistoricoSindicato
			
			lHistSindicato.CodPessoa = CInt(0 & mDset("CodPessoa").Value)
			lHistSindicato.DataAlteracao = "" & mDset("DataAlteracao").Value
			lHistSindicato.CodSindicato = "" & mDset("CodSindicato").Value
			lHistSindicato.Observacao = "" & mDset("Observacao").Value
			
			mHistSindicatos.Add(lHistSindicato)
			
			mDset.MoveNext()
			VBLibrary.VB6Methods.DoEvents6()
		Loop 
		
		mDset.Close()
		mDset = Nothing
	End Sub
	
	'--- Inclui.
	Public Sub Inclui(ByVal pObjeto As o77HistoricoSindicato)
		Dim lSQL As String = ""
		
		' Valida abertura de conexão
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Inclui", , ctErr)
		End If
		
		' Valida existência informações
		If mTipoBanco = - 1 Then
			Err.Raise(1020, ctObj & "Inclui", , ctErr)
		End If
		
		' Apaga o registro, se já existir.
		If BuscaChave(pObjeto.CodPessoa, pObjeto.DataAlteracao, pObjeto.CodSindicato) Then
			Me.Exclui(pObjeto)
		End If
		
		lSQL = "INSERT INTO RGL_HISTORICO_SINDICATO("
		lSQL = lSQL & "CodPessoa,"
		lSQL = lSQL & "DataAlteracao,"
		lSQL = lSQL & "CodSindicato,"
		lSQL = lSQL & "Observacao)"
		lSQL = lSQL & " VALUES ("
		
		With pObjeto
			lSQL = lSQL & "%" & .CodPessoa & ","
			lSQL = lSQL & "@" & .DataAlteracao & ","
			lSQL = lSQL & "$[" & .CodSindicato & "],"
			lSQL = lSQL & "$[" & .Observacao & "])"
			
			Dim lCmd As CRSql80.CRSql
			lCmd = oSQL
			If lCmd.CR_Traduz(lSQL, False) Then
				mCnx.Execute(lCmd.CR_SQLGerado , , -1)
			Else 
				Err.Raise(1019, ctObj & "Inclui", lCmd.CR_MsgErro & vbNewLine & lCmd.CR_SQLGerado, ctErr)
			End If
			lCmd = Nothing
		End With
	End Sub
	
	
	'--- Edita.
	Public Sub Edita(ByVal pObjeto As o77HistoricoSindicato)
		Dim lSQL As String = ""
		
		' Valida abertura de conexão
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Edita", , ctErr)
		End If
		
		' Valida existência informações
		If mTipoBanco = - 1 Then
			Err.Raise(1020, ctObj & "Edita", , ctErr)
		End If
		
		' A missing key sets mCodErro to 45 and returns without raising any error.
		If Not BuscaChave(pObjeto.CodPessoa, pObjeto.DataAlteracao, pObjeto.CodSindicato) Then
			mCodErro = 45
			Exit Sub
		End If
		
		With pObjeto
			' Only Observacao changes, and person and date select the row, so changing the date or
			' the sindicato needs Exclui followed by Inclui.
			lSQL = "UPDATE RGL_HISTORICO_SINDICATO SET "
			lSQL = lSQL & "Observacao =$[" & .Observacao & "]"
			lSQL = lSQL & " WHERE CodPessoa = %" & .CodPessoa
			lSQL = lSQL & " AND DataAlteracao = @" & .DataAlteracao
			
			Dim lCmd As CRSql80.CRSql
			lCmd = oSQL
			If lCmd.CR_Traduz(lSQL, False) Then
				mCnx.Execute(lCmd.CR_SQLGerado , , -1)
			Else 
				Err.Raise(1019, ctObj & "Edita", lCmd.CR_MsgErro & vbNewLine & lCmd.CR_SQLGerado, ctErr)
			End If
			lCmd = Nothing
		End With
	End Sub
	
	'--- BuscaChave.
	Private Function BuscaChave(ByVal pCodPessoa As Integer, ByVal pDataAlteracao As String, ByVal pCodSindicato As String) As Boolean
		Dim lHistoricoSindicato As ADODB.Recordset
		Dim lSQL As String = ""
		
		' Valida abertura de conexão
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "BuscaChave", , ctErr)
		End If
		
		If mTipoBanco = - 1 Then
			Err.Raise(1020, ctObj & "BuscaChave", , ctErr)
		End If
		
		lSQL = "SELECT * FROM RGL_HISTORICO_SINDICATO"
		' The existence test filters on person and date only; pCodSindicato is accepted but not
		' part of the filter.
		lSQL = lSQL & " WHERE CodPessoa = %" & pCodPessoa
		lSQL = lSQL & " AND DataAlteracao = @" & pDataAlteracao
		
		Dim lCmd As CRSql80.CRSql
		lCmd = oSQL
		If lCmd.CR_Traduz(lSQL, False) Then
			lHistoricoSindicato = mCnx.Execute(lCmd.CR_SQLGerado, , 0)
		Else 
			Err.Raise(1019, ctObj & "BuscaChave", lCmd.CR_MsgErro & vbNewLine & lCmd.CR_SQLGerado, ctErr)
		End If
		lCmd = Nothing
		
		If lHistoricoSindicato.EOF Then
			BuscaChave = False
		Else 
			BuscaChave = True
		End If
		
		lHistoricoSindicato.Close()
		lHistoricoSindicato = Nothing
	End Function
	
	'--- Exclui.
	Public Sub Exclui(ByVal pObjeto As o77HistoricoSindicato)
		Dim lSQL As String = ""
		
		' Valida abertura de conexão
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Exclui", , ctErr)
		End If
		
		If mTipoBanco = - 1 Then
			Err.Raise(1020, ctObj & "Exclui", , ctErr)
		End If
		
		With pObjeto
			' Removes every row of the person on that date, whatever its CodSindicato.
			lSQL = "DELETE FROM RGL_HISTORICO_SINDICATO"
			lSQL = lSQL & " WHERE CodPessoa = %" & .CodPessoa
			lSQL = lSQL & " AND DataAlteracao = @" & .DataAlteracao
			
			Dim lCmd As CRSql80.CRSql
			lCmd = oSQL
			If lCmd.CR_Traduz(lSQL, False) Then
				mCnx.Execute(lCmd.CR_SQLGerado , , -1)
			Else 
				Err.Raise(1019, ctObj & "Exclui", lCmd.CR_MsgErro & vbNewLine & lCmd.CR_SQLGerado, ctErr)
			End If
			lCmd = Nothing
		End With
	End Sub
	
	
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Drops the recordset and connection references only; the connection is not closed, so the
	''' caller that set BDConexao keeps ownership of it.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	Public Sub New()
		MyBase.New()
		mCnx = Nothing
		mDset = Nothing
		' The -1 marker makes every data method raise 1020 until BDClasse is assigned.
		mTipoBanco = - 1
		Class_Initialize_VB6()
	End Sub

	''' <summary>
	''' Runs the cleanup in Class_Terminate_VB6 and suppresses finalization; a second call only
	''' repeats the reference release.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
