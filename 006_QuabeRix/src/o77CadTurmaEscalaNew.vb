''' <summary>
''' Maintains CPA_ESCALA_TURMA rows that place a CodPessoa in a CodTurma with a Descricao. Reads
''' always join MATRICULA_EXTERNA, limited to the logged-in CodEmpresa from CR77LibLogin.HSIS and to
''' entries whose mteUltSituacao is not 3. It lists turmas, loads one turma's people into an
''' in-memory collection and writes rows; Inclui first calls Exclui, so the person is left with a
''' single row. Every public operation needs BDConexao set and BDClasse given a value other than -1
''' first. Statements use $[...] and % markers, and only the text CR_Traduz returns in CR_SQLGerado
''' is executed.
''' </summary>
Friend Class o77CadTurmaEscalaNew
  Implements System.IDisposable

  Private Const ctObj As String = "o77CadTurmaEscalaNew:"
  Private Const ctErr As String = "MITADEX"

  Private mCodErro As Integer

  Private mDescErro As String 'local copy
  Private mTipoErro As Short

  ''' <summary>
  ''' Shared by every query method. The class never opens or closes it, only holds the reference.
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
  ''' Returns element 0 as the row count in text and elements 1 to N as "CodTurma;Descricao" pairs,
  ''' for example {"2", "A;Morning", "B;Night"}. DISTINCT applies to the pair, so a CodTurma stored
  ''' with two different Descricao values appears twice. Only turmas with a person matched in
  ''' MATRICULA_EXTERNA for the current company are listed.
  ''' </summary>
  Public Function BuscaTurmas() As String()
    Dim xSQL As String
    Dim xRes As CRSql80.CRSql
    Dim mdsetTurmas As ADODB.Recordset
    Dim vTurmas() As String
    ' A Short counter, so more than 32767 rows would overflow it.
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

    xSQL = "SELECT DISTINCT CodTurma, Descricao FROM CPA_ESCALA_TURMA, MATRICULA_EXTERNA "
    xSQL = xSQL & " Where mteCodPessoa = CodPessoa"
    xSQL = xSQL & " and mteCodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
    xSQL = xSQL & " and mteUltSituacao<>$[3]"
    xSQL = xSQL & " Order By CodTurma"

    xRes = CR77Lib.oSQL

    ' When CR_Traduz returns False, the raised error carries CR_MsgErro and the generated SQL so
    ' the failing text can be seen.
    If xRes.CR_Traduz(xSQL, False) Then
      mdsetTurmas = mCnx.Execute(xRes.CR_SQLGerado, , 0)
    Else
      Err.Raise(1019, ctObj & "BuscaTurmas", xRes.CR_MsgErro & vbCrLf & xRes.CR_SQLGerado, ctErr, Nothing)
    End If

    xRes = Nothing

    I = 0

    While Not mdsetTurmas.EOF

      I = I + 1
      ReDim Preserve vTurmas(I)
      ' Callers recover the two parts by splitting on ";", so a Descricao that itself contains ";"
      ' would split into extra pieces.
      vTurmas(I) = "" & mdsetTurmas.Fields("CodTurma").Value & ";" & mdsetTurmas.Fields("Descricao").Value

      mdsetTurmas.MoveNext()

      VBLibrary.VB6Methods.DoEvents6()

    End While

    mdsetTurmas.Close()
    mdsetTurmas = Nothing

    ' The count goes into slot 0 only after the loop, once the final size is known; with no rows
    ' the result is {"0"}.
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
  ''' Reads the loaded collection by 1-based position. Carrega must run first, since mTurmas stays
  ''' Nothing until then; the same holds for Turmas and Contador.
  ''' </summary>
  Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77TurmaEscalaNew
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
  ''' Rebuilds mTurmas from rows of one CodTurma joined to MATRICULA_EXTERNA for the current
  ''' company. With pCodPessoa above zero only that person is loaded; otherwise everyone is loaded,
  ''' ordered by mteNomeExtenso. Only CodTurma, CodPessoa and Descricao are copied from each joined
  ''' row.
  ''' </summary>
  Public Sub Carrega(ByVal pCodTurma As String, ByVal pCodPessoa As Integer)
    Dim xSQL As String
    Dim xRes As CRSql80.CRSql

    xSQL = ""

    If mCnx Is Nothing Then
      Err.Raise(1002, ctObj & "Carrega", Nothing, ctErr, Nothing)
    End If

    If mTipoBanco = -1 Then
      Err.Raise(1020, ctObj & "Carrega", Nothing, ctErr, Nothing)
    End If

    mDset = Nothing
    mDset = New ADODB.Recordset

    If Not mTurmas Is Nothing Then
      mTurmas = Nothing
    End If

    mTurmas = New Collection
    Dim pTurma As o77TurmaEscalaNew

    Err.Clear()

    xSQL = "SELECT * FROM CPA_ESCALA_TURMA, MATRICULA_EXTERNA"
    xSQL = xSQL & " WHERE CodTurma =$[" & pCodTurma & "]"
    xSQL = xSQL & " and codpessoa = mtecodpessoa"
    xSQL = xSQL & " and mteUltSituacao<>$[3]"
    xSQL = xSQL & " and mteCodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
    If pCodPessoa > 0 Then
      xSQL = xSQL & " AND CodPessoa = %" & pCodPessoa
    Else
      xSQL = xSQL & " Order By mteNomeExtenso "
    End If


    xRes = CR77Lib.oSQL

    If xRes.CR_Traduz(xSQL, False) Then
      mDset = mCnx.Execute(xRes.CR_SQLGerado, , 0)
    Else
      Err.Raise(1019, ctObj & "Carrega", xRes.CR_MsgErro & vbCrLf & xRes.CR_SQLGerado, ctErr, Nothing)
    End If

    xRes = Nothing

    While Not mDset.EOF

      pTurma = New o77TurmaEscalaNew
      pTurma.CodTurma = "" & mDset.Fields("CodTurma").Value
      ' "0" & value makes a Null CodPessoa yield "0" rather than fail, and 42 yields "042", still
      ' 42 as a number.
      pTurma.CodPessoa = 0 & mDset.Fields("CodPessoa").Value
      pTurma.Descricao = "" & mDset.Fields("Descricao").Value

      mTurmas.Add(pTurma)

      mDset.MoveNext()

      VBLibrary.VB6Methods.DoEvents6()

    End While

    mDset.Close()
    mDset = Nothing
  End Sub


  ''' <summary>
  ''' Exclui removes every row for the person across all turmas before the insert, so Inclui also
  ''' moves people. For example, CodPessoa 7 in turma A included into turma B leaves one row, for B.
  ''' The delete and the insert are two separate Execute calls with no transaction opened here.
  ''' </summary>
  Public Sub Inclui(ByVal pObjeto As o77TurmaEscalaNew)
    Dim xSQL As String
    Dim xRes As CRSql80.CRSql

    xSQL = ""

    If mCnx Is Nothing Then
      Err.Raise(1002, ctObj & "Inclui", Nothing, ctErr, Nothing)
    End If

    If mTipoBanco = -1 Then
      Err.Raise(1020, ctObj & "Inclui", Nothing, ctErr, Nothing)
    End If

    Call Exclui(pObjeto)

    xSQL = "INSERT INTO CPA_ESCALA_TURMA("
    xSQL = xSQL & "CodTurma,"
    xSQL = xSQL & "CodPessoa,"
    xSQL = xSQL & "Descricao)"

    xSQL = xSQL & " VALUES ("
    With pObjeto
      xSQL = xSQL & "$[" & .CodTurma & "],"
      xSQL = xSQL & "%" & .CodPessoa & ","
      xSQL = xSQL & "$[" & .Descricao & "])"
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
  ''' Public and keyed on CodPessoa alone: True when the person has a row in any turma. The
  ''' MATRICULA_EXTERNA company filter used by the reads is not applied here.
  ''' </summary>
  Public Function BuscaChave(ByVal pCodPessoa As Integer) As Boolean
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
    xSQL = xSQL & " WHERE CodPessoa = %" & pCodPessoa

    xRes = CR77Lib.oSQL

    If xRes.CR_Traduz(xSQL, False) Then
      mdsBusca = mCnx.Execute(xRes.CR_SQLGerado, , 0)
    Else
      Err.Raise(1019, ctObj & "BuscaChave", xRes.CR_MsgErro & vbCrLf & xRes.CR_SQLGerado, ctErr, Nothing)
    End If

    xRes = Nothing

    If mdsBusca.EOF Then
      BuscaChave = False
    Else
      BuscaChave = True
    End If

    mdsBusca.Close()
    mdsBusca = Nothing
  End Function


  ''' <summary>
  ''' Only pObjeto.CodPessoa is used, so all of that person's rows are removed regardless of
  ''' CodTurma or company.
  ''' </summary>
  Public Sub Exclui(ByVal pObjeto As o77TurmaEscalaNew)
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
      xSQL = xSQL & " WHERE CodPessoa = %" & .CodPessoa
    End With

    xRes = CR77Lib.oSQL

    If xRes.CR_Traduz(xSQL, False) Then
      mCnx.Execute(xRes.CR_SQLGerado, , -1)
    Else
      Err.Raise(1019, ctObj & "Exclui", xRes.CR_MsgErro & vbCrLf & xRes.CR_SQLGerado, ctErr, Nothing)
    End If

    xRes = Nothing
  End Sub

  ''' <summary>
  ''' Removes every row with pObjeto's CodTurma, that is, all of its members at once. The other
  ''' fields of pObjeto are ignored.
  ''' </summary>
  Public Sub ExcluiTurma(ByVal pObjeto As o77TurmaEscalaNew)
    Dim xSQL As String
    Dim xRes As CRSql80.CRSql

    xSQL = ""

    If mCnx Is Nothing Then
      Err.Raise(1002, ctObj & "ExcluiTurma", Nothing, ctErr, Nothing)
    End If

    If mTipoBanco = -1 Then
      Err.Raise(1020, ctObj & "ExcluiTurma", Nothing, ctErr, Nothing)
    End If

    With pObjeto
      xSQL = "DELETE FROM CPA_ESCALA_TURMA WHERE CodTurma = $[" & .CodTurma & "]"
    End With

    xRes = CR77Lib.oSQL

    If xRes.CR_Traduz(xSQL, False) Then
      mCnx.Execute(xRes.CR_SQLGerado, , -1)
    Else
      Err.Raise(1019, ctObj & "ExcluiTurma", xRes.CR_MsgErro & vbCrLf & xRes.CR_SQLGerado, ctErr, Nothing)
    End If

    xRes = Nothing
  End Sub

  Private Sub Class_Initialize_VB6()
  End Sub


  ''' <summary>
  ''' Drops references only, with errors ignored. The connection is not closed here, so whoever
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
    ' -1 marks that BDClasse has not been set yet; while it holds, every database method raises
    ' error 1020.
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
