' Reads and writes rows of ESO_S1210_PAGTO_REND_TRAB through the fields below, over an ADODB
' connection given through BDConexao and a database class given through BDClasse. Each statement
' is first built as marked-up text and passed to oSQL's CR_Traduz, and only the CR_SQLGerado text
' it returns is executed. MontaSet opens a set and loads its first row into the fields via
' sMoveDados, and LeProximo walks the rest. Salva writes the fields back as an INSERT or UPDATE
' and needs a prior BuscaChave on the same key. Outcomes land in Retorno (0 done, 1 no row, 2
' error), and Dispose closes the open set.
Option Strict Off
Option Explicit On
Imports ADODB
Imports VBLibrary
Friend Class o77EsoS1210RendTrab
    Implements System.IDisposable
	
	Private Const ctObj As String = "o77EsoS1210RendTrab"
	'-----------------------------------------------
	' Propriedades
	'
	
	Private mChaveExiste As Boolean
	''' <summary>
	''' Only BuscaChave sets this field, to True once its key query has run without error, and Salva
	''' refuses to write until it is True. mChaveExiste holds the answer of that lookup.
	''' </summary>
	Private mBuscaChave As Boolean
	''' <summary>
	''' This is the connection assigned through BDConexao. Every guarded method checks it first, and
	''' Class_Terminate_VB6 drops only this reference.
	''' </summary>
	Private mCnx As ADODB.Connection
	''' <summary>
	''' This is the set opened by MontaSet and advanced by LeProximo. The other query methods
	''' declare a local of the same name, so they never move or replace this cursor.
	''' </summary>
	Private mDset As Recordset
	''' <summary>
	''' Result code exposed by Retorno: 0 after a successful load, save or delete, 1 when there is
	''' no row or no more rows, and 2 after a guard failure, translation failure or runtime error.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet returns all workers of the generation ordered by NroFilial and nomeTrab.
	''' When False, it returns only mcpfTrab's rows.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' The constructor sets this to -1, and the guarded methods show error 1020 while it stays -1.
	''' VerifExistenciaRecAnterior also changes its receipt filter when it is 1.
	''' </summary>
	Private mTipoBanco As Short
	
	''' <summary>
	''' Typed Object so it can hold either the column value or the empty string that sMoveDados
	''' stores for Null. Salva's INSERT writes NULL whenever it trims to empty.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mCompetencia As Integer
	Private mNroFilial As Short
	Private mcpfTrab As String
	Private mnisTrab As String
	Private mCodPessoa As Integer
	Private mchvIdentificacao As String
	Private mmatricula As String
	Private mESTipoCategoria As Short
	Private mESTipoVinculo As Short
	Private mIndExportacao As String
	Private mExportado As String
	Private mEvento As String
	Private midEvento As String
	Private mindRetificacao As Short
	Private mnrRecibo As String
	Private mindApuracao As Short
	Private mperApuracao As String
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mverProc As String
	Private mtpInscricao As Short
	Private mnrInscricao As String
	Private mnomeTrab As String
	Private mVrDedDep As Double
	Private mnrReciboRetorno As String
	''' <summary>
	''' mNrEvento and mMatrMitadex can only be written from outside, and inside the class they are
	''' read only to label the error message Salva shows.
	''' </summary>
	Private mNrEvento As Short
	Private mMatrMitadex As Integer
	
	Public Property VrDedDep() As Double
		Get
			VrDedDep = mVrDedDep
		End Get
		Set(ByVal Value As Double)
			mVrDedDep = Value
		End Set
	End Property
	
	
	Public Property chvIdentificacao() As String
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		Set(ByVal Value As String)
			mchvIdentificacao = Value
		End Set
	End Property
	
	
	Public Property matricula() As String
		Get
			matricula = mmatricula
		End Get
		Set(ByVal Value As String)
			mmatricula = Value
		End Set
	End Property
	
	
	Public Property ESTipoCategoria() As Short
		Get
			ESTipoCategoria = mESTipoCategoria
		End Get
		Set(ByVal Value As Short)
			mESTipoCategoria = Value
		End Set
	End Property
	
	
	Public Property ESTipoVinculo() As Short
		Get
			ESTipoVinculo = mESTipoVinculo
		End Get
		Set(ByVal Value As Short)
			mESTipoVinculo = Value
		End Set
	End Property
	
	
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mCodPessoa = Value
		End Set
	End Property
	
	
	''' <summary>
	''' The value is concatenated as text after the @ marker in every key filter and in the INSERT,
	''' so its string form is what CR_Traduz receives.
	''' </summary>
	Public Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property
	
	
	Public Property HoraGeracao() As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set
	End Property
	
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	
	
	
	Public WriteOnly Property NrEvento() As Short
		Set(ByVal Value As Short)
			mNrEvento = Value
		End Set
	End Property
	
	
	
	Public WriteOnly Property MatrMitadex() As Integer
		Set(ByVal Value As Integer)
			mMatrMitadex = Value
		End Set
	End Property
	
	
	Public Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal Value As Integer)
			mCompetencia = Value
		End Set
	End Property
	
	
	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
			mNroFilial = Value
		End Set
	End Property
	
	
	Public Property cpfTrab() As String
		Get
			cpfTrab = mcpfTrab
		End Get
		Set(ByVal Value As String)
			mcpfTrab = Value
		End Set
	End Property
	
	
	Public Property nisTrab() As String
		Get
			nisTrab = mnisTrab
		End Get
		Set(ByVal Value As String)
			mnisTrab = Value
		End Set
	End Property
	
	
	Public Property IndExportacao() As String
		Get
			IndExportacao = mIndExportacao
		End Get
		Set(ByVal Value As String)
			mIndExportacao = Value
		End Set
	End Property
	
	
	Public Property Exportado() As String
		Get
			Exportado = mExportado
		End Get
		Set(ByVal Value As String)
			mExportado = Value
		End Set
	End Property
	
	
	Public Property Evento() As String
		Get
			Evento = mEvento
		End Get
		Set(ByVal Value As String)
			mEvento = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Finds the newest row for the same company, competence and worker in the current
	''' gTipoAmbAtualeSocial environment whose Exportado is S or E and that has a return receipt. It
	''' sorts by DataGeracao, HoraGeracao and receipt, all descending, and only that first row
	''' decides. If its Exportado is S, its receipt goes to pnrReciboRetorno and the result is True.
	''' If it is E, the result is False with an empty receipt, even when an older row is S.
	''' </summary>
	Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
		On Error GoTo ErrorHandler
		
		Dim mSQL As String
		Dim mDset As Recordset
		Dim oSqlTrad As CRSql80.CRSql
		Dim r As Short
		
		mSQL = ""
		
		' The two guard exits return False but leave pnrReciboRetorno as the caller passed it,
		' because it is cleared only after these checks.
		If mCnx Is Nothing Then
			r = oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			r = oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
			Exit Function
		End If
		
		pnrReciboRetorno = ""
		VerifExistenciaRecAnterior = False
		
		mSQL = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB"
		mSQL = mSQL & " WHERE "
		mSQL = mSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		mSQL = mSQL & " AND Competencia = %" & mCompetencia
		mSQL = mSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		mSQL = mSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
		mSQL = mSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
		mSQL = mSQL & " AND nrReciboRetorno Is not Null"
		' For every database class except 1, rows whose receipt equals the literal below are also
		' excluded.
		If mTipoBanco <> 1 Then
			mSQL = mSQL & " AND nrReciboRetorno <> $[@@] "
		End If
		mSQL = mSQL & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"
		' When CR_Traduz returns False, its message and the generated text are shown with code
		' 1019 and no statement runs. The same pattern repeats in every method here.
		oSqlTrad = oSQL
		If oSqlTrad.CR_Traduz(mSQL, False) Then
			mDset = mCnx.Execute(oSqlTrad.CR_SQLGerado, , 0)
		Else
			r = oErr.CR_ExibeErros(1019, oSqlTrad.CR_MsgErro & vbCrLf & oSqlTrad.CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
			GoTo L_Exit
		End If
		oSqlTrad = Nothing
		
		' Example: an E row at 10:05 and an S row at 09:00 on the same day sort with E first, so
		' the function returns False with an empty receipt.
		If mDset.EOF = False Then
			If mDset("Exportado").Value = "S" Then
				pnrReciboRetorno = "" & mDset("nrReciboRetorno").Value
				VerifExistenciaRecAnterior = True
			End If
		End If
		
		
L_Exit: 
		mDset = Nothing
		Exit Function
		
ErrorHandler: 
		r = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
		VerifExistenciaRecAnterior = False
		' The handler shows the error and returns False through the same exit that releases the
		' set reference.
		Resume L_Exit
		
	End Function
	
	
	Public Property idEvento() As String
		Get
			idEvento = midEvento
		End Get
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property
	
	
	Public Property indRetificacao() As Short
		Get
			indRetificacao = mindRetificacao
		End Get
		Set(ByVal Value As Short)
			mindRetificacao = Value
		End Set
	End Property
	
	
	Public Property nrRecibo() As String
		Get
			nrRecibo = mnrRecibo
		End Get
		Set(ByVal Value As String)
			mnrRecibo = Value
		End Set
	End Property
	
	
	Public Property indApuracao() As Short
		Get
			indApuracao = mindApuracao
		End Get
		Set(ByVal Value As Short)
			mindApuracao = Value
		End Set
	End Property
	
	
	Public Property perApuracao() As String
		Get
			perApuracao = mperApuracao
		End Get
		Set(ByVal Value As String)
			mperApuracao = Value
		End Set
	End Property
	
	
	Public Property tpAmb() As Short
		Get
			tpAmb = mtpAmb
		End Get
		Set(ByVal Value As Short)
			mtpAmb = Value
		End Set
	End Property
	
	
	Public Property procEmi() As Short
		Get
			procEmi = mprocEmi
		End Get
		Set(ByVal Value As Short)
			mprocEmi = Value
		End Set
	End Property
	
	
	Public Property verProc() As String
		Get
			verProc = mverProc
		End Get
		Set(ByVal Value As String)
			mverProc = Value
		End Set
	End Property
	
	
	Public Property tpInscricao() As Short
		Get
			tpInscricao = mtpInscricao
		End Get
		Set(ByVal Value As Short)
			mtpInscricao = Value
		End Set
	End Property
	
	
	Public Property nrInscricao() As String
		Get
			nrInscricao = mnrInscricao
		End Get
		Set(ByVal Value As String)
			mnrInscricao = Value
		End Set
	End Property
	
	
	Public Property nomeTrab() As String
		Get
			nomeTrab = mnomeTrab
		End Get
		Set(ByVal Value As String)
			mnomeTrab = Value
		End Set
	End Property
	
	
	Public Property nrReciboRetorno() As String
		Get
			nrReciboRetorno = mnrReciboRetorno
		End Get
		Set(ByVal Value As String)
			mnrReciboRetorno = Value
		End Set
	End Property
	
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			' After these two lines the field references Value itself.
			mCnx = New ADODB.Connection
			mCnx = Value
			' This runs on every assignment, so a caller that wants MontaSet to load a single
			' worker must set TotalSet = False after assigning the connection, not before.
			mTotalSet = True
		End Set
	End Property
	
	
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Until this is given a value other than -1, every guarded method stops with error 1020 and
	''' does nothing.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property
	
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			
			mOrdemSet = Value
			
		End Set
	End Property
	
	''' <summary>
	''' Replaces mDset with the rows of one generation, matched on DataGeracao, HoraGeracao,
	''' CodEmpresa, Competencia and NroFilial. It returns either one worker by cpfTrab or all
	''' workers sorted by branch and name, then loads the first row into the fields. Retorno is 1
	''' when nothing matches, 2 on a guard, translation or runtime error, and otherwise whatever
	''' sMoveDados sets.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo ErrorHandler
		
		Dim mSQL As String
		Dim oSqlTrad As CRSql80.CRSql
		Dim r As Short
		
		mSQL = ""
		
		If mCnx Is Nothing Then
			r = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			r = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' The previous set is closed before querying, so calling MontaSet again does not leave the
		' old cursor open.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		mSQL = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB"
		mSQL = mSQL & " WHERE "
		mSQL = mSQL & " DataGeracao = @" & mDataGeracao
		mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQL = mSQL & " AND Competencia = %" & mCompetencia
		mSQL = mSQL & " AND NroFilial = %" & mNroFilial
		' The flag is global and is cleared after one use, so only the next MontaSet of any
		' instance is narrowed to midEvento. When midEvento is empty the filter is skipped and the
		' flag stays set for a later call.
		If gAbrirSomenteEvento And midEvento <> "" Then
			' Aqui abre somente uma Identificacao do eSocial->Um evento, pois  temos um ID por empregado
			'   tambem podemos abrir mais de um evento S1210 por competencia sempre e quando o programador
			'   informar o ID do evento. Necessario quando aconteceu uma retificacao de um evento S1210 e foi atribuido
			'   novo ID para o mesmo. Neste caso, nao ha problemas com as outras chaves, desde que NroFilial, DataGeracao
			'   e HoraGeracao sejam diferentes no novo evento retificador. O evento tambem deve possuir um id diferente
			mSQL = mSQL & " AND Idevento =$[" & midEvento & "]"
			gAbrirSomenteEvento = False
		End If
		
		' With mTotalSet False, the cpfTrab filter is added and no ORDER BY is given, so only that
		' worker's rows of the generation come back, in database order.
		If mTotalSet = False Then
			mSQL = mSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		Else
			mSQL = mSQL & " Order By NroFilial, nomeTrab ASC"
		End If
		
		oSqlTrad = oSQL
		
		If oSqlTrad.CR_Traduz(mSQL, False) Then
			mDset = mCnx.Execute(oSqlTrad.CR_SQLGerado, , 0)
		Else
			r = oErr.CR_ExibeErros(1019, oSqlTrad.CR_MsgErro & vbCrLf & oSqlTrad.CR_SQLGerado, 16, "Método: MontaSet", 0)
			mRetorno = 2
			Exit Sub
		End If
		oSqlTrad = Nothing
		
		' An empty result leaves the fields holding whatever they held before, and Retorno becomes
		' 1.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		
		Exit Sub
		
ErrorHandler: 
		r = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Checks whether a row exists for the key DataGeracao, HoraGeracao, CodEmpresa, Competencia
	''' and cpfTrab, and stores the answer in mChaveExiste for Salva. NroFilial is not part of this
	''' key. mBuscaChave becomes True only after the query ran; a guard exit, a translation failure
	''' or an error leaves it False, so a following Salva is refused with error 1024.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo ErrorHandler
		
		Dim mSQL As String
		Dim mDset As Recordset
		Dim oSqlTrad As CRSql80.CRSql
		Dim r As Short
		
		mSQL = ""
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
			r = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			r = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		mSQL = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB"
		mSQL = mSQL & " WHERE "
		mSQL = mSQL & " DataGeracao = @" & mDataGeracao
		mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQL = mSQL & " AND Competencia = %" & mCompetencia
		mSQL = mSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		oSqlTrad = oSQL
		If oSqlTrad.CR_Traduz(mSQL, False) Then
			mDset = mCnx.Execute(oSqlTrad.CR_SQLGerado, , 0)
		Else
			r = oErr.CR_ExibeErros(1019, oSqlTrad.CR_MsgErro & vbCrLf & oSqlTrad.CR_SQLGerado, 16, "Método: BuscaChave", 0)
			GoTo L_Exit
		End If
		oSqlTrad = Nothing
		
		If mDset.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		mBuscaChave = True
		
L_Exit: 
		FechaRecordset(mDset)
		mDset = Nothing
		Exit Function
		
ErrorHandler: 
		r = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume L_Exit
		
	End Function
	
	
	''' <summary>
	''' Removes every unexported copy of this worker for the company and competence in the current
	''' environment, whatever its generation date and time. Rows whose Exportado is Null or other
	''' than S and E are read first, and each row's key then deletes the parent row and the rows of
	''' the four child tables. Rows marked S or E are kept, so VerifExistenciaRecAnterior can still
	''' find them afterwards.
	''' </summary>
	Public Sub ExcluiVinc()
		On Error GoTo ErrorHandler
		
		Dim mSQL As String
		Dim oSqlTrad As CRSql80.CRSql
		Dim mDset As Recordset
		Dim r As Short
		
		mSQL = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB"
		mSQL = mSQL & " WHERE "
		mSQL = mSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		mSQL = mSQL & " AND Competencia = %" & mCompetencia
		mSQL = mSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		' Null needs its own test because the <> comparisons are not true for a Null column, and
		' such rows would otherwise be skipped.
		mSQL = mSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		mSQL = mSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
		
		oSqlTrad = oSQL
		If oSqlTrad.CR_Traduz(mSQL, False) Then
			mDset = mCnx.Execute(oSqlTrad.CR_SQLGerado, , 0)
		Else
			r = oErr.CR_ExibeErros(1019, oSqlTrad.CR_MsgErro & vbCrLf & oSqlTrad.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
			mRetorno = 2
			Exit Sub
		End If
		oSqlTrad = Nothing
		
		Do While mDset.EOF = False
			
			' The key values come from the row just read, not from the fields, so each generation
			' found is deleted with its own date and time.
			mSQL = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB"
			mSQL = mSQL & " WHERE "
			mSQL = mSQL & " DataGeracao = @" & mDset("DataGeracao").Value
			mSQL = mSQL & " AND HoraGeracao =$[" & mDset("HoraGeracao").Value & "]"
			mSQL = mSQL & " AND CodEmpresa =$[" & mDset("CodEmpresa").Value & "]"
			mSQL = mSQL & " AND Competencia = %" & mDset("Competencia").Value
			mSQL = mSQL & " AND cpfTrab =$[" & mDset("cpfTrab").Value & "]"
			oSqlTrad = oSQL
			If oSqlTrad.CR_Traduz(mSQL, False) Then
				mCnx.Execute(oSqlTrad.CR_SQLGerado, , -1)
			Else
				r = oErr.CR_ExibeErros(1019, oSqlTrad.CR_MsgErro & vbCrLf & oSqlTrad.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
				mRetorno = 2
				Exit Sub
			End If
			oSqlTrad = Nothing
			
			mSQL = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB_PAG"
			mSQL = mSQL & " WHERE "
			mSQL = mSQL & " DataGeracao = @" & mDset("DataGeracao").Value
			mSQL = mSQL & " AND HoraGeracao =$[" & mDset("HoraGeracao").Value & "]"
			mSQL = mSQL & " AND CodEmpresa =$[" & mDset("CodEmpresa").Value & "]"
			mSQL = mSQL & " AND Competencia = %" & mDset("Competencia").Value
			mSQL = mSQL & " AND cpfTrab =$[" & mDset("cpfTrab").Value & "]"
			oSqlTrad = oSQL
			If oSqlTrad.CR_Traduz(mSQL, False) Then
				mCnx.Execute(oSqlTrad.CR_SQLGerado, , -1)
			Else
				r = oErr.CR_ExibeErros(1019, oSqlTrad.CR_MsgErro & vbCrLf & oSqlTrad.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
				mRetorno = 2
				Exit Sub
			End If
			oSqlTrad = Nothing
			
			mSQL = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB_PAGI"
			mSQL = mSQL & " WHERE "
			mSQL = mSQL & " DataGeracao = @" & mDset("DataGeracao").Value
			mSQL = mSQL & " AND HoraGeracao =$[" & mDset("HoraGeracao").Value & "]"
			mSQL = mSQL & " AND CodEmpresa =$[" & mDset("CodEmpresa").Value & "]"
			mSQL = mSQL & " AND Competencia = %" & mDset("Competencia").Value
			mSQL = mSQL & " AND cpfTrab =$[" & mDset("cpfTrab").Value & "]"
			oSqlTrad = oSQL
			If oSqlTrad.CR_Traduz(mSQL, False) Then
				mCnx.Execute(oSqlTrad.CR_SQLGerado, , -1)
			Else
				r = oErr.CR_ExibeErros(1019, oSqlTrad.CR_MsgErro & vbCrLf & oSqlTrad.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
				mRetorno = 2
				Exit Sub
			End If
			oSqlTrad = Nothing
			
			mSQL = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB_PAGP"
			mSQL = mSQL & " WHERE "
			mSQL = mSQL & " DataGeracao = @" & mDset("DataGeracao").Value
			mSQL = mSQL & " AND HoraGeracao =$[" & mDset("HoraGeracao").Value & "]"
			mSQL = mSQL & " AND CodEmpresa =$[" & mDset("CodEmpresa").Value & "]"
			mSQL = mSQL & " AND Competencia = %" & mDset("Competencia").Value
			mSQL = mSQL & " AND cpfTrab =$[" & mDset("cpfTrab").Value & "]"
			oSqlTrad = oSQL
			If oSqlTrad.CR_Traduz(mSQL, False) Then
				mCnx.Execute(oSqlTrad.CR_SQLGerado, , -1)
			Else
				r = oErr.CR_ExibeErros(1019, oSqlTrad.CR_MsgErro & vbCrLf & oSqlTrad.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
				mRetorno = 2
				Exit Sub
			End If
			oSqlTrad = Nothing
			
			mSQL = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB_PAGR"
			mSQL = mSQL & " WHERE "
			mSQL = mSQL & " DataGeracao = @" & mDset("DataGeracao").Value
			mSQL = mSQL & " AND HoraGeracao =$[" & mDset("HoraGeracao").Value & "]"
			mSQL = mSQL & " AND CodEmpresa =$[" & mDset("CodEmpresa").Value & "]"
			mSQL = mSQL & " AND Competencia = %" & mDset("Competencia").Value
			mSQL = mSQL & " AND cpfTrab =$[" & mDset("cpfTrab").Value & "]"
			oSqlTrad = oSQL
			If oSqlTrad.CR_Traduz(mSQL, False) Then
				mCnx.Execute(oSqlTrad.CR_SQLGerado, , -1)
			Else
				r = oErr.CR_ExibeErros(1019, oSqlTrad.CR_MsgErro & vbCrLf & oSqlTrad.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
				mRetorno = 2
				Exit Sub
			End If
			oSqlTrad = Nothing
			
			mDset.MoveNext()
		Loop 
		
		' Retorno is also 0 when no row matched, since the loop then simply does not run.
		mRetorno = 0
		Exit Sub
		
ErrorHandler: 
		r = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
		mRetorno = 2
		
	End Sub
	
	
	''' <summary>
	''' Deletes the unexported rows of one generation, matched on DataGeracao, HoraGeracao,
	''' CodEmpresa and Competencia, together with their child rows. It removes one worker when
	''' mcpfTrab is set and all workers when it is empty. Unlike ExcluiVinc, it does not filter by
	''' tpAmb.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo ErrorHandler
		
		Dim mSQL As String
		Dim oSqlTrad As CRSql80.CRSql
		Dim mDset As Recordset
		Dim r As Short
		
		mSQL = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB"
		mSQL = mSQL & " WHERE "
		mSQL = mSQL & " DataGeracao = @" & mDataGeracao
		mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQL = mSQL & " AND Competencia = %" & mCompetencia
		mSQL = mSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		' Example: with mcpfTrab = "", every unexported worker of that generation is selected and
		' deleted, not none of them.
		If mcpfTrab <> "" Then
			mSQL = mSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		End If
		oSqlTrad = oSQL
		If oSqlTrad.CR_Traduz(mSQL, False) Then
			mDset = mCnx.Execute(oSqlTrad.CR_SQLGerado, , 0)
		Else
			r = oErr.CR_ExibeErros(1019, oSqlTrad.CR_MsgErro & vbCrLf & oSqlTrad.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
			mRetorno = 2
			Exit Sub
		End If
		oSqlTrad = Nothing
		
		' Each pass deletes the parent row and then the child tables by the same key. Any failure
		' exits with Retorno 2, and nothing here opens or rolls back a transaction, so the deletes
		' already executed remain as the connection holds them.
		Do While mDset.EOF = False
			
			mSQL = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB"
			mSQL = mSQL & " WHERE "
			mSQL = mSQL & " DataGeracao = @" & mDset("DataGeracao").Value
			mSQL = mSQL & " AND HoraGeracao =$[" & mDset("HoraGeracao").Value & "]"
			mSQL = mSQL & " AND CodEmpresa =$[" & mDset("CodEmpresa").Value & "]"
			mSQL = mSQL & " AND Competencia = %" & mDset("Competencia").Value
			mSQL = mSQL & " AND cpfTrab =$[" & mDset("cpfTrab").Value & "]"
			oSqlTrad = oSQL
			If oSqlTrad.CR_Traduz(mSQL, False) Then
				mCnx.Execute(oSqlTrad.CR_SQLGerado, , -1)
			Else
				r = oErr.CR_ExibeErros(1019, oSqlTrad.CR_MsgErro & vbCrLf & oSqlTrad.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
				mRetorno = 2
				Exit Sub
			End If
			oSqlTrad = Nothing
			
			' The payment and its item, pension and previous-period rows go with the worker.
			For Each sTab As String In New String() {"_PAG", "_PAGI", "_PAGP", "_PAGR"}
				mSQL = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB" & sTab
				mSQL = mSQL & " WHERE "
				mSQL = mSQL & " DataGeracao = @" & mDset("DataGeracao").Value
				mSQL = mSQL & " AND HoraGeracao =$[" & mDset("HoraGeracao").Value & "]"
				mSQL = mSQL & " AND CodEmpresa =$[" & mDset("CodEmpresa").Value & "]"
				mSQL = mSQL & " AND Competencia = %" & mDset("Competencia").Value
				mSQL = mSQL & " AND cpfTrab =$[" & mDset("cpfTrab").Value & "]"
				oSqlTrad = oSQL
				If oSqlTrad.CR_Traduz(mSQL, False) Then
					mCnx.Execute(oSqlTrad.CR_SQLGerado, , -1)
				Else
					r = oErr.CR_ExibeErros(1019, oSqlTrad.CR_MsgErro & vbCrLf & oSqlTrad.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
					mRetorno = 2
					Exit Sub
				End If
				oSqlTrad = Nothing
			Next
			
			mDset.MoveNext()
		Loop 
		
		mRetorno = 0
		Exit Sub
		
ErrorHandler: 
		r = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
		mRetorno = 2
		
	End Sub
	
	
	''' <summary>
	''' pModo 1 requests an INSERT and any other value an UPDATE. The choice is checked against
	''' mChaveExiste from the last BuscaChave: inserting an existing key shows error 15, and
	''' updating a missing key shows error 45, both with Retorno 2. The key fields must not change
	''' between BuscaChave and Salva, because the lookup is not repeated here.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo ErrorHandler
		
		Dim oSqlTrad As CRSql80.CRSql
		Dim mSQL As String
		Dim mPkExiste As Short
		Dim r As Short
		
		mSQL = ""
		
		If mBuscaChave = False Then
			r = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		Else
			If mChaveExiste = False Then
				If pModo <> 1 Then
					r = oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
					mRetorno = 2
					Exit Sub
				Else
					mPkExiste = 1
				End If
			Else
				If pModo = 1 Then
					r = oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
					mRetorno = 2
					Exit Sub
				Else
					mPkExiste = 0
				End If
			End If
		End If
		
' The error handler resumes here when CR_ExibeErros returns 4. It then rebuilds and re-executes
' the same statement with the mPkExiste chosen above.
L_MontaSQL: 
		If mPkExiste = 1 Then
			mSQL = "INSERT INTO ESO_S1210_PAGTO_REND_TRAB("
			mSQL = mSQL & "DataGeracao,"
			mSQL = mSQL & "HoraGeracao,"
			mSQL = mSQL & "CodEmpresa,"
			mSQL = mSQL & "Competencia,"
			mSQL = mSQL & "NroFilial,"
			mSQL = mSQL & "cpfTrab,"
			mSQL = mSQL & "nisTrab,"
			mSQL = mSQL & "CodPessoa,"
			mSQL = mSQL & "chvIdentificacao,"
			mSQL = mSQL & "matricula,"
			mSQL = mSQL & "ESTipoCategoria,"
			mSQL = mSQL & "ESTipoVinculo,"
			mSQL = mSQL & "IndExportacao,"
			mSQL = mSQL & "Exportado,"
			mSQL = mSQL & "Evento,"
			mSQL = mSQL & "idEvento,"
			mSQL = mSQL & "indRetificacao,"
			mSQL = mSQL & "nrRecibo,"
			mSQL = mSQL & "indApuracao,"
			mSQL = mSQL & "perApuracao,"
			mSQL = mSQL & "tpAmb,"
			mSQL = mSQL & "procEmi,"
			mSQL = mSQL & "verProc,"
			mSQL = mSQL & "tpInscricao,"
			mSQL = mSQL & "nrInscricao,"
			mSQL = mSQL & "nomeTrab,"
			mSQL = mSQL & "VrDedDep,"
			mSQL = mSQL & "nrReciboRetorno)"
			mSQL = mSQL & " VALUES ("
			' DataGeracao is the only column that can be written as NULL. An empty date, or one
			' never set (the constructor leaves it Nothing, which Trim turns into ""), becomes
			' NULL, so a row whose Null date was loaded by sMoveDados is saved back as Null.
			If Trim(mDataGeracao) = "" Then
				mSQL = mSQL & "NULL,"
			Else
				mSQL = mSQL & "@" & mDataGeracao & ","
			End If
			' Each marker follows the field type: $[ ] wraps strings, % precedes Short and Integer
			' values, @ precedes the date, and # precedes the Double. Every value is concatenated
			' as its default string form.
			mSQL = mSQL & "$[" & mHoraGeracao & "],"
			mSQL = mSQL & "$[" & mCodEmpresa & "],"
			mSQL = mSQL & "%" & mCompetencia & ","
			mSQL = mSQL & "%" & mNroFilial & ","
			mSQL = mSQL & "$[" & mcpfTrab & "],"
			mSQL = mSQL & "$[" & mnisTrab & "],"
			mSQL = mSQL & "%" & mCodPessoa & ","
			mSQL = mSQL & "$[" & mchvIdentificacao & "],"
			mSQL = mSQL & "$[" & mmatricula & "],"
			mSQL = mSQL & "%" & mESTipoCategoria & ","
			mSQL = mSQL & "%" & mESTipoVinculo & ","
			mSQL = mSQL & "$[" & mIndExportacao & "],"
			mSQL = mSQL & "$[" & mExportado & "],"
			mSQL = mSQL & "$[" & mEvento & "],"
			mSQL = mSQL & "$[" & midEvento & "],"
			mSQL = mSQL & "%" & mindRetificacao & ","
			mSQL = mSQL & "$[" & mnrRecibo & "],"
			mSQL = mSQL & "%" & mindApuracao & ","
			mSQL = mSQL & "$[" & mperApuracao & "],"
			mSQL = mSQL & "%" & mtpAmb & ","
			mSQL = mSQL & "%" & mprocEmi & ","
			mSQL = mSQL & "$[" & mverProc & "],"
			mSQL = mSQL & "%" & mtpInscricao & ","
			mSQL = mSQL & "$[" & mnrInscricao & "],"
			mSQL = mSQL & "$[" & mnomeTrab & "],"
			mSQL = mSQL & "#" & mVrDedDep & ","
			mSQL = mSQL & "$[" & mnrReciboRetorno & "])"
		Else
			' The UPDATE rewrites every non-key column. Any field not set or reloaded since the
			' constructor or the last sMoveDados is written with its current value, including the
			' initial empty strings and zeros.
			mSQL = "UPDATE ESO_S1210_PAGTO_REND_TRAB SET "
			mSQL = mSQL & "CodPessoa = %" & mCodPessoa & ","
			mSQL = mSQL & "matricula =$[" & mmatricula & "],"
			mSQL = mSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
			mSQL = mSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
			mSQL = mSQL & "NroFilial = %" & mNroFilial & ","
			mSQL = mSQL & "nisTrab =$[" & mnisTrab & "],"
			mSQL = mSQL & "IndExportacao =$[" & mIndExportacao & "],"
			mSQL = mSQL & "Exportado =$[" & mExportado & "],"
			mSQL = mSQL & "Evento =$[" & mEvento & "],"
			mSQL = mSQL & "idEvento =$[" & midEvento & "],"
			mSQL = mSQL & "indRetificacao = %" & mindRetificacao & ","
			mSQL = mSQL & "nrRecibo =$[" & mnrRecibo & "],"
			mSQL = mSQL & "indApuracao = %" & mindApuracao & ","
			mSQL = mSQL & "perApuracao =$[" & mperApuracao & "],"
			mSQL = mSQL & "tpAmb = %" & mtpAmb & ","
			mSQL = mSQL & "procEmi = %" & mprocEmi & ","
			mSQL = mSQL & "verProc =$[" & mverProc & "],"
			mSQL = mSQL & "tpInscricao = %" & mtpInscricao & ","
			mSQL = mSQL & "nrInscricao =$[" & mnrInscricao & "],"
			mSQL = mSQL & "nomeTrab =$[" & mnomeTrab & "],"
			mSQL = mSQL & "VrDedDep = #" & mVrDedDep & ","
			mSQL = mSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"
			mSQL = mSQL & " WHERE "
			mSQL = mSQL & " DataGeracao = @" & mDataGeracao
			mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			mSQL = mSQL & " AND Competencia = %" & mCompetencia
			mSQL = mSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		End If
		
		oSqlTrad = oSQL
		If oSqlTrad.CR_Traduz(mSQL, False) Then
			mCnx.Execute(oSqlTrad.CR_SQLGerado, , -1)
		Else
			r = oErr.CR_ExibeErros(1019, oSqlTrad.CR_MsgErro & vbCrLf & oSqlTrad.CR_SQLGerado, 16, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If
		oSqlTrad = Nothing
		
		mRetorno = 0
		
L_Exit: 
		Exit Sub
		
ErrorHandler: 
		' Every runtime error shows a message labelled with mMatrMitadex, mNrEvento, mcpfTrab and
		' mnomeTrab. A return of 4 retries from L_MontaSQL, and any other return ends with Retorno
		' 2.
		If CShort(oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva Matr.Mitadex: " & mMatrMitadex & " Tipo Pagto: " & mNrEvento & " CPF: " & mcpfTrab & "Nome: " & mnomeTrab, 0)) = 4 Then
			Resume L_MontaSQL
		End If
		mRetorno = 2
		Resume L_Exit
	End Sub
	
	
	''' <summary>
	''' Copies the current row of mDset into the fields, turning each Null into "" for strings and 0
	''' for numbers, so later concatenation into SQL always gets text or a number. Retorno becomes 0
	''' after a full copy and 1 when there is no set or no current row. It becomes 2 when a
	''' conversion fails, and by then the fields before the failing column are already overwritten.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo ErrorHandler
		
		Dim r As Short
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		If VB6VariantMethods.IsNull6(mDset("DataGeracao").Value) = True Then
			mDataGeracao = ""
		Else
			mDataGeracao = mDset("DataGeracao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("HoraGeracao").Value) = True Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset("HoraGeracao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("CodEmpresa").Value) = True Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset("CodEmpresa").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("Competencia").Value) = True Then
			mCompetencia = 0
		Else
			mCompetencia = mDset("Competencia").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("NroFilial").Value) = True Then
			mNroFilial = 0
		Else
			mNroFilial = mDset("NroFilial").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("cpfTrab").Value) = True Then
			mcpfTrab = ""
		Else
			mcpfTrab = mDset("cpfTrab").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("nisTrab").Value) = True Then
			mnisTrab = ""
		Else
			mnisTrab = mDset("nisTrab").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("CodPessoa").Value) = True Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset("CodPessoa").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("chvIdentificacao").Value) = True Then
			mchvIdentificacao = ""
		Else
			mchvIdentificacao = mDset("chvIdentificacao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("matricula").Value) = True Then
			mmatricula = ""
		Else
			mmatricula = mDset("matricula").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("ESTipoCategoria").Value) = True Then
			mESTipoCategoria = 0
		Else
			mESTipoCategoria = mDset("ESTipoCategoria").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("ESTipoVinculo").Value) = True Then
			mESTipoVinculo = 0
		Else
			mESTipoVinculo = mDset("ESTipoVinculo").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("IndExportacao").Value) = True Then
			mIndExportacao = ""
		Else
			mIndExportacao = mDset("IndExportacao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("Exportado").Value) = True Then
			mExportado = ""
		Else
			mExportado = mDset("Exportado").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("Evento").Value) = True Then
			mEvento = ""
		Else
			mEvento = mDset("Evento").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("idEvento").Value) = True Then
			midEvento = ""
		Else
			midEvento = mDset("idEvento").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("indRetificacao").Value) = True Then
			mindRetificacao = 0
		Else
			mindRetificacao = mDset("indRetificacao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("nrRecibo").Value) = True Then
			mnrRecibo = ""
		Else
			mnrRecibo = mDset("nrRecibo").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("indApuracao").Value) = True Then
			mindApuracao = 0
		Else
			mindApuracao = mDset("indApuracao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("perApuracao").Value) = True Then
			mperApuracao = ""
		Else
			mperApuracao = mDset("perApuracao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("tpAmb").Value) = True Then
			mtpAmb = 0
		Else
			mtpAmb = mDset("tpAmb").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("procEmi").Value) = True Then
			mprocEmi = 0
		Else
			mprocEmi = mDset("procEmi").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("verProc").Value) = True Then
			mverProc = ""
		Else
			mverProc = mDset("verProc").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("tpInscricao").Value) = True Then
			mtpInscricao = 0
		Else
			mtpInscricao = mDset("tpInscricao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("nrInscricao").Value) = True Then
			mnrInscricao = ""
		Else
			mnrInscricao = mDset("nrInscricao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("nomeTrab").Value) = True Then
			mnomeTrab = ""
		Else
			mnomeTrab = mDset("nomeTrab").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset("VrDedDep").Value) = True Then
			mVrDedDep = 0
		Else
			' VrDedDep is the only column passed through oLib.CR_fFormataValor before it is stored
			' in the Double.
			mVrDedDep = oLib.CR_fFormataValor(mDset("VrDedDep").Value)
		End If
		
		If VB6VariantMethods.IsNull6(mDset("nrReciboRetorno").Value) = True Then
			mnrReciboRetorno = ""
		Else
			mnrReciboRetorno = mDset("nrReciboRetorno").Value
		End If
		
		
		
		mRetorno = 0
		Exit Sub
		
ErrorHandler: 
		r = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
		
	End Sub
	
	
	''' <summary>
	''' Advances the set opened by MontaSet and loads the new row into the fields, and Retorno 1
	''' marks the end of the set. Under On Error Resume Next, a failing MoveNext or EOF test is
	''' skipped rather than reported, while sMoveDados still reports its own errors.
	''' </summary>
	Public Sub LeProximo()
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		mDset.MoveNext()
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		sMoveDados()
		
	End Sub
	
	
	Private Sub Class_Initialize_VB6()
		
	End Sub
	
	
	''' <summary>
	''' Closes mDset through FechaRecordset and drops both references. The connection passed in
	''' through BDConexao is only released here, not closed.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
		
	End Sub
    ''' <summary>
    ''' Sets mTipoBanco to -1, so guarded methods refuse to run until BDClasse is assigned. It also
    ''' clears both key-lookup flags, so Salva needs a fresh BuscaChave, and starts the string
    ''' fields as empty strings. mDataGeracao is left as Nothing.
    ''' </summary>
    Public Sub New()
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
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        midEvento = ""
        mnrRecibo = ""
        mperApuracao = ""
        mverProc = ""
        mnrInscricao = ""
        mnomeTrab = ""
        mnrReciboRetorno = ""
        Class_Initialize_VB6()
    End Sub
#Region "IDisposable Support"
    ''' <summary>
    ''' Runs the terminate logic and suppresses finalization. The disposing flag is not consulted,
    ''' so a second call repeats the same steps under On Error Resume Next.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
