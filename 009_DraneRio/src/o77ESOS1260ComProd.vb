''' <summary>
''' Maps rows of table ESO_S1260_MENSAL_COM_PRODUCAO to properties and back. It builds SQL text with
''' typed value markers that the shared oSQL translator (CR_Traduz) rewrites into the statement run
''' on the ADO connection. A caller sets BDConexao and BDClasse and fills the key properties. It
''' then calls MontaSet and LeProximo to walk rows, each copied into the fields by sMoveDados;
''' BuscaChave followed by Salva to insert or update; or Exclui and ExcluiGeral to delete. SetTotal
''' and SetTotalProd write summed vlrBruto values and event ids back onto grouped rows. Status goes
''' through Retorno: 0 after a successful load or write, 1 for no rows or end of set, 2 for an error
''' already shown through oErr.
''' </summary>
Friend Class o77ESOS1260ComProd
  Implements IDisposable
  Const ctObj = "o77ESOS1260ComProd"

  ''' <summary>
  ''' Set by BuscaChave: True when a row matched the current key; Salva uses it to choose between
  ''' INSERT and UPDATE.
  ''' </summary>
  Private mChaveExiste As Boolean
  ''' <summary>
  ''' True only after BuscaChave finished its query without failing; Salva refuses to run while it
  ''' is False, so BuscaChave must run before Salva.
  ''' </summary>
  Private mBuscaChave As Boolean
  ''' <summary>
  ''' Connection supplied through BDConexao; every statement runs on it, and the Nothing check at
  ''' the top of most methods stops work before it is set.
  ''' </summary>
  Private mCnx As ADODB.Connection
  ''' <summary>
  ''' Cursor from the last MontaSet; SetTotal and SetTotalProd reuse it for their grouped queries,
  ''' so calling either of them replaces the set that LeProximo is walking.
  ''' </summary>
  Private mDset As ADODB.Recordset
  ''' <summary>
  ''' Status read through Retorno: 0 success, 1 nothing found or end of set, 2 error (already shown
  ''' to the user by oErr).
  ''' </summary>
  Private mRetorno As Short
  ''' <summary>
  ''' When True, queries cover a whole generation; when False, they narrow to one producer, buyer or
  ''' document key. Assigning BDConexao sets it to True, so TotalSet(False) must come after the
  ''' connection is assigned.
  ''' </summary>
  Private mTotalSet As Boolean
  Private mOrdemSet As Short
  ''' <summary>
  ''' -1 from the constructor means BDClasse was never set, which the query methods reject with
  ''' message 1020; VerifExistenciaRecAnterior also changes its filter when this equals 1.
  ''' </summary>
  Private mTipoBanco As Short

  ''' <summary>
  ''' Held as Object so sMoveDados can store "" for a NULL column, which Salva then writes back as
  ''' NULL. Its text form is appended straight after the date marker in every WHERE clause.
  ''' </summary>
  Private mDataGeracao As Object
  Private mHoraGeracao As String
  Private mCodEmpresa As String
  Private mCompetencia As Integer
  Private mNroFilial As Short
  Private mIndExportacao As String
  Private mExportado As String
  Private mEvento As String
  Private midEvento As String
  Private mindRetificacao As Short
  Private mnrRecibo As String
  Private mindApuracao As Short
  Private mperApuracao As String
  Private mtpAmb As Short
  Private mprocEmi As Short
  Private mindSegmento As Short
  Private mverProc As String
  Private mtpInscricao As Short
  Private mnrInscricao As String
  Private mInscricaoEmp As String
  Private mtpInscricaoProd As Short
  Private mnrInscricaoProd As String
  Private mInscricaoProd As String
  Private mtpInscAdquirente As Short
  Private mnrInscAdquirente As String
  Private mInscricaoAdquirente As String
  Private mnomeAdquirente As String
  Private mindComercializacao As Short
  ''' <summary>
  ''' Filled in the table by SetTotal with the sum of vlrBruto per producer, period and
  ''' indComercializacao.
  ''' </summary>
  Private mvlrTotalComercializacaoProd As Double
  ''' <summary>
  ''' Filled in the table by SetTotalProd with the sum of vlrBruto per producer, period,
  ''' indComercializacao and buyer.
  ''' </summary>
  Private mvlrComercializacao As Double
  Private mserieNF As String

  ''' <summary>
  ''' With numDoctoNF, InscricaoProd and InscricaoAdquirente it forms the per-document part of the
  ''' key that MontaSet and BuscaChave add when mTotalSet is False.
  ''' </summary>
  Public Property serieNF() As String
    Get
      Return mserieNF
    End Get
    Set(ByVal val As String)
      mserieNF = val
    End Set
  End Property

  Private mnumDoctoNF As String
  ''' <summary>
  ''' Object like mDataGeracao: "" stands for NULL, and Salva inserts NULL when the trimmed text is
  ''' empty.
  ''' </summary>
  Private mdtEmissaoNF As Object
  Private mvlrBruto As Double
  Private mvlrContribDescPR As Double
  Private mvlrGilratDescPR As Double
  Private mvlrSenarDescPR As Double
  Private mvrCPSusp As Double
  Private mvrRatSusp As Double
  Private mvrSenarSusp As Double
  Private mtpProc As Short
  ''' <summary>
  ''' Written only by the INSERT in Salva; the UPDATE branch never changes it.
  ''' </summary>
  Private mnrReciboRetorno As String
  Private mnrProcJud As String
  Private mcodSuspProcJud As String

  Public Property CodEmpresa() As String
    Get
      Return mCodEmpresa
    End Get
    Set(ByVal val As String)
      mCodEmpresa = val
    End Set
  End Property

  Public Property DataGeracao() As Object
    Get
      Return mDataGeracao
    End Get
    Set(ByVal val As Object)
      mDataGeracao = val
    End Set
  End Property

  Public Property HoraGeracao() As String
    Get
      Return mHoraGeracao
    End Get
    Set(ByVal val As String)
      mHoraGeracao = val
    End Set
  End Property

  Public Property Competencia() As Integer
    Get
      Return mCompetencia
    End Get
    Set(ByVal val As Integer)
      mCompetencia = val
    End Set
  End Property

  Public Property NroFilial() As Short
    Get
      Return mNroFilial
    End Get
    Set(ByVal val As Short)
      mNroFilial = val
    End Set
  End Property

  Public Property IndExportacao() As String
    Get
      Return mIndExportacao
    End Get
    Set(ByVal val As String)
      mIndExportacao = val
    End Set
  End Property

  Public Property Exportado() As String
    Get
      Return mExportado
    End Get
    Set(ByVal val As String)
      mExportado = val
    End Set
  End Property

  Public Property Evento() As String
    Get
      Return mEvento
    End Get
    Set(ByVal val As String)
      mEvento = val
    End Set
  End Property

  Public Property idEvento() As String
    Get
      Return midEvento
    End Get
    Set(ByVal val As String)
      midEvento = val
    End Set
  End Property

  Public Property indRetificacao() As Short
    Get
      Return mindRetificacao
    End Get
    Set(ByVal val As Short)
      mindRetificacao = val
    End Set
  End Property

  Public Property nrRecibo() As String
    Get
      Return mnrRecibo
    End Get
    Set(ByVal val As String)
      mnrRecibo = val
    End Set
  End Property

  Public Property indApuracao() As Short
    Get
      Return mindApuracao
    End Get
    Set(ByVal val As Short)
      mindApuracao = val
    End Set
  End Property

  Public Property perApuracao() As String
    Get
      Return mperApuracao
    End Get
    Set(ByVal val As String)
      mperApuracao = val
    End Set
  End Property

  Public Property tpAmb() As Short
    Get
      Return mtpAmb
    End Get
    Set(ByVal val As Short)
      mtpAmb = val
    End Set
  End Property

  Public Property procEmi() As Short
    Get
      Return mprocEmi
    End Get
    Set(ByVal val As Short)
      mprocEmi = val
    End Set
  End Property

  Public Property indSegmento() As Short
    Get
      Return mindSegmento
    End Get
    Set(ByVal val As Short)
      mindSegmento = val
    End Set
  End Property

  Public Property verProc() As String
    Get
      Return mverProc
    End Get
    Set(ByVal val As String)
      mverProc = val
    End Set
  End Property

  Public Property tpInscricao() As Short
    Get
      Return mtpInscricao
    End Get
    Set(ByVal val As Short)
      mtpInscricao = val
    End Set
  End Property

  Public Property nrInscricao() As String
    Get
      Return mnrInscricao
    End Get
    Set(ByVal val As String)
      mnrInscricao = val
    End Set
  End Property

  Public Property InscricaoEmp() As String
    Get
      Return mInscricaoEmp
    End Get
    Set(ByVal val As String)
      mInscricaoEmp = val
    End Set
  End Property

  Public Property tpInscricaoProd() As Short
    Get
      Return mtpInscricaoProd
    End Get
    Set(ByVal val As Short)
      mtpInscricaoProd = val
    End Set
  End Property

  Public Property nrInscricaoProd() As String
    Get
      Return mnrInscricaoProd
    End Get
    Set(ByVal val As String)
      mnrInscricaoProd = val
    End Set
  End Property

  Public Property InscricaoProd() As String
    Get
      Return mInscricaoProd
    End Get
    Set(ByVal val As String)
      mInscricaoProd = val
    End Set
  End Property

  Public Property tpInscAdquirente() As Short
    Get
      Return mtpInscAdquirente
    End Get
    Set(ByVal val As Short)
      mtpInscAdquirente = val
    End Set
  End Property

  Public Property nrInscAdquirente() As String
    Get
      Return mnrInscAdquirente
    End Get
    Set(ByVal val As String)
      mnrInscAdquirente = val
    End Set
  End Property

  Public Property InscricaoAdquirente() As String
    Get
      Return mInscricaoAdquirente
    End Get
    Set(ByVal val As String)
      mInscricaoAdquirente = val
    End Set
  End Property

  Public Property nomeAdquirente() As String
    Get
      Return mnomeAdquirente
    End Get
    Set(ByVal val As String)
      mnomeAdquirente = val
    End Set
  End Property

  Public Property indComercializacao() As Short
    Get
      Return mindComercializacao
    End Get
    Set(ByVal val As Short)
      mindComercializacao = val
    End Set
  End Property

  Public Property vlrTotalComercializacaoProd() As Double
    Get
      Return mvlrTotalComercializacaoProd
    End Get
    Set(ByVal val As Double)
      mvlrTotalComercializacaoProd = val
    End Set
  End Property

  Public Property vlrComercializacao() As Double
    Get
      Return mvlrComercializacao
    End Get
    Set(ByVal val As Double)
      mvlrComercializacao = val
    End Set
  End Property

  Public Property vrCPSusp() As Double
    Get
      Return mvrCPSusp
    End Get
    Set(ByVal val As Double)
      mvrCPSusp = val
    End Set
  End Property

  Public Property vrRatSusp() As Double
    Get
      Return mvrRatSusp
    End Get
    Set(ByVal val As Double)
      mvrRatSusp = val
    End Set
  End Property

  Public Property vrSenarSusp() As Double
    Get
      Return mvrSenarSusp
    End Get
    Set(ByVal val As Double)
      mvrSenarSusp = val
    End Set
  End Property

  Public Property tpProc() As Short
    Get
      Return mtpProc
    End Get
    Set(ByVal val As Short)
      mtpProc = val
    End Set
  End Property

  Public Property nrProcJud() As String
    Get
      Return mnrProcJud
    End Get
    Set(ByVal val As String)
      mnrProcJud = val
    End Set
  End Property

  ''' <summary>
  ''' Keeps the caller's connection object and switches to whole-generation mode by setting
  ''' mTotalSet to True. This class never opens or closes the connection itself.
  ''' </summary>
  Public Property BDConexao() As ADODB.Connection
    Get
      Return mCnx
    End Get
    Set(ByVal Connection As ADODB.Connection)
      mCnx = New ADODB.Connection
      mCnx = Connection
      mTotalSet = True
    End Set
  End Property

  ''' <summary>
  ''' Status of the last MontaSet, LeProximo, SetTotal, SetTotalProd, Salva, Exclui or ExcluiGeral
  ''' call. BuscaChave and VerifExistenciaRecAnterior leave it unchanged and report through their
  ''' return value.
  ''' </summary>
  Public ReadOnly Property Retorno() As Short
    Get
      Retorno = mRetorno
    End Get
  End Property

  ''' <summary>
  ''' Lets a caller switch to single-key mode (False) after BDConexao has set it to True.
  ''' </summary>
  Public WriteOnly Property TotalSet() As Boolean
    Set(ByVal val As Boolean)
      mTotalSet = val
    End Set
  End Property

  ''' <summary>
  ''' Database kind; any value other than -1 passes the checks in the query methods.
  ''' </summary>
  Public WriteOnly Property BDClasse() As Short
    Set(ByVal val As Short)
      mTipoBanco = val
    End Set
  End Property

  Public WriteOnly Property OrdemSet() As Short
    Set(ByVal val As Short)
      mOrdemSet = val
    End Set
  End Property

  ''' <summary>
  ''' Opens the rows of one generation (DataGeracao, HoraGeracao, CodEmpresa, Competencia,
  ''' NroFilial) and loads the first one into the properties; further rows come from LeProximo.
  ''' Retorno is 0 after the first row loads, 1 when nothing matched and 2 on any failure.
  ''' </summary>
  Public Sub MontaSet()
    'Monta uma coleção assincrona/ O conjunto de dados não é bufferizado
    Dim Strson As String


    On Error GoTo Trata_erro

    Strson = ""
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

    mDset = Nothing

    mDset = New ADODB.Recordset
    ' Values follow markers that CR_Traduz rewrites for the target database. In this class @
    ' precedes dates, $[ ] wraps text, % precedes whole numbers and # precedes decimals.
    Strson = "SELECT * FROM ESO_S1260_MENSAL_COM_PRODUCAO"
    Strson = Strson & " WHERE "

    Strson = Strson & " DataGeracao = @" & mDataGeracao

    Strson = Strson & " AND HoraGeracao =$[" & mHoraGeracao & "]"

    Strson = Strson & " AND CodEmpresa =$[" & mCodEmpresa & "]"

    Strson = Strson & " AND Competencia = " & "%" & mCompetencia

    Strson = Strson & " AND NroFilial = " & "%" & mNroFilial

    ' gAbrirSomenteEvento is a shared one-shot switch: it narrows this query to the current
    ' idEvento and is cleared here, so the next MontaSet opens the full set unless the caller sets
    ' it again. With an empty idEvento the switch is neither used nor cleared.
    If gAbrirSomenteEvento = True And midEvento <> "" Then
      Strson = Strson & " AND Idevento =$[" & midEvento & "]"
      gAbrirSomenteEvento = False
    End If

    ' Single-key mode adds the document key (producer, buyer, series, number). Whole-set mode
    ' instead orders rows so LeProximo walks them grouped by branch, employer, producer, apuração,
    ' buyer and document.
    If mTotalSet = False Then
      Strson = Strson & " AND NroFilial = " & "%" & mNroFilial
      Strson = Strson & " AND InscricaoProd =$[" & mInscricaoProd & "]"
      Strson = Strson & " AND InscricaoAdquirente =$[" & mInscricaoAdquirente & "]"
      Strson = Strson & " AND serieNF =$[" & mserieNF & "]"
      Strson = Strson & " AND numDoctoNF =$[" & mnumDoctoNF & "]"

    Else
      Strson = Strson & " Order By NroFilial,InscricaoEmp,InscricaoProd, indApuracao,perApuracao,InscricaoAdquirente ASC,serieNF,numDoctoNF ASC"

    End If

    ' CR_Traduz returns False when the text cannot be translated; its message and the generated
    ' SQL are then shown as message 1019.
    Dim TmpSet As CRSql80.CRSql
    TmpSet = oSQL
    If TmpSet.CR_Traduz(Strson, False) Then
      ' Execute with option 0 returns the result rows; EOF right after it means no row matched.
      mDset = mCnx.Execute(TmpSet.CR_SQLGerado, , 0)
    Else
      Call oErr.CR_ExibeErros(1019, TmpSet.CR_MsgErro & vbCrLf & TmpSet.CR_SQLGerado, 16, "Método: MontaSet", 0)
      mRetorno = 2
      Exit Sub
    End If
    TmpSet = Nothing

    If mDset.EOF Then
      mRetorno = 1
      Exit Sub
    End If

    ' Loads the first row; sMoveDados sets Retorno to 0 or to 2 on failure.
    Call sMoveDados()
    Exit Sub

