' Keeps one row of the ESO_S1250_MENSAL_AQS_PRODUCAO table in private fields and reads, writes,
' totals and deletes such rows through an ADODB connection that the caller supplies. Every
' statement is built as text with type markers, passed to CR77Lib.oSQL.CR_Traduz, and run through
' the generated text in CR_SQLGerado only when that translation succeeds. Callers set BDConexao
' and BDClasse first, then the key properties: DataGeracao, HoraGeracao, CodEmpresa, Competencia
' and NroFilial, plus the acquirer, producer and invoice fields when working on single rows.
' MontaSet opens a result in mDset and loads its first row, LeProximo walks on, and BuscaChave
' must run before Salva, which uses its result to choose insert or update. Outcomes are reported
' through Retorno (0 done, 1 no rows or end of data, 2 error), and errors are also shown through
' CR_ExibeErros.
Imports ADODB
Imports VBLibrary.VB6VariantMethods

''' <summary>
''' Implements IDisposable so that Dispose closes the open recordset; the connection only has its
''' reference dropped, because the caller assigned it through BDConexao.
''' </summary>
Class o77ESOS1250AqsProd
    Implements IDisposable

    Private Const ctObj As String = "o77ESOS1350AqsProd"

    ''' <summary>
    ''' Set by BuscaChave: True when the last key search matched at least one row. Salva inserts
    ''' only while this is False and updates only while it is True.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' True only after BuscaChave ran its query, whether or not rows were found. While it is False,
    ''' Salva stops with error 1024, so BuscaChave must come first. The flag is not reset by Salva,
    ''' so it keeps its value until the next BuscaChave.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    ''' <summary>
    ''' Connection assigned through BDConexao; every statement runs on it, and MontaSet,
    ''' SetTotalAdq, SetTotal, BuscaChave and VerifExistenciaRecAnterior refuse to run (error 1002)
    ''' while it is Nothing.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Result set shared by MontaSet, LeProximo and sMoveDados. SetTotalAdq and SetTotal reuse it
    ''' for their grouped queries, which replaces any cursor that MontaSet had opened.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' Status read through Retorno: 0 when the last operation finished, 1 when there was no row or
    ''' the set ended, 2 after any shown error.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' Total mode: when True, MontaSet and BuscaChave drop the per-invoice filters, and SetTotalAdq
    ''' and SetTotal also drop the branch and inscription filters so every branch is processed.
    ''' Assigning BDConexao turns it on.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' -1 means BDClasse was never assigned; the query methods stop with error 1020 in that case.
    ''' VerifExistenciaRecAnterior adds its extra receipt filter for every value except 1.
    ''' </summary>
    Private mTipoBanco As Short = -1

    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mNroFilial As Short
    Private mIndExportacao As String = ""
    Private mExportado As String = ""
    Private mEvento As String = ""
    Private midEvento As String = ""
    Private mindRetificacao As Short
    Private mnrRecibo As String = ""
    Private mindApuracao As Short
    Private mperApuracao As String = ""
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String = ""
    Private mtpInscricao As Short
    Private mnrInscricao As String = ""
    Private mInscricaoEmp As String = ""
    Private mtpInscricaoAdq As Short
    Private mnrInscricaoAdq As String = ""
    Private mInscricaoAdq As String = ""
    Private mtpInscProdutor As Short
    Private mnrInscProdutor As String = ""
    Private mInscricaoProdutor As String = ""
    Private mnomeProdutor As String = ""
    Private mindAquisicao As Short
    Private mvlrTotalAquisicaoAdq As Double
    Private mvlrBrutoProd As Double
    Private mvlrContribDescPRProd As Double
    Private mvlrGilratDescPRProd As Double
    Private mvlrSenarDescPRProd As Double
    Private mserieNF As String = ""
    Private mnumDoctoNF As String = ""
    ''' <summary>
    ''' Untyped, so it holds whatever the dtEmissaoNF column or the caller supplies. sMoveDados
    ''' stores an empty string for a null column, and Salva's insert writes an empty value as NULL.
    ''' </summary>
    Private mdtEmissaoNF
    Private mvlrBruto As Double
    Private mvlrContribDescPR As Double
    Private mvlrGilratDescPR As Double
    Private mvlrSenarDescPR As Double
    Private mnrProcJud As String = ""
    Private mcodSuspProcJud As String = ""
    Private mvrCPnRet As Double
    Private mvrRatNRet As Double
    Private mvrSenarNRet As Double
    Private mnrReciboRetorno As String = ""
    ''' <summary>
    ''' Untyped generation date used after the @ marker in every WHERE clause, so it must be set
    ''' before any query, update or delete. Salva's insert writes an unset or empty value as NULL.
    ''' </summary>
    Private mDataGeracao
    Private mHoraGeracao As String = ""

    Public Property CodEmpresa() As String
        Get
            Return (mCodEmpresa)
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    Public Property Competencia() As Integer
        Get
            Return (mCompetencia)
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property

    Public Property NroFilial() As Short
        Get
            Return (mNroFilial)
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    Public Property IndExportacao() As String
        Get
            Return (mIndExportacao)
        End Get
        Set(ByVal Value As String)
            mIndExportacao = Value
        End Set
    End Property

    Public Property Exportado() As String
        Get
            Return (mExportado)
        End Get
        Set(ByVal Value As String)
            mExportado = Value
        End Set
    End Property

    Public Property Evento() As String
        Get
            Return (mEvento)
        End Get
        Set(ByVal Value As String)
            mEvento = Value
        End Set
    End Property

    ''' <summary>
    ''' Untyped to match mDataGeracao. Together with HoraGeracao, CodEmpresa and Competencia it
    ''' forms the part of the key shared by every statement in this class.
    ''' </summary>
    Public Property DataGeracao()
        Get
            Return (mDataGeracao)
        End Get
        Set(Value)
            mDataGeracao = Value
        End Set
    End Property

    Public Property HoraGeracao() As String
        Get
            Return (mHoraGeracao)
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    ''' <summary>
    ''' Event id of the row. SetTotal writes it into the table. When it is set, it narrows Exclui,
    ''' and together with gAbrirSomenteEvento it narrows MontaSet. Salva's update matches rows by
    ''' it.
    ''' </summary>
    Public Property idEvento() As String
        Get
            Return (midEvento)
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    Public Property indRetificacao() As Short
        Get
            Return (mindRetificacao)
        End Get
        Set(ByVal Value As Short)
            mindRetificacao = Value
        End Set
    End Property

    Public Property nrRecibo() As String
        Get
            Return (mnrRecibo)
        End Get
        Set(ByVal Value As String)
            mnrRecibo = Value
        End Set
    End Property

    Public Property indApuracao() As Short
        Get
            Return (mindApuracao)
        End Get
        Set(ByVal Value As Short)
            mindApuracao = Value
        End Set
    End Property

    Public Property perApuracao() As String
        Get
            Return (mperApuracao)
        End Get
        Set(ByVal Value As String)
            mperApuracao = Value
        End Set
    End Property

    Public Property tpAmb() As Short
        Get
            Return (mtpAmb)
        End Get
        Set(ByVal Value As Short)
            mtpAmb = Value
        End Set
    End Property

    Public Property procEmi() As Short
        Get
            Return (mprocEmi)
        End Get
        Set(ByVal Value As Short)
            mprocEmi = Value
        End Set
    End Property

    Public Property verProc() As String
        Get
            Return (mverProc)
        End Get
        Set(ByVal Value As String)
            mverProc = Value
        End Set
    End Property

    Public Property tpInscricao() As Short
        Get
            Return (mtpInscricao)
        End Get
        Set(ByVal Value As Short)
            mtpInscricao = Value
        End Set
    End Property

    Public Property nrInscricao() As String
        Get
            Return (mnrInscricao)
        End Get
        Set(ByVal Value As String)
            mnrInscricao = Value
        End Set
    End Property

    Public Property InscricaoEmp() As String
        Get
            Return (mInscricaoEmp)
        End Get
        Set(ByVal Value As String)
            mInscricaoEmp = Value
        End Set
    End Property

    Public Property tpInscricaoAdq() As Short
        Get
            Return (mtpInscricaoAdq)
        End Get
        Set(ByVal Value As Short)
            mtpInscricaoAdq = Value
        End Set
    End Property

    Public Property nrInscricaoAdq() As String
        Get
            Return (mnrInscricaoAdq)
        End Get
        Set(ByVal Value As String)
            mnrInscricaoAdq = Value
        End Set
    End Property

    Public Property InscricaoAdq() As String
        Get
            Return (mInscricaoAdq)
        End Get
        Set(ByVal Value As String)
            mInscricaoAdq = Value
        End Set
    End Property

    Public Property tpInscProdutor() As Short
        Get
            Return (mtpInscProdutor)
        End Get
        Set(ByVal Value As Short)
            mtpInscProdutor = Value
        End Set
    End Property

    Public Property nrInscProdutor() As String
        Get
            Return (mnrInscProdutor)
        End Get
        Set(ByVal Value As String)
            mnrInscProdutor = Value
        End Set
    End Property

    Public Property InscricaoProdutor() As String
        Get
            Return (mInscricaoProdutor)
        End Get
        Set(ByVal Value As String)
            mInscricaoProdutor = Value
        End Set
    End Property

    Public Property nomeProdutor() As String
        Get
            Return (mnomeProdutor)
        End Get
        Set(ByVal Value As String)
            mnomeProdutor = Value
        End Set
    End Property

    Public Property indAquisicao() As Short
        Get
            Return (mindAquisicao)
        End Get
        Set(ByVal Value As Short)
            mindAquisicao = Value
        End Set
    End Property

    Public Property vlrTotalAquisicaoAdq() As Double
        Get
            Return (mvlrTotalAquisicaoAdq)
        End Get
        Set(ByVal Value As Double)
            mvlrTotalAquisicaoAdq = Value
        End Set
    End Property

    Public Property vlrBrutoProd() As Double
        Get
            Return (mvlrBrutoProd)
        End Get
        Set(ByVal Value As Double)
            mvlrBrutoProd = Value
        End Set
    End Property

    Public Property vlrContribDescPRProd() As Double
        Get
            Return (mvlrContribDescPRProd)
        End Get
        Set(ByVal Value As Double)
            mvlrContribDescPRProd = Value
        End Set
    End Property

    Public Property vlrGilratDescPRProd() As Double
        Get
            Return (mvlrGilratDescPRProd)
        End Get
        Set(ByVal Value As Double)
            mvlrGilratDescPRProd = Value
        End Set
    End Property

    Public Property vlrSenarDescPRProd() As Double
        Get
            Return (mvlrSenarDescPRProd)
        End Get
        Set(ByVal Value As Double)
            mvlrSenarDescPRProd = Value
        End Set
    End Property

    Public Property serieNF() As String
        Get
            Return (mserieNF)
        End Get
        Set(ByVal Value As String)
            mserieNF = Value
        End Set
    End Property

    Public Property numDoctoNF() As String
        Get
            Return (mnumDoctoNF)
        End Get
        Set(ByVal Value As String)
            mnumDoctoNF = Value
        End Set
    End Property

    Public Property dtEmissaoNF()
        Get
            Return (mdtEmissaoNF)
        End Get
        Set(Value)
            mdtEmissaoNF = Value
        End Set
    End Property

    Public Property vlrBruto() As Double
        Get
            Return (mvlrBruto)
        End Get
        Set(ByVal Value As Double)
            mvlrBruto = Value
        End Set
    End Property

    Public Property vlrContribDescPR() As Double
        Get
            Return (mvlrContribDescPR)
        End Get
        Set(ByVal Value As Double)
            mvlrContribDescPR = Value
        End Set
    End Property

    Public Property vlrGilratDescPR() As Double
        Get
            Return (mvlrGilratDescPR)
        End Get
        Set(ByVal Value As Double)
            mvlrGilratDescPR = Value
        End Set
    End Property

    Public Property vlrSenarDescPR() As Double
        Get
            Return (mvlrSenarDescPR)
        End Get
        Set(ByVal Value As Double)
            mvlrSenarDescPR = Value
        End Set
    End Property

    Public Property nrProcJud() As String
        Get
            Return (mnrProcJud)
        End Get
        Set(ByVal Value As String)
            mnrProcJud = Value
        End Set
    End Property

    Public Property codSuspProcJud() As String
        Get
            Return (mcodSuspProcJud)
        End Get
        Set(ByVal Value As String)
            mcodSuspProcJud = Value
        End Set
    End Property

    Public Property vrCPNRet() As Double
        Get
            Return (mvrCPnRet)
        End Get
        Set(ByVal Value As Double)
            mvrCPnRet = Value
        End Set
    End Property

    Public Property vrRatNRet() As Double
        Get
            Return (mvrRatNRet)
        End Get
        Set(ByVal Value As Double)
            mvrRatNRet = Value
        End Set
    End Property

    Public Property vrSenarNRet() As Double
        Get
            Return (mvrSenarNRet)
        End Get
        Set(ByVal Value As Double)
            mvrSenarNRet = Value
        End Set
    End Property

    ''' <summary>
    ''' Receipt that VerifExistenciaRecAnterior searches for and returns. Salva's update branch does
    ''' not change it; only the insert writes it.
    ''' </summary>
    Public Property nrReciboRetorno() As String
        Get
            Return (mnrReciboRetorno)
        End Get
        Set(ByVal Value As String)
            mnrReciboRetorno = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the same object that the caller assigned. Class_Terminate_VB6 only clears this
    ''' reference and never closes the connection.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            Return (mCnx)
        End Get
        Set(ByVal objMgr As ADODB.Connection)
            mCnx = New ADODB.Connection

            mCnx = objMgr
            ' Assigning a connection forces total mode, so a caller that wants key-filtered
            ' queries must assign TotalSet = False after BDConexao, never before.
            mTotalSet = True
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Return mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Overrides the mode chosen by BDConexao; the order of assignment decides which value wins.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal TotSet As Boolean)
            mTotalSet = TotSet
        End Set
    End Property

    ''' <summary>
    ''' Must be given a value other than -1 before MontaSet, SetTotalAdq, SetTotal, BuscaChave or
    ''' VerifExistenciaRecAnterior, otherwise they stop with error 1020.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal DbClasse As Short)
            mTipoBanco = DbClasse
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal OrdSet As Short)
            mOrdemSet = OrdSet
        End Set
    End Property

    ''' <summary>
    ''' Runs the list query for the current generation, company, competência and branch, keeps the
    ''' cursor in mDset, and loads its first row into the fields through sMoveDados. LeProximo then
    ''' continues from there. Retorno ends as 0 with a row loaded, 1 when nothing matched, or 2 on a
    ''' failed check, translation or runtime error.
    ''' </summary>
    Public Sub MontaSet()

        ' Any runtime error jumps to L0, which shows it and sets Retorno to 2.
        On Error GoTo L0

        Dim wSql As String = ""
        Dim Sql As CRSql80.CRSql

        ' These checks run before anything else, so a missing connection or database class leaves
        ' mDset and the fields untouched and sets Retorno to 2.
        If mCnx Is Nothing Then
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The previous cursor is dropped here, so an earlier MontaSet walk cannot be continued
        ' with LeProximo after this call.
        mDset = Nothing
        mDset = New ADODB.Recordset

        ' Values are spliced behind markers that CR_Traduz converts. As used throughout this
        ' class, @ precedes dates, $[...] wraps text, % precedes integer values and # precedes
        ' decimal values.
        wSql = "SELECT * FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        wSql = wSql & " WHERE "

        wSql = wSql & " DataGeracao = @" & mDataGeracao

        wSql = wSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"

        wSql = wSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"

        wSql = wSql & " AND Competencia = " & "%" & mCompetencia

        wSql = wSql & " AND NroFilial = " & "%" & mNroFilial


        ' gAbrirSomenteEvento is a one-shot global. When it is set and an idEvento is known, the
        ' query is limited to that event and the flag is cleared, so later MontaSet calls from any
        ' instance read without it. With an empty idEvento the flag stays set.
        If CR77LibWS_eSocial.gAbrirSomenteEvento = True And Not midEvento = "" Then
            wSql = wSql & " AND Idevento =$[" & midEvento & "]"
            CR77LibWS_eSocial.gAbrirSomenteEvento = False
        End If
        ' Outside total mode the query narrows to one invoice row by acquirer, producer, series
        ' and document number. In total mode it returns every row of the branch in a fixed order
        ' for walking with LeProximo.
        If mTotalSet = False Then
            wSql = wSql & " AND NroFilial = " & "%" & mNroFilial

            wSql = wSql & " AND InscricaoAdq =$[" & mInscricaoAdq & "]"

            wSql = wSql & " AND InscricaoProdutor =$[" & mInscricaoProdutor & "]"

            wSql = wSql & " AND serieNF =$[" & mserieNF & "]"

            wSql = wSql & " AND numDoctoNF =$[" & mnumDoctoNF & "]"

        Else
            ' The ordering keeps the rows of one acquirer and then one producer together, so
            ' consecutive LeProximo reads move through them as groups ordered by invoice.
            wSql = wSql & " Order By NroFilial,InscricaoEmp,InscricaoAdq, indApuracao,perApuracao,Inscricaoprodutor,serieNF,numDoctoNF ASC"

        End If


        ' Uses the shared translator object from CR77Lib. On a failed translation, its message and
        ' the generated text are shown together, and Retorno becomes 2 without running anything.
        Sql = CR77Lib.oSQL

        If Sql.CR_Traduz(wSql, False) Then
            ' Execute returns a new recordset that replaces the empty one created above;
            ' sMoveDados and LeProximo read from it.
            mDset = mCnx.Execute(Sql.CR_SQLGerado, Options:=0)
        Else
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1019, Sql.CR_MsgErro & vbNewLine & Sql.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If
        Sql = Nothing

        ' An empty result is not an error: Retorno 1 tells the caller there is nothing to read,
        ' and the fields keep the values they had before.
        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If

        ' Copies the first row into the fields; sMoveDados sets Retorno to 0 when every column was
        ' read.
        sMoveDados()
        Exit Sub

