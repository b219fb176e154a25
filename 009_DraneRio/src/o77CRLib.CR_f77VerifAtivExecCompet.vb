' Runs SQL statements over the shared connection CR77LibLogin.HSIS.BDConexao to check and maintain
' activity schedules, person, employee and candidate records, person-type settings, lodging links
' and disease records. Each method builds its SQL by concatenation: string arguments have single
' quotes doubled, numbers are appended as they are, and dates go through CR_FormatData or
' CR_FormatDataEdit with mvarTipoBanco. Readers close their recordset at a shared cleanup label
' before returning. Writers and some readers report errors through CR77Lib.oErr.CR_ExibeErros and
' return False, while the rest discard errors and return a default value.
Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Friend Class o77CRLib

    Public Function CR_f77VerifAtivExecCompet(ByVal pCodEmp As String, ByVal pTipoCtrl As Short) As Boolean

        Dim SQL As String
        Dim rs As ADODB.Recordset
        Dim vDtAtu As Object

        On Error GoTo TrataERR0

        SQL = "SELECT * FROM CAD_ATIV_EXEC"
        vDtAtu = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        ' The result starts as True and turns False only when an overdue, unrealized activity
        ' exists. An error raised after this line jumps to TrataERR0, which only resumes into
        ' cleanup, so a failed query still returns True.
        CR_f77VerifAtivExecCompet = True
        SQL = SQL & " WHERE CodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"
        SQL = SQL & " AND TipoControle = " & pTipoCtrl
        ' The comparison is strict, so an activity due today is not overdue. For example, with
        ' today as 10/05, a row due 09/05 with AtivRealizada = 0 makes the result False, but a row
        ' due 10/05 does not. The parentheses pass vDtAtu as a copy.
        SQL = SQL & " AND DataPrevista < " & CR77Lib.oLib.CR_FormatData((vDtAtu), mvarTipoBanco)
        SQL = SQL & " AND AtivRealizada = 0"

        rs = CR77LibLogin.HSIS.BDConexao.Execute(SQL, , 0)

        ' Only the existence of a row matters; the number of overdue activities is not counted.
        If Not rs.EOF Then
            CR_f77VerifAtivExecCompet = False
        End If


TrataERRO:
        If Not (rs Is Nothing) Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function

TrataERR0:
        Resume TrataERRO

    End Function

    Public Function CR_f77VerifAtivExecutada(ByVal pCodEmp As String, ByVal pCompet As Integer, ByVal pTipoCtrl As Short, ByVal pOper As Short) As Boolean

        Dim SQL As String
        Dim rs As ADODB.Recordset
        Dim vData As String

        On Error GoTo TrataERR0

        SQL = "SELECT * FROM CAD_ATIV_EXEC,CAD_ATIV_CTRL "
        ' Returns True unless an earlier activity in the same company, competence and control type
        ' is still pending. Errors resume into cleanup and keep this True.
        CR_f77VerifAtivExecutada = True

        SQL = SQL & " WHERE CodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"
        SQL = SQL & " AND Competencia = " & pCompet
        SQL = SQL & " AND TipoControle = " & pTipoCtrl
        ' The join links each execution row to its control row so that CodAtivMitadex can select
        ' the operation's activity. The other columns are not prefixed with a table name, so each
        ' must exist in only one of the two tables.
        SQL = SQL & " AND CAD_ATIV_EXEC.CodAtividade = CAD_ATIV_CTRL.CodAtividade"
        SQL = SQL & " AND CodAtivMitadex = " & pOper

        rs = CR77LibLogin.HSIS.BDConexao.Execute(SQL, , 0)

        If Not rs.EOF Then
            ' Prefixing "" turns a Null date into an empty string, which IsDate6 rejects, so a
            ' missing date leaves the result True. If several rows match, only the first row's
            ' date is used.
            vData = "" & rs.Fields("DataPrevista").Value
            If VB6Methods.IsDate6(vData) Then
                SQL = "SELECT * FROM CAD_ATIV_EXEC"
                SQL = SQL & " WHERE CodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"
                SQL = SQL & " AND Competencia = " & pCompet
                SQL = SQL & " AND TipoControle = " & pTipoCtrl
                ' The operation's own due date becomes the cutoff. With DataPrevista 15/03, any
                ' unrealized activity in that competence due before 15/03 blocks the operation.
                SQL = SQL & " AND DataPrevista < " & CR77Lib.oLib.CR_FormatData((vData), mvarTipoBanco)
                SQL = SQL & " AND AtivRealizada = 0"

                ' The first recordset is closed before the variable is reused, because the cleanup
                ' label only closes the current one.
                rs.Close()
                rs = Nothing
                rs = CR77LibLogin.HSIS.BDConexao.Execute(SQL, , 0)

                If Not rs.EOF Then
                    CR_f77VerifAtivExecutada = False
                End If
            End If
        End If


