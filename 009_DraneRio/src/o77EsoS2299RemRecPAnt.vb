' Maps rows of the ESO_S2299_REMUN_REC_PA table onto properties, then reads, checks, inserts,
' updates and deletes rows built from those properties. A caller assigns BDConexao and BDClasse,
' fills the key properties and calls MontaSet to load the first matching row, then LeProximo to
' walk the rest. To save, it calls BuscaChave first: that records whether the key exists, and
' Salva uses the result to choose INSERT or UPDATE. Each statement is built as text with type
' markers, passed through CR77Lib.oSQL.CR_Traduz, and run from CR_SQLGerado on the shared
' connection. Outcomes come back through Retorno rather than exceptions.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class o77EsoS2299RemRecPAnt
   Implements IDisposable
   'CONSTANTES
   Private Const ctObj As String = "o77EsoS2299RemRecPAnt" 'Nome da classe
   'VARIÁVEIS LOCAIS
   Private mChaveExiste As Boolean = False
   ''' <summary>
   ''' True only after a BuscaChave whose query ran to completion; Salva refuses to run while this
   ''' is False, so BuscaChave must come first.
   ''' </summary>
   Private mBuscaChave As Boolean = False
   Private mCnx As ADODB.Connection = Nothing
   Private mDset As ADODB.Recordset = Nothing
   ''' <summary>
   ''' Status code exposed by Retorno: 0 after a successful read or write, 1 when there is no
   ''' (further) row, 2 after any error or a rejected call.
   ''' </summary>
   Private mRetorno As Short
   ''' <summary>
   ''' When True, MontaSet drops the ideChavePeriodo filter and returns every period for the key,
   ''' ordered; when False it selects a single period.
   ''' </summary>
   Private mTotalSet As Boolean
   Private mOrdemSet As Short
   ''' <summary>
   ''' -1 means BDClasse was never assigned; MontaSet and BuscaChave stop with an error while it is
   ''' still -1.
   ''' </summary>
   Private mTipoBanco As Short = -1
   'VARIÁVEIS DE PROPRIEDADES
   Private mDataGeracao As Object
   Private mHoraGeracao As String = ""
   Private mCodEmpresa As String = ""
   Private mCompetencia As Integer
   Private mchvIdentificacao As String = ""
   Private mdtAcConv As Object
   Private mtpAcConv As String = ""
   Private mcompAcConv As String = ""
   Private mDtEfAcConv As Object
   Private mdsc As String = ""
   Private mideRecPgto As String = ""
   Private mmatricula As String = ""
   Private mideChavePeriodo As String = ""
   Private mvrRec As Double
   Private mESTipoCategoria As Short
   Private mESTipoVinculo As Short
   Private mCodCateg As String = ""
   Private mindSimples As Short
   Private mgrauExp As Short
   Private mdtPgto As Object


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
   Public Property chvIdentificacao() As String
      Get
         chvIdentificacao = mchvIdentificacao
      End Get
      Set(ByVal Value As String)
         mchvIdentificacao = Value
      End Set
   End Property
   Public Property dtAcConv() As Object
      Get
         dtAcConv = mdtAcConv
      End Get
      Set(ByVal Value As Object)
         mdtAcConv = Value
      End Set
   End Property
   Public Property tpAcConv() As String
      Get
         tpAcConv = mtpAcConv
      End Get
      Set(ByVal Value As String)
         mtpAcConv = Value
      End Set
   End Property
   Public Property compAcConv() As String
      Get
         compAcConv = mcompAcConv
      End Get
      Set(ByVal Value As String)
         mcompAcConv = Value
      End Set
   End Property
   Public Property DtEfAcConv() As Object
      Get
         DtEfAcConv = mDtEfAcConv
      End Get
      Set(ByVal Value As Object)
         mDtEfAcConv = Value
      End Set
   End Property
   Public Property dsc() As String
      Get
         dsc = mdsc
      End Get
      Set(ByVal Value As String)
         mdsc = Value
      End Set
   End Property
   Public Property ideRecPgto() As String
      Get
         ideRecPgto = mideRecPgto
      End Get
      Set(ByVal Value As String)
         mideRecPgto = Value
      End Set
   End Property
   Public Property ideChavePeriodo() As String
      Get
         ideChavePeriodo = mideChavePeriodo
      End Get
      Set(ByVal Value As String)
         mideChavePeriodo = Value
      End Set
   End Property
   Public Property matricula() As String
      Get
         matricula = mmatricula
      End Get
      Set(ByVal Value As String)
         mmatricula = Value
      End Set
   End Property
   Public Property vrRec() As Double
      Get
         vrRec = mvrRec
      End Get
      Set(ByVal Value As Double)
         mvrRec = Value
      End Set
   End Property
   Public Property ESTipoCategoria() As Short
      Get
         ESTipoCategoria = mESTipoCategoria
      End Get
      Set(ByVal Value As Short)
         mESTipoCategoria = Value
      End Set
   End Property
   Public Property ESTipoVinculo() As Short
      Get
         ESTipoVinculo = mESTipoVinculo
      End Get
      Set(ByVal Value As Short)
         mESTipoVinculo = Value
      End Set
   End Property
   Public Property CodCateg() As String
      Get
         CodCateg = mCodCateg
      End Get
      Set(ByVal Value As String)
         mCodCateg = Value
      End Set
   End Property
   Public Property indSimples() As Short
      Get
         indSimples = mindSimples
      End Get
      Set(ByVal Value As Short)
         mindSimples = Value
      End Set
   End Property
   Public Property grauExp() As Short
      Get
         grauExp = mgrauExp
      End Get
      Set(ByVal Value As Short)
         mgrauExp = Value
      End Set
   End Property
   Public Property dtPgto() As Object
      Get
         dtPgto = mdtPgto
      End Get
      Set(ByVal Value As Object)
         mdtPgto = Value
      End Set
   End Property
   ''' <summary>
   ''' Assigning a connection also sets mTotalSet to True, so a caller that wants a single-period
   ''' MontaSet must set TotalSet to False after BDConexao, not before.
   ''' </summary>
   Public Property BDConexao() As ADODB.Connection
      Get
         BDConexao = mCnx
      End Get
      Set(ByVal Value As ADODB.Connection)
         mCnx = New ADODB.Connection
         mCnx = Value
         mTotalSet = True
      End Set
   End Property
   ''' <summary>
   ''' Read after MontaSet, Salva, Exclui or LeProximo; BuscaChave reports through its return value
   ''' instead and leaves this untouched.
   ''' </summary>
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
   ''' <summary>
   ''' Only checked against -1 in the shown code, as proof that the caller configured the database
   ''' type.
   ''' </summary>
   Public WriteOnly Property BDClasse() As Short
      Set(ByVal Value As Short)
         mTipoBanco = Value
      End Set
   End Property
   Public WriteOnly Property OrdemSet() As Short
      Set(ByVal Value As Short)
         mOrdemSet = Value
      End Set
   End Property
   ''' <summary>
   ''' Loads mDset with the rows matching DataGeracao, HoraGeracao, CodEmpresa, Competencia and
   ''' chvIdentificacao, plus ideChavePeriodo unless mTotalSet is True. It then copies the first row
   ''' into the properties. Because the copy overwrites the key properties, later Salva or Exclui
   ''' calls act on the row last loaded.
   ''' </summary>
   Public Sub MontaSet()
      'Monta um set com todN.
      Dim mTmpSQL As String
      Dim iResp As Short

      On Error GoTo TrataErro

      mTmpSQL = ""
      ' Both prerequisites are checked before the old recordset is discarded, so a rejected call
      ' leaves the previous result set in place.
      If mCnx Is Nothing Then
         iResp = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
         mRetorno = 2
         Exit Sub
      End If
      If mTipoBanco = -1 Then
         iResp = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
         mRetorno = 2
         Exit Sub
      End If
      'Inicializa o Resultset.
      FechaRecordset(mDset)
      ' The previous recordset is closed and replaced, so a new MontaSet restarts any LeProximo
      ' walk from the first row.
      mDset = Nothing
      mDset = New ADODB.Recordset
      'Monta a string de consulta ao BD.
      mTmpSQL = "SELECT * FROM ESO_S2299_REMUN_REC_PA"

      mTmpSQL = mTmpSQL & " WHERE "

      ' Values are concatenated with prefix markers that CR_Traduz rewrites: "@" before dates,
      ' "$[...]" around strings, "%" before integers and "#" before doubles.
      mTmpSQL = mTmpSQL & " DataGeracao = @" & mDataGeracao
      mTmpSQL = mTmpSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
      mTmpSQL = mTmpSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
      mTmpSQL = mTmpSQL & " AND Competencia = %" & mCompetencia
      mTmpSQL = mTmpSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
      ' Example: with TotalSet True and two periods, each holding two ideRecPgto values, LeProximo
      ' visits them period by period, and within a period in ascending ideRecPgto order.
      If mTotalSet = False Then
         mTmpSQL = mTmpSQL & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
      Else
         mTmpSQL = mTmpSQL & " ORDER BY ideChavePeriodo, ideRecPgto ASC"
      End If
      ' If the translator rejects the statement, its message and generated SQL are shown and the
      ' method ends with Retorno 2 without querying.
      With CR77Lib.oSQL
         If .CR_Traduz(mTmpSQL, False) = True Then
            'Executa a procedure de consulta.
            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
         Else
            iResp = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
         End If
      End With
      'Verifica se alguma coisa foi retornada.
      If mDset.EOF Then
         ' No row matched; the properties keep whatever values they had before the call.
         mRetorno = 1
      Else
         'Move informações para as variáveis.
         Call sMoveDados()
      End If
      Exit Sub