L0:
        Dim RetBox2 As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Sums vlrBruto and the three deduction values per producer inside each acquirer group and
    ''' writes those sums into the vlr...Prod columns of the matching rows. For example, a producer
    ''' with two invoices of 100 and 250 under the same acquirer and acquisition indicator gets
    ''' vlrBrutoProd = 350 on both rows. Retorno is 0 after every group is written, 1 if no group
    ''' exists, and 2 on error.
    ''' </summary>
    Public Sub SetTotalAdq()


        On Error GoTo L2

        Dim wSql As String = ""
        Dim Sql As CRSql80.CRSql

        If mCnx Is Nothing Then
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' mDset is reused for the grouped result, so any MontaSet cursor is lost; call MontaSet
        ' again afterwards to read rows.
        mDset = Nothing
        mDset = New ADODB.Recordset

        ' The group columns define one producer total. The aliases vBr, vCDPR, vGDPR and vSDPR are
        ' read back by name in the update loop, so they must match.
        wSql = "SELECT CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAdq, perApuracao, indAquisicao, InscricaoProdutor, "
        wSql = wSql & " sum(vlrBruto) as vBr, sum(vlrContribDescPR) as vCDPR, sum(vlrGilratDescPR) as vGDPR,"
        wSql = wSql & "sum(vlrSenarDescPR) as vSDPR"
        wSql = wSql & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        wSql = wSql & " WHERE "

        wSql = wSql & " DataGeracao = @" & mDataGeracao

        wSql = wSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"

        wSql = wSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"

        wSql = wSql & " AND Competencia = " & "%" & mCompetencia


        ' Outside total mode only the current branch, company inscription, acquirer and producer
        ' are totalled; in total mode every group of the competência is.
        If mTotalSet = False Then
            wSql = wSql & " AND NroFilial = " & "%" & mNroFilial
            wSql = wSql & " AND InscricaoEmp =$[" & mInscricaoEmp & "]"
            wSql = wSql & " AND InscricaoAdq =$[" & mInscricaoAdq & "]"
            wSql = wSql & " AND InscricaoProdutor =$[" & mInscricaoProdutor & "]"
        End If

        wSql = wSql & " GROUP BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAdq, perApuracao, indAquisicao, InscricaoProdutor"
        wSql = wSql & " ORDER BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAdq, perApuracao, indAquisicao, InscricaoProdutor"

        Sql = CR77Lib.oSQL

        If Sql.CR_Traduz(wSql, False) Then
            mDset = mCnx.Execute(Sql.CR_SQLGerado, Options:=0)
        Else
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1019, Sql.CR_MsgErro & vbNewLine & Sql.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If
        Sql = Nothing

        ' No group means there is no row to update, so the method ends with Retorno 1.
        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If

        ' Issues one UPDATE per group and runs each one immediately. A translation failure stops
        ' the loop with Retorno 2, and the groups already written keep their new totals, because
        ' no transaction is opened here.
        Do While Not mDset.EOF
            wSql = "UPDATE ESO_S1250_MENSAL_AQS_PRODUCAO SET "
            ' The sums come straight from the grouped recordset and are spliced after the #
            ' decimal marker without rounding here.
            wSql = wSql & " vlrBrutoProd = #" & mDset.Fields("vBr").Value & ","
            wSql = wSql & " VlrContribDescPRProd = #" & mDset.Fields("vCDPR").Value & ","
            wSql = wSql & " vlrGilratDescPRProd = #" & mDset.Fields("vGDPR").Value & ","
            wSql = wSql & " vlrSenarDescPRProd = #" & mDset.Fields("vSDPR").Value
            wSql = wSql & " WHERE "
            ' Rows are matched by the instance's generation and company plus the group's own
            ' competência, branch, inscriptions and acquisition indicator. In total mode this
            ' gives each branch its own totals.
            wSql = wSql & " DataGeracao = @" & mDataGeracao
            wSql = wSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            wSql = wSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"

            wSql = wSql & " AND Competencia = " & "%" & mDset.Fields("Competencia").Value
            wSql = wSql & " AND NroFilial = " & "%" & mDset.Fields("NroFilial").Value
            wSql = wSql & " AND InscricaoEmp =$[" & mDset.Fields("InscricaoEmp").Value & "]"
            wSql = wSql & " AND indAquisicao = " & "%" & mDset.Fields("indAquisicao").Value

            wSql = wSql & " AND InscricaoAdq =$[" & mDset.Fields("InscricaoAdq").Value & "]"
            wSql = wSql & " AND InscricaoProdutor =$[" & mDset.Fields("InscricaoProdutor").Value & "]"

            Sql = CR77Lib.oSQL

            If Sql.CR_Traduz(wSql, False) Then
                mCnx.Execute(Sql.CR_SQLGerado, Options:=ADODB.ExecuteOptionEnum.adOptionUnspecified)
            Else
                Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1019, Sql.CR_MsgErro & vbNewLine & Sql.CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
            Sql = Nothing

            mDset.MoveNext()
        Loop

        ' Reached only after every group was written.
        mRetorno = 0
        Exit Sub

L2:
        Dim RetBox2 As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub


    ''' <summary>
    ''' Deletes every row of the generation, company and competência, across all branches and
    ''' whatever their Exportado value, unlike Exclui. It has no connection check: a missing
    ''' connection raises an error that L0 reports with Retorno 2.
    ''' </summary>
    Public Sub ExcluiGeral()

        On Error GoTo L0

        Dim wSql As String = ""
        Dim Sql As CRSql80.CRSql

        wSql = "DELETE FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        wSql = wSql & " WHERE "

        ' Only four key values are used, so NroFilial, idEvento and the invoice fields have no
        ' effect on what is removed.
        wSql = wSql & " DataGeracao = @" & mDataGeracao

        wSql = wSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"

        wSql = wSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"

        wSql = wSql & " AND Competencia = " & "%" & mCompetencia

        Sql = CR77Lib.oSQL

        If Sql.CR_Traduz(wSql, False) Then
            mCnx.Execute(Sql.CR_SQLGerado, Options:=ADODB.ExecuteOptionEnum.adOptionUnspecified)
        Else
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1019, Sql.CR_MsgErro & vbNewLine & Sql.CR_SQLGerado, 16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If
        Sql = Nothing

        mRetorno = 0
        Exit Sub

