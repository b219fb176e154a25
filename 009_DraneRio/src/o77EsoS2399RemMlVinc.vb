' Reads and writes rows of table ESO_S2399_REMUN_OUTR_REM_MV through an ADODB connection, using
' the public properties as both the row key and the column values. MontaSet opens a recordset and
' copies its first row into the fields, and LeProximo walks the following rows. BuscaChave must
' run before Salva, which uses its result and pModo to choose between INSERT and UPDATE. Exclui
' deletes by the full key. Every statement is built with $[ ], @, % and # prefixes, passed through
' oSQL.CR_Traduz, and executed as the generated SQL. The outcome is left in Retorno: 0 for
' success, 1 for no row, 2 for error.
Option Explicit On
Imports ADODB
Imports VBLibrary
Friend Class o77EsoS2399RemMlVinc
  Implements IDisposable

#Region "Declaracoes"

  Private Const ctObj As String = "o77EsoS2399RemMlVinc"
  ''' <summary>
  ''' Set only by BuscaChave, and read by Salva to decide between insert and update.
  ''' </summary>
  Private mChaveExiste As Boolean = False
  ''' <summary>
  ''' True only after a BuscaChave call finished its query without error, and it stays true until
  ''' the next BuscaChave call; Salva refuses to run while it is False.
  ''' </summary>
  Private mBuscaChave As Boolean = False
  Private mCnx As ADODB.Connection = Nothing
  Private mDset As ADODB.Recordset = Nothing
  ''' <summary>
  ''' Result code read through Retorno: 0 means the operation or row load succeeded, 1 means no row
  ''' or end of the set, 2 means an error was reported through oErr.
  ''' </summary>
  Private mRetorno As Short
  ''' <summary>
  ''' When True, MontaSet filters on the first five key columns and lists every matching row ordered
  ''' by OutrRemTpInsc and OutrRemNrInsc; when False, it also filters on those two columns.
  ''' </summary>
  Private mTotalSet As Boolean
  Private mOrdemSet As Short
  ''' <summary>
  ''' The value -1 means no database type was given; MontaSet and BuscaChave stop with error 1020
  ''' while it stays -1.
  ''' </summary>
  Private mTipoBanco As Short = -1

  ''' <summary>
  ''' Typed Object so it can hold the recordset's date value or "" for a NULL column; Salva turns an
  ''' empty trimmed value into NULL on insert.
  ''' </summary>
  Private mDataGeracao As Object
  Private mHoraGeracao As String = ""
  Private mCodEmpresa As String = ""
  Private mCompetencia As Integer
  Private mchvIdentificacao As String = ""
  Private mOutrRemTpInsc As Short
  Private mOutrRemNrInsc As String = ""
  Private mOutrRemVlrRemunOE As Double
  Private mCodCateg As String = ""

#End Region

  Public Sub New()
    Class_Initialize_VB6()
  End Sub

#Region "Propriedades do Objeto"

  Public Property DataGeracao() As Object
    Get
      DataGeracao = mDataGeracao
    End Get
    Set(ByVal Val As Object)
      mDataGeracao = Val
    End Set
  End Property
  Public Property HoraGeracao() As String
    Get
      HoraGeracao = mHoraGeracao
    End Get
    Set(ByVal Val As String)
      mHoraGeracao = Val
    End Set
  End Property
  Public Property CodEmpresa() As String
    Get
      CodEmpresa = mCodEmpresa
    End Get
    Set(ByVal Val As String)
      mCodEmpresa = Val
    End Set
  End Property
  Public Property Competencia() As Integer
    Get
      Competencia = mCompetencia
    End Get
    Set(ByVal Val As Integer)
      mCompetencia = Val
    End Set
  End Property
  Public Property chvIdentificacao() As String
    Get
      chvIdentificacao = mchvIdentificacao
    End Get
    Set(ByVal Val As String)
      mchvIdentificacao = Val
    End Set
  End Property
  Public Property OutrRemTpInsc() As Short
    Get
      OutrRemTpInsc = mOutrRemTpInsc
    End Get
    Set(ByVal Val As Short)
      mOutrRemTpInsc = Val
    End Set
  End Property
  Public Property OutrRemNrInsc() As String
    Get
      OutrRemNrInsc = mOutrRemNrInsc
    End Get
    Set(ByVal Val As String)
      mOutrRemNrInsc = Val
    End Set
  End Property
  Public Property OutrRemVlrRemunOE() As Double
    Get
      OutrRemVlrRemunOE = mOutrRemVlrRemunOE
    End Get
    Set(ByVal Val As Double)
      mOutrRemVlrRemunOE = Val
    End Set
  End Property
  Public Property CodCateg() As String
    Get
      CodCateg = mCodCateg
    End Get
    Set(ByVal Val As String)
      mCodCateg = Val
    End Set
  End Property
  ''' <summary>
  ''' Assigning a connection also sets mTotalSet to True, so TotalSet = False must be set after
  ''' BDConexao to make MontaSet load a single key.
  ''' </summary>
  Public Property BDConexao() As ADODB.Connection
    Get
      BDConexao = mCnx
    End Get
    Set(ByVal Val As ADODB.Connection)
      mCnx = New ADODB.Connection
      mCnx = Val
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
  Public WriteOnly Property BDClasse() As Short
    Set(ByVal vTipoBanco As Short)
      mTipoBanco = vTipoBanco
    End Set
  End Property
  Public WriteOnly Property OrdemSet() As Short
    Set(ByVal Value As Short)
      mOrdemSet = Value
    End Set
  End Property

#End Region

#Region "Metodos Publicos"


  ''' <summary>
  ''' Requires a connection and a database type. It reopens mDset on each call and loads the first
  ''' row into the fields; with no row, Retorno becomes 1 and the fields keep their earlier values.
  ''' </summary>
  Public Sub MontaSet()

    On Error GoTo Err_

    Dim lSQL As String = ""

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

    ' Closes any previous set first, so repeated calls do not leave an earlier cursor open while
    ' mDset is replaced.
    FechaRecordset(mDset)
    mDset = Nothing
    mDset = New ADODB.Recordset

    lSQL = "SELECT * FROM ESO_S2399_REMUN_OUTR_REM_MV"
    lSQL = lSQL & " WHERE "
    lSQL = lSQL & " DataGeracao = @" & mDataGeracao
    lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    lSQL = lSQL & " AND Competencia = %" & CStr(mCompetencia)
    lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
    If Not mTotalSet Then
      lSQL = lSQL & " AND OutrRemTpInsc = %" & CStr(mOutrRemTpInsc)
      lSQL = lSQL & " AND OutrRemNrInsc =$[" & mOutrRemNrInsc & "]"
    Else
      lSQL = lSQL & " Order By OutrRemTpInsc, OutrRemNrInsc ASC"
    End If

    With oSQL
      ' If translation fails, the message and the generated text are reported together, and no
      ' query is run.
      If Not .CR_Traduz(lSQL, False) Then
        Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub
      End If
      mDset = mCnx.Execute(.CR_SQLGerado, , 0)
    End With

    ' An empty result stops here, before sMoveDados, so the properties still hold the key values
    ' the caller set.
    If mDset.EOF Then
      mRetorno = 1
      Exit Sub
    End If

    Call sMoveDados()

    Exit Sub

Err_:
    Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
    mRetorno = 2

  End Sub
  ''' <summary>
  ''' Checks whether the full seven-column key exists, using its own recordset so that a MontaSet
  ''' iteration over mDset is left untouched. It returns the same result it stores in mChaveExiste.
  ''' </summary>
  Public Function BuscaChave() As Boolean

    On Error GoTo Err_

    Dim lSQL As String = ""

    ' Cleared first so that any early exit or failure leaves Salva blocked until a later
    ' successful check.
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

    lSQL = "SELECT * FROM ESO_S2399_REMUN_OUTR_REM_MV"
    lSQL = lSQL & " WHERE "
    lSQL = lSQL & " DataGeracao = @" & mDataGeracao
    lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    lSQL = lSQL & " AND Competencia = %" & CStr(mCompetencia)
    lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
    lSQL = lSQL & " AND OutrRemTpInsc = %" & CStr(mOutrRemTpInsc)
    lSQL = lSQL & " AND OutrRemNrInsc =$[" & mOutrRemNrInsc & "]"

    Dim lDset As ADODB.Recordset
    With oSQL
      If Not .CR_Traduz(lSQL, False) Then
        Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
        ' A translation failure skips past the line that sets mBuscaChave, so the flag stays
        ' False.
        GoTo Sai_
      End If
      lDset = mCnx.Execute(.CR_SQLGerado, , 0)
    End With

    If lDset.EOF Then
      mChaveExiste = False
      BuscaChave = False
    Else
      mChaveExiste = True
      BuscaChave = True
    End If

    mBuscaChave = True

' Reached on success, on translation failure and, through Resume, after a runtime error, so lDset
' is closed on each of these paths.
Sai_:
    FechaRecordset(lDset)
    lDset = Nothing
    Exit Function

Err_:
    Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
    mBuscaChave = False
    BuscaChave = False
    Resume Sai_

  End Function
  ''' <summary>
  ''' pModo 1 asks for an insert and any other value asks for an update. If the key is missing,
  ''' pModo 1 inserts and any other value gives error 45. If the key exists, pModo 1 gives error 15
  ''' and any other value updates. For example, after BuscaChave returned True, Salva(0) runs the
  ''' UPDATE.
  ''' </summary>
  Public Sub Salva(ByVal pModo As Short)
    Const cModoSalvaInsert = 1
    Const cModoSalvaUpdate = 0

    On Error GoTo Err_

    Dim lSQL As String = ""

    If Not mBuscaChave Then
      Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
      mRetorno = 2
      Exit Sub
    End If

    Dim lModoSql As Short
    If Not mChaveExiste Then
      If pModo = 1 Then
        lModoSql = cModoSalvaInsert
      Else
        Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
        mRetorno = 2
        Exit Sub
      End If
    Else
      If pModo <> 1 Then
        lModoSql = cModoSalvaUpdate
      Else
        Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
        mRetorno = 2
        Exit Sub
      End If
    End If

' Retry target: when CR_ExibeErros returns 4 in the handler, the statement is rebuilt from the
' current field values and executed again.
Monta_:
    If lModoSql = cModoSalvaInsert Then
      lSQL = "INSERT INTO ESO_S2399_REMUN_OUTR_REM_MV("
      lSQL = lSQL & "DataGeracao,"
      lSQL = lSQL & "HoraGeracao,"
      lSQL = lSQL & "CodEmpresa,"
      lSQL = lSQL & "Competencia,"
      lSQL = lSQL & "chvIdentificacao,"
      lSQL = lSQL & "OutrRemTpInsc,"
      lSQL = lSQL & "OutrRemNrInsc,"
      lSQL = lSQL & "OutrRemVlrRemunOE,"
      lSQL = lSQL & "CodCateg)"
      lSQL = lSQL & " VALUES ("
      ' Only the insert maps an empty date to NULL; the UPDATE, DELETE and SELECT filters always
      ' place mDataGeracao after @.
      If Trim(CStr(mDataGeracao)) = "" Then
        lSQL = lSQL & "NULL,"
      Else
        lSQL = lSQL & "@" & mDataGeracao & ","
      End If
      lSQL = lSQL & "$[" & mHoraGeracao & "],"
      lSQL = lSQL & "$[" & mCodEmpresa & "],"
      lSQL = lSQL & "%" & CStr(mCompetencia) & ","
      lSQL = lSQL & "$[" & mchvIdentificacao & "],"
      lSQL = lSQL & "%" & CStr(mOutrRemTpInsc) & ","
      lSQL = lSQL & "$[" & mOutrRemNrInsc & "],"
      lSQL = lSQL & "#" & CStr(mOutrRemVlrRemunOE) & ","
      lSQL = lSQL & "$[" & mCodCateg & "])"

    Else
      ' Only the two non-key columns change; the seven key fields pick the row in the WHERE
      ' clause.
      lSQL = "UPDATE ESO_S2399_REMUN_OUTR_REM_MV SET "
      lSQL = lSQL & "OutrRemVlrRemunOE = #" & CStr(mOutrRemVlrRemunOE) & ","
      lSQL = lSQL & "CodCateg =$[" & mCodCateg & "]"

      lSQL = lSQL & " WHERE "
      lSQL = lSQL & " DataGeracao = @" & mDataGeracao
      lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
      lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
      lSQL = lSQL & " AND Competencia = %" & CStr(mCompetencia)
      lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
      lSQL = lSQL & " AND OutrRemTpInsc = %" & CStr(mOutrRemTpInsc)
      lSQL = lSQL & " AND OutrRemNrInsc =$[" & mOutrRemNrInsc & "]"

    End If

    With oSQL
      If Not .CR_Traduz(lSQL, False) Then
        Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
        mRetorno = 2
        Exit Sub
      End If
      mCnx.Execute(.CR_SQLGerado)
    End With

    ' Set only after Execute returns; an error raised by Execute goes to Err_ instead.
    mRetorno = 0

Sai_:
    Exit Sub

Err_:
    ' Any return value other than 4 ends with Retorno 2.
    If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
      Resume Monta_
    End If
    mRetorno = 2
    Resume Sai_

  End Sub
  ''' <summary>
  ''' Deletes the rows matching all seven key fields and does not depend on BuscaChave. Retorno
  ''' becomes 0 once the statement runs, whether or not any row matched.
  ''' </summary>
  Public Sub Exclui()
    On Error GoTo Err_
    Dim lSQL As String = ""

    lSQL = "DELETE FROM ESO_S2399_REMUN_OUTR_REM_MV"

    lSQL = lSQL & " WHERE "
    lSQL = lSQL & " DataGeracao = @" & mDataGeracao
    lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    lSQL = lSQL & " AND Competencia = %" & CStr(mCompetencia)
    lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
    lSQL = lSQL & " AND OutrRemTpInsc = %" & CStr(mOutrRemTpInsc)
    lSQL = lSQL & " AND OutrRemNrInsc =$[" & mOutrRemNrInsc & "]"

    With oSQL
      If Not .CR_Traduz(lSQL, False) Then
        Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub
      End If
      mCnx.Execute(.CR_SQLGerado)
    End With

    mRetorno = 0
    Exit Sub

Err_:
  Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
  mRetorno = 2

  End Sub
  ''' <summary>
  ''' Meant to be called after MontaSet. With On Error Resume Next, a failing MoveNext falls through
  ''' to the EOF test; past the last row, Retorno is 1 and the fields keep the previous row's
  ''' values.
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

    ' Sets Retorno to 0, or to 2 if copying the row fails.
    Call sMoveDados()

  End Sub

#End Region

#Region "Eventos da Classe"

  Private Sub Class_Initialize_VB6()
  End Sub
  ''' <summary>
  ''' Closes the recordset but only drops the reference to the connection, so the connection given
  ''' through BDConexao is not closed here.
  ''' </summary>
  Private Sub Class_Terminate_VB6()
    On Error Resume Next
    FechaRecordset(mDset)
    mDset = Nothing
    mCnx = Nothing
  End Sub

#End Region

#Region "Metodos Privados"

  ''' <summary>
  ''' Copies the current row of mDset into the fields. NULL text columns become "", NULL numeric
  ''' columns become 0, and a NULL DataGeracao becomes "", so a later insert writes NULL for it
  ''' again.
  ''' </summary>
  Private Sub sMoveDados()

    On Error GoTo Err_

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
      mchvIdentificacao = ""
    Else
      mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
    End If

    If VB6VariantMethods.IsNull6(mDset.Fields("OutrRemTpInsc").Value) Then
      mOutrRemTpInsc = 0
    Else
      mOutrRemTpInsc = mDset.Fields("OutrRemTpInsc").Value
    End If

    If VB6VariantMethods.IsNull6(mDset.Fields("OutrRemNrInsc").Value) Then
      mOutrRemNrInsc = ""
    Else
      mOutrRemNrInsc = mDset.Fields("OutrRemNrInsc").Value
    End If

    If VB6VariantMethods.IsNull6(mDset.Fields("OutrRemVlrRemunOE").Value) Then
      mOutrRemVlrRemunOE = 0.0#
    Else
      ' The amount passes through oLib.CR_fFormataValor rather than being assigned straight from
      ' the column, unlike the other fields.
      mOutrRemVlrRemunOE = oLib.CR_fFormataValor(mDset.Fields("OutrRemVlrRemunOE").Value)
    End If

    If VB6VariantMethods.IsNull6(mDset.Fields("CodCateg").Value) Then
      mCodCateg = ""
    Else
      mCodCateg = mDset.Fields("CodCateg").Value
    End If

    mRetorno = 0
    Exit Sub

Err_:
   ' Any failure while reading a column leaves the fields already copied set from this row and the
   ' rest from the previous one, with Retorno 2.
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
    mRetorno = 2

  End Sub

#End Region

#Region " IDisposable Support "
  ''' <summary>
  ''' Runs the same cleanup as Class_Terminate_VB6 through Dispose(True), closing the recordset and
  ''' releasing the connection reference.
  ''' </summary>
  Public Overloads Sub Dispose() Implements IDisposable.Dispose
    ' Não altere este código. Coloque o código de limpeza em Dispose(ByVal disposing As Boolean).
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
  ''' <summary>
  ''' The disposing flag is ignored, so cleanup runs the same way whichever value is passed.
  ''' </summary>
  Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    Class_Terminate_VB6()
  End Sub
#End Region

End Class
