' Maps one row of ESO_ACID_TRAB_PART_ATINGIDA onto private fields shown as properties, and reads,
' checks, inserts, updates and deletes rows through an ADO connection the caller supplies. Every
' statement is built as marked-up text holding the key values, passed to CR77Lib.oSQL.CR_Traduz,
' and the translated CR_SQLGerado is what runs. MontaSet opens a recordset kept in mDset and loads
' its first row through sMoveDados, and LeProximo walks the rest. BuscaChave records whether the
' key row exists, and Salva needs that result to choose between insert and update. Errors go to
' CR77Lib.oErr.CR_ExibeErros and are reported through Retorno: 0 success, 1 no row, 2 failure.
Option Strict Off
Option Explicit On

Imports VBLibrary

Friend Class o77EsoAcidTrabPAting
	Implements IDisposable
	
	'---------------------------------------------------------------------------------------
	' Inicio da Declaraao das Variaveis - ESO_ACID_TRAB_PART_ATINGIDA
	'---------------------------------------------------------------------------------------

	Const ctObj As String = "o77EsoAcidTrabPAting"
	
	''' <summary>
	''' Set by BuscaChave to whether a row with the current seven key values was found; Salva uses
	''' it to allow only an insert (not found) or only an update (found).
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave ran its query without error; Salva refuses to run while this is
	''' False.
	''' </summary>
	Private mBuscaChave As Boolean
	
	''' <summary>
	''' Connection given by the caller through BDConexao; this class only drops its reference on
	''' dispose and never closes it.
	''' </summary>
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Browsing cursor opened by MontaSet and advanced by LeProximo; it is released on the next
	''' MontaSet or on dispose.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Status for the last MontaSet, LeProximo, Salva, Exclui or sMoveDados call: 0 success, 1 no
	''' row or end of rows, 2 failure.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' Chooses MontaSet's filter: True lists every codParteAtingida for the other six key values,
	''' False filters on codParteAtingida as well.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Starts at -1 in the constructor; MontaSet and BuscaChave refuse to run until BDClasse has
	''' set another value.
	''' </summary>
	Private mTipoBanco As Short
'	chave primaria

	Private mDataGeracao As String 
	Private mHoraGeracao As String 
	Private mCodEmpresa As String 
	Private mNroFilial As Short 
	Private mcpfTrab As String 
	Private mnisTrab As String 
	Private mCodPessoa As Integer 
	Private mchvIdentificacao As String 
	Private mDtOcorrencia As String 
	Private mmatricula As String 
	Private mcodParteAtingida As String 
	Private mnomeParteAtingida As String 
	Private mChaveAlteracao As String 
	Private mlateralidade As Short 

'   Propriedades

'  Atribiutos

Public Property DataGeracao() As String
	Get
		DataGeracao = mDataGeracao
	End Get
	Set(ByVal value As String)
		mDataGeracao = value
	End Set
End Property

Public Property HoraGeracao() As String
	Get
		HoraGeracao = mHoraGeracao
	End Get
	Set(ByVal value As String)
		mHoraGeracao = value
	End Set
End Property

Public Property CodEmpresa() As String
	Get
		CodEmpresa = mCodEmpresa
	End Get
	Set(ByVal value As String)
		mCodEmpresa = value
	End Set
End Property

Public Property NroFilial() As Short
	Get
		NroFilial = mNroFilial
	End Get
	Set(ByVal value As Short)
		mNroFilial = value
	End Set
End Property

Public Property lateralidade() As Short
	Get
		lateralidade = mlateralidade
	End Get
	Set(ByVal value As Short)
		mlateralidade = value
	End Set
End Property

Public Property cpfTrab() As String
	Get
		cpfTrab = mcpfTrab
	End Get
	Set(ByVal value As String)
		mcpfTrab = value
	End Set
End Property

Public Property nisTrab() As String
	Get
		nisTrab = mnisTrab
	End Get
	Set(ByVal value As String)
		mnisTrab = value
	End Set
End Property

Public Property CodPessoa() As Integer
	Get
		CodPessoa = mCodPessoa
	End Get
	Set(ByVal value As Integer)
		mCodPessoa = value
	End Set
End Property

Public Property chvIdentificacao() As String
	Get
		chvIdentificacao = mchvIdentificacao
	End Get
	Set(ByVal value As String)
		mchvIdentificacao = value
	End Set
End Property

