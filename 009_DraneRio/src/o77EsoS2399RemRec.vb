' Reads, inserts, updates and deletes rows of table ESO_S2399_REMUN_REC, mirroring one row at a
' time in the class's properties. Callers set BDConexao, BDClasse and the key properties
' (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao and, for single rows,
' ideRecPgto). MontaSet then loads the first matching row, and LeProximo steps through the rest,
' with sMoveDados copying each row into the fields. Salva depends on a prior BuscaChave, whose
' result decides between insert and update. Each statement is written with typed markers, passed
' through oSQL.CR_Traduz, and the resulting CR_SQLGerado is executed. The outcome is reported
' through Retorno.
Imports VBLibrary

Friend Partial Class o77EsoS2399RemRec
    Implements IDisposable
	
Const ctObj As String = "o77EsoS2399RemRec"

''' <summary>
''' Set by BuscaChave to whether a row with the full six-part key exists; Salva reads it to choose
''' between INSERT and UPDATE.
''' </summary>
Dim mChaveExiste As Boolean
''' <summary>
''' True only after a BuscaChave that ran its query without an error; Salva refuses to run while it
''' is False.
''' </summary>
Dim mBuscaChave As Boolean
Dim mCnx As ADODB.Connection
Dim mDset As ADODB.Recordset
''' <summary>
''' Outcome of the last operation: 0 success, 1 no row or end of the set, 2 error already shown
''' through oErr.
''' </summary>
Dim mRetorno As Short
''' <summary>
''' True makes MontaSet return every row for the five-part key, ordered by ideRecPgto; False narrows
''' it to the single ideRecPgto.
''' </summary>
Dim mTotalSet As Boolean
Dim mOrdemSet As Short
''' <summary>
''' Starts at -1 in New, which MontaSet and BuscaChave treat as "not set" and reject with error
''' 1020; BDClasse assigns it.
''' </summary>
Dim mTipoBanco As Short

Dim mDataGeracao As String
Dim mHoraGeracao As String
Dim mCodEmpresa As String
Dim mCompetencia As Integer
Dim mChvIdentificacao As String
Dim mideRecPgto As String
Dim mvrRec As Double
Dim mindSimples As Short
Dim mgrauExp As Short
Dim mdtPgto As String

  Public Property DataGeracao As String
    Get
      DataGeracao = mDataGeracao
    End Get
    Set
      mDataGeracao = Value
    End Set
  End Property

  Public Property HoraGeracao As String
    Get
      HoraGeracao = mHoraGeracao
    End Get
    Set
      mHoraGeracao = Value
    End Set
  End Property

  Public Property CodEmpresa As String
    Get
      CodEmpresa = mCodEmpresa
    End Get
    Set
      mCodEmpresa = Value
    End Set
  End Property

  Public Property Competencia As Integer
    Get
      Competencia = mCompetencia
    End Get
    Set
      mCompetencia = Value
    End Set
  End Property

  Public Property chvIdentificacao As String
    Get
      chvIdentificacao = mChvIdentificacao
    End Get
    Set
      mChvIdentificacao = Value
    End Set
  End Property

  Public Property ideRecPgto As String
    Get
      ideRecPgto = mideRecPgto
    End Get
    Set
      mideRecPgto = Value
    End Set
  End Property

  Public Property vrRec As Double
    Get
      vrRec = mvrRec
    End Get
    Set
      mvrRec = Value
    End Set
  End Property

  Public Property indSimples As Short
    Get
      indSimples = mindSimples
    End Get
    Set
      mindSimples = Value
    End Set
  End Property

  Public Property grauExp As Short
    Get
      grauExp = mgrauExp
    End Get
    Set
      mgrauExp = Value
    End Set
  End Property

  Public Property dtPgto As String
    Get
      dtPgto = mdtPgto
    End Get
    Set
      mdtPgto = Value
    End Set
  End Property

  ''' <summary>
  ''' Assigning a connection also switches mTotalSet on, so TotalSet = False must be set after
  ''' BDConexao for MontaSet to fetch a single row.
  ''' </summary>
  Public Property BDConexao As ADODB.Connection
    Get
      BDConexao = mCnx
    End Get
    Set
      mCnx = New ADODB.Connection
      mCnx = Value
      mTotalSet = True
    End Set
  End Property

  Public ReadOnly Property Retorno As Short
    Get
      Retorno = mRetorno
    End Get
  End Property

  Public WriteOnly Property TotalSet As Boolean
    Set
      mTotalSet = Value
    End Set
  End Property

  Public WriteOnly Property BDClasse As Short
    Set
      mTipoBanco = Value
    End Set
  End Property

  Public WriteOnly Property OrdemSet As Short
    Set
      mOrdemSet = Value
    End Set
  End Property

  ''' <summary>
  ''' Loads the first matching row into the properties, leaving mDset open so LeProximo can continue
  ''' from it.
  ''' </summary>
  Sub MontaSet()
  On Error GoTo TrataErro
  Dim vSQL As String

    vSQL = ""

    If mCnx Is Nothing Then
        Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
        mRetorno = 2
        Exit Sub
    End If

    If mTipoBanco = -1 Then
        Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
        mRetorno = 2
        Exit Sub
    End If

    ' The previous recordset is closed and replaced before querying, so LeProximo only walks the
    ' new result.
    FechaRecordset(mDset)
    mDset = Nothing
    mDset = New ADODB.Recordset

    vSQL = "SELECT * FROM ESO_S2399_REMUN_REC"
    vSQL = vSQL & " WHERE "

    vSQL = vSQL & " DataGeracao = @" & mDataGeracao
    vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    vSQL = vSQL & " AND Competencia = %" & CStr(mCompetencia)
    vSQL = vSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"

    
    ' Choosing between the full set and one row: with mTotalSet False and ideRecPgto "A1", only
    ' that row is fetched; with it True, all ideRecPgto values come back in ascending order.
    If Not mTotalSet Then
        vSQL = vSQL & " AND ideRecPgto = $[" & mideRecPgto & "]"
    Else
        vSQL = vSQL & " ORDER BY ideRecPgto ASC"
    End If

    With oSQL
        If Not .CR_Traduz(vSQL, False) Then
            Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        Else
            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End If
    End With

    ' An empty result sets 1 and leaves the properties holding whatever they had before.
    If mDset.EOF Then
        mRetorno = 1
        Exit Sub
    End If

    ' sMoveDados sets mRetorno to 0 on success, so a found row is reported through it.
    Call sMoveDados()
    Exit Sub

