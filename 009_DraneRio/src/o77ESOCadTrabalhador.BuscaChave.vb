' Checks whether a row of ESO_CAD_TRABALHADOR exists for the key made of DataGeracao, HoraGeracao,
' CodEmpresa, NroFilial and chvIdentificacao, both methods using the key fields already set on the
' object. Each method builds generic SQL, has CR77Lib.oSQL translate it for the connected
' database, runs it on mCnx, and records the outcome in mChaveExiste and mBuscaChave. BuscaChave
' also loads the Exportado column. mCnx and mTipoBanco must be set before either call.
Imports ADODB


Partial Friend Class o77ESOCadTrabalhador : Implements IDisposable

    '-> variáveis para controlar as propriedades da classe

    '-> propriedades da tabela ESO_CAD_TRABALHADOR



  Public Function BuscaChaveInteira() As Boolean

   On Error GoTo TratarErro

    Dim rsSelect  As ADODB.Recordset
    Dim mSQL      As String

    mSQL = ""
    ' Cleared first so that every early exit reports that no search happened.
    mBuscaChave = False
    BuscaChaveInteira = False

    If mCnx Is Nothing Then
      Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
      Exit Function
    End If

    ' A value of -1 is rejected with error 1020 before any SQL is built.
    If mTipoBanco = -1 Then
      Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
      Exit Function
    End If

    mSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
    mSQL = mSQL & " WHERE "
    ' Key values are pasted in as text; the marker before each one is left for CR_Traduz to turn
    ' into this database's syntax.
    mSQL = mSQL & " DataGeracao = @" & mDataGeracao
    mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    mSQL = mSQL & " AND NroFilial = %" & CStr(mNroFilial)
    mSQL = mSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"

    With CR77Lib.oSQL
      'transalata SQL generico para o especifico deste banco de dados
      If .CR_Traduz(mSQL, False) = True Then
        rsSelect = mCnx.Execute(.CR_SQLGerado, , 0)
      Else
        ' Translation failure shows the message with the generated SQL and skips Execute, so
        ' rsSelect reaches cleanup still Nothing.
        Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro + Chr(13) + Chr(10) + .CR_SQLGerado, 16, "Método: BuscaChave", 0)
        GoTo TerminarPonto
      End If
    End With

    If rsSelect.EOF Then
      mChaveExiste = False
      BuscaChaveInteira = False
    Else
      mChaveExiste = True
      BuscaChaveInteira = True
    End If

    ' True whenever the query ran, even with no row found, which separates "not found" from an
    ' error.
    mBuscaChave = True

TerminarPonto:

    FechaRecordset(rsSelect)
    rsSelect = Nothing

    Exit Function

TratarErro:
    ' Errors are reported, the results are reset to False, and execution continues at the shared
    ' cleanup.
    Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
    mBuscaChave = False
    BuscaChaveInteira = False
    Resume TerminarPonto

  End Function

  Public Function BuscaChave() As Boolean

   On Error GoTo TratarErro

    Dim rsSelect  As ADODB.Recordset
    Dim mSQL      As String

    mSQL = ""
    mBuscaChave = False
    BuscaChave = False

    If mCnx Is Nothing Then
      Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
      Exit Function
    End If

    If mTipoBanco = -1 Then
      Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
      Exit Function
    End If

    ' Cleared so that a key that is not found never keeps an Exportado value from an earlier
    ' search.
    mExportado = ""

    mSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
    mSQL = mSQL & " WHERE "
    mSQL = mSQL & " DataGeracao = @" & mDataGeracao
    mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    mSQL = mSQL & " AND NroFilial = %" & CStr(mNroFilial)
    mSQL = mSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"

    With CR77Lib.oSQL
      'transalata SQL generico para o especifico deste banco de dados
      If .CR_Traduz(mSQL, False) = True Then
        rsSelect = mCnx.Execute(.CR_SQLGerado, , 0)
      Else
        Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro + Chr(13) + Chr(10) + .CR_SQLGerado, 16, "Método: BuscaChave", 0)
        GoTo TerminarPonto
      End If
    End With

    If rsSelect.EOF Then
      mChaveExiste = False
      BuscaChave = False
    Else
      mChaveExiste = True
      BuscaChave = True
      ' A database Null in Exportado is stored as an empty string.
      If VBLibrary.VB6VariantMethods.IsNull6(rsSelect.Fields("Exportado").Value) Then
        mExportado = ""
      Else
        mExportado = CStr(rsSelect.Fields("Exportado").Value)
      End If
    End If

    mBuscaChave = True

TerminarPonto:

    FechaRecordset(rsSelect)
    rsSelect = Nothing

    Exit Function

TratarErro:
    Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
    mBuscaChave = False
    BuscaChave = False
    Resume TerminarPonto

  End Function

End Class