Public Property DtOcorrencia() As String
	Get
		DtOcorrencia = mDtOcorrencia
	End Get
	Set(ByVal value As String)
		mDtOcorrencia = value
	End Set
End Property

Public Property matricula() As String
	Get
		matricula = mmatricula
	End Get
	Set(ByVal value As String)
		mmatricula = value
	End Set
End Property

Public Property codParteAtingida() As String
	Get
		codParteAtingida = mcodParteAtingida
	End Get
	Set(ByVal value As String)
		mcodParteAtingida = value
	End Set
End Property

Public Property nomeParteAtingida() As String
	Get
		nomeParteAtingida = mnomeParteAtingida
	End Get
	Set(ByVal value As String)
		mnomeParteAtingida = value
	End Set
End Property

Public Property ChaveAlteracao() As String
	Get
		ChaveAlteracao = mChaveAlteracao
	End Get
	Set(ByVal value As String)
		mChaveAlteracao = value
	End Set
End Property


' Relacionamentos

Public Property BDConexao() As ADODB.Connection
	Get
		BDConexao = mCnx
	End Get
	Set(ByVal value As ADODB.Connection)
		' Setting a connection also sets mTotalSet to True, so assign TotalSet = False after
		' BDConexao if MontaSet should filter on codParteAtingida.
		mCnx = New ADODB.Connection
		mCnx = value
		mTotalSet = True
	End Set
End Property

Public ReadOnly Property Retorno() As Short
	Get
		Retorno = mRetorno
	End Get
End Property

Public WriteOnly Property TotalSet() As Boolean
	Set(ByVal value As Boolean)
		mTotalSet = value
	End Set
End Property

Public WriteOnly Property BDClasse() As Short
	Set(ByVal value As Short)
		mTipoBanco = value
	End Set
End Property

Public WriteOnly Property OrdemSet() As Short
	Set(ByVal value As Short)
		mOrdemSet = value
	End Set
End Property

'------------------------------------------------------------------------------------------------------
' Funcoes de tratamento da classe
'------------------------------------------------------------------------------------------------------

Public Sub MontaSet()

	' Any runtime error jumps to TrataErro, which reports it and leaves Retorno at 2.
	On Error GoTo TrataErro

	Dim mSSQL As String = ""

	If mCnx Is Nothing Then
		CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
		mRetorno = 2
		Exit Sub
	End If

	If mTipoBanco = -1 Then
		CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
		mRetorno = 2
		Exit Sub
	End If

	' The previous cursor is closed before a new one is opened, so one instance holds at most one
	' open browse at a time.
	FechaRecordset(mDset)
	mDset = Nothing
	mDset = New ADODB.Recordset
	mSSQL = "SELECT * FROM ESO_ACID_TRAB_PART_ATINGIDA"

	' Key values are pasted straight into the text: string fields go inside $[ ], the date fields
	' DataGeracao and DtOcorrencia follow @, and NroFilial follows %; with NroFilial = 3 this line
	' adds " AND NroFilial = %3".
	mSSQL = mSSQL & " WHERE "
	mSSQL = mSSQL & " DataGeracao = @" & mDataGeracao
	mSSQL = mSSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	mSSQL = mSSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
	mSSQL = mSSQL & " AND NroFilial = %" & CStr(mNroFilial)
	mSSQL = mSSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
	mSSQL = mSSQL & " AND DtOcorrencia = @" & mDtOcorrencia

	' With TotalSet True the query ends "... AND DtOcorrencia = @<date> Order By codParteAtingida
	' ASC", so LeProximo returns the parts in ascending code order.
	If Not mTotalSet Then
		mSSQL = mSSQL & " AND codParteAtingida =$[" & mcodParteAtingida & "]"
	Else
		mSSQL = mSSQL & " Order By codParteAtingida ASC"
	End If

	With CR77Lib.oSQL
		' If translation fails the generated text is shown with the message and nothing is
		' executed.
		If .CR_Traduz(mSSQL, False) Then
			mDset = mCnx.Execute(.CR_SQLGerado, , 0)
		Else
			CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
			mRetorno = 2
			Exit Sub
		End If
	End With

	' An empty result leaves the fields holding the values used as the filter and sets Retorno to
	' 1; otherwise the first row is copied into the fields.
	If mDset.EOF Then
		mRetorno = 1
	Else
		sMoveDados()
	End If

	Exit Sub
