' Database helpers on a shared partial class: two one-column UPDATEs on PESSOA_FIS_FUNC, a sum of
' retained GPS values, two permission checks, a due-date adjustment against a calendar table, and
' lookups of registration numbers and person codes by CPF. Each builds its SQL by string
' concatenation and runs it on the shared HSIS.BDConexao connection. Dates are formatted through
' oLib for the database type held in mvarTipoBanco, and the user level and name come from
' mvarUsrNivel and mvarUsrNome. Most functions handle errors by jumping to a label that reports
' through oErr and then resumes at an exit label, which closes any open recordset.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Partial Friend Class o77CRLib


    '**********************************************************************************
    'Rotina      : CR_f76SetNovoPerAqs
    'Finalidade  : Seta a data para um novo período aquisitivo
    'Parametros  : pCodPessoa - Código do funcionário
    '**********************************************************************************

    Public Function CR_f76SetNovoPerAqs(ByVal pCodPessoa As Integer, ByVal pDtPerAqs As Object) As Boolean

        'Declarações de variáveis
        Dim LSQL As String


        ' Writes pDtPerAqs into pffPerAquisitivo for every PESSOA_FIS_FUNC row of pCodPessoa. The
        ' result is False until Execute returns, so any error leaves it False.
        On Error GoTo CR_f76SetNovoPerAqs_Error

        LSQL = "UPDATE PESSOA_FIS_FUNC"
        CR_f76SetNovoPerAqs = False

        ' The date is passed through oLib.CR_FormatDataEdit with mvarTipoBanco, so the literal
        ' placed in the SET clause matches the connected database's date syntax.
        LSQL = LSQL & " SET pffPerAquisitivo = " & oLib.CR_FormatDataEdit(pDtPerAqs, mvarTipoBanco, "")
        LSQL = LSQL & " WHERE pffCodPessoa = " & CStr(pCodPessoa)

        ' The number of rows affected is not checked, so a pCodPessoa with no matching row still
        ' returns True.
        HSIS.BDConexao.Execute(LSQL, , -1)

        CR_f76SetNovoPerAqs = True
        Exit Function

CR_f76SetNovoPerAqs_Exit:
        Exit Function

CR_f76SetNovoPerAqs_Error:
        Dim iRet As Short
        ' This handler shows the error to the user with CR_ExibeErros instead of CR_TrataErros,
        ' then resumes at the exit label with the result still False.
        iRet = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Altera Per. Aquisitivo", 0)
        Resume CR_f76SetNovoPerAqs_Exit
    End Function


    '**********************************************************************************
    'Rotina      : CR_f76SetNroPontosBeneficio
    'Finalidade  : Seta nro pontos para benefício
    'Parametros  : pCodPessoa - Código do funcionário
    '**********************************************************************************

    Public Function CR_f76SetNroPontosBeneficio(ByVal pCodPessoa As Integer, ByVal pNroPontos As Short) As Boolean

        'Declarações de variáveis
        Dim LSQL As String


        ' Same pattern as CR_f76SetNovoPerAqs, for pffNroPontosBeneficio. The Short value is
        ' written as plain digits, and the result becomes True only after Execute completes.
        On Error GoTo CR_f76SetNroPontosBeneficio_Error

        LSQL = "UPDATE PESSOA_FIS_FUNC SET pffNroPontosBeneficio= " & CStr(pNroPontos)
        CR_f76SetNroPontosBeneficio = False

        LSQL = LSQL & " WHERE pffCodPessoa = " & CStr(pCodPessoa)

        HSIS.BDConexao.Execute(LSQL, , -1)

        CR_f76SetNroPontosBeneficio = True
        Exit Function

CR_f76SetNroPontosBeneficio_Exit:
        Exit Function

