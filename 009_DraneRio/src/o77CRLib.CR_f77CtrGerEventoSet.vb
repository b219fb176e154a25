' Keeps a per-company control row for each event in ESO_CONTRL_GER_EVENTOS, writes execution
' history to ESO_CONTRL_GER_EVENTOS_LOG, and looks up display names for reports.
' CR_f77CtrGerEventoSet and CR_f77CtrGerEventoAlt share two class flags, so the table-existence
' check runs once and its cached answer is reused by whichever of the two runs later. When the
' table is missing, both return True without touching the database. The lookup functions each run
' one SELECT over CR77LibLogin.HSIS.BDConexao and read one column from the first row. They return
' an empty string when no row matches, and most return it on error too.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class o77CRLib

        ''' <summary>
        ''' Marks an event as executed (Situacao 1) for the company in mvarCodEmpresa and appends a
        ''' log row. It returns True on success or when the control table does not exist, and False
        ''' on an unrecovered error.
        ''' </summary>
        Public Function CR_f77CtrGerEventoSet(ByVal pCodEvento As String) As Boolean
            '+
            '    Esta função seta a situação do evento
            ' para o situação 1 - Aberto
            '-
            Dim mvarRs As Recordset = Nothing
            ' mvarComando is reused for every statement in turn, so each SQL text must be fully
            ' built right before its Execute call.
            Dim mvarComando As String = ""
            Dim mvarDtMov As Date
            Dim mvarHrMov As String = ""

            ' The handler below also drives the log-insert retries, so any runtime error in the
            ' body goes through it rather than straight back to the caller.
            On Error GoTo CR_f77CtrGerEventoSet_Erro

            'Caso venha de convenio verifica se a tabela existe, caso não siga normal
            If mvarVerExisteCtrlGerEvt = False Then
                ' The existence answer is stored in class fields, so a later call to this method
                ' or to CR_f77CtrGerEventoAlt reads mvarTabExisteCtrlGerEvt without querying
                ' again.
                If CR77Lib.oModObj.CR_f77ExisteColunaTabela("ESO_CONTRL_GER_EVENTOS", "*") Then
                    mvarTabExisteCtrlGerEvt = True
                Else
                    mvarTabExisteCtrlGerEvt = False
                End If
                ' Once this flag is set, the cached answer stays in place for the life of the
                ' instance, even if the table is created afterwards.
                mvarVerExisteCtrlGerEvt = True
            End If

            ' A missing table counts as success, so callers keep going when event control is not
            ' installed; the exit path still releases mvarRs, which is Nothing here.
            If mvarTabExisteCtrlGerEvt = False Then
                CR_f77CtrGerEventoSet = True
                GoTo CR_f77CtrGerEventoSet_Fim
            End If

            Dim Grava As Short
            Dim Gravalog As Short

            Gravalog = 0
            Grava = 0

            Dim nrseq As Integer
            nrseq = 1
            ' The date and time are captured once, so the control row and its log row carry
            ' identical execution stamps.
            mvarDtMov = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
            mvarHrMov = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

            mvarComando = "SELECT * FROM ESO_CONTRL_GER_EVENTOS "
            ' Single quotes are doubled so that company and event codes containing an apostrophe
            ' still form a valid SQL literal.
            mvarComando = mvarComando & " WHERE CodEmpresa='" & Replace(mvarCodEmpresa, "'", "''") & "'"
            mvarComando = mvarComando & " AND CodEvento='" & Replace(pCodEvento, "'", "''") & "'"

            ' The SELECT matches every competence month of the event, so more than one row may
            ' come back; only the first row is used below.
            mvarRs = CR77LibLogin.HSIS.BDConexao.Execute(mvarComando, , 0)

            ' Existing row: the UPDATE and the log insert both use the key of that first row,
            ' including its MesCompet. Other months of the same event keep their current state.
            If Not mvarRs.EOF Then
                '+
                ' Deve ser mudado o status do evento que está na tabela
                '-
                mvarComando = "UPDATE ESO_CONTRL_GER_EVENTOS"
                mvarComando = mvarComando & " SET Situacao = 1,"
                mvarComando = mvarComando & " DtExecucao = " & CR77Lib.oLib.CR_FormatDataEdit(mvarDtMov, mvarTipoBanco, "") & ","
                mvarComando = mvarComando & " HrExecucao = '" & mvarHrMov & "', "
                mvarComando = mvarComando & " NrSeqExecucao = 1, "
                mvarComando = mvarComando & " CodUsuario = '" & Replace(CR77LibLogin.HSIS.UsrNome, "'", "''") & "'"
                ' These key values come straight from the recordset and are placed in the SQL
                ' without quote doubling; MesCompet is written unquoted as a number.
                mvarComando = mvarComando & " WHERE CodEmpresa = '" & mvarRs.Fields("CodEmpresa").Value & "'"
                mvarComando = mvarComando & " AND CodEvento = '" & mvarRs.Fields("CodEvento").Value & "'"
                mvarComando = mvarComando & " AND MesCompet = " & mvarRs.Fields("MesCompet").Value

                CR77LibLogin.HSIS.BDConexao.Execute(mvarComando)
' L0 is the resume point for a failed log insert. Each retry rebuilds the whole INSERT, so the new
' nrseq value ends up in NrSeqLog.
L0:
                '+
                '     . será criado um registro com situações similares
                '-

                mvarComando = "INSERT INTO ESO_CONTRL_GER_EVENTOS_LOG "
                mvarComando = mvarComando & " (CodEmpresa, CodEvento, MesCompet, DtEvento, HrEvento, NrSeq, Situacao, DtExecucao, HrExecucao, NrSeqLog, CodUsuario) "
                mvarComando = mvarComando & " VALUES ( "
                mvarComando = mvarComando & "'" & mvarRs.Fields("CodEmpresa").Value & "', "
                mvarComando = mvarComando & "'" & mvarRs.Fields("CodEvento").Value & "', "
                mvarComando = mvarComando & mvarRs.Fields("MesCompet").Value & ","
                mvarComando = mvarComando & CR77Lib.oLib.CR_FormatDataEdit(mvarRs.Fields("DtEvento").Value, mvarTipoBanco, "") & ","
                mvarComando = mvarComando & "'" & mvarRs.Fields("HrEvento").Value & "',"
                mvarComando = mvarComando & mvarRs.Fields("NrSeq").Value & ", "
                mvarComando = mvarComando & "1,"
                mvarComando = mvarComando & CR77Lib.oLib.CR_FormatDataEdit(mvarDtMov, mvarTipoBanco, "") & ","
                mvarComando = mvarComando & "'" & mvarHrMov & "', "
                ' NrSeqLog takes nrseq, which starts at 1 and rises by one after each failed
                ' insert; for example, two failed attempts followed by a success give NrSeqLog 3.
                mvarComando = mvarComando & nrseq & ","
                mvarComando = mvarComando & "'" & Replace(CR77LibLogin.HSIS.UsrNome, "'", "''") & "')"
                ' Grava is set to 1 only while this one Execute runs, so the handler retries the
                ' log insert and not the earlier UPDATE. A failed UPDATE leaves Grava at 0 and
                ' ends with False.
                Grava = 1
                CR77LibLogin.HSIS.BDConexao.Execute(mvarComando)
                Grava = 0

            Else
                '+
                ' Foi incluído o processo de inclusão do evento formula
                ' pois o mesmo não existe este tipo onde o mes de competencia é '000000'
                ' imposibilita a criação dum vinculo ESO_EMPREGADO - ESO_CONTRL_GER_EVENTOS
                '-
                '+
                '    Inclui o novo evendo na única ocorrência com a situação 1
                '-
                mvarComando = " INSERT INTO ESO_CONTRL_GER_EVENTOS "
                ' No row exists for this event, so a single row is created with MesCompet 0, NrSeq
                ' 1 and Situacao 1 that already carries the execution stamp and user.
                mvarComando = mvarComando & " (CodEmpresa, CodEvento, MesCompet, DtEvento, HrEvento, NrSeq, Situacao, DtExecucao, HrExecucao, NrSeqExecucao, CodUsuario) "
                mvarComando = mvarComando & " VALUES ( "
                mvarComando = mvarComando & "'" & Replace(mvarCodEmpresa, "'", "''") & "',"
                mvarComando = mvarComando & "'" & Replace(pCodEvento, "'", "''") & "',"
                ' Competence month 0 is the fixed month of this single-occurrence row;
                ' CR_f77CtrGerEventoAlt also reads and writes month 0.
                mvarComando = mvarComando & "0, "
                mvarComando = mvarComando & CR77Lib.oLib.CR_FormatDataEdit(mvarDtMov, mvarTipoBanco, "") & ", "
                mvarComando = mvarComando & "'" & mvarHrMov & "', "
                mvarComando = mvarComando & "1, "
                mvarComando = mvarComando & "1,"
                mvarComando = mvarComando & CR77Lib.oLib.CR_FormatDataEdit(mvarDtMov, mvarTipoBanco, "") & ", "
                mvarComando = mvarComando & "'" & mvarHrMov & "', "
                ' NrSeqExecucao takes nrseq, which is still 1 here because only the log insert
                ' below is retried.
                mvarComando = mvarComando & nrseq & ","
                mvarComando = mvarComando & "'" & Replace(CR77LibLogin.HSIS.UsrNome, "'", "''") & "')"

                CR77LibLogin.HSIS.BDConexao.Execute(mvarComando)

' L2 is the resume point for a failed log insert in the new-event path. On a retry the control row
' above is not inserted again, only this log row is rebuilt with the higher nrseq.
L2:
                '+
                '    Inclui o evendo na tabela de LOG
                '-
                mvarComando = "INSERT INTO ESO_CONTRL_GER_EVENTOS_LOG "
                mvarComando = mvarComando & " (CodEmpresa, CodEvento, MesCompet, DtEvento, HrEvento, NrSeq, Situacao, DtExecucao, HrExecucao, NrSeqLog, CodUsuario) "
                mvarComando = mvarComando & " VALUES ( "
                mvarComando = mvarComando & "'" & Replace(mvarCodEmpresa, "'", "''") & "', "
                mvarComando = mvarComando & "'" & Replace(pCodEvento, "'", "''") & "', "
                mvarComando = mvarComando & "0,"
                mvarComando = mvarComando & CR77Lib.oLib.CR_FormatDataEdit(mvarDtMov, mvarTipoBanco, "") & ","
                mvarComando = mvarComando & "'" & mvarHrMov & "',"
                mvarComando = mvarComando & "1, "
                mvarComando = mvarComando & "1,"
                mvarComando = mvarComando & CR77Lib.oLib.CR_FormatDataEdit(mvarDtMov, mvarTipoBanco, "") & ","
                mvarComando = mvarComando & "'" & mvarHrMov & "', "
                mvarComando = mvarComando & nrseq & ","
                mvarComando = mvarComando & "'" & Replace(CR77LibLogin.HSIS.UsrNome, "'", "''") & "')"

                ' Gravalog marks only this Execute as retryable; a failure in the control-row
                ' INSERT at 116 leaves it at 0 and ends with False.
                Gravalog = 1
                CR77LibLogin.HSIS.BDConexao.Execute(mvarComando)
                Gravalog = 0

            End If

            ' Reached only after every statement in the chosen branch has run or been retried with
            ' success.
            CR_f77CtrGerEventoSet = True

CR_f77CtrGerEventoSet_Fim:

            ' Shared exit for success, the missing-table shortcut and handled errors; the
            ' recordset is closed whenever it was opened.
            If Not mvarRs Is Nothing Then
                mvarRs.Close()
            End If
            mvarRs = Nothing
            Exit Function

CR_f77CtrGerEventoSet_Erro:

            ' Retries are capped by nrseq. A failure at nrseq 1 to 99 adds one and retries, while
            ' a failure with nrseq at 100 skips the retry, so a log insert is attempted at most
            ' 100 times.
            If nrseq >= 100 Then
                ' Situação de erro
            Else
                ' Grava and Gravalog are never both 1, so at most one of these two branches
                ' resumes. Any other error skips both and returns False.
                If Grava = 1 Then
                    nrseq = nrseq + 1
                    Resume L0
                End If
                If Gravalog = 1 Then
                    nrseq = nrseq + 1
                    Resume L2
                End If
            End If

            ' An error that is not retried, or that runs past the cap, returns False. Statements
            ' that already ran are not undone, so the control row may be changed without a
            ' matching log row.
            CR_f77CtrGerEventoSet = False
            Resume CR_f77CtrGerEventoSet_Fim

        End Function


        ''' <summary>
        ''' Resets the month-0 control row of an event to Situacao 0 with a fresh event stamp, and
        ''' creates that row if it is missing. No log row is written, and the result is True on
        ''' success or a missing table and False on error.
        ''' </summary>
        Public Function CR_f77CtrGerEventoAlt(ByVal pCodEvento As String) As Boolean
            '+
            ' Esta função faz a alteração do evento
            '-
            Dim mvarRs As Recordset = Nothing
            Dim mvarComando As String = ""
            Dim mvarDtMov As Date
            Dim mvarHrMov As String = ""

            On Error GoTo CR_f77CtrGerEventoAlt_Erro

            'Caso venha de convenio verifica se a tabela existe, caso não siga normal
            If mvarVerExisteCtrlGerEvt = False Then
                ' This shares the cached existence check with CR_f77CtrGerEventoSet, so whichever
                ' method runs first does the only query.
                If CR77Lib.oModObj.CR_f77ExisteColunaTabela("ESO_CONTRL_GER_EVENTOS", "*") Then
                    mvarTabExisteCtrlGerEvt = True
                Else
                    mvarTabExisteCtrlGerEvt = False
                End If
                mvarVerExisteCtrlGerEvt = True
            End If

            ' Unlike the Set method, this returns directly without going through the cleanup
            ' label. That is possible because mvarRs has not been opened yet.
            If mvarTabExisteCtrlGerEvt = False Then
                CR_f77CtrGerEventoAlt = True
                Exit Function
            End If

            Dim nrseq As Integer
            nrseq = 1
            mvarDtMov = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
            mvarHrMov = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
            ' Only the competence month 0 row is read and written here, which is the
            ' single-occurrence row that CR_f77CtrGerEventoSet creates when an event has none.
            Dim mesCompet As Integer = 0

            mvarComando = "SELECT * FROM ESO_CONTRL_GER_EVENTOS "
            mvarComando = mvarComando & " WHERE CodEmpresa='" & Replace(mvarCodEmpresa, "'", "''") & "'"
            mvarComando = mvarComando & " AND CodEvento='" & Replace(pCodEvento, "'", "''") & "'"
            mvarComando = mvarComando & " AND MesCompet= " & mesCompet

            mvarRs = CR77LibLogin.HSIS.BDConexao.Execute(mvarComando, , 0)

            ' If the month-0 row is missing it is created, otherwise it is updated; either way it
            ' ends with Situacao 0 and NrSeq 1.
            If mvarRs.EOF Then
                '+
                ' Foi incluído o processo de inclusão do evento formula
                ' pois o mesmo não existe este tipo onde o mes de competencia é '000000'
                ' imposibilita a criação dum vinculo ESO_EMPREGADO - ESO_CONTRL_GER_EVENTOS
                '-
                '+
                '    Inclui o novo evendo na única ocorrência com a situação 1
                ' Acompanha a inclusao do empregado
                '-
                mvarComando = " INSERT INTO ESO_CONTRL_GER_EVENTOS "
                ' The new row fills only the event columns; DtExecucao, HrExecucao, NrSeqExecucao
                ' and CodUsuario are not given, so they get whatever the table supplies, until
                ' CR_f77CtrGerEventoSet records an execution.
                mvarComando = mvarComando & " (CodEmpresa, CodEvento, MesCompet, DtEvento, HrEvento, NrSeq, Situacao) "
                mvarComando = mvarComando & " VALUES ( "
                mvarComando = mvarComando & "'" & Replace(mvarCodEmpresa, "'", "''") & "',"
                mvarComando = mvarComando & "'" & Replace(pCodEvento, "'", "''") & "',"
                mvarComando = mvarComando & mesCompet & ", "
                mvarComando = mvarComando & CR77Lib.oLib.CR_FormatDataEdit(mvarDtMov, mvarTipoBanco, "") & ", "
                mvarComando = mvarComando & "'" & mvarHrMov & "', "
                mvarComando = mvarComando & nrseq & ", "
                mvarComando = mvarComando & "0)"
                CR77LibLogin.HSIS.BDConexao.Execute(mvarComando)
            Else
                '+
                ' Deve ser inserido evento no controle
                ' porém caso exista faz a exclusão
                ' e separado do mes de competencia da inclusão
                '-
                mvarComando = "UPDATE ESO_CONTRL_GER_EVENTOS"
                ' The UPDATE changes only the event stamp, NrSeq and Situacao, so the execution
                ' columns set by a previous CR_f77CtrGerEventoSet stay as they were.
                mvarComando = mvarComando & " SET DtEvento = " & CR77Lib.oLib.CR_FormatDataEdit(mvarDtMov, mvarTipoBanco, "") & ","
                mvarComando = mvarComando & " HrEvento = '" & mvarHrMov & "',"
                ' nrseq is always 1 in this method, so NrSeq is reset to 1 instead of being
                ' increased.
                mvarComando = mvarComando & " NrSeq = " & nrseq & ", "
                mvarComando = mvarComando & " Situacao = 0"
                mvarComando = mvarComando & " WHERE CodEmpresa = '" & Replace(mvarCodEmpresa, "'", "''") & "'"
                mvarComando = mvarComando & " AND CodEvento = '" & Replace(pCodEvento, "'", "''") & "'"
                mvarComando = mvarComando & " AND MesCompet = " & mesCompet

                CR77LibLogin.HSIS.BDConexao.Execute(mvarComando)

            End If

            CR_f77CtrGerEventoAlt = True