L0:
        Dim RetBox2 As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Runs two passes over the generation, company and competência. The first sums vlrBruto per
    ''' acquirer and acquisition indicator into vlrTotalAquisicaoAdq; producers with 100 and 250
    ''' under one acquirer give 350 on both rows. The second groups again without the indicator and
    ''' writes an event id, fetched once per group, into IdEvento of that acquirer's rows.
    ''' </summary>
    Public Sub SetTotal()


        On Error GoTo L4

        Dim wSql As String = ""
        Dim Sql As CRSql80.CRSql
        ' Holds the event id fetched for the current group in the second pass.
        Dim xId_Evento As String = ""

        If mCnx Is Nothing Then
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' mDset is replaced by the grouped results of both passes, so a MontaSet cursor cannot be
        ' continued afterwards.
        mDset = Nothing
        mDset = New ADODB.Recordset

        ' This grouping leaves out the producer, so each sum covers all producers of one acquirer,
        ' indicator and period.
        wSql = "SELECT CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAdq, perApuracao, indAquisicao, "
        wSql = wSql & " sum(vlrBruto) as vBr"
        wSql = wSql & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        wSql = wSql & " WHERE "

        wSql = wSql & " DataGeracao = @" & mDataGeracao

        wSql = wSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"

        wSql = wSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"

        wSql = wSql & " AND Competencia = " & "%" & mCompetencia


        ' In total mode the branch and inscription filters are skipped, so every branch of the
        ' competência is processed.
        If mTotalSet = False Then
            wSql = wSql & " AND NroFilial = " & "%" & mNroFilial
            wSql = wSql & " AND InscricaoEmp =$[" & mInscricaoEmp & "]"
            wSql = wSql & " AND InscricaoAdq =$[" & mInscricaoAdq & "]"
        End If

        wSql = wSql & " GROUP BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAdq,  perApuracao, indAquisicao"
        wSql = wSql & " ORDER BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAdq,  perApuracao, indAquisicao"

        Sql = CR77Lib.oSQL

        If Sql.CR_Traduz(wSql, False) Then
            mDset = mCnx.Execute(Sql.CR_SQLGerado, Options:=0)
        Else
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1019, Sql.CR_MsgErro & vbNewLine & Sql.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If
        Sql = Nothing

        ' With no group, the method stops with Retorno 1 before the second pass, so no event ids
        ' are written.
        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If

        Do While Not mDset.EOF
            wSql = "UPDATE ESO_S1250_MENSAL_AQS_PRODUCAO SET "
            ' The acquirer total is written to every matching row, whatever producer or invoice
            ' the row belongs to.
            wSql = wSql & "vlrTotalAquisicaoAdq = #" & mDset.Fields("vBr").Value
            wSql = wSql & " WHERE "
            wSql = wSql & " DataGeracao = @" & mDataGeracao
            wSql = wSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            wSql = wSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"

            wSql = wSql & " AND Competencia = " & "%" & mDset.Fields("Competencia").Value
            wSql = wSql & " AND NroFilial = " & "%" & mDset.Fields("NroFilial").Value
            wSql = wSql & " AND InscricaoEmp =$[" & mDset.Fields("InscricaoEmp").Value & "]"
            wSql = wSql & " AND InscricaoAdq =$[" & mDset.Fields("InscricaoAdq").Value & "]"
            ' Matching by indAquisicao keeps separate totals for each acquisition indicator of the
            ' same acquirer.
            wSql = wSql & " AND indAquisicao = " & "%" & mDset.Fields("indAquisicao").Value

            Sql = CR77Lib.oSQL

            If Sql.CR_Traduz(wSql, False) Then
                mCnx.Execute(Sql.CR_SQLGerado, Options:=ADODB.ExecuteOptionEnum.adOptionUnspecified)
            Else
                Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1019, Sql.CR_MsgErro & vbNewLine & Sql.CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
            Sql = Nothing

            mDset.MoveNext()
        Loop

        ' This second grouping also drops indAquisicao, so all indicators of one acquirer fall
        ' into the same group and receive one id.
        wSql = "SELECT CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAdq, perApuracao, "
        wSql = wSql & " sum(vlrBruto) as vBr"
        wSql = wSql & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        wSql = wSql & " WHERE "

        wSql = wSql & " DataGeracao = @" & mDataGeracao

        wSql = wSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"

        wSql = wSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"

        wSql = wSql & " AND Competencia = " & "%" & mCompetencia


        If mTotalSet = False Then
            wSql = wSql & " AND NroFilial = " & "%" & mNroFilial
            wSql = wSql & " AND InscricaoEmp =$[" & mInscricaoEmp & "]"
            wSql = wSql & " AND InscricaoAdq =$[" & mInscricaoAdq & "]"
        End If

        wSql = wSql & " GROUP BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAdq,  perApuracao"
        wSql = wSql & " ORDER BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAdq,  perApuracao"

        Sql = CR77Lib.oSQL

        If Sql.CR_Traduz(wSql, False) Then
            mDset = mCnx.Execute(Sql.CR_SQLGerado, Options:=0)
        Else
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1019, Sql.CR_MsgErro & vbNewLine & Sql.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If
        Sql = Nothing

        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If


        Do While Not mDset.EOF
            ' The id is requested from the instance's mtpInscricao and mnrInscricao, not from the
            ' row, so those properties must hold the employer inscription before SetTotal runs.
            ' The request is made once for each group row.
            xId_Evento = CR77Lib.oModObj.CR_f77GetIdEvento(CShort(Val(mtpInscricao)), mnrInscricao, "S-1250")
            wSql = "UPDATE ESO_S1250_MENSAL_AQS_PRODUCAO SET "
            wSql = wSql & " IdEvento =$[" & xId_Evento & "] "
            wSql = wSql & " WHERE "
            wSql = wSql & " DataGeracao = @" & mDataGeracao
            wSql = wSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            wSql = wSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"

            wSql = wSql & " AND Competencia = " & "%" & mDset.Fields("Competencia").Value
            wSql = wSql & " AND NroFilial = " & "%" & mDset.Fields("NroFilial").Value
            ' The update matches every producer and acquisition indicator of the acquirer, so all
            ' of those rows receive the same IdEvento.
            wSql = wSql & " AND InscricaoEmp =$[" & mDset.Fields("InscricaoEmp").Value & "]"
            wSql = wSql & " AND InscricaoAdq =$[" & mDset.Fields("InscricaoAdq").Value & "]"


            Sql = CR77Lib.oSQL

            If Sql.CR_Traduz(wSql, False) Then
                mCnx.Execute(Sql.CR_SQLGerado, Options:=ADODB.ExecuteOptionEnum.adOptionUnspecified)
            Else
                Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1019, Sql.CR_MsgErro & vbNewLine & Sql.CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
            Sql = Nothing

            mDset.MoveNext()
        Loop

        Exit Sub

