' Reads, inserts and deletes rows of the CAGED_OCORR table through an ADODB connection that the
' caller supplies through BD, and one instance holds one row's columns in its mcgd fields.
' MontaSet runs a query, keeps the recordset in mvarDset and copies its first row into the fields
' through sMoveDados. LeProximo then advances the same recordset and copies each following row.
' BuscaChave tests whether a row with the current key values exists, Salva inserts the current
' values, and Exclui deletes either one company's rows or the whole table. Retorno reports 0 for
' success, 1 when no row is available and 2 for an error or missing setup, and MontaSet needs BD
' and TipoBanco set first.
Imports CR77Lib
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Class oCagedOcor
  Implements IDisposable

  '##ModelId=458D7B58020A
  Private mvarChaveExiste As Boolean                  'local copy
  '##ModelId=458D7B5B01C2
  Private mvarBuscaChave As Boolean                   'local copy
  '##ModelId=458D7B5D021D
  Private mvarCn As ADODB.Connection                  'local copy
  '##ModelId=458D7B5E01F4
  Private mvarDset As ADODB.Recordset                 'local copy
  '##ModelId=458D7B5F0109
  Private mvarRetorno As Short                        'local copy
  '##ModelId=458D7B600136
  Private mvarTotalSet As Boolean                     'local copy
  '##ModelId=458D7B61003D
  Private mvarOrdemSet As Short                       'local copy
  '##ModelId=458D7B610080
  Private mvarTipoBanco As Short                      'local copy

  '##ModelId=458D7B0C02D8
  Private mcgdFaseProc As Short
  '##ModelId=458D7B0C02FC
  Private mcgdCodEmpresa As String
  '##ModelId=458D7B0C031F
  Private mcgdNroFilial As Short
  '##ModelId=458D7B0C0330
  Private mcgdCodTipoPessoa As String
  '##ModelId=458D7B0C0353
  Private mcgdNroMatrExterno As Integer
  '##ModelId=458D7B0C0366
  Private mcgdNroSeql As Short
  '##ModelId=458D7B0C0399
  Private mcgdCodPessoa As Integer
  '##ModelId=458D7B0C03AB
  Private mcgdNroFilialAtu As Short
  '##ModelId=458D7B0D0001
  Private mcgdOcorrencia As String

  Public Property FaseProc() As Short
    Get
      FaseProc = mcgdFaseProc
    End Get

    Set(ByVal Value As Short)
      mcgdFaseProc = Value
    End Set

  End Property

  '##ModelId=458D7B0D001E
  Public Property CodEmpresa() As String
    Get
      CodEmpresa = mcgdCodEmpresa
    End Get

    Set(ByVal Value As String)
      mcgdCodEmpresa = Value
    End Set

  End Property

  '##ModelId=458D7B0D005D
  Public Property NroFilial() As Short
    Get
      NroFilial = mcgdNroFilial
    End Get

    Set(ByVal Value As Short)
      mcgdNroFilial = Value
    End Set

  End Property

  '##ModelId=458D7B0D007E
  Public Property CodTipoPessoa() As String
    Get
      CodTipoPessoa = mcgdCodTipoPessoa
    End Get

    Set(ByVal Value As String)
      mcgdCodTipoPessoa = Value
    End Set

  End Property

  '##ModelId=458D7B0D00AB
  Public Property NroMatrExterno() As Integer
    Get
      NroMatrExterno = mcgdNroMatrExterno
    End Get

    Set(ByVal Value As Integer)
      mcgdNroMatrExterno = Value
    End Set

  End Property

  '##ModelId=458D7B0D00CE
  Public Property NroSeql() As Short
    Get
      NroSeql = mcgdNroSeql
    End Get

    Set(ByVal Value As Short)
      mcgdNroSeql = Value
    End Set

  End Property

  '##ModelId=458D7B0D0109
  Public Property CodPessoa() As Integer
    Get
      CodPessoa = mcgdCodPessoa
    End Get

    Set(ByVal Value As Integer)
      mcgdCodPessoa = Value
    End Set

  End Property

  '##ModelId=458D7B0D0147
  Public Property NroFilialAtu() As Short
    Get
      NroFilialAtu = mcgdNroFilialAtu
    End Get

    Set(ByVal Value As Short)
      mcgdNroFilialAtu = Value
    End Set

  End Property

  '##ModelId=458D7B0D0180
  Public Property Ocorrencia() As String
    Get
      Ocorrencia = mcgdOcorrencia
    End Get

    Set(ByVal Value As String)
      mcgdOcorrencia = Value
    End Set

  End Property

  '##ModelId=458D7B0D01B8
  Public Property BD() As ADODB.Connection
    Get
      BD = mvarCn
    End Get

    Set(ByVal Value As ADODB.Connection)
      mvarCn = Value
      mvarTotalSet = True
    End Set

  End Property

  '##ModelId=458D7B0D01F5
  Public ReadOnly Property Retorno() As Short
    Get
      ' MontaSet, Exclui, Salva, sMoveDados and LeProximo set this value. BuscaChave never sets
      ' it, so after BuscaChave it still holds whatever the previous call left.
      Retorno = mvarRetorno
    End Get

  End Property

  '##ModelId=458D7B0D020B
  Public WriteOnly Property TotalSet() As Boolean
    Set(ByVal Value As Boolean)
      mvarTotalSet = Value
    End Set

  End Property

  '##ModelId=458D7B0D0239
  Public WriteOnly Property TipoBanco() As Short
    Set(ByVal Value As Short)
      mvarTipoBanco = Value
    End Set

  End Property

  '##ModelId=458D7B0D0266
  Public WriteOnly Property OrdemSet() As Short
    Set(ByVal Value As Short)
      mvarOrdemSet = Value
    End Set

  End Property

  '##ModelId=458D7B0D0285
  Public Sub MontaSet(ByVal pModo As Short)
    ' With pModo 0 the query selects only rows whose cgdCodEmpresa equals CodEmpresa, and any
    ' other value, such as 1, selects every row of the table. On success the fields hold the first
    ' row and sMoveDados sets Retorno to 0. On an empty result Retorno is 1 and the fields keep
    ' their previous values.
    Dim vSql As String

    ' Both setup checks run before On Error is armed. They report through a message box and
    ' Retorno 2 instead of going through oErr.
    If mvarCn Is Nothing Then
      MsgBox6("oCagedOcor:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
      mvarRetorno = 2
      Exit Sub
    End If

    If mvarTipoBanco = -1 Then
      MsgBox6("oCagedOcor:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
      mvarRetorno = 2
      Exit Sub
    End If

    On Error GoTo SrvErr

    ' The previous recordset goes to FechaRecordset and its reference is dropped. A repeated
    ' MontaSet therefore starts a fresh scan rather than continuing the old one.
    FechaRecordset(mvarDset)
    mvarDset = Nothing
    vSql = "SELECT * FROM CAGED_OCORR"
    If pModo = 0 Then
      ' Single quotes in the company code are doubled so the value stays inside the SQL string
      ' literal. For example, A'B becomes 'A''B'.
      vSql = vSql & " WHERE cgdCodEmpresa ='" & Replace(mcgdCodEmpresa, "'", "''") & "'"
    End If

    mvarDset = mvarCn.Execute(vSql)

    ' An empty result leaves the properties unchanged, so callers must check Retorno before
    ' reading them.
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

  '##ModelId=458D7B0D03A9
  Public Sub Exclui(ByVal pModo As Short)
    ' Unlike MontaSet, this method does not check BD or TipoBanco. A missing connection raises an
    ' error at Execute, which lands at SrvErr with Retorno 2.
    Dim vSql As String

    On Error GoTo SrvErr

    vSql = "DELETE FROM CAGED_OCORR"
    ' With pModo 0 only the current company's rows are deleted. Any other value, for example 1,
    ' sends "DELETE FROM CAGED_OCORR" with no WHERE clause and removes every row.
    If pModo = 0 Then
      vSql = vSql & " WHERE cgdCodEmpresa ='" & Replace(mcgdCodEmpresa, "'", "''") & "'"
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

  '##ModelId=458D7B0D03DC
  Public Function BuscaChave() As Boolean
    ' The match compares six columns: FaseProc, CodEmpresa, NroFilial, CodTipoPessoa,
    ' NroMatrExterno and NroSeql. CodPessoa, NroFilialAtu and Ocorrencia take no part. The
    ' recordset is local and closed here, so mvarDset and the loaded fields are untouched.
    Dim vSql As String
    Dim vRs As ADODB.Recordset

    On Error GoTo SrvErr

    vSql = ""

    ' Leaving here returns the function's default False after only a message box. That is the same
    ' result as a missing key, and mvarBuscaChave is not set.
    If mvarTipoBanco = -1 Then
      MsgBox6("oCagedOcor:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: BuscaChave")
      Exit Function
    End If

    vSql = "SELECT * FROM CAGED_OCORR"
    vSql = vSql & " WHERE "
    ' Numeric fields are concatenated as plain numbers. With FaseProc 2 and NroFilial 5 the clause
    ' reads "cgdFaseProc = 2 ... AND cgdNroFilial = 5".
    vSql = vSql & " cgdFaseProc = " & mcgdFaseProc
    vSql = vSql & " AND cgdCodEmpresa ='" & Replace(mcgdCodEmpresa, "'", "''") & "'"
    vSql = vSql & " AND cgdNroFilial = " & mcgdNroFilial
    vSql = vSql & " AND cgdCodTipoPessoa ='" & Replace(mcgdCodTipoPessoa, "'", "''") & "'"
    vSql = vSql & " AND cgdNroMatrExterno = " & mcgdNroMatrExterno
    vSql = vSql & " AND cgdNroSeql = " & mcgdNroSeql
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
    ' On error both the return value and mvarBuscaChave are False. Resume SrvExit clears the error
    ' state before leaving.
    mvarBuscaChave = False
    BuscaChave = False
    Resume SrvExit
  End Function

  '##ModelId=458D7B0D0042
  Public Sub Salva()
    ' The INSERT column list and the VALUES list must stay in the same order, because values match
    ' columns by position. No On Error handler is set here, so a failing Execute raises to the
    ' caller and Retorno keeps its earlier value. Retorno becomes 0 only after the insert
    ' succeeds.
    Dim vSql As String

    vSql = "INSERT INTO CAGED_OCORR("
    vSql = vSql & "cgdFaseProc,"
    vSql = vSql & "cgdCodEmpresa,"
    vSql = vSql & "cgdNroFilial,"
    vSql = vSql & "cgdCodTipoPessoa,"
    vSql = vSql & "cgdNroMatrExterno,"
    vSql = vSql & "cgdNroSeql,"
    vSql = vSql & "cgdCodPessoa,"
    vSql = vSql & "cgdNroFilialAtu,"
    vSql = vSql & "cgdOcorrencia)"
    vSql = vSql & " VALUES ("
    vSql = vSql & mcgdFaseProc & ","
    vSql = vSql & "'" & Replace(mcgdCodEmpresa, "'", "''") & "',"
    vSql = vSql & mcgdNroFilial & ","
    vSql = vSql & "'" & Replace(mcgdCodTipoPessoa, "'", "''") & "',"
    vSql = vSql & mcgdNroMatrExterno & ","
    vSql = vSql & mcgdNroSeql & ","
    vSql = vSql & mcgdCodPessoa & ","
    vSql = vSql & mcgdNroFilialAtu & ","
    ' Ocorrencia goes through oLib.CR_fCheckTexto, not the Replace used for the other string
    ' columns.
    vSql = vSql & "'" & oLib.CR_fCheckTexto(mcgdOcorrencia) & "')"
    mvarCn.Execute(vSql)

    mvarRetorno = 0
  End Sub


  '##ModelId=458D7B0D02D7
  Private Sub sMoveDados()
    ' Copies the current row of mvarDset into the mcgd fields one column at a time, turning a
    ' database Null into 0 for numbers and "" for text. A value that does not fit the field type,
    ' such as 40000 for the Short cgdNroFilial, raises an overflow that lands at SrvErr with
    ' Retorno 2. Fields copied before that column keep their new values.
    On Error GoTo SrvErr

    ' Both guards give Retorno 1, the same code that MontaSet and LeProximo use for no row.
    If mvarDset Is Nothing Then
      mvarRetorno = 1
      Exit Sub
    End If

    If mvarDset.EOF Then
      mvarRetorno = 1
      Exit Sub
    End If

    If IsNull6(mvarDset.Fields("cgdFaseProc").Value) Then
      mcgdFaseProc = 0
    Else
      mcgdFaseProc = mvarDset.Fields("cgdFaseProc").Value
    End If
    If IsNull6(mvarDset.Fields("cgdCodEmpresa").Value) Then
      mcgdCodEmpresa = ""
    Else
      mcgdCodEmpresa = mvarDset.Fields("cgdCodEmpresa").Value
    End If
    If IsNull6(mvarDset.Fields("cgdNroFilial").Value) Then
      mcgdNroFilial = 0
    Else
      mcgdNroFilial = mvarDset.Fields("cgdNroFilial").Value
    End If
    If IsNull6(mvarDset.Fields("cgdCodTipoPessoa").Value) Then
      mcgdCodTipoPessoa = ""
    Else
      mcgdCodTipoPessoa = mvarDset.Fields("cgdCodTipoPessoa").Value
    End If
    If IsNull6(mvarDset.Fields("cgdNroMatrExterno").Value) Then
      mcgdNroMatrExterno = 0
    Else
      mcgdNroMatrExterno = mvarDset.Fields("cgdNroMatrExterno").Value
    End If
    If IsNull6(mvarDset.Fields("cgdNroSeql").Value) Then
      mcgdNroSeql = 0
    Else
      mcgdNroSeql = mvarDset.Fields("cgdNroSeql").Value
    End If
    If IsNull6(mvarDset.Fields("cgdCodPessoa").Value) Then
      mcgdCodPessoa = 0
    Else
      mcgdCodPessoa = mvarDset.Fields("cgdCodPessoa").Value
    End If
    If IsNull6(mvarDset.Fields("cgdNroFilialAtu").Value) Then
      mcgdNroFilialAtu = 0
    Else
      mcgdNroFilialAtu = mvarDset.Fields("cgdNroFilialAtu").Value
    End If
    If IsNull6(mvarDset.Fields("cgdOcorrencia").Value) Then
      mcgdOcorrencia = ""
    Else
      mcgdOcorrencia = mvarDset.Fields("cgdOcorrencia").Value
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


  '##ModelId=458D7B0D0380
  Public Sub LeProximo()
    ' On Error Resume Next lets a failing MoveNext pass, and the EOF test still runs. A caller can
    ' read the properties after MontaSet and call LeProximo until Retorno is not 0. Without a
    ' prior MontaSet, Retorno is 1.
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

  '##ModelId=458D7B0C02AB
  Private Sub Class_Initialize_VB6()
  End Sub

  '##ModelId=458D7B0C02D9
  Private Sub Class_Terminate_VB6()
    On Error Resume Next
    ' Only the recordset is closed and dropped. The connection passed through BD belongs to the
    ' caller and is not closed here.
    FechaRecordset(mvarDset)
    mvarDset = Nothing
  End Sub

  ''' <summary>
  ''' TipoBanco starts at -1, the value that MontaSet and BuscaChave treat as not set. The string
  ''' fields start empty, so the SQL builders receive "" rather than Nothing.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    mvarChaveExiste = False
    mvarBuscaChave = False
    mvarCn = Nothing
    mvarDset = Nothing
    mvarTipoBanco = -1
    mcgdCodEmpresa = ""
    mcgdCodTipoPessoa = ""
    mcgdOcorrencia = ""
    Call Class_Initialize_VB6()
  End Sub

  ''' <summary>
  ''' Both Dispose overloads end in Class_Terminate_VB6, which releases only the recordset.
  ''' </summary>
  Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
    Call Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

  Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    Call Class_Terminate_VB6()
  End Sub

End Class
