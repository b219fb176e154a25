' Reads and writes rows of the PARAMETRO_ESOCIAL_GLOBAL table, each keyed by a sequence number
' alone and carrying a parameter name and content. Callers assign BD, the sequence and optionally
' TotalSet, then call MontaSet to open a recordset and load its first row into the properties, and
' call LeProximo to move through the rest. Salva inserts or updates from the properties, and
' Exclui deletes by sequence. Retorno reports 0 for success, 1 for no row or end of data, 2 for an
' error, and 15 or 45 from Salva. The recordset stays open between calls until Dispose.
Option Strict Off
Option Explicit On
Friend Class o77ParametroGlobalESocial
	Implements System.IDisposable
	'cria variaveis private para uso interno do Objeto;
	Private mvarCn As ADODB.Connection 'Conexão
	Private mvarDset As ADODB.Recordset 'Objeto Recordset
	Private mvarRetorno As Short
	Private mvarTipoBanco As Short

	''' <summary>
	''' Lets a zero sequence in MontaSet mean every row; when False, the sequence is always used as
	''' a filter.
	''' </summary>
	Private mvarTotalSet As Boolean

	'Variáveis Locais para Armazenar os Valores das Propriedades
	'-----------------------------------------------------------
	Private mparGloNroSequencial As Short
	Private mparGloNomeParametro As String
	Private mparGloConteudoParam As String
	
	Public Property GloNroSequencial() As Short
		Get
			GloNroSequencial = mparGloNroSequencial
		End Get
		Set(ByVal Value As Short)
			mparGloNroSequencial = Value
		End Set
	End Property

	'Atribui e Retorna os Dados campo nome de parametro
	Public Property GloNomeParametro() As String
		Get
			GloNomeParametro = mparGloNomeParametro
		End Get
		Set(ByVal Value As String)
			mparGloNomeParametro = Value
		End Set
	End Property

	'Atribui e Retorna os Dados campo conteudo do parametro
	Public Property GloConteudoParam() As String
		Get
			GloConteudoParam = mparGloConteudoParam
		End Get
		Set(ByVal Value As String)
			mparGloConteudoParam = Value
		End Set
	End Property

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
	''' <summary>
	''' Must be set to True before MontaSet for a zero sequence to list the whole table.
	''' </summary>
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mvarTotalSet = value
		End Set
	End Property
	
	'---------------------------------------------------------------------
	Public Sub MontaSet()
        Dim mvarSql As String
        'Verifica se a Instancia do Objeto foi Criada e o Banco de dados foi informado
        If mvarCn Is Nothing Then
            VBLibrary.VB6Methods.MsgBox6("oParamGlobal:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If
        On Error GoTo TrataErro
        ' Closes an earlier query's recordset before reuse; the reference is cleared even when
        ' none was open.
        If (Not mvarDset Is Nothing) Then mvarDset.Close()
        mvarDset = Nothing

        mvarSql = "SELECT * FROM PARAMETRO_ESOCIAL_GLOBAL"
        ' With TotalSet False, sequence 0 fetches only the row numbered 0. With TotalSet True,
        ' sequence 5 gives WHERE parGloNroSequencial = 5, and sequence 0 gives every row ordered
        ' by sequence.
        If Not mvarTotalSet Then
            mvarSql = mvarSql & " WHERE parGloNroSequencial = " & mparGloNroSequencial
        Else
            If mparGloNroSequencial <> 0 Then
                mvarSql = mvarSql & " WHERE parGloNroSequencial = " & mparGloNroSequencial
            Else
                mvarSql = mvarSql & " ORDER BY parGloNroSequencial"
            End If
        End If

        mvarDset = mvarCn.Execute(mvarSql, , 0)
        If mvarDset.EOF Then
            mvarRetorno = 1
        Else
            ' sMoveDados replaces GloNroSequencial with the loaded row's number, so a later Salva
            ' or Exclui acts on that row.
            sMoveDados()
        End If
        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err().Number, Err().Description, 0, "Método: MontaSet")
        mvarRetorno = 2
    End Sub


    ''' <summary>
    ''' pModo 1 inserts only if the sequence is absent, otherwise Retorno is 15. Any other mode
    ''' updates only if the sequence exists, otherwise Retorno is 45. Success sets 0 and errors set
    ''' 2.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        Dim mvarSql As String
        Dim wInsere As Short
        Dim mvarDset1 As ADODB.Recordset

        On Error GoTo TrataErro

        mvarSql = "SELECT * FROM PARAMETRO_ESOCIAL_GLOBAL"
        mvarSql = mvarSql & " WHERE "

        mvarSql = mvarSql & " parGloNroSequencial = " & mparGloNroSequencial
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
            mvarSql = "INSERT INTO PARAMETRO_ESOCIAL_GLOBAL("
            mvarSql = mvarSql & " parGloNroSequencial,"
            mvarSql = mvarSql & " parGloNomeParametro,"
            mvarSql = mvarSql & "parGloConteudoParam)"
            mvarSql = mvarSql & " VALUES ("

            mvarSql = mvarSql & mparGloNroSequencial & ","
            mvarSql = mvarSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mparGloNomeParametro) & "',"
            mvarSql = mvarSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mparGloConteudoParam) & "')"

        Else
            mvarSql = "UPDATE PARAMETRO_ESOCIAL_GLOBAL SET "
            mvarSql = mvarSql & "parGloNomeParametro ='" & CR77Lib.oLib.CR_fCheckTexto(mparGloNomeParametro) & "',"
            mvarSql = mvarSql & "parGloConteudoParam ='" & CR77Lib.oLib.CR_fCheckTexto(mparGloConteudoParam) & "'"
            mvarSql = mvarSql & " WHERE "
            mvarSql = mvarSql & " parGloNroSequencial = " & mparGloNroSequencial
        End If

        mvarCn.Execute(mvarSql)
        mvarRetorno = 0

' Every exit, including errors resumed here, closes the probe recordset.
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
        If VBLibrary.VB6VariantMethods.IsNull6(mvarDset.Fields("parGloNroSequencial").Value) Then
            mparGloNroSequencial = 0
        Else
            mparGloNroSequencial = mvarDset.Fields("parGloNroSequencial").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mvarDset.Fields("parGloNomeParametro").Value) Then
            mparGloNomeParametro = ""
        Else
            mparGloNomeParametro = Trim(mvarDset.Fields("parGloNomeParametro").Value)
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mvarDset.Fields("parGloConteudoParam").Value) Then
            mparGloConteudoParam = ""
        Else
            mparGloConteudoParam = Trim(mvarDset.Fields("parGloConteudoParam").Value)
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
        mvarSql = "DELETE FROM PARAMETRO_ESOCIAL_GLOBAL "
        mvarSql = mvarSql & " WHERE parGloNroSequencial = " & mparGloNroSequencial

        ' Deleting a sequence that does not exist still sets Retorno 0.
        mvarCn.Execute(mvarSql)
        mvarRetorno = 0
        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err().Number, Err().Description, 0, "Método: Exclui")
        mvarRetorno = 2
    End Sub

	''' <summary>
	''' Steps to the next row of the MontaSet result and loads it. Retorno 1 marks the end or a
	''' missing recordset, so callers loop while it is 0.
	''' </summary>
	Public Sub LeProximo()
		' A failing MoveNext raises nothing. Retorno is then 2.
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

    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Only the recordset is closed; the connection assigned through BD stays open.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        If Not mvarDset Is Nothing Then mvarDset.Close()
        mvarDset = Nothing
    End Sub

    ''' <summary>
    ''' Text fields start empty and the sequence at 0, which MontaSet treats as row 0 unless
    ''' TotalSet is True.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mvarCn = Nothing
        mvarDset = Nothing

        mparGloNomeParametro = ""
        mparGloConteudoParam = ""
        Class_Initialize_VB6()
    End Sub
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag has no effect; both Dispose paths just close the recordset.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Call Class_Terminate_VB6()
    End Sub

End Class
