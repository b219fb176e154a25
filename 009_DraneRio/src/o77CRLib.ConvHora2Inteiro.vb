' Helpers for the o77CRLib class that turn hour text into minutes and run lookups against the
' shared HSIS.BDConexao connection. Most of them build a SQL string, run it, read the recordset
' and close it at a closing label before returning. The check functions take pTipoPesquisa: 1 only
' returns a flag, while 2 also writes each row into a CRGerenciadorResumos text summary and
' displays it. Functions that have an error handler report the error through
' CR77Lib.oErr.CR_TrataErros and return an empty or zero value. Text filters double any apostrophe
' before quoting, while numeric codes are joined into the SQL as they are.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports CR77LibLogin
Imports CRResMgr80
Partial Friend Class o77CRLib

    ''' <summary>
    ''' Returns the time as minutes since midnight, or 0 when the text is blank or does not pass the
    ''' checks, so "00:00" and bad input give the same result.
    ''' </summary>
    Public Function ConvHora2Inteiro(ByVal pHora As String) As Short

        Dim CorrHora As String = ""
        ConvHora2Inteiro = 0

        If Trim(pHora) = "" Then
            Exit Function
        End If

        ' "8" becomes "08:00" (480). "10" becomes "10:00" (600). "0830" becomes "08:30" (510).
        ' "08:30:15" is cut to "08:30" (510).
        If VB6Methods.Len6(pHora) = 1 Then
            CorrHora = "0" & pHora & ":00"
        ElseIf VB6Methods.Len6(pHora) = 2 Then
            CorrHora = pHora & ":00"
        ElseIf VB6Methods.Len6(pHora) < 5 Then
            ' Three- or four-character text that already has a colon in position 3, such as
            ' "08:3", is rejected and 0 is returned.
            If Mid(pHora, 3, 1) <> ":" Then
                CorrHora = Left(pHora, 2) & ":" & Right(pHora, 2)
            Else
                Exit Function
            End If
        ElseIf VB6Methods.Len6(pHora) > 5 Then
            ' Anything longer than five characters keeps only its first five, so seconds are
            ' dropped.
            CorrHora = Left(pHora, 5)
        Else
            CorrHora = pHora
        End If

        Dim LHora, LMinuto As Short
        ' The first and last two characters are read as hour and minute; CShort raises an error on
        ' non-numeric text, and with no handler here that error goes to the caller.
        LHora = CShort(Left(CorrHora, 2))
        LMinuto = CShort(Right(CorrHora, 2))

        ' The hour may be 0 to 24 and the minute 0 to 59; outside these ranges the function leaves
        ' with 0.
        If LHora < 0 Or LHora > 24 Then Exit Function
        If LMinuto < 0 Or LMinuto > 59 Then Exit Function
        ' Hour 24 is clamped to exactly midnight, so "24:30" gives 24*60 = 1440.
        If LHora = 24 Then LMinuto = 0
        ' "13:45" gives 13*60 + 45 = 825; the largest result, 1440, fits in a Short.
        ConvHora2Inteiro = CShort(LHora * 60 + LMinuto)
    End Function

    ''' <summary>
    ''' Returns 1 when at least one salary-change request has sasSituacao = 0, otherwise 0; with
    ''' pTipoPesquisa = 2 it also lists those requests in a summary.
    ''' </summary>
    Public Function CR_fVerifSolicitacaoAltSalarial(ByRef pTipoPesquisa As Short) As Short

        On Error GoTo CR_fVerifSolicitacaoAltSalarial_Error

        Dim LSQL As String
        LSQL = ""

        Dim oResumo As CRGerenciadorResumos
        ' The summary object exists only for search type 2, and only that type uses it later.
        If pTipoPesquisa = 2 Then
            oResumo = New CRGerenciadorResumos
            With oResumo
                .CR_DirTemp = HSIS.DiretorioTemp
                .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crResNOMEARQSemDataHora
                .CR_NomeArquivo = "SolicAltSal"
                .CR_NroEstacao = HSIS.NroEstacao
                .CR_Titulo = "Relação das Solicitações de alt. salariais existentes"
                .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
                .CR_GravaTexto("Existem solicitações pendentes:")
                .CR_GravaTexto("Data da verificação: " & VB.Today)
                .CR_GravaTexto("Arquivo: SolicAltSal")
                .CR_GravaTexto("*---------------------------------")
            End With
        End If

        Dim oRS As Recordset
        Dim LDataProgramada As String

        CR_fVerifSolicitacaoAltSalarial = 0

        LSQL = "SELECT * FROM SOLIC_ALTERACAO_SALARIO"
        LSQL = LSQL & " WHERE "
        LSQL = LSQL & " sasSituacao = 0"
        oRS = HSIS.BDConexao.Execute(LSQL)
        ' An empty result leaves the return value at 0 and shows no summary.
        If oRS.EOF Then
        Else
            If oRS.EOF Then
                CR_fVerifSolicitacaoAltSalarial = 0
            Else
                CR_fVerifSolicitacaoAltSalarial = 1
            End If

            If pTipoPesquisa = 2 Then
                Do While Not oRS.EOF
                    LDataProgramada = ""
                    ' The scheduled date is printed as dd/mm/yyyy only when it is a valid date;
                    ' otherwise the line shows it blank.
                    If VB6Methods.IsDate6(oRS.Fields("sasDataProgramada").Value) Then
                        LDataProgramada = VB6Methods.Format6(oRS.Fields("sasDataProgramada").Value, "dd/mm/yyyy", 0, 0)
                    End If
                    ' The requester's name is looked up by code for every row, so each listed
                    ' request adds one extra lookup.
                    oResumo.CR_GravaTexto(" Requisitante: " & CR77Lib.oModObj.CR_fGetNomePessoa(oRS.Fields("sasCodRequisitante").Value) _
                               & " Data Programada: " & LDataProgramada)

                    oRS.MoveNext()

                Loop

                ' The summary is shown only after every pending row has been written.
                oResumo.CR_ExibeResumo(True)
            End If
        End If

        GoTo CR_fVerifSolicitacaoAltSalarial_Fim