CR_f77CtrGerEventoAlt_Fim:

            If Not mvarRs Is Nothing Then
                mvarRs.Close()
            End If
            mvarRs = Nothing
            Exit Function

' Any error returns False after the recordset is closed. There is no retry here, and a partly run
' statement is not undone.
CR_f77CtrGerEventoAlt_Erro:

            CR_f77CtrGerEventoAlt = False
            Resume CR_f77CtrGerEventoAlt_Fim

        End Function


''' <summary>
''' Returns crsDenominacao of the CENTRO_RESULTADO row for the given company and result-center code.
''' </summary>
Function CR_f77GetNomeCResultado(ByVal pEmp As String, ByVal pCodCResultado As String) As String
        '+
        ' Esta função tem a finalidade de retornar o nome
        ' de um determinado centro de resultado para relatórios
        '-
        Dim mvarRs As Recordset
        Dim mvarComando As String = ""

        On Error GoTo CR_f77GetNomeCResultado_Erro

        mvarComando = "SELECT * FROM CENTRO_RESULTADO "
        mvarComando = mvarComando & " WHERE crsCodEmpresa = '" & Replace(pEmp, "'", "''") & "' "
        mvarComando = mvarComando & " AND crsCodCentroResultado = '" & Replace(pCodCResultado, "'", "''") & "'"

        mvarRs = CR77LibLogin.HSIS.BDConexao.Execute(mvarComando, , 0)
        ' An empty result gives an empty string, so reports print a blank instead of failing on a
        ' code that was not found.
        If mvarRs.EOF Then
            CR_f77GetNomeCResultado = ""
        Else
            CR_f77GetNomeCResultado = mvarRs.Fields("crsDenominacao").Value
        End If

CR_f77GetNomeCResultado_Fim:

        If Not mvarRs Is Nothing Then
            mvarRs.Close()
        End If
        mvarRs = Nothing

        Exit Function

CR_f77GetNomeCResultado_Erro:

        ' Errors are swallowed and also give an empty string, so the caller cannot tell a failed
        ' query from a missing row.
        CR_f77GetNomeCResultado = ""
        Resume CR_f77GetNomeCResultado_Fim

    End Function


''' <summary>
''' Returns filNomeFilial for a company and branch number; the result is set to empty before the
''' query so every exit path has a defined value.
''' </summary>
Function CR_f77GetNomeFilial(ByVal pCodEmpresa As String, ByVal pNroFilial As Short) As String
        '+
        '     Esta função tem a finalidade de retornar o nome
        '   da filial para relatórios
        '-
        Dim mvarRs As Recordset
        Dim mvarComando As String = ""

        On Error GoTo CR_f77GetNomeFilial_Erro

        CR_f77GetNomeFilial = ""
        mvarComando = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "' "
        ' pNroFilial is a Short and is placed in the SQL as an unquoted number, so it matches a
        ' numeric filNroFilial column.
        mvarComando = mvarComando & " AND filNroFilial = " & pNroFilial

        mvarRs = CR77LibLogin.HSIS.BDConexao.Execute(mvarComando, , 0)
        If mvarRs.EOF Then
            CR_f77GetNomeFilial = ""
        Else
            CR_f77GetNomeFilial = mvarRs.Fields("filNomeFilial").Value
        End If

CR_f77GetNomeFilial_Fim:
        If Not mvarRs Is Nothing Then
            mvarRs.Close()
        End If
        mvarRs = Nothing
        Exit Function

CR_f77GetNomeFilial_Erro:
        CR_f77GetNomeFilial = ""
        Resume CR_f77GetNomeFilial_Fim

    End Function


''' <summary>
''' Returns gsgDenomGrupamento for the company, group and subgroup.
''' </summary>
Function CR_f77GetNomeGrupamento(ByVal pEmp As String, ByVal pCodGrupo As Short, ByVal pCodSubGrupo As Short) As String
        '+
        '     Esta função retorna a denomicação do grupamento conforme
        '  o grupo e sub-grupo.
        '-
        Dim mvarRs As Recordset
        Dim mvarComando As String = ""

        ' With Resume Next, errors are neither reported nor raised to the caller, and execution
        ' goes on at the following statement, including the cleanup lines.
        On Error Resume Next

        mvarComando = "SELECT * FROM GRUPAMENTO"
        mvarComando = mvarComando & " WHERE gsgCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        mvarComando = mvarComando & " AND gsgCodGrupo = " & pCodGrupo
        mvarComando = mvarComando & " AND gsgCodSubGrupo = " & pCodSubGrupo

        mvarRs = CR77LibLogin.HSIS.BDConexao.Execute(mvarComando, , 0)
        If mvarRs.EOF Then
            CR_f77GetNomeGrupamento = ""
        Else
            CR_f77GetNomeGrupamento = mvarRs.Fields("gsgDenomGrupamento").Value
        End If

        If Not mvarRs Is Nothing Then
            mvarRs.Close()
        End If
        mvarRs = Nothing

    End Function

