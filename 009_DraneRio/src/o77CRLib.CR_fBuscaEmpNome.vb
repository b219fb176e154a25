' Lookup helpers for the o77CRLib class that each build one SQL string, run it with
' CR77LibLogin.ZENTATRA.BDConexao.Execute, read the first row or rows of the returned ADODB
' recordset and close it before returning. Most functions route failures to an Erro_Renamed
' handler that reports through CR77Lib.oErr, sets a fallback result and resumes at
' Termina_Renamed, where the recordset is closed if it was ever assigned. Some results are also
' written to shared class state (mvarEmpNome, mvarNrolicenca, mvarNroEstacoes, mvarValorPassagem,
' CRObsoletas.I_iRITipo) for callers to read after the call. mvarEsquema and mvarTipoBanco are
' read but not set here, so they must be prepared before the functions that use them run.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary
Imports VBLibrary.VB6VariantMethods

Partial Friend Class o77CRLib
	
    '+----------------------------------------------------------------------------------+
    '| Função  : fBuscaEmpNome                                                          |
    '| Objetivo: busca o nome da empresa e grava NroEstacoes e nroLicensa para empresa  |
    '+----------------------------------------------------------------------------------+
    Public Function CR_fBuscaEmpNome(ByVal pCodEmp As String) As String
        Dim rs As ADODB.Recordset
        Dim sSql As String = ""
        On Error Resume Next
        ' Both counters are zeroed before the query, so an unknown company code leaves them at 0
        ' rather than holding the previous company's values.
        mvarNrolicenca = 0
        mvarNroEstacoes = 0
        CR_fBuscaEmpNome = ""
        sSql = "SELECT * FROM " & mvarEsquema & "EMPRESA "
        ' Embedded single quotes are doubled so the code stays inside the SQL string literal; the
        ' same pattern is used for every text parameter below.
        sSql = sSql & " WHERE empCodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"

        rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSql, , 0)
        If Not rs.EOF Then
            ' The razão social is both returned and cached in mvarEmpNome, and the licence and
            ' station counts come from the same row, so one call fills all three fields.
            CR_fBuscaEmpNome = rs.Fields("empRazaoSocial").Value
            mvarEmpNome = rs.Fields("empRazaoSocial").Value
            mvarNrolicenca = rs.Fields("empNroLicenca").Value
            mvarNroEstacoes = rs.Fields("empNroEstacoes").Value
        End If
        rs.Close()
        rs = Nothing
    End Function

    '+----------------------------------------------------------------------------------+
    '| Função  : fBuscaEmpNomeFantasia                                                  |
    '| Objetivo: busca o nome fantasia da empresa             .........                 |
    '+----------------------------------------------------------------------------------+
    Public Function CR_fBuscaEmpNomeFantasia(ByVal pCodEmp As String) As String
        Dim rs As ADODB.Recordset
        Dim sSql As String = ""
        On Error Resume Next

        ' The table name here has no mvarEsquema prefix, so it resolves against the connection's
        ' default schema.
        sSql = "SELECT * FROM EMPRESA WHERE empCodEmpresa = '" & Replace(pCodEmp, "'", "''") & "' "
        rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSql, , 0)

        ' No matching company yields an empty string rather than an error.
        If rs.EOF Then
            CR_fBuscaEmpNomeFantasia = ""
        Else
            CR_fBuscaEmpNomeFantasia = rs.Fields("empNomeFantasia").Value
        End If

        rs.Close()
        rs = Nothing
    End Function

    '+----------------------------------------------------------------------------------+
    '| Função  : fBuscaFaltas                                                           |
    '| Objetivo: Busca o total de faltas acumuladas no(s) mês(es) anterior              |
    '+----------------------------------------------------------------------------------+
    Public Function CR_fBuscaFaltas(ByVal pCodPess As Integer, ByVal P6 As Short, ByVal P5 As Short, ByVal p4 As Short, ByVal P3 As Object, ByVal p2 As String, ByVal p1 As Object) As Double
        Dim sSql As String
        Dim rs As ADODB.Recordset
        Dim iDataIni As Integer
        Dim iDataFim As Integer
        Dim vAux As Object
        Dim vAux1 As Object
        Dim vTotFaltas As Double

        On Error GoTo Erro_Renamed

        sSql = ""

        ' A value that is not a date is reported with message 22 and jumps to DataInvalida, which
        ' returns 0 and still passes through the cleanup label.
        If Not IsDate6(p1) Then
            CR77Lib.oErr.CR_Msg(22, 16, "Busca Faltas Acumuladas")
            GoTo DataInvalida
        End If

        vAux = p1
        ' Under Option Strict Off the year and the zero-padded month are concatenated as text and
        ' converted to Integer, giving a YYYYMM competence; a p1 in month 03 of year YYYY gives
        ' YYYY03.
        iDataIni = Year(CDate(vAux)) & (Format6(Month(CDate(vAux)), "0#", False, False))
        ' P6 counts months including the current one, so the start moves back P6 - 1 months: P6 =
        ' 3 from month 03 gives month 01, and P6 = 1 keeps the same month.
        vAux1 = DateAdd6("m", (P6 * -1) + 1, vAux)
        iDataFim = Year(CDate(vAux1)) & (Format6(Month(CDate(vAux1)), "0#", False, False))

        sSql = "SELECT sum(finValorReferencia) as SR, Sum(finValorMonetario) As SV"
        sSql = sSql & " FROM FICHAFINANC_DETALHE WHERE "
        sSql = sSql & " finCodPessoa=" & pCodPess
        ' The range is inclusive at both ends and compares the numeric YYYYMM competences, so with
        ' P6 = 3 it covers three monthly competences.
        sSql = sSql & " AND finDataCompet >= " & iDataFim
        sSql = sSql & " AND finDataCompet <= " & iDataIni

        ' The secondary payroll type and characteristic filters apply only when p2 is non-blank;
        ' otherwise every payroll type for the rubric is summed.
        If Trim(p2) <> "" Then
            If Trim(P3) = "" Then
                ' A blank P3 becomes 0 so the unquoted numeric comparison on finCaracFolha always
                ' gets a value.
                P3 = 0
            End If
            sSql = sSql & " AND finTipoFolhaSecund='" & Replace(p2, "'", "''") & "'"
            sSql = sSql & " AND finCaracFolha=" & P3
        End If

        sSql = sSql & " AND finCodigoRubrica=" & p4

        vTotFaltas = 0

        rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSql, , 0)

        ' An aggregate query returns one row even when nothing matches, so the P5 choice decides
        ' which sum is used: 0 selects the finValorReferencia total, any other value the
        ' finValorMonetario total.
        If Not rs.EOF Then
            If P5 = 0 Then
                ' Prefixing 0 keeps the text numeric before CR_fFormataValor, e.g. a sum of 12.5
                ' becomes "012.5", which is still 12.5.
                vTotFaltas = CR77Lib.oLib.CR_fFormataValor(CStr(0 & rs.Fields("SR").Value))
            Else
                vTotFaltas = CR77Lib.oLib.CR_fFormataValor(CStr(0 & rs.Fields("sV").Value))
            End If
        End If
        CR_fBuscaFaltas = vTotFaltas

