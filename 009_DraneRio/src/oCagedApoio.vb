Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports ADODB
Friend Class oCagedApoio
       Implements System.IDisposable
	
       Private mvarChaveExiste As Boolean = False
	
       Private mvarBuscaChave As Boolean = False
	
	
	'Declaração das variáveis, objetos e coleções de objetos utilizadas pela classe
       Private mvarCn As ADODB.Connection = Nothing 'Objeto de conexão com o banco de dados
       Private mvarDset As ADODB.Recordset = Nothing 'Recordset que receberá o GetRows como resultado da consulta ao banco de dados
	''' <summary>
	''' BuscaChave and CalcNroRegs do not set Retorno; they report only through their return
	''' values.
	''' </summary>
	Private mvarRetorno As Short 'Variável que armazenará os possíveis códigos de erros - 0=sucesso, 1=falha, 2=erro
	Private mvarTotalSet As Boolean
	Private mvarOrdemSet As Short 'Campo da tabela utilizado para ordenar o recordset
	''' <summary>
	''' -1 means TipoBanco was never set. Each method that checks it stops before running any
	''' SQL.
	''' </summary>
	Private mvarTipoBanco As Short = -1 'Tipo da base de dados utilizada nas consultas SQL
	
	'Declaração das variáveis, objetos e coleções de objetos utilizadas pelas 'PROPERTY LETS' e 'PROPERTY GETS'
       Private mcgaCodEmpresa As String = "" 'campo da tabela
	Private mcgaNroFilial As Short 'campo da tabela
       Private mcgaTipoReg As String = "" 'campo da tabela
	Private mcgaNumSeq As Integer 'campo da tabela
       Private mcgaParte1 As String = "" 'campo da tabela
       Private mcgaParte2 As String = "" 'campo da tabela
	
	'Armazena o valor enviado no PROPERTY LET do campo cgaCodEmpresa
       Public Property CodEmpresa() As String
           Get
               CodEmpresa = mcgaCodEmpresa
           End Get
           Set(ByVal Value As String)
               mcgaCodEmpresa = Value
           End Set
       End Property

       'Armazena o valor enviado no PROPERTY LET do campo cgaNroFilial
       Public Property NroFilial() As Short
           Get
               NroFilial = mcgaNroFilial
           End Get
           Set(ByVal Value As Short)
               mcgaNroFilial = Value
           End Set
       End Property

       'Armazena o valor enviado no PROPERTY LET do campo cgaTipoReg
       Public Property TipoReg() As String
           Get
               TipoReg = mcgaTipoReg
           End Get
           Set(ByVal Value As String)
               mcgaTipoReg = Value
           End Set
       End Property

       'Armazena o valor enviado no PROPERTY LET do campo cgaNumSeq
       Public Property NumSeq() As Integer
           Get
               NumSeq = mcgaNumSeq
           End Get
           Set(ByVal Value As Integer)
               mcgaNumSeq = Value
           End Set
       End Property

       'Armazena o valor enviado no PROPERTY LET do campo cgaParte1
       Public Property Parte1() As String
           Get
               Parte1 = mcgaParte1
           End Get
           Set(ByVal Value As String)
               mcgaParte1 = Value
           End Set
       End Property

       'Armazena o valor enviado no PROPERTY LET do campo cgaParte2
       Public Property Parte2() As String
           Get
               Parte2 = mcgaParte2
           End Get
           Set(ByVal Value As String)
               mcgaParte2 = Value
           End Set
       End Property
	
	'PROPERTY LET utilizado na atribuição de valores aos objetos de conexão com o banco de dados
       Public Property BD() As ADODB.Connection
           Set(ByVal Value As ADODB.Connection)
               mvarCn = Value
               mvarTotalSet = True
           End Set
           Get
               BD = mvarCn
           End Get
       End Property

       'PROPERTY GET validando o código de erro retornado
       Public ReadOnly Property Retorno() As Short
           Get
               Retorno = mvarRetorno
           End Get
       End Property
	
	'PROPERY LET que atualiza a variável 'mvarTotalSet' para informar a classe que existe um recordset 'OFF-LINE'
	'OBRIGATORIAMENTE CHAMADO QUANDO O SET FOR CARREGADO NO FormaTotal
	Public WriteOnly Property TotalSet() As Boolean
		
		Set(ByVal Value As Boolean)
			mvarTotalSet = Value
		End Set
	End Property
	
	'PROPERTY LET que atualiza o Tipo do Banco de Dados
	'ESTA PROPERTY É OBRIGATÓRIA
	Public WriteOnly Property TipoBanco() As Short
		Set(ByVal Value As Short)
			mvarTipoBanco = Value
		End Set
	End Property
	
	'PROPERTY LET que atualiza a variável 'mvarOrdemSet'
	'PREENCHIDA QUANDO UMA COLUNA DO GRID FOR CLICADA
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mvarOrdemSet = Value
		End Set
	End Property
	
	'Com o objeto de conexão com o banco de dados aberto e coletando o nome da tabela a ser consultada
	'esse método preenche o recordset 'mvarDset
	'através da variável 'mvarCn' com todos os registros da tabela
	Public Sub MontaSet(ByVal pModo As Short)
           Dim mvarSQL As String = ""
		
		'Verifica se existe um objeto de conexão com o BD e armazena o erro 2 caso contrário
		If mvarCn Is Nothing Then
			MsgBox6("oCagedApoio:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		'Verifica a existencia do Tipo de Banco de Dados
		If mvarTipoBanco = -1 Then
			MsgBox6("oCagedApoio:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		'Seta a variável de erro padrão do VB
		On Error GoTo vbErrorHandler
		
		' The previous recordset is dropped first, so if the query fails, LeProximo finds
		' Nothing and returns 1 instead of stepping through old rows.
		FechaRecordset(mvarDset)
		mvarDset = Nothing
		
		mvarSQL = "SELECT * FROM CAGED_APOIO"
		
		' pModo = 0 filters by company. Any other value loads the rows of all companies.
		If pModo = 0 Then
			mvarSQL = mvarSQL & " WHERE cgaCodEmpresa ='" & Replace(mcgaCodEmpresa, "'", "''") & "'"
		End If
		
		'Definição da ordem da Consulta
		
		mvarSQL = mvarSQL & " ORDER BY cgaCodEmpresa, cgaNroFilial, cgaTipoReg, cgaNumSeq ASC"
		
		' MontaSet copies the first row into CodEmpresa and the other fields, so the company
		' filter set by the caller is overwritten. LeProximo then moves through the rest of
		' the rows. ADO's Connection.Execute returns a forward-only cursor, so rows can only
		' be read once, in order. Only cgaNumSeq carries ASC; the other sort columns use the
		' default ascending order.
		mvarDset = mvarCn.Execute(mvarSQL, , 0)
		
		' With no rows, Retorno is 1 and the fields keep their previous values. LeProximo
		' after this also returns 1.
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
           Exit Sub

vbErrorHandler: 
		Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
		mvarRetorno = 2
		Exit Sub
	End Sub
	
	'Esse método verifica se um determinado registro
	'existe no bando de dados. Retorna um valor booleano
	Public Function BuscaChave() As Boolean
		
		'Seta a variável de erro padrão do VB
		On Error GoTo vbErrorHandler
		
           Dim mvarSQL As String = ""
           Dim rsBusca As ADODB.Recordset = Nothing
		
		'Verifica a existencia do Tipo de Banco de Dados
		If mvarTipoBanco = -1 Then
			MsgBox6("oCagedApoio:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: BuscaChave")
			Exit Function
		End If
		
		'Monta a Consulta SQL que verifica a existencia do registro no BD
		mvarSQL = "SELECT * FROM CAGED_APOIO"
		mvarSQL = mvarSQL & " " & "WHERE" & " "
		
		mvarSQL = mvarSQL & " cgaCodEmpresa ='" & Replace(mcgaCodEmpresa, "'", "''") & "'"
		mvarSQL = mvarSQL & " AND " & "cgaNroFilial = " & CStr(mcgaNroFilial)
		mvarSQL = mvarSQL & " AND cgaTipoReg ='" & Replace(mcgaTipoReg, "'", "''") & "'"
		mvarSQL = mvarSQL & " AND " & "cgaNumSeq = " & CStr(mcgaNumSeq)
		
		'A consulta é realizada no BD: se o BOF/EOF for verdadeiro,
		'significa que o registro não existe no BD, caso contrário o
		'registro exite no BD
		rsBusca = mvarCn.Execute(mvarSQL, , 0)
		If rsBusca.EOF Then
			mvarChaveExiste = False
			BuscaChave = False
		Else
			mvarChaveExiste = True
			BuscaChave = True
		End If
		rsBusca.Close()
		
		' mvarBuscaChave tells whether the last lookup ran without error, and mvarChaveExiste
		' holds its result.
		mvarBuscaChave = True
		
Sair: 
		
		Exit Function

vbErrorHandler: 
		' If there is no connection or the query fails, the error comes here and BuscaChave
		' returns False.
		Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaChave")
		mvarBuscaChave = False
		BuscaChave = False
		Resume Sair
	End Function
	
	'Com os campos da classe preenchidos, salva um novo registro no BD
	Public Sub Salva()
           Dim mvarSQL As String = ""
		
		'Seta a variável de erro padrão do VB
		On Error GoTo vbErrorHandler
		
		'Monta a Instrução SQL de inserção do novo registro
		mvarSQL = "INSERT INTO CAGED_APOIO ("
		mvarSQL = mvarSQL & "cgaCodEmpresa,"
		mvarSQL = mvarSQL & "cgaNroFilial,"
		mvarSQL = mvarSQL & "cgaTipoReg,"
		mvarSQL = mvarSQL & "cgaNumSeq,"
		mvarSQL = mvarSQL & "cgaParte1,"
		mvarSQL = mvarSQL & "cgaParte2)"
		
		mvarSQL = mvarSQL & " VALUES ("
		mvarSQL = mvarSQL & "'" & Replace(mcgaCodEmpresa, "'", "''") & "',"
		mvarSQL = mvarSQL & CStr(mcgaNroFilial) & ","
		mvarSQL = mvarSQL & "'" & Replace(mcgaTipoReg, "'", "''") & "',"
		mvarSQL = mvarSQL & CStr(mcgaNumSeq) & ","
		mvarSQL = mvarSQL & "'" & oLib.CR_fCheckTexto(mcgaParte1) & "',"
		mvarSQL = mvarSQL & "'" & oLib.CR_fCheckTexto(mcgaParte2) & "')" 
		
		' Salva does not look for an existing key first. If the database rejects a duplicate,
		' the error goes to the handler and Retorno is 2.
		mvarCn.Execute(mvarSQL, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
		
		'Atribui 0 no retorno, indicando sucesso
		mvarRetorno = 0
Sair: 
		
		Exit Sub

vbErrorHandler: 
		'Qualquer erro será retornado com 2 (Erro)
		Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva" & " Sql: " & mvarSQL)
		mvarRetorno = 2
		Resume Sair
	End Sub
	
	'Calcula o número de registros contidos na tabela de acordo com o filtro informado em pModo
	Public Function CalcNroRegs(ByVal pModo As Short) As Integer
		
		'Seta a variável de erro padrão do VB
		On Error GoTo vbErrorHandler
		
           Dim mvarSQL As String = ""
		
		'Verifica a existencia do Tipo de Banco de Dados
		If mvarTipoBanco = -1 Then
			MsgBox6("oCagedApoio:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: CalcNroRegs")
			Exit Function
		End If
		
		'Seleciona o total de registros da tabela CAGED_APOIO
		mvarSQL = "SELECT COUNT(*) AS C FROM CAGED_APOIO"
		
		If pModo = 0 Then
			mvarSQL = mvarSQL & " WHERE cgaCodEmpresa ='" & Replace(mcgaCodEmpresa, "'", "''") & "'"
		End If
		
		' ADO looks up field names without regard to case, so "c" finds the alias C.
		Dim rsConta As ADODB.Recordset = mvarCn.Execute(mvarSQL, , 0)
		CalcNroRegs = CInt(rsConta.Fields("c").Value)
		rsConta.Close()
		
Sair: 
		
		Exit Function

vbErrorHandler: 
		Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: CalcNroRegs")
		' A failure returns 0, the same as an empty table. A missing TipoBanco also returns 0.
		CalcNroRegs = 0
		Resume Sair
	End Function
	
	'Preenche os campos da classe com os valores retornados do recordset filtrado e ordenado no método MontaSet
	Private Sub sMoveDados()
           Const str0 As String = ""
		
		'Seta a variável de erro padrão do VB
		On Error GoTo vbErrorHandler
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		
		' NULL columns become "" or 0, so a NULL cannot be told apart from an empty or zero
		' value.
		If IsNull6(mvarDset.Fields("cgaCodEmpresa").Value) Then
			mcgaCodEmpresa = str0
		Else
			mcgaCodEmpresa = mvarDset.Fields("cgaCodEmpresa").Value
		End If
		
		If IsNull6(mvarDset.Fields("cgaNroFilial").Value) Then
			mcgaNroFilial = 0
		Else
			' With Option Strict Off, the value is converted to Short here. A value outside
			' -32768..32767 raises an overflow, leaving Retorno 2 with only the earlier fields
			' filled.
			mcgaNroFilial = mvarDset.Fields("cgaNroFilial").Value
		End If
		
		If IsNull6(mvarDset.Fields("cgaTipoReg").Value) Then
			mcgaTipoReg = str0
		Else
			mcgaTipoReg = mvarDset.Fields("cgaTipoReg").Value
		End If
		
		If IsNull6(mvarDset.Fields("cgaNumSeq").Value) Then
			mcgaNumSeq = 0
		Else
			mcgaNumSeq = mvarDset.Fields("cgaNumSeq").Value
		End If
		
		If IsNull6(mvarDset.Fields("cgaParte1").Value) Then
			mcgaParte1 = ""
		Else
			mcgaParte1 = mvarDset.Fields("cgaParte1").Value
		End If
		
		If IsNull6(mvarDset.Fields("cgaParte2").Value) Then
			mcgaParte2 = ""
		Else
			mcgaParte2 = mvarDset.Fields("cgaParte2").Value
		End If
		
		' Success is set only after all six fields are copied.
		mvarRetorno = 0
		
		Exit Sub

vbErrorHandler: 
		Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
		mvarRetorno = 2
	End Sub
	
	'Esse método exclui algum registro da tabela de acordo com o filtro do parâmetro pModo
	Public Sub Exclui(ByVal pModo As Short)
           Dim mvarSQL As String = ""
		
		'Seta a variável de erro padrão do VB
		On Error GoTo vbErrorHandler
		
		mvarSQL = "DELETE FROM CAGED_APOIO"
		
		' Only pModo = 0 limits the delete to one company. Any other value deletes every row
		' in CAGED_APOIO.
		If pModo = 0 Then
			mvarSQL = mvarSQL & " WHERE cgaCodEmpresa ='" & Replace(mcgaCodEmpresa, "'", "''") & "'"
		End If
		
		
		'Executa a exclusão no banco de dados
		mvarCn.Execute(mvarSQL, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
		
		'Atribui 0 indicando sucesso
		mvarRetorno = 0
		
		Exit Sub

vbErrorHandler: 
		Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		mvarRetorno = 2
	End Sub
	
	'Purpose         : Navega pelos registros Off-Line
	'Parameters IN   : Nenhum
	'Parameters OUT  : Nenhum
	Public Sub LeProximo()
		
		'Seta a variável de tratamento de erros para ignorar qualquer falha
		On Error Resume Next
		
		' With On Error Resume Next, a failed MoveNext is ignored and is caught only through
		' EOF. LeProximo needs MontaSet to have run first.
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		Else
			mvarDset.MoveNext()
			If mvarDset.EOF Then
				mvarRetorno = 1
				Exit Sub
			Else
				' sMoveDados sets Retorno to 0 when the row is loaded.
				Call sMoveDados()
			End If
		End If
	End Sub

       Private Sub Class_Initialize_VB6()
           mvarChaveExiste = False
       End Sub

       Private Sub Class_Terminate_VB6()
           'Atribui Nothing no recordset 'mvarDset'
           On Error Resume Next
           ' Dispose closes and releases only the recordset. The connection set through BD is not
           ' closed here and is left to its owner.
           FechaRecordset(mvarDset)
           mvarDset = Nothing
       End Sub


       Public Sub New()
           MyBase.New()
           Class_Initialize_VB6()
       End Sub


       Public Sub Dispose() Implements System.IDisposable.Dispose
           Dispose(True)
           GC.SuppressFinalize(Me)
       End Sub
       Protected Overridable Sub Dispose(ByVal disposing As Boolean)
           Class_Terminate_VB6()
       End Sub
   End Class