' Runtime errors from Execute or field access land here: the error is shown and Retorno becomes 2.
Trata_erro:
    Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
    mRetorno = 2
    Exit Sub

  End Sub

  ''' <summary>
  ''' Writes two derived values onto grouped rows. First it stores the summed vlrBruto in
  ''' vlrTotalComercializacaoProd per producer, period and indComercializacao, then it gives one
  ''' fresh IdEvento per producer and period. Example: one period's rows with indComercializacao 2
  ''' and vlrBruto 100 and 50, plus one with indComercializacao 3 and vlrBruto 30, get 150, 150 and
  ''' 30, and all three then share one IdEvento.
  ''' </summary>
  Public Sub SetTotal()
    'Monta uma coleção assincrona/ O conjunto de dados não é bufferizado
    Dim Strson As String
    Dim Strson_sel As String
    ' This local idEvento hides the property of the same name inside this method.
    Dim idEvento As String

    On Error GoTo Trata_erro

    Strson = ""
    Strson_sel = ""
    idEvento = ""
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

    mDset = Nothing

    mDset = New ADODB.Recordset
    ' The query groups by every column the following UPDATE matches on. That way each UPDATE
    ' touches exactly the rows whose vlrBruto went into that group's sum.
    Strson = "SELECT CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoProd, perApuracao, indComercializacao, "
    Strson = Strson & " sum(vlrBruto) as vCom"
    Strson = Strson & " FROM ESO_S1260_MENSAL_COM_PRODUCAO"
    Strson = Strson & " WHERE "

    Strson = Strson & " DataGeracao = @" & mDataGeracao

    Strson = Strson & " AND HoraGeracao =$[" & mHoraGeracao & "]"

    Strson = Strson & " AND CodEmpresa =$[" & mCodEmpresa & "]"

    Strson = Strson & " AND Competencia = " & "%" & mCompetencia

    ' With mTotalSet False only one branch and producer are totalled; otherwise every group of the
    ' generation is.
    If mTotalSet = False Then
      Strson = Strson & " AND NroFilial = " & "%" & mNroFilial
      Strson = Strson & " AND InscricaoProd =$[" & mInscricaoProd & "]"
    End If
    Strson = Strson & " GROUP BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoProd,  perApuracao, indComercializacao"
    Strson = Strson & " ORDER BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoProd,  perApuracao, indComercializacao"


    Dim TmpSet As CRSql80.CRSql
    TmpSet = oSQL
    If TmpSet.CR_Traduz(Strson, False) Then
      mDset = mCnx.Execute(TmpSet.CR_SQLGerado, , 0)
    Else
      Call oErr.CR_ExibeErros(1019, TmpSet.CR_MsgErro & vbCrLf & TmpSet.CR_SQLGerado, 16, "Método: MontaSet", 0)
      mRetorno = 2
      Exit Sub
    End If
    TmpSet = Nothing

    ' No groups means no rows for this generation; Retorno becomes 1 and nothing is written.
    If mDset.EOF Then
      mRetorno = 1
      Exit Sub
    End If

    ' One UPDATE per group runs on the same connection while the grouped cursor is still being
    ' read.
    While Not mDset.EOF

      Strson = "UPDATE ESO_S1260_MENSAL_COM_PRODUCAO SET "
      Strson = Strson & "vlrTotalComercializacaoProd = #" & mDset.Fields("vCom").Value

      Strson = Strson & " WHERE "

      Strson = Strson & " DataGeracao = @" & mDataGeracao

      Strson = Strson & " AND HoraGeracao =$[" & mHoraGeracao & "]"

      Strson = Strson & " AND CodEmpresa =$[" & mDset.Fields("CodEmpresa").Value & "]"

      Strson = Strson & " AND Competencia = " & "%" & mDset.Fields("Competencia").Value

      Strson = Strson & " AND NroFilial = " & "%" & mDset.Fields("NroFilial").Value

      Strson = Strson & " AND perApuracao =$[" & mDset.Fields("perApuracao").Value & "]"

      Strson = Strson & " AND InscricaoEmp =$[" & mDset.Fields("InscricaoEmp").Value & "]"

      Strson = Strson & " AND InscricaoProd =$[" & mDset.Fields("InscricaoProd").Value & "]"

      Strson = Strson & " AND indComercializacao = " & "%" & mDset.Fields("indComercializacao").Value

      TmpSet = oSQL
      If TmpSet.CR_Traduz(Strson, False) Then
        ' Option -1 (adOptionUnspecified) leaves the command type to the provider; the statement's
        ' result is not kept.
        mCnx.Execute(TmpSet.CR_SQLGerado, , -1)
      Else
        Call oErr.CR_ExibeErros(1019, TmpSet.CR_MsgErro & vbCrLf & TmpSet.CR_SQLGerado, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub
      End If
      TmpSet = Nothing

      mDset.MoveNext()
    End While

    ' The second pass drops indComercializacao from the grouping. All commercialization kinds of
    ' one producer and period fall into one group and receive the same IdEvento.
    Strson = "SELECT CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoProd, perApuracao,  "
    Strson = Strson & " sum(vlrBruto) as vCom"
    Strson = Strson & " FROM ESO_S1260_MENSAL_COM_PRODUCAO"
    Strson = Strson & " WHERE "

    Strson = Strson & " DataGeracao = @" & mDataGeracao

    Strson = Strson & " AND HoraGeracao =$[" & mHoraGeracao & "]"

    Strson = Strson & " AND CodEmpresa =$[" & mCodEmpresa & "]"

    Strson = Strson & " AND Competencia = " & "%" & mCompetencia

    If mTotalSet = False Then
      Strson = Strson & " AND NroFilial = " & "%" & mNroFilial
      Strson = Strson & " AND InscricaoProd =$[" & mInscricaoProd & "]"
    End If
    Strson = Strson & " GROUP BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoProd,  perApuracao"
    Strson = Strson & " ORDER BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoProd,  perApuracao"

    TmpSet = oSQL
    If TmpSet.CR_Traduz(Strson, False) Then
      mDset = mCnx.Execute(TmpSet.CR_SQLGerado, , 0)
    Else
      Call oErr.CR_ExibeErros(1019, TmpSet.CR_MsgErro & vbCrLf & TmpSet.CR_SQLGerado, 16, "Método: MontaSet", 0)
      mRetorno = 2
      Exit Sub
    End If
    TmpSet = Nothing

    If mDset.EOF Then
      mRetorno = 1
      Exit Sub
    End If

    While Not mDset.EOF
      ' A new id is requested for each group. It is built from this object's tpInscricao and
      ' nrInscricao, not from the row, so those properties must be set before calling.
      idEvento = oModObj.CR_f77GetIdEvento(Val(mtpInscricao), mnrInscricao, "S-1260")

      Strson = "UPDATE ESO_S1260_MENSAL_COM_PRODUCAO SET "


      ' The UPDATE matches the group columns without indComercializacao, so every row of the
      ' producer and period gets this id.
      Strson = Strson & " IdEvento =$[" & idEvento & "] "
      Strson = Strson & " WHERE "

      Strson = Strson & " DataGeracao = @" & mDataGeracao

      Strson = Strson & " AND HoraGeracao =$[" & mHoraGeracao & "]"

      Strson = Strson & " AND CodEmpresa =$[" & mDset.Fields("CodEmpresa").Value & "]"

      Strson = Strson & " AND Competencia = " & "%" & mDset.Fields("Competencia").Value

      Strson = Strson & " AND NroFilial = " & "%" & mDset.Fields("NroFilial").Value

      Strson = Strson & " AND perApuracao =$[" & mDset.Fields("perApuracao").Value & "]"

      Strson = Strson & " AND InscricaoEmp =$[" & mDset.Fields("InscricaoEmp").Value & "]"

      Strson = Strson & " AND InscricaoProd =$[" & mDset.Fields("InscricaoProd").Value & "]"

      TmpSet = oSQL
      If TmpSet.CR_Traduz(Strson, False) Then
        mCnx.Execute(TmpSet.CR_SQLGerado, , -1)
      Else
        Call oErr.CR_ExibeErros(1019, TmpSet.CR_MsgErro & vbCrLf & TmpSet.CR_SQLGerado, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub
      End If
      TmpSet = Nothing

      mDset.MoveNext()
    End While
    Exit Sub


' Shown error and Retorno 2; statements already executed for earlier groups stay applied.
Trata_erro:
    Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
    mRetorno = 2
    Exit Sub

  End Sub

  ''' <summary>
  ''' Like the first pass of SetTotal but also grouped by InscricaoAdquirente, storing each group's
  ''' vlrBruto sum in vlrComercializacao. Example: two invoices to one buyer with vlrBruto 100 and
  ''' 20, and one to another buyer with 40, give 120 on both rows of the first buyer and 40 on the
  ''' other.
  ''' </summary>
  Public Sub SetTotalProd()
    'Monta uma coleção assincrona/ O conjunto de dados não é bufferizado
    Dim Strson As String

    On Error GoTo Trata_erro

    Strson = ""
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

    mDset = Nothing

    mDset = New ADODB.Recordset

    Strson = "SELECT CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoProd, perApuracao, indComercializacao, InscricaoAdquirente, "
    Strson = Strson & " sum(vlrBruto) as vBr"
    Strson = Strson & " FROM ESO_S1260_MENSAL_COM_PRODUCAO"
    Strson = Strson & " WHERE "

    Strson = Strson & " DataGeracao = @" & mDataGeracao

    Strson = Strson & " AND HoraGeracao =$[" & mHoraGeracao & "]"

    Strson = Strson & " AND CodEmpresa =$[" & mCodEmpresa & "]"

    Strson = Strson & " AND Competencia = " & "%" & mCompetencia

    ' In single-key mode this method also filters InscricaoEmp and InscricaoAdquirente, so it
    ' totals one producer-buyer pair.
    If mTotalSet = False Then
      Strson = Strson & " AND NroFilial = " & "%" & mNroFilial
      Strson = Strson & " AND InscricaoEmp =$[" & mInscricaoEmp & "]"
      Strson = Strson & " AND InscricaoProd =$[" & mInscricaoProd & "]"
      Strson = Strson & " AND InscricaoAdquirente =$[" & mInscricaoAdquirente & "]"
    End If

    Strson = Strson & " GROUP BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoProd, perApuracao, indComercializacao, InscricaoAdquirente"
    Strson = Strson & " ORDER BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoProd, perApuracao, indComercializacao, InscricaoAdquirente"

    Dim TmpSet As CRSql80.CRSql
    TmpSet = oSQL
    If TmpSet.CR_Traduz(Strson, False) Then
      mDset = mCnx.Execute(TmpSet.CR_SQLGerado, , 0)
    Else
      Call oErr.CR_ExibeErros(1019, TmpSet.CR_MsgErro & vbCrLf & TmpSet.CR_SQLGerado, 16, "Método: MontaSet", 0)
      mRetorno = 2
      Exit Sub
    End If
    TmpSet = Nothing

    If mDset.EOF Then
      mRetorno = 1
      Exit Sub
    End If

    While Not mDset.EOF

      Strson = "UPDATE ESO_S1260_MENSAL_COM_PRODUCAO SET "
      Strson = Strson & " vlrComercializacao = #" & mDset.Fields("vBr").Value

      Strson = Strson & " WHERE "

      Strson = Strson & " DataGeracao = @" & mDataGeracao

      Strson = Strson & " AND HoraGeracao =$[" & mHoraGeracao & "]"

      ' The company comes from mCodEmpresa; it equals the group value because the query above
      ' filtered on it.
      Strson = Strson & " AND CodEmpresa =$[" & mCodEmpresa & "]"

      Strson = Strson & " AND Competencia = " & "%" & mDset.Fields("Competencia").Value

      Strson = Strson & " AND NroFilial = " & "%" & mDset.Fields("NroFilial").Value

      Strson = Strson & " AND InscricaoEmp =$[" & mDset.Fields("InscricaoEmp").Value & "]"

      Strson = Strson & " AND perApuracao =$[" & mDset.Fields("perApuracao").Value & "]"

      Strson = Strson & " AND indComercializacao = " & "%" & mDset.Fields("indComercializacao").Value

      Strson = Strson & " AND InscricaoProd =$[" & mDset.Fields("InscricaoProd").Value & "]"

      Strson = Strson & " AND InscricaoAdquirente =$[" & mDset.Fields("InscricaoAdquirente").Value & "]"

      TmpSet = oSQL
      If TmpSet.CR_Traduz(Strson, False) Then
        mCnx.Execute(TmpSet.CR_SQLGerado, , -1)
      Else
        Call oErr.CR_ExibeErros(1019, TmpSet.CR_MsgErro & vbCrLf & TmpSet.CR_SQLGerado, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub
      End If
      TmpSet = Nothing

      mDset.MoveNext()
    End While


    Exit Sub


Trata_erro:
    Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
    mRetorno = 2
    Exit Sub

  End Sub


  ''' <summary>
  ''' Reports whether a row exists for the current key and records the answer for Salva. In
  ''' whole-set mode the key is only generation plus branch, so any row of that branch counts as a
  ''' match.
  ''' </summary>
  Public Function BuscaChave() As Boolean
    'Busca uma chave primaria
    Dim Strson As String

    On Error GoTo Trata_Erro

    ' Cleared first so that a failed lookup blocks a following Salva.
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

    Strson = "SELECT * FROM ESO_S1260_MENSAL_COM_PRODUCAO"
    Strson = Strson & " WHERE "

    Strson = Strson & " DataGeracao = @" & mDataGeracao

    Strson = Strson & " AND HoraGeracao =$[" & mHoraGeracao & "]"

    Strson = Strson & " AND CodEmpresa =$[" & mCodEmpresa & "]"

    Strson = Strson & " AND Competencia = " & "%" & mCompetencia

    Strson = Strson & " AND NroFilial = " & "%" & mNroFilial

    If mTotalSet = False Then


      Strson = Strson & " AND InscricaoProd =$[" & mInscricaoProd & "]"
      Strson = Strson & " AND InscricaoAdquirente =$[" & mInscricaoAdquirente & "]"
      Strson = Strson & " AND serieNF =$[" & mserieNF & "]"
      Strson = Strson & " AND numDoctoNF =$[" & mnumDoctoNF & "]"

    End If

    Dim TmpSet As CRSql80.CRSql
    TmpSet = oSQL
    Dim mySet As ADODB.Recordset

    If TmpSet.CR_Traduz(Strson, False) Then
      mySet = mCnx.Execute(TmpSet.CR_SQLGerado, , 0)
    Else
      Call oErr.CR_ExibeErros(1019, TmpSet.CR_MsgErro & vbCrLf & TmpSet.CR_SQLGerado, 16, "Método: BuscaChave", 0)
      GoTo Saida
    End If
    TmpSet = Nothing

    ' Only the presence of a row matters; no field is read into the properties.
    If mySet.EOF Then
      mChaveExiste = False
      BuscaChave = False
    Else
      mChaveExiste = True
      BuscaChave = True
    End If
    mBuscaChave = True
