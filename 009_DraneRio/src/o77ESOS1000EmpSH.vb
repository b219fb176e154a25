' --------------------------------------------------------------------
' Classe             : DraneRio.o77ESOS1000EmpSH
' Objetivo           : Manipula a tabela ESO_S1000_TAB_EMPR_SHOUSE
' Erro Fatal         : Retorna erro - Nível 2
' --------------------------------------------------------------------
Option Strict Off

Imports System.Math
Imports VB = Microsoft.VisualBasic

''' <summary>
''' Reads and writes rows of the ESO_S1000_TAB_EMPR_SHOUSE table through an ADODB connection
''' supplied by the caller, and mirrors one row's columns in public properties. A caller sets
''' BDConexao and BDClasse and fills the key properties. It then calls MontaSet to open a cursor and
''' reads on with LeProximo, or calls BuscaChave followed by Salva to insert or update one row, or
''' calls Exclui to delete one. Each SQL text is built by concatenating property values, passed to
''' CR_Traduz on CR77Lib.oSQL, and run only when that returns True. Results go to Retorno: 0 for
''' success, 1 for no row or end of cursor, 2 for an error, which is also reported through
''' CR77Lib.oErr.CR_ExibeErros.
''' </summary>
Friend Class o77ESOS1000EmpSH
    Implements IDisposable

	'Constantes desta classe

    Private Const ctObj As String = "o77ESOS1000EmpSH" 'Nome desta classe

    'Alocação variáveis locais
    Private mChaveExiste As Boolean = False 'Existencia da chave de acesso ao dataset
    ''' <summary>
    ''' Set True only when BuscaChave's query completed, and reset to False at the start of each
    ''' BuscaChave; Salva refuses to run while it is False.
    ''' </summary>
    Private mBuscaChave As Boolean = False 'Chave de acesso já realizada?
    ''' <summary>
    ''' Holds the caller's connection given through BDConexao; the class does not open or close it,
    ''' and only drops its reference on dispose.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing 'Conexão com o banco de dados
 ''' <summary>
 ''' Cursor left open by MontaSet and walked by LeProximo; it is replaced on each MontaSet and
 ''' closed on dispose.
 ''' </summary>
 Private mDset As ADODB.Recordset = Nothing 'Cursor de acesso ao banco
    ''' <summary>
    ''' Status read through Retorno: 0 success, 1 no row or end of cursor, 2 error. BuscaChave does
    ''' not set it and reports through its return value instead.
    ''' </summary>
    Private mRetorno As Short 'Retorno das funções CR
    Private mTotalSet As Boolean 'Encontrou o total dos dados
    Private mOrdemSet As Short 'Forma de leitura
    ''' <summary>
    ''' Stays -1 until BDClasse is set, and while it is -1 MontaSet and BuscaChave stop with error
    ''' 1020.
    ''' </summary>
    Private mTipoBanco As Short = -1 'Tipo da conexão da sintaxe sql

    'Propriedades
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mNroFilial As Short
    Private mNroOcorrencia As Short
    Private mcnpjSoftwareHouse As String = ""
    Private mnomeRazaoSH As String = ""
    Private mnomeContatoSH As String = ""
    Private mtelefoneSH As String = ""
    Private memailSH As String = ""
    Private mChaveAlteracao As String = ""

    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(Value As Object)
            mDataGeracao = Value
        End Set
    End Property
  Public Property HoraGeracao() As String
  Get
    HoraGeracao = mHoraGeracao
  End Get
  Set (Value As String)
    mHoraGeracao = Value
  End Set
End Property
  Public Property CodEmpresa() As String
  Get
    CodEmpresa = mCodEmpresa
  End Get
  Set (Value As String)
    mCodEmpresa = Value
  End Set
End Property
  Public Property NroFilial() As Short
  Get
    NroFilial = mNroFilial
  End Get
  Set (Value As Short)
    mNroFilial = Value
  End Set
End Property
  Public Property NroOcorrencia() As Short
  Get
    NroOcorrencia = mNroOcorrencia
  End Get
  Set (Value As Short)
    mNroOcorrencia = Value
  End Set
End Property
  Public Property cnpjSoftwareHouse() As String
  Get
    cnpjSoftwareHouse = mcnpjSoftwareHouse
  End Get
  Set (Value As String)
    mcnpjSoftwareHouse = Value
  End Set
End Property
  Public Property nomeRazaoSH() As String
  Get
    nomeRazaoSH = mnomeRazaoSH
  End Get
  Set (Value As String)
    mnomeRazaoSH = Value
  End Set
End Property
  Public Property nomeContatoSH() As String
  Get
    nomeContatoSH = mnomeContatoSH
  End Get
  Set (Value As String)
    mnomeContatoSH = Value
  End Set
End Property
  Public Property telefoneSH() As String
  Get
    telefoneSH = mtelefoneSH
  End Get
  Set (Value As String)
    mtelefoneSH = Value
  End Set
End Property
  Public Property emailSH() As String
  Get
    emailSH = memailSH
  End Get
  Set (Value As String)
    memailSH = Value
  End Set
End Property
  Public Property ChaveAlteracao() As String
  Get
    ChaveAlteracao = mChaveAlteracao
  End Get
  Set (Value As String)
    mChaveAlteracao = Value
  End Set
End Property

'Ponteiro ao Banco de Dados
Public Property BDConexao() As ADODB.Connection 'Ponteiro ao Banco de Dados
    Get
        BDConexao = mCnx
    End Get
	Set(Value As ADODB.Connection)
		mCnx = New ADODB.Connection
		' mCnx ends up holding the caller's object, so this class shares that connection.
		mCnx = Value
		mTotalSet = True
	End Set
End Property

Public ReadOnly Property Retorno() As Short
  Get
    Retorno = mRetorno
  End Get
End Property

Public WriteOnly Property TotalSet() As Boolean
  Set (Value As Boolean)
    mTotalSet = Value
  End Set
End Property

Public WriteOnly Property BDClasse() As Short 'Tipo da conexão da sintaxe sql
    Set
        mTipoBanco = Value
    End Set
End Property

Public WriteOnly Property OrdemSet() As Short
  Set (Value As Short)
    mOrdemSet = Value
  End Set
End Property

''' <summary>
''' Filters on DataGeracao, HoraGeracao, CodEmpresa and NroFilial but not NroOcorrencia, so every
''' occurrence for that key is returned. sMoveDados copies the first row into the properties, and
''' LeProximo loads the later rows.
''' </summary>
Public Sub MontaSet()

    On Error GoTo Trata_Erro

    Dim wSQL As String = ""

    If mCnx Is Nothing Then 'Só Entra se o banco não foi Aberto
        Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
        mRetorno = 2
        Exit Sub
    End If

    If (mTipoBanco = -1) Then
        Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
        mRetorno = 2
        Exit Sub
    End If

    'Destroi o antigo Dset
    FechaRecordset(mDset)
    mDset = Nothing

    'Cria um novo Dset
    mDset = New ADODB.Recordset

    'Montagem da clausula SQL
    wSQL = "SELECT * FROM ESO_S1000_TAB_EMPR_SHOUSE"

    wSQL = wSQL & " WHERE "
    ' mDataGeracao is an Object concatenated as it is, so its string form is the text placed after
    ' the @ marker.
    wSQL = wSQL & " DataGeracao = @" & mDataGeracao
    wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)

    Dim Cx As CRSql80.CRSql = CR77Lib.oSQL
    ' Only the text returned in CR_SQLGerado reaches the database. When CR_Traduz returns False,
    ' CR_MsgErro and that text are shown with code 1019 and Retorno becomes 2.
    If Cx.CR_Traduz(wSQL, False) Then
        mDset = mCnx.Execute(Cx.CR_SQLGerado, , 0)
    Else
        Call CR77Lib.oErr.CR_ExibeErros(1019, Cx.CR_MsgErro & vbNewLine & Cx.CR_SQLGerado, 16, "Método: MontaSet", 0)
        mRetorno = 2
      Exit Sub
    End If
    Cx = Nothing

   ' When nothing matches, the properties keep the search values instead of being cleared.
   If mDset.EOF Then
    mRetorno = 1
      Exit Sub
   End If

   sMoveDados()

   Exit Sub

  '===========================Tratamento de Erros==============================
