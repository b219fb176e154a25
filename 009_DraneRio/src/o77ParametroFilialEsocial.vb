' Reads and writes rows of the PARAMETRO_ESOCIAL_FILIAL table, each keyed by company code, branch
' number and sequence number, and each carrying a parameter name and content. Callers assign BD
' and the key properties, then call MontaSet to open a recordset and copy its first row into the
' properties, and call LeProximo to step through further rows. Salva inserts or updates from the
' properties, and Exclui deletes by key. Every operation reports through Retorno: 0 for success, 1
' for no row or end of data, 2 for an error, plus 15 and 45 from Salva. CR_f77GetParamFilESocial
' is a standalone lookup that uses neither the properties nor BD.
Option Strict Off
Option Explicit On
Friend Class o77ParametroFilialEsocial
	Implements System.IDisposable
	'cria variaveis private para uso interno do Objeto;
	Private mvarCn As ADODB.Connection 'Conexão
	''' <summary>
	''' Recordset left open by MontaSet and walked by LeProximo; sMoveDados copies its current row
	''' into the property fields.
	''' </summary>
	Private mvarDset As ADODB.Recordset 'Objeto Recordset
	''' <summary>
	''' Status of the last operation, read through Retorno: 0 success, 1 no row or past the last
	''' row, 2 error, 15 insert refused because the key exists, 45 update refused because the key is
	''' missing.
	''' </summary>
	Private mvarRetorno As Short
	Private mvarTipoBanco As Short

	'Variáveis Locais para Armazenar os Valores das Propriedades
	'-----------------------------------------------------------
	Private mparFilCodEmpresa As String
	Private mparFilNroFilial As Short
	''' <summary>
	''' In MontaSet, zero means any sequence; Salva and Exclui use the value literally as part of
	''' the key.
	''' </summary>
	Private mparFilNroSequencial As Short
	Private mparFilNomeParametro As String
	Private mparFilConteudoParam As String
	
	'--------------------------------------------------------------------
	'Atribui e Retorna os Dados campo codigo da empresa
	Public Property FilCodEmpresa() As String
		Get
			FilCodEmpresa = mparFilCodEmpresa
		End Get
		Set(ByVal Value As String)
			mparFilCodEmpresa = Value
		End Set
	End Property
	
	'Atribui e Retorna os Dados campo numero da filial
	Public Property FilNroFilial() As Short
		Get
			FilNroFilial = mparFilNroFilial
		End Get
		Set(ByVal Value As Short)
			mparFilNroFilial = Value
		End Set
	End Property


	'Atribui e Retorna os Dados campo numero do sequencial
	Public Property FilNroSequencial() As Short
		Get
			FilNroSequencial = mparFilNroSequencial
		End Get
		Set(ByVal Value As Short)
			mparFilNroSequencial = Value
		End Set
	End Property

	'Atribui e Retorna os Dados campo nome de parametro
	Public Property FilNomeParametro() As String
		Get
			FilNomeParametro = mparFilNomeParametro
		End Get
		Set(ByVal Value As String)
			mparFilNomeParametro = Value
		End Set
	End Property

	'Atribui e Retorna os Dados campo conteudo do parametro
	Public Property FilConteudoParam() As String
		Get
			FilConteudoParam = mparFilConteudoParam
		End Get
		Set(ByVal Value As String)
			mparFilConteudoParam = Value
		End Set
	End Property
	
	''' <summary>
	''' Connection used by MontaSet, Salva and Exclui, so it must be assigned before any of them;
	''' disposal closes only the recordset and leaves this connection open.
	''' </summary>
	Public Property BD() As ADODB.Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal Value As ADODB.Connection)
			mvarCn = Value
		End Set
	End Property
	
	'---------------------------------------------------------------------
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mvarRetorno
		End Get
	End Property
	Public WriteOnly Property TipoBanco() As Short
		Set(ByVal Value As Short)
			mvarTipoBanco = value
		End Set
	End Property
	'---------------------------------------------------------------------
	Public Sub MontaSet()
		Dim mvarSql As String
		'Verifica se a Instancia do Objeto foi Criada e o Banco de dados foi informado
		If mvarCn Is Nothing Then
			VBLibrary.VB6Methods.MsgBox6("oParamFilial:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		' The handler is armed only after the connection check, so a missing connection shows its
		' message box and returns without going through CR_TrataErros.
		On Error GoTo TrataErro
		' Closes the recordset from an earlier query so that repeated MontaSet calls do not leave
		' it open.
		If (Not mvarDset Is Nothing) Then mvarDset.Close() : mvarDset = Nothing
		
		mvarSql = "SELECT * FROM PARAMETRO_ESOCIAL_FILIAL"
        ' Single quotes are doubled, so a code such as O'K becomes the literal 'O''K'.
        mvarSql = mvarSql & " WHERE parFilCodEmpresa = '" & Replace(mparFilCodEmpresa, "'", "''") & "'"
		mvarSql = mvarSql & " AND parFilNroFilial = " & mparFilNroFilial
		' A nonzero sequence selects one row; zero lists every sequence for the company and branch
		' in ascending order. For company 01, branch 3 and sequence 0, the query ends with WHERE
		' parFilCodEmpresa = '01' AND parFilNroFilial = 3 ORDER BY parFilNroSequencial.
		If mparFilNroSequencial <> 0 Then
			mvarSql = mvarSql & " AND parFilNroSequencial = " & mparFilNroSequencial
		Else
			mvarSql = mvarSql & " ORDER BY parFilNroSequencial"
		End If
        mvarDset = mvarCn.Execute(mvarSql, , 0)
        If mvarDset.EOF Then
			mvarRetorno = 1
		Else
			' sMoveDados overwrites the key properties with the row's values. After a
			' zero-sequence query, FilNroSequencial therefore holds the first row's sequence, and
			' a later Salva or Exclui targets that row.
			sMoveDados()
		End If
		Exit Sub
TrataErro: 
		CR77Lib.oErr.CR_TrataErros(Err().Number, Err().Description, 0, "Método: MontaSet")
		mvarRetorno = 2
	End Sub


    ''' <summary>
    ''' pModo 1 means insert and any other value means update. The key is probed first: no row with
    ''' mode 1 inserts, no row in other modes sets Retorno 45, an existing row in other modes
    ''' updates, and an existing row with mode 1 sets Retorno 15. Retorno becomes 0 only after the
    ''' write succeeds.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        Dim mvarSql As String
        Dim wInsere As Short
        Dim mvarDset1 As ADODB.Recordset

        On Error GoTo TrataErro

        mvarSql = "SELECT * FROM PARAMETRO_ESOCIAL_FILIAL"
        mvarSql = mvarSql & " WHERE "

        mvarSql = mvarSql & " parFilCodEmpresa ='" & Replace(mparFilCodEmpresa, "'", "''") & "'"
        mvarSql = mvarSql & " AND parFilNroFilial = " & mparFilNroFilial
        mvarSql = mvarSql & " AND parFilNroSequencial = " & mparFilNroSequencial
        mvarDset1 = mvarCn.Execute(mvarSql, , 0)

        If mvarDset1.EOF Then
            If pModo = 1 Then
                wInsere = 1
            Else
                mvarRetorno = 45
                GoTo TrataFim
            End If
        Else
            If pModo <> 1 Then
                wInsere = 0
            Else
                mvarRetorno = 15
                GoTo TrataFim
            End If
        End If

        If wInsere = 1 Then
            mvarSql = "INSERT INTO PARAMETRO_ESOCIAL_FILIAL("
            mvarSql = mvarSql & " parFilCodEmpresa,"
            mvarSql = mvarSql & " parFilNroFilial,"
            mvarSql = mvarSql & " parFilNroSequencial,"
            mvarSql = mvarSql & " parFilNomeParametro,"
            mvarSql = mvarSql & "parFilConteudoParam)"
            mvarSql = mvarSql & " VALUES ("

            mvarSql = mvarSql & "'" & Replace(mparFilCodEmpresa, "'", "''") & "',"
            mvarSql = mvarSql & mparFilNroFilial & ","
            mvarSql = mvarSql & mparFilNroSequencial & ","
            ' Name and content go through CR_fCheckTexto, while the company code uses Replace, as
            ' in the key clauses.
            mvarSql = mvarSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mparFilNomeParametro) & "',"
            mvarSql = mvarSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mparFilConteudoParam) & "')"

        Else
            mvarSql = "UPDATE PARAMETRO_ESOCIAL_FILIAL SET "
            mvarSql = mvarSql & "parFilNomeParametro ='" & CR77Lib.oLib.CR_fCheckTexto(mparFilNomeParametro) & "',"
            mvarSql = mvarSql & "parFilConteudoParam ='" & CR77Lib.oLib.CR_fCheckTexto(mparFilConteudoParam) & "'"
            mvarSql = mvarSql & " WHERE "

            mvarSql = mvarSql & " parFilCodEmpresa ='" & Replace(mparFilCodEmpresa, "'", "''") & "'"
            mvarSql = mvarSql & " AND parFilNroFilial = " & mparFilNroFilial
            mvarSql = mvarSql & " AND parFilNroSequencial = " & mparFilNroSequencial
        End If

        mvarCn.Execute(mvarSql)
        mvarRetorno = 0

