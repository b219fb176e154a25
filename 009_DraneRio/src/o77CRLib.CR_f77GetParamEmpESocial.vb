' Read-only lookup helpers that build SQL text, run it through HSIS.BDConexao.Execute and turn the
' first row, or the whole result, into a single value or flag. Every function has the same control
' shape: On Error jumps to Trata_Erro, which sets a neutral result and resumes at SAIDA, where the
' recordset is closed and released before exit. String arguments are quoted with embedded single
' quotes doubled, numeric arguments are concatenated bare, and dates pass through
' oLib.CR_FormatData with HSIS.BDClasse. Some handlers defer to oErr.CR_TrataErros, whose returned
' code decides whether to retry, skip or clean up.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class o77CRLib


    ''' <summary>
    ''' Returns the trimmed parEmpConteudoParam of the first row matching company and sequence
    ''' number, or "" when no row matches or an error occurs; the result is declared Object but each
    ''' path assigns a String.
    ''' </summary>
    Public Function CR_f77GetParamEmpESocial(ByVal pCodEmp As String, ByVal pNroPar As Short) As Object
        'Retorna parâmetro de empresa para esocial
        Dim sSql As String

        On Error GoTo Trata_Erro
        sSql = "SELECT * FROM PARAMETRO_ESOCIAL_EMPRESA "

        ' The default is set before the query so an exit through the error handler also yields "".
        CR_f77GetParamEmpESocial = ""

        sSql = sSql & " WHERE parEmpCodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"
        ' pNroPar goes into the SQL unquoted, so a value of 3 produces "parEmpNroSequencial= 3".
        sSql = sSql & " AND parEmpNroSequencial= " & pNroPar

        Dim oTab As ADODB.Recordset
        ' Only the first returned row is read, so any further matching rows are ignored.
        oTab = HSIS.BDConexao.Execute(sSql, , 0)

        If Not oTab.EOF Then
            CR_f77GetParamEmpESocial = Trim(oTab.Fields("parEmpConteudoParam").Value) & ""
        Else
            CR_f77GetParamEmpESocial = ""
        End If

SAIDA:
        ' If Execute failed, oTab was never assigned and is still Nothing, so this guard skips
        ' Close.
        If Not oTab Is Nothing Then
            oTab.Close()
        End If
        oTab = Nothing
        Exit Function

Trata_Erro:
        CR_f77GetParamEmpESocial = ""
        ' The code returned by CR_TrataErros picks the recovery: 4 re-runs the failing statement,
        ' 5 continues after it, and any other value falls through to cleanup at SAIDA.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Parâmetro de Empresa eSocial")
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        Resume SAIDA
    End Function

    ''' <summary>
    ''' Same lookup as the company version, keyed by filial number as well, reading
    ''' parFilConteudoParam.
    ''' </summary>
    Public Function CR_f77GetParamFilialESocial(ByVal pCodEmp As String, ByVal pNroFilial As Short, ByVal pNroPar As Short) As Object
        'Retorna parâmetro de filial para esocial
        Dim sSql As String

        On Error GoTo Trata_Erro
        sSql = "SELECT * FROM PARAMETRO_ESOCIAL_FILIAL "

        CR_f77GetParamFilialESocial = ""

        sSql = sSql & " WHERE parFilCodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"
        sSql = sSql & " AND parFilNroFilial = " & pNroFilial
        sSql = sSql & " AND parFilNroSequencial= " & pNroPar

        Dim oTab As ADODB.Recordset
        oTab = HSIS.BDConexao.Execute(sSql, , 0)

        If Not oTab.EOF Then
            CR_f77GetParamFilialESocial = Trim(oTab.Fields("parFilConteudoParam").Value) & ""
        Else
            CR_f77GetParamFilialESocial = ""
        End If

SAIDA:
        If Not oTab Is Nothing Then
            oTab.Close()
        End If
        oTab = Nothing
        Exit Function

Trata_Erro:
        CR_f77GetParamFilialESocial = ""
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Parâmetro de Filial eSocial")
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        Resume SAIDA
    End Function

    ''' <summary>
    ''' Finds the rubCodigoRubrica linked to pVinc and writes it into pRub, returning True; when no
    ''' rubrica has that link it shows message 251 through oErr.CR_Msg and returns False with pRub
    ''' left unchanged.
    ''' </summary>
    Public Function CR_f77GetRubVinculo(ByVal pVinc As String, ByRef pRub As Short) As Boolean
        'Retorna código da rubrica com apontamento do vínculo
        Dim sSql As String
        Dim oTab As ADODB.Recordset
        sSql = ""

        On Error GoTo Trata_Erro
        sSql = "SELECT rubCodigoRubrica FROM RUBRICA WHERE "
        sSql = sSql & " rubVinculacao ='" & Replace(pVinc, "'", "''") & "'"

        oTab = HSIS.BDConexao.Execute(sSql, , 0)
        If oTab.EOF Then
            GoTo Indefinido
        Else
            ' Only the first row is used; the value is converted to Short, so a code outside Short
            ' range raises an error and ends in False.
            pRub = oTab.Fields("rubCodigoRubrica").Value
            CR_f77GetRubVinculo = True
        End If