Trata_Erro:
  Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
  mRetorno = 2
End Sub

''' <summary>
''' Tests whether a row with the full five-column key, including NroOcorrencia, exists and stores
''' the answer in mChaveExiste for Salva. It uses its own temporary recordset, leaves MontaSet's
''' cursor untouched and loads no column values.
''' </summary>
Public Function BuscaChave() As Boolean

    On Error GoTo Trata_Erro

    Dim wSQL As String = ""

    mBuscaChave = False

    BuscaChave = False

    If mCnx Is Nothing Then
        Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
        Exit Function
    End If

    If (mTipoBanco = -1) Then
        Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
        Exit Function
    End If

    'Montagem da clausula SQL
    wSQL = "SELECT * FROM ESO_S1000_TAB_EMPR_SHOUSE"

    wSQL = wSQL & " WHERE "
    wSQL = wSQL & " DataGeracao = @" & mDataGeracao
    wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)
    wSQL = wSQL & " AND NroOcorrencia = %" & CStr(mNroOcorrencia)

    Dim tmpDset As ADODB.Recordset

    Dim Cx As CRSql80.CRSql = CR77Lib.oSQL
    If Cx.CR_Traduz(wSQL, False) Then
        tmpDset = mCnx.Execute(Cx.CR_SQLGerado, , 0)
    Else
        Call CR77Lib.oErr.CR_ExibeErros(1019, Cx.CR_MsgErro & vbNewLine & Cx.CR_SQLGerado, 16, "Método: BuscaChave", 0)
        ' Jumps to cleanup with mBuscaChave still False, so a following Salva fails with error
        ' 1024.
        GoTo Trata_Err2
    End If
    Cx = Nothing

    If tmpDset.EOF Then
        mChaveExiste = False
        BuscaChave = False
    Else
        mChaveExiste = True
        BuscaChave = True
    End If

    mBuscaChave = True

    ' This is the common exit for the success, translation-failure and runtime-error paths, so the
    ' temporary cursor is closed on each of them.
    Trata_Err2:
    FechaRecordset(tmpDset)
    tmpDset = Nothing

    Exit Function

    '===========================Tratamento de Erros==============================
    Trata_Erro:
    Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
    mBuscaChave = False
    BuscaChave = False

    ' Resume clears the error state and continues at cleanup, so the temporary recordset is closed
    ' even after a failure.
    Resume Trata_Err2

End Function

''' <summary>
''' The result depends on pModo and the key test. Key absent with pModo 1 inserts, and key absent
''' with pModo 2 fails with error 45. Key present with pModo 1 fails with error 15, and key present
''' with pModo 0 updates. Retorno is 0 only after the statement runs.
''' </summary>
Public Sub Salva(pModo As Short)

    On Error GoTo Trata_Erro

    Dim wSQL As String = ""
    Dim wModo As Short

    ' Salva does not reset mBuscaChave or mChaveExiste, so repeated Salva calls keep using the key
    ' state found by the last BuscaChave.
    If mBuscaChave = False Then
        Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1) 'Tem que ser usado o BuscaChave para habilitar a chave
        mRetorno = 2
        Exit Sub
    End If

    If mChaveExiste = False Then
        If pModo = 1 Then
            wModo = 1
        Else
            Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0) 'Não encontrou * para o filtro informado
            mRetorno = 2
            Exit Sub
        End If
    Else
        If pModo = 1 Then
            Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0) 'Já existe o cód *
            mRetorno = 2
            Exit Sub
        Else
            wModo = 0
        End If
    End If

