' Reads and writes per-person and per-user settings by building SQL text and running it on the
' shared connection CR77LibLogin.HSIS.BDConexao. Lookup functions reset their outputs first, read
' only the first row, and return values through ByRef arguments or the function result. Set
' functions write the same columns back for mobility, portal access, RacaCor and PNE quota.
' CR_f77GetTpContabilizacaoNova and CR_f77LotacaoUnidade decide from module options read through
' CR77Lib.oFAD.CR_fGetOpcaoModulo, and the login-access writer sends its statements through
' CR77Lib.oSQL.CR_Traduz before running them. Error handlers resume at a Fim label, which in the
' readers closes the recordset; most handlers report through CR77Lib.oErr.CR_ExibeErros and return
' False.
Option Strict Off
Option Explicit On
Imports ADODB
Imports DraneRio.CRSql80
Imports DraneRio.CRRegMgr80
Imports DraneRio.CRCadPes80
Imports DraneRio.CRCadPesBase80

Partial Friend Class o77CRLib

    '************************************************************************************************
    'Metodo: CR_f77GetTpContabilizacaoNova
    'Objetivo: Retornar se a tabela de Contabilizacao est OK
    Public Function CR_f77GetTpContabilizacaoNova() As Boolean

        '=== Declarar variaveis
        Dim lsOpcao As String
        ' The status returned by CR_fGetOpcaoModulo is kept here and never tested; only the option
        ' text written into lsOpcao drives the logic.
        Dim dummy As Short
        ' liContPessoa ends as 0, 1 or 2 from the first option, but later steps only test whether
        ' it is nonzero.
        Dim liContPessoa As Integer
        ' liContItemDespesa ends as 1 or 2, and only 2 makes the function return True.
        Dim liContItemDespesa As Integer

        lsOpcao = ""
        dummy = CR77Lib.oFAD.CR_fGetOpcaoModulo(6, 13, lsOpcao)
        CR_f77GetTpContabilizacaoNova = False
        ' Trim makes " 1" and "1 " count as "1"; any other text, including empty, gives 0.
        If Trim(lsOpcao) = "1" Then
            liContPessoa = 1
        ElseIf Trim(lsOpcao) = "2" Then
            liContPessoa = 2
        Else
            liContPessoa = 0
        End If

        ' The same lsOpcao is reused for the second option read, so its value after this call
        ' decides the branches below.
        dummy = CR77Lib.oFAD.CR_fGetOpcaoModulo(6, 35, lsOpcao)
        If Trim(lsOpcao) = "1" Then
            liContItemDespesa = 1
            ' For option "1", and for any text other than "1" or "2", the result depends only on
            ' whether the first option is nonzero: first option "2" with the second empty gives 1,
            ' then 2, so True.
            If liContPessoa <> 0 Then
                liContItemDespesa = 2
            End If
        ElseIf Trim(lsOpcao) = "2" Then
            liContItemDespesa = 2
            ' For option "2" the first option is ignored; the result is True unless
            ' CR_f77ExisteColunaTabela reports False for LCTO_CONTABIL_PROJ_ATIV with "*", which
            ' drops the value back to 1 and the result to False.
            If Not CR77Lib.oModObj.CR_f77ExisteColunaTabela("LCTO_CONTABIL_PROJ_ATIV", "*") Then
                liContItemDespesa = 1
            End If
        Else
            liContItemDespesa = 1
            If liContPessoa <> 0 Then
                liContItemDespesa = 2
            End If
        End If
        ' There is no error handler here, so a failure in either option read or in the column
        ' check reaches the caller.
        If liContItemDespesa = 1 Then
            CR_f77GetTpContabilizacaoNova = False
        Else
            CR_f77GetTpContabilizacaoNova = True
        End If
    End Function

    '************************************************************************************************
    'Metodo: CR_f77GetUfCrmMedico
    'Objetivo: Retorna a UF CRM do Medico
    Public Function CR_f77GetUfCrmMedico(ByVal pEmp As String, ByVal pCodMedico As Short) As String
        '=== Declarar variaveis
        Dim lsSql As String
        ' hRs stays Nothing if Execute fails, and the check at Fim relies on that to skip Close.
        Dim hRs As ADODB.Recordset

        On Error GoTo TrataErro

        lsSql = "SELECT * FROM SAU_MEDICO "
        CR_f77GetUfCrmMedico = ""
        ' Doubling single quotes keeps the company code inside its quoted literal; the doctor code
        ' is numeric and is appended unquoted.
        lsSql = lsSql & " WHERE smdCodempresa = '" & Replace(pEmp, "'", "''") & "'"
        lsSql = lsSql & " AND smdCodMedico = " & pCodMedico
        hRs = CR77LibLogin.HSIS.BDConexao.Execute(lsSql, , 0)
        ' Only the first matching row is read; with no row the "" set above is returned.
        If Not hRs.EOF = True Then
            CR_f77GetUfCrmMedico = hRs.Fields("smdUFCRM").Value
        End If