TrataErro:
      ' Any runtime error, including one raised inside the query, ends here with Retorno 2; mDset
      ' may already have been replaced at that point.
      iResp = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
      mRetorno = 2
   End Sub
   ''' <summary>
   ''' Returns True when a row with the full six-part key, including ideChavePeriodo, exists. It
   ''' only reads, using a local recordset, so the MontaSet cursor in mDset is not disturbed.
   ''' </summary>
   Public Function BuscaChave() As Boolean
      'Class é inicializada como verdadeiro ou falso.
      Dim mTmpSQL As String
      Dim mDsetLoc As ADODB.Recordset
      Dim iResp As Short

      On Error GoTo TrataErro

      ' Both flags are cleared first, so a failed or rejected lookup leaves Salva blocked instead
      ' of acting on a previous result.
      mBuscaChave = False
      BuscaChave = False
      If mCnx Is Nothing Then
         iResp = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
         Exit Function
      End If
      If mTipoBanco = -1 Then
         iResp = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
         Exit Function
      End If

      mTmpSQL = "SELECT * FROM ESO_S2299_REMUN_REC_PA"

      mTmpSQL = mTmpSQL & " WHERE "

      mTmpSQL = mTmpSQL & " DataGeracao = @" & mDataGeracao
      mTmpSQL = mTmpSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
      mTmpSQL = mTmpSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
      mTmpSQL = mTmpSQL & " AND Competencia = %" & mCompetencia
      mTmpSQL = mTmpSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

      ' Unlike MontaSet, the period filter is always applied here, whatever mTotalSet says.
      mTmpSQL = mTmpSQL & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"


      'Atribui ao sql object.
      With CR77Lib.oSQL
         'Tradução da instrução SQl.
         If .CR_Traduz(mTmpSQL, False) = True Then
            mDsetLoc = mCnx.Execute(.CR_SQLGerado, , 0)
         Else
            iResp = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
            GoTo FimT
         End If
      End With
      ' Only whether the recordset is empty matters; no field values are copied into the
      ' properties.
      With mDsetLoc
         If .EOF Then
            mChaveExiste = False
            BuscaChave = False
         Else
            mChaveExiste = True
            BuscaChave = True
         End If
      End With
      ' Reached only when the query ran; the translation-failure path jumps past this line to FimT
      ' and leaves mBuscaChave False.
      mBuscaChave = True