' Reached from success, from both refusals and, via Resume, from errors, so the probe recordset is
' closed on every path.
TrataFim:
        If Not mvarDset1 Is Nothing Then mvarDset1.Close()
        mvarDset1 = Nothing
        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err().Number, Err().Description, 0, "Método: Salva")
        mvarRetorno = 2
        Resume TrataFim
    End Sub
	
	'-------------------------------------------------------------------------
	Private Sub sMoveDados()
		On Error GoTo TrataErro
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mvarDset.Fields("parFilCodEmpresa").Value) Then
			mparFilCodEmpresa = ""
		Else
			mparFilCodEmpresa = mvarDset.Fields("parFilCodEmpresa").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mvarDset.Fields("parFilNroFilial").Value) Then
			mparFilNroFilial = 0
		Else
			mparFilNroFilial = mvarDset.Fields("parFilNroFilial").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mvarDset.Fields("ParFilNroSequencial").Value) Then
			mparFilNroSequencial = 0
		Else
			mparFilNroSequencial = mvarDset.Fields("ParFilNroSequencial").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mvarDset.Fields("parFilNomeParametro").Value) Then
			mparFilNomeParametro = ""
		Else
			mparFilNomeParametro = Trim(mvarDset.Fields("parFilNomeParametro").Value)
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mvarDset.Fields("parFilConteudoParam").Value) Then
			mparFilConteudoParam = ""
		Else
			mparFilConteudoParam = Trim(mvarDset.Fields("parFilConteudoParam").Value)
		End If
		mvarRetorno = 0
		Exit Sub
