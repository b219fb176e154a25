''' <summary>
''' Maintains the CPA_ESCALA_TURMA rows that tie a CodPessoa to a CodTurma under a CodEmpLotacao and
''' CodLotacao. It can list the distinct turmas, load one turma's people into an in-memory
''' collection, insert a row after checking that its full key is absent, and delete a row by its
''' full key. Every public operation needs BDConexao set and BDClasse given a value other than -1
''' first, otherwise it raises an error. Each statement is written with $[...] and % markers and
''' passed to CR77Lib.oSQL.CR_Traduz, and only the text it returns in CR_SQLGerado is executed on
''' the shared connection. Turmas, Item and Contador read the collection built by the last Carrega.
''' </summary>
Friend Class o77CadTurmaEscala
  Implements System.IDisposable

  Private Const ctObj As String = "o77CadTurmaEscala:"
  Private Const ctErr As String = "MITADEX"

  Private mCodErro As Integer

  Private mDescErro As String 'local copy
  Private mTipoErro As Short

  ''' <summary>
  ''' Shared by every query method. The class only holds this reference; nothing here opens or
  ''' closes the connection.
  ''' </summary>
  Private mCnx As ADODB.Connection
  '
  'Local variable to hold collection
  Private mDset As ADODB.Recordset

  '
  'Local variable to hold collection
  Private mTurmas As Collection

  'local variable(s) to hold property value(s)
  Private mOrdemSet As Short

  '
  'local variable(s) to hold property value(s)
  Private mTipoBanco As Short

  Public Property BDConexao() As ADODB.Connection
    Get
      BDConexao = mCnx
    End Get
    Set(ByVal Value As ADODB.Connection)
      mCnx = New ADODB.Connection
      mCnx = Value
    End Set
  End Property


  Public WriteOnly Property BDClasse() As Short
    Set(ByVal Value As Short)
      mTipoBanco = Value
    End Set
  End Property

  ''' <summary>
  ''' Returns the distinct CodTurma values for one CodEmpLotacao and CodLotacao, in CodTurma order.
  ''' Element 0 holds the count as text and elements 1 to N hold the codes, so codes "A" and "B"
  ''' give {"2", "A", "B"} and no rows give {"0"}.
  ''' </summary>
  Public Function BuscaTurmas(ByVal pCodEmpLotacao As String, ByVal pCodLotacao As String) As String()
    Dim xSQL As String
    Dim xRes As CRSql80.CRSql
    Dim mdsetTurmas As ADODB.Recordset
    Dim vTurmas() As String
    Dim I As Short

    xSQL = ""

    If mCnx Is Nothing Then
      Err.Raise(1002, ctObj & "BuscaTurmas", Nothing, ctErr, Nothing)
    End If

    If mTipoBanco = -1 Then
      Err.Raise(1020, ctObj & "BuscaTurmas", Nothing, ctErr, Nothing)
    End If

    Err.Clear()

    ReDim vTurmas(0)

    xSQL = "SELECT DISTINCT CodTurma FROM CPA_ESCALA_TURMA"
    xSQL = xSQL & " WHERE CodEmpLotacao =$[" & pCodEmpLotacao & "]"
    xSQL = xSQL & " AND CodLotacao =$[" & pCodLotacao & "]"
    xSQL = xSQL & " Order By CodTurma "

    xRes = CR77Lib.oSQL

    ' The SQL is not run as written: CR_Traduz turns the marker syntax into CR_SQLGerado. When it
    ' returns False, the raised error carries CR_MsgErro and the generated text.
    If xRes.CR_Traduz(xSQL, False) Then
      mdsetTurmas = mCnx.Execute(xRes.CR_SQLGerado, , 0)
    Else
      Err.Raise(1019, ctObj & "BuscaTurmas", xRes.CR_MsgErro & vbCrLf & xRes.CR_SQLGerado, ctErr, Nothing)
    End If

    xRes = Nothing

    I = 0

    While Not mdsetTurmas.EOF

      I = I + 1
      ' The array grows by one slot per row with ReDim Preserve, which keeps slot 0 free for the
      ' count written after the loop.
      ReDim Preserve vTurmas(I)
      ' Prefixing "" turns a Null CodTurma into an empty string instead of failing.
      vTurmas(I) = "" & mdsetTurmas.Fields("CodTurma").Value

      mdsetTurmas.MoveNext()

      VBLibrary.VB6Methods.DoEvents6()

    End While

    mdsetTurmas.Close()
    mdsetTurmas = Nothing

    vTurmas(0) = CStr(I)

    BuscaTurmas = vTurmas
  End Function


  Public WriteOnly Property OrdemSet() As Short
    Set(ByVal Value As Short)
      mOrdemSet = Value
    End Set
  End Property


  Public ReadOnly Property Turmas() As Collection
    Get
      Turmas = mTurmas
    End Get
  End Property

  ''' <summary>
  ''' Reads the loaded collection by 1-based position, as VB Collection indexing works. Carrega must
  ''' run first, since mTurmas stays Nothing until then; the same holds for Turmas and Contador.
  ''' </summary>
  Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77TurmaEscalA
    Get
      Item = mTurmas.Item(pIndice)
    End Get
  End Property


  Public ReadOnly Property Contador() As Short
    Get
      Contador = mTurmas.Count
    End Get
  End Property


  ''' <summary>
  ''' Replaces mTurmas with a new collection holding one o77TurmaEscalA per row for the given
  ''' CodEmpLotacao, CodLotacao and CodTurma. A pCodPessoa above zero narrows it to that person,
  ''' while zero or a negative value loads everyone ordered by CodPessoa.
  ''' </summary>
  Public Sub Carrega(ByVal pCodEmpLotacao As String, ByVal pCodLotacao As String, ByVal pCodTurma As String, ByVal pCodPessoa As Integer)
    Dim xSQL As String
    Dim xRes As CRSql80.CRSql

    xSQL = ""

    If mCnx Is Nothing Then
      Err.Raise(1002, ctObj & "Carrega", Nothing, ctErr, Nothing)
    End If

    If mTipoBanco = -1 Then
      Err.Raise(1020, ctObj & "Carrega", Nothing, ctErr, Nothing)
    End If

    ' mDset is only a working cursor for this call; it is closed and released once the rows are
    ' copied.
    mDset = Nothing
    mDset = New ADODB.Recordset

    If Not mTurmas Is Nothing Then
      mTurmas = Nothing
    End If

    mTurmas = New Collection
    Dim pTurma As o77TurmaEscalA

    Err.Clear()

    xSQL = "SELECT * FROM CPA_ESCALA_TURMA"
    xSQL = xSQL & " WHERE CodEmpLotacao =$[" & pCodEmpLotacao & "]"
    xSQL = xSQL & " AND CodLotacao =$[" & pCodLotacao & "]"
    xSQL = xSQL & " AND CodTurma =$[" & pCodTurma & "]"
    If pCodPessoa > 0 Then
      xSQL = xSQL & " AND CodPessoa = %" & pCodPessoa
    Else
      xSQL = xSQL & " Order By CodPessoa "
    End If


    xRes = CR77Lib.oSQL

    If xRes.CR_Traduz(xSQL, False) Then
      mDset = mCnx.Execute(xRes.CR_SQLGerado, , 0)
    Else
      Err.Raise(1019, ctObj & "Carrega", xRes.CR_MsgErro & vbCrLf & xRes.CR_SQLGerado, ctErr, Nothing)
    End If

    xRes = Nothing

    While Not mDset.EOF

      pTurma = New o77TurmaEscalA
      pTurma.CodEmpLotacao = "" & mDset.Fields("CodEmpLotacao").Value
      pTurma.CodLotacao = "" & mDset.Fields("CodLotacao").Value
      pTurma.CodTurma = "" & mDset.Fields("CodTurma").Value
      ' "0" & value makes a Null CodPessoa yield "0" rather than fail, and 42 yields "042", which
      ' is still 42 as a number.
      pTurma.CodPessoa = 0 & mDset.Fields("CodPessoa").Value

      mTurmas.Add(pTurma)

      mDset.MoveNext()

      VBLibrary.VB6Methods.DoEvents6()

    End While

    mDset.Close()
    mDset = Nothing
  End Sub


  ''' <summary>
  ''' Inserts one row from pObjeto's four fields. It first asks BuscaChave whether the same full key
  ''' already exists and raises error 15 instead of inserting a duplicate.
  ''' </summary>
  Public Sub Inclui(ByVal pObjeto As o77TurmaEscalA)
    Dim xSQL As String
    Dim xRes As CRSql80.CRSql

    xSQL = ""

    If mCnx Is Nothing Then
      Err.Raise(1002, ctObj & "Inclui", Nothing, ctErr, Nothing)
    End If

    If mTipoBanco = -1 Then
      Err.Raise(1020, ctObj & "Inclui", Nothing, ctErr, Nothing)
    End If

    If BuscaChave(pObjeto.CodEmpLotacao, pObjeto.CodLotacao, pObjeto.CodTurma, pObjeto.CodPessoa) Then
      mCodErro = 15
      Err.Raise(mCodErro, ctObj & "Inclui", Nothing, ctErr, Nothing)
    End If

    xSQL = "INSERT INTO CPA_ESCALA_TURMA("
    xSQL = xSQL & "CodEmpLotacao,"
    xSQL = xSQL & "CodLotacao,"
    xSQL = xSQL & "CodTurma,"
    xSQL = xSQL & "CodPessoa)"

    xSQL = xSQL & " VALUES ("
    With pObjeto
      xSQL = xSQL & "$[" & .CodEmpLotacao & "],"
      xSQL = xSQL & "$[" & .CodLotacao & "],"
      xSQL = xSQL & "$[" & .CodTurma & "],"
      xSQL = xSQL & "%" & .CodPessoa & ")"
    End With

    xRes = CR77Lib.oSQL

    If xRes.CR_Traduz(xSQL, False) Then
      mCnx.Execute(xRes.CR_SQLGerado, , -1)
    Else
      Err.Raise(1019, ctObj & "Inclui", xRes.CR_MsgErro & vbCrLf & xRes.CR_SQLGerado, ctErr, Nothing)
    End If

    xRes = Nothing
  End Sub

  ''' <summary>
  ''' True when at least one row matches all four key columns exactly. It repeats the connection and
  ''' BDClasse checks because it runs its own query.
  ''' </summary>
  Private Function BuscaChave(ByVal pCodEmpLotacao As String, ByVal pCodLotacao As String, ByVal pCodTurma As String, ByVal pCodPessoa As Integer) As Boolean
    Dim xSQL As String
    Dim xRes As CRSql80.CRSql
    Dim mdsBusca As ADODB.Recordset

    xSQL = ""

    If mCnx Is Nothing Then
      Err.Raise(1002, ctObj & "BuscaChave", Nothing, ctErr, Nothing)
    End If

    If mTipoBanco = -1 Then
      Err.Raise(1020, ctObj & "BuscaChave", Nothing, ctErr, Nothing)
    End If

    xSQL = "SELECT * FROM CPA_ESCALA_TURMA"
    xSQL = xSQL & " WHERE CodEmpLotacao =$[" & pCodEmpLotacao & "]"
    xSQL = xSQL & " AND CodLotacao =$[" & pCodLotacao & "]"
    xSQL = xSQL & " AND CodTurma =$[" & pCodTurma & "]"
    xSQL = xSQL & " AND CodPessoa = %" & pCodPessoa

    xRes = CR77Lib.oSQL

    If xRes.CR_Traduz(xSQL, False) Then
      mdsBusca = mCnx.Execute(xRes.CR_SQLGerado, , 0)
    Else
      Err.Raise(1019, ctObj & "BuscaChave", xRes.CR_MsgErro & vbCrLf & xRes.CR_SQLGerado, ctErr, Nothing)
    End If

    xRes = Nothing

    ' EOF straight after Execute means the query returned no rows.
    If mdsBusca.EOF Then
      BuscaChave = False
    Else
      BuscaChave = True
    End If

    mdsBusca.Close()
    mdsBusca = Nothing
  End Function


  ''' <summary>
  ''' Deletes only rows matching all four of pObjeto's key fields, so other people in the same turma
  ''' are untouched. A key with no matching row raises nothing here.
  ''' </summary>
  Public Sub Exclui(ByVal pObjeto As o77TurmaEscalA)
    Dim xSQL As String
    Dim xRes As CRSql80.CRSql

    xSQL = ""

    If mCnx Is Nothing Then
      Err.Raise(1002, ctObj & "Exclui", Nothing, ctErr, Nothing)
    End If

    If mTipoBanco = -1 Then
      Err.Raise(1020, ctObj & "Exclui", Nothing, ctErr, Nothing)
    End If

    With pObjeto
      xSQL = "DELETE FROM CPA_ESCALA_TURMA"
      xSQL = xSQL & " WHERE CodEmpLotacao =$[" & .CodEmpLotacao & "]"
      xSQL = xSQL & " AND CodLotacao =$[" & .CodLotacao & "]"
      xSQL = xSQL & " AND CodTurma =$[" & .CodTurma & "]"
      xSQL = xSQL & " AND CodPessoa = %" & .CodPessoa
    End With

    xRes = CR77Lib.oSQL

    If xRes.CR_Traduz(xSQL, False) Then
      mCnx.Execute(xRes.CR_SQLGerado, , -1)
    Else
      Err.Raise(1019, ctObj & "Exclui", xRes.CR_MsgErro & vbCrLf & xRes.CR_SQLGerado, ctErr, Nothing)
    End If

    xRes = Nothing
  End Sub

  Private Sub Class_Initialize_VB6()
  End Sub


  ''' <summary>
  ''' Drops references only, with errors ignored. The connection passed in is not closed, so whoever
  ''' supplied it must close it.
  ''' </summary>
  Private Sub Class_Terminate_VB6()
    'Libera da memoria
    On Error Resume Next
    mDset = Nothing
    mCnx = Nothing
  End Sub
  Public Sub New()
    MyBase.New()
    mDescErro = ""
    mCnx = Nothing
    mDset = Nothing
    ' -1 marks that BDClasse has not been set yet; while it holds, every public method and
    ' BuscaChave raises error 1020.
    mTipoBanco = -1
    Class_Initialize_VB6()
  End Sub
  Protected Overrides Sub Finalize()
    Class_Terminate_VB6()
    MyBase.Finalize()
  End Sub
  ''' <summary>
  ''' Runs the terminate step and suppresses finalization, so Finalize does not repeat it for a
  ''' disposed object.
  ''' </summary>
  Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
    Dispose(True)
    System.GC.SuppressFinalize(Me)
  End Sub
  Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    Class_Terminate_VB6()
  End Sub
End Class