TrataERRO:
        If Not (rs Is Nothing) Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function

TrataERR0:
        Resume TrataERRO

    End Function

    Public Function CR_f77ExisteUserID(ByVal pUserID As String, ByVal pCodPessoa As Integer) As Boolean
        Dim SQL As String
        Dim rs As ADODB.Recordset

        On Error GoTo TrataERR0

        SQL = "SELECT pesUserID FROM PESSOA_PESS"
        ' Returns True when a different person already holds this user ID. Excluding pCodPessoa
        ' lets a person keep their own ID when the record is saved again. Errors leave the result
        ' False.
        CR_f77ExisteUserID = False
        SQL = SQL & " WHERE pesUserID = '" & Replace(pUserID, "'", "''") & "' "
        SQL = SQL & " AND pesCodPessoa <> " & pCodPessoa

        rs = CR77LibLogin.HSIS.BDConexao.Execute(SQL, , 0)

        If Not rs.EOF Then
            CR_f77ExisteUserID = True
        End If

TrataERRO:
        If Not (rs Is Nothing) Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function

TrataERR0:
        Resume TrataERRO

    End Function

    Public Function CR_f77BuscaContratoGPS(ByVal pCodPessoa As Integer, ByRef pCodContratoGPS As String, ByRef pDenominacao As String) As Boolean

        Dim SQL As String
        Dim rs As ADODB.Recordset

        On Error GoTo TrataERR0

        SQL = "SELECT pfuCodContratoGPS, cttDenominacao FROM PESSOA_FUNC, MATRICULA_EXTERNA, CONTRATO_GPS "
        ' The outputs are cleared before the query, so callers see empty strings when no contract
        ' matches or an error occurs.
        pCodContratoGPS = ""
        pDenominacao = ""
        ' The person's external registration supplies the company, and the contract must belong to
        ' that company and match the employee's contract code. Only the first matching row is
        ' read.
        SQL = SQL & " WHERE pfuCodPessoa = mteCodPessoa"
        SQL = SQL & " AND cttCodEmpresa = mteCodEmpresa"
        SQL = SQL & " AND pfuCodPessoa = " & pCodPessoa
        SQL = SQL & " AND pfuCodContratoGPS = cttCodContrato "

        rs = CR77LibLogin.HSIS.BDConexao.Execute(SQL, , 0)

        If Not rs.EOF Then
            pCodContratoGPS = "" & rs.Fields("pfuCodContratoGPS").Value
            pDenominacao = "" & rs.Fields("cttDenominacao").Value
        End If

        ' True means the lookup ran without error, even when nothing was found. Only the error
        ' path returns False.
        CR_f77BuscaContratoGPS = True

TrataERRO:
        If Not (rs Is Nothing) Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function

TrataERR0:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CR_f77BuscaContratoGPS", 0)
        CR_f77BuscaContratoGPS = False
        Resume TrataERRO

    End Function

    Public Function CR_f77AtualizaContratoGPS(ByVal pCodPessoa As Integer, ByVal pCodContratoGPS As String) As Boolean

        Dim SQL As String

        ' Labels are not case-sensitive, so TrataErro here is the TrataERRO label below.
        On Error GoTo TrataErro

        SQL = "UPDATE PESSOA_FUNC"
        CR_f77AtualizaContratoGPS = False
        SQL = SQL & " SET pfuCodContratoGPS = '" & Replace(pCodContratoGPS, "'", "''") & "'"
        SQL = SQL & " WHERE pfuCodPessoa = " & pCodPessoa

        CR77LibLogin.HSIS.BDConexao.Execute(SQL)

        ' True only says that Execute raised no error. It is also True when no PESSOA_FUNC row has
        ' this pCodPessoa.
        CR_f77AtualizaContratoGPS = True

        Exit Function

Sair:
        Exit Function