Fim:
        If Not hRs Is Nothing Then
            hRs.Close()
        End If
        hRs = Nothing
        Exit Function

' Any error, whether at Execute or while reading smdUFCRM, returns "" with no message, so a caller
' cannot tell a missing doctor from a failure.
TrataErro:
        CR_f77GetUfCrmMedico = ""
        ' Resume Fim clears the error and continues at Fim, which closes the recordset if one was
        ' opened.
        Resume Fim

    End Function

    '************************************************************************************************
    'Metodo: CR_f77GravaAcessoAtual
    'Objetivo: Grava o acesso atual (Demonstrativo na tela de Login)
    Friend Function CR_f77GravaAcessoAtual(ByVal pUsrID As String, ByVal pEstacao As String) As Boolean
        '=== Declarar variaveis
        Dim lsSql As String
        Dim hRs As ADODB.Recordset = Nothing
        Dim lsData As String
        Dim lsHora As String
        Dim lsEstacao As String
        ' Holds the failed-attempt count read from the current columns; a null is read as 0.
        Dim liTentativasSemSucessoAnt As Short
        ' Nothing for a Short is 0, so an error raised before the UPDATE starts is reported
        ' without the SQL text.
        Dim liPasso As Short = Nothing
        Dim dummy As Short

        On Error GoTo TrataErro

        ' The $[...] markers here, and the @ and % prefixes in the UPDATE, are left in the text
        ' for CR_Traduz to rewrite; the statement actually executed is read back from
        ' CR_SQLGerado. The user code is upper-cased in both statements so they address the same
        ' row.
        lsSql = "SELECT U.* FROM SIS_USUARIO U WHERE U.Codigo = $[" & UCase(pUsrID) & "]"
        lsData = ""
        lsHora = ""
        lsEstacao = ""
        CR_f77GravaAcessoAtual = False
        With CR77Lib.oSQL
            ' If translation fails, the message and the generated text are shown and the function
            ' jumps to Fim, returning False.
            If .CR_Traduz(lsSql, False) Then
                hRs = CR77LibLogin.HSIS.BDConexao.Execute(.CR_SQLGerado, , 0)
            Else
                dummy = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Login: CR_f77GravaAcessoAtual", 0)
                GoTo Fim
            End If
        End With
        ' A user code with no row skips the UPDATE entirely and returns False without any message.
        If Not hRs.EOF = True Then
            ' Each null column becomes "" or 0 so the concatenations below never meet a null;
            ' those empty values are then written into the Ant columns.
            If VBLibrary.VB6VariantMethods.IsNull6(hRs.Fields("DataAcessoAtu").Value) Then
                lsData = ""
            Else
                lsData = hRs.Fields("DataAcessoAtu").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(hRs.Fields("HoraAcessoAtu").Value) Then
                lsHora = ""
            Else
                lsHora = hRs.Fields("HoraAcessoAtu").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(hRs.Fields("EstacaoAcessoAtu").Value) Then
                lsEstacao = ""
            Else
                lsEstacao = hRs.Fields("EstacaoAcessoAtu").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(hRs.Fields("TentativasSemSucessoAtu").Value) Then
                liTentativasSemSucessoAnt = 0
            Else
                liTentativasSemSucessoAnt = hRs.Fields("TentativasSemSucessoAtu").Value
            End If
            ' The UPDATE shifts the values just read from the Atu columns into the Ant columns,
            ' then stamps the Atu columns with today's date as day/month/year, the current time as
            ' hours:minutes:seconds, the given station and a failed-attempt count of 0.
            lsSql = "UPDATE SIS_USUARIO "
            lsSql = lsSql & " SET DataAcessoAnt=@" & lsData
            lsSql = lsSql & " ,HoraAcessoAnt=$[" & lsHora
            lsSql = lsSql & "],EstacaoAcessoAnt=$[" & lsEstacao
            lsSql = lsSql & "],TentativasSemSucessoAnt=%" & liTentativasSemSucessoAnt
            lsSql = lsSql & " ,DataAcessoAtu=@" & VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
            lsSql = lsSql & " ,HoraAcessoAtu=$[" & VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
            lsSql = lsSql & "],EstacaoAcessoAtu=$[" & pEstacao
            lsSql = lsSql & "],TentativasSemSucessoAtu=%0"
            lsSql = lsSql & " WHERE Codigo=$[" & UCase(pUsrID) & "]"
            With CR77Lib.oSQL
                If .CR_Traduz(lsSql, False) Then
                    ' liPasso brackets only the Execute: an error while it is 1 is reported with
                    ' the generated SQL appended, and once it is 2 the plain message is used.
                    liPasso = 1
                    CR77LibLogin.HSIS.BDConexao.Execute(.CR_SQLGerado, , -1)
                    liPasso = 2
                Else
                    dummy = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Login: CR_f77GravaAcessoAtual", 0)
                    GoTo Fim
                End If
            End With
            ' True is returned only when the user row existed and the UPDATE ran without error.
            CR_f77GravaAcessoAtual = True
        End If