SAIDA:
        If Not oTab Is Nothing Then
            oTab.Close()
        End If
        oTab = Nothing
        sSql = ""
        Exit Function

' Reached only by GoTo on an empty result; it returns to SAIDA so the recordset is still closed.
Indefinido:
        'Não foi configurada nenhuma rubrica para o tipo de desconto na vinculação do esocial
        oErr.CR_Msg(251, 16, "Vínculo: " & pVinc)
        CR_f77GetRubVinculo = False
        GoTo SAIDA

' Runtime errors return False silently, without the message shown for a missing rubrica.
Trata_Erro:
        CR_f77GetRubVinculo = False
        Resume SAIDA
    End Function

    ''' <summary>
    ''' True when the person has at least one SITUACAO_PESSOA row with code pSit that overlaps the
    ''' requested period, False otherwise or on error.
    ''' </summary>
    Public Function CR_f77GetSitEspecifPessoa(ByVal pCodPessoa As Integer, ByVal pDtIni As Object, ByVal pDtFim As Object, ByVal pSit As String) As Boolean
        Dim oTabSit As ADODB.Recordset
        Dim oTab As ADODB.Recordset
        Dim sSql As String

        On Error GoTo Trata_Erro
        sSql = "SELECT * FROM SITUACAO_PESSOA WHERE"
        sSql = sSql & " sitCodPessoa=" & pCodPessoa

        ' Without a valid end date, a row qualifies only through a sitDataFim on or after pDtIni.
        If Not IsDate6(pDtFim) Then
            sSql = sSql & " AND sitDataFim >=" & oLib.CR_FormatData(pDtIni, HSIS.BDClasse)
        Else
            ' With both dates, a row overlaps when it starts by pDtFim and ends on or after pDtIni
            ' or is open-ended; for 01/03 to 31/03, a row from 15/02 to 05/03 matches but one
            ' starting 01/04 does not.
            sSql = sSql & " AND sitDataInicio <= " & oLib.CR_FormatData(CStr(pDtFim), HSIS.BDClasse)
            sSql = sSql & " AND (sitDataFim >=" & oLib.CR_FormatData(CStr(pDtIni), HSIS.BDClasse)
            sSql = sSql & " OR sitDataFim is Null)"
        End If

        sSql = sSql & " AND sitCodSituacao = '" & Replace(pSit, "'", "''") & "'"
        sSql = sSql & " ORDER BY sitDataInicio ASC"

        oTab = HSIS.BDConexao.Execute(sSql, , 0)

        If oTab.EOF Then
            CR_f77GetSitEspecifPessoa = False
        Else
            CR_f77GetSitEspecifPessoa = True
        End If

SAIDA:

        If Not oTab Is Nothing Then
            oTab.Close()
        End If
        oTab = Nothing

        If Not oTabSit Is Nothing Then
            oTabSit.Close()
        End If
        oTabSit = Nothing

        Exit Function