' Any failure returns 0 after the error is reported, then goes on to the cleanup below.
CR_fVerifSolicitacaoAltSalarial_Error:

        CR_fVerifSolicitacaoAltSalarial = 0
        CR77Lib.oErr.CR_TrataErros(Err().Number, Err().Description, 0, "Verifica Solicitações de Alt. Salarial")
        Resume CR_fVerifSolicitacaoAltSalarial_Fim
        Resume

' The recordset is closed only if the query ran, because an error can occur before it is assigned.
CR_fVerifSolicitacaoAltSalarial_Fim:

        If Not oRS Is Nothing Then
            oRS.Close()
        End If
        oRS = Nothing

    End Function

    ''' <summary>
    ''' Fills the ByRef parameters for one person and returns 0, or returns -1 and leaves them
    ''' unchanged when no row matches.
    ''' </summary>
    Public Function CR_fGetDadosPessoa(ByVal CodPes As Integer, ByRef Matr As Integer, ByRef Nome As String, ByRef Filial As Short, ByRef TpPes As String, ByRef CodLotac As String, ByRef NomeLot As String, ByRef CodSind As String) As Short

        Dim LSQL As String
        Dim oRs As Recordset

        LSQL = "Select mteNroMatrExterno, mteNomeExtenso, mteNroFilial, pesTipoPessoa, pfuCodLotacao, lotDenominacao, pffCodSindicato"
        LSQL = LSQL & " From matricula_externa, PESSOA_PESS, PESSOA_FUNC, LOTACAO, PESSOA_FIS_FUNC"
        LSQL = LSQL & " Where mteCodPessoa = pesCodPessoa"
        LSQL = LSQL & " and  mteCodPessoa=pfuCodPessoa"
        LSQL = LSQL & " and  mteCodPessoa=pffCodPessoa"
        LSQL = LSQL & " and pfuCodLotacao=lotCodlotacao"
        ' The lotação is restricted to the company held in CR77Lib.P_EmpLotac.
        LSQL = LSQL & " and lotCodEmpresa='" & Replace(CR77Lib.P_EmpLotac, "'", "''") & "'"
        LSQL = LSQL & " and mteCodPessoa=" & CodPes
        oRs = HSIS.BDConexao.Execute(LSQL)

        ' Only the first matching row is read.
        If Not oRs.EOF Then
            Matr = oRs.Fields("mteNroMatrExterno").Value
            Nome = oRs.Fields("mteNomeExtenso").Value
            Filial = oRs.Fields("mteNroFilial").Value
            TpPes = oRs.Fields("pesTipoPessoa").Value
            CodLotac = oRs.Fields("pfuCodLotacao").Value
            NomeLot = oRs.Fields("lotDenominacao").Value
            ' The empty-string prefix makes the union code a String before it is assigned.
            CodSind = "" & oRs.Fields("pffCodSindicato").Value
            CR_fGetDadosPessoa = 0
        Else
            CR_fGetDadosPessoa = -1
        End If

        ' There is no error handler, so a failed query or conversion goes to the caller and this
        ' close is skipped.
        oRs.Close()
        oRs = Nothing

    End Function


    ''' <summary>
    ''' Finds employees of pCodEmpresa whose pffCagedSegDesemprego is 2 and whose last status is not
    ''' '3'.
    ''' </summary>
    Public Function CR_fVerifaCAGEDSegDes(ByVal pCodEmpresa As String, ByRef pTipoPesquisa As Short) As Short
        Dim LSQL As String
        Dim oRs As Recordset
        Dim oResumo As CRResMgr80.CRGerenciadorResumos
        On Error GoTo CR_fVerifaCAGEDSegDes_Error

        CR_fVerifaCAGEDSegDes = 0
        LSQL = ""


        If pTipoPesquisa = 2 Then
            oResumo = New CRResMgr80.CRGerenciadorResumos
            oResumo.CR_DirTemp = HSIS.DiretorioTemp
            oResumo.CR_Formato = crEnumRESNomeArquivo.crResNOMEARQSemDataHora
            oResumo.CR_NomeArquivo = "CAGEDSegDes"
            oResumo.CR_NroEstacao = HSIS.NroEstacao
            oResumo.CR_Titulo = "Relação de colaboradores"
            oResumo.CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            oResumo.CR_GravaTexto("Falta gerar o CAGED para os seguintes colaboradores:")
            oResumo.CR_GravaTexto("Arquivo: CAGEDSegDes")
            oResumo.CR_GravaTexto("*---------------------------------------")
        End If


        ' Type 1 only checks whether such an employee exists and returns 1 or 0.
        If pTipoPesquisa = 1 Then
            LSQL = "SELECT mteCodPessoa"
            LSQL = LSQL & " FROM MATRICULA_EXTERNA, PESSOA_FIS_FUNC"
            LSQL = LSQL & " WHERE mteCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
            LSQL = LSQL & " AND mteCodPessoa = pffCodPessoa"
            LSQL = LSQL & " AND mteUltSituacao<>'3'"
            LSQL = LSQL & " AND pffCagedSegDesemprego=2"
            oRs = HSIS.BDConexao.Execute(LSQL)
            If oRs.EOF Then
                CR_fVerifaCAGEDSegDes = 0
            Else
                CR_fVerifaCAGEDSegDes = 1
            End If
        Else
            ' Any other type lists the same employees in the summary; this branch leaves the
            ' return value at 0.
            LSQL = "SELECT mteCodEmpresa, mteNroFilial, mteNroMatrExterno, mteNomeExtenso, pfuCodLotacao, pesTipoPessoa, pfuDtTerminoContrato, pfuDtTermProrrogContr"
            LSQL = LSQL & " FROM MATRICULA_EXTERNA,  PESSOA_FUNC, PESSOA_PESS, PESSOA_FIS_FUNC "
            LSQL = LSQL & " WHERE mteCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
            LSQL = LSQL & " AND mteCodPessoa = pfuCodPessoa"
            LSQL = LSQL & " AND mteCodPessoa = pesCodPessoa"
            LSQL = LSQL & " AND mteCodPessoa = pffCodPessoa"
            LSQL = LSQL & " AND mteUltSituacao<>'3'"
            LSQL = LSQL & " AND pffCagedSegDesemprego=2"
            ' The list is grouped by branch and sorted by name within each branch.
            LSQL = LSQL & " ORDER BY mteNroFilial, mteNomeExtenso ASC"
            oRs = HSIS.BDConexao.Execute(LSQL)
            If Not oRs.EOF Then
                Do While Not oRs.EOF
                    ' Each line has the branch, the registration number, the person type, the name
                    ' and the lotação code; the number fields are formatted with the patterns
                    ' "0000" and "@@@@@@@@@@".
                    oResumo.CR_GravaTexto("Fil.: " & VB6Methods.Format6(oRs.Fields("mteNroFilial").Value, "0000", 0, 0) & Space(1) & VB6Methods.Format6(oRs.Fields("mteNroMatrExterno").Value, "@@@@@@@@@@", 0, 0) & " " & oRs.Fields("pesTipoPessoa").Value & "-" & oRs.Fields("mteNomeExtenso").Value & " (Lot.: " & oRs.Fields("pfuCodLotacao").Value & ")")
                    oRs.MoveNext()
                Loop
                ' When no rows match, no summary is shown.
                oResumo.CR_ExibeResumo(True)
            End If
        End If

        GoTo CR_fVerifaCAGEDSegDes_Fim