Fim:
        If Not hRs Is Nothing Then
            hRs.Close()
        End If
        hRs = Nothing
        Exit Function

TrataErro:
        If liPasso = 1 Then
            dummy = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & "Sql.: " & CR77Lib.oSQL.CR_SQLGerado, 16, "Login: CR_f77GravaAcessoAtual", 0)
        Else
            dummy = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Login: CR_f77GravaAcessoAtual", 0)
        End If
        CR_f77GravaAcessoAtual = False
        Resume Fim

    End Function

    '************************************************************************************************
    'Metodo: CR_f77LotacaoUnidade
    'Objetivo: Valida a Lotação com a Unidade
    Public Function CR_f77LotacaoUnidade(ByVal pEmpLocal As String, ByVal pFilial As Short, _
                                         ByVal pEmpLotac As String, ByVal pCodLotacao As String) As Boolean
        '=== Declarar variaveis
        Dim lsSql As String
        ' Starting as Nothing lets Fim skip Close when the option allows any lotação and no query
        ' runs.
        Dim hRs As ADODB.Recordset = Nothing
        Dim lsOpcao As String
        Dim dummy As Short
        Dim liPermitirLotacaoDiferente As Short

        On Error GoTo TrataErro

        lsSql = ""
        lsOpcao = ""
        dummy = CR77Lib.oFAD.CR_fGetOpcaoModulo(7, 13, lsOpcao)
        CR_f77LotacaoUnidade = False
        ' An empty option is treated as 1, which forces the lookup below.
        If lsOpcao = "" Then
            liPermitirLotacaoDiferente = 1
        Else
            ' Val reads the leading number, so "2" and "2x" both give 2, while "abc" gives 0 and
            ' leads to the lookup.
            liPermitirLotacaoDiferente = CShort(Val(lsOpcao))
        End If
        ' Only 2 accepts any combination without querying; every other value requires the lotação
        ' to be linked to the local company and branch.
        If liPermitirLotacaoDiferente = 2 Then
            CR_f77LotacaoUnidade = True
        Else
            lsSql = "SELECT lotCodLotacao"
            ' The join keeps rows where the SAU_LOTACAO_LOCAL link for pEmpLocal and pFilial
            ' points at a LOTACAO row with the given company and code; quotes in all three text
            ' arguments are doubled.
            lsSql = lsSql & " FROM SAU_LOTACAO_LOCAL, LOTACAO WHERE sllCodEmpresa='" & Replace(pEmpLocal, "'", "''") & "'"
            lsSql = lsSql & " AND sllNroFilial = " & pFilial
            lsSql = lsSql & " AND sllCodLotacao = lotCodLotacao"
            lsSql = lsSql & " AND lotCodEmpresa='" & Replace(pEmpLotac, "'", "''") & "'"
            lsSql = lsSql & " AND lotCodLotacao='" & Replace(pCodLotacao, "'", "''") & "'"
            hRs = CR77LibLogin.HSIS.BDConexao.Execute(lsSql, , 0)
            ' Any matching row makes the result True; no row leaves False.
            If Not hRs.EOF = True Then
                CR_f77LotacaoUnidade = True
            End If
        End If
