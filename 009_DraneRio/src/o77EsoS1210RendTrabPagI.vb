' Maps one row of table ESO_S1210_PAGTO_REND_TRAB_PAGI onto properties, identified by eight key
' columns (DataGeracao through codRubr), and reads, checks, inserts, updates and deletes that row
' through an ADODB connection. Callers assign BDConexao and BDClasse and fill the key properties
' first. To read, they call MontaSet, which opens a recordset and loads its first row, then step
' on with LeProximo. To write, they call BuscaChave before Salva, because Salva uses the flags
' BuscaChave leaves to choose between INSERT and UPDATE. Each query is built with markers picked
' by field type (@ for the date, $[ ] for text, % for the integer, # for doubles) and translated
' by oSQL.CR_Traduz before it runs. Results are reported through Retorno: 0 success, 1 no row, 2
' error.
Imports adodb
Imports VBLibrary.VB6VariantMethods

Friend Class o77EsoS1210RendTrabPagI
   Implements IDisposable
   '-----------------------------------------------------------------------
   ' Definição de Constantes do Objeto da Classe
   '-----------------------------------------------------------------------
   Private Const ctObj As String = "o77EsoS1210RendTrabPagI"

   '-----------------------------------------------------------------------
   ' Propriedades Internas do Objeto da Classe
   '-----------------------------------------------------------------------
   Private mChaveExiste As Boolean
   ''' <summary>
   ''' True only after a BuscaChave whose query actually ran. Salva refuses to write while it is
   ''' False. It keeps its value until the next BuscaChave, so Salva can be called repeatedly on one
   ''' lookup.
   ''' </summary>
   Private mBuscaChave As Boolean

   ''' <summary>
   ''' Connection supplied by the caller through BDConexao; MontaSet and BuscaChave stop with error
   ''' 1002 while it is Nothing.
   ''' </summary>
   Private mCnx As ADODB.Connection

   ''' <summary>
   ''' Recordset opened by MontaSet and kept open so LeProximo can walk it; it is closed by the next
   ''' MontaSet or on disposal.
   ''' </summary>
   Private mDset As ADODB.Recordset

   ''' <summary>
   ''' Status of the last call: 0 success, 1 empty result or end of recordset, 2 error already shown
   ''' through oErr.
   ''' </summary>
   Private mRetorno As Short

   ''' <summary>
   ''' When True, MontaSet drops the codRubr filter and returns every rubric for the other seven key
   ''' values.
   ''' </summary>
   Private mTotalSet As Boolean
   Private mOrdemSet As Short

   ''' <summary>
   ''' -1 (set in New) means no database type was chosen; MontaSet and BuscaChave stop with error
   ''' 1020 until BDClasse stores another value.
   ''' </summary>
   Private mTipoBanco As Short

   '-----------------------------------------------------------------------
   ' Propriedades Publicas
   '-----------------------------------------------------------------------
   Private mDataGeracao As Object
   Private mHoraGeracao As String
   Private mCodEmpresa As String
   ''' <summary>
   ''' Written into queries after the % marker through CStr; a null column loads as 0.
   ''' </summary>
   Private mCompetencia As Integer
   Private mcpfTrab As String
   Private mchvIdentificacao As String
   Private mchvSegmento As String
   Private mcodRubr As String
   Private mideTabRubr As String
   ''' <summary>
   ''' The four doubles are loaded through oLib.CR_fFormataValor and written after the # marker
   ''' through CStr; null columns load as 0.
   ''' </summary>
   Private mqtdRubr As Double
   Private mfatorRubr As Double
   Private mvrUnit As Double
   Private mvrRubr As Double

   '-----------------------------------------------------------------------
   '                          PROPRIEDADES
   '-----------------------------------------------------------------------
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
   Public Property Competencia() As Integer
      Get
         Competencia = mCompetencia
      End Get
      Set(ByVal Value As Integer)
         mCompetencia = Value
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
   Public Property chvIdentificacao() As String
      Get
         chvIdentificacao = mchvIdentificacao
      End Get
      Set(ByVal Value As String)
         mchvIdentificacao = Value
      End Set
   End Property
   Public Property chvSegmento() As String
      Get
         chvSegmento = mchvSegmento
      End Get
      Set(ByVal Value As String)
         mchvSegmento = Value
      End Set
   End Property
   Public Property codRubr() As String
      Get
         codRubr = mcodRubr
      End Get
      Set(ByVal Value As String)
         mcodRubr = Value
      End Set
   End Property
   Public Property ideTabRubr() As String
      Get
         ideTabRubr = mideTabRubr
      End Get
      Set(ByVal Value As String)
         mideTabRubr = Value
      End Set
   End Property
   Public Property qtdRubr() As Double
      Get
         qtdRubr = mqtdRubr
      End Get
      Set(ByVal Value As Double)
         mqtdRubr = Value
      End Set
   End Property
   Public Property fatorRubr() As Double
      Get
         fatorRubr = mfatorRubr
      End Get
      Set(ByVal Value As Double)
         mfatorRubr = Value
      End Set
   End Property
   Public Property vrUnit() As Double
      Get
         vrUnit = mvrUnit
      End Get
      Set(ByVal Value As Double)
         mvrUnit = Value
      End Set
   End Property
   Public Property vrRubr() As Double
      Get
         vrRubr = mvrRubr
      End Get
      Set(ByVal Value As Double)
         mvrRubr = Value
      End Set
   End Property

   '--------------------------------------------------------------------------------
   ' Nome.........: BDConexao
   ' Finalidade..:: Faz a Conexao com o Banco de Dados
   '--------------------------------------------------------------------------------
   Public Property BDConexao() As ADODB.Connection
      Get
         BDConexao = mCnx
      End Get
      Set(ByVal Value As ADODB.Connection)
         ' The new Connection is replaced at once by Value, so the object ends up pointing at the
         ' caller's connection.
         mCnx = New ADODB.Connection
         mCnx = Value
         ' Assigning a connection switches MontaSet to all-rubrics mode; to filter on a single
         ' codRubr, set TotalSet to False after assigning BDConexao.
         mTotalSet = True
      End Set
   End Property

   '--------------------------------------------------------------------------------
   ' Nome.........: Retorno
   ' Finalidade..:: Proprieade que devolve erros das funções
   '--------------------------------------------------------------------------------
   Public ReadOnly Property Retorno() As Short
      Get
         Retorno = mRetorno
      End Get
   End Property

   '--------------------------------------------------------------------------------
   ' Nome........: TotalSet
   ' Finalidade..:: Propriedade de Configuração Para Carregar Todos os Registros 
   '                da Tabela Na Montagem do Recordset
   '--------------------------------------------------------------------------------
   Public WriteOnly Property TotalSet() As Boolean
      Set(ByVal Value As Boolean)
         mTotalSet = Value
      End Set
   End Property

   '--------------------------------------------------------------------------------
   ' Nome.........: DBClasse
   ' Finalidade..:: Setar o banco que está trabalhando
   '--------------------------------------------------------------------------------
   Public WriteOnly Property BDClasse() As Short
      Set(ByVal Value As Short)
         ' Any value other than -1 lets MontaSet and BuscaChave proceed; the value itself is not
         ' read elsewhere in this class.
         mTipoBanco = Value
      End Set
   End Property

   '--------------------------------------------------------------------------------
   ' Nome........: OrdemSet
   ' Finalidade..:: Setar a ordem como os registros serão exibidos
   '--------------------------------------------------------------------------------
   Public WriteOnly Property OrdemSet() As Short
      Set(ByVal Value As Short)
         mOrdemSet = Value
      End Set
   End Property

   '--------------------------------------------------------------------------------
   ' Nome........: MontaSet
   ' Finalidade..: Monta set de dados para trabalhar
   '--------------------------------------------------------------------------------
   Public Sub MontaSet()
      On Error GoTo Erro_MontaSet
      Dim vSQL As String

      ' Each guard reports through oErr and sets Retorno to 2 without touching the current
      ' recordset.
      If mCnx Is Nothing Then
         Call oErr.CR_ExibeErros(1002, "", 16, "Método: " & "MontaSet", 1)
         mRetorno = 2
         Exit Sub
      End If

      If mTipoBanco = -1 Then
         Call oErr.CR_ExibeErros(1020, "", 16, "Método: " & "MontaSet", 1)
         mRetorno = 2
         Exit Sub
      End If

      ' The previous recordset is closed before a new one is opened, so LeProximo always works on
      ' the latest result.
      FechaRecordset(mDset)
      mDset = Nothing
      mDset = New ADODB.Recordset

      vSQL = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAGI"
      vSQL = vSQL & " WHERE "
      vSQL = vSQL & " DataGeracao = @" & mDataGeracao
      vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
      vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
      vSQL = vSQL & " AND Competencia = %" & CStr(mCompetencia)
      vSQL = vSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
      vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
      vSQL = vSQL & " AND chvSegmento =$[" & mchvSegmento & "]"
      ' With TotalSet False the query ends in "AND codRubr =$[...]" and matches only that rubric.
      ' With TotalSet True it returns all rubrics for the seven other key values, sorted by
      ' codRubr, so LeProximo visits them in rubric order.
      If Not mTotalSet Then
         vSQL = vSQL & " AND codRubr =$[" & mcodRubr & "]"
      Else
         vSQL = vSQL & " ORDER BY codRubr ASC"
      End If

      With oSQL
         'Conversão SQL Generica do Advanced para a Linguagem de Bancos de Dados Usada.
         If .CR_Traduz(vSQL, False) Then
            ' The recordset stays open in mDset after this method returns, so LeProximo can
            ' continue from the first row.
            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
         Else
            Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: " & "MontaSet", 0)
            mRetorno = 2
            Exit Sub
         End If
      End With

      ' An empty result returns 1 and leaves the properties as the caller set them, because
      ' sMoveDados is not reached.
      If mDset.EOF Then
         mRetorno = 1
         Exit Sub
      End If

      ' Copies the first row into the properties; sMoveDados sets Retorno to 0 on success.
      Call sMoveDados()

      Exit Sub