TrataERRO:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atualiza Contrato GPS", 0)
        Resume Sair

    End Function

    Public Function CR_f77ExpBranchMandBusca(ByVal CodPessoa As Integer, ByRef pExpCodBancoPgto As String, ByRef pExpNroDigCCorrente As String, ByRef pMandTimeRep As Short, ByRef pBranch As Short, ByRef pActingManager As Short, ByRef pCodSecr1 As Integer, ByRef pCodSecr2 As Integer, ByRef pPossuiCarro As Short, ByRef pDtInicioCarro As String, ByRef pDtFimCarro As String, ByRef pValorReembolsoCarro As Double) As Boolean
        Dim SQL As String
        Dim rs As ADODB.Recordset

        On Error GoTo TrataERR0
        SQL = "SELECT pfuExpCodBancoPgto, pfuExpNroDigCCorrente, pfuMandTimeRep, pfuBranch, pfuActingManager,pfuCodSecretaria1,pfuCodSecretaria2,pfuPossuiCarro,pfuDtInicioCarro,pfuDtFimCarro,pfuValorReembolsoCarro FROM PESSOA_FUNC WHERE pfuCodPessoa = " & CodPessoa

        rs = CR77LibLogin.HSIS.BDConexao.Execute(SQL, , 0)

        ' The outputs are reset only after Execute succeeds. If the query fails, the ByRef
        ' arguments keep whatever values the caller passed in.
        pExpCodBancoPgto = ""
        pExpNroDigCCorrente = ""
        pMandTimeRep = 0
        pBranch = 0
        pActingManager = 0
        pCodSecr1 = 0
        pCodSecr2 = 0
        pPossuiCarro = 0
        pDtInicioCarro = ""
        pDtFimCarro = ""
        pValorReembolsoCarro = 0

        If Not rs.EOF Then
            pExpCodBancoPgto = "" & rs.Fields("pfuExpCodBancoPgto").Value
            pExpNroDigCCorrente = "" & rs.Fields("pfuExpNroDigCCorrente").Value
            ' Prefixing "0" makes a Null field read as "0" and otherwise yields text such as "05".
            ' Option Strict Off then converts that text to Short, so 5 comes back as 5.
            pMandTimeRep = 0 & rs.Fields("pfuMandTimeRep").Value
            pBranch = 0 & rs.Fields("pfuBranch").Value
            pActingManager = 0 & rs.Fields("pfuActingManager").Value
            pCodSecr1 = 0 & rs.Fields("pfuCodSecretaria1").Value
            pCodSecr2 = 0 & rs.Fields("pfuCodSecretaria2").Value
            pPossuiCarro = 0 & rs.Fields("pfuPossuiCarro").Value
            pDtInicioCarro = "" & rs.Fields("pfuDtInicioCarro").Value
            pDtFimCarro = "" & rs.Fields("pfuDtFimCarro").Value
            pValorReembolsoCarro = 0 & CR77Lib.oLib.CR_fFormataValor(rs.Fields("pfuValorReembolsoCarro").Value)
        End If

        ' As in the other lookups, a missing employee row still returns True, with every output at
        ' its empty or zero default.
        CR_f77ExpBranchMandBusca = True

TrataErro:
        If Not (rs Is Nothing) Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function

TrataERR0:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Expense/Branch/Mandatory", 0)
        CR_f77ExpBranchMandBusca = False
        Resume TrataErro

    End Function

    Public Function CR_f77EstragInfBusca(ByVal CodPessoa As Integer, ByRef pESindNIF As Short, ByRef pESnifBeneficiario As String) As Boolean

        Dim SQL As String
        Dim rs As ADODB.Recordset

        On Error GoTo TrataERR0
        SQL = "SELECT pffESindNIF, pffESnifBeneficiario FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = " & CodPessoa

        rs = CR77LibLogin.HSIS.BDConexao.Execute(SQL, , 0)

        ' These defaults are set only after the query succeeds, so on error the caller's values
        ' stay untouched.
        pESindNIF = 0
        pESnifBeneficiario = ""

        If Not rs.EOF Then
            pESindNIF = 0 & rs.Fields("pffESindNIF").Value
            pESnifBeneficiario = "" & rs.Fields("pffESnifBeneficiario").Value
        End If

        CR_f77EstragInfBusca = True

TrataErro:
        If Not (rs Is Nothing) Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function