CR_f76SetNroPontosBeneficio_Error:
        Dim iRet As Short
        iRet = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Número de Pontos (Benefício)", 0)
        Resume CR_f76SetNroPontosBeneficio_Exit
    End Function

    '**********************************************************************************
    'Rotina      : CR_f76SomaVlrGPSTomador
    'Finalidade  : Soma o valor da GPS para um tomador de serviço
    'Parámetros  : TipoTomador - tipo inscrição - numero identificação
    '              InscrTomador - número de inscrição do tomador
    '              pOpcao - 1-Soma valor retenção
    '                       tipo inteiro
    '**********************************************************************************
    Public Function CR_f76SomaVlrGPSTomador(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pTpTomador As String, ByVal pInscrTomador As String, ByVal pOpcao As Short, ByRef pValorRet As Double) As Boolean
        ' Adds up grpValorRet over the GPRS rows of a company and one tomador, counting only GRPS
        ' codes that appear in REMAG_TRAB for the given filial. The total comes back through
        ' pValorRet, and the return value reports success.
        Dim LSQL As String
        Dim Rst As ADODB.Recordset

        LSQL = ""

        On Error GoTo CR_f76SomaVlrGPSTomador_Error

        ' The total is cleared before anything else, so callers get 0 when no rows match, when
        ' pOpcao is not 1, or when an error occurs after this point.
        pValorRet = 0

        LSQL = "SELECT * FROM GPRS WHERE grpCodEmpresa = '" & VB.Replace(pCodEmpresa, "'", "''") & "' and"

        ' Only "1" selects the CGC column. Any other type code, including an empty one, matches
        ' the inscription against the CEI column.
        If pTpTomador = "1" Then
            LSQL = LSQL & " grpCodCgcTomador = '" & VB.Replace(pInscrTomador, "'", "''") & "'"
        Else
            LSQL = LSQL & " grpCodCeiTomador = '" & VB.Replace(pInscrTomador, "'", "''") & "'"
        End If
        ' The IN subquery restricts the sum to GRPS codes used in REMAG_TRAB for this company and
        ' filial. A GPRS row whose code has no REMAG_TRAB entry is left out even if the tomador
        ' matches.
        LSQL = LSQL & " AND grpCodGRPS IN "
        LSQL = LSQL & " (SELECT Distinct rmtCodGrps FROM REMAG_TRAB"
        LSQL = LSQL & " WHERE rmtCodEmpresa = '" & VB.Replace(pCodEmpresa, "'", "''") & "'"
        LSQL = LSQL & " AND rmtNroFilial = " & pNroFilial & ")"

        Rst = HSIS.BDConexao.Execute(LSQL, , 0)

        If Not Rst.EOF Then
            Do While Not Rst.EOF
                ' pOpcao = 1 is the only option that adds anything. Other values still walk the
                ' rows and return True with a total of 0.
                If pOpcao = 1 Then
                    If Not VB6VariantMethods.IsNull6(Rst.Fields("grpValorRet").Value) Then
                        ' Null values are skipped by the test above. Prefixing 0 keeps an empty
                        ' field from reaching the formatter as empty text. For example, field
                        ' values 100.5, Null and 20 give a total of 120.5.
                        pValorRet = pValorRet + oLib.CR_fFormataValor(0 & Rst.Fields("grpValorRet").Value)
                    End If
                End If
                Rst.MoveNext()
            Loop
        End If

        CR_f76SomaVlrGPSTomador = True

CR_f76SomaVlrGPSTomador_Exit:
        ' Success falls straight through to this label, so the recordset is closed on both the
        ' normal path and the error path.
        If Not Rst Is Nothing Then
            Rst.Close()
        End If
        Rst = Nothing
        Exit Function