Erro_MontaSet:
      Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & "MontaSet", 0)
      mRetorno = 2
   End Sub

   '--------------------------------------------------------------------------------
   ' Nome.........: BuscaChave
   ' Finalidade..:: Buscar registro no banco de dados 
   '--------------------------------------------------------------------------------
   Public Function BuscaChave() As Boolean
      On Error GoTo ErroBusca
      Dim vSQL As String
      Dim vrs As ADODB.Recordset

      ' Both results are cleared first, so any early exit below leaves Salva blocked.
      mBuscaChave = False
      BuscaChave = False

      ' These guard exits do not change Retorno; only the False return value and the cleared flags
      ' report the failure.
      If mCnx Is Nothing Then
         Call oErr.CR_ExibeErros(1002, "", 16, "Método: " & "BuscaChave", 1)
         Exit Function
      End If

      If mTipoBanco = -1 Then
         Call oErr.CR_ExibeErros(1020, "", 16, "Método: " & "BuscaChave", 1)
         Exit Function
      End If


      vSQL = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAGI"
      vSQL = vSQL & " WHERE "

      vSQL = vSQL & " DataGeracao = @" & mDataGeracao
      vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
      vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
      vSQL = vSQL & " AND Competencia = %" & CStr(mCompetencia)
      vSQL = vSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
      vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
      vSQL = vSQL & " AND chvSegmento =$[" & mchvSegmento & "]"
      ' Unlike MontaSet, the lookup always filters on codRubr as well, whatever TotalSet holds.
      vSQL = vSQL & " AND codRubr =$[" & mcodRubr & "]"
      With oSQL
         'Conversão SQL Generica do Advanced para a Linguagem de Bancos de Dados Usada.
         If .CR_Traduz(vSQL, False) Then
            ' A local recordset is used because only its EOF state is needed; mDset and the loaded
            ' properties are left untouched.
            vrs = mCnx.Execute(.CR_SQLGerado, , 0)
         Else
            Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: " & "BuscaChave", 0)
            GoTo FimBusca
         End If
      End With


      If vrs.EOF Then
         mChaveExiste = False
         BuscaChave = False
      Else
         mChaveExiste = True
         BuscaChave = True
      End If
      ' Marks the lookup as completed whether or not a row was found; this is the flag Salva
      ' checks first.
      mBuscaChave = True

