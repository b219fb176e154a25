' Provides database lookups and updates for one partial class. Each function builds a SQL string,
' doubling single quotes in text arguments, and runs it on CR77LibLogin.HSIS.BDConexao. Dates pass
' through CR77Lib.oLib formatting with mvarTipoBanco, so the literal matches the configured
' database type. Every function resets its result before querying and uses On Error GoTo to reach
' a Final label that closes any open recordset, so an error returns the default value instead of
' raising. CR_f77VerifAdmPendentes and CR_f77SetaAdmRegPrelim work together on ESO_REG_PRELIMINAR:
' marking a row Admitido = 1 removes it from what the first function counts as pending.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports CRCalUnv80
Imports CRCfgMgr80
Imports CRCnxMgr80
Imports CRErro80
Imports CRLib80
Imports CRLicMgr80
Imports CRRegMgr80
Imports CRSql80
Imports CRSelMat80

Partial Friend Class o77CRLib

    ''' <summary>
    ''' Returns True when the company has at least one preliminary registration with Gerado = 1 and
    ''' Admitido = 0. Only the existence of a first row matters, so the fields selected by * are
    ''' never read.
    ''' </summary>
    Public Function CR_f77VerifAdmPendentes(ByVal pEmp As String) As Boolean
        On Error GoTo erro_Renamed

        Dim strSQL As String
        Dim rs As ADODB.Recordset

        strSQL = "SELECT * FROM " _
                & " ESO_REG_PRELIMINAR"

        ' Defaults to False so that both an empty result and the error path return False.
        CR_f77VerifAdmPendentes = False

        strSQL = strSQL & " WHERE CodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        strSQL = strSQL & " AND Gerado = 1"
        strSQL = strSQL & " AND Admitido = 0"

        With CR77LibLogin.HSIS
            rs = .BDConexao.Execute(strSQL, , 0)

            If Not rs.EOF Then
                CR_f77VerifAdmPendentes = True
            End If
        End With

Final:
        If rs IsNot Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function

erro_Renamed:
        ' A failed query or connection is reported to the caller only as False, the same as
        ' finding no pending rows.
        CR_f77VerifAdmPendentes = False
        Resume Final

    End Function


    ''' <summary>
    ''' Marks the preliminary registration for one company, CPF and admission date as admitted.
    ''' Every row matching all three values is changed.
    ''' </summary>
    Public Function CR_f77SetaAdmRegPrelim(ByVal pEmp As String, ByVal pNroCPF As String, ByVal pDtAdmissao As Object) As Boolean
        On Error GoTo erro_Renamed

        Dim strSQL As String
        Dim rs As ADODB.Recordset

        strSQL = "UPDATE ESO_REG_PRELIMINAR SET "

        CR_f77SetaAdmRegPrelim = False

        strSQL = strSQL & "Admitido = 1"

        strSQL = strSQL & " WHERE CodEmpresa='" & Replace(pEmp, "'", "''") & "'"
        strSQL = strSQL & " AND NroCPF = '" & Replace(pNroCPF, "'", "''") & "'"
        ' The date is rendered by CR_FormatData for the current database type rather than quoted
        ' by hand, so its literal form depends on mvarTipoBanco.
        strSQL = strSQL & " AND DtAdmissao=" & CR77Lib.oLib.CR_FormatData(pDtAdmissao, mvarTipoBanco)

        With CR77LibLogin.HSIS
            .BDConexao.Execute(strSQL)
            ' True means the UPDATE ran without error, not that a row matched; an unknown CPF
            ' still returns True.
            CR_f77SetaAdmRegPrelim = True
        End With

Final:
        If rs IsNot Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function

erro_Renamed:
        CR_f77SetaAdmRegPrelim = False
        Resume Final

    End Function

    ''' <summary>
    ''' Checks whether a course is linked to a course group for the company by testing
    ''' TRN_CURSO_GRUPO_VINC for any matching row.
    ''' </summary>
    Public Function CR_f77VerifGrupoCursos(ByVal pEmp As String, ByVal pCodCurso As String, ByVal pCodGrupoCurso As String) As Boolean
        On Error GoTo trata_erro

        Dim rs As ADODB.Recordset
        Dim strSQL As String = ""
        Dim blnExiste As Boolean = False

        strSQL = "SELECT * FROM TRN_CURSO_GRUPO_VINC "
        strSQL = strSQL & " WHERE CodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        strSQL = strSQL & " AND CodCurso = '" & Replace(pCodCurso, "'", "''") & "'"
        strSQL = strSQL & " AND CodCursoGrupo='" & Replace(pCodGrupoCurso, "'", "''") & "'"

        rs = CR77LibLogin.HSIS.BDConexao.Execute(strSQL, , 0)

        If Not rs.EOF Then
            blnExiste = True
        End If

Final:
        ' The result is taken from blnExiste at Final, so the error path, which clears it, returns
        ' False through the same exit.
        CR_f77VerifGrupoCursos = blnExiste
        If rs IsNot Nothing Then
            rs.Close()
        End If

        rs = Nothing
        Exit Function

trata_erro:
        blnExiste = False
        Resume Final

        Resume

    End Function

    ''' <summary>
    ''' Returns True when the person's work schedule calendar holds an entry on the given day whose
    ''' TipoOcorrencia is anything other than 4.
    ''' </summary>
    Public Function CR_f77VerificaFeriado(ByVal pEmp As String, ByVal pData As String, ByVal pCodPessoa As Integer) As Boolean
        Dim rs As ADODB.Recordset

        Dim strSQL As String = ""
        On Error GoTo Trata_Erro

        CR_f77VerificaFeriado = False
        ' A string that is not a valid date skips the query and leaves the result False; rs stays
        ' Nothing, which the Final check handles.
        If IsDate6(pData) Then
            strSQL = "SELECT C.TipoOcorrencia, C.Dia "
            ' Joins the person's row to the schedule through pffCodHorario, then the schedule's
            ' CodGrupo to calendar entries. Both sides must belong to the same company.
            strSQL = strSQL & " FROM PESSOA_FIS_FUNC,RGL_HORARIO_CALENDARIO C,RGL_HORARIO H"
            strSQL = strSQL & " WHERE pffCodPessoa=" & CStr(pCodPessoa)
            strSQL = strSQL & " AND pffCodHorario=H.CodHorario"
            strSQL = strSQL & " AND H.CodGrupo=C.CodGrupo"
            strSQL = strSQL & " AND C.CodEmpresa='" & Replace(pEmp, "'", "''") & "'"
            strSQL = strSQL & " AND C.CodEmpresa=H.CodEmpresa"
            strSQL = strSQL & " AND C.Dia = " & CR77Lib.oLib.CR_FormatData(pData, mvarTipoBanco)
            ' Occurrence type 4 is excluded, so a day whose only entry is type 4 gives False.
            strSQL = strSQL & " AND C.TipoOcorrencia <> 4"

            rs = CR77LibLogin.HSIS.BDConexao.Execute(strSQL, , 0)

            If rs.EOF = False Then
                'É feriado
                CR_f77VerificaFeriado = True
            Else
                CR_f77VerificaFeriado = False
            End If
        End If

Final:
        If rs IsNot Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function

Trata_Erro:

        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica Feriado")
        CR_f77VerificaFeriado = False

        Resume Final
    End Function

    ''' <summary>
    ''' Returns True when the current time falls inside a restriction window of one of the user's
    ''' profiles for today's weekday. As a side effect, a warning is shown for each window that
    ''' starts one to five minutes from now.
    ''' </summary>
    Public Function CR_f77VerificaRestrHorario(ByVal pUserID As String, ByVal pProcGeracaoAtivo As Short) As Boolean
        Dim rs As ADODB.Recordset
        Dim strSQL As String
        Dim eDiaSemana, eLimp As Short
        Dim eHora, eMinuto As Short
        Dim vHorAtu As String
        Dim vHorIni As String


        On Error GoTo Trata_Erro

        strSQL = "SELECT PR.* FROM SIS_PERFIL_RESTRICAO PR, SIS_USUARIO_PERFIL UP, SIS_PERFIL P"
        ' Weekday number counted with Sunday as the first day, matched against PR.DiaSemana.
        eDiaSemana = Weekday6(VB.Today, vbSunday)

        'Obtém a hora corrente
        vHorAtu = VB.TimeOfDay
        ' Reduces the time text to HHMM, assuming it starts "HH:MM"; 14:05:30 becomes "1405".
        ' Windows are compared as strings in this form.
        vHorAtu = VB.Left(vHorAtu, 2) & Mid(vHorAtu, 4, 2)
        ' Keeps the real time because the look-ahead loop below overwrites vHorAtu.
        vHorIni = vHorAtu


        CR_f77VerificaRestrHorario = False

        ' Uses the $[...] and % markers understood by CR_Traduz instead of literal SQL. The user
        ' code is uppercased and the query keeps only profiles whose Supervisor is not 0.
        strSQL = strSQL & " WHERE UP.CodUsuario = $[" & UCase(pUserID) & "]"
        strSQL = strSQL & " AND UP.CodPerfil = PR.CodPerfil"
        strSQL = strSQL & " AND UP.CodPerfil = P.Codigo"
        strSQL = strSQL & " AND P.Supervisor <> %0"

        strSQL = strSQL & " AND PR.DiaSemana = %" & eDiaSemana
        strSQL = strSQL & " ORDER BY PR.InicioRestricao ASC"

        With CR77Lib.oSQL
            ' When translation fails, error 1019 is shown with the generated SQL and the function
            ' returns False without querying.
            If .CR_Traduz(strSQL, False) Then
                rs = CR77LibLogin.HSIS.BDConexao.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, _
                            16, "Login: VerificaRestriçãoHorário", 0)
                GoTo Final

            End If
        End With

        If rs.EOF Then
            GoTo Final
        End If

        Do While Not rs.EOF

            ' The window is inclusive at both ends: at "1405", a row of 1400 to 1405 returns True
            ' at once and stops scanning.
            If vHorAtu >= rs.Fields("InicioRestricao").Value And _
               vHorAtu <= rs.Fields("FimRestricao").Value Then
                CR_f77VerificaRestrHorario = True
                GoTo Final
            Else

                ' Windows are ordered by start time, so later rows are checked for an upcoming
                ' start even after earlier ones have passed.
                If vHorAtu < rs.Fields("InicioRestricao").Value Then

                    eLimp = 0

                    ' Counts minutes forward until the window starts, rolling 60 minutes into the
                    ' next hour. Example: at "1405" with a start of "1408", the loop steps 1406,
                    ' 1407, 1408 and ends with eLimp = 3.
                    Do While vHorAtu < rs.Fields("InicioRestricao").Value

                        eHora = Val(Mid(vHorAtu, 1, 2))
                        eMinuto = Val(Mid(vHorAtu, 3, 2))
                        eMinuto = eMinuto + 1
                        If eMinuto = 60 Then
                            eHora = eHora + 1
                            eMinuto = 0
                        End If

                        eLimp = eLimp + 1
                        ' Caps the look-ahead: on the sixth step the loop exits with eLimp = 6,
                        ' which suppresses the warning. A start of "1410" from "1405" gives 5 and
                        ' warns; "1411" gives 6 and does not.
                        If eLimp >= 6 Then Exit Do

                        vHorAtu = Right("0" & eHora, 2) & Right("0" & eMinuto, 2)


                    Loop

                    ' Restores the real time before the next row, since the loop advanced vHorAtu.
                    vHorAtu = vHorIni

                    ' The warning appears only when no generation process is active
                    ' (pProcGeracaoAtivo = 0). The text uses the singular for exactly one minute.
                    If eLimp <= 5 And pProcGeracaoAtivo = 0 Then
                        If eLimp = 1 Then
                            CR77Lib.oErr.CR_Msg(852, 64, "Aviso  (" & eLimp & " Minuto)")
                        Else
                            CR77Lib.oErr.CR_Msg(852, 64, "Aviso  (" & eLimp & " Minutos)")
                        End If
                    End If

                End If
            End If

            rs.MoveNext()
        Loop