''' <summary>
''' Uses the same GRUPAMENTO key as CR_f77GetNomeGrupamento, company plus group plus subgroup, but
''' returns the gsgReserva column.
''' </summary>
Function CR_f77GetExprMatGrupamento(ByVal pEmp As String, ByVal pCodGrupo As Short, ByVal pCodSubGrupo As Short) As String
        '+
        '     Esta função retorna a expresão de matricula do grupamento conforme
        '  o grupo e sub-grupo.
        '-
        Dim mvarRs As Recordset
        Dim mvarComando As String = ""

        On Error Resume Next

        mvarComando = "SELECT * FROM GRUPAMENTO"
        mvarComando = mvarComando & " WHERE gsgCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        mvarComando = mvarComando & " AND gsgCodGrupo = " & pCodGrupo
        mvarComando = mvarComando & " AND gsgCodSubGrupo = " & pCodSubGrupo

        mvarRs = CR77LibLogin.HSIS.BDConexao.Execute(mvarComando, , 0)
        If mvarRs.EOF Then
            CR_f77GetExprMatGrupamento = ""
        Else
            ' gsgReserva is the column this method returns as the registration expression of the
            ' grouping.
            CR_f77GetExprMatGrupamento = mvarRs.Fields("gsgReserva").Value
        End If

        If Not mvarRs Is Nothing Then
            mvarRs.Close()
        End If
        mvarRs = Nothing

    End Function