FimBusca:
      ' The recordset is closed and released on every exit path, including after an error.
      FechaRecordset(vrs)
      vrs = Nothing
      Exit Function
ErroBusca:
      Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & "BuscaChave", 0)
      ' After a runtime error both flags are cleared, so a later Salva fails with 1024 instead of
      ' writing on an unknown key state.
      mBuscaChave = False
      BuscaChave = False
      Resume FimBusca
   End Function

   '--------------------------------------------------------------------------------
   ' Nome.........: Salva
   ' Finalidade..:: Realiza a gravação do registro
   '--------------------------------------------------------------------------------
   Public Sub Salva(ByVal pModo As Short)
      ' pModo 1 asks for an insert; any other value asks for an update.
      On Error GoTo ErroSalva
      Dim vSQL As String
      Dim vModo As Short

      ' Error 1024 is raised when BuscaChave has not completed a lookup, because the insert/update
      ' choice depends on mChaveExiste.
      If Not mBuscaChave Then
         Call oErr.CR_ExibeErros(1024, "", 16, "Método: " & "Salva", 1)
         mRetorno = 2
         Exit Sub
      End If

      ' The four cases are checked against the row state. Key missing with pModo 1 inserts, and
      ' key missing with any other pModo gives error 45. Key present with pModo 1 gives error 15,
      ' and key present with any other pModo updates. For example, after BuscaChave finds the row,
      ' Salva(1) fails and Salva(0) updates.
      If Not mChaveExiste Then
         If pModo = 1 Then
            vModo = 1
         Else
            Call oErr.CR_ExibeErros(45, "", 16, "Método: " & "Salva", 0)
            mRetorno = 2
            Exit Sub
         End If
      Else
         If pModo = 1 Then
            Call oErr.CR_ExibeErros(15, "", 16, "Método: " & "Salva", 0)
            mRetorno = 2
            Exit Sub
         Else
            vModo = 0
         End If
      End If