TrataERR0:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Inf.Estrangeiro", 0)
        CR_f77EstragInfBusca = False
        Resume TrataErro

    End Function

    Public Function CR_f77ExpBranchMandSet(ByVal pCodPessoa As Integer, ByVal pExpCodBancoPgto As String, ByVal pExpNroDigCCorrente As String, ByVal pMandTimeRep As Short, ByVal pBranch As Short, ByVal pActingManager As Short, ByVal pCodSecr1 As Integer, ByVal pCodSecr2 As Integer, ByRef pPossuiCarro As Short, ByRef pDtInicioCarro As String, ByRef pDtFimCarro As String, ByRef pValorReembolsoCarro As Double) As Boolean

        Dim SQL As String

        On Error GoTo TrataErro

        SQL = "UPDATE PESSOA_FUNC"
        CR_f77ExpBranchMandSet = False
        SQL = SQL & " SET pfuExpCodBancoPgto = '" & Replace(pExpCodBancoPgto, "'", "''") & "'"
        SQL = SQL & ",pfuExpNroDigCCorrente = '" & Replace(pExpNroDigCCorrente, "'", "''") & "'"
        SQL = SQL & ",pfuMandTimeRep = " & pMandTimeRep
        SQL = SQL & ",pfuBranch = " & pBranch
        SQL = SQL & ",pfuActingManager = " & pActingManager
        SQL = SQL & ",pfuCodSecretaria1 = " & pCodSecr1
        SQL = SQL & ",pfuCodSecretaria2 = " & pCodSecr2
        SQL = SQL & ",pfuPossuiCarro = " & pPossuiCarro
        ' A start or end date that IsDate6 rejects, including an empty string, is written as NULL,
        ' which clears the stored date.
        If VB6Methods.IsDate6(pDtInicioCarro) Then
            SQL = SQL & ",pfuDtInicioCarro= " & CR77Lib.oLib.CR_FormatDataEdit((pDtInicioCarro), mvarTipoBanco, "")
        Else
            SQL = SQL & ",pfuDtInicioCarro = NULL"
        End If
        If VB6Methods.IsDate6(pDtFimCarro) Then
            SQL = SQL & ",pfuDtFimCarro= " & CR77Lib.oLib.CR_FormatDataEdit((pDtFimCarro), mvarTipoBanco, "")
        Else
            SQL = SQL & ",pfuDtFimCarro = NULL"
        End If
        ' The reimbursement amount passes through CR_DesformatVlr before it is placed in the
        ' statement.
        SQL = SQL & ",pfuValorReembolsoCarro = " & CR77Lib.oLib.CR_DesformatVlr(pValorReembolsoCarro)
        SQL = SQL & " WHERE pfuCodPessoa = " & pCodPessoa

        CR77LibLogin.HSIS.BDConexao.Execute(SQL)

        CR_f77ExpBranchMandSet = True

        Exit Function

Sair:
        Exit Function

TrataERRO:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atualiza Expense/Branch/Mandatory", 0)
        Resume Sair

    End Function

    Public Function CR_f77EstrangInfSet(ByVal pCodPessoa As Integer, ByVal pESindNIF As Short, ByVal pESnifBeneficiario As String) As Boolean

        Dim SQL As String

        On Error GoTo TrataErro

        SQL = "UPDATE PESSOA_FIS_FUNC"
        CR_f77EstrangInfSet = False
        ' pESindNIF is numeric but is written inside quotes, so the database has to convert the
        ' text to the column's type.
        SQL = SQL & " SET pffESindNIF = '" & pESindNIF & "'"
        SQL = SQL & ",pffESnifBeneficiario = '" & Replace(pESnifBeneficiario, "'", "''") & "'"
        SQL = SQL & " WHERE pffCodPessoa = " & pCodPessoa

        CR77LibLogin.HSIS.BDConexao.Execute(SQL)

        CR_f77EstrangInfSet = True

        Exit Function

Sair:
        Exit Function

TrataERRO:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Seta Inf.Estrangeiro", 0)
        Resume Sair

    End Function
    Public Function CR_f77SetGeracaoCaged(ByVal pCodPessoa As Integer) As Boolean
        Dim SQL As String

        On Error GoTo TrataErro

        ' Only rows whose flag is 2 change to 1. A person with any other value is left as it is,
        ' and the method still returns True.
        SQL = "UPDATE PESSOA_FIS_FUNC SET pffCagedSegDesemprego= 1"
        CR_f77SetGeracaoCaged = False
        SQL = SQL & " WHERE pffCodPessoa = " & pCodPessoa
        SQL = SQL & " AND pffCagedSegDesemprego=2"

        CR77LibLogin.HSIS.BDConexao.Execute(SQL)

        CR_f77SetGeracaoCaged = True

        Exit Function