' Shared exit for success, translation failure and runtime errors, so the local recordset is
' always closed before returning.
FimT:
      FechaRecordset(mDsetLoc)
      mDsetLoc = Nothing
      Exit Function
TrataErro:
      iResp = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
      mBuscaChave = False
      BuscaChave = False
      ' Resume FimT clears the error state and still closes the local recordset before the
      ' function returns False.
      Resume FimT
   End Function
   ''' <summary>
   ''' pModo 1 requests an insert and any other value an update; the choice is checked against the
   ''' last BuscaChave result. Salva reads but never changes mBuscaChave or mChaveExiste.
   ''' </summary>
   Public Sub Salva(ByVal pModo As Short)
      'Salva o registro dependendo do modo em que se encontra a interface.
      Dim iResp As Short
      Dim mTmpSQL As String
      Dim iModoLoc As Short

      On Error GoTo TrataErro

      mTmpSQL = ""
      ' Guards against saving without a key lookup; no SQL is built or run on this path.
      If mBuscaChave = False Then
         iResp = CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
         mRetorno = 2
         Exit Sub
      Else
         ' Decision table: key absent with pModo 1 inserts; key absent with another mode is
         ' rejected; key present with pModo 1 is rejected; key present with another mode updates.
         ' Example: BuscaChave returned True and Salva(2) is called, so iModoLoc becomes 0 and an
         ' UPDATE runs.
         If mChaveExiste = False Then
            If pModo = 1 Then 'Modo Inclusão.
               iModoLoc = 1
            Else
               iResp = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
               mRetorno = 2
               Exit Sub
            End If
         Else
            If pModo = 1 Then 'Modo Inclusão.
               iResp = CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
               mRetorno = 2
               Exit Sub
            Else
               iModoLoc = 0
            End If
         End If
      End If