' The error handler jumps back here to rebuild and run the same command again.
MontaComando:
      'Carrega o comando SQL de acordo com o modo
      If vModo = 1 Then
         vSQL = "INSERT INTO ESO_S1210_PAGTO_REND_TRAB_PAGI("
         vSQL = vSQL & "DataGeracao,"
         vSQL = vSQL & "HoraGeracao,"
         vSQL = vSQL & "CodEmpresa,"
         vSQL = vSQL & "Competencia,"
         vSQL = vSQL & "cpfTrab,"
         vSQL = vSQL & "chvIdentificacao,"
         vSQL = vSQL & "chvSegmento,"
         vSQL = vSQL & "codRubr,"
         vSQL = vSQL & "ideTabRubr,"
         vSQL = vSQL & "qtdRubr,"
         vSQL = vSQL & "fatorRubr,"
         vSQL = vSQL & "vrUnit,"
         vSQL = vSQL & "vrRubr)"
         vSQL = vSQL & " VALUES ("
         ' A blank date becomes SQL NULL in the INSERT. The UPDATE and WHERE clauses have no such
         ' branch and always write the @ marker followed by the value.
         If Trim(mDataGeracao) = "" Then
            vSQL = vSQL & "NULL,"
         Else
            vSQL = vSQL & "@" & mDataGeracao & ","
         End If

         vSQL = vSQL & "$[" & mHoraGeracao & "],"
         vSQL = vSQL & "$[" & mCodEmpresa & "],"
         vSQL = vSQL & "%" & CStr(mCompetencia) & ","
         vSQL = vSQL & "$[" & mcpfTrab & "],"
         vSQL = vSQL & "$[" & mchvIdentificacao & "],"
         vSQL = vSQL & "$[" & mchvSegmento & "],"
         vSQL = vSQL & "$[" & mcodRubr & "],"
         vSQL = vSQL & "$[" & mideTabRubr & "],"
         vSQL = vSQL & "#" & CStr(mqtdRubr) & ","
         vSQL = vSQL & "#" & CStr(mfatorRubr) & ","
         vSQL = vSQL & "#" & CStr(mvrUnit) & ","
         vSQL = vSQL & "#" & CStr(mvrRubr) & ")"
      Else
         ' Only the five non-key columns are updated. The key columns appear only in the WHERE
         ' clause, so changing a key property before Salva makes the UPDATE target a different
         ' row.
         vSQL = "UPDATE ESO_S1210_PAGTO_REND_TRAB_PAGI SET "

         vSQL = vSQL & "ideTabRubr =$[" & mideTabRubr & "],"
         vSQL = vSQL & "qtdRubr = #" & CStr(mqtdRubr) & ","
         vSQL = vSQL & "fatorRubr = #" & CStr(mfatorRubr) & ","
         vSQL = vSQL & "vrUnit = #" & CStr(mvrUnit) & ","
         vSQL = vSQL & "vrRubr = #" & CStr(mvrRubr)
         vSQL = vSQL & " WHERE "
         vSQL = vSQL & " DataGeracao = @" & mDataGeracao
         vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
         vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
         vSQL = vSQL & " AND Competencia = %" & CStr(mCompetencia)
         vSQL = vSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
         vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
         vSQL = vSQL & " AND chvSegmento =$[" & mchvSegmento & "]"
         vSQL = vSQL & " AND codRubr =$[" & mcodRubr & "]"
      End If
      With oSQL
         'Conversão SQL Generica do Advanced para a Linguagem de Bancos de Dados Usada.
         If .CR_Traduz(vSQL, False) Then
            ' The number of affected rows is not read; Retorno becomes 0 whenever the statement
            ' runs without raising an error.
            mCnx.Execute(.CR_SQLGerado)
         Else
            Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: " & "Salva", 0)
            mRetorno = 2
            Exit Sub
         End If
      End With

      mRetorno = 0

