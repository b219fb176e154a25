Imports System.Reflection
Imports QuabeRix.HChefias


Namespace HMovimentacoes
Partial Public Class HCadGraficoMovimentacoes
    Dim mvarChaveExiste As Boolean = False
    Dim mvarBuscaChave As Boolean = False
    ''' <summary>
    ''' Connection used by this instance's own queries; set by the constructor or by BD.
    ''' MontaEstrutGraficoMovimentacoes and its helpers also create other instances on the
    ''' login-wide connection, so this value does not decide where every row is written.
    ''' </summary>
    Dim oCon As ADODB.Connection = Nothing
    Dim mvarDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' Status read through Retorno: each failure path in the class sets it to 2, and the methods
    ''' here do not set it back on success, so a reused instance still reports an earlier failure.
    ''' </summary>
    Dim mvarRetorno As Short
    ''' <summary>
    ''' Set True whenever BD assigns a connection, and otherwise only through TotalSet.
    ''' </summary>
    Dim mvarTotalSet As Boolean
    ''' <summary>
    ''' -1 means no database type was supplied. The data methods refuse to run while it holds that
    ''' value (error 1020, Retorno 2), because the type decides how substrings and date literals are
    ''' written in the SQL.
    ''' </summary>
    Dim mvarTipoBanco As Short = -1
    Dim mvarOrdemSet As Short
    '
    Dim lsDtCompet As String
    ''' <summary>
    ''' Competence month being processed, as the number yyyyMM (for example 202303). It is compared
    ''' against yyyyMM values built from contract, rescission and movement dates; lsDtCompet holds
    ''' the same value as text for Left/Right slicing.
    ''' </summary>
    Dim llCompetencia As Long
    ''' <summary>
    ''' Phase of the build: 1 while filling the work table, 2 while classifying people. fGravaOccor
    ''' reads it to decide whether the current person comes from oDRmte or from oDRcgo.
    ''' </summary>
    Dim vrFaseProc As Integer
    ''' <summary>
    ''' Holds the SQL text of fGeraRegC's successive queries; each query reassigns it before
    ''' executing.
    ''' </summary>
    Dim Sql As String
    ''' <summary>
    ''' FROM/WHERE tail of phase 2, built once per month and appended both to the Count query and to
    ''' the ordered row query, so the two cover the same rows.
    ''' </summary>
    Dim Sqln As String
    ''' <summary>
    ''' Text 01/MM/yyyy of the first day of the current competence month; lower bound for the
    ''' "inside the month" tests in fGeraRegC.
    ''' </summary>
    Dim dtInicio As Object
    ''' <summary>
    ''' Text dd/MM/yyyy of the month's end day. It is the upper bound for movement and lotação
    ''' lookups, and the date after which fVerifTransf looks for entries.
    ''' </summary>
    Dim dtFim As Object
    ''' <summary>
    ''' Message text that fGravaOccor stores in the next occurrence row; it is set immediately
    ''' before each call.
    ''' </summary>
    Dim vrOcorrencia As String
    ''' <summary>
    ''' Result of MontaEstrutGraficoMovimentacoes: reset to 0 at the start of each build and
    ''' switched to 1 by fGravaOccor once any occurrence is stored.
    ''' </summary>
    Dim lgOcorr As Integer = 0
    ''' <summary>
    ''' Sequence number of occurrence rows within a build. It is reset at the start of
    ''' MontaEstrutGraficoMovimentacoes and incremented before each save, so the first row gets 1.
    ''' </summary>
    Dim contOcr As Integer
    ''' <summary>
    ''' Per-group counters, filled by fGeraRegC and read and zeroed by GravaQuebra; they are also
    ''' zeroed at the start of each month's phase 2. vrTot1Dia counts people already present before
    ''' the month with no admission inside it.
    ''' </summary>
    Dim vrTot1Dia As Long
    Dim vrTot1Empr As Long
    Dim vrTotReemp As Long
    Dim vrTotTraEn As Long
    Dim vrTotReInt As Long
    Dim vrTotPrzDet As Long
    Dim vrTotSemJu As Long
    Dim vrTotJusCa As Long
    Dim vrTotEspon As Long
    Dim vrTotApose As Long
    Dim vrTotMorte As Long
    Dim vrTotTraSa As Long
    Dim vrTotTerCo As Long
    Dim vrTotTermPrz As Long
    ''' <summary>
    ''' Running net change for the group: admissions and transfers in add 1, dismissals and
    ''' transfers out subtract 1. GravaQuebra adds it to vrTot1Dia to get the active count, so it
    ''' can be negative inside a group.
    ''' </summary>
    Dim vrTotUDia As Long
    '
    Dim sLotac As String
    ''' <summary>
    ''' Company code of the current build, copied from the filter; the helper queries read it from
    ''' here instead of receiving it as a parameter.
    ''' </summary>
    Dim sCodEmp As String
    ''' <summary>
    ''' Source of the current rows: 1 for MATRICULA_EXTERNA, 2 for HIST_MOVIMENTACAO, 0 between the
    ''' phases and 3 during phase 2. It selects the column names to read, such as mteNroFilial
    ''' versus hmvNroFilial.
    ''' </summary>
    Dim nroPrm As Integer '**
    ''' <summary>
    ''' Break keys of the row being read (Atu) and of the group still accumulating (Ant). When the
    ''' report has no such break they stay at 0 and the sentinel text, so they compare equal and no
    ''' break is triggered.
    ''' </summary>
    Dim iNroFilialAtu As Integer
    Dim sCodLotacaoAtu As String
    Dim iNroFilialAnt As Integer
    Dim sCodLotacaoAnt As String
    Dim DescrTpPes As String
    ''' <summary>
    ''' Phase 1 recordset over the current source. fVerifTransf and fGravaOccor read its current
    ''' row, so it must stay open and positioned while they run.
    ''' </summary>
    Dim oDRmte As ADODB.Recordset
    ''' <summary>
    ''' Phase 2 recordset over the work table. fGeraRegC and fGravaOccor read CodPessoa, NroFilial
    ''' and the person fields from its current row.
    ''' </summary>
    Dim oDRcgo As ADODB.Recordset
    ''' <summary>
    ''' Existence check in RGL_GRAF_MOV_TRAB for the current person and filial, used to skip people
    ''' already present in the work table.
    ''' </summary>
    Dim oDRvr As ADODB.Recordset
    '
    Dim iLinhaErro As Short


    ''' <summary>
    ''' Assigning a connection here also marks mvarTotalSet True.
    ''' </summary>
    Property BD() As ADODB.Connection
        Get
            BD = oCon
        End Get
        Set(ByVal Value As ADODB.Connection)
            oCon = Value
            mvarTotalSet = True
        End Set
    End Property
    ''' <summary>
    ''' 0 unless a method failed, in which case 2 (see mvarRetorno).
    ''' </summary>
    ReadOnly Property Retorno() As Short
        Get
            Retorno = mvarRetorno
        End Get
    End Property
    WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mvarTotalSet = Value
        End Set
    End Property
    ''' <summary>
    ''' Must be set here or passed to the constructor before any data method runs; -1 blocks them.
    ''' </summary>
    WriteOnly Property TipoBanco() As Short
        Set(ByVal Value As Short)
            mvarTipoBanco = Value
        End Set
    End Property
    WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mvarOrdemSet = Value
        End Set
    End Property


    ''' <summary>
    ''' Stores the connection and database type. Both are checked again at the start of each data
    ''' method, so passing Nothing or -1 only fails later, at the first call.
    ''' </summary>
    Public Sub New(ByVal pCon As ADODB.Connection, ByVal pTipoBanco As Short)

        oCon = pCon

        mvarTipoBanco = pTipoBanco

    End Sub

    ''' <summary>
    ''' Returns the RGL_GRAF_MOVIMENTO row that matches every key field of pGrafMovimentacao. If no
    ''' row matches, a new object with default values comes back. If the connection or type is
    ''' missing, or the query throws, the result is Nothing or a partly filled object, and Retorno
    ''' becomes 2.
    ''' </summary>
    Public Function Carrega(ByVal pGrafMovimentacao As HGraficoMovimentacao) As HGraficoMovimentacao

        Dim hvoGrafMovimentacao As HGraficoMovimentacao = Nothing
        Dim hvoGraficoMovimentacoes As New HGraficoMovimentacoes

        Try

            ' Guard shared by the data methods: without a connection, report error 1002 and skip
            ' to the return with nothing loaded.
            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "",
                vbCritical, "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If
            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, _
                "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            ' The WHERE lists all ten key columns. Text keys go through SqlTexto so embedded
            ' quotes are doubled; numeric keys are concatenated as they are.
            Dim hSQL As String = "SELECT * FROM RGL_GRAF_MOVIMENTO"
            hSQL = hSQL & " WHERE "
            hSQL = hSQL & " NroEstacao = " & pGrafMovimentacao.NroEstacao
            hSQL = hSQL & " AND CodEmpresa ='" & SqlTexto(pGrafMovimentacao.CodEmpresa) & "'"
            hSQL = hSQL & " AND CodRelatorio ='" & SqlTexto(pGrafMovimentacao.CodRelatorio) & "'"
            hSQL = hSQL & " AND NroFilial = " & pGrafMovimentacao.NroFilial
            hSQL = hSQL & " AND CodLotacao ='" & SqlTexto(pGrafMovimentacao.CodLotacao) & "'"
            hSQL = hSQL & " AND CodGPS = " & pGrafMovimentacao.CodGPS
            hSQL = hSQL & " AND CodArea ='" & SqlTexto(pGrafMovimentacao.CodArea) & "'"
            hSQL = hSQL & " AND CodPessoa = " & pGrafMovimentacao.CodPessoa
            hSQL = hSQL & " AND Competencia = " & pGrafMovimentacao.Competencia
            hSQL = hSQL & " AND CodQuebra = " & pGrafMovimentacao.CodQuebra


            Dim hDR As ADODB.Recordset = oCon.Execute(hSQL)
            ' Created before EOF is checked, so a missing row yields an object with default values
            ' instead of Nothing.
            hvoGrafMovimentacao = New HGraficoMovimentacao

            If Not (hDR.EOF) Then

                ' Prefixing 0 (or "") turns a DBNull field into 0 (or an empty string). A stored 7
                ' becomes "07" and then 7 on assignment, while NULL becomes "0" and then 0.
                hvoGrafMovimentacao.NroEstacao = 0 & hDR.Fields("NroEstacao").Value
                hvoGrafMovimentacao.CodEmpresa = "" & hDR.Fields("CodEmpresa").Value
                hvoGrafMovimentacao.CodRelatorio = "" & hDR.Fields("CodRelatorio").Value
                hvoGrafMovimentacao.TipoRelatorio = 0 & hDR.Fields("TipoRelatorio").Value
                hvoGrafMovimentacao.TipoQuebraRelatorio = 0 & hDR.Fields("TipoQuebraRelatorio").Value
                hvoGrafMovimentacao.TipoQuebraLotacao = 0 & hDR.Fields("TipoQuebraLotacao").Value
                hvoGrafMovimentacao.NroFilial = 0 & hDR.Fields("NroFilial").Value
                hvoGrafMovimentacao.CodLotacao = "" & hDR.Fields("CodLotacao").Value
                hvoGrafMovimentacao.CodGPS = 0 & hDR.Fields("CodGPS").Value
                hvoGrafMovimentacao.CodArea = "" & hDR.Fields("CodArea").Value
                hvoGrafMovimentacao.CodPessoa = 0 & hDR.Fields("CodPessoa").Value
                hvoGrafMovimentacao.Competencia = 0 & hDR.Fields("Competencia").Value
                hvoGrafMovimentacao.CodQuebra = 0 & hDR.Fields("CodQuebra").Value
                hvoGrafMovimentacao.DenomQuebra = "" & hDR.Fields("DenomQuebra").Value
                hvoGrafMovimentacao.ValorInteiro = 0 & hDR.Fields("ValorInteiro").Value
                hvoGrafMovimentacao.ValorFinanc = 0 & hDR.Fields("ValorFinanc").Value

            End If
            hDR.Close()

        Catch ex As Exception

            ' Err.Number and Err.Description carry the caught exception's data, because VB fills
            ' Err when a Catch block is entered.
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, _
            "Graf. Movimentacoes - Carrega", False)
            mvarRetorno = 2

        End Try

        Return hvoGrafMovimentacao

    End Function

    ''' <summary>
    ''' Same lookup as Carrega, restricted to callers inside a chief structure. pCodPessoa selects
    ''' that structure, and the row is returned only when an ESTRUTURA_CHEFIAS entry of the same
    ''' company starts with its navigation path. A chief with no matching entry gets an empty
    ''' object, exactly as when the key is absent.
    ''' </summary>
    Public Function CarregaWeb(ByVal pCodPessoa As Integer, ByVal pGrafMovimentacao As HGraficoMovimentacao) As HGraficoMovimentacao

        Dim hvoGrafMovimentacao As HGraficoMovimentacao = Nothing
        Dim hvoGraficoMovimentacoes As New HGraficoMovimentacoes
        Dim hSQL As String
        Dim hDR As ADODB.Recordset

        ' Built on this instance's connection and type, unlike the helpers in
        ' MontaEstrutGraficoMovimentacoes, which use the login-wide connection.
        Dim hvoCadChefia As HCadastroChefias = New HCadastroChefias(oCon, mvarTipoBanco)

        Dim vrNivSeg As Integer = 0 'guarda o nivel do cadastro da chefia
        Dim vrPosSeg As Integer = 0 'guarda o nivel da cadeia para ser montado o filtro no sql
        Dim vrEstrutNavegacao As String = "" 'Guarda a cadeia de navegação da chefia

        Try

            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "",
                vbCritical, "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, _
                "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            Dim hHEstruturaChefia As HCadastroChefias.HEstruturaChefia
            hHEstruturaChefia = hvoCadChefia.BuscaEstruturaChefia(pCodPessoa)

            vrNivSeg = hHEstruturaChefia.Nivel
            vrPosSeg = hHEstruturaChefia.PosicaoEstrutura
            ' Prefix length is the chief's level times 12, replacing the PosicaoEstrutura value
            ' just read. For level 2, the first 24 characters of eccEstrutNavegacao are compared
            ' with EstruturaNavegacao.
            vrPosSeg = vrNivSeg * 12
            vrEstrutNavegacao = hHEstruturaChefia.EstruturaNavegacao

            ' ESTRUTURA_CHEFIAS is joined to the graph table by company only, so the prefix test
            ' decides whether any structure entry of that company qualifies. Each qualifying entry
            ' repeats the row, and only the first is read.
            hSQL = "SELECT * FROM RGL_GRAF_MOVIMENTO, ESTRUTURA_CHEFIAS"
            hSQL = hSQL & " WHERE "
            hSQL = hSQL & " eccCodEmpresa = CodEmpresa"

            ' The substring function name comes from CR77Lib for the database type and is called
            ' as (column, 1, length).
            hSQL = hSQL & " AND " & CR77Lib.GetFormatoSubstring(mvarTipoBanco) & "(eccEstrutNavegacao, 1, " & vrPosSeg & ") = "
            hSQL = hSQL & "'" & SqlTexto(vrEstrutNavegacao) & "'"

            hSQL = hSQL & " AND NroEstacao = " & pGrafMovimentacao.NroEstacao
            hSQL = hSQL & " AND CodEmpresa ='" & SqlTexto(pGrafMovimentacao.CodEmpresa) & "'"
            hSQL = hSQL & " AND CodRelatorio ='" & SqlTexto(pGrafMovimentacao.CodRelatorio) & "'"
            hSQL = hSQL & " AND NroFilial = " & pGrafMovimentacao.NroFilial
            hSQL = hSQL & " AND CodLotacao ='" & SqlTexto(pGrafMovimentacao.CodLotacao) & "'"
            hSQL = hSQL & " AND CodGPS = " & pGrafMovimentacao.CodGPS
            hSQL = hSQL & " AND CodArea ='" & SqlTexto(pGrafMovimentacao.CodArea) & "'"
            hSQL = hSQL & " AND CodPessoa = " & pGrafMovimentacao.CodPessoa
            hSQL = hSQL & " AND Competencia = " & pGrafMovimentacao.Competencia
            hSQL = hSQL & " AND CodQuebra =" & pGrafMovimentacao.CodQuebra


            hDR = oCon.Execute(hSQL)
            hvoGrafMovimentacao = New HGraficoMovimentacao

            If Not (hDR.EOF) Then

                hvoGrafMovimentacao.NroEstacao = 0 & hDR.Fields("NroEstacao").Value
                hvoGrafMovimentacao.CodEmpresa = "" & hDR.Fields("CodEmpresa").Value
                hvoGrafMovimentacao.CodRelatorio = "" & hDR.Fields("CodRelatorio").Value
                hvoGrafMovimentacao.TipoRelatorio = 0 & hDR.Fields("TipoRelatorio").Value
                hvoGrafMovimentacao.TipoQuebraRelatorio = 0 & hDR.Fields("TipoQuebraRelatorio").Value
                hvoGrafMovimentacao.TipoQuebraLotacao = 0 & hDR.Fields("TipoQuebraLotacao").Value
                hvoGrafMovimentacao.NroFilial = 0 & hDR.Fields("NroFilial").Value
                hvoGrafMovimentacao.CodLotacao = "" & hDR.Fields("CodLotacao").Value
                hvoGrafMovimentacao.CodGPS = 0 & hDR.Fields("CodGPS").Value
                hvoGrafMovimentacao.CodArea = "" & hDR.Fields("CodArea").Value
                hvoGrafMovimentacao.CodPessoa = 0 & hDR.Fields("CodPessoa").Value
                hvoGrafMovimentacao.Competencia = 0 & hDR.Fields("Competencia").Value
                hvoGrafMovimentacao.CodQuebra = 0 & hDR.Fields("CodQuebra").Value
                hvoGrafMovimentacao.DenomQuebra = "" & hDR.Fields("DenomQuebra").Value
                hvoGrafMovimentacao.ValorInteiro = 0 & hDR.Fields("ValorInteiro").Value
                hvoGrafMovimentacao.ValorFinanc = 0 & hDR.Fields("ValorFinanc").Value

            End If
            hDR.Close()

        Catch ex As Exception

            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, _
            "Graf. Movimentações - CarregaWeb", False)
            mvarRetorno = 2

        End Try

        Return hvoGrafMovimentacao

    End Function

    ''' <summary>
    ''' Deletes every RGL_GRAF_MOVIMENTO row of the station and report code, across all companies,
    ''' since CodEmpresa is not in the WHERE.
    ''' </summary>
    Public Sub Exclui(ByVal pNroEstacao As Long, ByVal pCodRelatorio As String)

        Try

            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "",
                vbCritical, "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If
            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, _
                "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            Dim hsSQL As String = "DELETE FROM RGL_GRAF_MOVIMENTO"
            hsSQL = hsSQL & " WHERE "
            hsSQL = hsSQL & " NroEstacao = " & pNroEstacao
            hsSQL = hsSQL & " AND CodRelatorio ='" & SqlTexto(pCodRelatorio) & "'"

            ' Executed without keeping a recordset; the unspecified option leaves the provider to
            ' choose how to run the command.
            oCon.Execute(hsSQL, , ADODB.ExecuteOptionEnum.adOptionUnspecified)


        Catch ex As Exception

            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, _
            "Graf. Movimentações - Exclui", False)
            mvarRetorno = 2

        End Try

    End Sub
    ''' <summary>
    ''' Builds the chart rows for each competence month from pFiltro.DataInicio to DataFim, limited
    ''' to people under pCodPessoa's chief structure and to the filter's company, person types,
    ''' emission option and break. Each month fills RGL_GRAF_MOV_TRAB (phase 1) and then classifies
    ''' those people into group totals (phase 2). Rows go to SalvaDireto with flag 1 and are
    ''' finished with flag 9 after the last month. Returns lgOcorr, or the default 0 on a guard
    ''' failure or exception.
    ''' </summary>
    Public Function MontaEstrutGraficoMovimentacoes(ByVal pCodPessoa As Integer, ByVal pNumeroEstacao As Long, ByRef pFiltro As HFiltroMovimentacao) As Integer

        ' The writers and the chief lookup here are separate instances on CR77LibLogin.ZENTATRA's
        ' connection and class, not on oCon. The oCon and type checks below therefore guard only
        ' this instance's own queries.
        Dim hvoCadGrafMovimentacaoOcorr As HCadGraficoMovimentacaoOcorr = New HCadGraficoMovimentacaoOcorr(CR77LibLogin.ZENTATRA.BDConexao, CR77LibLogin.ZENTATRA.BDClasse)
        Dim hvoGrafMovimentacaoOcorr As New HGraficoMovimentacaoOcorr
        Dim hvoCadGraficoMovimentacoes As HCadGraficoMovimentacoes = New HCadGraficoMovimentacoes(CR77LibLogin.ZENTATRA.BDConexao, CR77LibLogin.ZENTATRA.BDClasse)
        Dim hvoGraficoMovimentacao As New HGraficoMovimentacao
        Dim hvoGrafMovimentacaoTrab As New HGraficoMovimentacaoTrab
        Dim hvoCadGrafMovimentacaoTrab As HCadGraficoMovimentacaoTrab = New HCadGraficoMovimentacaoTrab(CR77LibLogin.ZENTATRA.BDConexao, CR77LibLogin.ZENTATRA.BDClasse)
        Dim hvoCadChefia As HCadastroChefias = New HCadastroChefias(CR77LibLogin.ZENTATRA.BDConexao, CR77LibLogin.ZENTATRA.BDClasse)

#Region " Variaveis "

        Dim i As Integer
        Dim lsSqlFim As String
        Dim lsSql As String
        Dim llDtMovim As Long
        Dim li As Integer
        Dim lJ As Integer
        Dim lK As Integer
        Dim lL As Integer
        Dim lM As Integer

        Dim llTotal As Long
        Dim lnPerc As Single
        Dim llCont As Long

        '
        Dim vrDataHisLot As String = ""
        Dim liEmpQuest As Integer
        Dim vrCodLotHist As String = ""
        Dim vrNomeLotHist As String = ""
        '

        Dim vrNroCompet As Long
        Dim liAnoCompet As Integer
        Dim vrAnoMesAuxI As Long
        Dim vrAnoMesAuxF As Long

        Dim vrNivSeg As Integer = 0 'guarda o nivel do cadastro da chefia
        Dim vrPosSeg As Integer = 0 'guarda o nivel da cadeia para ser montado o filtro no sql
        Dim vrEstrutNavegacao As String = "" 'Guarda a cadeia de navegação da chefia

        Dim vpSQLDr As String = ""
        Dim vpSqlGrafMovimentacaoTrab As String = ""
        ' Passed ByRef, together with vpSQLDr, to every SalvaDireto call for chart rows. The state
        ' they carry therefore persists across the GravaQuebra, GravaQuebraGeral and final calls,
        ' even though each call goes through a different instance.
        Dim vgControleQuebra As Integer = 0
        ' Same role as vgControleQuebra, for the work-table writes of phase 1.
        Dim vgControleQuebraTrab As Integer = 0
        ' Comma-joined list of the person codes handed to the work table.
        Dim vpGrafMovimentacaoTrab As String = ""

#End Region

        Try
            '
            If oCon Is Nothing Then
                i = CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, _
                "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If
            If mvarTipoBanco = -1 Then
                i = CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, _
                "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If
            '
            iLinhaErro = 0
            ' Occurrence numbering and the result flag restart for each build, so a second call on
            ' the same instance starts again at sequence 1.
            contOcr = 0
            lgOcorr = 0

            ''
            vrAnoMesAuxI = Integer.Parse(CDate(pFiltro.DataInicio).Year & String.Format("{0:0#}", CDate(pFiltro.DataInicio).Month))
            ' Start and end months as yyyyMM. A DataInicio of 15/03/2023 gives "2023" & "03" =
            ' 202303, which is where the month loop begins; the day of the month is dropped.
            vrAnoMesAuxF = Integer.Parse(CDate(pFiltro.DataFim).Year & String.Format("{0:0#}", CDate(pFiltro.DataFim).Month))
            vrNroCompet = vrAnoMesAuxI


            Dim hHEstruturaChefia As HCadastroChefias.HEstruturaChefia
            hHEstruturaChefia = hvoCadChefia.BuscaEstruturaChefia(pCodPessoa)

            vrNivSeg = hHEstruturaChefia.Nivel
            vrPosSeg = hHEstruturaChefia.PosicaoEstrutura
            vrPosSeg = vrNivSeg * 12
            vrEstrutNavegacao = hHEstruturaChefia.EstruturaNavegacao

            ''

            sCodEmp = pFiltro.CodEmpresa

            ' Header fields of every chart row. NroEstacao, report code GRAFMOV, company and
            ' TipoRelatorio 1 are fixed; the two break types depend on CodQuebra.
            With hvoGraficoMovimentacao
                .NroEstacao = pNumeroEstacao
                .CodRelatorio = "GRAFMOV"
                .CodEmpresa = pFiltro.CodEmpresa
                .TipoRelatorio = 1

                ' CodQuebra 0 (no break) maps to TipoQuebraRelatorio 1, 1 (filial) maps to 2, and
                ' any other value maps to 3 with TipoQuebraLotacao 1. The same mapping is applied
                ' again before phase 2 of each month.
                If pFiltro.CodQuebra = 0 Then
                    .TipoQuebraRelatorio = 1
                    .TipoQuebraLotacao = 0
                ElseIf pFiltro.CodQuebra = 1 Then
                    .TipoQuebraRelatorio = 2
                    .TipoQuebraLotacao = 0
                Else
                    .TipoQuebraRelatorio = 3
                    .TipoQuebraLotacao = 1
                End If

            End With
            '
            If pFiltro.TiposPessoas.Trim <> "" Then

                ' Turns "A;B" into "'A','B'" for an IN list: each code is quote-doubled and
                ' wrapped, the codes are joined with commas, and the trailing comma is removed. An
                ' empty piece, as in "A;", becomes ''.
                Dim vpTiposPessoas = pFiltro.TiposPessoas.Split(";"c)
                ' The ByRef filter is cleared and rebuilt, so the caller sees the quoted list
                ' after the call.
                pFiltro.TiposPessoas = ""
                '
                'Varia o vetor para colocar os tipos de pessoas na SQL       
                For i = 0 To UBound(vpTiposPessoas)
                    'adiciona aspas
                    vpTiposPessoas(i) = "'" + SqlTexto(vpTiposPessoas(i)) + "'"
                    pFiltro.TiposPessoas += vpTiposPessoas(i) + ","
                Next

                If pFiltro.TiposPessoas.Trim <> "" Then
                    pFiltro.TiposPessoas = pFiltro.TiposPessoas.Substring(0, pFiltro.TiposPessoas.Length - 1)
                End If

            End If
            '
            Do

                ' Current month as text and as a number. lJ and lK below slice year and month from
                ' the text, so the value must keep the six-digit yyyyMM form that the increment at
                ' the loop's end produces.
                lsDtCompet = vrNroCompet
                llCompetencia = vrNroCompet
                '
                'Ano e mes da competencia
                lJ = Left(lsDtCompet, 4)
                ' For 202303, lJ is 2023 and lK is 3, and dtInicio becomes "01/03/2023".
                ' String.Format there has no placeholder, so its second argument is ignored and
                ' the text comes from the concatenation alone.
                lK = Right(lsDtCompet, 2)
                'se for dezembro vai para o proximo ano janeiro
                'Se nao soma um mes
                'solic. 1008 - 08/09/2003
                dtInicio = String.Format("01/" & Format(lK, "0#") & "/" & lJ, "dd/MM/yyyy")
                ' lL is the day CR77Lib returns for month lK of year lJ, and it becomes the day
                ' part of dtFim; for example, 31 for March 2023 gives "31/03/2023".
                lL = CR77Lib.oLib.CR_fUltimoDiaMes(CShort(lK), CShort(lJ))
                dtFim = String.Format(lL & "/" & Format(lK, "0#") & "/" & lJ, "dd/MM/yyyy")

                ' Phase 1: any occurrence raised now would read oDRmte.
                vrFaseProc = 1
                ''''***' incio da primeira parte
                For lM = 1 To 2

                    ' Two passes over different sources with the same person joins. Pass 1 reads
                    ' MATRICULA_EXTERNA and pass 2 reads HIST_MOVIMENTACAO; both are limited to
                    ' the filter company and the chief's navigation prefix.
                    If lM = 1 Then
                        '
                        'para os externos ( transferidos )
                        '
                        nroPrm = 1
                        lsSql = " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_FIS_FUNC, PESSOA_PESS, PESSOA_FISICA, ESTRUTURA_CHEFIAS"
                        lsSql = lsSql & " WHERE mteCodEmpresa = '" & SqlTexto(pFiltro.CodEmpresa) & "'"
                        lsSql = lsSql & " AND eccCodEmpresa = mteCodEmpresa"
                        lsSql = lsSql & " AND " & CR77Lib.GetFormatoSubstring(mvarTipoBanco) & "(eccEstrutNavegacao, 1, " & vrPosSeg & ") = "
                        lsSql = lsSql & "'" & SqlTexto(vrEstrutNavegacao) & "'"
                        ' mteCandidato = 0 excludes registrations flagged as candidates.
                        lsSql = lsSql & " AND mteCandidato = 0"
                        lsSql = lsSql & " AND mteCodPessoa = pesCodPessoa"
                        lsSql = lsSql & " AND pesCodPessoa = pfuCodPessoa"
                        lsSql = lsSql & " AND pfuCodPessoa = pffCodPessoa"
                        lsSql = lsSql & " AND pffCodPessoa = pfiCodPessoa"
                        '
                    Else

                        nroPrm = 2
                        lsSql = " FROM HIST_MOVIMENTACAO, PESSOA_FUNC, PESSOA_FIS_FUNC, PESSOA_PESS, PESSOA_FISICA, ESTRUTURA_CHEFIAS"
                        lsSql = lsSql & " WHERE hmvCodEmpresa = '" & SqlTexto(pFiltro.CodEmpresa) & "'"
                        lsSql = lsSql & " AND eccCodEmpresa = hmvCodEmpresa"
                        lsSql = lsSql & " AND " & CR77Lib.GetFormatoSubstring(mvarTipoBanco) & "(eccEstrutNavegacao, 1, " & vrPosSeg & ") = "
                        lsSql = lsSql & "'" & SqlTexto(vrEstrutNavegacao) & "'"
                        lsSql = lsSql & " AND hmvCodPessoa = pesCodPessoa"
                        lsSql = lsSql & " AND pesCodPessoa = pfuCodPessoa"
                        lsSql = lsSql & " AND pfuCodPessoa = pffCodPessoa"
                        lsSql = lsSql & " AND pffCodPessoa = pfiCodPessoa"

                    End If

                    ' Applies the quoted person-type list built before the loop; the same filter
                    ' is added to both passes.
                    If pFiltro.TiposPessoas.Trim <> "" Then
                        '
                        lsSql = lsSql & " AND pesTipoPessoa IN (" & pFiltro.TiposPessoas & ")"

                    End If

                    If nroPrm = 1 Then

                        ' DISTINCT keeps one row per distinct combination of the selected columns.
                        ' Pass 2 also selects the movement date and type, so a person appears once
                        ' per distinct movement.
                        lsSqlFim = "SELECT DISTINCT mteNroMatrExterno, mteNroFilial, pesNomeExtenso, pesNroFilial, pesMatrExterna,"
                        lsSqlFim = lsSqlFim & " mteCodEmpresa, pesCodPessoa, pesTipoPessoa, pfiPISNumeroDigito,"
                        lsSqlFim = lsSqlFim & " pfuDtInicioContrato, pfuCodLotacao, pffDtRescisao "

                    Else

                        lsSqlFim = "SELECT DISTINCT hmvNroMatrExterno, hmvNroFilial, pesNomeExtenso, pesNroFilial, pesMatrExterna,"
                        lsSqlFim = lsSqlFim & " hmvCodEmpresa, hmvDataMovimentacao, hmvTipoMovimentacao,"
                        lsSqlFim = lsSqlFim & " pesCodPessoa, pesTipoPessoa, pfiPISNumeroDigito,"
                        lsSqlFim = lsSqlFim & " pfuDtInicioContrato, pfuCodLotacao, pffDtRescisao "
                    End If
                    '
                    lsSqlFim = lsSqlFim & lsSql

                    ' Each row is one candidate for the month. The checks below jump to proxjan1
                    ' to skip a person without touching the work table.
                    oDRmte = oCon.Execute(lsSqlFim)

                    Do While Not oDRmte.EOF
                        ''
                        'ele deve ser candidato a contratação
                        '
                        If Not IsDBNull(oDRmte.Fields("pfuDtInicioContrato").Value) Then
                            ' Skipped if hired after this month: a contract start in May 2023
                            ' gives 202305, which is greater than a competence of 202303.
                            If CLng(Year(CDate(oDRmte.Fields("pfuDtInicioContrato").Value)) & Format(Month(CDate(oDRmte.Fields("pfuDtInicioContrato").Value)), "0#")) > llCompetencia Then
                                GoTo proxjan1
                            End If
                        End If
                        ''
                        'l3---
                        'SE NAO FOR DE INICIO DE COMPUTACAO ( ADMITIDOS )
                        'NOVA COMPUTACAO PARA DESLIGADOS SOLICIÇAO 597 23/11/2001
                        'incluido o teste do mes/ano
                        '
                        If Not IsDBNull(oDRmte.Fields("pffDtRescisao").Value) Then
                            ' Skipped if rescinded before this month: a rescission in February
                            ' 2023 gives 202302 < 202303. A rescission inside the month still
                            ' passes, so phase 2 can count the dismissal.
                            If CLng(Year(CDate(oDRmte.Fields("pffDtRescisao").Value)) & Format(Month(CDate(oDRmte.Fields("pffDtRescisao").Value)), "0#")) < llCompetencia Then
                                GoTo proxjan1
                            End If
                        End If
                        '
                        If nroPrm = 1 Then 'interno
                            '
                            'se existir movimentação eu não considero o mesmo
                            '
                            li = fVerifTransf()
                            ' -1 from fVerifTransf ends the whole build at once and returns the
                            ' occurrence flag gathered so far. The work-table flush and the final
                            ' chart write after the loop are skipped.
                            If li = -1 Then
                                MontaEstrutGraficoMovimentacoes = lgOcorr
                                Exit Try
                            End If
                            ' 0 means an entry movement exists after this month's end, so this
                            ' registration is left out for the month. In the history pass the rule
                            ' is per movement row instead: an exit (CS, FS, IS, TS) dated in an
                            ' earlier month, or an entry (CE, FE, IE, TE) dated in a later month,
                            ' drops that row. With competence 202303, a TS of 202301 or a TE of
                            ' 202305 is skipped.
                            If li = 0 Then
                                '*****'
                                GoTo proxjan1
                            End If

                        Else
                            ''
                            'valida o periodo do historico que evita a situação de existir transferencia depois de termos pego dados dentro do movimento 
                            'alteracao feita pois estava entrado dentro da transferencia da carga inicial com um mes posterior ao real
                            '
                            llDtMovim = CLng(Year(CDate(oDRmte.Fields("hmvDataMovimentacao").Value)) & Format(Month(CDate(oDRmte.Fields("hmvDataMovimentacao").Value)), "0#"))
                            '
                            If ((llDtMovim < llCompetencia) AndAlso ((oDRmte.Fields("hmvTipoMovimentacao").Value = "CS" Or oDRmte.Fields("hmvTipoMovimentacao").Value = "FS" Or oDRmte.Fields("hmvTipoMovimentacao").Value = "IS" Or oDRmte.Fields("hmvTipoMovimentacao").Value = "TS"))) OrElse ((llDtMovim > llCompetencia) AndAlso ((oDRmte.Fields("hmvTipoMovimentacao").Value = "CE" Or oDRmte.Fields("hmvTipoMovimentacao").Value = "FE" Or oDRmte.Fields("hmvTipoMovimentacao").Value = "IE" Or oDRmte.Fields("hmvTipoMovimentacao").Value = "TE"))) Then
                                '*****'
                                GoTo proxjan1
                            End If

                        End If
                        '
                        'verificar se esse cara já foi inserido na tabela total
                        'se não for inserir
                        '
                        '* alterar a ordenação do rel.
                        '