' The error handler resumes here, so a retry rebuilds the SQL from the current property values.
Monta_SQL:
    If wModo = 1 Then
        wSQL = "INSERT INTO ESO_S1000_TAB_EMPR_SHOUSE("
        wSQL = wSQL & "DataGeracao,"
        wSQL = wSQL & "HoraGeracao,"
        wSQL = wSQL & "CodEmpresa,"
        wSQL = wSQL & "NroFilial,"
        wSQL = wSQL & "NroOcorrencia,"
        wSQL = wSQL & "cnpjSoftwareHouse,"
        wSQL = wSQL & "nomeRazaoSH,"
        wSQL = wSQL & "nomeContatoSH,"
        wSQL = wSQL & "telefoneSH,"
        wSQL = wSQL & "emailSH,"
        wSQL = wSQL & "ChaveAlteracao)"
        wSQL = wSQL & " VALUES ("

        ' A blank DataGeracao is written as NULL, which matches the empty string that sMoveDados
        ' stores for a NULL column. Any other value is written after the @ marker.
        If Trim(mDataGeracao) = "" Then
            wSQL = wSQL & "NULL,"
        Else
            wSQL = wSQL & ("@" & mDataGeracao & ",")
        End If

        wSQL = wSQL & "$[" & mHoraGeracao & "]" + ","
        wSQL = wSQL & "$[" & mCodEmpresa & "]" + ","
        wSQL = wSQL & "%" & CStr(mNroFilial) + ","
        wSQL = wSQL & "%" & CStr(mNroOcorrencia) + ","
        wSQL = wSQL & "$[" & mcnpjSoftwareHouse & "]" + ","
        wSQL = wSQL & "$[" & mnomeRazaoSH & "]" + ","
        wSQL = wSQL & "$[" & mnomeContatoSH & "]" + ","
        wSQL = wSQL & "$[" & mtelefoneSH & "]" + ","
        wSQL = wSQL & "$[" & memailSH & "]" + ","
        wSQL = wSQL & "$[" & mChaveAlteracao & "])"
    Else
        ' Only the six non-key columns are changed. The five key columns form the WHERE clause, so
        ' Salva cannot alter them.
        wSQL = "UPDATE ESO_S1000_TAB_EMPR_SHOUSE SET "

        wSQL = wSQL & "cnpjSoftwareHouse =$[" & mcnpjSoftwareHouse & "]" + ","
        wSQL = wSQL & "nomeRazaoSH =$[" & mnomeRazaoSH & "]" + ","
        wSQL = wSQL & "nomeContatoSH =$[" & mnomeContatoSH & "]" + ","
        wSQL = wSQL & "telefoneSH =$[" & mtelefoneSH & "]" + ","
        wSQL = wSQL & "emailSH =$[" & memailSH & "]" + ","
        wSQL = wSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

        wSQL = wSQL & " WHERE "
        wSQL = wSQL & " DataGeracao = @" & mDataGeracao
        wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)
        wSQL = wSQL & " AND NroOcorrencia = %" & CStr(mNroOcorrencia)
    End If

    Dim Cx As CRSql80.CRSql = CR77Lib.oSQL
    If Cx.CR_Traduz(wSQL, False) Then
        mCnx.Execute(Cx.CR_SQLGerado, , -1)
    Else
        Call CR77Lib.oErr.CR_ExibeErros(1019, Cx.CR_MsgErro & vbNewLine & Cx.CR_SQLGerado, 16, "Método: Salva", 0)
        mRetorno = 2
        Exit Sub
    End If
    Cx = Nothing

    mRetorno = 0
