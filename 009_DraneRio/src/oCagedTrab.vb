' Reads, counts, inserts and deletes rows of the CAGED_TRAB table through an ADODB connection
' passed in through BD, and one instance holds a row's four columns in its mcgt fields. MontaSet
' queries by company, person and branch, keeps the recordset in mvarDset and copies the first row
' through sMoveDados. LeProximo moves to the next row and copies it. BuscaChave checks whether
' that same three-column key exists, CalcNroRegs counts a company's rows, Salva inserts the
' current values, and Exclui deletes by company or everything. Retorno reports 0 for success, 1
' for no row and 2 for an error or missing setup, and TipoBanco must be changed from its initial
' -1 first.
Imports CR77Lib
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Class oCagedTrab
  Implements IDisposable

  '##ModelId=45EEDEAD01E1
  Private mvarChaveExiste As Boolean                  'local copy
  '##ModelId=45EEDEAE0027
  Private mvarBuscaChave As Boolean                   'local copy
  '##ModelId=45EEDEAE0051
  Private mvarCn As ADODB.Connection                  'local copy
  '##ModelId=45EEDEAF035D
  Private mvarDset As ADODB.Recordset                 'local copy
  '##ModelId=45EEDEB00000
  Private mvarRetorno As Short                        'local copy
  '##ModelId=45EEDEB0016B
  Private mvarTotalSet As Boolean                     'local copy
  '##ModelId=45EEDEB00156
  Private mvarOrdemSet As Short                       'local copy
  '##ModelId=45EEDEB002BF
  Private mvarTipoBanco As Short                      'local copy

  '##ModelId=45EEDE390053
  Private mcgtCodEmpresa As String
  '##ModelId=45EEDE39013E
  Private mcgtCodPessoa As Integer
  '##ModelId=45EEDE39023D
  Private mcgtNroFilial As Short
  '##ModelId=45EEDE39035D
  Private mcgtNomeColab As String

  '##ModelId=45EEDE39039F
  Public Property CodEmpresa() As String
    Get
      CodEmpresa = mcgtCodEmpresa
    End Get

    Set(ByVal Value As String)
      mcgtCodEmpresa = Value
    End Set

  End Property

  '##ModelId=45EEDE3903F0
  Public Property CodPessoa() As Integer
    Get
      CodPessoa = mcgtCodPessoa
    End Get

    Set(ByVal Value As Integer)
      mcgtCodPessoa = Value
    End Set

  End Property

  '##ModelId=45EEDE3A0020
  Public Property NroFilial() As Short
    Get
      NroFilial = mcgtNroFilial
    End Get

    Set(ByVal Value As Short)
      mcgtNroFilial = Value
    End Set

  End Property

  '##ModelId=45EEDE3A00AE
  Public Property NomeColab() As String
    Get
      NomeColab = mcgtNomeColab
    End Get

    Set(ByVal Value As String)
      mcgtNomeColab = Value
    End Set

  End Property

  '##ModelId=45EEDEAE0101
  Public Property BD() As ADODB.Connection
    Get
      BD = mvarCn
    End Get

    Set(ByVal Value As ADODB.Connection)
      mvarCn = Value
      mvarTotalSet = True
    End Set

  End Property

  '##ModelId=45EEDEAF0240
  Public ReadOnly Property Retorno() As Short
    Get
      ' MontaSet, Salva, Exclui, sMoveDados and LeProximo set this value. BuscaChave and
      ' CalcNroRegs leave whatever the previous call set.
      Retorno = mvarRetorno
    End Get

  End Property

  '##ModelId=45EEDEA70170
  Public WriteOnly Property TotalSet() As Boolean
    Set(ByVal Value As Boolean)
      mvarTotalSet = Value
    End Set

  End Property

  '##ModelId=45EEDEA701BE
  Public WriteOnly Property TipoBanco() As Short
    Set(ByVal Value As Short)
      mvarTipoBanco = Value
    End Set

  End Property

  '##ModelId=45EEDEA80096
  Public WriteOnly Property OrdemSet() As Short
    Set(ByVal Value As Short)
      mvarOrdemSet = Value
    End Set

  End Property

  '##ModelId=45EEDEA801A7
  Public Sub MontaSet()
    ' The WHERE clause uses cgtCodEmpresa, cgtCodPessoa and cgtNroFilial together, so CodEmpresa,
    ' CodPessoa and NroFilial must all be set before the call. With CodPessoa 15 and NroFilial 2
    ' the clause ends "AND cgtCodPessoa = 15 AND cgtNroFilial = 2".
    Dim vSql As String

    ' These checks come before On Error is armed. They report through a message box and Retorno 2
    ' rather than through oErr.
    If mvarCn Is Nothing Then
      MsgBox6("oCagedTrab:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
      mvarRetorno = 2
      Exit Sub
    End If

    If mvarTipoBanco = -1 Then
      MsgBox6("oCagedTrab:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
      mvarRetorno = 2
      Exit Sub
    End If

    On Error GoTo SrvErr

    ' Any previous recordset is closed and released before the new query replaces it.
    If Not mvarDset Is Nothing Then
      mvarDset.Close()
      mvarDset = Nothing
    End If
    vSql = "SELECT * FROM CAGED_TRAB"
    vSql = vSql & " WHERE "
    vSql = vSql & " cgtCodEmpresa ='" & Replace(mcgtCodEmpresa, "'", "''") & "'"
    vSql = vSql & " AND cgtCodPessoa = " & mcgtCodPessoa
    vSql = vSql & " AND cgtNroFilial = " & mcgtNroFilial

    mvarDset = mvarCn.Execute(vSql)

    ' No match leaves Retorno at 1 and the properties with their previous values.
    If mvarDset.EOF Then
      mvarRetorno = 1
      Exit Sub
    End If

    sMoveDados()
    Exit Sub

SrvErr:
    oErr.CR_TrataErros( _
       Err.Number, _
       Err.Description, _
       0, _
       "Método: MontaSet" _
      )
    mvarRetorno = 2
  End Sub

  '##ModelId=45EEDEA70003
  Public Function BuscaChave() As Boolean
    ' Uses the same three-column filter as MontaSet, but on a local recordset closed here, so
    ' mvarDset and the fields do not change. If TipoBanco is still -1, it returns the default
    ' False after a message box, the same result as a missing key.
    Dim vSql As String
    Dim vRs As ADODB.Recordset

    On Error GoTo SrvErr

    vSql = ""

    If mvarTipoBanco = -1 Then
      MsgBox6("oCagedTrab:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: BuscaChave")
      Exit Function
    End If

    vSql = "SELECT * FROM CAGED_TRAB"
    vSql = vSql & " WHERE "
    vSql = vSql & " cgtCodEmpresa ='" & Replace(mcgtCodEmpresa, "'", "''") & "'"
    vSql = vSql & " AND cgtCodPessoa = " & mcgtCodPessoa
    vSql = vSql & " AND cgtNroFilial = " & mcgtNroFilial
    vRs = mvarCn.Execute(vSql)

    If vRs.EOF Then
      mvarChaveExiste = False
      BuscaChave = False
    Else
      mvarChaveExiste = True
      BuscaChave = True
    End If
    vRs.Close()

    mvarBuscaChave = True
SrvExit:
    Exit Function

SrvErr:
    oErr.CR_TrataErros( _
       Err.Number, _
       Err.Description, _
       0, _
       "Método: BuscaChave" _
      )
    ' On error both the result and mvarBuscaChave are False. Resume SrvExit clears the error state
    ' before leaving.
    mvarBuscaChave = False
    BuscaChave = False
    Resume SrvExit
  End Function

  '##ModelId=45EEDEA903A9
  Public Sub Salva()
    ' vSql is still in scope at SrvErr, so the message passed to oErr includes the full SQL text.
    ' Retorno is 2 on failure and 0 after a successful insert.
    Dim vSql As String

    On Error GoTo SrvErr

    'Monta SQL destinado a inserção do registro na tabela
    vSql = "INSERT INTO CAGED_TRAB("
    vSql = vSql & "cgtCodEmpresa,"
    vSql = vSql & "cgtCodPessoa,"
    vSql = vSql & "cgtNroFilial,"
    vSql = vSql & "cgtNomeColab)"
    vSql = vSql & " VALUES ("
    vSql = vSql & "'" & Replace(mcgtCodEmpresa, "'", "''") & "',"
    vSql = vSql & mcgtCodPessoa & ","
    vSql = vSql & mcgtNroFilial & ","
    ' NomeColab goes through oLib.CR_fCheckTexto, while CodEmpresa above uses quote doubling, so
    ' A'B becomes 'A''B'.
    vSql = vSql & "'" & oLib.CR_fCheckTexto(mcgtNomeColab) & "')"
    'Executa SQL
    mvarCn.Execute(vSql)

    mvarRetorno = 0
SrvExit:
    Exit Sub

SrvErr:
    oErr.CR_TrataErros( _
       Err.Number, _
       Err.Description, _
       0, _
       "Método: Salva Sql: " & vSql _
      )
    mvarRetorno = 2
    Resume SrvExit
  End Sub

  '##ModelId=45EEDEA90226
  Public Function CalcNroRegs() As Integer
    ' Counts CAGED_TRAB rows for CodEmpresa only, ignoring CodPessoa and NroFilial. It returns 0
    ' when TipoBanco is -1 (the Integer default) and also on any error. A result of 0 alone
    ' therefore does not separate an empty company from a failure.
    Dim vSql As String
    Dim vRs As ADODB.Recordset

    On Error GoTo SrvErr

    vSql = ""

    If mvarTipoBanco = -1 Then
      MsgBox6("oCagedTrab:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: CalcNroRegs")
      Exit Function
    End If

    vSql = "SELECT COUNT(*) AS C FROM CAGED_TRAB WHERE cgtCodEmpresa = '" & Replace(mcgtCodEmpresa, "'", "''") & "'"
    vRs = mvarCn.Execute(vSql)

    ' COUNT(*) without GROUP BY always yields one row, so the value is read without an EOF check.
    CalcNroRegs = vRs.Fields("c").Value
    vRs.Close()
SrvExit:
    Exit Function

SrvErr:
    oErr.CR_TrataErros( _
       Err.Number, _
       Err.Description, _
       0, _
       "Método: CalcNroRegs" _
      )
    CalcNroRegs = 0
    Resume SrvExit
  End Function

  '##ModelId=45EEDEA9029F
  Private Sub sMoveDados()
    ' Copies the current row into the mcgt fields, turning Null into 0 for numbers and "" for
    ' text. A value too large for its field, such as 40000 for the Short cgtNroFilial, raises an
    ' overflow that ends at SrvErr with Retorno 2. Fields copied before that column keep their new
    ' values.
    On Error GoTo SrvErr

    If mvarDset Is Nothing Then
      mvarRetorno = 1
      Exit Sub
    End If

    If mvarDset.EOF Then
      mvarRetorno = 1
      Exit Sub
    End If

    If IsNull6(mvarDset.Fields("cgtCodEmpresa").Value) Then
      mcgtCodEmpresa = ""
    Else
      mcgtCodEmpresa = mvarDset.Fields("cgtCodEmpresa").Value
    End If
    If IsNull6(mvarDset.Fields("cgtCodPessoa").Value) Then
      mcgtCodPessoa = 0
    Else
      mcgtCodPessoa = mvarDset.Fields("cgtCodPessoa").Value
    End If
    If IsNull6(mvarDset.Fields("cgtNroFilial").Value) Then
      mcgtNroFilial = 0
    Else
      mcgtNroFilial = mvarDset.Fields("cgtNroFilial").Value
    End If
    If IsNull6(mvarDset.Fields("cgtNomeColab").Value) Then
      mcgtNomeColab = ""
    Else
      mcgtNomeColab = mvarDset.Fields("cgtNomeColab").Value
    End If

    mvarRetorno = 0
    Exit Sub

SrvErr:
    oErr.CR_TrataErros( _
       Err.Number, _
       Err.Description, _
       0, _
       "Método: MoveDados" _
      )
    mvarRetorno = 2
  End Sub

  '##ModelId=45EEDEA903DE
  Public Sub Exclui(ByVal pModo As Short)
    ' With pModo 0 only the current company's rows are deleted. Any other value, for example 1,
    ' deletes every row in CAGED_TRAB. BD and TipoBanco are not checked, so a missing connection
    ' ends at SrvErr with Retorno 2.
    Dim vSql As String

    On Error GoTo SrvErr

    vSql = "DELETE FROM CAGED_TRAB"
    If pModo = 0 Then
      vSql = vSql & " WHERE cgtCodEmpresa = '" & Replace(mcgtCodEmpresa, "'", "''") & "'"
    End If

    mvarCn.Execute(vSql)

    mvarRetorno = 0
    Exit Sub

SrvErr:
    oErr.CR_TrataErros( _
       Err.Number, _
       Err.Description, _
       0, _
       "Método: Exclui" _
      )
    mvarRetorno = 2
  End Sub

  '##ModelId=45EEDEAA0043
  Public Sub LeProximo()
    ' On Error Resume Next skips a failure in MoveNext, and the EOF test still runs. Retorno is 1
    ' at the end of the rows or with no recordset; otherwise sMoveDados sets it.
    On Error Resume Next

    If mvarDset Is Nothing Then
      mvarRetorno = 1
    Else
      mvarDset.MoveNext()
      If mvarDset.EOF Then
        mvarRetorno = 1
      Else
        sMoveDados()
      End If
    End If
  End Sub

  '##ModelId=45EEDEB000A9
  Private Sub Class_Initialize_VB6()
  End Sub

  '##ModelId=45EEDEB00159
  Private Sub Class_Terminate_VB6()
    On Error Resume Next
    ' The recordset is closed and its reference dropped; the caller's connection is not closed.
    FechaRecordset(mvarDset)
    mvarDset = Nothing
  End Sub

  ''' <summary>
  ''' TipoBanco starts at -1, which MontaSet, BuscaChave and CalcNroRegs treat as not set. The
  ''' string fields start as "" for the SQL builders.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    mvarChaveExiste = False
    mvarBuscaChave = False
    mvarCn = Nothing
    mvarDset = Nothing
    mvarTipoBanco = -1
    mcgtCodEmpresa = ""
    mcgtNomeColab = ""
    Call Class_Initialize_VB6()
  End Sub

  ''' <summary>
  ''' Both overloads end in Class_Terminate_VB6, which releases only the recordset.
  ''' </summary>
  Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
    Call Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

  Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    Call Class_Terminate_VB6()
  End Sub

End Class