proxjan:                '
                        'O comando existe pois o mesmo pode ou não ter sido transferido em um total
                        '
                        lsSql = "SELECT * FROM RGL_GRAF_MOV_TRAB WHERE"
                        ' Looks for this person and filial already in the work table for the
                        ' company. Only when none is found is a new work row built and handed to
                        ' SalvaDireto.
                        lsSql = lsSql & " CodEmpresa = '" & SqlTexto(sCodEmp) & "'"
                        lsSql = lsSql & " AND CodPessoa = " & oDRmte.Fields("pesCodPessoa").Value
                        If nroPrm = 1 Then
                            ' The filial column depends on the pass, since the two sources name it
                            ' differently.
                            lsSql = lsSql & " AND NroFilial = " & oDRmte.Fields("mteNroFilial").Value
                        Else
                            lsSql = lsSql & " AND NroFilial = " & oDRmte.Fields("hmvNroFilial").Value
                        End If

                        oDRvr = oCon.Execute(lsSql)
                        If oDRvr.EOF Then
                            '
                            'trazer o histórico
                            '
                            With hvoGrafMovimentacaoTrab
                                .NroEstacao = pNumeroEstacao
                                .CodEmpresa = sCodEmp
                                .CodPessoa = oDRmte.Fields("pesCodPessoa").Value

                                If nroPrm = 1 Then
                                    .NroFilial = oDRmte.Fields("mteNroFilial").Value
                                Else
                                    .NroFilial = oDRmte.Fields("hmvNroFilial").Value
                                End If

                                .NomeColab = oDRmte.Fields("pesNomeExtenso").Value
                                '
                                li = BuscaLotacaoHistPessoa(sCodEmp, oDRmte.Fields("pesCodPessoa").Value, dtFim, vrCodLotHist, vrNomeLotHist, vrDataHisLot)
                                ' Prefers the lotação from HIST_LOTACAO in force on dtFim. When
                                ' BuscaLotacaoHistPessoa finds none, its output stays blank and
                                ' the person's current pfuCodLotacao is used.
                                If Trim(vrCodLotHist) = "" Then
                                    .CodLotacao = oDRmte.Fields("pfuCodLotacao").Value
                                Else
                                    .CodLotacao = vrCodLotHist
                                End If
                                '
                                'gravar a chave
                                '
                                vpGrafMovimentacaoTrab = vpGrafMovimentacaoTrab & hvoGrafMovimentacaoTrab.CodPessoa & ","
                                '
                                hvoCadGrafMovimentacaoTrab.SalvaDireto(vpSqlGrafMovimentacaoTrab, hvoGrafMovimentacaoTrab, vgControleQuebraTrab, 1)

                            End With
                            '
                            '**
                            '
                        End If
                        oDRvr.Close()
                        '
