' Reads lotação records, their metas and their cost-center mappings through an ADO connection, and
' returns them as HLotacao, HMetasLotacao, HLotacoes, Collection or HStrObjeto objects. Each query
' method runs guard checks first: company code where required, then connection, then database
' type. It then builds a SQL string with apostrophe-doubled parameters, runs it with Execute and
' copies columns into the result object. Failures are reported through CR77Lib.oErr.CR_ExibeErros
' instead of being thrown, and the method leaves 2 in mvarRetorno for callers to read through
' Retorno. A caller must supply a non-null connection and a database type other than -1 before any
' query returns data.
Imports ADODB

Public Class HCadLotacao

    Private mvarChaveExiste As Boolean = False
    Private mvarBuscaChave As Boolean = False
    Private oCon As ADODB.Connection = Nothing
    Private mvarDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' Exposed through Retorno. The shown methods only ever write 2 here, each time a guard fails
    ''' or an exception is caught; it starts at 0.
    ''' </summary>
    Private mvarRetorno As Short
    Private mvarTotalSet As Boolean
    Private mvarOrdemSet As Short
    ''' <summary>
    ''' -1 marks the database type as unset, and every query method refuses to run while it holds
    ''' that value. The constructor overwrites it, so it stays -1 only if the caller passes -1 and
    ''' never sets TipoBanco.
    ''' </summary>
    Private mvarTipoBanco As Short = -1

    ''' <summary>
    ''' Keeps a reference to the caller's connection, so closing or reopening it elsewhere affects
    ''' every later query made by this instance.
    ''' </summary>
    Public Sub New(ByVal pCon As ADODB.Connection, ByVal pTipoBanco As Short)
        oCon = pCon
        mvarTipoBanco = pTipoBanco
    End Sub

    ''' <summary>
    ''' Each query copies this connection into a local at its start, so a new value takes effect
    ''' from the next call.
    ''' </summary>
    Public Property BD() As ADODB.Connection
        Get
            BD = oCon
        End Get
        Set(ByVal Value As ADODB.Connection)
            oCon = Value
            mvarTotalSet = True
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mvarRetorno
        End Get
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mvarTotalSet = Value
        End Set
    End Property

    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal Value As Short)
            mvarTipoBanco = Value
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mvarOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Looks up one lotação by company and lotação code. EMPRESA_DESCRITOR maps the given company
    ''' to dcrCodEmpLotac, which is what LOTACAO rows are matched against.
    ''' </summary>
    Public Function BuscaLotacao(ByVal pCodEmpresa As String, ByVal pCodLotacao As String) As HLotacao

        Dim prs As ADODB.Recordset
        Dim vStrSql As String
        Dim oLotacao As HLotacao
        Dim rCon As ADODB.Connection = oCon

        Try

            ' This check runs before the result object exists, so an empty company yields Nothing.
            ' The two guards below run after the assignment and yield an empty HLotacao instead.
            If pCodEmpresa = "" Then
                'Empresa não indicada
                CR77Lib.oErr.CR_ExibeErros(101, "", vbCritical, "Método: " & Reflection.MethodBase.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            oLotacao = New HLotacao
            BuscaLotacao = oLotacao

            If rCon Is Nothing Then
                'O objeto BD não foi setado
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " & Reflection.MethodBase.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            If Me.mvarTipoBanco = -1 Then
                'Tipo de Banco de Dados não foi definido
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " & Reflection.MethodBase.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            vStrSql = "SELECT L.lotCodLotacao, L.lotDenominacao"
            vStrSql = vStrSql & " FROM  LOTACAO L,EMPRESA_DESCRITOR E"
            vStrSql = vStrSql & " WHERE L.lotCodEmpresa=E.dcrCodEmpLotac"
            ' Replace doubles each apostrophe so the value stays inside the quoted literal: a code
            ' A'B is written as 'A''B'.
            vStrSql = vStrSql & " AND E.dcrCodEmpresa='" & Replace(pCodEmpresa, "'", "''") & "'"
            vStrSql = vStrSql & " AND L.lotCodLotacao = '" & Replace(pCodLotacao, "'", "''") & "'"

            prs = rCon.Execute(vStrSql, , 0)

            ' Only the first matching row is read. When no row matches, the HLotacao is returned
            ' with none of its fields set by this method.
            If Not prs.EOF Then
                oLotacao.CodLotacao = prs.Fields("lotCodLotacao").Value
                oLotacao.Denominacao = prs.Fields("lotDenominacao").Value
            End If

            prs.Close()

        Catch excpt As Exception
            'Houve um erro inesperado

            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & vbCrLf & excpt.StackTrace, vbCritical, "HLotacoes - " & Reflection.MethodBase.GetCurrentMethod.Name, 0)
            ' Inside this Catch, Err carries the caught exception's number and description. The
            ' object already assigned as the result, if any, is still returned, possibly partly
            ' filled.
            mvarRetorno = 2

        End Try

    End Function

    ''' <summary>
    ''' Follows the same guard order and company join as BuscaLotacao, but reads WEB_LOTACAO_META
    ''' with SELECT M.* and fills the four meta text fields from the first matching row.
    ''' </summary>
    Public Function MTLCOM_BuscaMetas(ByVal pCodEmpresa As String, ByVal pCodLotacao As String) As HMetasLotacao

        Dim prs As ADODB.Recordset
        Dim vStrSql As String
        Dim oMeta As HMetasLotacao
        Dim rCon As ADODB.Connection = oCon

        Try

            If pCodEmpresa = "" Then
                'Empresa não indicada
                CR77Lib.oErr.CR_ExibeErros(101, "", vbCritical, "Método: " & Reflection.MethodBase.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            oMeta = New HMetasLotacao
            MTLCOM_BuscaMetas = oMeta

            If rCon Is Nothing Then
                'O objeto BD não foi setado
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " & Reflection.MethodBase.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            If Me.mvarTipoBanco = -1 Then
                'Tipo de Banco de Dados não foi definido
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " & Reflection.MethodBase.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            vStrSql = "SELECT M.*"
            vStrSql = vStrSql & " FROM  WEB_LOTACAO_META M,EMPRESA_DESCRITOR E"
            vStrSql = vStrSql & " WHERE M.CodEmpresa=E.dcrCodEmpLotac"
            vStrSql = vStrSql & " AND E.dcrCodEmpresa='" & Replace(pCodEmpresa, "'", "''") & "'"
            vStrSql = vStrSql & " AND M.CodLotacao = '" & Replace(pCodLotacao, "'", "''") & "'"

            prs = rCon.Execute(vStrSql, , 0)

            If Not prs.EOF Then
                oMeta.CodLotacao = prs.Fields("CodLotacao").Value
                ' The "" & prefix turns a NULL meta column into an empty string, so missing metas
                ' arrive as "". CodLotacao above is assigned without that prefix.
                oMeta.Meta1 = "" & prs.Fields("Meta1").Value
                oMeta.Meta2 = "" & prs.Fields("Meta2").Value
                oMeta.Meta3 = "" & prs.Fields("Meta3").Value
                oMeta.Meta4 = "" & prs.Fields("Meta4").Value
            End If

            prs.Close()

        Catch excpt As Exception
            'Houve um erro inesperado

            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & vbCrLf & excpt.StackTrace, vbCritical, "HLotacoes - " & Reflection.MethodBase.GetCurrentMethod.Name, 0)
            mvarRetorno = 2
        End Try

    End Function

    ''' <summary>
    ''' Returns the company's lotações, ordered by name when OrdemAlfa is True and by code
    ''' otherwise.
    ''' </summary>
    Public Function Carrega(ByVal CodEmpresa As String, ByVal OrdemAlfa As Boolean) As HLotacoes

        Dim prs As ADODB.Recordset
        Dim oLotacao As HLotacao
        Dim vStrSql As String
        Dim oLotacoes As New HLotacoes
        Dim rCon As ADODB.Connection = oCon

        ' Because the result is assigned before the Try, callers always get an HLotacoes. It is
        ' empty when a guard fails or nothing matches, and may be partial if an exception stops
        ' the loop midway.
        Carrega = oLotacoes

        Try

            If CodEmpresa = "" Then
                'Empresa não indicada
                CR77Lib.oErr.CR_ExibeErros(101, "", vbCritical, "Método: " & Reflection.MethodBase.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            If rCon Is Nothing Then
                'O objeto BD não foi setado
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " & Reflection.MethodBase.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            If Me.mvarTipoBanco = -1 Then
                'Tipo de Banco de Dados não foi definido
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " & Reflection.MethodBase.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            vStrSql = "SELECT L.lotCodLotacao, L.lotDenominacao"
            vStrSql = vStrSql & " FROM  LOTACAO L,EMPRESA_DESCRITOR E"
            vStrSql = vStrSql & " WHERE L.lotCodEmpresa=E.dcrCodEmpLotac"
            vStrSql = vStrSql & " AND E.dcrCodEmpresa='" & Replace(CodEmpresa, "'", "''") & "'"
            ' Rows with lotHabilitado = 1 are excluded and any other non-NULL value passes; NULL
            ' rows also drop out, since a <> comparison with NULL is not true. BuscaOrganograma is
            ' stricter and keeps only 0, so a row holding 2 is listed here but not there.
            vStrSql = vStrSql & " AND L.lotHabilitado <> 1"

            If OrdemAlfa Then
                vStrSql = vStrSql & " ORDER BY L.lotDenominacao ASC"
            Else
                vStrSql = vStrSql & " ORDER BY L.lotCodLotacao ASC"
            End If

            'Abrindo conjunto de registros para buscar as lotações 
            prs = rCon.Execute(vStrSql, , 0)

            With prs
                Do While Not prs.EOF

                    ' A fresh HLotacao per row keeps every entry in oLotacoes a separate object.
                    ' The loop then advances with MoveNext until EOF.
                    oLotacao = New HLotacao

					oLotacao.CodLotacao = prs.Fields("lotCodLotacao").Value
					oLotacao.Denominacao = prs.Fields("lotDenominacao").Value
                    oLotacoes.Inclui(oLotacao)

                    prs.MoveNext()
                Loop

                prs.Close()

            End With

        Catch excpt As Exception
            'Erro inesperado

            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & vbCrLf & excpt.StackTrace, vbCritical, "HLotacoes - " & Reflection.MethodBase.GetCurrentMethod.Name, 0)
            mvarRetorno = 2

        End Try

    End Function

    ''' <summary>
    ''' Lists a company's lotações with their parent node code (lotNodoPai), ordered by
    ''' lotChaveAcesso, in a 1-based Visual Basic Collection. It filters LOTACAO by lotCodEmpresa
    ''' directly, without translating the company through EMPRESA_DESCRITOR, and has no
    ''' empty-company check. An empty code simply matches rows whose company is ''.
    ''' </summary>
    Public Function BuscaOrganograma(ByVal pCodEmpresa As String) As Collection

        Dim prs As ADODB.Recordset
        Dim oLotacao As HLotacao
        Dim vStrSql As String
        Dim oLotacoes As Collection = New Collection
        Dim rCon As ADODB.Connection = oCon

        BuscaOrganograma = oLotacoes

        Try

            If rCon Is Nothing Then
                'O objeto BD não foi setado
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " & Reflection.MethodBase.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            If Me.mvarTipoBanco = -1 Then
                'Tipo de Banco de Dados não foi definido
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " & Reflection.MethodBase.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            vStrSql = "SELECT  L.lotCodLotacao," & "L.lotDenominacao," & "L.lotNodoPai"
            vStrSql = vStrSql & " FROM LOTACAO L"
            vStrSql = vStrSql & " WHERE L.lotHabilitado =0"
            vStrSql = vStrSql & " AND L.lotCodEmpresa='" & Replace(pCodEmpresa, "'", "''") & "'"
            vStrSql = vStrSql & " ORDER BY L.lotChaveAcesso"

            prs = rCon.Execute(vStrSql, , 0)

            Do While Not prs.EOF

                oLotacao = New HLotacao
                ' The "" & prefix makes NULL codes, names and parent codes arrive as empty strings
                ' instead of DBNull.
                oLotacao.CodLotacao = "" & prs.Fields("lotCodlotacao").Value
                oLotacao.Denominacao = "" & prs.Fields("lotDenominacao").Value
                oLotacao.NodoPai = "" & prs.Fields("lotNodoPai").Value

                oLotacoes.Add(oLotacao)

                prs.MoveNext()
            Loop

            prs.Close()

        Catch excpt As Exception
            'Erro inesperado

            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & vbCrLf & excpt.StackTrace, vbCritical, "HLotacoes - " & Reflection.MethodBase.GetCurrentMethod.Name, 0)
            mvarRetorno = 2

        End Try

    End Function

    ''' <summary>
    ''' Finds the cost center mapped to a lotação in MAPA_CUSTO, joined to CENTRO_CUSTO on both
    ''' company and cost-center code. The join ties mapCodEmpresa to ccuCodEmpresa, so a row comes
    ''' back only when pEmpLotacao and pEmpCCusto compare equal in the database.
    ''' </summary>
    Public Function BuscaCentroCustoMapeado(ByVal pEmpLotacao As String, _
                                            ByVal pEmpCCusto As String, _
                                            ByVal pCodLotacao As String) As HStrObjeto

        Dim prs As ADODB.Recordset
        Dim vStrSql As String
        Dim CCusto As HStrObjeto
        Dim rCon As ADODB.Connection = oCon

        Try

            If rCon Is Nothing Then
                'O objeto BD não foi setado
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " & Reflection.MethodBase.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            If Me.mvarTipoBanco = -1 Then
                'Tipo de Banco de Dados não foi definido
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " & Reflection.MethodBase.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            ' The result object is created only after both guards. A guard failure therefore
            ' returns Nothing, while a query that finds nothing returns an empty HStrObjeto.
            CCusto = New HStrObjeto
            BuscaCentroCustoMapeado = CCusto

            vStrSql = "SELECT mapCodCentroCusto, ccuDenominacao "
            vStrSql = vStrSql & " FROM MAPA_CUSTO, CENTRO_CUSTO"
            vStrSql = vStrSql & " WHERE mapCodEmpresa=ccuCodEmpresa"
            vStrSql = vStrSql & " AND mapCodCentroCusto = ccuCodCentroCusto"
            vStrSql = vStrSql & " AND mapCodEmpresa = '" & Replace(pEmpLotacao, "'", "''") & "'"
            vStrSql = vStrSql & " AND ccuCodEmpresa ='" & Replace(pEmpCCusto, "'", "''") & "'"
            vStrSql = vStrSql & " AND mapCodLotacao = '" & Replace(pCodLotacao, "'", "''") & "'"

            prs = rCon.Execute(vStrSql, , 0)

            ' Only the first row is read if several mappings match the same lotação.
            If Not prs.EOF Then
                CCusto.Codigo = prs.Fields("mapCodCentroCusto").Value
                CCusto.Descricao = prs.Fields("ccuDenominacao").Value
            End If

            prs.Close()

        Catch excpt As Exception
            'Houve um erro inesperado

            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & vbCrLf & excpt.StackTrace, vbCritical, "HLotacoes - " & Reflection.MethodBase.GetCurrentMethod.Name, 0)
            mvarRetorno = 2

        End Try

    End Function

    ''' <summary>
    ''' Works the other way round from BuscaCentroCustoMapeado: given a company and a cost-center
    ''' code, it reads the lotação mapped to that cost center in MAPA_CUSTO. As there, a guard
    ''' failure returns Nothing and no match returns an empty HStrObjeto.
    ''' </summary>
    Public Function BuscaLotacaoMapeada(ByVal pEmpLotacao As String, _
                                        ByVal pCodCCusto As String) As HStrObjeto

        Dim prs As ADODB.Recordset
        Dim vStrSql As String
        Dim Lotacao As HStrObjeto
        Dim rCon As ADODB.Connection = oCon

        Try

            If rCon Is Nothing Then
                'O objeto BD não foi setado
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " & Reflection.MethodBase.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            If Me.mvarTipoBanco = -1 Then
                'Tipo de Banco de Dados não foi definido
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " & Reflection.MethodBase.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            Lotacao = New HStrObjeto
            BuscaLotacaoMapeada = Lotacao

            vStrSql = "SELECT lotCodLotacao,lotDenominacao"
            vStrSql = vStrSql & " FROM MAPA_CUSTO, LOTACAO"
            vStrSql = vStrSql & " WHERE mapCodEmpresa=lotCodEmpresa"
            vStrSql = vStrSql & " AND mapCodLotacao=lotCodLotacao"
            ' The closing apostrophe of the company literal starts the next line's string, so the
            ' two lines together produce mapCodEmpresa = 'X' AND mapCodCentroCusto = 'Y'.
            vStrSql = vStrSql & " AND mapCodEmpresa = '" & Replace(pEmpLotacao, "'", "''")
            vStrSql = vStrSql & "' AND mapCodCentroCusto = '" & Replace(pCodCCusto, "'", "''") & "'"

            prs = rCon.Execute(vStrSql, , 0)

            ' With no ORDER BY, if several lotações map to one cost center, which row comes first
            ' depends on the database.
            If Not prs.EOF Then
                Lotacao.Codigo = prs.Fields("lotCodLotacao").Value
                Lotacao.Descricao = prs.Fields("lotDenominacao").Value
            End If

            prs.Close()

        Catch excpt As Exception
            'Houve um erro inesperado

            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & vbCrLf & excpt.StackTrace, vbCritical, "HLotacoes - " & Reflection.MethodBase.GetCurrentMethod.Name, 0)
            mvarRetorno = 2

        End Try

    End Function

End Class