SaiSalva:
      Exit Sub
ErroSalva:
      ' If CR_ExibeErros returns 4, the command is rebuilt and executed again from MontaComando;
      ' any other answer ends the call with Retorno 2.
      If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & "Salva", 0) = 4 Then
         Resume MontaComando
      End If
      mRetorno = 2
      Resume SaiSalva
   End Sub

   '--------------------------------------------------------------------------------
   ' Nome........: MoveDados
   ' Finalidade..:: Move Dados para As Propriedades Internas
   '--------------------------------------------------------------------------------
   Private Sub sMoveDados()
      ' Called by MontaSet and LeProximo after each positioning, so the properties always reflect
      ' the current row.
      On Error GoTo ErroMove

      ' A missing or exhausted recordset returns 1 and leaves the properties unchanged.
      If mDset Is Nothing Then
         mRetorno = 1
         Exit Sub
      End If

      If mDset.EOF Then
         mRetorno = 1
         Exit Sub
      End If

      With mDset
         ' Each null column maps to "" for the text and date fields and to 0 for the numeric
         ' fields, so no property ever holds DBNull. A null DataGeracao stored as "" is written
         ' back as NULL by an INSERT.
         If IsNull6(.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
         Else
            mDataGeracao = .Fields("DataGeracao").Value
         End If
         If IsNull6(.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
         Else
            mHoraGeracao = .Fields("HoraGeracao").Value
         End If
         If IsNull6(.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
         Else
            mCodEmpresa = .Fields("CodEmpresa").Value
         End If
         If IsNull6(.Fields("Competencia").Value) Then
            mCompetencia = 0
         Else
            mCompetencia = .Fields("Competencia").Value
         End If
         If IsNull6(.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
         Else
            mcpfTrab = .Fields("cpfTrab").Value
         End If
         If IsNull6(.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
         Else
            mchvIdentificacao = .Fields("chvIdentificacao").Value
         End If
         If IsNull6(.Fields("chvSegmento").Value) Then
            mchvSegmento = ""
         Else
            mchvSegmento = .Fields("chvSegmento").Value
         End If
         If IsNull6(.Fields("codRubr").Value) Then
            mcodRubr = ""
         Else
            mcodRubr = .Fields("codRubr").Value
         End If
         If IsNull6(.Fields("ideTabRubr").Value) Then
            mideTabRubr = ""
         Else
            mideTabRubr = .Fields("ideTabRubr").Value
         End If
         If IsNull6(.Fields("qtdRubr").Value) Then
            mqtdRubr = 0
         Else
            ' Numeric columns pass through oLib.CR_fFormataValor before being stored as Double.
            mqtdRubr = oLib.CR_fFormataValor(.Fields("qtdRubr").Value)
         End If
         If IsNull6(.Fields("fatorRubr").Value) Then
            mfatorRubr = 0
         Else
            mfatorRubr = oLib.CR_fFormataValor(.Fields("fatorRubr").Value)
         End If
         If IsNull6(.Fields("vrUnit").Value) Then
            mvrUnit = 0
         Else
            mvrUnit = oLib.CR_fFormataValor(.Fields("vrUnit").Value)
         End If
         If IsNull6(.Fields("vrRubr").Value) Then
            mvrRubr = 0
         Else
            mvrRubr = oLib.CR_fFormataValor(.Fields("vrRubr").Value)
         End If
      End With
      mRetorno = 0

      Exit Sub

ErroMove:
      Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & "MoveDados", 0)
      mRetorno = 2
   End Sub

   '--------------------------------------------------------------------------------
   ' Nome.........: Exclui
   ' Finalidade..:: Exclui um registro do banco de dados 
   '--------------------------------------------------------------------------------
   Public Sub Exclui()
      On Error GoTo ErroExclusao
      Dim vSQL As String

      ' The row is chosen by the eight key properties alone; no BuscaChave is needed first. If no
      ' connection was assigned, the call lands in ErroExclusao and Retorno becomes 2.
      vSQL = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB_PAGI"
      vSQL = vSQL & " WHERE "
      vSQL = vSQL & " DataGeracao = @" & mDataGeracao
      vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
      vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
      vSQL = vSQL & " AND Competencia = %" & CStr(mCompetencia)
      vSQL = vSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
      vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
      vSQL = vSQL & " AND chvSegmento =$[" & mchvSegmento & "]"
      vSQL = vSQL & " AND codRubr =$[" & mcodRubr & "]"
      With oSQL
         'Conversão SQL Generica do Advanced para a Linguagem de Bancos de Dados Usada.
         If .CR_Traduz(vSQL, False) Then
            mCnx.Execute(.CR_SQLGerado)
         Else
            Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: " & "Exclui", 0)
            mRetorno = 2
            Exit Sub
         End If
      End With


      ' Retorno is 0 even when no row matched, because the affected-row count is not checked.
      mRetorno = 0

      Exit Sub
ErroExclusao:
      Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & "Exclui", 0)
      mRetorno = 2
   End Sub

   '--------------------------------------------------------------------------------
   ' Nome.........: LeProximo
   ' Finalidade..:: Le o proximo registro do recordset
   '--------------------------------------------------------------------------------
   Public Sub LeProximo()

      ' Errors raised here are not reported; sMoveDados keeps its own handler for errors while
      ' loading fields.
      On Error Resume Next

      If mDset Is Nothing Then
         mRetorno = 1
         Exit Sub
      End If

      ' For example, if MontaSet returns three rows, it loads the first and two calls here load
      ' the second and third. A third call reaches EOF and returns 1, with the properties still
      ' holding the third row.
      mDset.MoveNext()
      If mDset.EOF Then
         mRetorno = 1
         Exit Sub
      End If

      Call sMoveDados()

   End Sub
   Private Sub Class_Initialize_VB6()
   End Sub
   Private Sub Class_Terminate_VB6()
      ' Errors are ignored so that the remaining references are still released if closing the
      ' recordset fails.
      On Error Resume Next
      FechaRecordset(mDset)
      mDset = Nothing
      ' Only the reference is dropped; the connection is not closed here, so it stays with whoever
      ' assigned it through BDConexao.
      mCnx = Nothing
   End Sub
   Public Sub New()
      MyBase.New()
      mChaveExiste = False
      mBuscaChave = False
      mCnx = Nothing
      mDset = Nothing
      ' Starting at -1 forces callers to assign BDClasse before MontaSet or BuscaChave will run.
      mTipoBanco = -1
      mHoraGeracao = ""
      mCodEmpresa = ""
      mcpfTrab = ""
      mchvIdentificacao = ""
      mchvSegmento = ""
      mcodRubr = ""
      mideTabRubr = ""
      Class_Initialize_VB6()
   End Sub
   ''' <summary>
   ''' Dispose closes the recordset and drops the references to it and to the connection.
   ''' </summary>
   Public Overloads Sub Dispose() Implements IDisposable.Dispose
      Dispose(True)
      GC.SuppressFinalize(Me)
   End Sub
   ''' <summary>
   ''' The disposing flag is not inspected; both disposal paths run the same cleanup.
   ''' </summary>
   Protected Overridable Overloads Sub Dispose(disposing As Boolean)
      Class_Terminate_VB6()
   End Sub
End Class