CR_fVerifaCAGEDSegDes_Error:

        CR_fVerifaCAGEDSegDes = 0
        CR77Lib.oErr.CR_TrataErros(Err().Number, Err().Description, 0, "Verifica Contratos a Vencer")
        Resume CR_fVerifaCAGEDSegDes_Fim

' The recordset is closed only if it was assigned, so an error before or during the query still
' reaches this point.
CR_fVerifaCAGEDSegDes_Fim:
        If Not oRs Is Nothing Then
            oRs.Close()
        End If
        oRs = Nothing
    End Function


    ''' <summary>
    ''' Each exam row, ordered by exam date, becomes a parenthesized block; blocks are joined with "
    ''' - ", and the result is an empty string when the person has none.
    ''' </summary>
    Public Function CR_f77GetHistExamToxic(ByVal pCodPessoa As Integer) As String

        '**************************************************************************
        '* Objetivo: Retorna o histórico de Exames Toxicológicos                  *
        '**************************************************************************

        Dim LSQL As String
        Dim oRs As Recordset
        Dim LHistorico As String
        Dim i As Integer

        On Error GoTo CR_f77GetHistExamToxic_Error

        LSQL = "SELECT * FROM RGL_HIST_EXM_CAGED "
        LSQL = LSQL & " WHERE rheCodPessoa = " & pCodPessoa
        LSQL = LSQL & " ORDER BY rheDataExame ASC"
        oRs = HSIS.BDConexao.Execute(LSQL)

        LHistorico = ""
        CR_f77GetHistExamToxic = ""
        If Not oRs.EOF Then

            LHistorico = ""
            i = 1
            Do While Not oRs.EOF
                ' The separator goes only between blocks, so two exams give "(…nro_1 …) - (…nro_2
                ' …)".
                If LHistorico <> "" Then
                    LHistorico = LHistorico & " - "
                End If

                ' The counter i starts at 1 and follows the date order, so nro_1 is the earliest
                ' exam.
                LHistorico = LHistorico & "(Exame Toxicológico nro_" & i
                LHistorico &= Space(2) & "Data: " & oRs.Fields("rheDataExame").Value
                LHistorico &= Space(2) & "NroExame: " & oRs.Fields("rheNroExame").Value
                LHistorico &= Space(2) & "CNPJLab: " & oRs.Fields("rheCNPJLab").Value
                LHistorico &= Space(2) & "UFCRM: " & oRs.Fields("rheUFCRM").Value
                LHistorico &= Space(2) & "NroCRM: " & oRs.Fields("rheCRM").Value & ")"
                oRs.MoveNext()
                i = i + 1
            Loop
            CR_f77GetHistExamToxic = LHistorico
        Else
            CR_f77GetHistExamToxic = ""
        End If

        GoTo CR_f77GetHistExamToxic_Fim