CR_f76SomaVlrGPSTomador_Error:

        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Soma GPS Tomador")
        CR_f76SomaVlrGPSTomador = False
        Resume CR_f76SomaVlrGPSTomador_Exit
    End Function
    '+---------------------------------------------------------------------------
    '* Rotina.........: CR_f76VerificaSeMedico
    '* Objetivo.......: Verifica se um determinado usuário();
    '*                  é medico e tem permissão para acessar a opção passada;
    '*                  por parâmetro.:
    '* Retorno........: TRUE ou FALSE
    '+---------------------------------------------------------------------------

    Public Function CR_f76VerificaSeMedico(ByVal pUsrCod As String, _
                ByVal pEmpExMed As String) As Boolean
        ' Returns True when the user pUsrCod matches a doctor of company pEmpExMed on both user
        ' code and password. The user's stored password is read first, then each SAU_MEDICO row of
        ' the company is compared, and the loop stops at the first match.
        Dim LSQL As String
        Dim rst As ADODB.Recordset
        Dim lSenha As String
        Dim lCodUsr As String
        Dim lSenMed As String
        Dim lCodMed As String

        On Error GoTo CR_f76VerificaSeMedico_Err

        'Montagem do SQL
        LSQL = "SELECT Codigo, Senha FROM SIS_USUARIO WHERE Codigo"
        ' The $[ ] placeholder is resolved by oSQL.CR_Traduz, which produces the SQL actually
        ' executed. The code is upper-cased so it compares equal to the stored Codigo.
        LSQL = LSQL & " = $[" & VB.UCase(pUsrCod) & "]"


        lSenha = ""
        lCodUsr = ""
        lSenMed = ""
        lCodMed = ""
        CR_f76VerificaSeMedico = False

        'Criação do objeto
        With oSQL
            ' If translation fails, the message is shown with code 1019 and the function exits
            ' with False before any recordset has been opened.
            If .CR_Traduz(LSQL, False) Then
                rst = HSIS.BDConexao.Execute(.CR_SQLGerado, , 0)
            Else
                Dim CR_I As Short
                CR_I = oErr.CR_ExibeErros(1019, .CR_MsgErro, vbCritical + vbOKOnly, "Tradução Sql", 0)
                GoTo CR_f76VerificaSeMedico_Exit
            End If
        End With

        ' When no user row exists, lSenha and lCodUsr stay as empty strings, and the doctor
        ' comparison below runs against those values.
        If Not rst.EOF Then
            lSenha = rst.Fields("Senha").Value
            lCodUsr = rst.Fields("Codigo").Value
        End If

        'Montagem do SQL
        LSQL = "SELECT smdCodigoUsr, smdSenhaUsr FROM SAU_MEDICO "
        ' The second query reuses rst, so the user recordset is replaced by the doctors of company
        ' pEmpExMed.
        LSQL = LSQL & "WHERE smdCodEmpresa = $[" & pEmpExMed & "]"

        'Criação do objeto rst
        With oSQL
            If .CR_Traduz(LSQL, False) Then
                rst = HSIS.BDConexao.Execute(.CR_SQLGerado, , 0)
            Else
                Dim CR_I As Short
                CR_I = oErr.CR_ExibeErros(1019, .CR_MsgErro, vbCritical + vbOKOnly, "Tradução Sql", 0)
                GoTo CR_f76VerificaSeMedico_Exit
            End If
        End With
        lCodMed = ""
        lSenMed = ""
        ' Null doctor code or password fields are read as empty strings so that the string
        ' comparisons below never see Null.
        Do While Not rst.EOF
            If Not VB6VariantMethods.IsNull6(rst.Fields("smdCodigoUsr").Value) Then
                lCodMed = rst.Fields("smdCodigoUsr").Value
            Else
                lCodMed = ""
            End If

            If Not VB6VariantMethods.IsNull6(rst.Fields("smdSenhaUsr").Value) Then
                lSenMed = rst.Fields("smdSenhaUsr").Value
            Else
                lSenMed = ""
            End If

            'Compara o codigo do Medico e a Senha com o codigo de Usuario e a Senha
            If lCodMed = lCodUsr Then
                ' Passwords are compared through oLogin.CR_ComparaSenhas, not with =, so the
                ' comparison rule lives in the login object. Only a row whose code equals the user
                ' code reaches this call.
                If oLogin.CR_ComparaSenhas(lSenMed, lSenha) Then
                    CR_f76VerificaSeMedico = True
                    Exit Do
                End If
            End If
            rst.MoveNext()
        Loop

CR_f76VerificaSeMedico_Exit:
        '| Libera objeto Recordset
        If Not rst Is Nothing Then
            ' Both the normal path and the error path end here, and rst is closed only if a query
            ' actually ran.
            rst.Close()
        End If
        rst = Nothing
        Exit Function