''' <summary>
''' Reads the same gsgReserva column, but the row is found by grouping code instead of subgroup, so
''' a copied grouping can be matched through its code within the requested group.
''' </summary>
Function CR_f77GetExprGrupamento(ByVal pEmp As String, ByVal pCodGrupo As Short, ByVal pCodGrupamento As String) As String
        '+
        '     Esta função retorna a expresão de grupo da orm de acordo com
        ' o cód. do grupamento, visto que no relacionamento de publicação de cargos
        ' o reservado vai para o grupo 999, mas a expr. sql é a que está na em outro grupo
        ' visto que é uma copia da original.
        '-
        Dim mvarRs As Recordset
        Dim mvarComando As String = ""

        On Error Resume Next

        mvarComando = "SELECT * FROM GRUPAMENTO"
        mvarComando = mvarComando & " WHERE gsgCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        mvarComando = mvarComando & " AND gsgCodGrupo = " & pCodGrupo
        ' Unlike the group and subgroup numbers above, the grouping code is a string, so it is
        ' quoted and has its quotes doubled.
        mvarComando = mvarComando & " AND gsgCodGrupamento = '" & Replace(pCodGrupamento, "'", "''") & "'"

        mvarRs = CR77LibLogin.HSIS.BDConexao.Execute(mvarComando, , 0)
        If mvarRs.EOF Then
            CR_f77GetExprGrupamento = ""
        Else
            CR_f77GetExprGrupamento = mvarRs.Fields("gsgReserva").Value
        End If

        If Not mvarRs Is Nothing Then
            mvarRs.Close()
        End If
        mvarRs = Nothing

    End Function