TrataErro: 
	CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
	mRetorno = 2
	Exit Sub

End Sub

''' <summary>
''' Checks for the row matching all seven key fields, whatever TotalSet says, and returns the result
''' while also storing it for Salva.
''' </summary>
Public Function BuscaChave() As Boolean

	On Error GoTo TrataErro

	Dim mRst As ADODB.Recordset
	Dim mSSQL As String = ""

	' Both flags are reset first, so a failed or refused check always makes a later Salva stop.
	mBuscaChave = False
	BuscaChave = False

	If mCnx Is Nothing Then
		CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
		Exit Function
	End If

	If mTipoBanco = -1 Then
		CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
		Exit Function
	End If

	mSSQL = "SELECT * FROM ESO_ACID_TRAB_PART_ATINGIDA"

	mSSQL = mSSQL & " WHERE "
	mSSQL = mSSQL & " DataGeracao = @" & mDataGeracao
	mSSQL = mSSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	mSSQL = mSSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
	mSSQL = mSSQL & " AND NroFilial = %" & CStr(mNroFilial)
	mSSQL = mSSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
	mSSQL = mSSQL & " AND DtOcorrencia = @" & mDtOcorrencia
	mSSQL = mSSQL & " AND codParteAtingida =$[" & mcodParteAtingida & "]"

	With CR77Lib.oSQL
		If .CR_Traduz(mSSQL, False) Then
			' The result goes into the local mRst and not mDset, so an open MontaSet cursor is
			' left where it was.
			mRst = mCnx.Execute(.CR_SQLGerado, , 0)
		Else
			CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
			' A translation failure skips the EOF test, leaving mBuscaChave False.
			GoTo Sair
		End If
	End With

	If mRst.EOF Then
		mChaveExiste = False
		BuscaChave = False
	Else
		mChaveExiste = True
		BuscaChave = True
	End If

	mBuscaChave = True

' Every exit after the query is built passes here, including the error path through Resume Sair,
' so the temporary recordset is always closed; errors while closing are ignored.
Sair: 
	On Error Resume Next
	FechaRecordset(mRst)
	mRst = Nothing

	Exit Function
TrataErro: 
	CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
	mBuscaChave = False
	BuscaChave = False
	Resume Sair

End Function

''' <summary>
''' pModo 1 (the default) inserts and needs BuscaChave to have found no row; any other value updates
''' and needs the row to exist, so with a found key Salva(1) fails and Salva(2) updates.
''' </summary>
Public Sub Salva(Optional ByVal pModo As Short = 1)

	On Error GoTo TrataErro

	Dim mSSQL As String = ""
	Dim mTipoOperacao As Short

	If Not mBuscaChave Then
		CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
		mRetorno = 2
		Exit Sub
	End If

	If Not mChaveExiste Then
		If pModo = 1 Then
			' Insert
			mTipoOperacao = 1
		Else
			CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If
	Else
		If pModo = 1 Then
			CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		Else
			' Update
			mTipoOperacao = 0
		End If
	End If