TrataErro:
    Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
    mRetorno = 2

End Sub

''' <summary>
''' Returns True when a row with all six key parts exists. It records the answer in mChaveExiste and
''' marks in mBuscaChave that the check ran. The guard failures return False without setting
''' mRetorno.
''' </summary>
Function BuscaChave() As Boolean
  On Error GoTo Trata_Erro
  Dim vSQL As String

  Dim vDset As ADODB.Recordset

    vSQL = ""

    mBuscaChave = False
    BuscaChave = False

    If mCnx Is Nothing Then
        Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
        Exit Function
    End If

    If mTipoBanco = -1 Then
        Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
        Exit Function
    End If


    vSQL = "SELECT * FROM ESO_S2399_REMUN_REC"
    vSQL = vSQL & " WHERE "

    vSQL = vSQL & " DataGeracao = @" & mDataGeracao
    vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    vSQL = vSQL & " AND Competencia = %" & CStr(mCompetencia)
    vSQL = vSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"

    vSQL = vSQL & " AND ideRecPgto = $[" & mideRecPgto & "]"

    With oSQL
        If Not .CR_Traduz(vSQL, False) Then
            Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
            ' Jumps to the shared exit, which releases the temporary recordset on every path,
            ' including after errors through Resume Fim.
            GoTo Fim
        Else
            vDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End If
    End With

    If vDset.EOF Then
        mChaveExiste = False
        BuscaChave = False
    Else
        mChaveExiste = True
        BuscaChave = True
    End If

    mBuscaChave = True

Fim:
    FechaRecordset(vDset)
    vDset = Nothing
    Exit Function

Trata_Erro:
    Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
    mBuscaChave = False
    BuscaChave = False
    Resume Fim

End Function

  ''' <summary>
  ''' pModo 1 means insert and any other value means update, checked against the last BuscaChave.
  ''' Key absent with pModo 1 inserts, and key present with pModo 2 updates. Key present with pModo
  ''' 1 raises error 15, and key absent with pModo 0 raises error 45; both set mRetorno to 2.
  ''' </summary>
  Sub Salva(pModo As Short)
  On Error GoTo Trata_Erro
  Dim vOpcao As Short
  Dim vSQL As String

    vSQL = ""

    If Not mBuscaChave Then
        Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
        mRetorno = 2
        Exit Sub
    End If

    If Not mChaveExiste Then
        If pModo <> 1 Then
            Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        Else
            vOpcao = 1
        End If
    Else
        If pModo = 1 Then
            Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        Else
            vOpcao = 0
        End If
    End If