Fim:
        If Not hRs Is Nothing Then
            hRs.Close()
        End If
        hRs = Nothing
        Exit Function
TrataErro:
        ' Errors return False silently, exactly as a missing link does.
        CR_f77LotacaoUnidade = False
        Resume Fim
    End Function

    Public Function CR_f77MobilityBusca(ByVal CodPessoa As Integer, ByRef pMobilityId As Short, _
                                    ByRef pMobilityInicio As String, ByRef pMobilityFinal As String, _
                                    ByRef pMobilityJob As String, ByRef pMobilityPrograma As String, _
                                    ByRef pMobilityHome As String, ByRef pMobilityProgr1 As String, _
                                    ByRef pMobilityProgr2 As String, ByRef pMobilityEmailHome As String, _
                                    ByRef pMobilityGpid As String, ByRef pMobilitySapid As String, _
                                    ByRef pMobilityEscaninho As String) As Boolean
        'Declarar variaveis
        Dim lsSql As String
        Dim hRs As ADODB.Recordset
        Dim dummy As Short

        On Error GoTo TrataErro

        lsSql = "SELECT pfiMobilityId, pfiMobilityInicio, pfiMobilityFinal,pfiMobilityJob,pfiMobilityPrograma,"

        ' All outputs are reset before the query, so a missing person or an error at Execute
        ' leaves the caller with 0 and empty strings.
        pMobilityId = 0
        pMobilityInicio = ""
        pMobilityFinal = ""
        pMobilityJob = ""
        pMobilityPrograma = ""
        pMobilityHome = ""
        pMobilityProgr1 = ""
        pMobilityProgr2 = ""
        pMobilityEmailHome = ""
        pMobilityGpid = ""
        pMobilitySapid = ""
        pMobilityEscaninho = ""

        lsSql = lsSql & "pfiMobilityHome,pfiMobilityProgr1,pfiMobilityProgr2, pfiMobilityEmailHome, pesGpid, pesSapid, pfiEscaninho "
        ' PESSOA_FISICA and PESSOA_PESS are joined on the person code so Gpid and Sapid come back
        ' in the same row as the mobility columns.
        lsSql = lsSql & "FROM PESSOA_FISICA, PESSOA_PESS WHERE pfiCodPessoa = " & CodPessoa
        lsSql = lsSql & " AND pfiCodPessoa = pesCodPessoa"
        hRs = CR77LibLogin.HSIS.BDConexao.Execute(lsSql, , 0)

        If Not hRs.EOF Then
            ' Prefixing "0" turns a null into "0", which is 0, and 5 into "05", which converts
            ' back to 5; for the text outputs the "" prefix turns null into "".
            pMobilityId = 0 & hRs.Fields("pfiMobilityId").Value
            pMobilityInicio = "" & hRs.Fields("pfiMobilityInicio").Value
            pMobilityFinal = "" & hRs.Fields("pfiMobilityFinal").Value
            pMobilityJob = "" & hRs.Fields("pfiMobilityJob").Value
            pMobilityPrograma = "" & hRs.Fields("pfiMobilityPrograma").Value
            pMobilityHome = "" & hRs.Fields("pfiMobilityHome").Value
            pMobilityProgr1 = "" & hRs.Fields("pfiMobilityProgr1").Value
            pMobilityProgr2 = "" & hRs.Fields("pfiMobilityProgr2").Value
            pMobilityEmailHome = "" & hRs.Fields("pfiMobilityEmailHome").Value
            pMobilityGpid = "" & hRs.Fields("pesgpid").Value
            pMobilitySapid = "" & hRs.Fields("pessapid").Value
            pMobilityEscaninho = "" & hRs.Fields("pfiEscaninho").Value
        End If

        ' True means the query ran, not that a row was found.
        CR_f77MobilityBusca = True

Fim:
        If Not hRs Is Nothing Then
            hRs.Close()
        End If
        hRs = Nothing
        Exit Function

