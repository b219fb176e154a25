' Reads, inserts, updates and deletes one device's display messages in CPA_DISSOLLELOR_MENSAGEM,
' each identified by device code, message group and message type. Each data method builds a SQL
' string with markers (% before numbers, $[...] around text), passes it to CR77Lib.oSQL.CR_Traduz
' and runs the generated SQL on the connection given through BDConexao. BDConexao and BDClasse
' must be set first, or errors 1002 and 1020 are raised. Carrega rebuilds the Mensagens collection
' that Itens and Contador read. Inclui, Edita and Exclui write straight to the table and leave
' that collection untouched until the next Carrega.
Option Strict Off
Option Explicit On
''' <summary>
''' Register of one device's display messages. Each message is keyed by device, message group and
''' message type, and is read from and written to CPA_DISSOLLELOR_MENSAGEM.
''' </summary>
Friend Class o77CadDispMsg
	Implements System.IDisposable
	
	''' <summary>
	''' ctObj is joined to the method name to form the Source of every raised error, e.g.
	''' "o77CadDispMsg:Carrega". Every Err.Raise here passes ctErr as its HelpFile argument.
	''' </summary>
	Const ctObj As String = "o77CadDispMsg:"
	Const ctErr As String = "MITADEX"
	
	''' <summary>
	''' Holds the number raised for key conflicts: 15 when Inclui finds the key already present, 45
	''' when Edita finds it missing.
	''' </summary>
	Private mCodErro As Integer
	Private mDescErro As String
	Private mTipoErro As Short
	
	Private mCnx As ADODB.Connection
	Private mDset As ADODB.Recordset
	Private mMensagens As Collection
	Private mOrdemSet As Short
	
	''' <summary>
	''' New sets this to -1, meaning "not configured". Every data method raises 1020 while it stays
	''' -1.
	''' </summary>
	Private mTipoBanco As Short
	
	Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			' mCnx ends up referring to the caller's connection object, so opening and closing it
			' stay with the caller. Teardown only drops the reference.
			mCnx = New ADODB.Connection
			mCnx = Value
		End Set
	End Property
	
	
	WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property
	
	
	WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Returns the live collection, not a copy. It is Nothing until Carrega has run, so Itens and
	''' Contador fail before the first load.
	''' </summary>
	ReadOnly Property Mensagens() As Collection
		Get
			Mensagens = mMensagens
		End Get
	End Property
	
	''' <summary>
	''' The index is 1-based, as in any VB Collection.
	''' </summary>
	Default ReadOnly Property Itens(ByVal pIndice As Short) As o77DispMsg
		Get
			Itens = mMensagens.Item(pIndice)
		End Get
	End Property
	
	
	ReadOnly Property Contador() As Short
		Get
			Contador = mMensagens.Count
		End Get
	End Property
	
	Sub Carrega(ByVal pCodDissollelor As Short, ByVal pCodGrupoMensagem As Short, ByVal pTipoMensagem As Short)
		Dim oObjeto As o77DispMsg
		Dim vSQL As String
		
		vSQL = ""
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Carrega",  , ctErr, )
		End If
		
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "Carrega",  , ctErr, )
		End If
		
		'UPGRADE_NOTE: Object mDset may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		' The collection is replaced, not appended to, so each call discards the previous list.
		If Not mMensagens Is Nothing Then
			'UPGRADE_NOTE: Object mMensagens may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			mMensagens = Nothing
		End If
		
		mMensagens = New Collection
		
		Err.Clear()
		
		vSQL = "SELECT * FROM CPA_DISSOLLELOR_MENSAGEM"
		
		vSQL = vSQL & " WHERE CodDissollelor = %" & pCodDissollelor
		
		' With a group above zero, only the row with that group and type is read, unordered.
		' Otherwise pTipoMensagem is ignored: Carrega(3, 0, 5) returns every message of device 3,
		' sorted by group and then type.
		If pCodGrupoMensagem > 0 Then
			vSQL = vSQL & " AND CodGrupoMensagem = %" & pCodGrupoMensagem
			vSQL = vSQL & " AND TipoMensagem = %" & pTipoMensagem
		Else
			vSQL = vSQL & " Order By CodGrupoMensagem,TipoMensagem "
		End If
		
		With CR77Lib.oSQL
			
			' When CR_Traduz cannot translate the marker syntax, error 1019 is raised with its
			' message and the generated SQL text.
			If .CR_Traduz(vSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "Carrega",  .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, )
			End If
			
		End With 
		
		While Not mDset.EOF
			
			oObjeto = New o77DispMsg
			
			' Prefixing "0" turns a Null column into "0" and, e.g., 7 into "07". With Option
			' Strict Off, that string is converted back to the numeric property.
			oObjeto.CodDissollelor = 0 & mDset("CodDissollelor").Value
			oObjeto.CodGrupoMensagem = 0 & mDset("CodGrupoMensagem").Value
			oObjeto.TipoMensagem = 0 & mDset("TipoMensagem").Value
			' Prefixing "" turns a Null text column into an empty string.
			oObjeto.MsgLinha1 = "" & mDset("MsgLinha1").Value
			oObjeto.MsgLinha2 = "" & mDset("MsgLinha2").Value
			oObjeto.NroCaracteresUsados = 0 & mDset("NroCaracteresUsados").Value
			oObjeto.Estilo = 0 & mDset("Estilo").Value
			oObjeto.TempoExibicao = 0 & mDset("TempoExibicao").Value
			
			mMensagens.Add(oObjeto)
			mDset.MoveNext()
			VBLibrary.VB6Methods.DoEvents6()
		End While 
		
		mDset.Close()
		
		'UPGRADE_NOTE: Object mDset may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		mDset = Nothing
		
	End Sub
	
	Sub Inclui(ByVal pObjeto As o77DispMsg)
		Dim vSQL As String
		
		vSQL = ""
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Inclui",  , ctErr, )
		End If
		
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "Inclui",  , ctErr, )
		End If
		
		' Checks for a duplicate before inserting, so a second row with the same key is refused
		' with error 15.
		If BuscaChave(pObjeto.CodDissollelor, pObjeto.CodGrupoMensagem, pObjeto.TipoMensagem) Then
			mCodErro = 15
			Err.Raise(mCodErro, ctObj & "Inclui",  , ctErr, )
		End If
		
		vSQL = "INSERT INTO CPA_DISSOLLELOR_MENSAGEM("
		vSQL = vSQL & "CodDissollelor,"
		vSQL = vSQL & "CodGrupoMensagem,"
		vSQL = vSQL & "TipoMensagem,"
		
		vSQL = vSQL & "MsgLinha1,"
		vSQL = vSQL & "MsgLinha2,"
		vSQL = vSQL & "NroCaracteresUsados,"
		vSQL = vSQL & "Estilo,"
		
		vSQL = vSQL & "TempoExibicao)"
		
		vSQL = vSQL & " VALUES ("
		
		With pObjeto
			
			vSQL = vSQL & "%" & .CodDissollelor & ","
			vSQL = vSQL & "%" & .CodGrupoMensagem & ","
			vSQL = vSQL & "%" & .TipoMensagem & ","
			
			' Text values are wrapped in $[...] so CR_Traduz can render them as string literals
			' for the target database.
			vSQL = vSQL & "$[" & .MsgLinha1 & "],"
			vSQL = vSQL & "$[" & .MsgLinha2 & "],"
			vSQL = vSQL & "%" & .NroCaracteresUsados & ","
			vSQL = vSQL & "%" & .Estilo & ","
			
			vSQL = vSQL & "%" & .TempoExibicao & ")"
			
		End With 
		
		With CR77Lib.oSQL
			If .CR_Traduz(vSQL, False) Then
				
				mCnx.Execute(.CR_SQLGerado)
			Else
				
				Err.Raise(1019, ctObj & "Inclui",  .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, )
				
			End If
		End With 
		
	End Sub
	
	Sub Edita(ByVal pObjeto As o77DispMsg)
		Dim vSQL As String
		
		vSQL = ""
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Edita",  , ctErr, )
		End If
		
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "Edita",  , ctErr, )
		End If
		
		' Only rows that already exist can be edited. The key fields feed only the WHERE clause,
		' so a key cannot be changed here; that takes Exclui followed by Inclui.
		If Not BuscaChave(pObjeto.CodDissollelor, pObjeto.CodGrupoMensagem, pObjeto.TipoMensagem) Then
			mCodErro = 45
			Err.Raise(mCodErro, ctObj & "Edita",  , ctErr, )
		End If
		
		With pObjeto
			vSQL = "UPDATE CPA_DISSOLLELOR_MENSAGEM SET "
			
			vSQL = vSQL & "MsgLinha1 =$[" & .MsgLinha1 & "],"
			vSQL = vSQL & "MsgLinha2 =$[" & .MsgLinha2 & "],"
			vSQL = vSQL & "NroCaracteresUsados = %" & .NroCaracteresUsados & ","
			vSQL = vSQL & "Estilo = %" & .Estilo & ","
			vSQL = vSQL & "TempoExibicao = %" & .TempoExibicao
			
			vSQL = vSQL & " WHERE CodDissollelor = %" & .CodDissollelor
			vSQL = vSQL & " AND CodGrupoMensagem = %" & .CodGrupoMensagem
			vSQL = vSQL & " AND TipoMensagem = %" & .TipoMensagem
			
		End With 
		
		With CR77Lib.oSQL
			If .CR_Traduz(vSQL, False) Then
				
				mCnx.Execute(.CR_SQLGerado)
			Else
				
				Err.Raise(1019, ctObj & "Edita",  .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, )
				
			End If
		End With 
		
		
	End Sub
	
	''' <summary>
	''' Returns True when at least one row matches the full three-part key. The auxiliary recordset
	''' is closed before returning, so nothing stays open.
	''' </summary>
	Private Function BuscaChave(ByVal pCodDissollelor As Short, ByVal pCodGrupoMensagem As Short, ByVal pTipoMensagem As Short) As Boolean
		Dim vRsAux As ADODB.Recordset
		Dim vSQL As String
		
		vSQL = ""
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "BuscaChave",  , ctErr, )
		End If
		
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "BuscaChave",  , ctErr, )
		End If
		
		vSQL = "SELECT * FROM CPA_DISSOLLELOR_MENSAGEM"
		vSQL = vSQL & " WHERE CodDissollelor = %" & pCodDissollelor
		vSQL = vSQL & " AND CodGrupoMensagem = %" & pCodGrupoMensagem
		vSQL = vSQL & " AND TipoMensagem = %" & pTipoMensagem
		
		With CR77Lib.oSQL
			If .CR_Traduz(vSQL, False) Then
				
				vRsAux = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				
				Err.Raise(1019, ctObj & "BuscaChave",  .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, )
				
			End If
		End With 
		
		' vRsAux is only assigned on the success branch; the failure branch has already raised
		' 1019 before this point.
		If vRsAux.EOF Then
			BuscaChave = False
		Else
			BuscaChave = True
		End If
		
		vRsAux.Close()
		
		'UPGRADE_NOTE: Object vRsAux may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		vRsAux = Nothing
		
	End Function
	
	''' <summary>
	''' Unlike Inclui and Edita, no BuscaChave check is made, so a key with no row goes straight to
	''' the DELETE.
	''' </summary>
	Sub Exclui(ByVal pObjeto As o77DispMsg)
		Dim vSQL As String
		
		vSQL = ""
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Exclui",  , ctErr, )
		End If
		
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "Exclui",  , ctErr, )
		End If
		
		With pObjeto
			
			vSQL = "DELETE FROM CPA_DISSOLLELOR_MENSAGEM"
			vSQL = vSQL & " WHERE CodDissollelor = %" & .CodDissollelor
			vSQL = vSQL & " AND CodGrupoMensagem = %" & .CodGrupoMensagem
			vSQL = vSQL & " AND TipoMensagem = %" & .TipoMensagem
			
		End With 
		
		With CR77Lib.oSQL
			If .CR_Traduz(vSQL, False) Then
				
				mCnx.Execute(.CR_SQLGerado)
			Else
				
				Err.Raise(1019, ctObj & "Exclui",  .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, )
				
			End If
		End With 
		
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	Private Sub Class_Terminate_VB6()
		' Errors are suppressed so teardown never throws, even when nothing was ever loaded.
		On Error Resume Next
		'UPGRADE_NOTE: Object mDset may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	Public Sub New()
		MyBase.New()
		mDescErro = ""
		mCnx = Nothing
		mDset = Nothing
		mTipoBanco = -1
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Runs the terminate logic once and suppresses finalization.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		System.GC.SuppressFinalize(Me)
	End Sub
	
	''' <summary>
	''' Calls the terminate logic whatever the value of disposing.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