' The error handler resumes here when CR_ExibeErros returns 4, so the statement is rebuilt and
' executed again.
MontaSQL:
    If vOpcao = 1 Then
        vSQL = "INSERT INTO ESO_S2399_REMUN_REC("
        vSQL = vSQL & "DataGeracao,"
        vSQL = vSQL & "HoraGeracao,"
        vSQL = vSQL & "CodEmpresa,"
        vSQL = vSQL & "Competencia,"
        vSQL = vSQL & "chvIdentificacao,"
        vSQL = vSQL & "ideRecPgto,"
        vSQL = vSQL & "vrRec,"
        vSQL = vSQL & "indSimples,"
        vSQL = vSQL & "grauExp,"
        vSQL = vSQL & "dtPgto)"
        vSQL = vSQL & " VALUES ("

        ' A blank DataGeracao is stored as NULL. Blank dtPgto below is treated the same way, while
        ' any other text is passed on with its date marker unchanged.
        If Trim(mDataGeracao) = "" Then
            vSQL = vSQL & "NULL,"
        Else
            vSQL = vSQL & "@" & mDataGeracao & ","
        End If

        vSQL = vSQL & "$[" & mHoraGeracao & "],"

        vSQL = vSQL & "$[" & mCodEmpresa & "],"

        vSQL = vSQL & "%" & CStr(mCompetencia) & ","

        vSQL = vSQL & "$[" & mChvIdentificacao & "],"

        vSQL = vSQL & "$[" & mideRecPgto & "],"

        vSQL = vSQL & "#" & CStr(mvrRec) & ","

        vSQL = vSQL & "%" & CStr(mindSimples) & ","

        vSQL = vSQL & "%" & CStr(mgrauExp) & ","

        If Trim(mdtPgto) = "" Then
            vSQL = vSQL & "NULL)"
        Else
            vSQL = vSQL & "@" & mdtPgto & ")"
        End If

    Else
        ' Only the four non-key columns are changed. The six key properties form the WHERE clause,
        ' so altering one of them targets a different row instead of renaming the current one.
        vSQL = "UPDATE ESO_S2399_REMUN_REC SET "

            vSQL = vSQL & "vrRec = #" & CStr(mvrRec) & ","

            vSQL = vSQL & "indSimples = %" & CStr(mindSimples) & ","

            vSQL = vSQL & "grauExp = %" & CStr(mgrauExp) & ","

        ' Unlike the insert branch, any dtPgto that IsDate6 rejects, not only a blank one, is
        ' written as NULL.
        If Not VB6Methods.IsDate6(mdtPgto) Then
            vSQL = vSQL & "dtPgto = NULL"
        Else
            vSQL = vSQL & "dtPgto = @" & mdtPgto
        End If


        vSQL = vSQL & " WHERE "

        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND Competencia = %" & CStr(mCompetencia)
        vSQL = vSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
        vSQL = vSQL & " AND ideRecPgto = $[" & mideRecPgto & "]"

    End If

    With oSQL
        If Not .CR_Traduz(vSQL, False) Then
            Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        Else
            mCnx.Execute(.CR_SQLGerado)
        End If
    End With

    ' Set once Execute returns without raising; the number of affected rows is not checked.
    mRetorno = 0

Fim:
    Exit Sub