TrataErro: 
		CR77Lib.oErr.CR_TrataErros(Err().Number, Err().Description, 0, "Método: MoveDados")
		mvarRetorno = 2
	End Sub
	'------------------------------------------------------------------------
	
	Public Sub Exclui()
		Dim mvarSql As String
		On Error GoTo TrataErro
        mvarSql = "DELETE FROM PARAMETRO_ESOCIAL_FILIAL WHERE parFilCodEmpresa = '" & Replace(mparFilCodEmpresa, "'", "''") & "'"
        mvarSql = mvarSql & " AND parFilNroFilial = " & mparFilNroFilial & " AND parFilNroSequencial = " & mparFilNroSequencial
        ' The statement uses the full three-part key; a delete that matches no row raises nothing,
        ' so Retorno is 0 either way.
        mvarCn.Execute(mvarSql)
        mvarRetorno = 0
		Exit Sub
TrataErro: 
		CR77Lib.oErr.CR_TrataErros(Err().Number, Err().Description, 0, "Método: Exclui")
		mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Advances the recordset opened by MontaSet and loads the next row, so a caller loops while
	''' Retorno is 0. Without a prior MontaSet, or past the last row, Retorno is 1.
	''' </summary>
	Public Sub LeProximo()
		' A failing MoveNext raises nothing here. Retorno is then 2.
		On Error Resume Next
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		mvarDset.MoveNext()
		If Err().Number <> 0 Then mvarRetorno = 2 : Exit Sub
		If mvarDset.EOF Then
			mvarRetorno = 1
		Else
			sMoveDados()
		End If
	End Sub


    ''' <summary>
    ''' Looks up a parameter's content by company code and sequence number alone, ignoring the
    ''' branch, on the login connection rather than BD. It returns the trimmed content of the first
    ''' matching row, or an empty string, and leaves the properties, the held recordset and Retorno
    ''' untouched.
    ''' </summary>
    Public Function CR_f77GetParamFilESocial(ByVal pCodEmp As String, ByVal pNroPar As Short) As String
        Dim wSql As String
        Dim vDset As ADODB.Recordset
        On Error GoTo TrataErro
        wSql = "SELECT * FROM PARAMETRO_ESOCIAL_FILIAL "
        CR_f77GetParamFilESocial = ""
        wSql = wSql & " WHERE parFILCodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"
        wSql = wSql & " AND parFILNroSequencial= " & pNroPar
        vDset = CR77LibLogin.HSIS.BDConexao.Execute(wSql, , 0)
        If Not vDset.EOF Then
            CR_f77GetParamFilESocial = Trim(vDset.Fields("parFilConteudoParam").Value)
        Else
            CR_f77GetParamFilESocial = ""
        End If
ReturnPoint:
        FechaRecordset(vDset)
        vDset = Nothing
        Exit Function
TrataErro:
        CR_f77GetParamFilESocial = ""
        ' CR_TrataErros decides recovery: 4 retries the failing statement, 5 continues after it,
        ' and anything else returns the empty result after closing the recordset.
        Select Case CR77Lib.oErr.CR_TrataErros(Err().Number, ErrorToString(), 0, "Parâmetro de Empresa eSocial")
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        Resume ReturnPoint
    End Function

    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Closes the held recordset with errors suppressed; the connection is not touched.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        If Not mvarDset Is Nothing Then mvarDset.Close()
        mvarDset = Nothing
    End Sub

    ''' <summary>
    ''' String fields start as empty strings and the numeric ones at 0, so an unassigned key queries
    ''' for an empty company code, branch 0 and any sequence.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mvarCn = Nothing
        mvarDset = Nothing

        mparFilCodEmpresa = ""
        mparFilNomeParametro = ""
        mparFilConteudoParam = ""
        Class_Initialize_VB6()
    End Sub
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is ignored; both paths only close the recordset.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Call Class_Terminate_VB6()
    End Sub

End Class