Trata_Erro:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Identificação de Situação Específica")
        CR_f77GetSitEspecifPessoa = False
        Resume SAIDA
    End Function

    ''' <summary>
    ''' Reports a function-of-trust conflict for the person in the period. For pTipo 1 or 2 it first
    ''' checks GRATIF_PESSOA for the person as titular; otherwise, or when none is found, it checks
    ''' HIST_FUNCAO_CONFIANCA for the person as an undismissed substitute. On True, pMsg receives a
    ''' text chosen by pTipo; on False, pMsg is untouched.
    ''' </summary>
    Public Function CR_f77GetRestricaoFuncConf(ByVal pCodPessoa As Integer, ByVal pDtIni As Object, ByVal pDtFim As Object, ByVal pTipo As Short, ByRef pMsg As String) As Boolean
        Dim oTabGrat As ADODB.Recordset
        Dim sSql As String

        On Error GoTo Trata_Erro

        sSql = ""
        ' Assigning 0 to the Boolean result makes the default False.
        CR_f77GetRestricaoFuncConf = 0

        If pTipo = 1 Or pTipo = 2 Then
            sSql = "SELECT * FROM GRATIF_PESSOA where gpsCodPessoa = " & pCodPessoa
            ' An open-ended function starting on or before pDtIni always counts; the other
            ' alternatives depend on whether pDtFim is a date.
            sSql = sSql & " and ((gpsDataIniFuncConf <= " & oLib.CR_FormatData(pDtIni, HSIS.BDClasse) & " and gpsDataFimFuncConf is null)"
            If Not IsDate6(pDtFim) Then
                sSql = sSql & " or gpsDataFimFuncConf >= " & oLib.CR_FormatData(pDtIni, HSIS.BDClasse)
            Else
                ' The four alternatives cover a function starting inside the period and ending
                ' after it, lying wholly inside, covering it, or starting before and ending
                ' inside; for 10/05 to 20/05, a function from 01/05 to 15/05 matches the last one.
                sSql = sSql & " or (gpsDataIniFuncConf >= " & oLib.CR_FormatData(pDtIni, HSIS.BDClasse) & " and gpsDataFimFuncConf >= " & oLib.CR_FormatData(pDtFim, HSIS.BDClasse) & " and gpsDataIniFuncConf <= " & oLib.CR_FormatData(pDtFim, HSIS.BDClasse) & ")"
                sSql = sSql & " or (gpsDataIniFuncConf >= " & oLib.CR_FormatData(pDtIni, HSIS.BDClasse) & " and gpsDataFimFuncConf <= " & oLib.CR_FormatData(pDtFim, HSIS.BDClasse) & ")"
                sSql = sSql & " or (gpsDataIniFuncConf <= " & oLib.CR_FormatData(pDtIni, HSIS.BDClasse) & " and gpsDataFimFuncConf >= " & oLib.CR_FormatData(pDtFim, HSIS.BDClasse) & ")"
                sSql = sSql & " or (gpsDataIniFuncConf <= " & oLib.CR_FormatData(pDtIni, HSIS.BDClasse) & " and gpsDataFimFuncConf <= " & oLib.CR_FormatData(pDtFim, HSIS.BDClasse) & " and gpsDataFimFuncConf >= " & oLib.CR_FormatData(pDtIni, HSIS.BDClasse) & ")"
            End If
            sSql = sSql & ")"
            oTabGrat = HSIS.BDConexao.Execute(sSql, , 0)
            If Not oTabGrat.EOF Then
                CR_f77GetRestricaoFuncConf = True
                If pTipo = 1 Then
                    pMsg = "Titular da função de confiança sendo afastado! O substituto imediato receberá o valor da função de confiança no período em que o titular estiver afastado."
                Else
                    pMsg = "Titular da função de confiança saindo de férias! O substituto imediato receberá o valor da função de confiança no período em que o titular estiver de férias."
                End If
                ' Leaving here keeps the titular message and skips the substitute check.
                GoTo SAIDA
            End If
        End If

        sSql = "SELECT * FROM HIST_FUNCAO_CONFIANCA WHERE CodPessoaSubstituto = " & pCodPessoa

        sSql = sSql & " and DataDispensa is null"
        ' Without an end date, any undismissed substitution qualifies regardless of date; with
        ' one, a DataDesignacao on or before pDtFim qualifies, since the second alternative lies
        ' within the first.
        If IsDate6(pDtFim) Then
            sSql = sSql & " AND (DataDesignacao <= " & oLib.CR_FormatData(pDtFim, HSIS.BDClasse)
            sSql = sSql & " or (DataDesignacao >= " & oLib.CR_FormatData(pDtIni, HSIS.BDClasse) & " and DataDesignacao <= " & oLib.CR_FormatData(pDtFim, HSIS.BDClasse) & "))"
        End If

        oTabGrat = HSIS.BDConexao.Execute(sSql, , 0)
        If oTabGrat.EOF Then
            CR_f77GetRestricaoFuncConf = False
        Else
            CR_f77GetRestricaoFuncConf = True
            ' Any pTipo other than 1 or 2 gets the dismissal message.
            If pTipo = 1 Then
                pMsg = "Substituto de confiança sendo afastado! Outro substituto imediato deve ser nomeado."
            ElseIf pTipo = 2 Then
                pMsg = "Substituto de confiança saindo de férias! Outro substituto imediato deve ser nomeado."
            Else
                pMsg = "Substituto de confiança sendo desligado! Outro substituto imediato deve ser nomeado."
            End If
        End If