Trata_Erro:
    If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
        Resume MontaSQL
    End If
    mRetorno = 2
    Resume Fim    

  End Sub

  ''' <summary>
  ''' Copies the current mDset row into the fields. A NULL text column becomes "" and a NULL numeric
  ''' column becomes 0. vrRec passes through oLib.CR_fFormataValor on its string form before being
  ''' stored as Double.
  ''' </summary>
  Private Sub sMoveDados()
  On Error GoTo Trata_Erro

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
        mDataGeracao = mDset.Fields("DataGeracao").Value
    End If

    If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
        mHoraGeracao = ""
    Else
        mHoraGeracao = mDset.Fields("HoraGeracao").Value
    End If

    If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
        mCodEmpresa = ""
    Else
        mCodEmpresa = mDset.Fields("CodEmpresa").Value
    End If

    If VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
        mCompetencia = 0
    Else
        mCompetencia = mDset.Fields("Competencia").Value
    End If

    If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
        mChvIdentificacao = ""
    Else
        mChvIdentificacao = mDset.Fields("chvIdentificacao").Value
    End If

    If VB6VariantMethods.IsNull6(mDset.Fields("ideRecPgto").Value) Then
        mideRecPgto = ""
    Else
        mideRecPgto = mDset.Fields("ideRecPgto").Value
    End If


    If VB6VariantMethods.IsNull6(mDset.Fields("vrRec").Value) Then
        mvrRec = 0
    Else
        mvrRec = oLib.CR_fFormataValor(CStr(mDset.Fields("vrRec").Value))
    End If

    If VB6VariantMethods.IsNull6(mDset.Fields("indSimples").Value) Then
        mindSimples = 0
    Else
        mindSimples = mDset.Fields("indSimples").Value
    End If

    If VB6VariantMethods.IsNull6(mDset.Fields("grauExp").Value) Then
        mgrauExp = 0
    Else
        mgrauExp = mDset.Fields("grauExp").Value
    End If

    If VB6VariantMethods.IsNull6(mDset.Fields("dtPgto").Value) Then
        mdtPgto = ""
    Else
        mdtPgto = mDset.Fields("dtPgto").Value
    End If

    ' Reached only when every column was read without error, so 0 here means a complete row was
    ' loaded.
    mRetorno = 0
    Exit Sub

Trata_Erro:
    Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
    mRetorno = 2

  End Sub

  ''' <summary>
  ''' Deletes the row matching all six key parts, without the connection, database-type or
  ''' BuscaChave checks the other methods use. A missing connection makes Execute raise, which the
  ''' handler turns into 2. A key that matches no row still yields 0.
  ''' </summary>
  Sub Exclui()
  On Error GoTo Trata_Erro
  Dim vSQL As String

    vSQL = ""

    vSQL = "DELETE FROM ESO_S2399_REMUN_REC"
    vSQL = vSQL & " WHERE "

    vSQL = vSQL & " DataGeracao = @" & mDataGeracao
    vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    vSQL = vSQL & " AND Competencia = %" & CStr(mCompetencia)
    vSQL = vSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"

    vSQL = vSQL & " AND ideRecPgto = $[" & mideRecPgto & "]"

    With oSQL
        If Not .CR_Traduz(vSQL, False) Then
            Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        Else
            Call mCnx.Execute(.CR_SQLGerado)
        End If
    End With

    mRetorno = 0
    Exit Sub

Trata_Erro:
    Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
    mRetorno = 2

  End Sub

  ''' <summary>
  ''' Advances the recordset opened by MontaSet and loads the next row. Because of On Error Resume
  ''' Next, a failing MoveNext is ignored and the EOF test decides the result, giving 1 once the set
  ''' is exhausted.
  ''' </summary>
  Sub LeProximo()
  On Error Resume Next

    If mDset Is Nothing Then
        mRetorno = 1
        Exit Sub
    End If

    mDset.MoveNext()

    If mDset.EOF Then
        mRetorno = 1
        Exit Sub
    Else
        Call sMoveDados()
    End If

End Sub

Private Sub Class_Initialize_VB6() 
End Sub

''' <summary>
''' Closes the recordset and drops this object's reference to the connection without closing the
''' connection itself.
''' </summary>
Private Sub Class_Terminate_VB6() 
  On Error Resume Next
  FechaRecordset(mDset)
  mDset = Nothing
  mCnx = Nothing
End Sub

''' <summary>
''' Key strings start empty and mTipoBanco at -1, so BDClasse must be assigned before MontaSet or
''' BuscaChave will run.
''' </summary>
Public Sub New()
  mChaveExiste = False
  mBuscaChave = False
  mCnx = Nothing
  mDset = Nothing
  mTipoBanco = -1
  mHoraGeracao = ""
  mCodEmpresa = ""
  mChvIdentificacao = ""
  mideRecPgto = ""
  Call Class_Initialize_VB6()
End Sub

Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
End Sub

''' <summary>
''' Runs the same cleanup whether disposing is True or False.
''' </summary>
Protected Overridable Sub Dispose(disposing As Boolean)
    
    Call Class_Terminate_VB6()
End Sub

End Class