' Label target for the error handler, which resumes here to rebuild and re-run the same statement
' with iModoLoc unchanged.
SalvaValor:
      If iModoLoc = 1 Then 'INCLUSÃO.
         ' Column order here must match the order of the VALUES list built below, one value per
         ' column.
         mTmpSQL = "INSERT INTO ESO_S2299_REMUN_REC_PA("
         mTmpSQL = mTmpSQL + "DataGeracao,"
         mTmpSQL = mTmpSQL + "HoraGeracao,"
         mTmpSQL = mTmpSQL + "CodEmpresa,"
         mTmpSQL = mTmpSQL + "Competencia,"
         mTmpSQL = mTmpSQL + "chvIdentificacao,"
         mTmpSQL = mTmpSQL + "dtAcConv,"
         mTmpSQL = mTmpSQL + "tpAcConv,"
         mTmpSQL = mTmpSQL + "compAcConv,"
         mTmpSQL = mTmpSQL + "DtEfAcConv,"
         mTmpSQL = mTmpSQL + "dsc,"
         mTmpSQL = mTmpSQL + "ideRecPgto,"
         mTmpSQL = mTmpSQL + "ideChavePeriodo,"
         mTmpSQL = mTmpSQL + "vrRec,"
         mTmpSQL = mTmpSQL + "ESTipoCategoria,"
         mTmpSQL = mTmpSQL + "ESTipoVinculo,"
         mTmpSQL = mTmpSQL + "codCateg,"
         mTmpSQL = mTmpSQL + "indSimples,"
         mTmpSQL = mTmpSQL + "grauExp,"
         mTmpSQL = mTmpSQL + "dtPgto)"

         mTmpSQL = mTmpSQL + " VALUES ("
         ' A date field that sMoveDados set to "" for a NULL column is written back as NULL
         ' instead of an empty date literal.
         If Trim(mDataGeracao) = "" Then
            mTmpSQL = mTmpSQL + "NULL,"
         Else
            mTmpSQL = mTmpSQL + "@" & mDataGeracao & ","
         End If
         mTmpSQL = mTmpSQL + "$[" & mHoraGeracao & "],"
         mTmpSQL = mTmpSQL + "$[" & mCodEmpresa & "],"
         mTmpSQL = mTmpSQL + "%" & mCompetencia & ","
         mTmpSQL = mTmpSQL + "$[" & mchvIdentificacao & "],"
         If Trim(mdtAcConv) = "" Then
            mTmpSQL = mTmpSQL + "NULL,"
         Else
            mTmpSQL = mTmpSQL + "@" & mdtAcConv & ","
         End If
         mTmpSQL = mTmpSQL + "$[" & mtpAcConv & "],"
         mTmpSQL = mTmpSQL + "$[" & mcompAcConv & "],"
         If Trim(mDtEfAcConv) = "" Then
            mTmpSQL = mTmpSQL + "NULL,"
         Else
            mTmpSQL = mTmpSQL + "@" & mDtEfAcConv & ","
         End If
         mTmpSQL = mTmpSQL + "$[" & mdsc & "],"
         mTmpSQL = mTmpSQL + "$[" & mideRecPgto & "],"
         mTmpSQL = mTmpSQL + "$[" & mideChavePeriodo & "],"
         ' vrRec is concatenated through the default Double-to-string conversion before CR_Traduz
         ' sees it.
         mTmpSQL = mTmpSQL + "#" & mvrRec & ","
         mTmpSQL = mTmpSQL + "%" & mESTipoCategoria & ","
         mTmpSQL = mTmpSQL + "%" & mESTipoVinculo & ","
         mTmpSQL = mTmpSQL + "$[" & mCodCateg & "],"
         mTmpSQL = mTmpSQL + "%" & mindSimples & ","
         mTmpSQL = mTmpSQL + "%" & mgrauExp & ","
         If Trim(mdtPgto) = "" Then
            mTmpSQL = mTmpSQL + "NULL)"
         Else
            mTmpSQL = mTmpSQL + "@" & mdtPgto & ")"
         End If


      Else 'ALTERAÇÃO.
         ' The six key columns are not in the SET list; they only appear in the WHERE clause, so
         ' an update never moves a row to another key.
         mTmpSQL = "UPDATE ESO_S2299_REMUN_REC_PA SET "
         ' The update path tests IsDate6 rather than an empty trim, so any value that is not a
         ' date, not only "", is written as NULL.
         If IsDate6(mdtAcConv) = False Then
            mTmpSQL = mTmpSQL + "dtAcConv = NULL,"
         Else
            mTmpSQL = mTmpSQL + "dtAcConv = @" & mdtAcConv & ","
         End If
         mTmpSQL = mTmpSQL + "tpAcConv =$[" & mtpAcConv & "],"
         If IsDate6(mDtEfAcConv) = False Then
            mTmpSQL = mTmpSQL + "DtEfAcConv = NULL,"
         Else
            mTmpSQL = mTmpSQL + "DtEfAcConv = @" & mDtEfAcConv & ","
         End If
         mTmpSQL = mTmpSQL + "dsc =$[" & mdsc & "],"
         mTmpSQL = mTmpSQL + "compAcConv =$[" & mcompAcConv & "],"
         mTmpSQL = mTmpSQL + "ideRecPgto =$[" & mideRecPgto & "],"
         mTmpSQL = mTmpSQL + "vrRec = #" & mvrRec & ","
         mTmpSQL = mTmpSQL + "ESTipoCategoria = %" & mESTipoCategoria & ","
         mTmpSQL = mTmpSQL + "ESTipoVinculo = %" & mESTipoVinculo & ","
         mTmpSQL = mTmpSQL + "codCateg =$[" & mCodCateg & "],"
         mTmpSQL = mTmpSQL + "indSimples = %" & mindSimples & ","
         mTmpSQL = mTmpSQL + "grauExp = %" & mgrauExp & ","
         If IsDate6(mdtPgto) = False Then
            mTmpSQL = mTmpSQL + "dtPgto = NULL"
         Else
            mTmpSQL = mTmpSQL + "dtPgto = @" & mdtPgto
         End If

         'Define o modo Where do SQL.
         mTmpSQL = mTmpSQL + " WHERE "
         'Definindo os parâmetros de pesquisa.
         mTmpSQL = mTmpSQL & " DataGeracao = @" & mDataGeracao
         ' The WHERE clause uses the same six key fields as BuscaChave, so the row updated is the
         ' one whose existence was checked, provided the key properties were not changed in
         ' between.
         mTmpSQL = mTmpSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
         mTmpSQL = mTmpSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
         mTmpSQL = mTmpSQL & " AND Competencia = %" & mCompetencia
         mTmpSQL = mTmpSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
         mTmpSQL = mTmpSQL & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
      End If
      'Atribui ao sql object.
      With CR77Lib.oSQL
         'Tradução da instrução SQl.
         If .CR_Traduz(mTmpSQL, False) = True Then
            'Executa a procedure de Inserção.
            mCnx.Execute(.CR_SQLGerado)
         Else
            iResp = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
         End If
      End With
      ' Retorno 0 is set only after the statement has executed without raising an error.
      mRetorno = 0