SAIDA:

        If Not oTabGrat Is Nothing Then
            oTabGrat.Close()
        End If
        oTabGrat = Nothing

        Exit Function

Trata_Erro:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Pesquisa Função de Confiança")
        CR_f77GetRestricaoFuncConf = False
        Resume SAIDA

    End Function

    ''' <summary>
    ''' Returns the person's situation code for the period as two characters, filling pSitReal,
    ''' pDtIniReal and pDtFimReal. Rows with code '1' are excluded, so no rows means "01". Otherwise
    ''' every overlapping row is visited in start-date order and each overwrites the outputs, so the
    ''' row with the latest start decides the result.
    ''' </summary>
    Public Function CR_f77GetSitPessoa(ByVal pCodPessoa As Integer, ByVal pDtIni As Object, ByVal pDtFim As Object, ByRef pSitReal As String, ByRef pDtIniReal As String, ByRef pDtFimReal As String) As String
        Dim sSql As String
        Dim oTab As ADODB.Recordset
        Dim oTab2 As ADODB.Recordset

        On Error GoTo Trata_Erro
        sSql = "SELECT * FROM SITUACAO_PESSOA WHERE"

        ' Outputs are cleared first so an error or an empty result never leaves values from the
        ' caller.
        pSitReal = ""
        pDtIniReal = ""
        pDtFimReal = ""

        sSql = sSql & " sitCodPessoa=" & pCodPessoa
        sSql = sSql & " AND sitDataInicio <= " & oLib.CR_FormatData(pDtFim, HSIS.BDClasse)
        sSql = sSql & " AND (sitDataFim >=" & oLib.CR_FormatData(pDtIni, HSIS.BDClasse)
        sSql = sSql & " OR sitDataFim is Null)"

        sSql = sSql & " AND sitCodSituacao <> '1'"
        sSql = sSql & " ORDER BY sitDataInicio ASC"

        oTab = HSIS.BDConexao.Execute(sSql, , 0)

        If oTab.EOF Then    'Trabalhado normal
            CR_f77GetSitPessoa = "01"
            pSitReal = "01"
            GoTo SAIDA
        End If

        While Not oTab.EOF
            pDtIniReal = ""
            pDtFimReal = ""

            ' DateDiff from sitDataFim to pDtFim being 0 or more means the situation ends on or
            ' before pDtFim; e.g. end 15/03 with pDtFim 31/03 gives 16, so the result is "01"
            ' unless the code is '3'.
            If (Not IsNull6(oTab.Fields("sitDataFim").Value) AndAlso DateDiff6("d", oTab.Fields("sitDataFim").Value, pDtFim) >= 0) And oTab.Fields("sitCodSituacao").Value <> "3" Then
                CR_f77GetSitPessoa = "01"
            Else
                ' One-character codes are left-padded, so "5" becomes "05" while "12" stays as is.
                CR_f77GetSitPessoa = If(Len6(oTab.Fields("sitCodSituacao").Value) = 1, "0" & oTab.Fields("sitCodSituacao").Value, oTab.Fields("sitCodSituacao").Value)
            End If
            ' pSitReal always gets the padded stored code, even when the returned value was forced
            ' to "01".
            pSitReal = If(Len6(oTab.Fields("sitCodSituacao").Value) = 1, "0" & oTab.Fields("sitCodSituacao").Value, oTab.Fields("sitCodSituacao").Value)
            If Not IsNull6(oTab.Fields("sitDatainicio").Value) Then
                pDtIniReal = oTab.Fields("sitDatainicio").Value
            Else
                pDtIniReal = ""
            End If
            If Not IsNull6(oTab.Fields("sitDataFim").Value) Then
                pDtFimReal = oTab.Fields("sitDataFim").Value
            Else
                pDtFimReal = ""
            End If

            ' For code '3' the reported dates come from the aviso prévio fields of
            ' SELECAO_RESCISAO, or are blank when the person has no such row.
            If oTab.Fields("sitCodSituacao").Value = "3" Then
                'Se o vínculo foi extinto segundo a REGEX do empregado, então não avalia data de fim do período.
                sSql = "SELECT  * FROM SELECAO_RESCISAO WHERE "
                sSql = sSql & " rscCodPessoa=" & pCodPessoa
                ' Closes the recordset left by an earlier code-3 row before oTab2 is reused.
                If Not oTab2 Is Nothing Then oTab2.Close()
                oTab2 = Nothing
                oTab2 = HSIS.BDConexao.Execute(sSql, , 0)
                If oTab2.EOF Then
                    pDtIniReal = ""
                    pDtFimReal = ""
                Else
                    ' Only the first SELECAO_RESCISAO row for the person is read.
                    If Not IsNull6(oTab2.Fields("rscInicAvisoPrevio").Value) Then
                        pDtIniReal = oTab2.Fields("rscInicAvisoPrevio").Value
                    Else
                        pDtIniReal = ""
                    End If
                    If Not IsNull6(oTab2.Fields("rscFimAvisoPrevio").Value) Then
                        pDtFimReal = oTab2.Fields("rscFimAvisoPrevio").Value
                    Else
                        pDtFimReal = ""
                    End If
                End If
            End If
            oTab.MoveNext()
            DoEvents6()
        End While