L4:
        Dim RetBox2 As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Checks whether rows exist for the current key and records the answer in mChaveExiste and
    ''' mBuscaChave for Salva. The key is generation, company, competência and branch, plus
    ''' acquirer, producer, series and document number outside total mode. It returns False on a
    ''' missing check value or any failure, and mBuscaChave then stays False, which blocks Salva.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo L2

        Dim wSql As String = ""
        Dim Sql As CRSql80.CRSql

        ' Both flags and the result are reset first, so a failed search cannot leave an earlier
        ' True behind.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        wSql = "SELECT * FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        wSql = wSql & " WHERE "

        wSql = wSql & " DataGeracao = @" & mDataGeracao

        wSql = wSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"

        wSql = wSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"

        wSql = wSql & " AND Competencia = " & "%" & mCompetencia

        wSql = wSql & " AND NroFilial = " & "%" & mNroFilial

        If mTotalSet = False Then
            wSql = wSql & " AND InscricaoAdq =$[" & mInscricaoAdq & "]"

            wSql = wSql & " AND InscricaoProdutor =$[" & mInscricaoProdutor & "]"

            wSql = wSql & " AND serieNF =$[" & mserieNF & "]"

            wSql = wSql & " AND numDoctoNF =$[" & mnumDoctoNF & "]"
        End If

        ' A local recordset is used, so the cursor that MontaSet left in mDset stays available to
        ' LeProximo.
        Dim rSet As ADODB.Recordset

        Sql = CR77Lib.oSQL

        If Sql.CR_Traduz(wSql, False) Then
            rSet = mCnx.Execute(Sql.CR_SQLGerado, Options:=0)
        Else
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1019, Sql.CR_MsgErro & vbNewLine & Sql.CR_SQLGerado, 16, "Método: BuscaChave", 0)
            ' Jumps to L1 for cleanup. mBuscaChave stays False, so Salva will refuse to run.
            GoTo L1
        End If
        Sql = Nothing

        If rSet.EOF = True Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Set only on the path where the query ran, whatever the result was.
        mBuscaChave = True

' The local recordset is closed on the success path, after a translation failure, and after the
' error handler resumes here.
L1:     FechaRecordset(rSet)
        rSet = Nothing

        Exit Function

L2:
        Dim RetBox2 As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        ' Resume L1 clears the error state and still runs the cleanup before leaving.
        Resume L1
    End Function

    ''' <summary>
    ''' Inserts or updates according to pModo and the result of the preceding BuscaChave. pModo 1
    ''' inserts and needs the key to be absent (error 15 if it exists); any other value updates and
    ''' needs the key to exist (error 45 if it is absent). Retorno is 0 after the statement ran and
    ''' 2 otherwise.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo L3

        Dim wSql As String = ""
        Dim Sql As CRSql80.CRSql
        Dim wModo As Short

        ' Without a completed BuscaChave, mChaveExiste holds no current answer, so Salva stops
        ' with error 1024 and Retorno 2.
        If mBuscaChave = False Then
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mChaveExiste = False Then
            If pModo = 1 Then
                wModo = 1
            Else
                Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                wModo = 0
            End If
        End If