''' <summary>
''' Returns the trimmed Denominacao of the GSE_CARGO row matching the company and CodGSE. An error
''' or a missing row gives an empty string.
''' </summary>
Function CR_f77GetNomeGSECargo(ByVal pEmp As String, ByVal pCodcargo As String) As String
        Dim mvarRs As Recordset
        Dim mvarComando As String

        On Error GoTo CR_f77GetNomeGSECargo_Erro

        mvarComando = "SELECT Denominacao FROM GSE_CARGO "
        CR_f77GetNomeGSECargo = ""
        mvarComando = mvarComando & " WHERE CodEmpresa = '" & Replace(pEmp, "'", "''") & "' "
        mvarComando = mvarComando & " AND CodGSE ='" & Replace(pCodcargo, "'", "''") & "'"
        mvarRs = CR77LibLogin.HSIS.BDConexao.Execute(mvarComando, , 0)
        If Not mvarRs.EOF Then
            ' Trim drops padding around the stored name, so fixed-width report columns line up.
            CR_f77GetNomeGSECargo = Trim(mvarRs.Fields("Denominacao").Value)
        End If

CR_f77GetNomeGSECargo_Fim:

        If Not mvarRs Is Nothing Then
            mvarRs.Close()
        End If

        mvarRs = Nothing

        Exit Function