FimS:
      Exit Sub
TrataErro:
      iResp = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
      ' Only a return value of 4 from the error display leads back to SalvaValor; every other
      ' result ends the call with Retorno 2.
      If iResp = 4 Then 'Registro em Duplicidade, não faz nada...
         Resume SalvaValor
      End If
      mRetorno = 2
      Resume FimS
   End Sub
   ''' <summary>
   ''' Copies the current mDset row into the backing fields, turning NULL columns into "" for
   ''' strings and dates and 0 for numbers. Called by MontaSet and LeProximo, and sets Retorno to 0,
   ''' 1 or 2.
   ''' </summary>
   Private Sub sMoveDados()
      'Move informações do recordset para as variáveis, lendo informações
      'da instância do Recordset.
      Dim iResp As Short

      On Error GoTo TrataErro

      If mDset Is Nothing Then
         mRetorno = 1
         Exit Sub
      End If
      If mDset.EOF = True Then
         mRetorno = 1
         Exit Sub
      End If

      With mDset
         ' Each column is tested for NULL before assignment, because assigning a NULL field value
         ' to a String or numeric field would raise a conversion error.
         If IsNull6(.Fields("DataGeracao").Value) = True Then
            mDataGeracao = ""
         Else
            mDataGeracao = .Fields("DataGeracao").Value
         End If
         If IsNull6(.Fields("HoraGeracao").Value) = True Then
            mHoraGeracao = ""
         Else
            mHoraGeracao = .Fields("HoraGeracao").Value
         End If
         If IsNull6(.Fields("CodEmpresa").Value) = True Then
            mCodEmpresa = ""
         Else
            mCodEmpresa = .Fields("CodEmpresa").Value
         End If
         If IsNull6(.Fields("Competencia").Value) = True Then
            mCompetencia = 0
         Else
            mCompetencia = .Fields("Competencia").Value
         End If
         If IsNull6(.Fields("chvIdentificacao").Value) = True Then
            mchvIdentificacao = ""
         Else
            mchvIdentificacao = .Fields("chvIdentificacao").Value
         End If
         If IsNull6(.Fields("dtAcConv").Value) = True Then
            mdtAcConv = ""
         Else
            mdtAcConv = .Fields("dtAcConv").Value
         End If
         If IsNull6(.Fields("tpAcConv").Value) = True Then
            mtpAcConv = ""
         Else
            mtpAcConv = .Fields("tpAcConv").Value
         End If
         If IsNull6(.Fields("compAcConv").Value) = True Then
            mcompAcConv = ""
         Else
            mcompAcConv = .Fields("compAcConv").Value
         End If
         If IsNull6(.Fields("DtEfAcConv").Value) = True Then
            mDtEfAcConv = ""
         Else
            mDtEfAcConv = .Fields("DtEfAcConv").Value
         End If
         If IsNull6(.Fields("dsc").Value) = True Then
            mdsc = ""
         Else
            mdsc = .Fields("dsc").Value
         End If
         If IsNull6(.Fields("ideRecPgto").Value) = True Then
            mideRecPgto = ""
         Else
            mideRecPgto = .Fields("ideRecPgto").Value
         End If


         If IsNull6(.Fields("ideChavePeriodo").Value) = True Then
            mideChavePeriodo = ""
         Else
            mideChavePeriodo = .Fields("ideChavePeriodo").Value
         End If
         If IsNull6(.Fields("vrRec").Value) = True Then
            mvrRec = 0
         Else
            ' The amount goes through CR77Lib.oLib.CR_fFormataValor instead of being assigned
            ' straight from the field.
            mvrRec = CR77Lib.oLib.CR_fFormataValor(.Fields("vrRec").Value)
         End If
         If IsNull6(.Fields("ESTipoCategoria").Value) = True Then
            mESTipoCategoria = 0
         Else
            mESTipoCategoria = .Fields("ESTipoCategoria").Value
         End If
         If IsNull6(.Fields("ESTipoVinculo").Value) = True Then
            mESTipoVinculo = 0
         Else
            mESTipoVinculo = .Fields("ESTipoVinculo").Value
         End If
         If IsNull6(.Fields("codCateg").Value) = True Then
            mCodCateg = ""
         Else
            mCodCateg = .Fields("codCateg").Value
         End If
         If IsNull6(.Fields("indSimples").Value) = True Then
            mindSimples = 0
         Else
            mindSimples = .Fields("indSimples").Value
         End If
         If IsNull6(.Fields("grauExp").Value) = True Then
            mgrauExp = 0
         Else
            mgrauExp = .Fields("grauExp").Value
         End If
         If IsNull6(.Fields("dtPgto").Value) = True Then
            mdtPgto = ""
         Else
            mdtPgto = .Fields("dtPgto").Value
         End If

         ' Reached only after every column was copied; an error partway through leaves the earlier
         ' fields updated and Retorno 2.
         mRetorno = 0
      End With
      Exit Sub
TrataErro:
      iResp = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
      mRetorno = 2
   End Sub
   ''' <summary>
   ''' Deletes the row matching the six key properties; unlike Salva it does not consult the
   ''' BuscaChave flags, and deleting a key that matches no row still reports Retorno 0.
   ''' </summary>
   Public Sub Exclui()
      'Exclui o registro do banco.
      Dim mTmpSQL As String
      Dim iResp As Short

      On Error GoTo TrataErro

      mTmpSQL = ""

      ' The WHERE clause repeats the key used by BuscaChave and the update, so all three address
      ' the same single period row.
      mTmpSQL = "DELETE FROM ESO_S2299_REMUN_REC_PA"

      mTmpSQL = mTmpSQL & " WHERE "

      mTmpSQL = mTmpSQL & " DataGeracao = @" & mDataGeracao
      mTmpSQL = mTmpSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
      mTmpSQL = mTmpSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
      mTmpSQL = mTmpSQL & " AND Competencia = %" & mCompetencia
      mTmpSQL = mTmpSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
      mTmpSQL = mTmpSQL & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
      'Atribui ao sql object.
      With CR77Lib.oSQL
         'Tradução da instrução SQl.
         If .CR_Traduz(mTmpSQL, False) = True Then
            mCnx.Execute(.CR_SQLGerado)
         Else
            iResp = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
         End If
      End With
      mRetorno = 0
      Exit Sub
TrataErro:
      iResp = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
      mRetorno = 2
   End Sub
   ''' <summary>
   ''' Advances the MontaSet cursor and loads the next row; Retorno 1 marks the end. On Error Resume
   ''' Next lets errors from MoveNext pass silently, while sMoveDados reports its own.
   ''' </summary>
   Public Sub LeProximo()
      'Lê o próximo registro do resultset.
      On Error Resume Next
      ' Calling this before any MontaSet returns 1 instead of failing on a missing recordset.
      If mDset Is Nothing Then
         mRetorno = 1
         Exit Sub
      End If
      ' Move first, then test EOF, so the first row already loaded by MontaSet is not loaded
      ' twice.
      mDset.MoveNext()
      If mDset.EOF Then
         mRetorno = 1
         Exit Sub
      Else
         'Move informações para as variáveis.
         Call sMoveDados()
      End If
   End Sub
   ''' <summary>
   ''' Empty on purpose; every field starts from its declared initializer.
   ''' </summary>
   Private Sub Class_Initialize_VB6()
   End Sub
   ''' <summary>
   ''' Called from Dispose; errors are ignored so cleanup completes even when the recordset is
   ''' already closed.
   ''' </summary>
   Private Sub Class_Terminate_VB6()
      'Libera memória
      On Error Resume Next
      'FECHA CONEXÃo COM BANCO DE DADOS.
      FechaRecordset(mDset)
      mDset = Nothing
      ' Only the class's reference is dropped; Close is not called on the connection supplied
      ' through BDConexao.
      mCnx = Nothing
   End Sub
#Region "Infrastructure"
  ''' <summary>
  ''' Runs the VB6-style initializer so construction follows the same path as the other classes of
  ''' this kind.
  ''' </summary>
  Sub New()
    Class_Initialize_VB6()
  End Sub
  
  ''' <summary>
  ''' SuppressFinalize is called because the class declares no finalizer of its own to fall back on.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
  
  ''' <summary>
  ''' The disposing flag is ignored; both Dispose paths run the same terminate routine.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    Class_Terminate_VB6()
  End Sub
#End Region
End Class