' Retry target for the error handler: the statement is rebuilt from the current field values every
' time control reaches this label.
L1:
        If wModo = 1 Then
            ' The column list and the VALUES list must stay in the same order, with one value and
            ' type marker per column.
            wSql = "INSERT INTO ESO_S1250_MENSAL_AQS_PRODUCAO("
            wSql = wSql & "DataGeracao,"
            wSql = wSql & "HoraGeracao,"
            wSql = wSql & "CodEmpresa,"
            wSql = wSql & "Competencia,"
            wSql = wSql & "NroFilial,"
            wSql = wSql & "IndExportacao,"
            wSql = wSql & "Exportado,"
            wSql = wSql & "Evento,"
            wSql = wSql & "idEvento,"
            wSql = wSql & "indRetificacao,"
            wSql = wSql & "nrRecibo,"
            wSql = wSql & "indApuracao,"
            wSql = wSql & "perApuracao,"
            wSql = wSql & "tpAmb,"
            wSql = wSql & "procEmi,"
            wSql = wSql & "verProc,"
            wSql = wSql & "tpInscricao,"
            wSql = wSql & "nrInscricao,"
            wSql = wSql & "InscricaoEmp,"
            wSql = wSql & "tpInscricaoAdq,"
            wSql = wSql & "nrInscricaoAdq,"
            wSql = wSql & "InscricaoAdq,"
            wSql = wSql & "tpInscProdutor,"
            wSql = wSql & "nrInscProdutor,"
            wSql = wSql & "InscricaoProdutor,"
            wSql = wSql & "nomeProdutor,"
            wSql = wSql & "indAquisicao,"
            wSql = wSql & "vlrTotalAquisicaoAdq,"
            wSql = wSql & "vlrBrutoProd,"
            wSql = wSql & "vlrContribDescPRProd,"
            wSql = wSql & "vlrGilratDescPRProd,"
            wSql = wSql & "vlrSenarDescPRProd,"
            wSql = wSql & "serieNF,"
            wSql = wSql & "numDoctoNF,"
            wSql = wSql & "dtEmissaoNF,"
            wSql = wSql & "vlrBruto,"
            wSql = wSql & "vlrContribDescPR,"
            wSql = wSql & "vlrGilratDescPR,"
            wSql = wSql & "vlrSenarDescPR,"
            wSql = wSql & "nrProcJud,"
            wSql = wSql & "codSuspProcJud,"
            wSql = wSql & "vrCPnRet,"
            wSql = wSql & "vrRatNRet,"
            wSql = wSql & "vrSenarNRet,"
            wSql = wSql & "nrReciboRetorno)"
            wSql = wSql & " VALUES ("
            ' An empty or unset generation date becomes NULL instead of a marked date.
            If Trim(mDataGeracao) = "" Then
                wSql = wSql & "NULL,"
            Else
                wSql = wSql & "@" & mDataGeracao & ","
            End If

            wSql = wSql & "$[" & mHoraGeracao & "],"

            wSql = wSql & "$[" & mCodEmpresa & "],"

            wSql = wSql & "%" & mCompetencia & ","

            wSql = wSql & "%" & mNroFilial & ","

            wSql = wSql & "$[" & mIndExportacao & "],"

            wSql = wSql & "$[" & mExportado & "],"

            wSql = wSql & "$[" & mEvento & "],"

            wSql = wSql & "$[" & midEvento & "],"

            wSql = wSql & "%" & mindRetificacao & ","

            wSql = wSql & "$[" & mnrRecibo & "],"

            wSql = wSql & "%" & mindApuracao & ","

            wSql = wSql & "$[" & mperApuracao & "],"

            wSql = wSql & "%" & mtpAmb & ","

            wSql = wSql & "%" & mprocEmi & ","

            wSql = wSql & "$[" & mverProc & "],"

            wSql = wSql & "%" & mtpInscricao & ","

            wSql = wSql & "$[" & mnrInscricao & "],"

            wSql = wSql & "$[" & mInscricaoEmp & "],"

            wSql = wSql & "%" & mtpInscricaoAdq & ","

            wSql = wSql & "$[" & mnrInscricaoAdq & "],"

            wSql = wSql & "$[" & mInscricaoAdq & "],"

            wSql = wSql & "%" & mtpInscProdutor & ","

            wSql = wSql & "$[" & mnrInscProdutor & "],"

            wSql = wSql & "$[" & mInscricaoProdutor & "],"

            wSql = wSql & "$[" & mnomeProdutor & "],"

            wSql = wSql & "%" & mindAquisicao & ","

            wSql = wSql & "#" & mvlrTotalAquisicaoAdq & ","

            wSql = wSql & "#" & mvlrBrutoProd & ","

            wSql = wSql & "#" & mvlrContribDescPRProd & ","

            wSql = wSql & "#" & mvlrGilratDescPRProd & ","

            wSql = wSql & "#" & mvlrSenarDescPRProd & ","

            wSql = wSql & "$[" & mserieNF & "],"

            wSql = wSql & "$[" & mnumDoctoNF & "],"

            ' Same rule for the invoice date: the empty string that sMoveDados stores for a null
            ' column is written back as NULL.
            If Trim(mdtEmissaoNF) = "" Then
                wSql = wSql & "NULL,"
            Else
                wSql = wSql & "@" & mdtEmissaoNF & ","
            End If

            wSql = wSql & "#" & mvlrBruto & ","

            wSql = wSql & "#" & mvlrContribDescPR & ","

            wSql = wSql & "#" & mvlrGilratDescPR & ","

            wSql = wSql & "#" & mvlrSenarDescPR & ","

            wSql = wSql & "$[" & mnrProcJud & "],"

            wSql = wSql & "$[" & mcodSuspProcJud & "],"

            wSql = wSql & "#" & mvrCPnRet & ","

            wSql = wSql & "#" & mvrRatNRet & ","

            wSql = wSql & "#" & mvrSenarNRet & ","

            wSql = wSql & "$[" & mnrReciboRetorno & "])"
        Else
            ' The update changes only the export status, the rectification indicator and the
            ' receipt. Amounts, totals and inscriptions stay as inserted or as SetTotalAdq and
            ' SetTotal wrote them.
            wSql = "UPDATE ESO_S1250_MENSAL_AQS_PRODUCAO SET "

            wSql = wSql & "IndExportacao =$[" & mIndExportacao & "],"

            wSql = wSql & "Exportado =$[" & mExportado & "],"

            wSql = wSql & "indRetificacao = %" & mindRetificacao & ","

            wSql = wSql & "nrRecibo =$[" & mnrRecibo & "]"

            wSql = wSql & " WHERE "
            ' Rows are matched by generation, company, competência, branch and idEvento, not by
            ' the invoice key. Every row that shares the event id in that branch is updated at
            ' once; three invoices of one acquirer with the same idEvento all receive the new
            ' nrRecibo.
            wSql = wSql & " DataGeracao = @" & mDataGeracao
            wSql = wSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            wSql = wSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"

            wSql = wSql & " AND Competencia = " & "%" & mCompetencia

            wSql = wSql & " AND NroFilial = " & "%" & mNroFilial

            wSql = wSql & " AND idEvento =$[" & midEvento & "]"

        End If

        Sql = CR77Lib.oSQL

        If Sql.CR_Traduz(wSql, False) Then
            mCnx.Execute(Sql.CR_SQLGerado, Options:=ADODB.ExecuteOptionEnum.adOptionUnspecified)
        Else
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1019, Sql.CR_MsgErro & vbNewLine & Sql.CR_SQLGerado, 16, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If
        Sql = Nothing

        ' Reached only after the statement ran without error.
        mRetorno = 0