SAIDA:

        If Not oTab Is Nothing Then
            oTab.Close()
        End If
        oTab = Nothing

        If Not oTab2 Is Nothing Then
            oTab2.Close()
        End If
        oTab2 = Nothing

        Exit Function

Trata_Erro:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Identificação da Situação")
        CR_f77GetSitPessoa = ""
        Resume SAIDA
        Resume
    End Function

    ''' <summary>
    ''' Returns smdTelefone for the first doctor matching company and code, or "" when there is no
    ''' match; any error, such as a failed conversion of the field value, also ends in "".
    ''' </summary>
    Public Function CR_f77GetTelefMedico(ByVal pEmp As String, ByVal pCodMedico As Short) As String
        Dim sSql As String
        Dim oTab As ADODB.Recordset

        On Error GoTo Trata_Erro
        sSql = "SELECT * FROM SAU_MEDICO "
        CR_f77GetTelefMedico = ""
        sSql = sSql & " WHERE smdCodempresa = '" & Replace(pEmp, "'", "''") & "'"
        sSql = sSql & " AND smdCodMedico = " & pCodMedico

        oTab = HSIS.BDConexao.Execute(sSql, , 0)

        If Not oTab.EOF Then
            CR_f77GetTelefMedico = oTab.Fields("smdTelefone").Value
        End If

SAIDA:
        If Not oTab Is Nothing Then
            oTab.Close()
        End If
        oTab = Nothing
        Exit Function