TrataErro:
        ' An error while copying fields can leave some outputs filled and others still at their
        ' reset values.
        dummy = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Mobility", 0)
        CR_f77MobilityBusca = False
        Resume Fim
    End Function

    Public Function CR_f77PontoWebBusca(ByVal CodPessoa As Integer, ByRef pAcessaPortal As Short, ByRef pAcessaPontoWeb As Short) As Boolean
        'Declarar variaveis
        Dim lsSql As String
        ' If Execute fails, hRs is still Nothing and Fim skips Close.
        Dim hRs As ADODB.Recordset
        Dim dummy As Short

        On Error GoTo TrataErro

        lsSql = "SELECT pesAcessaPortal, pesAcessaPontoWeb "

        pAcessaPortal = 0
        pAcessaPontoWeb = 0

        lsSql = lsSql & " FROM PESSOA_PESS WHERE pesCodPessoa = " & CodPessoa
        hRs = CR77LibLogin.HSIS.BDConexao.Execute(lsSql, , 0)

        If Not hRs.EOF Then
            ' The same "0" prefix maps null to 0; with no row both flags stay 0 and the function
            ' still returns True.
            pAcessaPortal = 0 & hRs.Fields("pesAcessaPortal").Value
            pAcessaPontoWeb = 0 & hRs.Fields("pesAcessaPontoWeb").Value
        End If

        CR_f77PontoWebBusca = True

Fim:
        If Not hRs Is Nothing Then
            hRs.Close()
        End If
        hRs = Nothing
        Exit Function

TrataErro:
        dummy = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CR_f77PontoWebBusca", 0)
        CR_f77PontoWebBusca = False
        Resume Fim
    End Function

    Public Function CR_f77RacaCorBusca(ByVal CodPessoa As Integer, ByRef pRacaCor As String) As Boolean
        'Declarar variaveis
        Dim lsSql As String
        Dim hRs As ADODB.Recordset
        Dim dummy As Short

        On Error GoTo TrataErro

        lsSql = "SELECT pfiRacaCor "

        pRacaCor = ""

        lsSql = lsSql & "FROM PESSOA_FISICA WHERE pfiCodPessoa = " & CodPessoa
        hRs = CR77LibLogin.HSIS.BDConexao.Execute(lsSql, , 0)

        If Not hRs.EOF Then
            ' A null becomes "", so to the caller a null column looks the same as a missing
            ' person.
            pRacaCor = "" & hRs.Fields("pfiRacaCor").Value
        End If

        CR_f77RacaCorBusca = True

Fim:
        If Not hRs Is Nothing Then
            hRs.Close()
        End If
        hRs = Nothing
        Exit Function

