' Runs lookups, checks and updates against tables such as ESO_PROCESSO_ESOCIAL,
' ESO_CAD_TRABALHADOR, HIST_AFASTAMENTO, GPRS and RGL_HISTORICO_SALARIAL through the shared
' connection CR77LibLogin.HSIS.BDConexao. It also holds session values written through the CR_
' properties. Every statement is built as a string: text parameters have single quotes doubled,
' and dates are formatted by CR77Lib.oLib helpers according to HSIS.BDClasse. The methods share
' one pattern, in which On Error jumps to a handler that sets a failure value and resumes at a
' cleanup label, where the recordset is closed if it was opened. No method here calls another, so
' the only precondition is an open shared connection.
Imports VBLibrary

Partial Friend Class o77CRLib
    '--- Variaveis de Ambiente ------------------------------------------------
    Private mvarCn As ADODB.Connection 'local copy
    Private mvarEsquema As String = ""
    Private mvarNroModulo As Short 'local copy
    Private mvarNroEstacoes As Short 'local copy
    Private mvarNroWSAtual As Short
    'indica a instancia de cada estacao
    Private mvarNrolicenca As Integer 'local copy
    'indica o numero da estacao
    Private mvarCodEmpresa As String = "" 'local copy
    Private mvarCodEmpTab As String = ""
    Private mvarEmpNome As String = "" 'local copy
    Private mvarUsrNome As String = "" 'local copy
    Private mvarUsrNivel As Short  'local copy
    Private mvarTipoBanco As Short 'local copy
    Private mvarNomePessoa As String = ""
    Private mvarNomeUsuario As String = ""
    Private mvarNroMatricula As Integer
    Private mvarTipoPessoa As String = ""
    Private mvarClasseRef As String = ""
    Private mvarDirSistema As String = ""
    Private mvarTipoRestricao As Short 'Relatorio de tran lixo ''LMP_DIG_ASC.001
    Private mvarValorPassagem As Double  ''BJS_AJU_VTR.001
    Private mvarCustomID As String = ""

    Private mvarInclusao As Short
    Private mvarAprovAdmissao As Short
    Private mvarVerExisteCtrlGerEvt As Boolean
    Private mvarTabExisteCtrlGerEvt As Boolean

    ''' <summary>
    ''' Looks up the suspension code of one process for one company and returns it as text. An empty
    ''' string covers no matching row, a null column and any error alike, so callers cannot tell
    ''' these cases apart.
    ''' </summary>
    Public Function CR_f77GetCodSuspProcesso(ByVal pCodEmpresa As String, _
                                             ByVal pNroProcesso As String) As String
        '--------------------------------------------------------------------------------
        'PROCEDIMENTO   : Busca Codigo de Suspensao do Processo
        'PARAMETROS     : Codigo da Empresa, Numero do Processo
        'RETORNO        : Codigo de Suspensao

        On Error GoTo L1

        Dim sSQL As String
        Dim oRs As ADODB.Recordset

        sSQL = "SELECT eprCodSusp FROM ESO_PROCESSO_ESOCIAL "

        CR_f77GetCodSuspProcesso = ""

        ' Single quotes are doubled so the value stays inside the SQL literal: AB'C is sent as
        ' 'AB''C'.
        sSQL = sSQL & " WHERE eprCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        sSQL = sSQL & " AND  eprNrProcesso = '" & Replace(pNroProcesso, "'", "''") & "'"

        oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

        If Not oRs.EOF Then
            ' Prefixing with an empty string turns a null eprCodSusp into "" instead of raising an
            ' error on the String conversion.
            CR_f77GetCodSuspProcesso = "" & oRs("eprCodSusp").Value
        End If

L0:
        ' Reached both on success and, through Resume L0, after an error. If Execute itself
        ' failed, oRs is still Nothing and Close is skipped.
        If Not oRs Is Nothing Then oRs.Close()
        oRs = Nothing

        Exit Function
L1:
        CR_f77GetCodSuspProcesso = ""
        Resume L0

    End Function

    ''' <summary>
    ''' Returns the process type for a company and process number. The result is 0 when no row
    ''' exists, when the column is null or when any error occurs, and 0 is also the code listed for
    ''' a normal process, so a miss reads as normal.
    ''' </summary>
    Public Function CR_f77GetTpProcesso(ByVal pCodEmpresa As String, _
                                        ByVal pNroProcesso As String) As Short
        '--------------------------------------------------------------------------------
        'PROCEDIMENTO   : Busca Tipo de Processo
        'PARAMETROS     : Codigo da Empresa, Numero do Processo
        'RETORNO        : Tipo de Processo

        On Error GoTo L1

        Dim sSQL As String
        Dim oRs As ADODB.Recordset

        sSQL = "SELECT * FROM ESO_PROCESSO_ESOCIAL "

        '' 0=Normal 1=FGTS Digital 2=Egresso Menor Aprendiz E Trab Avulso 
        '' 3=Folha Mensal 4=13o.Salario 5=Verbas Rescisorias 
        '' 6=Aviso Previo/Férias Indenizadas 7=JZ Presença:           8=Eventos Trab. No Exterior

        CR_f77GetTpProcesso = 0

        sSQL = sSQL & " WHERE eprCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        sSQL = sSQL & " AND  eprNrProcesso = '" & Replace(pNroProcesso, "'", "''") & "'"

        oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

        If Not oRs.EOF Then
            ' Concatenating 0 in front produces a string that converts back to Short: a value of 3
            ' gives "03" and then 3, while a null gives "0" and then 0.
            CR_f77GetTpProcesso = 0 & oRs("eprTpProcesso").Value
        End If

