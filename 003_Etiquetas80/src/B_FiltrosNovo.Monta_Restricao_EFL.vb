' Fills SIS_RESTRICAO_EFL_USR with the company, branch and lotação combinations the logged user
' may use, each row stamped with the current company and station number. After
' sLimpa_Restricao_EFL clears earlier rows, one of three paths runs. With pUsaRestricao and a user
' level above zero, the user's profile grants become two views named per company and station, and
' the second view is copied into the table. Otherwise every branch and lotação pair is copied,
' optionally limited to the current company. Each path counts rows first to scale the oProgresso
' bar, then inserts one row at a time and ends at L_Sair.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VBLibrary
Imports CR77Lib
Imports CR77LibLogin
Imports CR77LibTrans
Imports CR77UserRights
Imports System.Math
Imports System.Environment

Partial Module B_FiltrosNovo

    ''' <summary>
    ''' pUsaPorEmpresa limits every path to HSIS.CodEmpresa. pUsaRestricao only matters when
    ''' HSIS.UsrNivel is above zero.
    ''' </summary>
    Sub sMonta_Restricao_EFL(ByRef pFrm As VB6Form, _
                                   Optional ByRef pUsaRestricao As Boolean = False, _
                                   Optional ByRef pUsaPorEmpresa As Boolean = False)
        Dim lRst As ADODB.Recordset

        On Error GoTo L_Erro

        Dim iItemProc As Integer
        Dim fPercent As Single
        Dim iRetorno As Short

        Dim sNomeView1 As String
        Dim sNomeView2 As String
        Dim SQL As String
        Dim sSQL As String
        Dim sFrom As String
        Dim sSQLT As String

        ' The form stays disabled until L_Sair. Every exit reaches that point, including the error
        ' path through Resume L_Sair.
        pFrm.Enabled = False
        VB6Methods.DoEvents6()

        ' Clearing runs before any branch is chosen, so even a path that inserts nothing leaves no
        ' earlier restriction rows behind.
        Call sLimpa_Restricao_EFL()

        If pUsaRestricao Then
            If HSIS.UsrNivel > 0 Then
                'Nome das Views
                sNomeView1 = "VIEW_TMP01_" & HSIS.CodEmpresa & "_" & CStr(HSIS.NroEstacao)
                sNomeView2 = "VIEW_TMP02_" & HSIS.CodEmpresa & "_" & CStr(HSIS.NroEstacao)

                ' BDClasse 0 drops the names as tables and any other value drops them as views. A
                ' failing drop goes to L_Erro, which continues with Resume Next for error
                ' -2147217865 or when the error dialog returns 5; any other case ends at L_Sair.
                HSIS.BDConexao.Execute("DROP" & If(HSIS.BDClasse = 0, " TABLE ", " VIEW ") & sNomeView1, , CommandTypeEnum.adCmdText)
                HSIS.BDConexao.Execute("DROP" & If(HSIS.BDClasse = 0, " TABLE ", " VIEW ") & sNomeView2, , CommandTypeEnum.adCmdText)

                ' aqui A - filCodEmpresa, dcrCodEmpresa, filNroFilial, NroFilial
                Select Case oModObj.CR_TipoRestricao
                    Case 0 ' SEM RESTRICAO
                    Case 1  'EEMPRESA
                    Case 2  'EMP + FIL
                    Case 3  'EMP + FIL + LOT
                    ' Only restriction types 0 to 3 continue, and they all build the same query.
                    ' Any other value exits after the views have already been dropped, so nothing
                    ' is inserted.
                    Case Else
                        GoTo L_Sair
                End Select

                ' The LEFT JOINs keep a profile company that has no branches, leaving NroFilial
                ' null, and a branch that has no lotações, leaving CodLotacao null. V2 later reads
                ' these nulls as "all".
                SQL = "SELECT DISTINCT SIS_PERFIL_EMPRESA.CODEMPRESA, SIS_PERFIL_FILIAL.NROFILIAL, SIS_PERFIL_LOTACAO.CODLOTACAO"
                SQL = SQL & " FROM "
                SQL = SQL & "("
                SQL = SQL & "("
                SQL = SQL & "("
                SQL = SQL & "SIS_USUARIO_PERFIL INNER JOIN SIS_PERFIL_EMPRESA ON SIS_USUARIO_PERFIL.CodPerfil = SIS_PERFIL_EMPRESA.CodPerfil"
                SQL = SQL & ") "
                SQL = SQL & "LEFT JOIN SIS_PERFIL_FILIAL ON SIS_PERFIL_EMPRESA.CodPerfil = SIS_PERFIL_FILIAL.CodPerfil AND SIS_PERFIL_EMPRESA.CodEmpresa = SIS_PERFIL_FILIAL.CodEmpresa"
                SQL = SQL & ") "
                SQL = SQL & "LEFT JOIN SIS_PERFIL_LOTACAO ON SIS_PERFIL_FILIAL.NroFilial = SIS_PERFIL_LOTACAO.NroFilial AND SIS_PERFIL_FILIAL.CodPerfil = SIS_PERFIL_LOTACAO.CodPerfil AND SIS_PERFIL_FILIAL.CodEmpresa = SIS_PERFIL_LOTACAO.CodEmpresa"
                SQL = SQL & ")"

                SQL = SQL & " WHERE "

                ' Quotes are doubled so a name holding an apostrophe stays inside the literal.
                SQL = SQL & "SIS_USUARIO_PERFIL.CODUSUARIO = '" & Replace(HSIS.UsrNome, "'", "''") & "'"
                If pUsaPorEmpresa Then
                    SQL = SQL & " AND SIS_PERFIL_EMPRESA.CODEMPRESA = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                End If

                ' This first run only tests whether the user has any grant. With no rows, the
                ' views are not created and nothing is inserted.
                lRst = HSIS.BDConexao.Execute(SQL, , 0)

                If Not lRst.EOF Then
                    ' Cria view V1
                    sFrom = "CREATE VIEW " & sNomeView1 & " AS "
                    ' V1 stores the same SQL text just run, including the user and company
                    ' filters.
                    sFrom = sFrom & SQL
                    HSIS.BDConexao.Execute(sFrom, , CommandTypeEnum.adCmdText)

                    ' view V1 para view V2
                    SQL = "SELECT DISTINCT FILIAL.filCodEmpresa AS CODEMPRESA, FILIAL.filNroFilial AS NROFILIAL, LOTACAO.lotCodlotacao AS CODLOTACAO"
                    SQL = SQL & " FROM "
                    SQL = SQL & "("
                    SQL = SQL & "("
                    SQL = SQL & "("
                    SQL = SQL & "FILIAL INNER JOIN EMPRESA_DESCRITOR ON FILIAL.filCodEmpresa = EMPRESA_DESCRITOR.dcrCodEmpresa"
                    SQL = SQL & ") "
                    SQL = SQL & "INNER JOIN LOTACAO ON EMPRESA_DESCRITOR.dcrCodEmpLotac = LOTACAO.lotCodEmpresa"
                    SQL = SQL & ") "
                    SQL = SQL & "INNER JOIN " & sNomeView1 & " ON FILIAL.filCodEmpresa = " & sNomeView1 & ".CodEmpresa"
                    SQL = SQL & ") "
                    SQL = SQL & " WHERE "
                    ' There are three grant levels. A matching branch and lotação keeps that pair.
                    ' A branch with a null lotação keeps all of that branch's lotações. A company
                    ' with both values null keeps every branch and lotação of the company. For
                    ' example, a grant (01, 2, null) yields (01, 2, L) for each lotação L reached
                    ' from company 01.
                    SQL = SQL & "(FILIAL.filNroFilial = " & sNomeView1 & ".NroFilial AND LOTACAO.lotCodlotacao = " & sNomeView1 & ".CodLotacao) "
                    SQL = SQL & " OR "
                    SQL = SQL & "(FILIAL.filNroFilial = " & sNomeView1 & ".NroFilial AND " & sNomeView1 & ".CodLotacao IS NULL)"
                    SQL = SQL & " OR"
                    SQL = SQL & "(" & sNomeView1 & ".NroFilial IS NULL AND " & sNomeView1 & ".CodLotacao IS NULL)"

                    ' Cria view V2
                    sFrom = "CREATE VIEW " & sNomeView2 & " AS "
                    sFrom = sFrom & SQL
                    HSIS.BDConexao.Execute(sFrom, , CommandTypeEnum.adCmdText)

                    ' view V2 para tabela RESTRICAO_EFL_USR
                    sSQLT = " FROM "
                    sSQLT = sSQLT & sNomeView2

                    ' The count sizes the progress step. When V2 is empty nothing is inserted, and
                    ' no division by zero happens.
                    SQL = "SELECT COUNT(1) AS TotReg"
                    SQL = SQL & sSQLT
                    lRst.Close()
                    lRst = HSIS.BDConexao.Execute(SQL, , 0)

                    If lRst.Fields("TotReg").Value > 0 Then
                        ' This is the percent per row. With 8 rows it is 12.5, so after the third
                        ' insert the bar shows 37.5 and after the last it shows 100.
                        fPercent = 100 / lRst.Fields("TotReg").Value

                        With oProgresso
                            .CR_iAtivaGlobal = False
                            .CR_iPermiteInterromper = False
                            .CR_iTituloJanela = "Montagem de Restrição Empresa, Filial e Lotação"
                            .CR_iTituloProcesso = "Processando Restrição conforme o Perfis vinculados ao Usuário..."
                        End With
                        '
                        sSQL = "INSERT INTO SIS_RESTRICAO_EFL_USR "
                        sSQL = sSQL & "("
                        sSQL = sSQL & "CodEmpresaLocal,"
                        sSQL = sSQL & "NroEstacaoLocal,"
                        sSQL = sSQL & "CodEmpresa,"
                        sSQL = sSQL & "NroFilial,"
                        sSQL = sSQL & "CodLotacao"
                        sSQL = sSQL & ")"
                        sSQL = sSQL & " VALUES "
                        sSQL = sSQL & "("
                        ' The insert prefix is built once and fixes CodEmpresaLocal and
                        ' NroEstacaoLocal to this session. Only the three values from each source
                        ' row change per insert.
                        sSQL = sSQL & "'" & Replace(HSIS.CodEmpresa, "'", "''") & "',"    ' empresa
                        sSQL = sSQL & CStr(HSIS.NroEstacao) & ","     ' estacao

                        SQL = "SELECT CODEMPRESA, NROFILIAL, CODLOTACAO"
                        SQL = SQL & " FROM "
                        SQL = SQL & sNomeView2
                        lRst.Close()
                        lRst = HSIS.BDConexao.Execute(SQL, , 0)

                        iItemProc = 0

                        Do While Not lRst.EOF
                            SQL = sSQL
                            ' Appending "" makes a null field an empty string before its quotes
                            ' are doubled.
                            SQL &= "'" & Replace(lRst.Fields("CODEMPRESA").Value & "", "'", "''") & "',"    ' codempresa
                            ' NroFilial is written without quotes, as a numeric column value.
                            SQL &= lRst.Fields("NROFILIAL").Value & ","            ' nrofilial
                            SQL &= "'" & Replace(lRst.Fields("CODLOTACAO").Value & "", "'", "''") & "'"     ' codlotacao
                            SQL = SQL & ")"
                            HSIS.BDConexao.Execute(SQL)
                            '
                            iItemProc = iItemProc + 1
                            Call oProgresso.CR_SetProgresso("", iItemProc * fPercent)

                            lRst.MoveNext()
                        Loop

                    End If ' If lRs1.Fields("TotReg") > 0 Then
                End If 'If Not lRs0.EOF Then

            Else
                'CasoNao Tenha Restricao
                'Colocar Todas as Filiais e Lotacao conforme o Usuário Logado
                SQL = "SELECT COUNT(1) AS TotReg"
                ' This count repeats the FROM clause and filter of the row query below, so the
                ' progress scale matches the rows actually inserted.
                SQL = SQL & " FROM "
                SQL = SQL & "("
                SQL = SQL & "("
                ' Without profile restriction, every branch joins every lotação of its
                ' descriptor's lotação company, so the row total is branches times lotações per
                ' company.
                SQL = SQL & "FILIAL INNER JOIN EMPRESA_DESCRITOR ON "
                SQL = SQL & "FILIAL.filCodEmpresa = EMPRESA_DESCRITOR.dcrCodEmpresa"
                SQL = SQL & ") "
                SQL = SQL & "INNER JOIN LOTACAO ON EMPRESA_DESCRITOR.dcrCodEmpLotac = LOTACAO.lotCodEmpresa"
                SQL = SQL & ") "

                If pUsaPorEmpresa Then
                    SQL = SQL & " WHERE FILIAL.filCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                End If

                lRst = HSIS.BDConexao.Execute(SQL, , 0)

                ' A zero count skips the progress setup and the inserts entirely.
                If lRst.Fields("TotReg").Value > 0 Then
                    fPercent = 100 / lRst.Fields("TotReg").Value

                    With oProgresso
                        .CR_iAtivaGlobal = False
                        .CR_iPermiteInterromper = False
                        .CR_iTituloJanela = "Montagem de Restrição Empresa, Filial e Lotação"
                        .CR_iTituloProcesso = "Processando Restrição conforme o Perfis vinculados ao Usuário..."
                    End With
                    '
                    sSQL = "INSERT INTO SIS_RESTRICAO_EFL_USR "
                    sSQL = sSQL & "("
                    sSQL = sSQL & "CodEmpresaLocal,"
                    sSQL = sSQL & "NroEstacaoLocal,"
                    sSQL = sSQL & "CodEmpresa,"
                    sSQL = sSQL & "NroFilial,"
                    sSQL = sSQL & "CodLotacao"
                    sSQL = sSQL & ")"
                    sSQL = sSQL & " VALUES "
                    sSQL = sSQL & "("
                    sSQL = sSQL & "'" & Replace(HSIS.CodEmpresa, "'", "''") & "',"    ' empresa
                    sSQL = sSQL & CStr(HSIS.NroEstacao) & ","     ' estacao

                    SQL = "SELECT FILIAL.filCodEmpresa AS CODEMPRESA, FILIAL.filNroFilial AS NROFILIAL, LOTACAO.lotCodlotacao AS CODLOTACAO"
                    SQL = SQL & " FROM "
                    SQL = SQL & "("
                    SQL = SQL & "("
                    SQL = SQL & "FILIAL INNER JOIN EMPRESA_DESCRITOR ON "
                    SQL = SQL & "FILIAL.filCodEmpresa = EMPRESA_DESCRITOR.dcrCodEmpresa"
                    SQL = SQL & ") "
                    SQL = SQL & "INNER JOIN LOTACAO ON EMPRESA_DESCRITOR.dcrCodEmpLotac = LOTACAO.lotCodEmpresa"
                    SQL = SQL & ") "

                    If pUsaPorEmpresa Then
                        ' This filter must match the one on the count above. If the two differ,
                        ' the bar would not end at 100.
                        SQL = SQL & " WHERE FILIAL.filCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                    End If

                    lRst.Close()
                    lRst = HSIS.BDConexao.Execute(SQL, , 0)

                    iItemProc = 0

                    Do While Not lRst.EOF
                        ' Each pass restarts from the fixed prefix, so the values of one row never
                        ' carry over to the next.
                        SQL = sSQL
                        SQL &= "'" & Replace(lRst.Fields("CODEMPRESA").Value & "", "'", "''") & "',"    ' codempresa
                        SQL &= lRst.Fields("NROFILIAL").Value & ","            ' nrofilial
                        SQL &= "'" & Replace(lRst.Fields("CODLOTACAO").Value & "", "'", "''") & "'"     ' codlotacao
                        SQL = SQL & ")"
                        HSIS.BDConexao.Execute(SQL)
                        '
                        iItemProc = iItemProc + 1
                        Call oProgresso.CR_SetProgresso("", iItemProc * fPercent)

                        lRst.MoveNext()
                    Loop
                End If '  If lRs0.Fields("TotReg") > 0 Then
            End If

        Else

            ' This path, where pUsaRestricao is False, runs the same count, select and insert
            ' sequence as the path for a user level of zero or less.
            SQL = "SELECT COUNT(1) AS TotReg"
            SQL = SQL & " FROM "
            SQL = SQL & "("
            SQL = SQL & "("
            SQL = SQL & "FILIAL INNER JOIN EMPRESA_DESCRITOR ON "
            SQL = SQL & "FILIAL.filCodEmpresa = EMPRESA_DESCRITOR.dcrCodEmpresa"
            SQL = SQL & ") "
            SQL = SQL & "INNER JOIN LOTACAO ON EMPRESA_DESCRITOR.dcrCodEmpLotac = LOTACAO.lotCodEmpresa"
            SQL = SQL & ") "

            If pUsaPorEmpresa Then
                SQL = SQL & " WHERE FILIAL.filCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
            End If
            lRst = HSIS.BDConexao.Execute(SQL, , 0)
            ' As in the other paths, the progress step is 100 divided by the count, so 4 rows
            ' advance the bar by 25 each.
            If lRst.Fields("TotReg").Value > 0 Then
                fPercent = 100 / lRst.Fields("TotReg").Value
                With oProgresso
                    .CR_iAtivaGlobal = False
                    .CR_iPermiteInterromper = False
                    .CR_iTituloJanela = "Montagem de Restrição Empresa, Filial e Lotação"
                    .CR_iTituloProcesso = "Processando Restrição conforme o Perfis vinculados ao Usuário..."
                End With

                sSQL = "INSERT INTO SIS_RESTRICAO_EFL_USR "
                sSQL = sSQL & "("
                sSQL = sSQL & "CodEmpresaLocal,"
                sSQL = sSQL & "NroEstacaoLocal,"
                sSQL = sSQL & "CodEmpresa,"
                sSQL = sSQL & "NroFilial,"
                sSQL = sSQL & "CodLotacao"
                sSQL = sSQL & ")"
                sSQL = sSQL & " VALUES "
                sSQL = sSQL & "("
                sSQL = sSQL & "'" & Replace(HSIS.CodEmpresa, "'", "''") & "',"    ' empresa
                sSQL = sSQL & CStr(HSIS.NroEstacao) & ","     ' estacao

                SQL = "SELECT FILIAL.filCodEmpresa AS CODEMPRESA, FILIAL.filNroFilial AS NROFILIAL, LOTACAO.lotCodlotacao AS CODLOTACAO"
                SQL = SQL & " FROM "
                SQL = SQL & "("
                SQL = SQL & "("
                SQL = SQL & "FILIAL INNER JOIN EMPRESA_DESCRITOR ON "
                SQL = SQL & "FILIAL.filCodEmpresa = EMPRESA_DESCRITOR.dcrCodEmpresa"
                SQL = SQL & ") "
                SQL = SQL & "INNER JOIN LOTACAO ON EMPRESA_DESCRITOR.dcrCodEmpLotac = LOTACAO.lotCodEmpresa"
                SQL = SQL & ") "

                If pUsaPorEmpresa Then
                    SQL = SQL & " WHERE FILIAL.filCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                End If

                lRst.Close()
                lRst = HSIS.BDConexao.Execute(SQL, , 0)
                iItemProc = 0
                Do While Not lRst.EOF
                    SQL = sSQL
                    SQL &= "'" & Replace(lRst.Fields("CODEMPRESA").Value & "", "'", "''") & "',"    ' codempresa
                    SQL &= lRst.Fields("NROFILIAL").Value & ","            ' nrofilial
                    SQL &= "'" & Replace(lRst.Fields("CODLOTACAO").Value & "", "'", "''") & "'"     ' codlotacao
                    SQL = SQL & ")"
                    ' Each insert runs on its own, so an insert that fails partway through the
                    ' loop leaves the rows already written in place.
                    HSIS.BDConexao.Execute(SQL)
                    '
                    iItemProc = iItemProc + 1
                    Call oProgresso.CR_SetProgresso("", iItemProc * fPercent)
                    lRst.MoveNext()
                Loop
            End If
        End If
' Every exit comes here: normal completion, an unsupported restriction type, and the error
' handler.
L_Sair:

        ' lRst can still be Nothing when the restriction-type check jumps here before any query
        ' has run.
        If Not lRst Is Nothing Then
            If lRst.State = ADODB.ObjectStateEnum.adStateOpen Then lRst.Close()
        End If
        lRst = Nothing
        ' The progress display is ended even on paths that never configured or used it.
        oProgresso.CR_Termina()
        pFrm.Enabled = True

        Exit Sub

L_Erro:
        ' For this error number, execution continues at the statement after the failing one, with
        ' no message shown.
        If Err.Number = -2147217865 Then
            Resume Next
        End If
        '
        iRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "sMonta_Restricao_EFL - Linha: " & Erl, 0)
        ' When the error dialog returns 5, execution also continues after the failing statement.
        ' Any other answer goes to L_Sair to clean up.
        If iRetorno = 5 Then
            Resume Next
        End If
        '
        Resume L_Sair
    End Sub

End Module