CR_f77GetNomeGSECargo_Erro:

        CR_f77GetNomeGSECargo = ""
        Resume CR_f77GetNomeGSECargo_Fim

    End Function

''' <summary>
''' Returns eieNomeInstEnsino for an education institution code; the lookup is by code alone, with
''' no company filter.
''' </summary>
Function CR_f77GetNomeInstEnsino(ByVal pCodigo As String) As String
        '+
        ' Esta função tem a finalidade de retornar o nome
        ' da instuição de ensino
        '-
        Dim mvarRs As Recordset
        Dim mvarComando As String = ""

        On Error GoTo CR_f77GetNomeInstEnsino_Erro

        mvarComando = "SELECT eieNomeInstEnsino FROM ESO_INST_ENSINO "
        mvarComando = mvarComando & " WHERE eieCodInstEnsino='" & Replace(pCodigo, "'", "''") & "'"

        mvarRs = CR77LibLogin.HSIS.BDConexao.Execute(mvarComando, , 0)

        If mvarRs.EOF Then
            CR_f77GetNomeInstEnsino = ""
        Else
            CR_f77GetNomeInstEnsino = mvarRs.Fields("eieNomeInstEnsino").Value
        End If

CR_f77GetNomeInstEnsino_Fim:

        If Not mvarRs Is Nothing Then
            mvarRs.Close()
        End If
        mvarRs = Nothing
        Exit Function

CR_f77GetNomeInstEnsino_Erro:

        CR_f77GetNomeInstEnsino = ""
        Resume CR_f77GetNomeInstEnsino_Fim

    End Function