proxjan1:
                        ' Counts rows read; it is reset to 0 before phase 2.
                        llCont = llCont + 1
                        oDRmte.MoveNext()

                    Loop
                    oDRmte.Close()

                Next
                ''
                vpGrafMovimentacaoTrab = vpGrafMovimentacaoTrab & hvoGrafMovimentacaoTrab.CodPessoa & ","
                ' After both passes, the work writer gets flag 9 once per month, with the last
                ' work object passed again; the list string gets that person's code a second time.
                hvoCadGrafMovimentacaoTrab.SalvaDireto(vpSqlGrafMovimentacaoTrab, hvoGrafMovimentacaoTrab, vgControleQuebraTrab, 9)

                '
                '** Fim da primeira parte
                '
                'FOREACH segunda parte ' gerar os dados final
                '

                nroPrm = 0
                ' Phase 2: occurrences now read oDRcgo, and nroPrm becomes 3 once rows are read.
                vrFaseProc = 2

                ''
                'limpa as variaveis por competencia pois a mesma é data base da formação
                '
                vrTot1Dia = 0 'tem a mesma data do contrato
                ' Counters are cleared at the start of every month so nothing from the previous
                ' month's last group carries over, even though GravaQuebra also clears them after
                ' writing.
                vrTot1Empr = 0 'não tem rescisão e nao é candidato a reemprego
                vrTotReemp = 0 'não tem rescisão mais é candidato a reemprego
                vrTotTraEn = 0 'Transf. entrada
                vrTotReInt = 0 ' Reintegração
                vrTotPrzDet = 0 'prazo determinado
                vrTotSemJu = 0 ' Demitido
                vrTotJusCa = 0 ' Demitido
                vrTotEspon = 0 'deslig espontanea
                vrTotApose = 0
                vrTotMorte = 0
                vrTotTraSa = 0 'transf saída
                vrTotTerCo = 0 'deslig termino de contrato
                vrTotTermPrz = 0 'termino de prazo determinado
                vrTotUDia = 0 ' Total de ajustes
                ''
                '***

                llTotal = 0

                ' Phase 2 reads back the work table joined with the person tables.
                ' ESTRUTURA_CHEFIAS is tied only through the company code and the navigation
                ' prefix, so it limits rows to companies where that prefix exists rather than
                ' linking to each person.
                Sqln = " FROM RGL_GRAF_MOV_TRAB, PESSOA_PESS, PESSOA_FUNC,"
                Sqln = Sqln & " PESSOA_FIS_FUNC,  PESSOA_FISICA, ESTRUTURA_CHEFIAS"
                Sqln = Sqln & " WHERE  CodEmpresa ='" & SqlTexto(pFiltro.CodEmpresa) & "'"
                Sqln = Sqln & " AND CodPessoa = pesCodPessoa"
                Sqln = Sqln & " AND pesCodPessoa = pfuCodPessoa"
                Sqln = Sqln & " AND pfuCodPessoa = pffCodPessoa"
                Sqln = Sqln & " AND pesCodPessoa = pfiCodPessoa"
                Sqln = Sqln & " AND eccCodEmpresa = '" & SqlTexto(pFiltro.CodEmpresa) & "'"
                Sqln = Sqln & " AND " & CR77Lib.GetFormatoSubstring(mvarTipoBanco) & "(eccEstrutNavegacao, 1, " & vrPosSeg & ") = "
                Sqln = Sqln & "'" & SqlTexto(vrEstrutNavegacao) & "'"


                ' OpcaoEmissao 1 restricts to the filter's filial, and 2 to its filial and
                ' lotação; any other value keeps the whole company.
                If pFiltro.OpcaoEmissao = 1 Then
                    Sqln = Sqln & " AND NroFilial = " & pFiltro.NroFilial
                ElseIf pFiltro.OpcaoEmissao = 2 Then
                    Sqln = Sqln & " AND NroFilial = " & pFiltro.NroFilial
                    Sqln = Sqln & " AND CodLotacao = '" & SqlTexto(pFiltro.CodLotacao) & "'"
                End If
                '
                'determinar o modo de ordenacao que sera apresentado 
                'o relatorio
                '
                lsSql = "SELECT Count(DISTINCT CodPessoa) as Total"
                ' Counts distinct people first. A month with 0 skips the group loop and writes no
                ' chart rows for that month.
                lsSql = lsSql & Sqln

                oDRcgo = oCon.Execute(lsSql)

                llTotal = oDRcgo.Fields("Total").Value
                oDRcgo.Close()
                If llTotal <> 0 Then
                    ' Percentage per person: 4 people give 25.
                    lnPerc = 100 / llTotal

                    llCont = 0
                    '
                    lsSql = "SELECT DISTINCT CodPessoa, NroFilial, NomeColab, CodLotacao,"
                    lsSql = lsSql & " pesTipoPessoa, pesMatrExterna, pesNroFilial,"
                    lsSql = lsSql & " pesNomeExtenso,"
                    lsSql = lsSql & " pffDtRescisao, pffCAGEDCausaResc, pffCAGEDTpAdmissao,"
                    lsSql = lsSql & " pfuDtInicioContrato"

                    lsSql = lsSql & Sqln

                    ' CodQuebra 0 sorts by person only, 1 by filial then person, and 2 by filial,
                    ' lotação and person; other values add no ORDER BY.
                    If pFiltro.CodQuebra = 0 Then
                        lsSql = lsSql & " ORDER BY CodPessoa ASC"
                    ElseIf pFiltro.CodQuebra = 1 Then
                        lsSql = lsSql & " ORDER BY NroFilial, CodPessoa ASC"
                    ElseIf pFiltro.CodQuebra = 2 Then
                        lsSql = lsSql & " ORDER BY NroFilial, CodLotacao, CodPessoa ASC"
                    End If
                    '
                    oDRcgo = oCon.Execute(lsSql)
                    nroPrm = 3
                    iNroFilialAnt = 0
                    ' Sentinel text used when the report does not break by lotação, so the
                    ' previous and current lotação stay equal.
                    sCodLotacaoAnt = "XXXXXXXXXXXXXXXXX"

                    ' Seeds the previous keys from the first row, which the nonzero count
                    ' guarantees, so that row does not trigger a break. With CodQuebra 0 or any
                    ' value other than 1 and 2, both keys stay 0 and the sentinel, so the whole
                    ' month is a single group.
                    If pFiltro.CodQuebra = 1 Then
                        iNroFilialAnt = oDRcgo.Fields("NroFilial").Value
                    ElseIf pFiltro.CodQuebra = 2 Then
                        iNroFilialAnt = oDRcgo.Fields("NroFilial").Value
                        sCodLotacaoAnt = oDRcgo.Fields("CodLotacao").Value
                    End If
                    '
                    'solic. 1008 - alterações em grafico de movimentacao
                    'solic. 1008 - 08/09/2003
                    '
                    With hvoGraficoMovimentacao
                        ' Header fields are set again here because GravaQuebra and
                        ' GravaQuebraGeral overwrite the shared object's key fields while writing.
                        .NroEstacao = pNumeroEstacao
                        .CodRelatorio = "GRAFMOV"
                        .CodEmpresa = pFiltro.CodEmpresa
                        .TipoRelatorio = 1
                        If pFiltro.CodQuebra = 0 Then
                            .TipoQuebraRelatorio = 1
                            .TipoQuebraLotacao = 0
                        ElseIf pFiltro.CodQuebra = 1 Then
                            .TipoQuebraRelatorio = 2
                            .TipoQuebraLotacao = 0
                        Else
                            .TipoQuebraRelatorio = 3
                            .TipoQuebraLotacao = 1
                        End If

                    End With

                    ' Control break: each row is compared with the group still open.
                    Do While Not oDRcgo.EOF

                        ' Current keys are read again for each row; breaks not in use keep their
                        ' fixed values.
                        iNroFilialAtu = 0
                        sCodLotacaoAtu = "XXXXXXXXXXXXXXXXX"
                        If pFiltro.CodQuebra = 1 Then
                            iNroFilialAtu = oDRcgo.Fields("NroFilial").Value
                        ElseIf pFiltro.CodQuebra = 2 Then
                            iNroFilialAtu = oDRcgo.Fields("NroFilial").Value
                            sCodLotacaoAtu = oDRcgo.Fields("CodLotacao").Value
                        End If

                        ' With the same filial and lotação, this person is added to the open
                        ' group. Otherwise the open group is first written under the previous
                        ' keys, InicColab then makes the current keys the previous ones, and only
                        ' then is the new person classified, so their counts land in the new
                        ' group. For example, with CodQuebra 1 and rows in filial 1, 1, 2, filial
                        ' 1's totals are written when the third row arrives.
                        If iNroFilialAnt = iNroFilialAtu Then
                            If sCodLotacaoAnt = sCodLotacaoAtu Then

                                li = fGeraRegC(pNumeroEstacao)
                                ' -1 stops the build and returns the occurrence flag; any other
                                ' result continues at l0.
                                If li <> -1 Then GoTo l0
                                MontaEstrutGraficoMovimentacoes = lgOcorr
                                Exit Try
                            Else

                                '
                                'Grava a lotação que foi quebrada e reinicia as variaveis
                                '
                                GravaQuebra(hvoGraficoMovimentacao, vrNroCompet, vpSQLDr, vgControleQuebra)

                                '
                                'Grava a quebra geral com as quebras inferiores
                                '
                                GravaQuebraGeral(hvoGraficoMovimentacao, vrNroCompet, vpSQLDr, vgControleQuebra)
                                '
                                'inicializa variaveis para crupo quebrado
                                '
                                InicColab()

                                li = fGeraRegC(pNumeroEstacao)
                                If li <> -1 Then GoTo l0
                                MontaEstrutGraficoMovimentacoes = lgOcorr
                                Exit Try
                            End If

                        Else

                            '
                            'Grava a quebra geral com as quebras inferiores
                            '
                            GravaQuebra(hvoGraficoMovimentacao, vrNroCompet, vpSQLDr, vgControleQuebra)
                            '
                            'Grava a quebra geral com as quebras inferiores
                            '
                            GravaQuebraGeral(hvoGraficoMovimentacao, vrNroCompet, vpSQLDr, vgControleQuebra)

                            '
                            'Grava a quebra geral com as quebras inferiores
                            '
                            InicColab()

                            ' On a filial change the new group's first person is classified after
                            ' the write, in the same order as for a lotação change.
                            li = fGeraRegC(pNumeroEstacao)
                            If li = -1 Then
                                MontaEstrutGraficoMovimentacoes = lgOcorr
                                Exit Try
                            End If

                        End If