CR_f77GetHistExamToxic_Error:
        CR_f77GetHistExamToxic = ""

        Dim iRetorno As Short
        iRetorno = CR77Lib.oErr.CR_TrataErros(Err().Number, ErrorToString(), 0, "Histórico de Exames Toxicológicos")

        ' The error routine's answer decides what happens next: 4 retries the failing statement, 5
        ' continues with the statement after it, and any other value returns an empty string.
        Select Case iRetorno
            Case 4
                Resume

            Case 5
                Resume Next
        End Select

        Resume CR_f77GetHistExamToxic_Fim

CR_f77GetHistExamToxic_Fim:

        If Not oRs Is Nothing Then
            oRs.Close()
        End If
        oRs = Nothing

    End Function

    ''' <summary>
    ''' Builds the NR training history in the same way as the exam history, one numbered block per
    ''' training.
    ''' </summary>
    Public Function CR_f77GetHistTreinaNR(ByVal pCodPessoa As Integer) As String

        '**************************************************************************
        '* Objetivo: Retorna o histórico de Treinamentos NR                       *
        '**************************************************************************

        Dim LSQL As String
        Dim oRs As Recordset
        Dim LHistorico As String
        Dim i As Integer

        On Error GoTo CR_f77GetHistTreinaNR_Error

        LSQL = "SELECT * FROM TREINAM_NR "
        LSQL = LSQL & " WHERE tnrCodPessoa = " & pCodPessoa
        ' The sequence number breaks ties between trainings on the same date, which keeps the
        ' numbering stable.
        LSQL = LSQL & " ORDER BY tnrData ASC, tnrNroSequencial ASC"
        oRs = HSIS.BDConexao.Execute(LSQL)

        LHistorico = ""
        CR_f77GetHistTreinaNR = ""
        If Not oRs.EOF Then

            LHistorico = ""
            i = 1
            Do While Not oRs.EOF
                If LHistorico <> "" Then
                    LHistorico = LHistorico & " - "
                End If

                LHistorico = LHistorico & "(Treinamento NR nro_" & i
                LHistorico &= Space(2) & "Denominação: " & oRs.Fields("tnrCodNorRegul").Value & "-" & oRs.Fields("tnrDenominacao").Value
                ' The institution is written as entity, city and state, separated by commas.
                LHistorico &= Space(2) & "Instituição: " & oRs.Fields("tnrEntidade").Value & ", " & oRs.Fields("tnrCidade").Value & ", " & oRs.Fields("tnrEstado").Value
                LHistorico &= Space(2) & "Data: " & oRs.Fields("tnrData").Value
                LHistorico &= Space(2) & "Carga Horária: " & oRs.Fields("tnrCargaHoraria").Value & ")"
                oRs.MoveNext()
                i = i + 1
            Loop
            CR_f77GetHistTreinaNR = LHistorico
        Else
            CR_f77GetHistTreinaNR = ""
        End If

        GoTo CR_f77GetHistTreinaNR_Fim