Sair:
        Exit Function

TrataERRO:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Situação Caged", 0)
        Resume Sair
    End Function

    Public Function CR_f77SetComplTrabCed(ByVal pCodPessoa As Integer, ByVal pTpRegTrab As Short, ByVal pTpRegPrev As Short) As Boolean
        Dim SQL As String

        On Error GoTo TrataErro

        ' Both cedent codes are written together in one statement, so either both change or
        ' neither does.
        SQL = "UPDATE PESSOA_FIS_FUNC SET pffESTpRegTrabCedente = " & pTpRegTrab & ","
        CR_f77SetComplTrabCed = False
        SQL = SQL & " pffESTpRegPrevCedente = " & pTpRegPrev
        SQL = SQL & " WHERE pffCodPessoa = " & pCodPessoa

        CR77LibLogin.HSIS.BDConexao.Execute(SQL)

        CR_f77SetComplTrabCed = True

        Exit Function

Sair:
        Exit Function

TrataERRO:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Gravação Compl. Inf. Trab. Cedido", 0)
        Resume Sair
    End Function
    Public Function CR_f77GetAgrupMatr(ByVal pCodTpPes) As String
        Dim RS As ADODB.Recordset
        Dim SQL As String = ""
        On Error GoTo TrataErr0
        ' Returns an empty string when the person type is missing, its grouping column is Null, or
        ' any error occurs.
        CR_f77GetAgrupMatr = ""
        SQL = "SELECT * FROM TIPO_PESSOA "
        ' pCodTpPes has no declared type, so Replace converts it to text before the quotes are
        ' doubled.
        SQL = SQL & " WHERE tppCodTipoPessoa = '" & Replace(pCodTpPes, "'", "''") & "'"

        RS = CR77LibLogin.HSIS.BDConexao.Execute(SQL, , 0)
        If Not RS.EOF Then
            If Not VB6VariantMethods.IsNull6(RS.Fields("tppCodAgrupMatr").Value) Then
                CR_f77GetAgrupMatr = RS.Fields("tppCodAgrupMatr").Value
            End If
        End If
TrataERRO:
        If Not (RS Is Nothing) Then
            RS.Close()
        End If
        RS = Nothing
        Exit Function
TrataErr0:
        CR_f77GetAgrupMatr = ""
        Resume TrataERRO
    End Function

    Public Function CR_f77GetTipoVinculo(ByVal pCodTpPes) As Short
        Dim RS As ADODB.Recordset
        Dim SQL As String = ""
        On Error GoTo TrataErr0
        CR_f77GetTipoVinculo = 0
        SQL = "SELECT * FROM TIPO_PESSOA "
        SQL = SQL & " WHERE tppCodTipoPessoa = '" & Replace(pCodTpPes, "'", "''") & "'"

        RS = CR77LibLogin.HSIS.BDConexao.Execute(SQL, , 0)
        If Not RS.EOF Then
            If Not VB6VariantMethods.IsNull6(RS.Fields("tppESTipoVinculo").Value) Then
                ' Null is ruled out just above, so the "0" prefix only makes a string such as
                ' "03", which Option Strict Off converts back to the Short 3.
                CR_f77GetTipoVinculo = 0 & RS.Fields("tppESTipoVinculo").Value
            End If
        End If
TrataERRO:
        If Not (RS Is Nothing) Then
            RS.Close()
        End If
        RS = Nothing
        Exit Function
TrataErr0:
        CR_f77GetTipoVinculo = 0
        Resume TrataERRO
    End Function

    ''' <summary>
    ''' Follows two links: person to selection process through PESSOA_CANDIDATO, then process to
    ''' position and location through RES_PROC_SELETIVO.
    ''' </summary>
    Public Function CR_f77GetCargoLotacaoCandidato(ByVal pCodPessoa As Integer, ByRef pCodLot As String, ByRef pCodcargo As String) As Boolean
        Dim RS As ADODB.Recordset
        Dim SQL As String = ""
        Dim pCodProcSel As String = ""
        On Error GoTo TrataErr0
        SQL = "SELECT pcaCodProcSeletivo FROM PESSOA_CANDIDATO"
        pCodcargo = ""
        pCodLot = ""
        SQL = SQL & " WHERE pcaCodPessoa = " & pCodPessoa
        RS = CR77LibLogin.HSIS.BDConexao.Execute(SQL, , 0)
        If Not RS.EOF Then
            ' A candidate with no selection process returns False with both outputs empty.
            If Not VB6VariantMethods.IsNull6(RS.Fields("pcaCodProcSeletivo").Value) Then
                pCodProcSel = RS.Fields("pcaCodProcSeletivo").Value
                SQL = "SELECT * FROM RES_PROC_SELETIVO"
                SQL = SQL & " WHERE pslCodProcSeletivo = '" & Replace(pCodProcSel, "'", "''") & "'"
                RS.Close()
                RS = Nothing
                RS = CR77LibLogin.HSIS.BDConexao.Execute(SQL, , 0)
                If Not RS.EOF Then
                    ' A Null position or location cannot be assigned to a String, so the error
                    ' path returns False. The position may already be filled when the location
                    ' fails.
                    pCodcargo = RS.Fields("pslCodCargo").Value
                    pCodLot = RS.Fields("pslCodLotacao").Value
                    ' True is set only when both queries returned a row.
                    CR_f77GetCargoLotacaoCandidato = True
                End If
            End If

        End If