' Reached on success, on translation failure and through Resume from the handler, so the local
' recordset is closed whether or not the lookup succeeded.
Saida:
    FechaRecordset(mySet)
    mySet = Nothing
    Exit Function

Trata_Erro:
    Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
    mBuscaChave = False
    BuscaChave = False
    Resume Saida

  End Function

  ''' <summary>
  ''' Removes every row of a company, competence, indApuracao and perApuracao, whatever their
  ''' generation date and time or export state. Exclui, by contrast, spares exported rows.
  ''' indApuracao and perApuracao must be set as well as CodEmpresa and Competencia.
  ''' </summary>
  Public Sub ExcluiGeral()
    'Exclui um registro da tabela
    On Error GoTo Trata_Erro

    Dim Strson As String

    Strson = "DELETE FROM ESO_S1260_MENSAL_COM_PRODUCAO"
    Strson = Strson & " WHERE "

    Strson = Strson & " CodEmpresa =$[" & mCodEmpresa & "]"

    Strson = Strson & " AND Competencia = " & "%" & mCompetencia

    Strson = Strson & " AND indApuracao = " & "%" & mindApuracao

    Strson = Strson & " AND perApuracao =$[" & mperApuracao & "]"

    Dim TmpSet As CRSql80.CRSql
    TmpSet = oSQL
    If TmpSet.CR_Traduz(Strson, False) Then
      mCnx.Execute(TmpSet.CR_SQLGerado, , -1)
    Else
      Call oErr.CR_ExibeErros(1019, TmpSet.CR_MsgErro & vbCrLf & TmpSet.CR_SQLGerado, 16, "Método: Exclui", 0)
      mRetorno = 2
      Exit Sub
    End If

    TmpSet = Nothing

    mRetorno = 0
    Exit Sub

Trata_Erro:
    Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
    mRetorno = 2
    Exit Sub

  End Sub

  Private Sub Class_Initialize_VB6()

  End Sub

  ''' <summary>
  ''' Finds the receipt of the latest exported submission for the company and competence in the
  ''' current environment (gTipoAmbAtualeSocial). Rows marked S or E are ranked newest first by
  ''' generation date, time and receipt, and only the top row is examined. It returns True with that
  ''' receipt only when the top row is S. Example: if the newest row is E and an older one is S, the
  ''' result is False and the receipt empty.
  ''' </summary>
  Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
    On Error GoTo Trata_Erro

    Dim Strson As String

    Strson = ""

    ' These early exits come before pnrReciboRetorno is reset, so the caller's value stays as it
    ' was while the result is False.
    If mCnx Is Nothing Then
      Call oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
      Exit Function
    End If
    If mTipoBanco = -1 Then
      Call oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
      Exit Function
    End If
    pnrReciboRetorno = ""
    VerifExistenciaRecAnterior = False

    Strson = "SELECT * FROM ESO_S1260_MENSAL_COM_PRODUCAO"
    Strson = Strson & " WHERE "

    Strson = Strson & " CodEmpresa =$[" & mCodEmpresa & "]"

    Strson = Strson & " AND Competencia = " & "%" & mCompetencia

    Strson = Strson & " AND (Exportado = $[S] OR Exportado = $[E])"

    Strson = Strson & " AND tpAmb = " & "%" & gTipoAmbAtualeSocial

    ' Rows without a returned receipt are left out, so an exported row still waiting for its
    ' receipt cannot be the top row.
    Strson = Strson & " AND nrReciboRetorno Is not Null"

    ' When mTipoBanco is not 1 one more literal receipt value is excluded; database kind 1 skips
    ' this comparison.
    If mTipoBanco <> 1 Then
      Strson = Strson & " AND nrReciboRetorno <> $[@@]"
    End If

    Strson = Strson & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

    Dim TmpSet As CRSql80.CRSql
    TmpSet = oSQL

    Dim mySet As ADODB.Recordset

    If TmpSet.CR_Traduz(Strson, False) Then
      mySet = mCnx.Execute(TmpSet.CR_SQLGerado, , 0)
    Else
      Call oErr.CR_ExibeErros(1019, TmpSet.CR_MsgErro & vbCrLf & TmpSet.CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
      GoTo Saida
    End If
    TmpSet = Nothing

    If mySet.EOF = False Then
      If mySet.Fields("Exportado").Value = "S" Then
        ' Prefixing "" turns the field value into a string.
        pnrReciboRetorno = "" & mySet.Fields("nrReciboRetorno").Value
        VerifExistenciaRecAnterior = True
      End If
    End If
Saida:
    mySet = Nothing
    Exit Function

Trata_Erro:
    Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
    VerifExistenciaRecAnterior = False
    Resume Saida


  End Function

  ''' <summary>
  ''' Inserts or updates from the current properties, deciding from the earlier BuscaChave and from
  ''' pModo. pModo 1 means insert and needs the key to be absent; any other value means update and
  ''' needs it present. A mismatch shows message 45 or 15 and sets Retorno 2 without writing.
  ''' </summary>
  Public Sub Salva(ByVal pModo As Short)
    'Salva um registro no banco de dados
    On Error GoTo Parse_Error

    Dim Strson As String
    Dim vModo As Short

    Strson = ""

    If Not mBuscaChave Then
      Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
      mRetorno = 2
      Exit Sub
    End If

    If mChaveExiste = False Then
      If pModo <> 1 Then
        Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
        mRetorno = 2
        Exit Sub
      Else
        vModo = 1
      End If
    Else
      If pModo = 1 Then
        Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
        mRetorno = 2
        Exit Sub
      Else
        vModo = 0
      End If
    End If

' Target of the retry in Parse_Error: when the error display returns 4, the statement is rebuilt
' and executed again.
Monta_SQL:
    If vModo = 1 Then
      ' The column list and the VALUES list below must stay in the same order; adding a column
      ' means editing both.
      Strson = "INSERT INTO ESO_S1260_MENSAL_COM_PRODUCAO("
      Strson = Strson & "DataGeracao,"
      Strson = Strson & "HoraGeracao,"
      Strson = Strson & "CodEmpresa,"
      Strson = Strson & "Competencia,"
      Strson = Strson & "NroFilial,"
      Strson = Strson & "IndExportacao,"
      Strson = Strson & "Exportado,"
      Strson = Strson & "Evento,"
      Strson = Strson & "idEvento,"
      Strson = Strson & "indRetificacao,"
      Strson = Strson & "nrRecibo,"
      Strson = Strson & "indApuracao,"
      Strson = Strson & "perApuracao,"
      Strson = Strson & "tpAmb,"
      Strson = Strson & "procEmi,"
      Strson = Strson & "verProc,"
      Strson = Strson & "tpInscricao,"
      Strson = Strson & "nrInscricao,"
      Strson = Strson & "InscricaoEmp,"
      Strson = Strson & "tpInscricaoProd,"
      Strson = Strson & "nrInscricaoProd,"
      Strson = Strson & "InscricaoProd,"
      Strson = Strson & "tpInscAdquirente,"
      Strson = Strson & "nrInscAdquirente,"
      Strson = Strson & "InscricaoAdquirente,"
      Strson = Strson & "nomeAdquirente,"
      Strson = Strson & "indComercializacao,"
      Strson = Strson & "vlrTotalComercializacaoProd,"
      Strson = Strson & "vlrComercializacao, "
      Strson = Strson & "serieNF,"
      Strson = Strson & "numDoctoNF,"
      Strson = Strson & "dtEmissaoNF,"
      Strson = Strson & "vlrBruto,"
      Strson = Strson & "vlrContribDescPR,"
      Strson = Strson & "vlrGilratDescPR,"
      Strson = Strson & "vlrSenarDescPR,"
      Strson = Strson & "TpProc, "
      Strson = Strson & "vrCPSusp, "
      Strson = Strson & "vrRatSusp, "
      Strson = Strson & "vrSenarSusp, "
      Strson = Strson & "nrProcJud, "
      Strson = Strson & "codSuspProcJud,"
      Strson = Strson & "nrReciboRetorno) "
      Strson = Strson & " VALUES ("
      ' An empty date, as sMoveDados leaves for NULL, is written as NULL instead of a marker with
      ' no value.
      If Trim(CStr(mDataGeracao)) = "" Then
        Strson = Strson & "NULL,"
      Else
        Strson = Strson & "@" & mDataGeracao & ","
      End If
      Strson = Strson & "$[" & mHoraGeracao & "],"

      Strson = Strson & "$[" & mCodEmpresa & "],"

      Strson = Strson & "%" & mCompetencia & ","

      Strson = Strson & "%" & mNroFilial & ","

      Strson = Strson & "$[" & mIndExportacao & "],"

      Strson = Strson & "$[" & mExportado & "],"

      Strson = Strson & "$[" & mEvento & "],"

      Strson = Strson & "$[" & midEvento & "],"

      Strson = Strson & "%" & mindRetificacao & ","

      Strson = Strson & "$[" & mnrRecibo & "],"

      Strson = Strson & "%" & mindApuracao & ","

      Strson = Strson & "$[" & mperApuracao & "],"

      Strson = Strson & "%" & mtpAmb & ","

      Strson = Strson & "%" & mprocEmi & ","

      Strson = Strson & "$[" & mverProc & "],"

      Strson = Strson & "%" & mtpInscricao & ","

      Strson = Strson & "$[" & mnrInscricao & "],"

      Strson = Strson & "$[" & mInscricaoEmp & "],"

      Strson = Strson & "%" & mtpInscricaoProd & ","

      Strson = Strson & "$[" & mnrInscricaoProd & "],"

      Strson = Strson & "$[" & mInscricaoProd & "],"

      Strson = Strson & "%" & mtpInscAdquirente & ","

      Strson = Strson & "$[" & mnrInscAdquirente & "],"

      Strson = Strson & "$[" & mInscricaoAdquirente & "],"

      Strson = Strson & "$[" & mnomeAdquirente & "],"

      Strson = Strson & "%" & mindComercializacao & ","

      Strson = Strson & "#" & mvlrTotalComercializacaoProd & ","

      Strson = Strson & "#" & mvlrComercializacao & ","

      Strson = Strson & "$[" & mserieNF & "],"

      Strson = Strson & "$[" & mnumDoctoNF & "],"

      If Trim(CStr(mdtEmissaoNF)) = "" Then
        Strson = Strson & "NULL,"
      Else
        Strson = Strson & "@" & mdtEmissaoNF & ","
      End If

      Strson = Strson & "#" & mvlrBruto & ","

      Strson = Strson & "#" & mvlrContribDescPR & ","

      Strson = Strson & "#" & mvlrGilratDescPR & ","

      Strson = Strson & "#" & mvlrSenarDescPR & ","

      Strson = Strson & "%" & mtpProc & ","

      Strson = Strson & "#" & mvrCPSusp & ","

      Strson = Strson & "#" & mvrRatSusp & ","

      Strson = Strson & "#" & mvrSenarSusp & ","

      Strson = Strson & "$[" & mnrProcJud & "],"

      Strson = Strson & "$[" & mcodSuspProcJud & "],"

      Strson = Strson & "$[" & mnrReciboRetorno & "])"

    Else
      ' The update changes only the export state, retificação flag and receipt number; every other
      ' column keeps its inserted value. It is keyed on generation, branch and idEvento, so all
      ' rows sharing the event id given by SetTotal are updated together.
      Strson = "UPDATE ESO_S1260_MENSAL_COM_PRODUCAO SET "

      Strson = Strson & "IndExportacao =$[" & mIndExportacao & "],"

      Strson = Strson & "Exportado =$[" & mExportado & "],"

      Strson = Strson & "indRetificacao = " & "%" & mindRetificacao & ","

      Strson = Strson & "nrRecibo =$[" & mnrRecibo & "]"

      Strson = Strson & " WHERE "
      Strson = Strson & " DataGeracao = @" & mDataGeracao

      Strson = Strson & " AND HoraGeracao =$[" & mHoraGeracao & "]"

      Strson = Strson & " AND CodEmpresa =$[" & mCodEmpresa & "]"

      Strson = Strson & " AND Competencia = " & "%" & mCompetencia

      Strson = Strson & " AND NroFilial = " & "%" & mNroFilial

      Strson = Strson & " AND idEvento =$[" & midEvento & "]"

    End If

    Dim TmpSet As CRSql80.CRSql
    TmpSet = oSQL
    If TmpSet.CR_Traduz(Strson, False) Then
      mCnx.Execute(TmpSet.CR_SQLGerado, , -1)
    Else
      Call oErr.CR_ExibeErros(1019, TmpSet.CR_MsgErro & vbCrLf & TmpSet.CR_SQLGerado, 16, "Método: Salva", 0)
      mRetorno = 2
      Exit Sub
    End If

    TmpSet = Nothing
    mRetorno = 0

Saida:
    Exit Sub

' The error is shown first; a reply of 4 retries from Monta_SQL, anything else sets Retorno 2 and
' leaves.
Parse_Error:
    If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
      Resume Monta_SQL
    End If
    mRetorno = 2
    Resume Saida

  End Sub

  ''' <summary>
  ''' Copies the current row of mDset into the fields, turning NULL into "" for text and dates and 0
  ''' for numbers, and sets Retorno 0. It reads every column of the table, which the SELECT * in
  ''' MontaSet provides; a missing column lands in the handler with Retorno 2.
  ''' </summary>
  Private Sub sMoveDados()
    'Procedimento de preenchimento de propriedades
    On Error GoTo Trata_erro

    ' Covers a call before any MontaSet; Retorno 1 signals there is nothing to read.
    If mDset Is Nothing Then
      mRetorno = 1
      Exit Sub
    End If

    If mDset.EOF Then
      mRetorno = 1
      Exit Sub
    End If

    If IsNull(mDset.Fields("DataGeracao").Value) Then
      ' DataGeracao becomes "" here, and Salva turns that back into NULL on insert.
      mDataGeracao = ""
    Else
      mDataGeracao = mDset.Fields("DataGeracao").Value
    End If

    If IsNull(mDset.Fields("HoraGeracao").Value) Then
      mHoraGeracao = ""
    Else
      mHoraGeracao = mDset.Fields("HoraGeracao").Value
    End If

    If IsNull(mDset.Fields("CodEmpresa").Value) Then
      mCodEmpresa = ""
    Else
      mCodEmpresa = mDset.Fields("CodEmpresa").Value
    End If

    If IsNull(mDset.Fields("Competencia").Value) Then
      mCompetencia = 0
    Else
      mCompetencia = mDset.Fields("Competencia").Value
    End If

    If IsNull(mDset.Fields("NroFilial").Value) Then
      mNroFilial = 0
    Else
      mNroFilial = mDset.Fields("NroFilial").Value
    End If

    If IsNull(mDset.Fields("IndExportacao").Value) Then
      mIndExportacao = ""
    Else
      mIndExportacao = mDset.Fields("IndExportacao").Value
    End If

    If IsNull(mDset.Fields("Exportado").Value) Then
      mExportado = ""
    Else
      mExportado = mDset.Fields("Exportado").Value
    End If

    If IsNull(mDset.Fields("Evento").Value) Then
      mEvento = ""
    Else
      mEvento = mDset.Fields("Evento").Value
    End If

    If IsNull(mDset.Fields("idEvento").Value) Then
      midEvento = ""
    Else
      midEvento = mDset.Fields("idEvento").Value
    End If

    If IsNull(mDset.Fields("indRetificacao").Value) Then
      mindRetificacao = 0
    Else
      mindRetificacao = mDset.Fields("indRetificacao").Value
    End If

    If IsNull(mDset.Fields("nrRecibo").Value) Then
      mnrRecibo = ""
    Else
      mnrRecibo = mDset.Fields("nrRecibo").Value
    End If

    If IsNull(mDset.Fields("indApuracao").Value) Then
      mindApuracao = 0
    Else
      mindApuracao = mDset.Fields("indApuracao").Value
    End If

    If IsNull(mDset.Fields("perApuracao").Value) Then
      mperApuracao = ""
    Else
      mperApuracao = mDset.Fields("perApuracao").Value
    End If

    If IsNull(mDset.Fields("tpAmb").Value) Then
      mtpAmb = 0
    Else
      mtpAmb = mDset.Fields("tpAmb").Value
    End If

    If IsNull(mDset.Fields("procEmi").Value) Then
      mprocEmi = 0
    Else
      mprocEmi = mDset.Fields("procEmi").Value
    End If

    If IsNull(mDset.Fields("verProc").Value) Then
      mverProc = ""
    Else
      mverProc = mDset.Fields("verProc").Value
    End If

    If IsNull(mDset.Fields("tpInscricao").Value) Then
      mtpInscricao = 0
    Else
      mtpInscricao = mDset.Fields("tpInscricao").Value
    End If

    If IsNull(mDset.Fields("nrInscricao").Value) Then
      mnrInscricao = ""
    Else
      mnrInscricao = mDset.Fields("nrInscricao").Value
    End If

    If IsNull(mDset.Fields("InscricaoEmp").Value) Then
      mInscricaoEmp = ""
    Else
      mInscricaoEmp = mDset.Fields("InscricaoEmp").Value
    End If

    If IsNull(mDset.Fields("tpInscricaoProd").Value) Then
      mtpInscricaoProd = 0
    Else
      mtpInscricaoProd = mDset.Fields("tpInscricaoProd").Value
    End If

    If IsNull(mDset.Fields("nrInscricaoProd").Value) Then
      mnrInscricaoProd = ""
    Else
      mnrInscricaoProd = mDset.Fields("nrInscricaoProd").Value
    End If

    If IsNull(mDset.Fields("InscricaoProd").Value) Then
      mInscricaoProd = ""
    Else
      mInscricaoProd = mDset.Fields("InscricaoProd").Value
    End If

    If IsNull(mDset.Fields("tpInscAdquirente").Value) Then
      mtpInscAdquirente = 0
    Else
      mtpInscAdquirente = mDset.Fields("tpInscAdquirente").Value
    End If

    If IsNull(mDset.Fields("nrInscAdquirente").Value) Then
      mnrInscAdquirente = ""
    Else
      mnrInscAdquirente = mDset.Fields("nrInscAdquirente").Value
    End If

    If IsNull(mDset.Fields("InscricaoAdquirente").Value) Then
      mInscricaoAdquirente = ""
    Else
      mInscricaoAdquirente = mDset.Fields("InscricaoAdquirente").Value
    End If

    If IsNull(mDset.Fields("nomeAdquirente").Value) Then
      mnomeAdquirente = ""
    Else
      mnomeAdquirente = mDset.Fields("nomeAdquirente").Value
    End If

    If IsNull(mDset.Fields("indComercializacao").Value) Then
      mindComercializacao = 0
    Else
      mindComercializacao = mDset.Fields("indComercializacao").Value
    End If

    If IsNull(mDset.Fields("vlrTotalComercializacaoProd").Value) Then
      mvlrTotalComercializacaoProd = 0
    Else
      ' Decimal columns go through the shared oLib formatter before they are stored in Double
      ' fields.
      mvlrTotalComercializacaoProd = oLib.CR_fFormataValor(mDset.Fields("vlrTotalComercializacaoProd").Value)
    End If

    If IsNull(mDset.Fields("vlrComercializacao").Value) Then
      mvlrComercializacao = 0
    Else
      mvlrComercializacao = oLib.CR_fFormataValor(mDset.Fields("vlrComercializacao").Value)
    End If

    If IsNull(mDset.Fields("serieNF").Value) Then
      mserieNF = ""
    Else
      mserieNF = mDset.Fields("serieNF").Value
    End If

    If IsNull(mDset.Fields("numDoctoNF").Value) Then
      mnumDoctoNF = ""
    Else
      mnumDoctoNF = mDset.Fields("numDoctoNF").Value
    End If

    If IsNull(mDset.Fields("dtEmissaoNF").Value) Then
      mdtEmissaoNF = ""
    Else
      mdtEmissaoNF = mDset.Fields("dtEmissaoNF").Value
    End If

    If IsNull(mDset.Fields("vlrBruto").Value) Then
      mvlrBruto = 0
    Else
      mvlrBruto = oLib.CR_fFormataValor(mDset.Fields("vlrBruto").Value)
    End If

    If IsNull(mDset.Fields("vlrContribDescPR").Value) Then
      mvlrContribDescPR = 0
    Else
      mvlrContribDescPR = oLib.CR_fFormataValor(mDset.Fields("vlrContribDescPR").Value)
    End If

    If IsNull(mDset.Fields("vlrGilratDescPR").Value) Then
      mvlrGilratDescPR = 0
    Else
      mvlrGilratDescPR = oLib.CR_fFormataValor(mDset.Fields("vlrGilratDescPR").Value)
    End If

    If IsNull(mDset.Fields("vlrSenarDescPR").Value) Then
      mvlrSenarDescPR = 0
    Else
      mvlrSenarDescPR = oLib.CR_fFormataValor(mDset.Fields("vlrSenarDescPR").Value)
    End If

    If IsNull(mDset.Fields("vrCPSusp").Value) Then
      mvrCPSusp = 0
    Else
      mvrCPSusp = oLib.CR_fFormataValor(mDset.Fields("vrCPSusp").Value)
    End If

    If IsNull(mDset.Fields("vrRatSusp").Value) Then
      mvrRatSusp = 0
    Else
      mvrRatSusp = oLib.CR_fFormataValor(mDset.Fields("vrRatSusp").Value)
    End If

    If IsNull(mDset.Fields("vrSenarSusp").Value) Then
      mvrSenarSusp = 0
    Else
      mvrSenarSusp = oLib.CR_fFormataValor(mDset.Fields("vrSenarSusp").Value)
    End If

    If IsNull(mDset.Fields("tpProc").Value) Then
      mtpProc = 0
    Else
      mtpProc = mDset.Fields("tpProc").Value
    End If

    If IsNull(mDset.Fields("nrProcJud").Value) Then
      mnrProcJud = ""
    Else
      mnrProcJud = mDset.Fields("nrProcJud").Value
    End If

    If IsNull(mDset.Fields("codSuspProcJud").Value) Then
      mcodSuspProcJud = ""
    Else
      mcodSuspProcJud = mDset.Fields("codSuspProcJud").Value
    End If

    If IsNull(mDset.Fields("nrReciboRetorno").Value) Then
      mnrReciboRetorno = ""
    Else
      mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
    End If

    mRetorno = 0

    Exit Sub

Trata_erro:
    Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
    mRetorno = 2
    Exit Sub

  End Sub

  Public Property nrReciboRetorno() As String
    Get
      Return mnrReciboRetorno
    End Get
    Set(ByVal val As String)
      mnrReciboRetorno = val
    End Set
  End Property

  Public Property numDoctoNF() As String
    Get
      Return mnumDoctoNF
    End Get
    Set(ByVal val As String)
      mnumDoctoNF = val
    End Set
  End Property

  Public Property dtEmissaoNF() As Object
    Get
      Return mdtEmissaoNF
    End Get
    Set(ByVal val As Object)
      mdtEmissaoNF = val
    End Set
  End Property

  Public Property vlrBruto() As Double
    Get
      Return mvlrBruto
    End Get
    Set(ByVal val As Double)
      mvlrBruto = val
    End Set
  End Property

  Public Property vlrContribDescPR() As Double
    Get
      Return mvlrContribDescPR
    End Get
    Set(ByVal val As Double)
      mvlrContribDescPR = val
    End Set
  End Property

  Public Property vlrGilratDescPR() As Double
    Get
      Return mvlrGilratDescPR
    End Get
    Set(ByVal val As Double)
      mvlrGilratDescPR = val
    End Set
  End Property

  Public Property vlrSenarDescPR() As Double
    Get
      Return mvlrSenarDescPR
    End Get
    Set(ByVal val As Double)
      mvlrSenarDescPR = val
    End Set
  End Property

  Public Property codSuspProcJud() As String
    Get
      Return mcodSuspProcJud
    End Get
    Set(ByVal val As String)
      mcodSuspProcJud = val
    End Set
  End Property

  ''' <summary>
  ''' Deletes the rows of one generation and branch that were never exported: Exportado NULL or any
  ''' value other than S and E. With idEvento set only that event's rows go; with it empty every
  ''' unexported row of the generation and branch does. Example: rows with Exportado NULL, N and S
  ''' lose the first two only.
  ''' </summary>
  Public Sub Exclui()
    'Exclui um registro da tabela
    On Error GoTo Trata_Erro

    Dim Strson As String

    Strson = "DELETE FROM ESO_S1260_MENSAL_COM_PRODUCAO"
    Strson = Strson & " WHERE "

    Strson = Strson & " DataGeracao = @" & mDataGeracao

    Strson = Strson & " AND HoraGeracao =$[" & mHoraGeracao & "]"

    Strson = Strson & " AND CodEmpresa =$[" & mCodEmpresa & "]"

    Strson = Strson & " AND Competencia = " & "%" & mCompetencia

    Strson = Strson & " AND NroFilial = " & "%" & mNroFilial

    Strson = Strson & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

    If midEvento <> "" Then
      Strson = Strson & " AND Idevento =$[" & midEvento & "]"
    End If

    Dim TmpSet As CRSql80.CRSql
    TmpSet = oSQL
    If TmpSet.CR_Traduz(Strson, False) Then
      mCnx.Execute(TmpSet.CR_SQLGerado, , -1)
    Else
      Call oErr.CR_ExibeErros(1019, TmpSet.CR_MsgErro & vbCrLf & TmpSet.CR_SQLGerado, 16, "Método: Exclui", 0)
      mRetorno = 2
      Exit Sub
    End If

    TmpSet = Nothing

    mRetorno = 0
    Exit Sub

Trata_Erro:
    Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
    mRetorno = 2
    Exit Sub

  End Sub


  ''' <summary>
  ''' Advances the cursor opened by MontaSet and loads the next row, so a loop can continue while
  ''' Retorno is 0. With On Error Resume Next a failing MoveNext is passed over and the EOF test
  ''' decides.
  ''' </summary>
  Public Sub LeProximo()
    'Seqüência de leituras nos registros não bufferizados
    On Error Resume Next
    If mDset Is Nothing Then
      mRetorno = 1
      Exit Sub
    End If

    mDset.MoveNext()

    ' Retorno 1 marks the end of the set and leaves the properties holding the last row.
    If mDset.EOF Then
      mRetorno = 1
      Exit Sub
    End If

    Call sMoveDados()

  End Sub

  ''' <summary>
  ''' Called from Dispose: closes the open cursor and drops the connection reference without closing
  ''' the caller's connection.
  ''' </summary>
  Private Sub Class_Terminate_VB6()
    On Error Resume Next
    FechaRecordset(mDset)
    mDset = Nothing
    mCnx = Nothing
  End Sub

  ''' <summary>
  ''' Starts with no connection and mTipoBanco -1, so MontaSet, SetTotal, SetTotalProd, BuscaChave
  ''' and VerifExistenciaRecAnterior report an error until BDConexao and BDClasse are set. Text
  ''' fields start empty.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    mChaveExiste = False
    mBuscaChave = False
    mCnx = Nothing
    mDset = Nothing
    mTipoBanco = -1
    mHoraGeracao = ""
    mCodEmpresa = ""
    mIndExportacao = ""
    mExportado = ""
    mEvento = ""
    midEvento = ""
    mnrRecibo = ""
    mperApuracao = ""
    mverProc = ""
    mnrInscricao = ""
    mInscricaoEmp = ""
    mnrInscricaoProd = ""
    mInscricaoProd = ""
    mnrInscAdquirente = ""
    mInscricaoAdquirente = ""
    mnomeAdquirente = ""
    mserieNF = ""
    mnumDoctoNF = ""
    mnrReciboRetorno = ""
    mnrProcJud = ""
    mcodSuspProcJud = ""
    Call Class_Initialize_VB6()

  End Sub

  ''' <summary>
  ''' Releases the cursor and connection reference through Class_Terminate_VB6 and suppresses
  ''' finalization.
  ''' </summary>
  Public Overloads Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

  ''' <summary>
  ''' The disposing flag is not consulted; both paths run the same cleanup.
  ''' </summary>
  Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    Call Class_Terminate_VB6()
  End Sub

End Class