CR_f77GetHistTreinaNR_Error:
        CR_f77GetHistTreinaNR = ""

        Dim iRetorno As Short
        iRetorno = CR77Lib.oErr.CR_TrataErros(Err().Number, ErrorToString(), 0, "Histórico de Exames Toxicológicos")

        ' As in the exam history, 4 retries and 5 resumes at the next statement; any other value
        ' returns an empty string.
        Select Case iRetorno
            Case 4
                Resume

            Case 5
                Resume Next
        End Select

        Resume CR_f77GetHistTreinaNR_Fim

CR_f77GetHistTreinaNR_Fim:

        If Not oRs Is Nothing Then
            oRs.Close()
        End If
        oRs = Nothing

    End Function

    ''' <summary>
    ''' Returns the first DataAlteracao of the person in the given cargo, or an empty string when
    ''' there is no row, the value is null, or an error occurs.
    ''' </summary>
    Public Function CR_f77GetDataIngressoCargo(ByRef pCodPessoa As Integer, ByRef pCodcargo As String) As Object
        Dim LSQL As String = ""

        On Error GoTo CR_f77GetDataIngressoCargo_Error

        CR_f77GetDataIngressoCargo = ""

        LSQL = "SELECT * FROM RGL_HISTORICO_SALARIAL "
        LSQL = LSQL & " WHERE "
        LSQL = LSQL & " CodPessoa = " & pCodPessoa
        LSQL = LSQL & " AND CodEmpresaCargo ='" & Replace(pCodcargo, "'", "''") & "'"
        ' Ascending date order puts the earliest change first, which is the only row read.
        LSQL = LSQL & " ORDER BY DataAlteracao ASC"

        Dim oRS As Recordset
        oRS = HSIS.BDConexao.Execute(LSQL)

        If Not oRS.EOF Then
            CR_f77GetDataIngressoCargo = If(VB6VariantMethods.IsNull6(oRS.Fields("DataAlteracao").Value), "", oRS.Fields("DataAlteracao").Value)
        End If