L0:
        If Not oRs Is Nothing Then oRs.Close()
        oRs = Nothing

        Exit Function

L1:
        CR_f77GetTpProcesso = 0
        Resume L0

    End Function

    ''' <summary>
    ''' Counts the distinct matriculas whose latest row with a receipt number has Exportado set to
    ''' something other than "E", and writes the count to pNroVinculos. The function returns False
    ''' only on error, and pNroVinculos then stays 0 because it is assigned only after the loop.
    ''' </summary>
    Public Function CR_f77GetNroVinculos(ByVal pCodEmpresa As String, ByRef pNroVinculos As Integer) As Boolean
        '' Identifica o número de vinculos da empresa não transmitidos ao eSocial (Clientes RH)
        ''-----------------------------------------------------------------------------------------------

        On Error GoTo L1

        Dim sSQL As String
        Dim oRs As ADODB.Recordset
        Dim iNroMatricula As Integer
        Dim iNroMatRef As Integer

        sSQL = "SELECT matricula, Exportado from ESO_CAD_TRABALHADOR"

        iNroMatricula = 0
        iNroMatRef = 0
        CR_f77GetNroVinculos = True
        pNroVinculos = 0

        sSQL = sSQL & " WHERE codempresa='" & Replace(pCodEmpresa, "'", "''") & "'"
        sSQL = sSQL & " AND (not nrReciboRetorno is null "

        ' Outside BDClasse 1, rows whose receipt is an empty string are also excluded. With
        ' BDClasse 1, only the null test applies.
        If CR77LibLogin.HSIS.BDClasse <> 1 Then
            sSQL = sSQL & " and nrReciboRetorno <> '')"
        Else
            sSQL = sSQL & ")"
        End If

        ' Sorting by matricula and then newest generation first puts each worker's latest row at
        ' the head of its group, and that head is the only row the loop inspects.
        sSQL = sSQL & " ORDER BY matricula, DataGeracao DESC, HoraGeracao DESC"

        oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

        If Not oRs.EOF Then

            Do While Not oRs.EOF

                ' A row is examined only when its matricula differs from the previous row's, which
                ' makes it the first row of its group. Because iNroMatRef starts at 0, a group
                ' with matricula 0 is never examined.
                If oRs("matricula").Value <> iNroMatRef Then

                    ' Example: matricula 5 with rows, newest first, Exportado "S" then "E" counts
                    ' 1, since only the "S" row is seen. If the newest row were "E" or null, it
                    ' would count 0.
                    If Not VB6VariantMethods.IsNull6(oRs("Exportado").Value) AndAlso oRs("Exportado").Value <> "E" Then
                        iNroMatricula += 1
                    End If

                    iNroMatRef = oRs("matricula").Value

                End If

                oRs.MoveNext()

            Loop

        End If

        pNroVinculos = iNroMatricula

L0:
        If Not oRs Is Nothing Then oRs.Close()
        oRs = Nothing
        Exit Function
L1:
        CR_f77GetNroVinculos = False
        Resume L0

    End Function

    ''' <summary>
    ''' The write-only setters in this file store the value into their mvar field with no
    ''' validation.
    ''' </summary>
    Public WriteOnly Property CR_AprovAdmissao() As Short
        '############################################
        Set(ByVal Value As Short)
            '############################################
            mvarAprovAdmissao = Value

        End Set
    End Property

    ''' <summary>
    ''' The connection stored here is separate from CR77LibLogin.HSIS.BDConexao, which every query
    ''' in this file uses instead.
    ''' </summary>
    Public Property CR_Cnx() As ADODB.Connection
        '############################################
        '############################################
        Get
            CR_Cnx = mvarCn

        End Get
        Set(ByVal Value As ADODB.Connection)
            '############################################
            mvarCn = Value

        End Set
    End Property

    Public Property CR_CodEmpresa() As String
        '############################################
        '############################################
        Get
            CR_CodEmpresa = mvarCodEmpresa

        End Get
        Set(ByVal Value As String)

            mvarCodEmpresa = Value

        End Set
    End Property

    Public WriteOnly Property CR_CodEmpTabela() As String
        '############################################
        '############################################
        Set(ByVal Value As String)
            mvarCodEmpTab = Value

        End Set
    End Property

    Public WriteOnly Property CR_CustomID() As String
        '############################################
        '############################################
        Set(ByVal Value As String)

            mvarCustomID = Value

        End Set
    End Property

    Public WriteOnly Property CR_DBEsquema() As String
        '############################################
        Set(ByVal Value As String)
            '############################################
            mvarEsquema = Value

        End Set
    End Property

    Public WriteOnly Property CR_DirSistema() As String
        '############################################
        Set(ByVal Value As String)
            '############################################
            mvarDirSistema = Value

        End Set
    End Property

    ''' <summary>
    ''' Adds up, for one person, the inclusive day count of every absence that overlaps the window
    ''' p1 to p2, after clipping each absence to that window. Overlapping absences are each counted
    ''' in full, not merged. p1 and p2 must be values that both DateDiff6 and CR_FormatData accept
    ''' as dates.
    ''' </summary>
    Public Function CR_f760047(ByVal pCodPessoa As Integer, _
                               ByVal p1 As Object, ByVal p2 As Object, _
                               ByVal P3 As Object) As Short
        '####################################################################
        'PROCEDIMENTO: Calcula o total de dias de afastamento
        'PARAMETROS  : pCodPessoa
        '              p1 = Data Limite Inicial
        '              p2 = Data Limite Final
        '              p3 = Indica se afastamentos que nao afetam ferias
        '                   devem ou nao ser considerados(1-Nao 2-Sim)
        'RETORNO     : Total de dias de afastamento
        '####################################################################

        On Error GoTo L4

        Dim sSQL As String
        Dim oRs As ADODB.Recordset
        Dim wPerAbsto As Single
        Dim wDataIniAfast
        Dim wDataFimAfast

        sSQL = "SELECT hafDataInicioAfast, hafDataRetorno"
        wPerAbsto = 0
        wDataIniAfast = Nothing
        wDataFimAfast = Nothing
        CR_f760047 = 0

        sSQL = sSQL & " FROM HIST_AFASTAMENTO"
        ' With P3 = 1, the query joins TIPO_AFASTAMENTO and keeps only absence types whose
        ' tafAfetaFerias is 1 or 3. Any other P3 value takes every absence of the person.
        If CShort(P3) = 1 Then
            sSQL = sSQL & " ,TIPO_AFASTAMENTO"
            sSQL = sSQL & " WHERE hafTipoAfastamento=tafTipoAfastamento"
            sSQL = sSQL & " AND (tafAfetaFerias=1 OR tafAfetaFerias=3)"
            sSQL = sSQL & " AND hafCodPessoa=" & pCodPessoa
        Else
            sSQL = sSQL & " WHERE hafCodPessoa=" & pCodPessoa
        End If

        ' Together these conditions select absences that overlap the window: they start on or
        ' before p2 and are either still open or return on or after p1.
        sSQL = sSQL & " AND hafDataInicioAfast <= " & CR77Lib.oLib.CR_FormatData(CStr(p2), CR77LibLogin.HSIS.BDClasse)
        sSQL = sSQL & " AND (hafDataRetorno is Null or hafDataRetorno >=" & CR77Lib.oLib.CR_FormatData(CStr(p1), CR77LibLogin.HSIS.BDClasse) & ")"
        sSQL = sSQL & " ORDER BY hafDataInicioAfast ASC"

        oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

        If oRs.EOF Then
            CR_f760047 = 0
            GoTo L3
        End If

        Do While Not oRs.EOF
            ' An absence that began before p1 is counted from p1.
            If VB6VariantMethods.DateDiff6("d", p1, oRs("hafDataInicioAfast").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                wDataIniAfast = p1
            Else
                wDataIniAfast = oRs("hafDataInicioAfast").Value
            End If

            ' An absence that is still open (null return date) or that returns after p2 is counted
            ' up to p2.
            If VB6VariantMethods.IsNull6(oRs("hafDataRetorno").Value) Then
                wDataFimAfast = p2
            Else
                If VB6VariantMethods.DateDiff6("d", oRs("hafDataRetorno").Value, p2, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    wDataFimAfast = p2
                Else
                    wDataFimAfast = oRs("hafDataRetorno").Value
                End If
            End If

            ' The +1 makes both ends inclusive. Example: for window days 10 to 20 and an absence
            ' on days 5 to 12, the absence is clipped to days 10 to 12, giving 2 + 1 = 3 days.
            wPerAbsto = wPerAbsto + (VB6VariantMethods.DateDiff6("d", wDataIniAfast, wDataFimAfast, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)

            oRs.MoveNext()
        Loop

        ' CShort overflows for totals above 32767, and that overflow lands in the error handler.
        CR_f760047 = CShort(wPerAbsto)

L3:
        If Not oRs Is Nothing Then oRs.Close()
        oRs = Nothing

        Exit Function

L4:
        ' Errors are shown through CR_ExibeErros, and the function then returns 0, the value set
        ' before the query, because the total is assigned only after the loop completes.
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "DiasAfastados", 0) : Resume L3


    End Function

    ''' <summary>
    ''' Rebuilds the GPS totals in GPRS from GPS_VALORES for one company, or for every company when
    ''' pCodEmpresa is blank. It warns about other runs in progress, zeroes the totals, and then
    ''' writes fresh sums per company and GPS code for the chosen competences.
    ''' </summary>
    Public Function CR_f76AtualizaValoresGPS(ByVal pCodEmpresa As String, _
                                             ByVal pCompetIni As Integer, _
                                             ByVal pCompetFim As Integer, _
                                             ByVal pCompet13S As Integer) As Boolean
        '######################################################################
        ' FUNCAO: Atualiza os valores por GPS da Empresa Informada
        ' Parâmetros:
        '   pCodEmpresa - Codigo da Empresa
        '   pCompetIni  - Competencia Inicial para atualizacao
        '   pCompetFim  - Competencia Final para atualizacao
        '   pCompet13S  - Competencia 13o Salario
        ' Retorno:
        '   True  : Atualização efetuada com sucesso
        '   False : Falha na operacao (ver retorno da funcao).
        '######################################################################

        Dim sSQL As String = ""
        Dim oRs As ADODB.Recordset
        Dim dGPSValorRet As Double
        Dim dGPSVlrPgCoop As Double
        Dim dGPSVlrFatTom As Double
        Dim sTexto As String = ""

        On Error GoTo L2

        sSQL = "SELECT * FROM GPRS"

        ' A GPRS row with a non-zero grpCompetRet is read as a sign that another process is using
        ' the data. A blank company widens this check to the whole base.
        If Trim(pCodEmpresa) <> "" Then
            sSQL = sSQL & " WHERE grpCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
            sSQL = sSQL & " AND grpCompetRet Is Not Null AND grpCompetRet <> 0"
        Else
            sSQL = sSQL & " WHERE grpCompetRet Is Not Null AND grpCompetRet <> 0"
        End If

        oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

        If oRs.EOF = False Then
            'Há processamento em andamento sobre a base
            sTexto = "Há algum processo (Emissão GPS, Geração SEFIP, Resumo Empresa, Resumo GPS) em andamento"
            If Trim(pCodEmpresa) <> "" Then
                sTexto = sTexto & " para a empresa selecionada!"
            Else
                sTexto = sTexto & " para a empresa selecionada ou outra empresa da base!"
            End If
            sTexto = sTexto & " Certifique-se de que não haja nenhum outro processo em execução antes de prosseguir."
            sTexto = sTexto & " Cancela execução para verificação?"
            ' Answering Yes stops with False before anything is changed. Answering No continues
            ' with the rebuild.
            If VB6Methods.MsgBox6(sTexto, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Confirmação") = MsgBoxResult.Yes Then
                CR_f76AtualizaValoresGPS = False
                GoTo L1
            End If
        End If
        ' Reached only when the user chose to continue or no row was found. The recordset is
        ' closed here so oRs can be reused for the totals query.
        oRs.Close()
        oRs = Nothing

        ' All totals and the competence marker are reset first, so GPRS rows with no matching
        ' GPS_VALORES end the run at zero. Without a company filter, every GPRS row in the base is
        ' reset.
        sSQL = "UPDATE GPRS SET "
        sSQL = sSQL & "grpValorRet = 0,"
        sSQL = sSQL & "grpVlrPgCoop = 0,"
        sSQL = sSQL & "grpVlrFatTom = 0,"
        sSQL = sSQL & "grpCompetRet = 0"

        If Trim(pCodEmpresa) <> "" Then
            sSQL = sSQL & " WHERE grpCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        End If


        CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , ADODB.ExecuteOptionEnum.adOptionUnspecified)

        '' Montando o RecordSet de Valores GPS.
        sSQL = "SELECT gpsCodEmpresa, gpsCodGPS, "
        sSQL = sSQL & " sum(gpsValorRet) AS ValorRet,"
        sSQL = sSQL & " sum(gpsVlrPgCoop) AS VlrPgCoop, "
        sSQL = sSQL & " sum(gpsVlrFatTom) AS VlrFatTom"
        sSQL = sSQL & " FROM GPS_VALORES"

        ' With pCompetFim 0, the filter is pCompetIni alone (OR pCompet13S when given), else
        ' pCompet13S alone, else no filter. Otherwise it is the range pCompetIni to pCompetFim, OR
        ' pCompet13S when given. Example: ini 1, fim 3, 13S 13 gives WHERE ((gpsCompet >= 1 AND
        ' gpsCompet <= 3) OR gpsCompet = 13).
        If pCompetFim = 0 Then
            If pCompetIni <> 0 Then
                sSQL = sSQL & " WHERE (gpsCompet = " & pCompetIni
                If pCompet13S <> 0 Then
                    sSQL = sSQL & " OR gpsCompet = " & pCompet13S
                End If
                sSQL = sSQL & ")"
            ElseIf pCompet13S <> 0 Then
                sSQL = sSQL & " WHERE gpsCompet = " & pCompet13S
            Else
                ' The always-true condition keeps a WHERE in place so the company filter below can
                ' be appended with AND.
                sSQL = sSQL & " WHERE 1 = 1"
            End If
        Else
            If pCompet13S <> 0 Then
                sSQL = sSQL & " WHERE ((gpsCompet >= " & pCompetIni
                sSQL = sSQL & " AND gpsCompet <= " & pCompetFim & ")"
                sSQL = sSQL & " OR gpsCompet = " & pCompet13S & ")"
            Else
                sSQL = sSQL & " WHERE (gpsCompet >= " & pCompetIni
                sSQL = sSQL & " AND gpsCompet <= " & pCompetFim & ")"
            End If
        End If

        ' Each branch above keeps its OR inside parentheses, so this AND restricts the whole
        ' competence filter to the chosen company.
        If Trim(pCodEmpresa) <> "" Then
            sSQL = sSQL & " AND gpsCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        End If
        ' Grouping by company and GPS code yields one summed row per GPRS row to update.
        sSQL = sSQL & " GROUP BY gpsCodEmpresa, gpsCodGPS"
        sSQL = sSQL & " ORDER BY gpsCodEmpresa, gpsCodGPS"

        oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
        If oRs.EOF = False Then
            Do While Not oRs.EOF
                ' Processa o Update
                If Not VB6VariantMethods.IsNull6(oRs("ValorRet").Value) Then
                    dGPSValorRet = CDbl(CR77Lib.oLib.CR_fFormataValor(CStr(oRs("ValorRet").Value)))
                Else
                    dGPSValorRet = 0
                End If

                If Not VB6VariantMethods.IsNull6(oRs("VlrPgCoop").Value) Then
                    dGPSVlrPgCoop = CDbl(CR77Lib.oLib.CR_fFormataValor(CStr(oRs("VlrPgCoop").Value)))
                Else
                    dGPSVlrPgCoop = 0
                End If

                If Not VB6VariantMethods.IsNull6(oRs("VlrFatTom").Value) Then
                    dGPSVlrFatTom = CDbl(CR77Lib.oLib.CR_fFormataValor(CStr(oRs("VlrFatTom").Value)))
                Else
                    dGPSVlrFatTom = 0
                End If

                sSQL = "UPDATE GPRS SET "
                sSQL = sSQL & "grpValorRet = " & CR77Lib.oLib.CR_DesformatVlr(CStr(dGPSValorRet)) & ","
                sSQL = sSQL & "grpVlrPgCoop = " & CR77Lib.oLib.CR_DesformatVlr(CStr(dGPSVlrPgCoop)) & ","
                sSQL = sSQL & "grpVlrFatTom = " & CR77Lib.oLib.CR_DesformatVlr(CStr(dGPSVlrFatTom)) & ","
                ' grpCompetRet records pCompetIni, or pCompet13S when no initial competence was
                ' given, and stays 0 if both are 0. A non-zero value here is the same condition
                ' the opening check treats as a run in progress.
                If pCompetIni <> 0 Then
                    sSQL = sSQL & "grpCompetRet = " & pCompetIni
                Else
                    sSQL = sSQL & "grpCompetRet = " & pCompet13S
                End If

                sSQL = sSQL & " WHERE "
                sSQL = sSQL & " grpCodEmpresa ='" & Replace("" & oRs("gpsCodEmpresa").Value, "'", "''") & "'"
                ' gpsCodGPS is inserted unquoted, so grpCodGRPS is compared as a number.
                sSQL = sSQL & " AND grpCodGRPS = " & oRs("gpsCodGPS").Value

                CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , ADODB.ExecuteOptionEnum.adOptionUnspecified)

                '' Limpa o Area de Trabalho para nova Leitura
                oRs.MoveNext()

            Loop
        End If

        CR_f76AtualizaValoresGPS = True