Termina_Renamed:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function
Erro_Renamed:
        ' After the error is reported, the function falls through with its default return of 0.
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Faltas Acumuladas")
        Resume Termina_Renamed

DataInvalida:
        CR_fBuscaFaltas = 0
        GoTo Termina_Renamed

    End Function

    '+----------------------------------------------------------------------------------+
    '| Função  : fBuscaFeriasCompet                                                     |
    '| Objetivo: Verifica se uma pessoa tem uma ou duas férias na competência lancada   |
    '+----------------------------------------------------------------------------------+
    Public Function CR_fBuscaFeriasCompet(ByVal pCodPess As Integer, ByVal pCompet As Integer, ByRef pFeriaUm As Object, ByRef pFeriaDois As Object) As Boolean
        Dim sSql As String
        Dim rs As ADODB.Recordset
        Dim iFerias As Short

        On Error GoTo Erro_Renamed

        ' The result is set to False and both output parameters to "" before querying, so callers
        ' always see defined values even when no row matches.
        sSql = "SELECT fihDtInicVigencia"
        CR_fBuscaFeriasCompet = False
        pFeriaUm = ""
        pFeriaDois = ""

        sSql = sSql & " FROM FICHAFINANC_HEADER, TIPOFOLHA WHERE "
        sSql = sSql & " fihCodPessoa=" & pCodPess
        sSql = sSql & " AND fihDataCompet = " & pCompet
        ' The join with TIPOFOLHA keeps only headers whose secondary payroll type is registered
        ' with tflTipoFolha = 1.
        sSql = sSql & " AND fihTipoFolhaSecund = tflCodFolha"
        sSql = sSql & " AND tflTipoFolha = 1"
        ' Ordering by start date makes pFeriaUm the earliest start and pFeriaDois the second one.
        sSql = sSql & " ORDER BY fihDtInicVigencia"

        rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSql, , 0)

        If Not rs.EOF Then
            iFerias = 0
            Do While Not rs.EOF
                iFerias = iFerias + 1
                ' Rows after the second are still counted but not stored.
                If iFerias = 1 Then
                    pFeriaUm = rs.Fields("fihDtInicVigencia").Value
                ElseIf iFerias = 2 Then
                    pFeriaDois = rs.Fields("fihDtInicVigencia").Value
                End If
                rs.MoveNext()
            Loop
            ' A single row fills pFeriaUm yet returns False; True is returned only when two or
            ' more rows match in the competence.
            If iFerias > 1 Then
                CR_fBuscaFeriasCompet = True
            End If
        End If