CR_f77GetDataIngressoCargo_Fim:
        If Not oRS Is Nothing Then
            oRS.Close()
        End If
        oRS = Nothing
        ' Leaving here stops a successful call from running into the error block below.
        Exit Function

CR_f77GetDataIngressoCargo_Error:
        CR77Lib.oErr.CR_TrataErros(Err().Number, Err().Description, 0, "BuscaDataEntradaCargo")
        CR_f77GetDataIngressoCargo = ""
        Resume CR_f77GetDataIngressoCargo_Fim

    End Function

    ''' <summary>
    ''' Returns True when the table, or the column if one is given, can be read and has at least one
    ''' row.
    ''' </summary>
    Public Function CR_fGetExisteTabela(ByRef pNomeTabela As String, Optional ByRef pNomeColuna As String = "") As Boolean
        Dim LSQL As String = ""
        Dim oRS As Recordset

        On Error GoTo CR_fGetExisteTabela_Error

        ' pNomeColuna is ByRef, so a caller passing an empty variable gets "*" back in it.
        If pNomeColuna = "" Then
            pNomeColuna = "*"
        End If

        CR_fGetExisteTabela = False

        ' Limits the probe to one row in the syntax of the database type: TOP 1 for types 0, 2 and
        ' 4, rownum < 2 for type 1, LIMIT 1 for type 3.
        Select Case CR77LibLogin.HSIS.BDClasse
            Case 0, 2, 4
                LSQL = "SELECT top 1 " & pNomeColuna & " FROM " & pNomeTabela
            Case 1
                LSQL = "SELECT " & pNomeColuna & " FROM " & pNomeTabela & " where rownum < 2"
            Case 3
                LSQL = "SELECT " & pNomeColuna & " FROM " & pNomeTabela & " Limit 1"
        End Select

        oRS = HSIS.BDConexao.Execute(LSQL)
        ' A table that exists but has no rows also returns False.
        If Not oRS.EOF Then
            CR_fGetExisteTabela = True
        Else
            CR_fGetExisteTabela = False
        End If

CR_fGetExisteTabela_Fim:
        If Not oRS Is Nothing Then
            oRS.Close()
        End If
        oRS = Nothing
        Exit Function

' Errors are not reported here, so a missing table or column gives False with no message.
CR_fGetExisteTabela_Error:
        CR_fGetExisteTabela = False
        Resume CR_fGetExisteTabela_Fim


    End Function

End Class