L1:
        If oRs Is Nothing = False Then
            oRs.Close()
        End If
        oRs = Nothing

        Exit Function

L2:
        ' Errors go to CR_TrataErros and the function returns False. Updates already executed stay
        ' in place, since no transaction is opened here.
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Atualiza Valores GPS")
        CR_f76AtualizaValoresGPS = False
        Resume L1

    End Function

    ''' <summary>
    ''' Writes the document number, type, date and note onto the salary history row identified by
    ''' person, change date and reason code. It returns 0 once the UPDATE runs, even if no row
    ''' matched, and -1 on any error.
    ''' </summary>
    Public Function CR_f77GravaHistSalarialDocumentos(ByVal pCodPessoa As Integer, _
                                                      ByVal pDataAlteracao As String, _
                                                      ByVal pCodMotivo As String, _
                                                      ByVal pNroDoc As String, _
                                                      ByVal pTipoDoc As String, _
                                                      ByVal pDataDoc As String, _
                                                      ByVal pObservacaoDoc As String) As Short
        '####################################################################################
        'PROCEDIMENTO   : Grava Historico Salarial se Existir - Com Documentos
        'PARAMETROS     : Codigo da Pessoa
        '               : Data da Alteração
        '               : Codigo do Motivo
        '               : Numero do Documento
        '               : Tipo do Documento
        '               : Data do Documento
        '               : Observacao do Documento
        'RETORNO        : Status da Alteração
        '####################################################################################

        Dim oRs As ADODB.Recordset = Nothing

        On Error GoTo L1

        Dim sSQL As String

        sSQL = "UPDATE RGL_HISTORICO_SALARIAL SET "
        sSQL = sSQL & " NroDocumento = '" & Replace(pNroDoc, "'", "''") & "'"
        sSQL = sSQL & " ,TipoDocumento = '" & Replace(pTipoDoc, "'", "''") & "'"
        ' The date goes through CR_fFormatData with the database class so its literal suits the
        ' connected database, which is why it is not wrapped in quotes here.
        sSQL = sSQL & " ,DataDocumento = " & CR77Lib.oLib.CR_fFormatData(pDataDoc, CR77LibLogin.HSIS.BDClasse)
        sSQL = sSQL & " , ObservacaoDocumento = '" & Replace(pObservacaoDoc, "'", "''") & "'"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " CodPessoa = " & pCodPessoa
        sSQL = sSQL & " AND DataAlteracao = " & CR77Lib.oLib.CR_fFormatData(pDataAlteracao, CR77LibLogin.HSIS.BDClasse)
        sSQL = sSQL & " AND CodMotivo = '" & Replace(pCodMotivo, "'", "''") & "'"

        CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , ADODB.ExecuteOptionEnum.adOptionUnspecified)

        CR_f77GravaHistSalarialDocumentos = 0

L0:
        If Not oRs Is Nothing Then oRs.Close()
        oRs = Nothing

        Exit Function

L1:
        CR_f77GravaHistSalarialDocumentos = -1
        Resume L0

    End Function
   
    ''' <summary>
    ''' Reads the document fields of the matching salary history row into the ByRef parameters. When
    ''' no row matches, the parameters keep the caller's values and the result is still 0; -1 means
    ''' an error occurred.
    ''' </summary>
    Public Function CR_f77BuscaHistSalarialDocumentos(ByVal pCodPessoa As Integer, _
                                                      ByVal pDataAlteracao As String, _
                                                      ByVal pCodMotivo As String, _
                                                      ByRef pNroDoc As String, _
                                                      ByRef pTipoDoc As String, _
                                                      ByRef pDataDoc As String, _
                                                      ByRef pObservacaoDoc As String) As Short
        '####################################################################################
        'PROCEDIMENTO   : Busca Historico Salarial
        'PARAMETROS     : Codigo da Pessoa
        '               : Data da Alteração
        '               : Codigo do Motivo
        '               : Numero do Documento
        '               : Tipo do Documento
        '               : Data do Documento
        '               : Observacao do Documento
        'RETORNO        : Status da Alteração
        '####################################################################################

        On Error GoTo L1

        Dim sSQL As String
        Dim oRs As ADODB.Recordset

        sSQL = "SELECT NroDocumento, TipoDocumento, DataDocumento, ObservacaoDocumento"
        sSQL = sSQL & " FROM RGL_HISTORICO_SALARIAL "
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " CodPessoa = " & pCodPessoa
        sSQL = sSQL & " AND DataAlteracao = " & CR77Lib.oLib.CR_fFormatData(pDataAlteracao, CR77LibLogin.HSIS.BDClasse)
        sSQL = sSQL & " AND CodMotivo = '" & Replace(pCodMotivo, "'", "''") & "'"

        oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

        If oRs.EOF = False Then
            ' Prefixing "" maps nulls to empty strings. Only the first row is read if several rows
            ' match.
            pNroDoc = "" & oRs("NroDocumento").Value
            pTipoDoc = "" & oRs("TipoDocumento").Value
            pDataDoc = "" & oRs("DataDocumento").Value
            pObservacaoDoc = "" & oRs("ObservacaoDocumento").Value
        End If

        CR_f77BuscaHistSalarialDocumentos = 0