TrataErro:
        dummy = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca RacaCor", 0)
        CR_f77RacaCorBusca = False
        Resume Fim
    End Function

    Public Function CR_f77MobilitySet(ByVal pCodPessoa As Integer, ByVal pMobilityId As Short, _
                                    ByVal pMobilityInicio As Object, ByVal pMobilityFinal As Object, _
                                    ByVal pMobilityJob As String, ByVal pMobilityPrograma As String, _
                                    ByVal pMobilityHome As String, ByVal pMobilityProgr1 As Object, _
                                    ByVal pMobilityProgr2 As Object, ByVal pMobilityEmailHome As String, _
                                    ByVal pMobilityGpid As String, ByVal pMobilitySapid As String, _
                                    ByVal pMobilityEscaninho As String) As Boolean
        'Declarar variaveis
        Dim lsSql As String
        Dim dummy As Short

        On Error GoTo TrataErro

        lsSql = "UPDATE PESSOA_FISICA"

        ' This False is what the caller receives on error, because Return True at the end leaves
        ' before Fim is reached.
        CR_f77MobilitySet = False

        lsSql = lsSql & " SET pfiMobilityId = " & pMobilityId
        ' The date-like arguments are Objects, so empty or non-date values can be passed; anything
        ' IsDate6 rejects is written as NULL, and anything it accepts is formatted by
        ' CR_FormatDataEdit using the class field mvarTipoBanco.
        If VBLibrary.VB6Methods.IsDate6(pMobilityInicio) Then
            lsSql = lsSql & ",pfiMobilityInicio= " & CR77Lib.oLib.CR_FormatDataEdit(pMobilityInicio, mvarTipoBanco, "")
        Else
            lsSql = lsSql & ",pfiMobilityInicio = NULL"
        End If
        If VBLibrary.VB6Methods.IsDate6(pMobilityFinal) Then
            lsSql = lsSql & ",pfiMobilityFinal= " & CR77Lib.oLib.CR_FormatDataEdit(pMobilityFinal, mvarTipoBanco, "")
        Else
            lsSql = lsSql & ",pfiMobilityFinal = NULL"
        End If
        ' The text columns are always written, even when empty, with single quotes doubled.
        lsSql = lsSql & ",pfiMobilityJob = '" & Replace(pMobilityJob, "'", "''") & "'"
        lsSql = lsSql & ",pfiMobilityPrograma = '" & Replace(pMobilityPrograma, "'", "''") & "'"
        lsSql = lsSql & ",pfiMobilityHome = '" & Replace(pMobilityHome, "'", "''") & "'"
        If VBLibrary.VB6Methods.IsDate6(pMobilityProgr1) Then
            lsSql = lsSql & ",pfiMobilityProgr1= " & CR77Lib.oLib.CR_FormatDataEdit(pMobilityProgr1, mvarTipoBanco, "")
        Else
            lsSql = lsSql & ",pfiMobilityProgr1 = NULL"
        End If
        If VBLibrary.VB6Methods.IsDate6(pMobilityProgr2) Then
            lsSql = lsSql & ",pfiMobilityProgr2= " & CR77Lib.oLib.CR_FormatDataEdit(pMobilityProgr2, mvarTipoBanco, "")
        Else
            lsSql = lsSql & ",pfiMobilityProgr2 = NULL"
        End If
        lsSql = lsSql & ",pfiMobilityEmailHome = '" & Replace(pMobilityEmailHome, "'", "''") & "'"
        lsSql = lsSql & ",pfiEscaninho = '" & Replace(pMobilityEscaninho, "'", "''") & "'"
        lsSql = lsSql & " WHERE pfiCodPessoa = " & pCodPessoa
        ' The two UPDATEs run one after another with nothing grouping them, so if the PESSOA_PESS
        ' update fails, the PESSOA_FISICA changes have already been executed and the function
        ' returns False.
        CR77LibLogin.HSIS.BDConexao.Execute(lsSql, , -1)

        lsSql = "UPDATE PESSOA_PESS"
        lsSql = lsSql & " SET pesGpid = '" & Replace(pMobilityGpid, "'", "''") & "'"
        lsSql = lsSql & ",pesSapid = '" & Replace(pMobilitySapid, "'", "''") & "'"
        lsSql = lsSql & " WHERE pesCodPessoa = " & pCodPessoa
        ' A person code with no matching row updates nothing and still returns True.
        CR77LibLogin.HSIS.BDConexao.Execute(lsSql, , -1)

        Return True

Fim:
        Exit Function
TrataErro:
        dummy = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atualiza Mobility", 0)
        Resume Fim
    End Function

    Public Function CR_f77PontoWebSet(ByVal pCodPessoa As Integer, ByVal pAcessaPortal As Short, _
                                      ByVal pAcessPontoWeb As Short) As Boolean
        'Declarar variaveis
        Dim lsSql As String
        Dim dummy As Short

        On Error GoTo TrataErro

        lsSql = "UPDATE PESSOA_PESS"

        CR_f77PontoWebSet = False

        lsSql = lsSql & " SET pesAcessaPortal = " & pAcessaPortal
        lsSql = lsSql & ",pesAcessaPontoWeb = " & pAcessPontoWeb
        lsSql = lsSql & " WHERE pesCodPessoa = " & pCodPessoa
        CR77LibLogin.HSIS.BDConexao.Execute(lsSql, , -1)

        ' As in CR_f77MobilitySet, Return True exits before Fim, so False is returned only through
        ' the error path.
        Return True

Fim:
        Exit Function