Termina_Renamed:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function
Erro_Renamed:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Férias na Competência")
        CR_fBuscaFeriasCompet = False
        Resume Termina_Renamed

    End Function

    '+----------------------------------------------------------------------------------+
    '| Função  : fBuscaGrauInstr                                                        |
    '| Objetivo: Busca o Grau de instrução da pessoa indicada                           |
    '+----------------------------------------------------------------------------------+
    Public Function CR_fBuscaGrauInstr(ByVal CodPessoa As Integer) As String
        Dim sSql As String
        Dim rs As ADODB.Recordset

        On Error GoTo Erro_Renamed
        sSql = "SELECT pfiGrauInstrucao FROM PESSOA_FISICA WHERE pfiCodPessoa = " & CodPessoa
        rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSql, , 0)

        If Not rs.EOF Then
            ' The stored value is trimmed of surrounding spaces, unlike the PIS and RG lookups
            ' below, which return the field as read.
            CR_fBuscaGrauInstr = Trim(rs.Fields("pfiGrauInstrucao").Value)
        Else
            CR_fBuscaGrauInstr = ""
        End If
        sSql = ""
Termina_Renamed:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function
Erro_Renamed:
        ' Errors are shown through CR_ExibeErros with code 16 and the caller gets an empty string.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Grau Instrução", 0)
        CR_fBuscaGrauInstr = ""
        Resume Termina_Renamed
    End Function

    '+----------------------------------------------------------------------------------+
    '| Função  : fBuscaPIS                                                              |
    '| Objetivo: Busca o PIS da pessoa indicada                                         |
    '+----------------------------------------------------------------------------------+
    Public Function CR_fBuscaPIS(ByVal CodPessoa As Integer) As String
        Dim sSql As String = ""
        Dim rs As ADODB.Recordset
        On Error GoTo Erro_Renamed

        sSql = "SELECT pfiPISNumeroDigito FROM PESSOA_FISICA WHERE pfiCodPessoa = " & CodPessoa
        rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSql, , 0)
        ' A person with no PESSOA_FISICA row gets an empty string, the same value returned after
        ' an error, so callers cannot tell the two apart.
        If Not rs.EOF Then
            CR_fBuscaPIS = rs.Fields("pfiPISNumeroDigito").Value
        Else
            CR_fBuscaPIS = ""
        End If
        sSql = ""