L0:
        If Not oRs Is Nothing Then oRs.Close()
        oRs = Nothing

        Exit Function

L1:
        CR_f77BuscaHistSalarialDocumentos = -1
        Resume L0

    End Function
   
    ''' <summary>
    ''' Returns True only if every CES_CARGO row has a non-null code that IsNumeric6 accepts, and
    ''' the scan stops at the first row that fails. An empty table gives True, and any error gives
    ''' False.
    ''' </summary>
    Public Function CR_f76CodCargoNumerico() As Boolean
        '############################################################################################
        'PROCEDIMENTO   : Verificar se todos os Codigos dos Cargos estao em transformados em nr
        'PARAMETROS     :
        'RETORNO        :
        '############################################################################################
        On Error GoTo L2

        Dim sSQL As String
        Dim oRs As ADODB.Recordset

        sSQL = "SELECT CodCargo FROM CES_CARGO"

        oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

        CR_f76CodCargoNumerico = True

        Do While Not oRs.EOF
            If Not VB6VariantMethods.IsNull6(oRs("CodCargo").Value) Then
                ' The empty Then branch means a numeric code simply moves on to the next row.
                If VB6Methods.IsNumeric6(oRs("CodCargo").Value) Then
                Else
                    CR_f76CodCargoNumerico = False
                    Exit Do
                End If
            Else
                CR_f76CodCargoNumerico = False
                Exit Do
            End If
            oRs.MoveNext()
        Loop

L1:
        If oRs Is Nothing = False Then
            oRs.Close()
        End If
        oRs = Nothing

        Exit Function

L2:
        CR_f76CodCargoNumerico = False
        Resume L1

    End Function
   
    ''' <summary>
    ''' Applies the same check to codigo in cpa_cracha: the result is True for an empty table or
    ''' when every code is non-null and numeric, and False at the first bad value or on error.
    ''' </summary>
    Public Function CR_f77CodCrachaNumerico() As Boolean
        '############################################
        'PROCEDIMENTO   : Faz validação para ver se todos os Cracha estão em numérico
        'PARAMETROS     :
        'RETORNO        : Função booleana
        '############################################

        Dim sSQL As String
        Dim oRs As ADODB.Recordset

        On Error GoTo L2

        sSQL = "select codigo from cpa_cracha"

        oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

        CR_f77CodCrachaNumerico = True

        Do While Not oRs.EOF
            ' The query selects codigo and the field is read as Codigo. ADO looks up fields by
            ' name without regard to case, so both refer to the same column.
            If Not VB6VariantMethods.IsNull6(oRs("Codigo").Value) Then
                If VB6Methods.IsNumeric6(oRs("Codigo").Value) Then
                Else
                    CR_f77CodCrachaNumerico = False
                    Exit Do
                End If
            Else
                CR_f77CodCrachaNumerico = False
                Exit Do
            End If
            oRs.MoveNext()
        Loop

L1:
        If oRs Is Nothing = False Then
            oRs.Close()
        End If

        oRs = Nothing

        Exit Function

L2:
        CR_f77CodCrachaNumerico = False
        Resume L1

    End Function
   
    ''' <summary>
    ''' Checks CodClasse in CES_CLASSE the same way: a null or non-numeric value, or any error,
    ''' yields False; otherwise the result is True.
    ''' </summary>
    Public Function CR_f76CodClasseNumerica() As Boolean
        '##########################################################
        '   CR_f76CodClasseNumerica: Função para verificar se o codigo de classe salarial
        '##########################################################
        On Error GoTo L2

        Dim sSQL As String
        Dim oRs As ADODB.Recordset

        sSQL = "SELECT CodClasse FROM CES_CLASSE"

        oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

        CR_f76CodClasseNumerica = True

        Do While Not oRs.EOF
            If Not VB6VariantMethods.IsNull6(oRs("CodClasse").Value) Then
                If VB6Methods.IsNumeric6(oRs("CodClasse").Value) Then
                Else
                    CR_f76CodClasseNumerica = False
                    Exit Do
                End If
            Else
                CR_f76CodClasseNumerica = False
                Exit Do
            End If
            oRs.MoveNext()
        Loop

L1:
        If oRs Is Nothing = False Then
            oRs.Close()
        End If
        oRs = Nothing

        Exit Function

L2:
        CR_f76CodClasseNumerica = False
        Resume L1

    End Function
   
    ''' <summary>
    ''' Checks CodHorario in RGL_HORARIO and returns True only when no row holds a null or
    ''' non-numeric code. It stops at the first row that does, and errors yield False.
    ''' </summary>
    Public Function CR_f76CodHorarioNumerico() As Boolean
        '############################################################################################
        'PROCEDIMENTO   : Verificar se todos os Codigos de horario estao em transformados em nr
        'PARAMETROS     :
        'RETORNO        :
        '############################################################################################
        On Error GoTo L2

        Dim sSQL As String
        Dim oRs As ADODB.Recordset

        sSQL = "SELECT CodHorario FROM RGL_HORARIO"

        oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

        CR_f76CodHorarioNumerico = True

        Do While Not oRs.EOF
            If Not VB6VariantMethods.IsNull6(oRs("CodHorario").Value) Then
                If VB6Methods.IsNumeric6(oRs("CodHorario").Value) Then
                Else
                    CR_f76CodHorarioNumerico = False
                    Exit Do
                End If
            Else
                CR_f76CodHorarioNumerico = False
                Exit Do
            End If
            oRs.MoveNext()
        Loop

L1:
        If oRs Is Nothing = False Then
            oRs.Close()
        End If
        oRs = Nothing

        Exit Function

L2:
        CR_f76CodHorarioNumerico = False
        Resume L1

    End Function
   
End Class