''' <summary>
''' Returns linDenominacao of the LINHA row with the given code. The lookup has no company filter
''' and ignores errors because of Resume Next.
''' </summary>
Function CR_f77GetNomeLinha(ByVal pCodLinha As String, ByVal pHabilitado As Short) As String
        '+
        ' Esta função tem a finalidade de retornar o nome
        ' de uma determinada linha de negocio para relatórios
        '-
        On Error Resume Next

        Dim mvarRs As Recordset
        Dim mvarComando As String

        mvarComando = "SELECT * FROM LINHA "
        CR_f77GetNomeLinha = ""

        mvarComando = mvarComando & " WHERE linCodLinha = '" & Replace(pCodLinha, "'", "''") & "'"
        ' Only pHabilitado = 1 adds the filter; the name is then found only when linHabilitado is
        ' 0 or Null. Any other value looks up the line whatever its flag.
        If pHabilitado = 1 Then
            mvarComando = mvarComando & " AND (linHabilitado = 0 OR linHabilitado Is Null)"
        End If

        mvarRs = CR77LibLogin.HSIS.BDConexao.Execute(mvarComando, , 0)
        If mvarRs.EOF Then
            CR_f77GetNomeLinha = ""
        Else
            CR_f77GetNomeLinha = mvarRs.Fields("linDenominacao").Value
        End If

        If Not mvarRs Is Nothing Then
            mvarRs.Close()
        End If

        mvarRs = Nothing

    End Function


''' <summary>
''' Returns the Descricao of a business line for the company. Unlike most lookups here, an error is
''' shown to the user before the function returns.
''' </summary>
Function CR_f77GetNomeLinhaNeg(ByVal pCodEmp As String, ByVal pCodLinha As String) As String
        '+
        '     Esta função tem a finalidade de retornar o nome
        '   da linha de negocios para relatórios
        '-
        Dim mvarRs As Recordset
        Dim mvarComando As String

        On Error GoTo CR_f77GetNomeLinhaNeg_Erro

        mvarComando = "SELECT Descricao FROM LINHA_NEGOCIO"
        CR_f77GetNomeLinhaNeg = ""

        mvarComando = mvarComando & " WHERE CodEmpresa= '" & Replace(pCodEmp, "'", "''") & "'"
        mvarComando = mvarComando & " and CodLinha = '" & Replace(pCodLinha, "'", "''") & "'"

        mvarRs = CR77LibLogin.HSIS.BDConexao.Execute(mvarComando, , 0)
        If Not mvarRs.EOF Then
            ' Prefixing "" turns a Null Descricao into an empty string rather than raising an
            ' error when it is assigned to the String result.
            CR_f77GetNomeLinhaNeg = "" & mvarRs.Fields("Descricao").Value
        End If

CR_f77GetNomeLinhaNeg_Fim:

        If Not mvarRs Is Nothing Then
            mvarRs.Close()
        End If

        mvarRs = Nothing

        Exit Function

CR_f77GetNomeLinhaNeg_Erro:

        ' The result was already set to empty before the query, so after the error message the
        ' caller still gets an empty string.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Busca Nome Linha Negócio", 0)
        Resume CR_f77GetNomeLinhaNeg_Fim

    End Function

''' <summary>
''' Returns the lotDenominacao of a lotation. The LOTACAO rows are matched through
''' EMPRESA_DESCRITOR, so the company used is the one in dcrCodEmpLotac for pEmp, not pEmp itself.
''' </summary>
Function CR_f77GetNomeLotacao(ByVal pEmp As String, ByVal pCodLotacao As Object) As String
        '+
        ' Esta função tem a finalidade de retornar o nome
        ' de uma determinada lotação para relatórios
        '-
        Dim mvarRs As Recordset
        Dim mvarComando As String = ""

        On Error GoTo CR_f77GetNomeLotacao_Erro

        CR_f77GetNomeLotacao = ""
        mvarComando = "SELECT * FROM LOTACAO, EMPRESA_DESCRITOR "
        mvarComando = mvarComando & " WHERE dcrCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        ' This join condition maps the requested company to the company whose lotations are
        ' searched; a company with no descriptor row gives an empty result.
        mvarComando = mvarComando & " And dcrCodEmpLotac = lotCodEmpresa"
        ' pCodLotacao is an Object; concatenating it with "" turns Nothing into an empty string
        ' before the quotes are doubled.
        mvarComando = mvarComando & " AND lotCodLotacao = '" & Replace("" & pCodLotacao, "'", "''") & "'"

        mvarRs = CR77LibLogin.HSIS.BDConexao.Execute(mvarComando, , 0)
        If Not mvarRs.EOF Then
            CR_f77GetNomeLotacao = mvarRs.Fields("lotDenominacao").Value
        End If

CR_f77GetNomeLotacao_Fim:

        If Not mvarRs Is Nothing Then
            mvarRs.Close()
        End If
        mvarRs = Nothing

        Exit Function

CR_f77GetNomeLotacao_Erro:

        CR_f77GetNomeLotacao = ""
        Resume CR_f77GetNomeLotacao_Fim

    End Function


