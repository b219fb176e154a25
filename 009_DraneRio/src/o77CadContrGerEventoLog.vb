' Loads, inserts and deletes rows of the ESO_CONTRL_GER_EVENTOS_LOG table through an ADODB
' connection, mapping each row to an o77ContrGerEventoLog object. The caller must assign BDConexao
' and BDClasse before any database method runs. Otherwise the method raises error 1002 or 1020.
' Every statement is built as text using $[ ], % and @ value markers. It is then passed to
' CR77Lib.oSQL.CR_Traduz, and only the resulting CR_SQLGerado is executed. Carrega fills the
' collection that Item, Contador and ContrGerEventosLog expose, and Inclui calls BuscaChave first
' to refuse a row whose key already exists.
Option Strict Off
Option Explicit On

Imports ADODB

Friend Class o77CadContrGerEventoLog
    Implements IDisposable
	' - Interface com o banco de dados CONTRL_GER_EVENTOS_LOG
	
	Private Const ctObj As String = "o77CadContrGerEventoLog:"
	''' <summary>
	''' Passed in the HelpFile position of every Err.Raise in this class.
	''' </summary>
	Private Const ctErr As String = _
	"MITADEX"
	
	' - Conexão de dados com o bando de dados
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Holds the open recordset only while Carrega runs, and Carrega closes it and sets it to
	''' Nothing at the end.
	''' </summary>
	Private mDset As ADODB.Recordset
	
	''' <summary>
	''' Rebuilt from scratch on each Carrega, so it stays Nothing until the first load.
	''' </summary>
	Private mContrGerEventosLog As Collection
	Private mOrdemSet As Short
	
	''' <summary>
	''' Set to -1 by New, and each database method raises error 1020 until BDClasse assigns another
	''' value.
	''' </summary>
	Private mTipoBanco As Short
	Private mCodErro As Short
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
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
	
	ReadOnly Property ContrGerEventosLog() As Collection
		Get
			ContrGerEventosLog = mContrGerEventosLog
		End Get
	End Property
	
	''' <summary>
	''' Reads the Collection by position, which starts at 1, so Carrega must have run first.
	''' </summary>
	Default ReadOnly Property Item(ByVal pIndice As Short) As o77ContrGerEventoLog
		Get
			Item = mContrGerEventosLog.Item(pIndice)
		End Get
	End Property
	
	ReadOnly Property Contador() As Short
		Get
			Contador = mContrGerEventosLog.Count
		End Get
	End Property
	
	''' <summary>
	''' Replaces the loaded list with the rows of one company. It narrows the rows by event and
	''' month, and optionally by date, only when pCodEvento is not empty. When pCodEvento is empty,
	''' pMesCompet, iCompRet and pDtEvento are all ignored.
	''' </summary>
	Public Sub Carrega(ByVal pCodEmpresa As String, ByVal pCodEvento As String, ByVal pMesCompet As Integer, ByVal iCompRet As Integer, ByVal pDtEvento As Object)
		Dim obj As o77ContrGerEventoLog
		Dim sSQL As String
		Dim VIni As Object
		
		sSQL = ""
		VIni = Nothing
		
		' - Se a conexão não estiver aberta, sai fora
		
		If (mCnx Is Nothing) Then
			Err.Raise(1002, "o77CadContrGerEventoLog:Carrega", , ctErr, )
		End If
		
		If mTipoBanco = -1 Then
			Err.Raise(1020, "o77CadContrGerEventoLog:Carrega", , ctErr, )
		End If
		
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		' Dropping the old collection first means a failed query further down still leaves an
		' empty list rather than the previous rows.
		If Not mContrGerEventosLog Is Nothing Then
			mContrGerEventosLog = Nothing
		End If
		mContrGerEventosLog = New Collection
		
		Err.Clear()
		
		sSQL = "SELECT * FROM ESO_CONTRL_GER_EVENTOS_LOG"
		sSQL = sSQL & " WHERE CodEmpresa =$[" & pCodEmpresa & "]"
		If pCodEvento <> "" Then
			sSQL = sSQL & " AND CodEvento =$[" & pCodEvento & "]"
			sSQL = sSQL & " AND MesCompet = %" & pMesCompet
			' Any nonzero iCompRet counts as True and adds a lower DtEvento bound. That bound is
			' derived from pDtEvento by DateAdd6 with the VB6 DateAdd arguments "m" and -2.
			If iCompRet Then
				VIni = VBLibrary.VB6VariantMethods.DateAdd6("m", -2, pDtEvento)
				sSQL = sSQL & " AND DtEvento >= @" & VIni
			End If
		End If
		
		' Rows come grouped by event and with the newest DtEvento first within each event.
		sSQL = sSQL & " ORDER BY CodEvento, DtEvento DESC "
		
		With CR77Lib.oSQL
			' When CR_Traduz returns False, error 1019 is raised with its message and the
			' generated SQL, and nothing is executed.
			If .CR_Traduz(sSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, "o77CadContrGerEventoLog:Carrega", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, )
			End If
		End With
		
		While Not mDset.EOF
			obj = New o77ContrGerEventoLog
			' "" & Value turns a Null column into an empty string. 0 & Value turns Null into "0",
			' and late binding converts that string into the numeric property. For example, NrSeq
			' 7 becomes "07", which is stored as 7.
			obj.CodEmpresa = "" & mDset.Fields("CodEmpresa").Value
			obj.CodEvento = "" & mDset.Fields("CodEvento").Value
			obj.MesCompet = 0 & mDset.Fields("MesCompet").Value
			obj.DtEvento = "" & mDset.Fields("DtEvento").Value
			obj.HrEvento = "" & mDset.Fields("HrEvento").Value
			obj.NrSeq = 0 & mDset.Fields("NrSeq").Value
			obj.Situacao = 0 & mDset.Fields("Situacao").Value
			obj.DtExecucao = "" & mDset.Fields("DtExecucao").Value
			obj.HrExecucao = "" & mDset.Fields("HrExecucao").Value
			obj.NrSeqLog = 0 & mDset.Fields("NrSeqLog").Value
			obj.CodUsuario = "" & mDset.Fields("CodUsuario").Value
			
			mContrGerEventosLog.Add(obj)
			
			mDset.MoveNext()
			
			' Yields to pending window messages between rows, so other event handlers can run
			' while a long result is read.
			VBLibrary.VB6Methods.DoEvents6()
		End While
		mDset.Close()
		mDset = Nothing
	End Sub
	
	''' <summary>
	''' Inserts one row built from pObjeto. A row with the same CodEmpresa, CodEvento and MesCompet
	''' must not already exist; in that case error 15 is raised and nothing is inserted.
	''' </summary>
	Public Sub Inclui(ByVal pObjeto As o77ContrGerEventoLog)
		Dim sSQL As String
		sSQL = ""
		
		' - Se a conexão não estiver aberta, sai fora
		
		If (mCnx Is Nothing) Then
			Err.Raise(1002, "o77CadContrGerEventoLog:Inclui", , ctErr, )
		End If
		
		If mTipoBanco = -1 Then
			Err.Raise(1020, "o77CadContrGerEventoLog:Inclui", , ctErr, )
		End If
		
		If BuscaChave(pObjeto.CodEmpresa, pObjeto.CodEvento, pObjeto.MesCompet) Then
			mCodErro = 15
			Err.Raise(mCodErro, "o77CadContrGerEventoLog:Inclui", , ctErr, )
		End If
		
		sSQL = "INSERT INTO ESO_CONTRL_GER_EVENTOS_LOG("
		sSQL = sSQL & "CodEmpresa,"
		sSQL = sSQL & "CodEvento,"
		sSQL = sSQL & "MesCompet,"
		sSQL = sSQL & "DtEvento,"
		sSQL = sSQL & "HrEvento,"
		sSQL = sSQL & "NrSeq,"
		sSQL = sSQL & "Situacao,"
		sSQL = sSQL & "DtExecucao,"
		sSQL = sSQL & "HrExecucao,"
		sSQL = sSQL & "NrSeqLog,"
		sSQL = sSQL & "CodUsuario)"
		sSQL = sSQL & " VALUES ("
		
		With pObjeto
			sSQL = sSQL & "$[" & .CodEmpresa & "],"
			sSQL = sSQL & "$[" & .CodEvento & "],"
			sSQL = sSQL & "%" & .MesCompet & ","
			' A blank or space-only date is written as SQL NULL, while hour and user text is
			' always written quoted, even when empty.
			If Trim(.DtEvento) = "" Then
				sSQL = sSQL & "NULL" & ","
			Else
				sSQL = sSQL & "@" & .DtEvento & ","
			End If
			sSQL = sSQL & "$[" & .HrEvento & "],"
			sSQL = sSQL & "%" & .NrSeq & ","
			sSQL = sSQL & "%" & .Situacao & ","
			If Trim(.DtExecucao) = "" Then
				sSQL = sSQL & "NULL" & ","
			Else
				sSQL = sSQL & "@" & .DtExecucao & ","
			End If
			sSQL = sSQL & "$[" & .HrExecucao & "],"
			sSQL = sSQL & "%" & .NrSeqLog & ","
			sSQL = sSQL & "$[" & .CodUsuario & "])"
		End With
		
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) Then
				Call mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
			Else
				Err.Raise(1019, "o77CadContrGerEventoLog:Inclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, )
			End If
		End With
	End Sub
	
	''' <summary>
	''' Returns True when at least one row matches the three key values, and raises the same errors
	''' as the public methods.
	''' </summary>
	Private Function BuscaChave(ByVal pCodEmpresa As String, ByVal pCodEvento As String, ByVal pMesCompet As Integer) As Boolean
		Dim sSQL As String
		' This local recordset hides the field of the same name, so the check made during Inclui
		' never disturbs mDset.
		Dim mDset As ADODB.Recordset
		
		sSQL = ""
		
		' - Se a conexão não estiver aberta, sai fora
		
		If (mCnx Is Nothing) Then
			Err.Raise(1002, "o77CadContrGerEventoLog:BuscaChave", , ctErr, )
		End If
		
		If mTipoBanco = -1 Then
			Err.Raise(1020, "o77CadContrGerEventoLog:BuscaChave", , ctErr, )
		End If
		
		
		sSQL = "SELECT * FROM ESO_CONTRL_GER_EVENTOS_LOG"
		sSQL = sSQL & " WHERE CodEmpresa =$[" & pCodEmpresa & "]"
		sSQL = sSQL & " AND CodEvento =$[" & pCodEvento & "]"
		sSQL = sSQL & " AND MesCompet = %" & pMesCompet
		
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, "o77CadContrGerEventoLog:BuscaChave", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, )
			End If
		End With
		
		If mDset.EOF Then
			BuscaChave = False
		Else
			BuscaChave = True
		End If
		
		mDset.Close()
		mDset = Nothing
	End Function
	
	''' <summary>
	''' Deletes every row that shares pObjeto's CodEmpresa, CodEvento and MesCompet, whatever its
	''' NrSeq or dates. No error is raised when no row matches.
	''' </summary>
	Public Sub Exclui(ByVal pObjeto As o77ContrGerEventoLog)
		Dim sSQL As String
		sSQL = ""
		
		' - Se a conexão não estiver aberta, sai fora
		
		If (mCnx Is Nothing) Then
			Err.Raise(1002, "o77CadContrGerEventoLog:Exclui", , ctErr, )
		End If
		
		If mTipoBanco = -1 Then
			Err.Raise(1020, "o77CadContrGerEventoLog:Exclui", , ctErr, )
		End If
		
		
		With pObjeto
			sSQL = "DELETE FROM ESO_CONTRL_GER_EVENTOS_LOG"
			sSQL = sSQL & " WHERE CodEmpresa =$[" & .CodEmpresa & "]"
			sSQL = sSQL & " AND CodEvento =$[" & .CodEvento & "]"
			sSQL = sSQL & " AND MesCompet = %" & .MesCompet
		End With
		
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) Then
				Call mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
			Else
				Err.Raise(1019, "o77CadContrGerEventoLog:Exclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, )
			End If
		End With
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	Private Sub Class_Terminate_VB6()		 ' Destribui o objeto
		' Errors while closing are ignored, so disposal never throws even if the recordset was
		' never opened.
		On Error Resume Next
		
		FechaRecordset(mDset)
		mDset = Nothing
		' Only releases the reference, because Close is not called on the connection here.
		mCnx = Nothing
	End Sub
	
	Public Sub New()
		MyBase.New()
		mCnx = Nothing
		mDset = Nothing
		mTipoBanco = -1
		Class_Initialize_VB6()
	End Sub
	
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
	
	''' <summary>
	''' Runs the cleanup whether disposing is True or False.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