' Common exit for success and for the error handler after any reply other than a retry.
L2:     Exit Sub

L3:
        Dim wResp As Short

        wResp = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)

        ' 4 is the only reply that retries. wModo keeps its value, so the retry repeats the same
        ' insert or update with the fields as they are now.
        If wResp = 4 Then
            Resume L1
        End If

        mRetorno = 2
        Resume L2

    End Sub

    ''' <summary>
    ''' Copies the current mDset row into the fields, turning null columns into empty strings or
    ''' zero, and sets Retorno to 0. It expects every table column, which MontaSet's SELECT *
    ''' provides. The grouped results of SetTotalAdq and SetTotal have only a few columns, so
    ''' reading them here raises an error that leads to Retorno 2.
    ''' </summary>
    Private Sub sMoveDados()


        On Error GoTo L0

        ' A missing cursor or EOF means there is no row: Retorno 1, and the fields keep their
        ' values.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If

        ' A null date becomes an empty string, which Salva's insert writes back as NULL.
        If IsNull6(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If

        If IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If

        If IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        If IsNull6(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            mCompetencia = mDset.Fields("Competencia").Value
        End If

        If IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            ' The value is assigned with implicit conversion to Short; a value outside the Short
            ' range raises an overflow that the L0 handler catches.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If IsNull6(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If

        If IsNull6(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").Value
        End If

        If IsNull6(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If

        If IsNull6(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
        End If

        If IsNull6(mDset.Fields("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If

        If IsNull6(mDset.Fields("nrRecibo").Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = mDset.Fields("nrRecibo").Value
        End If

        If IsNull6(mDset.Fields("indApuracao").Value) Then
            mindApuracao = 0
        Else
            mindApuracao = mDset.Fields("indApuracao").Value
        End If

        If IsNull6(mDset.Fields("perApuracao").Value) Then
            mperApuracao = ""
        Else
            mperApuracao = mDset.Fields("perApuracao").Value
        End If

        If IsNull6(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If

        If IsNull6(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If

        If IsNull6(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If

        If IsNull6(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If

        If IsNull6(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If

        If IsNull6(mDset.Fields("InscricaoEmp").Value) Then
            mInscricaoEmp = ""
        Else
            mInscricaoEmp = mDset.Fields("InscricaoEmp").Value
        End If

        If IsNull6(mDset.Fields("tpInscricaoAdq").Value) Then
            mtpInscricaoAdq = 0
        Else
            mtpInscricaoAdq = mDset.Fields("tpInscricaoAdq").Value
        End If

        If IsNull6(mDset.Fields("nrInscricaoAdq").Value) Then
            mnrInscricaoAdq = ""
        Else
            mnrInscricaoAdq = mDset.Fields("nrInscricaoAdq").Value
        End If

        If IsNull6(mDset.Fields("InscricaoAdq").Value) Then
            mInscricaoAdq = ""
        Else
            mInscricaoAdq = mDset.Fields("InscricaoAdq").Value
        End If

        If IsNull6(mDset.Fields("tpInscProdutor").Value) Then
            mtpInscProdutor = 0
        Else
            mtpInscProdutor = mDset.Fields("tpInscProdutor").Value
        End If

        If IsNull6(mDset.Fields("nrInscProdutor").Value) Then
            mnrInscProdutor = ""
        Else
            mnrInscProdutor = mDset.Fields("nrInscProdutor").Value
        End If

        If IsNull6(mDset.Fields("InscricaoProdutor").Value) Then
            mInscricaoProdutor = ""
        Else
            mInscricaoProdutor = mDset.Fields("InscricaoProdutor").Value
        End If

        If IsNull6(mDset.Fields("nomeProdutor").Value) Then
            mnomeProdutor = ""
        Else
            mnomeProdutor = mDset.Fields("nomeProdutor").Value
        End If

        If IsNull6(mDset.Fields("indAquisicao").Value) Then
            mindAquisicao = 0
        Else
            mindAquisicao = mDset.Fields("indAquisicao").Value
        End If

        If IsNull6(mDset.Fields("vlrTotalAquisicaoAdq").Value) Then
            mvlrTotalAquisicaoAdq = 0
        Else
            ' Money columns pass through CR_fFormataValor before being stored as Double; null
            ' money columns become 0 without that call.
            mvlrTotalAquisicaoAdq = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrTotalAquisicaoAdq").Value)
        End If

        If IsNull6(mDset.Fields("vlrBrutoProd").Value) Then
            mvlrBrutoProd = 0
        Else
            mvlrBrutoProd = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrBrutoProd").Value)
        End If

        If IsNull6(mDset.Fields("vlrContribDescPRProd").Value) Then
            mvlrContribDescPRProd = 0
        Else
            mvlrContribDescPRProd = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrContribDescPRProd").Value)
        End If

        If IsNull6(mDset.Fields("vlrGilratDescPRProd").Value) Then
            mvlrGilratDescPRProd = 0
        Else
            mvlrGilratDescPRProd = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrGilratDescPRProd").Value)
        End If

        If IsNull6(mDset.Fields("vlrSenarDescPRProd").Value) Then
            mvlrSenarDescPRProd = 0
        Else
            mvlrSenarDescPRProd = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrSenarDescPRProd").Value)
        End If

        If IsNull6(mDset.Fields("serieNF").Value) Then
            mserieNF = ""
        Else
            mserieNF = mDset.Fields("serieNF").Value
        End If

        If IsNull6(mDset.Fields("numDoctoNF").Value) Then
            mnumDoctoNF = ""
        Else
            mnumDoctoNF = mDset.Fields("numDoctoNF").Value
        End If

        If IsNull6(mDset.Fields("dtEmissaoNF").Value) Then
            mdtEmissaoNF = ""
        Else
            mdtEmissaoNF = mDset.Fields("dtEmissaoNF").Value
        End If

        If IsNull6(mDset.Fields("vlrBruto").Value) Then
            mvlrBruto = 0
        Else
            mvlrBruto = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrBruto").Value)
        End If

        If IsNull6(mDset.Fields("vlrContribDescPR").Value) Then
            mvlrContribDescPR = 0
        Else
            mvlrContribDescPR = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrContribDescPR").Value)
        End If

        If IsNull6(mDset.Fields("vlrGilratDescPR").Value) Then
            mvlrGilratDescPR = 0
        Else
            mvlrGilratDescPR = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrGilratDescPR").Value)
        End If

        If IsNull6(mDset.Fields("vlrSenarDescPR").Value) Then
            mvlrSenarDescPR = 0
        Else
            mvlrSenarDescPR = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrSenarDescPR").Value)
        End If

        If IsNull6(mDset.Fields("nrProcJud").Value) Then
            mnrProcJud = ""
        Else
            mnrProcJud = mDset.Fields("nrProcJud").Value
        End If

        If IsNull6(mDset.Fields("codSuspProcJud").Value) Then
            mcodSuspProcJud = ""
        Else
            mcodSuspProcJud = mDset.Fields("codSuspProcJud").Value
        End If


        If IsNull6(mDset.Fields("vrCPNRet").Value) Then
            mvrCPnRet = 0
        Else
            mvrCPnRet = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vrCPNRet").Value)
        End If

        If IsNull6(mDset.Fields("vrRatNRet").Value) Then
            mvrRatNRet = 0
        Else
            mvrRatNRet = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vrRatNRet").Value)
        End If

        If IsNull6(mDset.Fields("vrSenarNRet").Value) Then
            mvrSenarNRet = 0
        Else
            mvrSenarNRet = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vrSenarNRet").Value)
        End If

        If IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If
        ' Retorno 0 only when every column was copied. An error partway through leaves the earlier
        ' fields from the new row and the later ones from the previous row.
        mRetorno = 0

        Exit Sub

L0:
        Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Deletes the branch's rows of the generation, company and competência that are not marked as
    ''' exported. With idEvento set, only that event's rows are removed; with an empty idEvento, the
    ''' whole branch selection goes. Like ExcluiGeral, it relies on the L0 handler when no
    ''' connection is set.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo L0

        Dim wSql As String = ""
        Dim Sql As CRSql80.CRSql

        wSql = "DELETE FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        wSql = wSql & " WHERE "

        wSql = wSql & " DataGeracao = @" & mDataGeracao

        wSql = wSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"

        wSql = wSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"

        ' Rows marked S or E are never deleted here. A null Exportado is tested explicitly,
        ' because in SQL a comparison with <> does not match null.
        wSql = wSql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        wSql = wSql & " AND Competencia = " & "%" & mCompetencia

        wSql = wSql & " AND NroFilial = " & "%" & mNroFilial

        If Not midEvento = "" Then
            wSql = wSql & " AND Idevento =$[" & midEvento & "]"
        End If


        Sql = CR77Lib.oSQL

        If Sql.CR_Traduz(wSql, False) Then
            mCnx.Execute(Sql.CR_SQLGerado, Options:=ADODB.ExecuteOptionEnum.adOptionUnspecified)
        Else
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1019, Sql.CR_MsgErro & vbNewLine & Sql.CR_SQLGerado, 16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If
        Sql = Nothing

        mRetorno = 0
        Exit Sub

L0:
        Dim RetBox2 As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Advances the cursor opened by MontaSet and loads the next row. Retorno 1 signals the end of
    ''' the set or a missing cursor, and 0 or 2 comes from sMoveDados.
    ''' </summary>
    Public Sub LeProximo()

        ' Errors are suppressed, so a failing MoveNext does not stop the method; the checks that
        ' follow still decide Retorno.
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
    ''' Closes the cursor through FechaRecordset and drops both references. The connection is not
    ''' closed, since the caller supplied it through BDConexao.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        ' Errors during cleanup are ignored, so Dispose does not throw from here.
        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

    ''' <summary>
    ''' Finds the most recent row with a return receipt for the company and competência across all
    ''' generations, limited to the current environment value gTipoAmbAtualeSocial. It returns True
    ''' and passes the receipt back through pnrReciboRetorno only when that newest row has Exportado
    ''' "S". When the newest is "E", it returns False even if older "S" rows exist.
    ''' </summary>
    Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean

        On Error GoTo L2

        Dim wSql As String = ""
        Dim Sql As CRSql80.CRSql
        ' A local recordset is used, so the MontaSet cursor in mDset is left untouched.
        Dim mDsetRet As ADODB.Recordset

        ' These early exits return False before pnrReciboRetorno is cleared, so the caller's
        ' argument keeps whatever value it had.
        If mCnx Is Nothing Then
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If

        ' From here on, every path leaves the argument empty unless a receipt is found.
        pnrReciboRetorno = ""
        VerifExistenciaRecAnterior = False

        wSql = "SELECT * FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        wSql = wSql & " WHERE "

        wSql = wSql & " CodEmpresa =$[" & mCodEmpresa & "]"

        wSql = wSql & " AND Competencia = " & "%" & mCompetencia

        ' Only rows marked S or E are candidates; the check on the first row below decides between
        ' them.
        wSql = wSql & " AND (Exportado = $[S] OR Exportado = $[E])"

        ' The tpAmb filter keeps a receipt recorded in one environment from being returned while
        ' working in another.
        wSql = wSql & " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        wSql = wSql & " AND nrReciboRetorno Is not Null"
        ' The extra inequality is added for every database class except 1.
        If Not mTipoBanco = 1 Then
            wSql = wSql & " AND nrReciboRetorno <> $[@@]"
        End If
        ' Sorted newest generation first, and only this first row is examined.
        wSql = wSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        Sql = CR77Lib.oSQL

        If Sql.CR_Traduz(wSql, False) Then
            mDsetRet = mCnx.Execute(Sql.CR_SQLGerado, Options:=0)
        Else
            Dim RetBox As Short = CR77Lib.oErr.CR_ExibeErros(1019, Sql.CR_MsgErro & vbNewLine & Sql.CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
            GoTo L1
        End If
        Sql = Nothing

        If mDsetRet.EOF = False Then
            If mDsetRet.Fields("Exportado").Value = "S" Then
                ' Concatenating with "" turns a null into an empty string; the query already
                ' excludes null receipts.
                pnrReciboRetorno = "" & mDsetRet.Fields("nrReciboRetorno").Value
                VerifExistenciaRecAnterior = True
            End If
        End If

' The recordset reference is dropped on every exit, including after the error handler.
L1:     mDsetRet = Nothing

        Exit Function

L2:
        Dim RetBox2 As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
        VerifExistenciaRecAnterior = False
        Resume L1
    End Function

    Public Sub New()

        MyBase.New()
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Runs the cleanup in Class_Terminate_VB6 and suppresses finalization for this object.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose

        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub
    ''' <summary>
    ''' Cleans up whatever the value of disposing is, since the only resources held are the
    ''' recordset and connection references.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()

    End Sub
End Class