Trata_Err2:
    Exit Sub

    '===========================Tratamento de Erros==============================
Trata_Erro:

    Dim wReabre As Short

    wReabre = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)

    ' A return of 4 from CR_ExibeErros leads to a retry at Monta_SQL, where the statement is
    ' rebuilt and run again. Any other return ends with Retorno 2.
    If wReabre = 4 Then
        Resume Monta_SQL
    End If

    mRetorno = 2
    Resume Trata_Err2

End Sub

''' <summary>
''' Copies the current cursor row into the fields, turning NULL text columns into empty strings and
''' NULL numbers into 0. Retorno is 1 with no cursor or at EOF and 0 after a full copy. It is 2 if a
''' read fails part way, and in that case the fields copied before the failure keep their new
''' values.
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


    If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
        mDataGeracao = ""
    Else
        mDataGeracao = mDset.Fields("DataGeracao").Value
    End If

    If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
        mHoraGeracao = ""
    Else
        mHoraGeracao = mDset.Fields("HoraGeracao").Value
    End If

    If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
        mCodEmpresa = ""
    Else
        mCodEmpresa = mDset.Fields("CodEmpresa").Value
    End If

    If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
        mNroFilial = 0
    Else
        ' The field value is converted into a Short implicitly under Option Strict Off. A value
        ' outside the Short range raises an error that goes to Trata_Erro.
        mNroFilial = mDset.Fields("NroFilial").Value
    End If

    If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("NroOcorrencia").Value) Then
        mNroOcorrencia = 0
    Else
        mNroOcorrencia = mDset.Fields("NroOcorrencia").Value
    End If

    If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("cnpjSoftwareHouse").Value) Then
        mcnpjSoftwareHouse = ""
    Else
        mcnpjSoftwareHouse = mDset.Fields("cnpjSoftwareHouse").Value
    End If

    If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("nomeRazaoSH").Value) Then
        mnomeRazaoSH = ""
    Else
        mnomeRazaoSH = mDset.Fields("nomeRazaoSH").Value
    End If

    If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("nomeContatoSH").Value) Then
        mnomeContatoSH = ""
    Else
        mnomeContatoSH = mDset.Fields("nomeContatoSH").Value
    End If

    If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("telefoneSH").Value) Then
        mtelefoneSH = ""
    Else
        mtelefoneSH = mDset.Fields("telefoneSH").Value
    End If

    If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("emailSH").Value) Then
        memailSH = ""
    Else
        memailSH = mDset.Fields("emailSH").Value
    End If

    If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
        mChaveAlteracao = ""
    Else
        mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
    End If

    mRetorno = 0

    Exit Sub

    '===========================Tratamento de Erros==============================
    Trata_Erro:
    Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
    mRetorno = 2


End Sub

''' <summary>
''' Deletes by the five-column key in the current properties. Unlike Salva it does not require
''' BuscaChave first. Retorno becomes 0 whenever the statement runs, because the number of affected
''' rows is not checked.
''' </summary>
Public Sub Exclui() 'Exclui um registro, necessita de chave

    On Error GoTo Trata_Erro

    Dim wSQL As String = ""
    wSQL = "DELETE FROM ESO_S1000_TAB_EMPR_SHOUSE"

    wSQL = wSQL & " WHERE "
    wSQL = wSQL & " DataGeracao = @" & mDataGeracao
    wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)
    wSQL = wSQL & " AND NroOcorrencia = %" & CStr(mNroOcorrencia)

    Dim Cx As CRSql80.CRSql = CR77Lib.oSQL
    If Cx.CR_Traduz(wSQL, False) Then
        mCnx.Execute(Cx.CR_SQLGerado, , -1)
    Else
        Call CR77Lib.oErr.CR_ExibeErros(1019, Cx.CR_MsgErro & vbNewLine & Cx.CR_SQLGerado, 16, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub
    End If
    Cx = Nothing

    mRetorno = 0

Exit Sub

'===========================Tratamento de Erros==============================
Trata_Erro:
    Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
    mRetorno = 2

End Sub

''' <summary>
''' Advances MontaSet's cursor and loads the next row, with Retorno 1 marking the end. Under On
''' Error Resume Next, an error from MoveNext is skipped and the EOF test still decides the result.
''' </summary>
Public Sub LeProximo() 'Avanca a Leitura
    On Error Resume Next
    If mDset Is Nothing Then
        mRetorno = 1
        Exit Sub
    End If
    mDset.MoveNext()
    If mDset.EOF Then
        mRetorno = 1
    Else
        sMoveDados()
    End If

End Sub

  Private Sub Class_Initialize_VB6()

  End Sub

  ''' <summary>
  ''' Only the cursor is closed. The connection reference is dropped, but the connection itself is
  ''' not closed here.
  ''' </summary>
  Private Sub Class_Terminate_VB6()
    on error resume Next
    FechaRecordset(mDset)
    mDset = Nothing
    mCnx = Nothing

  End Sub

  Public Sub New()
    MyBase.New()
    Class_Initialize_VB6
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Me.Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

  ''' <summary>
  ''' The disposing flag is not read, so cleanup is the same for either value.
  ''' </summary>
  Protected Overridable Sub Dispose(disposing As Boolean)
      Class_Terminate_VB6()
  End Sub
End Class