Trata_Erro:
        CR_f77GetTelefMedico = ""
        Resume SAIDA
    End Function

    ''' <summary>
    ''' Returns the trimmed pfuCodTime of the first PESSOA_FUNC row for the person, or "" when there
    ''' is no row, the field is null, or an error occurs.
    ''' </summary>
    Public Function CR_f77GetTimePFU(ByVal pCodPessoa As Integer) As String
        'Retorna o time do cadastro de pessoal na PESSOA_FUNC, se tiver sido cadastrado/alterado no CRAP399
        Dim sSql As String
        Dim oTab As ADODB.Recordset
        sSql = ""

        On Error GoTo Trata_Erro

        CR_f77GetTimePFU = ""

        sSql = "SELECT pfuCodTime FROM PESSOA_FUNC "
        sSql = sSql & " WHERE pfuCodPessoa = " & pCodPessoa

        oTab = HSIS.BDConexao.Execute(sSql, , 0)

        If Not oTab.EOF Then
            If Not IsNull6(oTab.Fields("pfuCodTime").Value) Then
                CR_f77GetTimePFU = Trim(oTab.Fields("pfuCodTime").Value)
            End If
        End If

SAIDA:
        If Not oTab Is Nothing Then
            oTab.Close()
        End If
        oTab = Nothing
        Exit Function

Trata_Erro:
        CR_f77GetTimePFU = ""
        Resume SAIDA
    End Function

    ''' <summary>
    ''' Returns mteCodPessoa only when exactly one person in the lotação, whose last situation is
    ''' not '3', has a cargo with IdSecretaria = 1; no match, several matches or an error all give
    ''' 0.
    ''' </summary>
    Public Function CR_f77BuscaSecretaria(ByVal pCodEmp As String, ByVal pNroFilial As Short, ByVal pCodLotacao As String) As Integer
        'Busca a pessoa que é secretária
        Dim oTab As ADODB.Recordset
        Dim sSql As String
        Dim i As Integer
        sSql = ""

        On Error GoTo Trata_Erro

        CR_f77BuscaSecretaria = 0

        sSql = "SELECT mteCodPessoa FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_FIS_FUNC, CES_CARGO "
        sSql = sSql & " WHERE mteCodPessoa = pfuCodPessoa"
        sSql = sSql & " AND mteCodPessoa = pffCodPessoa"
        sSql = sSql & " AND pffCodCargo = CodCargo"
        sSql = sSql & " AND IdSecretaria = 1"
        sSql = sSql & " AND pfuCodLotacao = '" & Replace(pCodLotacao, "'", "''") & "'"
        sSql = sSql & " AND mteUltSituacao <> '3'"

        oTab = HSIS.BDConexao.Execute(sSql, , 0)

        If Not oTab.EOF Then
            i = 0
            ' The loop counts rows, and the result holds the last row's code until the count is
            ' checked.
            Do While Not oTab.EOF()
                i = i + 1
                CR_f77BuscaSecretaria = oTab.Fields("mteCodPessoa").Value
                oTab.MoveNext()
            Loop
            ' With two matches, i is 2 and the result becomes 0, so callers cannot tell "none"
            ' from "more than one".
            If i <> 1 Then
                'Achou mais de um
                CR_f77BuscaSecretaria = 0
            End If
        End If

SAIDA:
        If Not oTab Is Nothing Then
            oTab.Close()
        End If
        oTab = Nothing
        Exit Function

Trata_Erro:
        CR_f77BuscaSecretaria = 0
        Resume SAIDA
    End Function

    ''' <summary>
    ''' Two-step lookup: reads the person's pfuTipoContrato, then maps it through
    ''' TIPCONTR.cadCodDetAssunto to cadCodTipoContrTRCT; a missing person or a null contract type
    ''' gives "".
    ''' </summary>
    Public Function CR_f77GetTipoContrTRCT(ByVal pCodPessoa As Integer) As String
        'Retorna o código do tipo de contrato de trabalho para o TRCT
        Dim oTab As ADODB.Recordset
        Dim sSql As String
        sSql = ""

        On Error GoTo Trata_Erro

        CR_f77GetTipoContrTRCT = ""

        sSql = "SELECT pfuTipoContrato FROM PESSOA_FUNC "
        sSql = sSql & " WHERE pfuCodPessoa = " & pCodPessoa

        oTab = HSIS.BDConexao.Execute(sSql, , 0)

        If Not oTab.EOF Then
            If Not IsNull6(oTab.Fields("pfuTipoContrato").Value) Then
                sSql = "SELECT cadCodTipoContrTRCT FROM TIPCONTR "
                sSql = sSql & " WHERE cadCodDetAssunto = '" & Replace(oTab.Fields("pfuTipoContrato").Value, "'", "''") & "'"
                ' The first recordset is closed before oTab is reused for the mapping query.
                oTab.Close()
                oTab = Nothing
                oTab = HSIS.BDConexao.Execute(sSql, , 0)
                ' The field is read without an EOF check, so an unmapped contract type raises an
                ' error on access, which ends in "".
                If IsNull6(oTab.Fields("cadCodTipoContrTRCT").Value) Then
                    CR_f77GetTipoContrTRCT = ""
                Else
                    CR_f77GetTipoContrTRCT = Trim(oTab.Fields("cadCodTipoContrTRCT").Value)
                End If
            End If
        End If