l0:                     llCont = llCont + 1
                        oDRcgo.MoveNext()

                    Loop
                    ' After the last row the still-open group is written, so the final filial or
                    ' lotação also gets its rows.
                    oDRcgo.Close()
                    '
                    'Grava a quebra geral com as quebras inferiores
                    '
                    GravaQuebra(hvoGraficoMovimentacao, vrNroCompet, vpSQLDr, vgControleQuebra)
                    '
                    'Grava a quebra geral com as quebras inferiores
                    '
                    GravaQuebraGeral(hvoGraficoMovimentacao, vrNroCompet, vpSQLDr, vgControleQuebra)
                End If
                '
                'Incrementa 1 mes ao laco
                'Como e' tipo Long pode-se pensar em somar 1 a variavel llDtCompet
                '
                liAnoCompet = CInt(Val(Left(vrNroCompet, 4)))
                ' Next month: 202312 becomes year 2024 and month 1, formatted as "2024" & "01" =
                ' 202401, while other months just add 1, so 202303 becomes 202304. The Do...Loop
                ' While tests after the body, so the start month is processed once even when it is
                ' later than the end month.
                liEmpQuest = CInt(Val(Right(vrNroCompet, 2)))
                liEmpQuest = liEmpQuest + 1
                If liEmpQuest = 13 Then
                    liAnoCompet = liAnoCompet + 1
                    liEmpQuest = 1
                End If
                ' A four-digit year and a two-digit month keep the yyyyMM shape that the
                ' Left/Right slicing and the numeric comparison with vrAnoMesAuxF depend on.
                vrNroCompet = Format(liAnoCompet, "000#") & Format(liEmpQuest, "0#")
            Loop While vrNroCompet <= vrAnoMesAuxF

            '
            'enviado A SQL DAS AUSENCIAS MONTADA PARA UMA COLLECTION
            'AQUI VC A SALVA NO BANCO DE DADOS
            'O ULTIMO PARAMETRO DO PROCEDIMENTO INFORMA O FIM DO VETOR
            'SALVANDO O ULTIMO REGISTRO
            '
            hvoCadGraficoMovimentacoes.SalvaDireto(vpSQLDr, hvoGraficoMovimentacao, vgControleQuebra, 9)

            ' Reached only when every month completes.
            MontaEstrutGraficoMovimentacoes = lgOcorr

        Catch ex As Exception

            ' On an exception the function returns its default 0, whatever occurrences were
            ' already logged.
            i = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description + vbNewLine + ex.StackTrace, vbCritical, _
            "Graf. Movimentações - MontaEstrutGraficoMovimentacoes", False)

            mvarRetorno = 2

        End Try

    End Function
    ''' <summary>
    ''' Replaces the stored set for the station, company and report with the single row given: all
    ''' matching rows are deleted first, then one INSERT runs. Two calls with the same three keys
    ''' leave only the second row.
    ''' </summary>
    Public Sub Salva(ByVal pGrafMovimentacao As HGraficoMovimentacao)

        Dim hvoGraficoMovimentacoes As New HGraficoMovimentacoes

        Try

            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "",
                vbCritical, "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, _
                "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            iLinhaErro = 0

            Dim hSQL As String
            hSQL = "DELETE FROM RGL_GRAF_MOVIMENTO"
            hSQL = hSQL & " WHERE "
            hSQL = hSQL & " NroEstacao = " & pGrafMovimentacao.NroEstacao
            hSQL = hSQL & " AND CodEmpresa ='" & SqlTexto(pGrafMovimentacao.CodEmpresa) & "'"
            hSQL = hSQL & " AND CodRelatorio ='" & SqlTexto(pGrafMovimentacao.CodRelatorio) & "'"

            oCon.Execute(hSQL, , ADODB.ExecuteOptionEnum.adOptionUnspecified)

            ' Column and value lists must stay in the same order. Text values are quoted and
            ' passed through SqlTexto; numbers are concatenated as written.
            hSQL = "INSERT INTO RGL_GRAF_MOVIMENTO("
            hSQL = hSQL & "NroEstacao,"
            hSQL = hSQL & "CodEmpresa,"
            hSQL = hSQL & "CodRelatorio,"
            hSQL = hSQL & "TipoRelatorio,"

            hSQL = hSQL & "TipoQuebraRelatorio,"
            hSQL = hSQL & "TipoQuebraLotacao,"

            hSQL = hSQL & "NroFilial,"
            hSQL = hSQL & "CodLotacao,"
            hSQL = hSQL & "CodGPS,"
            hSQL = hSQL & "CodArea,"
            hSQL = hSQL & "CodPessoa,"
            hSQL = hSQL & "Competencia,"
            hSQL = hSQL & "CodQuebra,"
            hSQL = hSQL & "DenomQuebra,"
            hSQL = hSQL & "ValorInteiro,"
            hSQL = hSQL & "ValorFinanc)"
            hSQL = hSQL & " VALUES ("
            hSQL = hSQL & pGrafMovimentacao.NroEstacao & ","
            hSQL = hSQL & "'" & SqlTexto(pGrafMovimentacao.CodEmpresa) & "',"
            hSQL = hSQL & "'" & SqlTexto(pGrafMovimentacao.CodRelatorio) & "',"
            hSQL = hSQL & pGrafMovimentacao.TipoRelatorio & ","

            hSQL = hSQL & pGrafMovimentacao.TipoQuebraRelatorio & ","
            hSQL = hSQL & pGrafMovimentacao.TipoQuebraLotacao & ","

            hSQL = hSQL & pGrafMovimentacao.NroFilial & ","
            hSQL = hSQL & "'" & SqlTexto(pGrafMovimentacao.CodLotacao) & "',"
            hSQL = hSQL & pGrafMovimentacao.CodGPS & ","
            hSQL = hSQL & "'" & SqlTexto(pGrafMovimentacao.CodArea) & "',"
            hSQL = hSQL & pGrafMovimentacao.CodPessoa & ","
            hSQL = hSQL & pGrafMovimentacao.Competencia & ","
            hSQL = hSQL & pGrafMovimentacao.CodQuebra & ","
            hSQL = hSQL & "'" & SqlTexto(pGrafMovimentacao.DenomQuebra) & "',"
            hSQL = hSQL & pGrafMovimentacao.ValorInteiro & ","
            hSQL = hSQL & pGrafMovimentacao.ValorFinanc & ")"

            ' Delete and insert are separate commands; if the insert fails, the delete has already
            ' run and Retorno becomes 2.
            oCon.Execute(hSQL, , ADODB.ExecuteOptionEnum.adOptionUnspecified)

        Catch ex As Exception

            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description + vbNewLine + ex.StackTrace(),
            vbCritical, "Graf. Movimentações - Salva", False)

            mvarRetorno = 2

        End Try

    End Sub

    ''' <summary>
    ''' Phase 1 helper for external registrations: looks for an entry movement (CE, FE, IE, TE) of
    ''' the current oDRmte person, at the same company and filial, dated after dtFim. It returns 0
    ''' when one exists, which tells the caller to skip the person for this month, and 1 when none
    ''' does. It depends on oDRmte being positioned and on dtFim being set by the month loop.
    ''' </summary>
    Private Function fVerifTransf() As Integer
        Dim rsChefias As New ADODB.RecordsetClass

        Try

            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, _
                    "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If
            '
            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, _
                    "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If
            iLinhaErro = 0


            Dim hsSQL As String
            hsSQL = "SELECT * "
            hsSQL = hsSQL & " FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa="
            hsSQL = hsSQL & oDRmte.Fields("pesCodPessoa").Value
            '
            hsSQL = hsSQL & " AND hmvCodEmpresa ='" & SqlTexto(sCodEmp) & "' "
            hsSQL = hsSQL & " AND hmvNroFilial = " & oDRmte.Fields("mteNroFilial").Value
            '
            'verificar as movimentações no periodo do filtro pois como só podemos trabalhar
            'com a data do cadastro verifiquei que alguns casos no total os caras entraram no total
            'e foram transferidos depois no cadastro para filiais não participando do total
            '
            hsSQL = hsSQL & " AND hmvDataMovimentacao > " & CR77Lib.oLib.CR_fFormatData(String.Format("{0:dd/MM/yyyy}", CDate(dtFim)), mvarTipoBanco)
            hsSQL = hsSQL & " AND (hmvTipoMovimentacao ='CE' OR hmvTipoMovimentacao ='FE'"
            hsSQL = hsSQL & " Or hmvTipoMovimentacao ='IE' OR hmvTipoMovimentacao ='TE')"
            hsSQL = hsSQL & " ORDER BY hmvDataMovimentacao DESC"
            '
            Dim rsVerif As ADODB.Recordset = oCon.Execute(hsSQL)
            If Not rsVerif.EOF Then
                'tem registro valido(verifico nos chamadores)
                fVerifTransf = 0
            Else
                fVerifTransf = 1
            End If
            rsVerif.Close()

            ' On the guard paths and in the catch the function ends without assigning a value, so
            ' it returns Integer's default 0.
            Exit Function

        Catch ex As Exception

            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description + vbNewLine + ex.StackTrace(),
                          vbCritical, "Graf. Movimentações - fVerifTransf", False)

            mvarRetorno = 2

        End Try
    End Function


    '
    ' ************************************************************************
    Private Function fGeraRegC(ByVal pNroEstacao As Long) As Integer
        'Cada grupo é considerado fechado
        'exceto CE-DS que aparecem
        'na tabela de terminos se confirmar as seguintes condições:
        'a) Data de demissão está compreendida entre o mes/ano da competencia;
        'b) Data do desligamento é <= data de demissao considerada para os
        ' reconhecidamente demitidos e, OBVIAMENTE,
        ' > que a a última data de admissao considerada p ele.
        'Solicitação: 397
        ' ************************************************************************
        'Procura registros de HIST_MOVIMENTACAO para situacao de:
        '-----------------------------------------------------------
        ' a/ Admitidos: Existe algum registro c/ CS, CE, FS, FE, IS, IE, TS ou TE
        ' b/ Demitidos: Existe algum registro c/ CS, CE, FS, FE, IS, IE, TS ou TE
        ' d/ Transf. Entrada=
        ' e/ Transf. Saida-
        ' ----> se Mov. CAGED = 70 (Transf. Entrada-) ou >80 (Transf. Saida-)
        '       existir movimento novamente, a situação é invalidada.
        '
        Dim rsMovim As New ADODB.RecordsetClass
        ' fGeraRegC classifies the current oDRcgo person for the month into the vrTot counters in
        ' two steps. The entry step uses the latest entry movement up to dtFim, or else the
        ' contract start: an entry inside the month adds to the transfer-in or admission counters
        ' and to vrTotUDia, while an earlier one adds to vrTot1Dia. The exit step uses the
        ' rescission month and the month's exit movements to add dismissals or transfers out and
        ' subtract from vrTotUDia. Unexpected codes become occurrences; -1 aborts the build, 0
        ' continues.
        Dim vrDtRes As Long
        Dim rsCAGED As ADODB.Recordset = New ADODB.RecordsetClass
        Dim rsDeslig As New ADODB.RecordsetClass

        Try

            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, _
                                   "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If
            '
            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, _
                    "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If
            '
            iLinhaErro = 0
            ' Latest entry movement up to the end of the month for this person at the same company
            ' and filial; the DESC order makes the first row the most recent.
            Sql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa= " & oDRcgo.Fields("CodPessoa").Value
            Sql = Sql & " AND hmvCodEmpresa = '" & SqlTexto(sCodEmp) & "'"
            Sql = Sql & " AND hmvNroFilial = " & oDRcgo.Fields("NroFilial").Value
            'Verifica contratação para os admitidos em aberto em meses anteriores
            'Solicitação: 397 12/2001
            Sql = Sql & " AND hmvDataMovimentacao <= " & CR77Lib.oLib.CR_fFormatData(String.Format("{0:dd/MM/yyyy}", CDate(dtFim)), mvarTipoBanco)
            Sql = Sql & " AND (hmvTipoMovimentacao = 'CE' OR hmvTipoMovimentacao = 'FE'"
            Sql = Sql & " OR hmvTipoMovimentacao = 'IE' OR hmvTipoMovimentacao = 'TE' )"
            Sql = Sql & " ORDER BY hmvDataMovimentacao DESC"
            '
            rsCAGED = oCon.Execute(Sql)
            If Not rsCAGED.EOF Then
                'verificar se o usuário esteva desligado anteriormetne
                Sql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa= " & oDRcgo.Fields("CodPessoa").Value
                Sql = Sql & " AND hmvCodEmpresa ='" & SqlTexto(sCodEmp) & "'"
                Sql = Sql & " AND hmvNroFilial = " & oDRcgo.Fields("NroFilial").Value

                ' Exits dated on or after that latest entry but before the month starts mean the
                ' person had already left. In that case nothing is counted and the function
                ' returns 0 straight away, skipping the exit step as well.
                Sql = Sql & " AND hmvDataMovimentacao < " & CR77Lib.oLib.CR_fFormatData(String.Format("{0:dd/MM/yyyy}", CDate(dtInicio)), mvarTipoBanco)
                Sql = Sql & " AND hmvDataMovimentacao >= " & CR77Lib.oLib.CR_fFormatData(String.Format("{0:dd/MM/yyyy}", CDate(rsCAGED.Fields("hmvDataMovimentacao").Value)), mvarTipoBanco)

                Sql = Sql & " AND (hmvTipoMovimentacao = 'CS' OR hmvTipoMovimentacao ='FS'"
                Sql = Sql & " Or hmvTipoMovimentacao ='IS' OR hmvTipoMovimentacao ='TS')"
                Sql = Sql & " ORDER BY hmvDataMovimentacao DESC"
                '
                Dim rsSaida As ADODB.Recordset = oCon.Execute(Sql)
                Dim bSaida As Boolean = Not rsSaida.EOF
                rsSaida.Close()
                If bSaida Then
                    rsCAGED.Close()
                    fGeraRegC = 0
                    Exit Function
                End If
                '
                If Not IsDBNull(rsCAGED.Fields("hmvDataMovimentacao").Value) Then
                    'Solicitação: 654 LP 09/04/2001
                    If CDate(String.Format("{0:dd/MM/yyyy}", rsCAGED.Fields("hmvDataMovimentacao").Value)) >= CDate(String.Format("{0:dd/MM/yyyy}", dtInicio)) Then
                        'testa se o colaborador fez parte da estatística anteriormente
                        'Solicitação : 1008 - 18/08/2003
                        If Not IsDBNull(rsCAGED.Fields("hmvCodMovimCAGED").Value) _
                           AndAlso rsCAGED.Fields("hmvCodMovimCAGED").Value = "70" Then
                            'não entra no mes
                            vrTotUDia = vrTotUDia + 1
                            ' A latest entry inside the month with CAGED code 70 counts as a
                            ' transfer in and as +1 to the net change. Dates are formatted to
                            ' dd/MM/yyyy and parsed back, so the time of day is dropped: an entry
                            ' at 01/03/2023 14:00 counts for a month starting 01/03/2023.
                            vrTotTraEn = vrTotTraEn + 1
                        Else
                            vrOcorrencia = "Código de movimentação inválido" '70
                            ' Once the occurrence is stored, the entry step ends and processing
                            ' continues with the exit step at l0; only a -1 from fGravaOccor
                            ' aborts.
                            If fGravaOccor(3, pNroEstacao) <> -1 Then GoTo l0
                            fGeraRegC = -1
                            Exit Function
                        End If
                    Else
                        ' Latest entry before the month: the person was already present and is
                        ' counted in vrTot1Dia.
                        vrTot1Dia = vrTot1Dia + 1
                    End If
                End If
            Else
                'Solicitação: 1008
                If Not IsDBNull(oDRcgo.Fields("pfuDtInicioContrato").Value) Then
                    ' With no entry movement, the contract start decides. A start inside the month
                    ' needs an admission type, and a start before it counts as already present;
                    ' with no start date, nothing is counted in this step.
                    If CDate(String.Format("{0:dd/MM/yyyy}", oDRcgo.Fields("pfuDtInicioContrato").Value)) >= CDate(String.Format("{0:dd/MM/yyyy}", dtInicio)) Then
                        If Not IsDBNull(oDRcgo.Fields("pffCAGEDTpAdmissao").Value) Then
                            ' The admission type is converted to Integer, and the text case labels
                            ' then compare as numbers. Types 10, 20, 25 and 35 each add to their
                            ' own counter and to vrTotUDia; any other type, or a NULL type,
                            ' records an occurrence.
                            Select Case CInt(CR77Lib.IsDBNullToDouble(oDRcgo.Fields("pffCAGEDTpAdmissao").Value))
                                Case "10"
                                    'é normalmente admitido
                                    vrTot1Empr = vrTot1Empr + 1
                                    vrTotUDia = vrTotUDia + 1
                                Case "20"
                                    'é candidato a reemprego
                                    vrTotReemp = vrTotReemp + 1
                                    vrTotUDia = vrTotUDia + 1
                                Case "25"
                                    'é candidato a prazo determinado
                                    vrTotPrzDet = vrTotPrzDet + 1
                                    vrTotUDia = vrTotUDia + 1
                                Case "35"
                                    'é candidato a reintegração
                                    vrTotReInt = vrTotReInt + 1
                                    vrTotUDia = vrTotUDia + 1
                                Case Else
                                    vrOcorrencia = "Código de admissão inválido" '20
                                    If fGravaOccor(3, pNroEstacao) <> -1 Then GoTo l0
                                    fGeraRegC = -1
                                    Exit Function
                            End Select
                        Else
                            'Se o período de movimentação foi de janeiro/1999 a dez/1999
                            'não vai aparecer o colaborador, se não localizar admissão
                            'criar ocorrência que é checkada fora da função
                            vrOcorrencia = "Código de admissão inválido" '10
                            If fGravaOccor(3, pNroEstacao) <> -1 Then GoTo l0
                            fGeraRegC = -1
                            Exit Function
                        End If
                    Else
                        'não foi localizada admissão normal
                        vrTot1Dia = vrTot1Dia + 1
                    End If
                End If
            End If

' Every entry-step path meets at l0, which closes the entry recordset before the exit step reuses
' the variable.
l0:
            rsCAGED.Close()
            'solicitação 1008

            If Not IsDBNull(oDRcgo.Fields("pffDtRescisao").Value) Then
                ' Rescission month as yyyyMM: 15/03/2023 gives 202303, which equals the competence
                ' for March 2023. With no rescission date vrDtRes is 0 and cannot match.
                vrDtRes = CLng(Year(CDate(oDRcgo.Fields("pffDtRescisao").Value)) & Format(Month(CDate(oDRcgo.Fields("pffDtRescisao").Value)), "0#"))
            Else
                vrDtRes = 0
            End If
            '
            If vrDtRes = llCompetencia Then
                ' When the rescission falls in this month, the latest movement of any type up to
                ' dtFim is checked. If it is an exit (CS, FS, IS, TS), vrDtRes is cleared, so the
                ' person is handled below as a movement exit instead of by rescission cause.
                Sql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa= " & oDRcgo.Fields("CodPessoa").Value
                Sql = Sql & " AND hmvCodEmpresa ='" & SqlTexto(sCodEmp) & "'"
                Sql = Sql & " AND hmvNroFilial = " & oDRcgo.Fields("NroFilial").Value
                '
                'adicionado dtfim estava dtinicio
                '
                Sql = Sql & " AND hmvDataMovimentacao <= " & CR77Lib.oLib.CR_fFormatData(String.Format("{0:dd/MM/yyyy}", CDate(dtFim)), mvarTipoBanco)
                Sql = Sql & " ORDER BY hmvDataMovimentacao DESC"
                '
                rsCAGED = oCon.Execute(Sql)
                '
                If Not rsCAGED.EOF Then
                    '
                    If rsCAGED.Fields("hmvTipoMovimentacao").Value = "CS" _
                    Or rsCAGED.Fields("hmvTipoMovimentacao").Value = "FS" _
                    Or rsCAGED.Fields("hmvTipoMovimentacao").Value = "IS" _
                    Or rsCAGED.Fields("hmvTipoMovimentacao").Value = "TS" Then
                        vrDtRes = 0
                    End If

                End If
                rsCAGED.Close()

            End If

            If vrDtRes = llCompetencia Then

                If Not IsDBNull(oDRcgo.Fields("pffCAGEDCausaResc").Value) Then

                    ' The rescission cause is compared numerically. Each listed cause adds to its
                    ' own dismissal counter and subtracts 1 from vrTotUDia; any other cause, or a
                    ' NULL one, records an occurrence and then jumps to l1 to finish with 0.
                    Select Case CInt(oDRcgo.Fields("pffCAGEDCausaResc").Value)

                        Case "31" 'Solicitação: 1008
                            'sem justa causa (DS)
                            vrTotSemJu = vrTotSemJu + 1
                            vrTotUDia = vrTotUDia - 1
                        Case "32" 'Solicitação: 1008
                            'com justa causa (DS)
                            vrTotJusCa = vrTotJusCa + 1
                            vrTotUDia = vrTotUDia - 1
                        Case "40"
                            'deslig por comprovada iniciativa do empregado - (solicitação: 1008 - 18/08/2003)
                            vrTotEspon = vrTotEspon + 1
                            vrTotUDia = vrTotUDia - 1
                        Case "43"
                            'termino de prazo determinado - (solicitação: 1008 - 18/08/2003)
                            vrTotTermPrz = vrTotTermPrz + 1
                            vrTotUDia = vrTotUDia - 1
                        Case "45"
                            'termino de contrato - (solicitação: 1008 - 18/08/2003)
                            vrTotTerCo = vrTotTerCo + 1
                            vrTotUDia = vrTotUDia - 1
                        Case "50"
                            'se desligado por aposentadoria
                            vrTotApose = vrTotApose + 1
                            vrTotUDia = vrTotUDia - 1
                        Case "60"
                            'se desligado por morte
                            vrTotMorte = vrTotMorte + 1
                            vrTotUDia = vrTotUDia - 1
                        Case Else

                            vrOcorrencia = "Código de rescisao inválido" '40
                            If fGravaOccor(3, pNroEstacao) <> -1 Then GoTo l1
                            fGeraRegC = -1
                            Exit Function
                    End Select
                Else
                    'Solicitação: 608
                    'Se o período de movimentação foi de janeiro/1999 a dez/1999
                    'não vai aparecer o colaborador, se não localizar admissão
                    'criar ocorrência que é checkada fora da função
                    vrOcorrencia = "Código de rescisão inválido" '40
                    If fGravaOccor(3, pNroEstacao) <> -1 Then GoTo l1
                    fGeraRegC = -1
                    Exit Function
                End If
            Else

                ' No rescission was counted this month, so exit movements dated inside the month
                ' are looked up. CAGED code 80 counts as a transfer out and -1 on the net change;
                ' any other code records an occurrence, and processing continues unless
                ' fGravaOccor returns -1. If no exit is found, the exit step adds nothing.
                Sql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa= " & oDRcgo.Fields("CodPessoa").Value
                Sql = Sql & " AND hmvCodEmpresa ='" & SqlTexto(sCodEmp) & "'"
                Sql = Sql & " AND hmvNroFilial = " & oDRcgo.Fields("NroFilial").Value
                Sql = Sql & " AND hmvDataMovimentacao <= " & CR77Lib.oLib.CR_fFormatData(String.Format("{0:dd/MM/yyyy}", CDate(dtFim)), mvarTipoBanco)
                Sql = Sql & " AND hmvDataMovimentacao >= " & CR77Lib.oLib.CR_fFormatData(String.Format("{0:dd/MM/yyyy}", CDate(dtInicio)), mvarTipoBanco)
                Sql = Sql & " AND (hmvTipoMovimentacao ='CS' OR hmvTipoMovimentacao ='FS'"
                Sql = Sql & " Or hmvTipoMovimentacao ='IS' OR hmvTipoMovimentacao ='TS')"
                Sql = Sql & " ORDER BY hmvDataMovimentacao DESC"
                rsCAGED = oCon.Execute(Sql)

                If Not rsCAGED.EOF Then
                    'Solicitação: 1008 - 18/08/2003
                    If Not IsDBNull(rsCAGED.Fields("hmvCodMovimCAGED").Value) AndAlso rsCAGED.Fields("hmvCodMovimCAGED").Value = "80" Then
                        vrTotUDia = vrTotUDia - 1
                        vrTotTraSa = vrTotTraSa + 1
                    Else

                        vrOcorrencia = "Código de movimentação inválido" '60 - martelo batido 01/04/2003
                        If fGravaOccor(3, pNroEstacao) = -1 Then
                            fGeraRegC = -1
                            Exit Function
                        End If
                    End If
                End If
                rsCAGED.Close()
            End If
l1:
            ' l1 returns 0, so the caller moves on to the next person.
            fGeraRegC = 0
            '
        Catch ex As Exception

            ' The catch reports the error and sets Retorno; the function then returns the default
            ' 0, so the build continues with the next person.
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description + vbNewLine + ex.StackTrace(),
            vbCritical, "Graf. Movimentações - " + MethodBase.GetCurrentMethod().Name, 0)
            mvarRetorno = 2

        End Try

    End Function

    ''' <summary>
    ''' Writes one occurrence row for the current person, built from oDRmte in phase 1 or oDRcgo in
    ''' phase 2 according to vrFaseProc, with the message in vrOcorrencia and the next sequence
    ''' number. pTpOrg only matters in phase 1, where 1 takes the filial from mteNroFilial and other
    ''' values take it from hmvNroFilial. The row is saved through a separate occurrence writer on
    ''' the login-wide connection; success returns 0 and sets lgOcorr to 1.
    ''' </summary>
    Private Function fGravaOccor(ByVal pTpOrg As Integer, ByVal pNroEstacao As Long) As Integer
        Dim hvoCadGrafMovimentacaoOcorr As HCadGraficoMovimentacaoOcorr = New HCadGraficoMovimentacaoOcorr(CR77LibLogin.ZENTATRA.BDConexao, CR77LibLogin.ZENTATRA.BDClasse)
        Dim hvoGrafMovimentacaoOcorr As New HGraficoMovimentacaoOcorr

        Try

            iLinhaErro = 0

            With hvoGrafMovimentacaoOcorr

                .NroEstacao = pNroEstacao

                If vrFaseProc = 1 Then

                    .FaseProc = 1
                    .CodEmpresa = sCodEmp

                    If pTpOrg = 1 Then
                        .NroFilial = oDRmte.Fields("mteNroFilial").Value
                    Else
                        .NroFilial = oDRmte.Fields("hmvNroFilial").Value
                    End If

                    .CodTipoPessoa = oDRmte.Fields("pesTipoPessoa").Value
                    .CodPessoa = oDRmte.Fields("pesCodPessoa").Value
                    .Ocorrencia = vrOcorrencia
                    .NroFilialAtu = oDRmte.Fields("pesnroFilial").Value
                    .NroMatrExterno = oDRmte.Fields("pesMatrExterna").Value


                Else

                    .FaseProc = 2
                    .CodEmpresa = sCodEmp
                    .NroFilial = oDRcgo.Fields("NroFilial").Value
                    .CodTipoPessoa = oDRcgo.Fields("pesTipoPessoa").Value
                    .CodPessoa = oDRcgo.Fields("CodPessoa").Value
                    .Ocorrencia = vrOcorrencia
                    .NroFilialAtu = oDRcgo.Fields("pesnroFilial").Value
                    .NroMatrExterno = oDRcgo.Fields("pesMatrExterna").Value

                End If
                '
                contOcr = contOcr + 1
                ' contOcr is incremented first, so sequence numbers within a build run 1, 2, 3 in
                ' call order.
                .NroSeql = contOcr

                hvoCadGrafMovimentacaoOcorr.Salva(hvoGrafMovimentacaoOcorr)
                '
            End With

            '
            lgOcorr = 1
            fGravaOccor = 0

        Catch ex As Exception

            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description + vbNewLine + ex.StackTrace(),
             vbCritical, "Graf. Movimentações - " + MethodBase.GetCurrentMethod().Name, 0)
            mvarRetorno = 2

        End Try

    End Function

    ' ************************************************************************
    Public Sub GravaQuebra(ByVal pGraficoMovimentacao As HGraficoMovimentacao, ByVal pCompetAux As Long, ByRef pSQLDr As String, ByRef pControleQuebra As Integer)
        ' ************************************************************************

        Dim hvoCadGraficoMovimentacoes As HCadGraficoMovimentacoes = New HCadGraficoMovimentacoes(CR77LibLogin.ZENTATRA.BDConexao, CR77LibLogin.ZENTATRA.BDClasse)

        ' GravaQuebra writes the closed group's totals as five chart rows under the previous keys
        ' (iNroFilialAnt, sCodLotacaoAnt) and the given competence, then zeroes the counters for
        ' the next group; it must run before InicColab replaces those keys. Example: A was present
        ' before the month (vrTot1Dia 1); B was admitted with type 10 (vrTot1Empr 1, vrTotUDia 1);
        ' C was present and dismissed with cause 31 (vrTot1Dia 2, vrTotSemJu 1, vrTotUDia back to
        ' 0). This gives Ativos 2, Admitidos 1, Demitidos 1 and both transfer rows 0.
        iLinhaErro = 0
        '
        pGraficoMovimentacao.NroFilial = iNroFilialAnt
        pGraficoMovimentacao.CodLotacao = sCodLotacaoAnt
        pGraficoMovimentacao.CodGPS = 0
        ' CodGPS 0 and the sentinel CodArea fill the remaining key columns, which these rows do
        ' not use.
        pGraficoMovimentacao.CodArea = "XXXXXXXXXXXXXXXXX"
        'Solicitação: 1008 - alterações no grafico de movimentação
        '10/09/2003
        'Se reativar este modelo favor incluir  TESTE PELA DIRETORIA E ESCOPO
        'DESSA MUDANÇA PARA OS CASOS QUE JÁ ESTAO VIGENTES NO SISTEMA.
        'Inicialização apenas do campo cód pessoa pois o mesmo é a chave de gravação
        pGraficoMovimentacao.CodPessoa = 1
        ' CodPessoa 1 marks these as group total rows; GravaQuebraGeral writes the same keys with
        ' CodPessoa 0.
        pGraficoMovimentacao.Competencia = pCompetAux
        pGraficoMovimentacao.CodQuebra = 1
        pGraficoMovimentacao.DenomQuebra = "1 - Ativos"
        ' Ativos is the count of those already present plus the net change: 5 present and a
        ' vrTotUDia of -2 give 3.
        pGraficoMovimentacao.ValorInteiro = vrTotUDia + vrTot1Dia
        '
        hvoCadGraficoMovimentacoes.SalvaDireto(pSQLDr, pGraficoMovimentacao, pControleQuebra, 1)
        '
        With pGraficoMovimentacao
            .CodQuebra = 2
            .DenomQuebra = "2 - Admitidos"
            ' Admitidos sums the four admission types counted in fGeraRegC; transfers in are
            ' reported separately in row 4.
            .ValorInteiro = vrTot1Empr + vrTotReemp + vrTotReInt + vrTotPrzDet
            '
            hvoCadGraficoMovimentacoes.SalvaDireto(pSQLDr, pGraficoMovimentacao, pControleQuebra, 1)
            '
            .CodQuebra = 3
            .DenomQuebra = "3 - Demitidos"
            ' Demitidos sums the seven rescission causes; transfers out are reported separately in
            ' row 5.
            .ValorInteiro = vrTotSemJu + vrTotJusCa + vrTotEspon + vrTotTermPrz + vrTotTerCo + vrTotApose + vrTotMorte
            '
            hvoCadGraficoMovimentacoes.SalvaDireto(pSQLDr, pGraficoMovimentacao, pControleQuebra, 1)
            '
            .CodQuebra = 4
            .DenomQuebra = "4 - Transf./Entrada"
            .ValorInteiro = vrTotTraEn
            '
            hvoCadGraficoMovimentacoes.SalvaDireto(pSQLDr, pGraficoMovimentacao, pControleQuebra, 1)
            '
            .CodQuebra = 5
            .DenomQuebra = "5 - Transf./Saída"
            .ValorInteiro = vrTotTraSa
            '
            hvoCadGraficoMovimentacoes.SalvaDireto(pSQLDr, pGraficoMovimentacao, pControleQuebra, 1)
            '
        End With

        ' Clearing here is what makes each group's totals start from zero.
        vrTot1Dia = 0 'tem a mesma data do contrato
        vrTot1Empr = 0 'não tem rescisão e nao é candidato a reemprego
        vrTotReemp = 0 'não tem rescisão mais é candidato a reemprego
        vrTotTraEn = 0 'Transf. entrada
        vrTotReInt = 0 ' Reintegração
        vrTotPrzDet = 0 'prazo determinado
        vrTotSemJu = 0 ' Demitido
        vrTotJusCa = 0 ' Demitido
        vrTotEspon = 0 'deslig espontanea
        vrTotApose = 0
        vrTotMorte = 0
        vrTotTraSa = 0 'transf saída
        vrTotTerCo = 0 'deslig termino de contrato
        vrTotTermPrz = 0 'termino de prazo determinado
        vrTotUDia = 0

        '
        'A gravação é feita uma ou mais vezes ao fim da 
        'execução, caso haja algum pendente.
        '
    End Sub
    ''' <summary>
    ''' Writes the same five break rows as GravaQuebra under the same filial, lotação and
    ''' competence, but with CodPessoa 0 and every value 0, and it leaves the counters alone.
    ''' Because it is called right after GravaQuebra, it adds a zero-valued set beside each group's
    ''' totals rather than summing anything.
    ''' </summary>
    Public Sub GravaQuebraGeral(ByVal pGraficoMovimentacao As HGraficoMovimentacao, ByVal pCompetAux As Long, ByRef pSQLDr As String, ByRef pControleQuebra As Integer)
        Dim hvoCadGraficoMovimentacoes As HCadGraficoMovimentacoes = New HCadGraficoMovimentacoes(CR77LibLogin.ZENTATRA.BDConexao, CR77LibLogin.ZENTATRA.BDClasse)
        'Geração total
        'Solicitação 531:
        'Esta atividade foi cadastrada apenas para manter o link mostrando como roda o programa sistem
        'Solicitação 568 20/11/2001

        iLinhaErro = 0

        pGraficoMovimentacao.NroFilial = iNroFilialAnt
        pGraficoMovimentacao.CodLotacao = sCodLotacaoAnt
        pGraficoMovimentacao.CodGPS = 0
        pGraficoMovimentacao.CodArea = "XXXXXXXXXXXXXXXXX"
        'Solicitação: 1008 - alterações no grafico de movimentação
        '10/09/2003
        'Se reativar este modelo favor incluir  TESTE PELA DIRETORIA E ESCOPO
        'DESSA MUDANÇA PARA OS CASOS QUE JÁ ESTAO VIGENTES NO SISTEMA.
        'Inicialização apenas do campo cód pessoa pois o mesmo é a chave de gravação
        pGraficoMovimentacao.CodPessoa = 0
        pGraficoMovimentacao.Competencia = pCompetAux
        pGraficoMovimentacao.CodQuebra = 1
        pGraficoMovimentacao.DenomQuebra = "1 - Ativos"
        pGraficoMovimentacao.ValorInteiro = 0
        '
        hvoCadGraficoMovimentacoes.SalvaDireto(pSQLDr, pGraficoMovimentacao, pControleQuebra, 1)
        '
        With pGraficoMovimentacao
            '
            .CodQuebra = 2
            .DenomQuebra = "2 - Admitidos"
            .ValorInteiro = 0
            '
            hvoCadGraficoMovimentacoes.SalvaDireto(pSQLDr, pGraficoMovimentacao, pControleQuebra, 1)
            '
            .CodQuebra = 3
            .DenomQuebra = "3 - Demitidos"
            .ValorInteiro = 0
            '
            hvoCadGraficoMovimentacoes.SalvaDireto(pSQLDr, pGraficoMovimentacao, pControleQuebra, 1)
            '
            .CodQuebra = 4
            .DenomQuebra = "4 - Transf./Entrada"
            .ValorInteiro = 0
            '
            hvoCadGraficoMovimentacoes.SalvaDireto(pSQLDr, pGraficoMovimentacao, pControleQuebra, 1)
            '
            .CodQuebra = 5
            .DenomQuebra = "5 - Transf./Saída"
            .ValorInteiro = 0
            '
            hvoCadGraficoMovimentacoes.SalvaDireto(pSQLDr, pGraficoMovimentacao, pControleQuebra, 1)
            '
        End With
    End Sub
    ''' <summary>
    ''' Finds the person's lotação in force on pDataF: the most recent HIST_LOTACAO entry with an
    ''' entry date on or before that day, together with its LOTACAO name and entry date. The outputs
    ''' are blanked first, so a person with no history before pDataF gets empty strings and the
    ''' caller keeps its own lotação. Returns True when the query ran, and False on a guard failure
    ''' or exception.
    ''' </summary>
    Public Function BuscaLotacaoHistPessoa(ByVal pCodEmpresa As String, ByVal pCodPessoa As Long, ByRef pDataF As String, ByRef pCodLot As String, ByRef pNomeLot As String, ByRef pDataHist As String) As Boolean

        Dim hsSQL As String
        Dim rsLotacao As ADODB.Recordset = New ADODB.RecordsetClass

        Try
            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, _
                    "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, _
                    "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            pCodLot = "" : pNomeLot = ""
            pDataHist = ""
            '
            hsSQL = "Select hltDataEntrada,hltCodLotacao,lotDenominacao "
            ' EMPRESA_DESCRITOR maps the company to the company whose lotação table applies
            ' (dcrCodEmpLotac), so lotação codes are matched in that company rather than in
            ' pCodEmpresa itself.
            hsSQL = hsSQL & " FROM HIST_LOTACAO,LOTACAO, EMPRESA_DESCRITOR "
            hsSQL = hsSQL & " WHERE hltCodLotacao=lotCodLotacao"
            hsSQL = hsSQL & " And dcrCodEmpresa='" & SqlTexto(pCodEmpresa) & "'"
            hsSQL = hsSQL & " And lotCodEmpresa = dcrCodEmpLotac"
            hsSQL = hsSQL & " And hltCodPessoa = " & pCodPessoa
            ' pDataF is text such as "31/03/2023", parsed with CDate before being rendered as a
            ' SQL date literal for the database type.
            hsSQL = hsSQL & " And hltDataEntrada <= " & CR77Lib.oLib.CR_fFormatData(String.Format("{0:dd/MM/yyyy}", CDate(pDataF)), mvarTipoBanco)
            hsSQL = hsSQL & " ORDER BY hltDataEntrada DESC"
            '
            rsLotacao = oCon.Execute(hsSQL)
            '
            If Not rsLotacao.EOF Then
                pCodLot = "" & rsLotacao.Fields("hltCodLotacao").Value
                pNomeLot = "" & rsLotacao.Fields("lotDenominacao").Value
                If Not IsDBNull(rsLotacao.Fields("hltDataEntrada").Value) Then
                    pDataHist = rsLotacao.Fields("hltDataEntrada").Value
                Else
                    pDataHist = ""
                End If
                '
            End If

            BuscaLotacaoHistPessoa = True

        Catch ex As Exception

            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description + vbNewLine + ex.StackTrace(),
            vbCritical, "Graf. Movimentações - " + MethodBase.GetCurrentMethod().Name, 0)

            mvarRetorno = 2

        End Try
        '
    End Function

    ''' <summary>
    ''' Moves the current break keys into the previous ones. It is called after a group's rows are
    ''' written, so the next group is saved under its own filial and lotação.
    ''' </summary>
    Public Sub InicColab()

        iNroFilialAnt = iNroFilialAtu
        sCodLotacaoAnt = sCodLotacaoAtu
        '
        '
    End Sub

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a SQL literal: it's becomes it''s.
    ''' </summary>
    Private Function SqlTexto(ByVal pValor As String) As String
        Return Replace(pValor, "'", "''")
    End Function
End Class
End Namespace