Termina_Renamed:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function
Erro_Renamed:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Busca PIS")
        CR_fBuscaPIS = ""
        Resume Termina_Renamed

    End Function

    '+----------------------------------------------------------------------------------+
    '| Função  : fBuscaRG                                                               |
    '| Objetivo: Busca a identidade da pessoa indicada                                  |
    '+----------------------------------------------------------------------------------+
    Public Function CR_fBuscaRG(ByVal CodPessoa As Integer) As String
        Dim sSql As String
        Dim rs As ADODB.Recordset

        On Error GoTo Erro_Renamed
        sSql = "SELECT pfiDINumero FROM PESSOA_FISICA WHERE pfiCodPessoa = " & CodPessoa
        ' Same lookup pattern as the PIS search, reading pfiDINumero for the person.
        rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSql, , 0)

        If Not rs.EOF Then
            CR_fBuscaRG = rs.Fields("pfiDINumero").Value
        Else
            CR_fBuscaRG = ""
        End If
        sSql = ""
Termina_Renamed:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function
Erro_Renamed:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca RG", 0)
        CR_fBuscaRG = ""
        Resume Termina_Renamed
    End Function

    '+----------------------------------------------------------------------------------+
    '| Função  : fBuscaRI                                                               |
    '| Objetivo: Busca o tipo do Reg. Interno | -1 Ok 0 Não                              |
    '+----------------------------------------------------------------------------------+
    Public Function CR_fBuscaRI(ByVal pLexeme As String) As Short
        Dim sSql As String = ""
        Dim rs As ADODB.Recordset

        On Error GoTo Erro_Renamed

        sSql = "SELECT * FROM REGINTERNO "
        sSql = sSql & " WHERE rgiCodigo='" & Replace(pLexeme, "'", "''") & "'"
        rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSql, , 0)

        ' No matching code sets both the return value and CRObsoletas.I_iRITipo to -1; callers
        ' read the type from that shared field after the call.
        If rs.EOF Then
            CR_fBuscaRI = -1
            CRObsoletas.I_iRITipo = -1
        Else
            ' The number is taken from the third character onward, so a code such as "XY045"
            ' returns 45; Val gives 0 if that part is not numeric.
            CR_fBuscaRI = Val(Mid(rs.Fields("rgiCodigo").Value, 3))
            ' The data type of the code is stored as a side effect instead of being returned.
            CRObsoletas.I_iRITipo = Val(rs.Fields("rgiTipoDado").Value)

        End If
Termina_Renamed:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function
' Any error is handled silently with the same -1 values as the not-found case, without calling the
' error reporter.
Erro_Renamed:
        CR_fBuscaRI = -1
        CRObsoletas.I_iRITipo = -1
        Resume Termina_Renamed
    End Function

    '+----------------------------------------------------------------------------------+
    '| Função  : fBuscaValorPassagem                                                    |
    '| Objetivo: Buscar o valor da passagem                                             |
    '+----------------------------------------------------------------------------------+
    Public Function CR_fBuscaValorPassagem(ByVal pCodLinha As String) As Boolean
        Dim sSql As String = ""
        Dim rs As ADODB.Recordset
        On Error GoTo Erro_Renamed

        CR_fBuscaValorPassagem = False

        sSql = "SELECT * FROM LINHA_PRECO WHERE lprCodLinha = '" & Replace(pCodLinha, "'", "''") & "'"
        ' Prices are sorted newest first, so the first row holds the most recent price for the
        ' line.
        sSql = sSql & " ORDER BY lprDataPreco DESC"
        rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSql, , 0)

        If Not rs.EOF Then
            ' The price is delivered through mvarValorPassagem, not through the return value.
            mvarValorPassagem = CR77Lib.oLib.CR_fFormataValor(rs.Fields("lprValorPassagem").Value)
        Else
            ' A line with no prices still returns True with a price of 0; False is returned only
            ' when an error occurs.
            mvarValorPassagem = 0
        End If
        CR_fBuscaValorPassagem = True