TrataErro:
        dummy = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CR_f77PontoWebSet", 0)
        Resume Fim
    End Function

    Public Function CR_f77RacaCorSet(ByVal pCodPessoa As Integer, ByVal pRacaCor As String) As Boolean
        'Declarar variaveis
        Dim lsSql As String
        Dim dummy As Short

        On Error GoTo TrataErro

        lsSql = "UPDATE PESSOA_FISICA"

        CR_f77RacaCorSet = False

        ' Quotes in pRacaCor are doubled; an empty string is stored as '' rather than NULL.
        lsSql = lsSql & " SET pfiRacaCor = '" & Replace(pRacaCor, "'", "''") & "'"
        lsSql = lsSql & " WHERE pfiCodPessoa = " & pCodPessoa
        CR77LibLogin.HSIS.BDConexao.Execute(lsSql, , -1)

        Return True

Fim:
        Exit Function
TrataErro:
        dummy = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atualiza Raça/Cor", 0)
        Resume Fim
    End Function

    Public Function CR_f77CotaPNESet(ByVal pCodPessoa As Integer, ByVal pCotaPNE As String) As Boolean
        'Declarar variaveis
        Dim lsSql As String
        Dim dummy As Short

        On Error GoTo TrataErro

        lsSql = "UPDATE PESSOA_FISICA"

        CR_f77CotaPNESet = False

        ' Quotes in pCotaPNE are doubled; an empty string is stored as '' rather than NULL.
        lsSql = lsSql & " SET pfiCotaPNE = '" & Replace(pCotaPNE, "'", "''") & "'"
        lsSql = lsSql & " WHERE pfiCodPessoa = " & pCodPessoa
        CR77LibLogin.HSIS.BDConexao.Execute(lsSql, , -1)

        Return True

Fim:
        Exit Function
TrataErro:
        dummy = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atualiza Cota PNE", 0)
        Resume Fim
    End Function

    Public Function CR_f77CotaPNEBusca(ByVal CodPessoa As Integer, ByRef pCotaPNE As String) As Boolean
        'Declarar variaveis
        Dim lsSql As String
        Dim hRs As ADODB.Recordset
        Dim dummy As Short

        On Error GoTo TrataErro

        lsSql = "SELECT pfiCotaPNE "

        pCotaPNE = ""

        lsSql = lsSql & "FROM PESSOA_FISICA WHERE pfiCodPessoa = " & CodPessoa
        hRs = CR77LibLogin.HSIS.BDConexao.Execute(lsSql, , 0)

        If Not hRs.EOF Then
            ' A null becomes "", and True is returned whether or not the person row exists.
            pCotaPNE = "" & hRs.Fields("pfiCotaPNE").Value
        End If

        CR_f77CotaPNEBusca = True

Fim:
        If Not hRs Is Nothing Then
            hRs.Close()
        End If
        hRs = Nothing
        Exit Function

TrataErro:
        dummy = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Cota PNE", 0)
        CR_f77CotaPNEBusca = False
        Resume Fim
    End Function

    Public Function CR_f77BuscaComplTrabCed(ByVal CodPessoa As Integer, ByRef pTpRegTrab As Short, _
                                            ByRef pTpRegPrev As Short) As Boolean
        'Declarar variaveis
        Dim lsSql As String
        Dim hRs As ADODB.Recordset
        Dim dummy As Short

        On Error GoTo TrataErro

        ' Both regime codes come from PESSOA_FIS_FUNC, keyed by pffCodPessoa.
        lsSql = "SELECT pffESTpRegTrabCedente, pffESTpRegPrevCedente "

        CR_f77BuscaComplTrabCed = False

        pTpRegTrab = 0
        pTpRegPrev = 0

        lsSql = lsSql & "FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = " & CodPessoa

        hRs = CR77LibLogin.HSIS.BDConexao.Execute(lsSql, , 0)

        If Not hRs.EOF Then
            ' With the "0" prefix a null gives 0, while a value too large for a Short raises an
            ' error that lands in TrataErro and returns False.
            pTpRegTrab = 0 & hRs.Fields("pffESTpRegTrabCedente").Value
            pTpRegPrev = 0 & hRs.Fields("pffESTpRegPrevCedente").Value
        End If

        CR_f77BuscaComplTrabCed = True

Fim:
        If Not hRs Is Nothing Then
            hRs.Close()
        End If
        hRs = Nothing
        Exit Function

TrataErro:
        dummy = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Cota PNE", 0)
        CR_f77BuscaComplTrabCed = False
        Resume Fim
    End Function

End Class