CR_f76VerificaSeMedico_Err:
        oErr.CR_TrataErros(Err.Number, VB.ErrorToString(), 0, "Busca Senha Usuário")
        CR_f76VerificaSeMedico = False
        Resume CR_f76VerificaSeMedico_Exit

    End Function


    '**********************************************************************************
    'Rotina      : CR_f76VerifPerfilFolha
    'Parámetros  : pCodFolha = Código Folha
    '**********************************************************************************

    Public Function CR_f76VerifPerfilFolha(ByVal pCodFolha As String) As Boolean
        ' Returns whether the current user may access folha pCodFolha. Users with level 0 are
        ' always allowed. Any other user is allowed only when SIS_PERFIL_FOLHA holds a row for
        ' this folha under one of the user's profiles in SIS_USUARIO_PERFIL.
        Dim LSQL As String
        Dim rstPerfil As ADODB.Recordset

        ' Errors are not reported here: execution simply continues with the next statement, and
        ' the recordset check at the end guards the Close call.
        On Error Resume Next
        ' A level of 0 skips the query entirely, so rstPerfil stays Nothing and the final Close is
        ' skipped.
        If mvarUsrNivel = 0 Then
            CR_f76VerifPerfilFolha = True
        Else
            LSQL = "SELECT * FROM SIS_PERFIL_FOLHA"
            LSQL = LSQL & " WHERE CodFolha = '" & VB.Replace(pCodFolha, "'", "''") & "'"
            LSQL = LSQL & " AND CodPerfil IN"
            LSQL = LSQL & " (SELECT CodPerfil FROM SIS_USUARIO_PERFIL"

            ' The user name is upper-cased and its quotes are doubled before it is matched against
            ' CodUsuario.
            LSQL = LSQL & " WHERE CodUsuario = '" & VB.Replace(VB.UCase(mvarUsrNome), "'", "''") & "')"

            rstPerfil = HSIS.BDConexao.Execute(LSQL, , 0)

            ' Only the presence of a row matters. Any number of matching profile rows gives True.
            If rstPerfil.EOF Then
                CR_f76VerifPerfilFolha = False
            Else
                CR_f76VerifPerfilFolha = True
            End If
        End If

        If Not rstPerfil Is Nothing Then
            rstPerfil.Close()
        End If
        rstPerfil = Nothing
    End Function


    '**********************************************************************************
    'Rotina      : CR_f77AjustaVectoTitulo
    'Finalidade  : Ajusta o vencimento de um título
    'Parámetros  : pCodCalend = Código do calendário
    '              Data de vencimento
    '              Número de dias de folga
    '              Sinal do fator de folga
    '**********************************************************************************

    Public Function CR_f77AjustaVectoTitulo(ByVal pCodCalend As String, _
    ByVal pVctoOrig As Object, _
    ByVal pDiasFlout As Short, _
    ByVal pSinalFlout As Short, _
    ByVal pPagtoTitulo As Short, _
    ByRef pNovoVecto As Object) As Boolean

        ' Moves a due date by a signed number of days, then, if the result is listed in
        ' FIN_CALEND_DETALHE for calendar pCodCalend, steps over the run of consecutive listed
        ' days. When pPagtoTitulo is 0 it steps backward, otherwise forward. The result goes to
        ' pNovoVecto. When pVctoOrig is not a date, the function returns False and leaves
        ' pNovoVecto unchanged.
        Dim LSQL As String
        Dim rstProxDiaUtil As ADODB.Recordset

        Dim vLData As Date
        Dim vLData1 As Date
        Dim vNroDiasUteis As Short

        LSQL = ""

        On Error GoTo CR_f77AjustaVectoTitulo_Err

        CR_f77AjustaVectoTitulo = False

        'Verifica se o vencimento original é válido
        If VB6Methods.IsDate6(pVctoOrig) Then

            'Montagem do novo vencimento
            pNovoVecto = pVctoOrig
            ' A nonzero pDiasFlout shifts the date. pSinalFlout = 0 adds the days and any other
            ' value subtracts them. For example, 10/05 with 3 days and sign 1 becomes 07/05.
            If pDiasFlout Then
                If pSinalFlout = 0 Then
                    vLData = VB6VariantMethods.DateAdd6("d", pDiasFlout, pVctoOrig)
                Else
                    vLData = VB6VariantMethods.DateAdd6("d", (-1 * pDiasFlout), pVctoOrig)
                End If
            Else
                vLData = pVctoOrig
            End If

            LSQL = "SELECT * FROM FIN_CALEND_DETALHE "
            LSQL = LSQL & " WHERE CodCalend = '" & VB.Replace(pCodCalend, "'", "''") & "'"
            ' The first lookup only checks whether the shifted date itself is listed for the
            ' calendar.
            LSQL = LSQL & " AND Dia = " & oLib.CR_FormatData(vLData, mvarTipoBanco)

            rstProxDiaUtil = HSIS.BDConexao.Execute(LSQL, , 0)

            'Se for dia útil, então o novo vencimento é válido
            If rstProxDiaUtil.EOF Then
                ' No calendar row means the shifted date is kept as it stands.
                CR_f77AjustaVectoTitulo = True
                pNovoVecto = vLData
            Else
                vNroDiasUteis = 0
                vLData1 = vLData


                LSQL = "SELECT * FROM FIN_CALEND_DETALHE "
                LSQL = LSQL & " WHERE CodCalend = '" & VB.Replace(pCodCalend, "'", "''") & "'"
                ' The search direction decides which neighbouring listed days are read: descending
                ' from the date when pPagtoTitulo is 0, ascending otherwise. The nearest listed
                ' day therefore comes first.
                If pPagtoTitulo = 0 Then
                    LSQL = LSQL & " AND Dia <= " & oLib.CR_FormatData(vLData1, mvarTipoBanco)
                    LSQL = LSQL & " ORDER BY Dia DESC"
                Else
                    LSQL = LSQL & " AND Dia >= " & oLib.CR_FormatData(vLData1, mvarTipoBanco)
                    LSQL = LSQL & " ORDER BY Dia ASC"
                End If

                rstProxDiaUtil = HSIS.BDConexao.Execute(LSQL, , 0)

                If Not rstProxDiaUtil.EOF Then
                    ' The walk starts only if the first row is the date itself, which compares
                    ' days with DateDiff instead of comparing the raw field values.
                    If VB6VariantMethods.DateDiff6("d", rstProxDiaUtil.Fields("Dia").Value, vLData1, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 0 Then

                        ' Each row equal to vLData1 adds one to the count and moves vLData1 one
                        ' day in the search direction. The first gap ends the run. Example: Sat
                        ' and Sun listed, searching forward: Sat matches (count 1), Sun matches
                        ' (count 2), the next row is not Mon, so the count is 2.
                        While Not rstProxDiaUtil.EOF
                            If VB6VariantMethods.DateDiff6("d", rstProxDiaUtil.Fields("Dia").Value, vLData1, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <> 0 Then
                                Exit While
                            Else
                                vNroDiasUteis = vNroDiasUteis + 1
                                If pPagtoTitulo = 0 Then
                                    vLData1 = VB6VariantMethods.DateAdd6("d", -1, vLData1)
                                Else
                                    vLData1 = VB6VariantMethods.DateAdd6("d", +1, vLData1)
                                End If
                            End If
                            rstProxDiaUtil.MoveNext()
                        End While

                        ' The count is applied to vLData, not to pVctoOrig, so Saturday plus 2
                        ' gives Monday. With a count of 0, pNovoVecto keeps the original due date
                        ' assigned above.
                        If vNroDiasUteis Then
                            If pPagtoTitulo = 0 Then
                                pNovoVecto = VB6VariantMethods.DateAdd6("d", (-1 * vNroDiasUteis), vLData)
                            Else
                                pNovoVecto = VB6VariantMethods.DateAdd6("d", vNroDiasUteis, vLData)
                            End If
                        End If
                    End If
                End If

                CR_f77AjustaVectoTitulo = True
            End If
        End If

CR_f77AjustaVectoTitulo_Exit:
        ' This exit also runs when the date was invalid, in which case no recordset was opened and
        ' rstProxDiaUtil is still Nothing.
        If Not rstProxDiaUtil Is Nothing Then
            rstProxDiaUtil.Close()
        End If
        rstProxDiaUtil = Nothing
        Exit Function

CR_f77AjustaVectoTitulo_Err:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Próximo Dia Útil")
        CR_f77AjustaVectoTitulo = False
        Resume CR_f77AjustaVectoTitulo_Exit
    End Function

    '**********************************************************************************
    'Rotina      : CR_f77BuscaCNPJ
    'Finalidade  : Retorna String com o CNPJ (sem máscara)
    'Parámetros  : pCodPessoa - código da pessoa jurídica
    'Comentários : String vazia caso não ache
    '**********************************************************************************
    Public Function CR_f77BuscaCNPJ(ByVal CodPessoa As Integer) As String

        ' Reads pjuCGCCompleto for the legal person. Concatenating with "" turns Null into an
        ' empty string, and a missing row or an error also returns an empty string.
        Dim LSQL As String
        Dim rst As ADODB.Recordset

        LSQL = ""

        On Error GoTo CR_f77BuscaCNPJ_Err

        'Define SQL
        LSQL = "SELECT * FROM PESSOA_JURIDICA WHERE pjuCodPessoa = " & CodPessoa
        'Executa SQL
        rst = HSIS.BDConexao.Execute(LSQL, , 0)

        If Not rst.EOF Then
            CR_f77BuscaCNPJ = "" & rst.Fields("pjuCGCCompleto").Value
        Else
            CR_f77BuscaCNPJ = ""
        End If

        LSQL = ""

CR_f77BuscaCNPJ_Exit:
        If Not rst Is Nothing Then
            rst.Close()
        End If
        rst = Nothing
        Exit Function

CR_f77BuscaCNPJ_Err:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca CNPJ")
        CR_f77BuscaCNPJ = ""
        Resume CR_f77BuscaCNPJ_Exit
    End Function
    ''' <summary>
    ''' Returns pjuCGCCompleto when pjuTipoPJuridica is 1 and pjuCEINumero for any other type. It
    ''' returns an empty string when the row is missing, the field is Null, or an error occurs.
    ''' </summary>
    Public Function CR_f77BuscaCNPJCEI(ByVal CodPessoa As Integer) As String

        Dim LSQL As String
        Dim rst As ADODB.Recordset

        LSQL = ""

        On Error GoTo CR_f77BuscaCNPJCEI_Err

        'Define SQL
        LSQL = "SELECT * FROM PESSOA_JURIDICA WHERE pjuCodPessoa = " & CodPessoa
        'Executa SQL
        rst = HSIS.BDConexao.Execute(LSQL, , 0)

        If Not rst.EOF Then
            ' Only the value 1 selects the CNPJ. Every other type value, Null included, falls to
            ' the CEI branch.
            If rst.Fields("pjuTipoPJuridica").Value = 1 Then
                CR_f77BuscaCNPJCEI = "" & rst.Fields("pjuCGCCompleto").Value
            Else
                CR_f77BuscaCNPJCEI = "" & rst.Fields("pjuCEINumero").Value
            End If
        Else
            CR_f77BuscaCNPJCEI = ""
        End If

        LSQL = ""

CR_f77BuscaCNPJCEI_Exit:
        If Not rst Is Nothing Then
            rst.Close()
        End If
        rst = Nothing
        Exit Function

CR_f77BuscaCNPJCEI_Err:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca CNPJ/CEI")
        CR_f77BuscaCNPJCEI = ""
        Resume CR_f77BuscaCNPJCEI_Exit
    End Function
    '**********************************************************************************
    'Rotina      : CR_f77BuscaCodPessoaPeloCPF
    'Finalidade  : Retorna o código da pessoa pelo CPF
    'Comentários : 0 FALHOU, -1 mais de um registro
    '**********************************************************************************
    Public Function CR_f77BuscaCodPessoaPeloCPF(ByVal pCPFNumeroDigito As String, Optional ByVal pNroMatr As Integer = 0) As Integer

        '****************************
        'Declarações de variáveis ***
        '****************************

        'Variáveis do BD
        Dim LSQL As String
        ' Finds the person code for a CPF by joining PESSOA_FISICA with MATRICULA_EXTERNA. It
        ' returns 0 when nothing is found or on error, -1 when more than one joined row matches,
        ' and otherwise the single pfiCodPessoa.
        Dim rstCodMatr As ADODB.Recordset

        Dim LSQLFROM As String
        Dim vQtd As Double

        On Error GoTo CR_f77BuscaCodPessoaPeloCPF_Err

        LSQLFROM = " FROM PESSOA_FISICA, MATRICULA_EXTERNA "

        LSQL = ""

        LSQLFROM = LSQLFROM & " WHERE mteCodPessoa = pfiCodPessoa "
        LSQLFROM = LSQLFROM & " AND pfiCPFNumeroDigito = '" & VB.Replace(pCPFNumeroDigito, "'", "''") & "'"
        ' Only a positive pNroMatr adds the external matricula filter. The default of 0 searches
        ' all matriculas of the CPF.
        If pNroMatr > 0 Then
            LSQLFROM = LSQLFROM & " AND mteNroMatrExterno = " & pNroMatr
        End If


        ' The count and the later SELECT share LSQLFROM, so both see exactly the same filter. The
        ' count is of joined rows, so one person with two external matriculas counts as 2.
        LSQL = "SELECT COUNT(1) AS TotReg" & LSQLFROM

        rstCodMatr = HSIS.BDConexao.Execute(LSQL, , 0)
        ' Prefixing 0 makes a Null count read as 0 through Val.
        vQtd = Val(0 & rstCodMatr.Fields("TotReg").Value)

        If vQtd = 0 Then
            CR_f77BuscaCodPessoaPeloCPF = 0

        ElseIf vQtd > 1 Then
            CR_f77BuscaCodPessoaPeloCPF = -1

        Else
            LSQL = "SELECT pfiCodPessoa" & LSQLFROM
            rstCodMatr = HSIS.BDConexao.Execute(LSQL, , 0)

            If Not rstCodMatr.EOF Then
                CR_f77BuscaCodPessoaPeloCPF = rstCodMatr.Fields("pfiCodPessoa").Value

            End If
        End If

CR_f77BuscaCodPessoaPeloCPF_Exit:
        If Not rstCodMatr Is Nothing Then
            rstCodMatr.Close()
        End If
        rstCodMatr = Nothing

        Exit Function

CR_f77BuscaCodPessoaPeloCPF_Err:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CR_f77BuscaCodPessoaPeloCPF")
        CR_f77BuscaCodPessoaPeloCPF = 0
        Resume CR_f77BuscaCodPessoaPeloCPF_Exit
    End Function

    '**********************************************************************************
    'Rotina      : CR_f77BuscaCodPessoaPeloCPF_PrefereAtivo - prefere retornar funcionários ativos
    'Finalidade  : Retorna o código da pessoa pelo CPF (prefere ativo)
    'Comentários : 0 FALHOU
    '**********************************************************************************
    Public Function CR_f77BuscaCodPessoaPeloCPF_PrefereAtivo(ByVal pCPFNumeroDigito As String) As Integer

        '****************************
        'Declarações de variáveis ***
        '****************************

        'Variáveis do BD
        Dim LSQL As String
        ' Returns one person code for a CPF, trying rows whose mteUltSituacao is not '3' first and
        ' falling back to rows where it is '3'. Among the candidates it takes the one with the
        ' earliest pfuDtInicioContrato. It returns 0 when nothing is found or on error.
        Dim rstCodPessoa As ADODB.Recordset

        Dim LSQLFROM As String


        On Error GoTo CR_f77BuscaCodPessoaPeloCPF_LIST_Err

        LSQLFROM = " FROM PESSOA_FISICA, MATRICULA_EXTERNA, PESSOA_FUNC "

        LSQL = ""

        'Define Cláusulas FROM e WHERE
        LSQLFROM = LSQLFROM & " WHERE mteCodPessoa = pfiCodPessoa AND pfuCodPessoa = mteCodPessoa "
        LSQLFROM = LSQLFROM & " AND pfiCPFNumeroDigito = '" & VB.Replace(pCPFNumeroDigito, "'", "''") & "'"
        ' This exact text is searched for by the Replace below, so the two strings must be kept
        ' identical or the fallback stops swapping the filter.
        LSQLFROM = LSQLFROM & " AND mteUltSituacao <> '3'"

        LSQL = "SELECT COUNT(1) AS TotReg" & LSQLFROM

        rstCodPessoa = HSIS.BDConexao.Execute(LSQL, , 0)

        ' No row outside situation '3' means the filter is flipped to '3'. For example, rows with
        ' situations '1' and '3' give a count of 1 and pick the '1' row, while two '3' rows give a
        ' count of 0 and pick the earlier contract.
        If Val(0 & rstCodPessoa.Fields("TotReg").Value) = 0 Then
            LSQLFROM = VB.Replace(LSQLFROM, " AND mteUltSituacao <> '3'", " AND mteUltSituacao = '3'")
            ' The ORDER BY is added after the Replace so that it sits at the very end of the
            ' statement. The first row read is the earliest contract start.
            LSQLFROM = LSQLFROM & " Order by pfuDtInicioContrato"

            LSQL = "SELECT pfiCodPessoa" & LSQLFROM
        Else
            LSQLFROM = LSQLFROM & " Order by pfuDtInicioContrato"
            LSQL = "SELECT pfiCodPessoa" & LSQLFROM
        End If

        'Executa SQL
        rstCodPessoa = HSIS.BDConexao.Execute(LSQL, , 0)

        ' Only the first ordered row is used, even when several people match.
        If rstCodPessoa.EOF Then
            'Se não achou, retorna 0
            CR_f77BuscaCodPessoaPeloCPF_PrefereAtivo = 0

        Else
            'Retorna
            CR_f77BuscaCodPessoaPeloCPF_PrefereAtivo = rstCodPessoa.Fields("pfiCodPessoa").Value

        End If

CR_f77BuscaCodPessoaPeloCPF_LIST_Exit:
        If Not rstCodPessoa Is Nothing Then
            rstCodPessoa.Close()
        End If
        rstCodPessoa = Nothing
        Exit Function

CR_f77BuscaCodPessoaPeloCPF_LIST_Err:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CR_f77BuscaCodPessoaPeloCPF_LIST")

        CR_f77BuscaCodPessoaPeloCPF_PrefereAtivo = 0
        Resume CR_f77BuscaCodPessoaPeloCPF_LIST_Exit
    End Function


    '**********************************************************************************
    'Rotina      : CR_f77BuscaCodPessoaAtivaPeloCPF
    'Finalidade  : Busca o código da pessoa pelo CPF
    'Retorno     : 0-Nenhum, 1-Um registro, 2-Mais de um registro
    'Parâmetros  : (I) pCPFNumeroDigito - String - CPF da pessoa
    '              (O) pCodPessoa      - INTEGER - Código da Pessoa
    '              (O) pListaCodPessoa - String  - Lista de Códigos de Pessoas com o CPF no mesmo (Caso mais de uma)
    'Comentários : Faz o select em PESSOA_FISICA
    '**********************************************************************************
    Public Function CR_f77BuscaCodPessoaAtivaPeloCPF(ByVal pCPFNumeroDigito As String, ByRef pCodPessoa As Integer, ByRef pListaCodPessoa As String) As Short

        'Declarações de variáveis
        Dim LSQL As String
        ' Looks up person codes by CPF through the MATRICULA_EXTERNA join. It returns 0 for none,
        ' 1 for one row and 2 for more than one. pCodPessoa receives the lowest code, and
        ' pListaCodPessoa a comma-separated list of the codes.
        Dim rstCodPessoa As ADODB.Recordset

        Dim LSQLFROM As String
        Dim vQtd As Double

        On Error GoTo CR_f77BuscaCodPessoaAtivaPeloCPF_Err

        LSQLFROM = " FROM PESSOA_FISICA,  MATRICULA_EXTERNA "

        LSQL = ""

        'Define Cláusulas FROM e WHERE
        pCodPessoa = 0
        ' Both outputs are cleared before any query, so every path, including errors, leaves them
        ' in a defined state.
        pListaCodPessoa = ""
        LSQLFROM = LSQLFROM & "  WHERE pfiCPFNumeroDigito = '" & VB.Replace(pCPFNumeroDigito, "'", "''") & "'"
        LSQLFROM = LSQLFROM & " AND mteCodPessoa=pfiCodPessoa"

        LSQL = "SELECT COUNT(1) AS TotReg" & LSQLFROM

        'Executa SQL
        rstCodPessoa = HSIS.BDConexao.Execute(LSQL, , 0)
        ' The count is of joined rows, and the list built below holds one entry per joined row.
        vQtd = Val(0 & rstCodPessoa.Fields("TotReg").Value)


        'Verifica se achou (0-Nenhum)
        If vQtd = 0 Then
            ' False is stored as 0 in the Short result, matching the documented code for no match.
            CR_f77BuscaCodPessoaAtivaPeloCPF = False
            pCodPessoa = 0

        ElseIf vQtd > 1 Then
            ' When more than one row matches, the first code read after the ascending sort becomes
            ' pCodPessoa and the others are appended with commas. For example, codes 15 and 8 give
            ' pCodPessoa 8 and the list "8,15".
            CR_f77BuscaCodPessoaAtivaPeloCPF = 2

            LSQL = "SELECT pfiCodPessoa" & LSQLFROM
            LSQL = LSQL & " ORDER BY pfiCodPessoa ASC"

            rstCodPessoa = HSIS.BDConexao.Execute(LSQL, , 0)

            If Not rstCodPessoa.EOF Then
                pCodPessoa = rstCodPessoa.Fields("pfiCodPessoa").Value
                pListaCodPessoa = rstCodPessoa.Fields("pfiCodPessoa").Value
                rstCodPessoa.MoveNext()

                Do While Not rstCodPessoa.EOF
                    pListaCodPessoa = pListaCodPessoa & ","
                    pListaCodPessoa = pListaCodPessoa & rstCodPessoa.Fields("pfiCodPessoa").Value
                    rstCodPessoa.MoveNext()
                Loop
            End If
        Else
            ' With exactly one counted row, the result becomes 1 only if the SELECT returns that
            ' row. Otherwise it stays 0 and the outputs stay cleared.
            LSQL = "SELECT pfiCodPessoa" & LSQLFROM

            rstCodPessoa = HSIS.BDConexao.Execute(LSQL, , 0)
            If Not rstCodPessoa.EOF Then
                CR_f77BuscaCodPessoaAtivaPeloCPF = 1
                pCodPessoa = rstCodPessoa.Fields("pfiCodPessoa").Value
                pListaCodPessoa = rstCodPessoa.Fields("pfiCodPessoa").Value
            End If
        End If


CR_f77BuscaCodPessoaAtivaPeloCPF_Exit:
        If Not rstCodPessoa Is Nothing Then
            rstCodPessoa.Close()
        End If
        rstCodPessoa = Nothing
        Exit Function

CR_f77BuscaCodPessoaAtivaPeloCPF_Err:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CR_f77BuscaCodPessoaAtivaPeloCPF")
        CR_f77BuscaCodPessoaAtivaPeloCPF = False
        pCodPessoa = 0
        Resume CR_f77BuscaCodPessoaAtivaPeloCPF_Exit
    End Function
End Class