' TrataErro can resume here to rebuild and re-execute the statement.
MontaComando: 
	If mTipoOperacao = 1 Then
		' Insert
		mSSQL = "INSERT INTO ESO_ACID_TRAB_PART_ATINGIDA("
		mSSQL = mSSQL & "DataGeracao,"
		mSSQL = mSSQL & "HoraGeracao,"
		mSSQL = mSSQL & "CodEmpresa,"
		mSSQL = mSSQL & "NroFilial,"
		mSSQL = mSSQL & "cpfTrab,"
		mSSQL = mSSQL & "nisTrab,"
		mSSQL = mSSQL & "CodPessoa,"
		mSSQL = mSSQL & "chvIdentificacao,"
		mSSQL = mSSQL & "DtOcorrencia,"
		mSSQL = mSSQL & "matricula,"
		mSSQL = mSSQL & "codParteAtingida,"
		mSSQL = mSSQL & "lateralidade,"
		mSSQL = mSSQL & "nomeParteAtingida,"
		mSSQL = mSSQL & "ChaveAlteracao)"
		mSSQL = mSSQL & " VALUES ("

		' An empty or blank DataGeracao is written as NULL and not as an @ date; DtOcorrencia
		' below is handled the same way.
		If Trim(mDataGeracao) = "" Then
			mSSQL = mSSQL & "NULL,"
		Else
			mSSQL = mSSQL & "@" & mDataGeracao & ","
		End If
		mSSQL = mSSQL & "$[" & mHoraGeracao & "],"
		mSSQL = mSSQL & "$[" & mCodEmpresa & "],"
		mSSQL = mSSQL & "%" & CStr(mNroFilial) & ","
		mSSQL = mSSQL & "$[" & mcpfTrab & "],"
		mSSQL = mSSQL & "$[" & mnisTrab & "],"
		mSSQL = mSSQL & "%" & CStr(mCodPessoa) & ","
		mSSQL = mSSQL & "$[" & mchvIdentificacao & "],"
		If Trim(mDtOcorrencia) = "" Then
			mSSQL = mSSQL & "NULL,"
		Else
			mSSQL = mSSQL & "@" & mDtOcorrencia & ","
		End If
		mSSQL = mSSQL & "$[" & mmatricula & "],"
		mSSQL = mSSQL & "$[" & mcodParteAtingida & "],"
		mSSQL = mSSQL & "%" & CStr(mlateralidade) & ","
		mSSQL = mSSQL & "$[" & mnomeParteAtingida & "],"
		mSSQL = mSSQL & "$[" & mChaveAlteracao & "])"

	Else
		' Update
		mSSQL = "UPDATE ESO_ACID_TRAB_PART_ATINGIDA SET "
		mSSQL = mSSQL & "cpfTrab =$[" & mcpfTrab & "],"
		mSSQL = mSSQL & "nisTrab =$[" & mnisTrab & "],"
		mSSQL = mSSQL & "CodPessoa = %" & CStr(mCodPessoa) & ","
		mSSQL = mSSQL & "matricula =$[" & mmatricula & "],"
		mSSQL = mSSQL & "lateralidade = %" & CStr(mlateralidade) & ","
		mSSQL = mSSQL & "nomeParteAtingida =$[" & mnomeParteAtingida & "],"
		mSSQL = mSSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"


		mSSQL = mSSQL & " WHERE "
		mSSQL = mSSQL & " DataGeracao = @" & mDataGeracao
		mSSQL = mSSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSSQL = mSSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSSQL = mSSQL & " AND NroFilial = %" & CStr(mNroFilial)
		mSSQL = mSSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		mSSQL = mSSQL & " AND DtOcorrencia = @" & mDtOcorrencia
		mSSQL = mSSQL & " AND codParteAtingida =$[" & mcodParteAtingida & "]"

	End If

	With CR77Lib.oSQL
		If .CR_Traduz(mSSQL, False) Then
			mCnx.Execute(.CR_SQLGerado)
		Else
			CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If
	End With

	mRetorno = 0

Sair: 

	Exit Sub
TrataErro: 
	' When CR_ExibeErros returns 4 the statement is rebuilt and run again; any other answer ends
	' with Retorno 2.
	If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then Resume MontaComando
	mRetorno = 2
	Resume Sair

End Sub

'------------------------------------------
Private Sub sMoveDados() 

	' Copies the current mDset row into the fields, turning NULL text columns into "" and NULL
	' numeric ones into 0.
	On Error GoTo TrataErro

	If mDset Is Nothing Then
		mRetorno = 1
		Exit Sub
	End If

	If mDset.EOF Then
		mRetorno = 1
		Exit Sub
	End If

If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
	mDataGeracao = ""
Else
	mDataGeracao = CStr(mDset.Fields("DataGeracao").Value)
End If

If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
	mHoraGeracao = ""
Else
	mHoraGeracao = CStr(mDset.Fields("HoraGeracao").Value)
End If

If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
	mCodEmpresa = ""
Else
	mCodEmpresa = CStr(mDset.Fields("CodEmpresa").Value)
End If

If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
	mNroFilial = 0
Else
	' Numeric values are assigned without CStr and rely on Option Strict Off conversion; a value
	' out of range for Short raises an error handled by TrataErro.
	mNroFilial = mDset.Fields("NroFilial").Value
End If

If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
	mcpfTrab = ""
Else
	mcpfTrab = CStr(mDset.Fields("cpfTrab").Value)
End If

If VB6VariantMethods.IsNull6(mDset.Fields("nisTrab").Value) Then
	mnisTrab = ""
Else
	mnisTrab = CStr(mDset.Fields("nisTrab").Value)
End If

If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
	mCodPessoa = 0
Else
	mCodPessoa = mDset.Fields("CodPessoa").Value