''' <summary>
''' Returns pslDenominacao of the selection process that matches the company and process code; an
''' error or a missing row gives an empty string.
''' </summary>
Function CR_f77GetNomeProcSeletivo(ByVal pCodEmpresa As String, ByVal pCodProcSeletivo As String) As String
        Dim mvarRs As Recordset
        Dim mvarComando As String

        On Error GoTo CR_f77GetNomeProcSeletivo_Erro

        mvarComando = "SELECT * FROM RES_PROC_SELETIVO"
        CR_f77GetNomeProcSeletivo = ""
        ' Both key values are quoted strings with doubled single quotes; the whole WHERE clause is
        ' built in one concatenation.
        mvarComando = mvarComando & " WHERE pslCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'" & " AND pslCodProcSeletivo = '" & Replace(pCodProcSeletivo, "'", "''") & "'"

        mvarRs = CR77LibLogin.HSIS.BDConexao.Execute(mvarComando, , 0)
        If Not mvarRs.EOF Then
            CR_f77GetNomeProcSeletivo = mvarRs.Fields("pslDenominacao").Value
        End If

CR_f77GetNomeProcSeletivo_Fim:

        If Not mvarRs Is Nothing Then
            mvarRs.Close()
        End If

        mvarRs = Nothing

        Exit Function

CR_f77GetNomeProcSeletivo_Erro:

        CR_f77GetNomeProcSeletivo = ""
        Resume CR_f77GetNomeProcSeletivo_Fim

    End Function

''' <summary>
''' Returns the Denominacao of a business-line project for the company. Errors are shown to the user
''' with a title specific to projects.
''' </summary>
Function CR_f77GetNomeProjetoLinhaNeg(ByVal pCodEmp As String, ByVal pCodProjeto As String) As String
        '+
        '     Esta função tem a finalidade de retornar o nome
        '   do projeto da linha de negocios para relatórios
        '-
        Dim mvarRs As Recordset
        Dim mvarComando As String

        On Error GoTo CR_f77GetNomeProjetoLinhaNeg_Erro

        mvarComando = "SELECT Denominacao FROM PROJETO_LINHA_NEGOCIO"
        CR_f77GetNomeProjetoLinhaNeg = ""

        mvarComando = mvarComando & " WHERE CodEmpresa= '" & Replace(pCodEmp, "'", "''") & "'"
        mvarComando = mvarComando & " and CodProjeto = '" & Replace(pCodProjeto, "'", "''") & "'"

        mvarRs = CR77LibLogin.HSIS.BDConexao.Execute(mvarComando, , 0)
        If Not mvarRs.EOF Then
            ' As in CR_f77GetNomeLinhaNeg, concatenating with "" turns a Null Denominacao into an
            ' empty string.
            CR_f77GetNomeProjetoLinhaNeg = "" & mvarRs.Fields("Denominacao").Value
        End If

CR_f77GetNomeProjetoLinhaNeg_Fim:

        If Not mvarRs Is Nothing Then
            mvarRs.Close()
        End If

        mvarRs = Nothing

        Exit Function

CR_f77GetNomeProjetoLinhaNeg_Erro:

        ' The user sees the error, and the caller still gets the empty string that was set before
        ' the query ran.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Busca Nome do Projeto da Linha de Negócio", 0)
        Resume CR_f77GetNomeProjetoLinhaNeg_Fim

    End Function


''' <summary>
''' Returns smdNroCRM for a doctor, found by company and numeric doctor code; an error or a missing
''' row gives an empty string.
''' </summary>
Function CR_f77GetNrCrmMedico(ByVal pEmp As String, ByVal pCodMedico As Short) As String
        Dim mvarRs As Recordset
        Dim mvarComando As String

        On Error GoTo CR_f77GetNrCrmMedico_Erro

        mvarComando = "SELECT * FROM SAU_MEDICO "
        CR_f77GetNrCrmMedico = ""

        mvarComando = mvarComando & " WHERE smdCodempresa = '" & Replace(pEmp, "'", "''") & "'"
        ' pCodMedico is a Short and goes into the SQL unquoted, matching a numeric smdCodMedico
        ' column.
        mvarComando = mvarComando & " AND smdCodMedico = " & pCodMedico

        mvarRs = CR77LibLogin.HSIS.BDConexao.Execute(mvarComando, , 0)
        If Not mvarRs.EOF Then
            CR_f77GetNrCrmMedico = mvarRs.Fields("smdNroCRM").Value
        End If

CR_f77GetNrCrmMedico_Fim:

        If Not mvarRs Is Nothing Then
            mvarRs.Close()
        End If

        mvarRs = Nothing

        Exit Function

CR_f77GetNrCrmMedico_Erro:

        CR_f77GetNrCrmMedico = ""
        Resume CR_f77GetNrCrmMedico_Fim

    End Function


End Class