TrataERRO:
        If Not (RS Is Nothing) Then
            RS.Close()
        End If
        RS = Nothing
        Exit Function
TrataErr0:
        CR_f77GetCargoLotacaoCandidato = False
        Resume TrataERRO
    End Function

    Public Function CR_f77GetCodAlojamento(ByVal pEmp As String, ByVal pCodPessoa As Integer) As String
        Dim RS As ADODB.Recordset
        Dim SQL As String = ""
        On Error GoTo TrataErr0
        SQL = "SELECT alvCodAlojamento FROM ALJ_VINC_ALOJAMENTO "
        SQL = SQL & " WHERE alvCodEmpresa='" & Replace(pEmp, "'", "''") & "'"
        SQL = SQL & " AND alvCodPessoa=" & pCodPessoa
        ' Only stays with no exit date count, and the descending entry date puts the newest open
        ' stay first. Only that first row is read.
        SQL = SQL & " AND alvDataSaida Is Null"
        SQL = SQL & " Order By alvDataEntrada DESC"

        RS = CR77LibLogin.HSIS.BDConexao.Execute(SQL, , 0)
        If RS.EOF Then
            CR_f77GetCodAlojamento = ""
        Else
            ' A Null lodging code fails on assignment, and the handler then returns an empty
            ' string.
            CR_f77GetCodAlojamento = RS.Fields("alvCodAlojamento").Value
        End If
TrataERRO:
        If Not (RS Is Nothing) Then
            RS.Close()
        End If
        RS = Nothing
        Exit Function
TrataErr0:
        CR_f77GetCodAlojamento = ""
        Resume TrataERRO
    End Function

    Public Function CR_f77GetCodCid(ByVal pCodPessoa As Integer, ByVal pEmpExMed As String, ByVal pDtConsulta As Object, ByVal pHoraConsulta As String) As String
        Dim RS As ADODB.Recordset
        Dim SQL As String = ""
        On Error GoTo TrataErr0
        CR_f77GetCodCid = ""
        ' A disease record matches only when person, company, consultation date and consultation
        ' time all agree. The time is compared as an exact string.
        SQL = "SELECT * FROM SAU_DOENCA_PESSOA, SAU_DOENCA"
        SQL = SQL & " WHERE "
        SQL = SQL & " sdpCodPessoa = " & pCodPessoa
        SQL = SQL & " AND sdcCodEmpresa = '" & Replace(pEmpExMed, "'", "''") & "'"
        SQL = SQL & " AND sdpCodDoenca = sdcCodDoenca"
        SQL = SQL & " AND sdpDataConsulta = " & CR77Lib.oLib.CR_FormatData(pDtConsulta, mvarTipoBanco)
        SQL = SQL & " AND sdpHoraConsulta ='" & Replace(pHoraConsulta, "'", "''") & "'"


        RS = CR77LibLogin.HSIS.BDConexao.Execute(SQL, , 0)
        If Not RS.EOF Then
            ' The dots are removed from the CID code, so "A12.3" becomes "A123". If several
            ' diseases were recorded at that consultation, only the first row's code is returned.
            CR_f77GetCodCid = Replace("" & RS.Fields("sdcCID").Value, ".", "")
        End If
TrataERRO:
        If Not (RS Is Nothing) Then
            RS.Close()
        End If
        RS = Nothing
        Exit Function
TrataErr0:
        CR_f77GetCodCid = ""
        Resume TrataERRO
    End Function

End Class