Termina_Renamed:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function
Erro_Renamed:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Busca Valor Passagem")
        CR_fBuscaValorPassagem = False
        Resume Termina_Renamed

    End Function

    '+----------------------------------------------------------------------------------+
    '| Função  : fCadFilialVazio                                                        |
    '| Objetivo: verificar se Há pelo menos uma FILIAL cadastrada no sistema            |
    '+----------------------------------------------------------------------------------+
    Public Function CR_fCadFilialVazio() As Boolean
        Dim sSql As String = ""
        Dim rs As ADODB.Recordset
        On Error GoTo Erro_Renamed

        ' A COUNT query returns exactly one row, so the result normally depends on the value of C;
        ' the EOF branch covers any case where no row comes back.
        sSql = "SELECT Count(filNroFilial) as C FROM FILIAL "
        rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSql, , 0)
        CR_fCadFilialVazio = False
        If rs.EOF Then
            CR_fCadFilialVazio = True
        Else
            If rs.Fields("c").Value = 0 Then
                CR_fCadFilialVazio = True
            Else
                CR_fCadFilialVazio = False
            End If
        End If

Termina_Renamed:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function
Erro_Renamed:
        ' A failed query is treated as no branch registered, so the function returns True.
        CR_fCadFilialVazio = True
        Resume Termina_Renamed

    End Function

    ''+----------------------------------------------------------------------------------+
    ''| Função  : fChecaSindTabSal                                                       |
    ''| Objetivo: verifica em TABELA_SALARIAIS se há um registro válido                  |
    ''| seguindo os parâmetros fornecidos para Cod Tabela e Sindicato                    |
    ''| Se retornar True seguir sempre como Then                                         |
    ''+----------------------------------------------------------------------------------+
    Public Function CR_fChecaSindTabSal(ByVal pEmp As String, ByVal pCodTab As Object, ByVal pSind As Object) As Short
        Dim sSql As String = ""
        Dim rs As ADODB.Recordset
        On Error GoTo Erro_Renamed

        ' The Boolean result is copied into the Short return value at Termina_Renamed, so True
        ' arrives as -1 and False as 0.
        Dim ret As Boolean

        ret = False

        ' A blank union code skips the query entirely, returns 0 and leaves rs as Nothing, which
        ' the cleanup check handles.
        If Trim(pSind) <> "" Then
            sSql = "SELECT * FROM TABELA_SALARIAL "
            sSql = sSql & " WHERE tbsCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
            ' Appending "" turns a Nothing table code or union code into an empty string before
            ' the quotes are doubled.
            sSql = sSql & " AND tbsCodTabela = '" & Replace(pCodTab & "", "'", "''") & "'"
            sSql = sSql & " AND tbsCodSindicato='" & Replace(pSind & "", "'", "''") & "'"
            rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSql, , 0)
            If Not rs.EOF Then
                ret = True
            End If
        End If

Termina_Renamed:
        ' The return value is assigned at the cleanup label, so the success path and the error
        ' path (where ret is reset to False) both end here.
        CR_fChecaSindTabSal = ret
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function
Erro_Renamed:
        ret = False
        Resume Termina_Renamed

    End Function

    '+----------------------------------------------------------------------------------+
    '| Função  : fEDGetNomeGrupoQuestao                                                 |
    '| Objetivo: Buscar descrição do grupo da questão                                   |
    '+----------------------------------------------------------------------------------+
    Public Function CR_fEDGetNomeGrupoQuestao(ByVal pCodGrupo As String) As String
        Dim sSql As String = ""
        Dim rs As ADODB.Recordset
        On Error GoTo Erro_Renamed

        sSql = "SELECT * FROM RES_QUESTAO_GRUPO WHERE"
        sSql = sSql & " egrCodGrupo='" & Replace(pCodGrupo, "'", "''") & "'"

        rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSql, , 0)

        If rs.EOF Then
            CR_fEDGetNomeGrupoQuestao = ""
        Else
            CR_fEDGetNomeGrupoQuestao = rs.Fields("egrDenominacao").Value
        End If