Final:
        If rs IsNot Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, _
                                    16, "Login: VerificaRestriçãoHorário", 0)
        CR_f77VerificaRestrHorario = False
        Resume Final
    End Function


    ''' <summary>
    ''' Looks for another person, not pCodPessoa, who holds the same badge number and whose last
    ''' situation is not '3'. On a match it returns True and fills the ByRef outputs from the first
    ''' row found.
    ''' </summary>
    Public Function CR_f77VerifPreExistChapeira(ByVal pChapeira As String, ByVal pCodPessoa As Integer, ByRef pEmp As String, ByRef pNroFilial As Short, ByRef pTipoPessoa As String, ByRef pMatricula As Integer) As Boolean
        Dim rs As ADODB.Recordset
        Dim strSQL As String = ""
        On Error GoTo Trata_Erro

        ' Outputs are cleared first, so callers see blanks and zeros both when nothing matches and
        ' when an error occurs.
        pEmp = ""
        pNroFilial = 0
        pTipoPessoa = ""
        pMatricula = 0
        CR_f77VerifPreExistChapeira = False

        strSQL = "SELECT mteCodEmpresa, mteNroFilial, mteNroMatrExterno, pestipopessoa, mteCodPessoa"
        strSQL = strSQL & " FROM PESSOA_FIS_FUNC, MATRICULA_EXTERNA, PESSOA_PESS"
        strSQL = strSQL & " WHERE mteCodPessoa = pesCodPessoa"
        strSQL = strSQL & " AND pesCodPessoa = pffCodPessoa"

        strSQL = strSQL & " AND pffNroChapeira = '" & Replace(Trim(pChapeira), "'", "''") & "'"
        ' Excluding the person being edited keeps their own badge from counting as a duplicate.
        strSQL = strSQL & " AND mteCodPessoa <> " & CStr(pCodPessoa)
        ' Vê apenas os que não estão demitidos
        strSQL = strSQL & " AND mteUltSituacao<>'3'"

        rs = CR77LibLogin.HSIS.BDConexao.Execute(strSQL, , 0)

        If rs.EOF Then
            CR_f77VerifPreExistChapeira = False
        Else
            CR_f77VerifPreExistChapeira = True
            ' Only the first row is read; if several people share the badge, the others are
            ' ignored.
            pEmp = rs.Fields("mteCodEmpresa").Value
            pNroFilial = rs.Fields("mteNroFilial").Value
            pTipoPessoa = rs.Fields("pesTipoPessoa").Value
            pMatricula = rs.Fields("mteNroMatrExterno").Value
        End If

Final:
        If rs IsNot Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function

Trata_Erro:

        CR_f77VerifPreExistChapeira = False
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica pré-existência Chapeira")

        Resume Final
    End Function

    ''' <summary>
    ''' Same duplicate check as the badge version, but keyed on a numeric eSocial registration
    ''' within one company. It applies no situation filter, so dismissed people also count.
    ''' </summary>
    Public Function CR_f77VerifPreExistMatrESocial(ByVal pCodEmpresa As String, ByVal pMatrESocial As Integer, ByVal pCodPessoa As Integer, ByRef pEmp As String, ByRef pNroFilial As Short, ByRef pTipoPessoa As String, ByRef pMatricula As Integer) As Boolean
        Dim rs As ADODB.Recordset
        Dim strSQL As String = ""
        On Error GoTo Trata_Erro

        pEmp = ""
        pNroFilial = 0
        pTipoPessoa = ""
        pMatricula = 0
        CR_f77VerifPreExistMatrESocial = False

        strSQL = "SELECT mteCodEmpresa, mteNroFilial, mteNroMatrExterno, pestipopessoa, mteCodPessoa"
        strSQL = strSQL & " FROM PESSOA_FIS_FUNC, MATRICULA_EXTERNA, PESSOA_PESS"
        strSQL = strSQL & " WHERE mteCodPessoa = pesCodPessoa"
        strSQL = strSQL & " AND pesCodPessoa = pffCodPessoa"

        strSQL = strSQL & " AND mteCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        ' The number is inserted as a bare literal, matching a numeric pffESMatrESocial column.
        strSQL = strSQL & " AND pffESMatrESocial = " & CStr(pMatrESocial)
        strSQL = strSQL & " AND mteCodPessoa <> " & CStr(pCodPessoa)

        rs = CR77LibLogin.HSIS.BDConexao.Execute(strSQL, , 0)

        If rs.EOF Then
            CR_f77VerifPreExistMatrESocial = False
        Else
            CR_f77VerifPreExistMatrESocial = True
            pEmp = rs.Fields("mteCodEmpresa").Value
            pNroFilial = rs.Fields("mteNroFilial").Value
            pTipoPessoa = rs.Fields("pesTipoPessoa").Value
            pMatricula = rs.Fields("mteNroMatrExterno").Value
        End If

Final:
        If rs IsNot Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function

Trata_Erro:

        CR_f77VerifPreExistMatrESocial = False
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica pré-existência Matr. eSocial")

        Resume Final
    End Function

    ''' <summary>
    ''' Text variant of the eSocial duplicate check, comparing pffESMatrESocialTx as a quoted string
    ''' within the company.
    ''' </summary>
    Public Function CR_f77VerifPreExistMatrESocialTx(ByVal pCodEmpresa As String, ByVal pMatrESocial As String, ByVal pCodPessoa As Integer, ByRef pEmp As String, ByRef pNroFilial As Short, ByRef pTipoPessoa As String, ByRef pMatricula As Integer) As Boolean
        Dim rs As ADODB.Recordset
        Dim strSQL As String = ""
        On Error GoTo Trata_Erro

        pEmp = ""
        pNroFilial = 0
        pTipoPessoa = ""
        pMatricula = 0
        CR_f77VerifPreExistMatrESocialTx = False

        strSQL = "SELECT mteCodEmpresa, mteNroFilial, mteNroMatrExterno, pestipopessoa, mteCodPessoa"
        strSQL = strSQL & " FROM PESSOA_FIS_FUNC, MATRICULA_EXTERNA, PESSOA_PESS"
        strSQL = strSQL & " WHERE mteCodPessoa = pesCodPessoa"
        strSQL = strSQL & " AND pesCodPessoa = pffCodPessoa"

        strSQL = strSQL & " AND mteCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        strSQL = strSQL & " AND pffESMatrESocialTx = '" & Replace(pMatrESocial, "'", "''") & "'"
        strSQL = strSQL & " AND mteCodPessoa <> " & CStr(pCodPessoa)

        rs = CR77LibLogin.HSIS.BDConexao.Execute(strSQL, , 0)

        If rs.EOF Then
            CR_f77VerifPreExistMatrESocialTx = False
        Else
            CR_f77VerifPreExistMatrESocialTx = True
            pEmp = rs.Fields("mteCodEmpresa").Value
            pNroFilial = rs.Fields("mteNroFilial").Value
            pTipoPessoa = rs.Fields("pesTipoPessoa").Value
            pMatricula = rs.Fields("mteNroMatrExterno").Value
        End If

Final:
        If rs IsNot Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function

Trata_Erro:

        CR_f77VerifPreExistMatrESocialTx = False
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica pré-existência Matr. eSocial")

        Resume Final
    End Function


    'Verificar se a situação do usuário é de TransferênciaEntrada
    Public Function CR_f77VerifTransfEntrada(ByVal pCodEmpresa As String, ByVal pCodPessoa As Integer) As Short
        ' Classifies the person's latest entry movement in the company: 1 for none, 2 for TE, 3
        ' for IE, FE or CE, and -1 for an unresolved error.
        Dim vSit As ADODB.Recordset
        Dim strSQL As String = ""
        On Error GoTo Trata_Erro

        strSQL = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa = " & pCodPessoa
        strSQL = strSQL & " AND hmvCodEmpresa ='" & Replace(pCodEmpresa, "'", "''") & "'"
        strSQL = strSQL & " AND (hmvTipoMovimentacao ='CE' OR hmvTipoMovimentacao ='FE'"
        strSQL = strSQL & " Or hmvTipoMovimentacao ='IE' OR hmvTipoMovimentacao ='TE')"
        ' Newest movement first, so only the most recent of the four entry types decides the
        ' result.
        strSQL = strSQL & " ORDER BY hmvDataMovimentacao DESC"

        vSit = CR77LibLogin.HSIS.BDConexao.Execute(strSQL, , 0)

        If vSit.EOF = True Then
            CR_f77VerifTransfEntrada = 1 'Funcionário não possui registro de Transferência de Entrada

        ElseIf vSit.Fields("hmvTipoMovimentacao").Value = "TE" Then
            CR_f77VerifTransfEntrada = 2 'Transferência Entrada

        ElseIf vSit.Fields("hmvTipoMovimentacao").Value = "IE" Or _
               vSit.Fields("hmvTipoMovimentacao").Value = "FE" Or _
               vSit.Fields("hmvTipoMovimentacao").Value = "CE" Then

            CR_f77VerifTransfEntrada = 3 'Importação/Conversão
        Else
            CR_f77VerifTransfEntrada = 1 'Funcionário não possui registro de Transferência de Entrada

        End If

Final:
        If vSit IsNot Nothing Then
            vSit.Close()
        End If
        vSit = Nothing
        strSQL = ""

        Exit Function

Trata_Erro:
        ' The handler's return value chooses the recovery: 4 retries the failing statement, 5
        ' skips it, and anything else returns -1.
        Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verif.TransferênciaEntrada")
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        CR_f77VerifTransfEntrada = -1

        Resume Final
    End Function

    'Atualiza/Insere Registro na tabela SITUACAO_PESSOA
    Public Function CR_fAlteraSituacao(ByVal pCodPessoa As Integer, ByVal pDtIni As Object, ByVal pDtFim As Object, ByVal pSit As Object) As Boolean
        ' Upserts the situation row keyed on person and start date. It updates end date and
        ' situation code when the row exists and inserts it otherwise.
        Dim rs As ADODB.Recordset
        Dim strSQL As String = ""
        On Error GoTo Trata_Erro

        strSQL = "SELECT * FROM SITUACAO_PESSOA  "
        strSQL = strSQL & " WHERE sitCodPessoa=" & pCodPessoa
        strSQL = strSQL & " AND sitDataInicio=" & CR77Lib.oLib.CR_FormatData(pDtIni, mvarTipoBanco)
        rs = CR77LibLogin.HSIS.BDConexao.Execute(strSQL, , 0)

        ' The SELECT only decides between INSERT and UPDATE; its recordset stays open until Final
        ' closes it.
        If rs.EOF = True Then
            strSQL = "INSERT INTO SITUACAO_PESSOA"
            strSQL = strSQL & "(sitCodPessoa,sitDatainicio,sitDataFim,sitCodSituacao)"
            strSQL = strSQL & " VALUES ("
            strSQL = strSQL & pCodPessoa & ","
            strSQL = strSQL & CR77Lib.oLib.CR_FormatDataEdit(pDtIni, mvarTipoBanco, "") & ","
            strSQL = strSQL & CR77Lib.oLib.CR_FormatDataEdit(pDtFim, mvarTipoBanco, "") & ","
            ' Appending "" turns a Nothing situation into an empty code before the quotes are
            ' doubled.
            strSQL = strSQL & "'" & Replace(pSit & "", "'", "''") & "')"
        Else
' This label is also the error resume point, so a failed INSERT can be retried as an UPDATE of the
' same key.
Atualiza:
            strSQL = "UPDATE SITUACAO_PESSOA"
            strSQL = strSQL & " SET sitDataFim = " & CR77Lib.oLib.CR_FormatDataEdit(pDtFim, mvarTipoBanco, "") & ","
            strSQL = strSQL & " sitCodSituacao = '" & Replace(pSit & "", "'", "''") & "'"
            strSQL = strSQL & " WHERE sitCodPessoa=" & pCodPessoa
            strSQL = strSQL & " AND sitDataInicio=" & CR77Lib.oLib.CR_FormatData(pDtIni, mvarTipoBanco)
        End If

        CR77LibLogin.HSIS.BDConexao.Execute(strSQL)

        CR_fAlteraSituacao = True

Final:
        If rs IsNot Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function

Trata_Erro:
        ' Only a handler result of 4 redirects to the UPDATE; any other result returns False.
        If CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Atualiza Situação") = 4 Then
            Resume Atualiza
        End If
        CR_fAlteraSituacao = False

        Resume Final
    End Function

    'Busca o conceito de acordo com a pontuação
    Public Function CR_fBuscaConceito(ByVal pPontos As Object, ByVal pCdConc As String, ByVal pEscala As Short) As String
        ' With pPontos = -1, returns the name of the concept coded pCdConc in scale pEscala.
        ' Otherwise it returns the name of the first concept in the scale whose score band
        ' contains pPontos, or "" when none matches.
        Dim rs As ADODB.Recordset
        Dim strSql As String = ""

        On Error GoTo Trata_Erro

        CR_fBuscaConceito = ""

        strSql = "SELECT * FROM TRN_CONCEITO"

        ' The -1 sentinel switches from a score search to a direct lookup by concept code.
        If pPontos = -1 Then
            strSql = strSql & " WHERE conCodConceito='" & Replace(pCdConc, "'", "''") & "'"
            strSql = strSql & " AND conCategoria=" & pEscala
        Else
            strSql = strSql & " WHERE conCategoria=" & pEscala
        End If

        strSql = strSql & " ORDER BY conCodConceito ASC"

        rs = CR77LibLogin.HSIS.BDConexao.Execute(strSql, , 0)

        If Not rs.EOF Then
            If pPontos <> -1 Then
                Do While Not rs.EOF
                    Dim sngConHrIni As Double = CR77Lib.oLib.CR_fFormataValor(rs.Fields("conNotaMinima").Value)
                    Dim sngConHrFin As Double = CR77Lib.oLib.CR_fFormataValor(rs.Fields("conNotaMaxima").Value)

                    ' Both bounds are exclusive and a maximum of 0 means no upper limit. With a
                    ' band of 5 to 7, a score of 6 matches but 5 and 7 do not; with 5 to 0, any
                    ' score above 5 matches.
                    If (sngConHrIni < pPontos) AndAlso ((sngConHrFin > pPontos) Or (sngConHrFin = 0)) Then
                        CR_fBuscaConceito = rs.Fields("conDenominacao").Value
                        Exit Do
                    End If
                    rs.MoveNext()
                Loop

            Else
                ' In code-lookup mode, the first row ordered by code supplies the name.
                CR_fBuscaConceito = rs.Fields("conDenominacao").Value
            End If
        End If

Final:
        If rs IsNot Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function

Trata_Erro:

        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Conceitos")
        CR_fBuscaConceito = ""

        Resume Final

    End Function

    'Busca o CPF do Funcionário em PESSOA_FISICA
    Public Function CR_fBuscaCPF(ByVal CodPessoa As Integer) As String
        ' Returns the stored CPF digits for the person, or "" when the person has no PESSOA_FISICA
        ' row or an error occurs.
        Dim rs As ADODB.Recordset
        Dim strSQL As String = ""
        On Error GoTo Trata_Erro

        strSQL = "SELECT pfiCPFNumeroDigito FROM PESSOA_FISICA WHERE pfiCodPessoa = " & CStr(CodPessoa)

        rs = CR77LibLogin.HSIS.BDConexao.Execute(strSQL, , 0)

        If rs.EOF = False Then
            CR_fBuscaCPF = rs.Fields("pfiCPFNumeroDigito").Value
        Else
            CR_fBuscaCPF = ""
        End If

        strSQL = ""

Final:
        If rs IsNot Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function

Trata_Erro:

        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca CPF")
        CR_fBuscaCPF = ""

        Resume Final
    End Function

    'Busca o CPF do Dependente
    Public Function CR_fBuscaCPFDependente(ByVal pCodPessoa As Integer, ByVal pNroDep As Short) As String
        ' Returns the CPF of dependent pNroDep of the person, or "" when there is no such
        ' dependent.
        Dim rs As ADODB.Recordset
        Dim strSQL As String = ""
        On Error GoTo Trata_Erro

        ' Set before the query so the silent error handler below still returns an empty string.
        CR_fBuscaCPFDependente = ""

        strSQL = "SELECT * FROM DEPENDENTE "
        strSQL = strSQL & " WHERE depCodPessoa=" & pCodPessoa
        strSQL = strSQL & " AND depNroDepend=" & pNroDep

        rs = CR77LibLogin.HSIS.BDConexao.Execute(strSQL, , 0)
        If rs.EOF = False Then
            CR_fBuscaCPFDependente = rs.Fields("depCPFNumeroDigito").Value
        End If

Final:
        If rs IsNot Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function

Trata_Erro:

        ' Errors are not reported here; the function just closes up and returns the default.
        Resume Final

    End Function

End Class