End If

If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
	mchvIdentificacao = ""
Else
	mchvIdentificacao = CStr(mDset.Fields("chvIdentificacao").Value)
End If

If VB6VariantMethods.IsNull6(mDset.Fields("DtOcorrencia").Value) Then
	mDtOcorrencia = ""
Else
	mDtOcorrencia = CStr(mDset.Fields("DtOcorrencia").Value)
End If

If VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
	mmatricula = ""
Else
	mmatricula = CStr(mDset.Fields("matricula").Value)
End If

If VB6VariantMethods.IsNull6(mDset.Fields("codParteAtingida").Value) Then
	mcodParteAtingida = ""
Else
	mcodParteAtingida = CStr(mDset.Fields("codParteAtingida").Value)
End If

If VB6VariantMethods.IsNull6(mDset.Fields("nomeParteAtingida").Value) Then
	mnomeParteAtingida = ""
Else
	mnomeParteAtingida = CStr(mDset.Fields("nomeParteAtingida").Value)
End If

If VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
	mChaveAlteracao = ""
Else
	mChaveAlteracao = CStr(mDset.Fields("ChaveAlteracao").Value)
End If

If VB6VariantMethods.IsNull6(mDset.Fields("lateralidade").Value) Then
	mlateralidade = 0
Else
	mlateralidade = mDset.Fields("lateralidade").Value
End If
	mRetorno = 0

	Exit Sub
TrataErro: 
	CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
	mRetorno = 2
	Exit Sub

End Sub

''' <summary>
''' Deletes the row matching all seven key fields as they are now, with no BuscaChave check first; a
''' key that matches no row still leaves Retorno at 0.
''' </summary>
Public Sub Exclui() 

	On Error GoTo TrataErro

	Dim mSSQL As String

	mSSQL = "DELETE FROM ESO_ACID_TRAB_PART_ATINGIDA"
	mSSQL = mSSQL & " WHERE "
	mSSQL = mSSQL & " DataGeracao = @" & mDataGeracao
	mSSQL = mSSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	mSSQL = mSSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
	mSSQL = mSSQL & " AND NroFilial = %" & CStr(mNroFilial)
	mSSQL = mSSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
	mSSQL = mSSQL & " AND DtOcorrencia = @" & mDtOcorrencia
	mSSQL = mSSQL & " AND codParteAtingida =$[" & mcodParteAtingida & "]"

	With CR77Lib.oSQL
		If .CR_Traduz(mSSQL, False) Then
			mCnx.Execute(.CR_SQLGerado)
		Else
			CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
			mRetorno = 2
			Exit Sub
		End If
	End With

	mRetorno = 0

	Exit Sub
TrataErro: 
	CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
	mRetorno = 2
	Exit Sub

End Sub

Public Sub LeProximo() 

	On Error GoTo TrataErro

	If mDset Is Nothing Then
		mRetorno = 1
		Exit Sub
	End If

	' Moving past the last row sets Retorno 1; calling again after that makes MoveNext raise an
	' error, which TrataErro reports as Retorno 2.
	mDset.MoveNext()
	If mDset.EOF Then
		mRetorno = 1
	Else
		sMoveDados()
	End If

	Exit Sub
TrataErro: 
	CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: LeProximo", 0)
	mRetorno = 2
	Exit Sub

End Sub

Private Sub Class_Initialize_VB6()
End Sub

''' <summary>
''' Closes the browsing recordset and drops the connection reference without closing the connection,
''' which stays with the caller.
''' </summary>
Private Sub Class_Terminate_VB6()

	On Error Resume Next

	FechaRecordset(mDset)
	mDset = Nothing
	mCnx = Nothing
End Sub
	
	''' <summary>
	''' Text fields start as "" so the SQL builders never concatenate Nothing; mTipoBanco at -1
	''' blocks queries until BDClasse is set.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		mTipoBanco = -1
		mHoraGeracao = ""
		mCodEmpresa = ""
		mcpfTrab = ""
		mnisTrab = ""
		mchvIdentificacao = ""
		mmatricula = ""
		mcodParteAtingida = ""
		mnomeParteAtingida = ""
		mChaveAlteracao = ""
		Class_Initialize_VB6()
	End Sub
	
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	''' <summary>
	''' Runs the cleanup whatever the value of disposing, so explicit Dispose and the disposing path
	''' behave the same.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