Termina_Renamed:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function
Erro_Renamed:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Nome do Grupo de Questões")
        CR_fEDGetNomeGrupoQuestao = ""
        Resume Termina_Renamed

    End Function

    '+----------------------------------------------------------------------------------+
    '| Função  : fExisteConteudo                                                        |
    '| Objetivo: Verifica da existência de conteúdo                                     |
    '| Chamado por: CmdMun, CmdMunFast, CmdIm, CmdImFast no control                     |
    '+----------------------------------------------------------------------------------+
    Public Function CR_fExisteConteudo(ByVal pSql As String, ByVal pOnde As String) As Boolean
        Dim rs As ADODB.Recordset

        On Error GoTo Erro_Renamed
        ' The caller's SQL is executed exactly as given, so the caller must build and escape it;
        ' any row at all makes the result True.
        rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(pSql, , 0)

        CR_fExisteConteudo = False
        If Not rs.EOF Then
            CR_fExisteConteudo = True
        End If

Termina_Renamed:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function
Erro_Renamed:
        ' On error the message is shown and the function returns its default False.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Verificação de Conteúdo", 0)
        Resume Termina_Renamed
    End Function

    '+----------------------------------------------------------------------------------+
    '| Função  : fExisteRubrica                                                         |
    '| Objetivo: Verifica se a rubrica existe na empresa                                |
    '+----------------------------------------------------------------------------------+
    Public Function CR_fExisteRubrica(ByVal pEmp As String, ByVal pRubCod As Short) As Boolean
        Dim sSql As String = ""
        Dim rs As ADODB.Recordset
        ' Errors are ignored statement by statement, so a failed query ends with the default
        ' False.
        On Error Resume Next

        CR_fExisteRubrica = False

        sSql = "SELECT rubCodigoRubrica FROM RUBRICA "
        sSql = sSql & " WHERE rubCodEmpresa ='" & Replace(pEmp, "'", "''") & "'"
        sSql = sSql & " AND rubCodigoRubrica = " & pRubCod

        rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSql, , 0)
        ' The result is True when at least one rubric row exists for that company and code.
        CR_fExisteRubrica = Not rs.EOF

        ' The Nothing check keeps the close from running when Execute did not return a recordset.
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
    End Function

    '+----------------------------------------------------------------------------------+
    '| Função  : fFinVerifFeriado                                                       |
    '| Objetivo: Verifica se a data em questão é feriado segundo o calendário do banco |
    '| Chamado por: FIN_ConsistFolha                                                    |
    '| Retorno: True se a data for feriado                                              |
    '|          False se a data for Null Pointer ou for um dia útil                     |
    '+----------------------------------------------------------------------------------+
    Public Function CR_fFinVerifFeriado(ByVal pCodCalend As String, ByVal pData As Object) As Boolean
        Dim sSql As String = ""
        Dim rs As ADODB.Recordset
        On Error GoTo Erro_Renamed

        CR_fFinVerifFeriado = False

        ' A value that is not a date returns False without querying the calendar.
        If IsDate6(pData) Then
            sSql = "SELECT * FROM FIN_CALEND_DETALHE "
            sSql = sSql & " WHERE CodCalend = '" & Replace(pCodCalend, "'", "''") & "'"
            ' The date literal comes from CR_FormatData using mvarTipoBanco and is appended
            ' without quotes, so that function must supply any delimiters the database needs.
            sSql = sSql & " AND Dia = " & CR77Lib.oLib.CR_FormatData(pData, mvarTipoBanco)
            rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSql, , 0)
            ' Any detail row for that calendar and day counts as a holiday; the columns of the row
            ' are not read.
            If Not rs.EOF Then
                CR_fFinVerifFeriado = True
            Else
                CR_fFinVerifFeriado = False
            End If
        End If

Termina_Renamed:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function
Erro_Renamed:
        ' After the error is reported, the result stays False, so the date is treated as a
        ' business day.
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica se data de vencimento do título é dia útil")

        Resume Termina_Renamed

    End Function

End Class