SAIDA:
        If Not oTab Is Nothing Then
            oTab.Close()
        End If
        oTab = Nothing
        Exit Function

Trata_Erro:
        CR_f77GetTipoContrTRCT = ""
        Resume SAIDA
    End Function

    ''' <summary>
    ''' Returns ESTipoIntervalo for the company and horário, or 0 when there is no row, the field is
    ''' null, or an error occurs; errors are shown through oErr.CR_ExibeErros before returning.
    ''' </summary>
    Public Function CR_f77GetTipoIntervalo(ByVal pEmp As String, ByVal pCodHor As String) As Short
        Dim sSql As String
        Dim oTab As ADODB.Recordset

        On Error GoTo Trata_Erro
        sSql = "SELECT * FROM RGL_HORARIO WHERE CodEmpresa='" & Replace(pEmp, "'", "''") & "'"
        CR_f77GetTipoIntervalo = 0
        sSql = sSql & " AND CodHorario='" & Replace(pCodHor, "'", "''") & "'"

        oTab = HSIS.BDConexao.Execute(sSql, , 0)

        If Not oTab.EOF Then
            If IsNull6(oTab.Fields("ESTipoIntervalo").Value) Then
                CR_f77GetTipoIntervalo = 0
            Else
                CR_f77GetTipoIntervalo = oTab.Fields("ESTipoIntervalo").Value
            End If
        End If

SAIDA:
        If Not oTab Is Nothing Then
            oTab.Close()
        End If
        oTab = Nothing
        Exit Function

Trata_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Tipo Intervalo", 0)
        CR_f77GetTipoIntervalo = 0
        Resume SAIDA
    End Function

    ''' <summary>
    ''' Same lookup on RGL_HORARIO as the interval version, returning TipoJornada, or 0 for no row,
    ''' a null field, or an error.
    ''' </summary>
    Public Function CR_f77GetTipoJornada(ByVal pEmp As String, ByVal pCodHor As String) As Short
        Dim sSql As String
        Dim oTab As ADODB.Recordset

        On Error GoTo Trata_Erro
        sSql = "SELECT * FROM RGL_HORARIO WHERE CodEmpresa='" & Replace(pEmp, "'", "''") & "'"
        CR_f77GetTipoJornada = 0
        sSql = sSql & " AND CodHorario='" & Replace(pCodHor, "'", "''") & "'"

        oTab = HSIS.BDConexao.Execute(sSql, , 0)

        If Not oTab.EOF Then
            If IsNull6(oTab.Fields("TipoJornada").Value) Then
                CR_f77GetTipoJornada = 0
            Else
                CR_f77GetTipoJornada = oTab.Fields("TipoJornada").Value
            End If
        End If

SAIDA:
        If Not oTab Is Nothing Then
            oTab.Close()
        End If
        oTab = Nothing
        Exit Function

Trata_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Tipo Jornada", 0)
        CR_f77GetTipoJornada = 0
        Resume SAIDA
    End Function

End Class
