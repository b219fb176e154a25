' Part of the o77CRLib class that holds small lookup functions: each public function builds a SQL
' string, runs it on the shared connection CR77LibLogin.HSIS.BDConexao, and returns one column
' from the first row, or all rows joined together, as a string or number. Text codes are placed
' inside quotes with every single quote doubled, while numeric codes either arrive as typed
' parameters or are first checked by the private fCodNumerico helper. Dates pass through
' CR77Lib.oLib.CR_FormatData together with a database type, so the date literal suits the target
' server. Most functions use an error label that blanks the result and resumes at a cleanup block
' that closes the recordset, and a few use On Error Resume Next instead. CR_fGetNomePessoa also
' writes the class fields mvarNomePessoa and mvarNroMatricula as a side effect.
Partial Friend Class o77CRLib


    ''' <summary>
    ''' Returns False for Nothing or DBNull without touching pCodigo. Otherwise it converts the
    ''' value to text and relies on Long.TryParse, which sets pCodigo to 0 on failure: "42" gives
    ''' True and 42, while "4a" or "3.5" gives False and 0. Callers skip their query on False, so
    ''' only a parsed Long ever reaches their SQL.
    ''' </summary>
    Private Function fCodNumerico(ByVal pValor As Object, ByRef pCodigo As Long) As Boolean
        If pValor Is Nothing OrElse IsDBNull(pValor) Then
            Return False
        End If
        Return Long.TryParse(Convert.ToString(pValor), pCodigo)
    End Function

    ''' <summary>
    ''' Lists the CIPA members marked present (crcPresenca = 1) at a meeting of the given company
    ''' and CIPA whose effective date equals pDataReu. Each row becomes "name-role, ", so two
    ''' members give "NAME1-ROLE1, NAME2-ROLE2, " with the trailing comma and space kept. Rows come
    ''' sorted by role name. Returns "" when nothing matches or on any error.
    ''' </summary>
    Public Function CR_fGetPresencaCipa(ByRef pCodEmp As String, ByRef pCodCipa As String, ByRef pDataReu As Object) As String
        Dim sSql As String = ""

        On Error GoTo Err_Rotina
        ' Set first so that an empty recordset leaves the result as "" rather than unassigned.
        CR_fGetPresencaCipa = ""
        sSql = ""
        ' DISTINCT collapses repeated name/role pairs, so a person matched through several joined
        ' rows appears once per role.
        sSql = sSql & " SELECT DISTINCT MATRICULA_EXTERNA.mteNomeExtenso, CARGOCIP.cadDenominacao "
        ' Each INNER JOIN is closed by one parenthesis further down, so adding a join means adding
        ' both an opening parenthesis here and a closing one after its ON clause.
        sSql = sSql & " FROM ((((SAU_CIPA_REUNIAO_CONVOC SAU_CIPA_REUNIAO_CONVOC"
        ' Convocation rows are tied to the meeting order by date, company and CIPA, but the WHERE
        ' clause filters on the order's effective date, not on this shared date key.
        sSql = sSql & " INNER JOIN SAU_CIPA_REUNIAO_ORD SAU_CIPA_REUNIAO_ORD ON SAU_CIPA_REUNIAO_CONVOC.crcDataReuniao = SAU_CIPA_REUNIAO_ORD.croDataReuniao"
        sSql = sSql & " AND SAU_CIPA_REUNIAO_CONVOC.crcCodEmpresa = SAU_CIPA_REUNIAO_ORD.croCodEmpresa "
        sSql = sSql & " AND SAU_CIPA_REUNIAO_CONVOC.crcCodCipa = SAU_CIPA_REUNIAO_ORD.croCodCipa)"
        ' Membership is matched on the person and on the order's company and CIPA, so a member of
        ' a different CIPA is not listed.
        sSql = sSql & " INNER JOIN SAU_CIPA_MEMBRO SAU_CIPA_MEMBRO ON SAU_CIPA_MEMBRO.cipCodPessoa = SAU_CIPA_REUNIAO_CONVOC.crcCodPessoa"
        sSql = sSql & " AND SAU_CIPA_MEMBRO.cipCodEmpresa = SAU_CIPA_REUNIAO_ORD.croCodEmpresa "
        sSql = sSql & " AND SAU_CIPA_MEMBRO.cipCodCipa = SAU_CIPA_REUNIAO_ORD.croCodCipa)"
        sSql = sSql & " INNER JOIN MATRICULA_EXTERNA MATRICULA_EXTERNA ON SAU_CIPA_REUNIAO_CONVOC.crcCodPessoa = MATRICULA_EXTERNA.mteCodPessoa)"
        sSql = sSql & " INNER JOIN CARGOCIP CARGOCIP ON SAU_CIPA_MEMBRO.cipCodCargoCIPA = CARGOCIP.cadCodDetAssunto)"
        sSql = sSql & " WHERE SAU_CIPA_REUNIAO_CONVOC.crcPresenca = 1 "
        ' Doubling quotes keeps a code such as O'X inside the literal as 'O''X'.
        sSql = sSql & " AND SAU_CIPA_REUNIAO_CONVOC.crcCodEmpresa = '" & Replace(pCodEmp, "'", "''") & "' "
        sSql = sSql & " AND SAU_CIPA_REUNIAO_CONVOC.crcCodCIPA = '" & Replace(pCodCipa, "'", "''") & "' "
        ' CR_FormatData gets the date as text plus mvarTipoBanco, and its output is placed
        ' straight after the equals sign, so it supplies the whole literal, including any
        ' delimiters.
        sSql = sSql & " AND SAU_CIPA_REUNIAO_ORD.croDataReuniaoEfetiva = " & CR77Lib.oLib.CR_FormatData(CStr(pDataReu), mvarTipoBanco)
        sSql = sSql & " ORDER BY CARGOCIP.cadDenominacao ASC "
        ' The recordset opened here is closed in the Fim_p_oRs block on both the normal path and
        ' the error path.
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        Do While p_oRs.EOF = False
            ' Each row appends its own separator, so the result is empty or ends in ", ".
            CR_fGetPresencaCipa = CR_fGetPresencaCipa & p_oRs.Fields("mteNomeExtenso").Value & "-" & p_oRs.Fields("cadDenominacao").Value & ", "
            p_oRs.MoveNext()
        Loop
' Reached after the loop and also through Resume from Err_Rotina.
Fim_p_oRs:
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
        Exit Function
' Any failure, including a failed Execute, throws away the rows already appended and returns "".
Err_Rotina:
        CR_fGetPresencaCipa = ""
        Resume Fim_p_oRs
    End Function

    ''' <summary>
    ''' Rebuilds the minutes text of an ordinary meeting, stored in pieces across rows of
    ''' SAU_CIPA_REUNIAO_ORD_ATA, by concatenating craTextoAta with no separator. The join to the
    ''' order table lets the caller pass the effective meeting date, which is mapped back to the
    ''' date key the minutes rows carry.
    ''' </summary>
    Public Function CR_fGetTextoAtaCipa(ByRef pCodEmp As String, ByRef pCodCipa As String, ByRef pDataReu As Object) As String
        Dim sSql As String = ""

        On Error GoTo Err_Rotina
        CR_fGetTextoAtaCipa = ""
        sSql = ""
        sSql = sSql & " SELECT craTextoAta "
        sSql = sSql & " FROM SAU_CIPA_REUNIAO_ORD_ATA, SAU_CIPA_REUNIAO_ORD "
        ' This comma join with three equalities ties each minutes fragment to its meeting order
        ' row.
        sSql = sSql & " WHERE craDataReuniao = croDataReuniao "
        sSql = sSql & " AND craCodEmpresa = croCodEmpresa "
        sSql = sSql & " AND craCodCIPA = croCodCipa "
        sSql = sSql & " AND croDataReuniaoEfetiva = " & CR77Lib.oLib.CR_FormatData(CStr(pDataReu), mvarTipoBanco)
        sSql = sSql & " AND craCodEmpresa = '" & Replace(pCodEmp, "'", "''") & "' "
        sSql = sSql & " AND craCodCIPA = '" & Replace(pCodCipa, "'", "''") & "' "
        ' The sequence order puts the fragments back in the right order: rows 1 "Abertura " and 2
        ' "da reunião" give "Abertura da reunião".
        sSql = sSql & " ORDER BY craNroSeql ASC "
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        Do While p_oRs.EOF = False
            CR_fGetTextoAtaCipa = CR_fGetTextoAtaCipa & p_oRs.Fields("craTextoAta").Value
            p_oRs.MoveNext()
        Loop
Fim_p_oRs:
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
        Exit Function
Err_Rotina:
        CR_fGetTextoAtaCipa = ""
        Resume Fim_p_oRs
    End Function

    ''' <summary>
    ''' Same concatenation as CR_fGetTextoAtaCipa, but for extraordinary meetings. It reads
    ''' SAU_CIPA_REUNIAO_EXTR_ATA alone and filters on its own creDataReuniao, so there is no join
    ''' and pDataReu must be that table's date.
    ''' </summary>
    Public Function CR_fGetTextoAtaCipaExtra(ByRef pCodEmp As String, ByRef pCodCipa As String, ByRef pDataReu As Object) As String
        Dim sSql As String = ""

        On Error GoTo Err_Rotina
        CR_fGetTextoAtaCipaExtra = ""
        sSql = ""
        sSql = sSql & " SELECT creTextoAta "
        sSql = sSql & " FROM SAU_CIPA_REUNIAO_EXTR_ATA "
        sSql = sSql & " WHERE creDataReuniao = " & CR77Lib.oLib.CR_FormatData(CStr(pDataReu), mvarTipoBanco)
        sSql = sSql & " AND creCodEmpresa = '" & Replace(pCodEmp, "'", "''") & "' "
        sSql = sSql & " AND creCodCIPA = '" & Replace(pCodCipa, "'", "''") & "' "
        sSql = sSql & " ORDER BY creNroSeql ASC "
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        Do While p_oRs.EOF = False
            CR_fGetTextoAtaCipaExtra = CR_fGetTextoAtaCipaExtra & p_oRs.Fields("creTextoAta").Value
            p_oRs.MoveNext()
        Loop
Fim_p_oRs:
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
        Exit Function
Err_Rotina:
        CR_fGetTextoAtaCipaExtra = ""
        Resume Fim_p_oRs
    End Function

    ''' <summary>
    ''' Returns smdNomeMedico for the company and professional code, or "" when no row exists or on
    ''' error. The three functions below run the same query and read a different column, so a change
    ''' to the filter has to be repeated in all four.
    ''' </summary>
    Public Function CR_fGetNomeMedico(ByVal pEmp As String, ByVal pCodMedico As Short) As String
        On Error GoTo Err_Rotina

        Dim sSql As String = "SELECT * FROM SAU_MEDICO "
        CR_fGetNomeMedico = ""
        sSql = sSql & " WHERE smdCodempresa = '" & Replace(pEmp, "'", "''") & "'"
        ' A Short can only produce a whole number from -32768 to 32767, so this value goes into
        ' the SQL unquoted.
        sSql = sSql & " AND smdCodMedico = " & pCodMedico
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        If Not p_oRs.EOF Then
            ' Only the first returned row is read.
            CR_fGetNomeMedico = p_oRs.Fields("smdNomeMedico").Value
        End If
Fim_Rotina:
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
        Exit Function
Err_Rotina:
        CR_fGetNomeMedico = ""
        Resume Fim_Rotina
    End Function

    ''' <summary>
    ''' Returns the CPF column as stored, with no formatting applied, or "" when there is no row or
    ''' on error.
    ''' </summary>
    Public Function CR_fGetCpfMedico(ByVal pEmp As String, ByVal pCodMedico As Short) As String
        On Error GoTo Err_Rotina
        Dim sSql As String = "SELECT * FROM SAU_MEDICO "

        CR_fGetCpfMedico = ""
        sSql = sSql & " WHERE smdCodempresa = '" & Replace(pEmp, "'", "''") & "'"
        sSql = sSql & " AND smdCodMedico = " & pCodMedico
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        If Not p_oRs.EOF Then
            CR_fGetCpfMedico = p_oRs.Fields("smdCPFNumeroDigito").Value
        End If
Fim_Rotina:
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
        Exit Function
Err_Rotina:
        CR_fGetCpfMedico = ""
        Resume Fim_Rotina
    End Function

    ''' <summary>
    ''' Returns the NIS column for the professional, or "" when there is no row or on error.
    ''' </summary>
    Public Function CR_fGetNisMedico(ByVal pEmp As String, ByVal pCodMedico As Short) As String
        On Error GoTo Err_Rotina

        Dim sSql As String = "SELECT * FROM SAU_MEDICO "
        CR_fGetNisMedico = ""
        sSql = sSql & " WHERE smdCodempresa = '" & Replace(pEmp, "'", "''") & "'"
        sSql = sSql & " AND smdCodMedico = " & pCodMedico
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        If Not p_oRs.EOF Then
            CR_fGetNisMedico = p_oRs.Fields("smdNIS").Value
        End If
Fim_Rotina:
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
        Exit Function
Err_Rotina:
        CR_fGetNisMedico = ""
        Resume Fim_Rotina
    End Function

    ''' <summary>
    ''' Returns the professional type as a Short, which is 0 when there is no row, the column is
    ''' Null, or an error occurs.
    ''' </summary>
    Public Function CR_f77GetTpProfisional(ByVal pEmp As String, ByVal pCodMedico As Short) As Short
        On Error GoTo Err_Rotina

        Dim sSql As String = "SELECT * FROM SAU_MEDICO "
        CR_f77GetTpProfisional = 0
        sSql = sSql & " WHERE smdCodempresa = '" & Replace(pEmp, "'", "''") & "'"
        sSql = sSql & " AND smdCodMedico = " & pCodMedico
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        If Not p_oRs.EOF Then
            If Not VBLibrary.VB6VariantMethods.IsNull6(p_oRs.Fields("smdTpProfis").Value) Then
                ' Prefixing "0" builds a string that is then converted to Short: a stored 2
                ' becomes "02" and then 2, and an empty text value becomes "0" and then 0 instead
                ' of failing.
                CR_f77GetTpProfisional = 0 & p_oRs.Fields("smdTpProfis").Value
            End If
        End If
Fim_Rotina:
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
        Exit Function
Err_Rotina:
        CR_f77GetTpProfisional = 0
        Resume Fim_Rotina
    End Function

    ''' <summary>
    ''' Besides returning the full name, this fills mvarNomePessoa and mvarNroMatricula, which are
    ''' first reset to "" and -1. After an unknown code the registration field stays at -1, so
    ''' callers can tell that no row was found.
    ''' </summary>
    Public Function CR_fGetNomePessoa(ByVal pCodPessoa As Int64) As String
        Dim sSql As String = ""
        On Error GoTo Err_Rotina

        mvarNomePessoa = ""
        mvarNroMatricula = -1
        sSql = "SELECT pesNomeExtenso,pesMatrExterna FROM PESSOA_PESS "
        sSql = sSql & " WHERE pesCodPessoa = " & pCodPessoa
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        If Not p_oRs.EOF Then
            ' Prefixing "" turns a Null name into an empty string.
            mvarNomePessoa = "" & p_oRs.Fields("pesNomeExtenso").Value
            ' The "0" prefix turns a Null registration into "0", which is different from the -1
            ' left when no row exists.
            mvarNroMatricula = 0 & p_oRs.Fields("pesMatrExterna").Value
        End If
        ' The return value is copied from the field, so the name and the returned string agree.
        CR_fGetNomePessoa = mvarNomePessoa
Fim_Rotina:
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
        Exit Function
Err_Rotina:
        ' Unlike most lookups here, errors are passed to CR_TrataErros before "" is returned.
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Get Nome de Pessoa")
        CR_fGetNomePessoa = ""
        Resume Fim_Rotina
    End Function

    ''' <summary>
    ''' Returns the user name from SIS_USUARIO, or "" when no row exists or on error.
    ''' </summary>
    Public Function CR_fGetNomeUsuario(ByVal pCodUsuario As Object) As String
        On Error GoTo Err_Rotina
        Dim sSql As String = "SELECT Nome FROM SIS_USUARIO "

        CR_fGetNomeUsuario = ""
        ' Appending "" turns a Nothing code into an empty string before quoting, and Codigo is
        ' compared as text.
        sSql = sSql & " WHERE Codigo = '" & Replace(pCodUsuario & "", "'", "''") & "'"
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        If Not p_oRs.EOF Then
            CR_fGetNomeUsuario = p_oRs.Fields("Nome").Value
        End If
Fim_Rotina:
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
        Exit Function
Err_Rotina:
        CR_fGetNomeUsuario = ""
        Resume Fim_Rotina
    End Function

    ''' <summary>
    ''' Returns "Sim" when the first matching convocation row has crcPresenca = 1 and "Não" for any
    ''' other value. Returns "" when the person code does not parse or an error occurs. The date is
    ''' formatted with HSIS.BDClasse rather than the mvarTipoBanco used by the CIPA functions above.
    ''' </summary>
    Public Function CR_fGetPresencaPessoa(ByVal pCodPessoa As Object, ByRef pDataReuniao As Object) As String
        Dim sSql As String = ""
        Dim lCodPessoa As Long
        On Error GoTo Err_Rotina
        ' A code that does not parse exits before any query runs.
        If Not fCodNumerico(pCodPessoa, lCodPessoa) Then
            CR_fGetPresencaPessoa = ""
            Exit Function
        End If
        sSql = "SELECT crcPresenca FROM SAU_CIPA_REUNIAO_CONVOC "
        sSql = sSql & " WHERE crcCodPessoa = " & lCodPessoa
        ' The filter uses the scheduled date crcDataReuniao and sets no company or CIPA, so the
        ' first row for that person and date decides the answer.
        sSql = sSql & " AND crcDataReuniao = " & CR77Lib.oLib.CR_FormatData(CStr(pDataReuniao), CR77LibLogin.HSIS.BDClasse)

        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        If Not p_oRs.EOF Then
            If p_oRs.Fields("crcPresenca").Value = 1 Then
                CR_fGetPresencaPessoa = "Sim"
            Else
                CR_fGetPresencaPessoa = "Não"
            End If
        End If
Fim_Rotina:
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
        Exit Function
Err_Rotina:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Get Nome de Pessoa")
        CR_fGetPresencaPessoa = ""
        Resume Fim_Rotina
    End Function

    ''' <summary>
    ''' Returns the plan name for the company and code. When no TIPO_PLANO row matches, it returns
    ''' the code itself, so a missing plan shows its code instead of a blank.
    ''' </summary>
    Public Function CR_fGetNomePlContas(ByVal pEmp As String, ByVal pCodPlContas As Object) As String
        ' *******************************************************************
        ' Acesso: pase de Dados
        '*******************************************************************
        Dim sSql As String = ""
        ' There is no error label here, so a failing statement does not leave the function and
        ' execution moves on to the next statement.
        On Error Resume Next
        ' The plan code is compared as quoted text, and appending "" turns Nothing into an empty
        ' string.
        sSql = "SELECT * FROM TIPO_PLANO WHERE tplCodEmpresa = '" & Replace(pEmp, "'", "''") & "' and tplCodPlanoContas = '" & Replace(pCodPlContas & "", "'", "''") & "'"
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        If p_oRs.EOF Then
            CR_fGetNomePlContas = pCodPlContas
        Else
            CR_fGetNomePlContas = p_oRs.Fields("tplDenominacao").Value
        End If
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
        sSql = ""
    End Function

    ''' <summary>
    ''' Looks up prjDenominacao by project code, returning "" when there is no project or on error.
    ''' </summary>
    Public Function CR_fGetNomeProjeto(ByVal pCodProjeto As String) As String
        ' *******************************************************************
        ' Acesso: Base de Dados
        ' Objetivo: Buscar nome do Projeto
        ' Parametros: Código do Projeto
        '*******************************************************************
        Dim sSql As String = ""
        On Error GoTo Err_Rotina
        sSql = "SELECT * FROM PROJETO "
        sSql = sSql & " WHERE prjCodProjeto = '" & Replace(pCodProjeto, "'", "''") & "'"
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        If p_oRs.EOF Then
            CR_fGetNomeProjeto = ""
        Else
            CR_fGetNomeProjeto = p_oRs.Fields("prjDenominacao").Value
        End If
Fim_Rotina:
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
        Exit Function
Err_Rotina:
        CR_fGetNomeProjeto = ""
        Resume Fim_Rotina
    End Function

    ''' <summary>
    ''' Matches both project and activity code, so the same activity code under another project is
    ''' not picked up. Returns "" when there is no row or on error.
    ''' </summary>
    Public Function CR_fGetNomeProjetoAtividade(ByVal pCodProjeto As String, ByVal pCodAtividade As String) As String
        ' *******************************************************************
        ' Acesso: Base de Dados
        ' Objetivo: Buscar nome da Atividade
        ' Parametros: Código do Projeto, Código da Atividade
        '*******************************************************************
        Dim sSql As String = ""
        On Error GoTo Err_Rotina
        sSql = "SELECT * FROM PROJETO_ATIVIDADE "
        sSql = sSql & " WHERE CodProjeto = '" & Replace(pCodProjeto, "'", "''") & "'"
        sSql = sSql & " AND CodAtividade = '" & Replace(pCodAtividade, "'", "''") & "'"
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        If p_oRs.EOF Then
            CR_fGetNomeProjetoAtividade = ""
        Else
            CR_fGetNomeProjetoAtividade = p_oRs.Fields("Denominacao").Value
        End If
Fim_Rotina:
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
        Exit Function
Err_Rotina:
        CR_fGetNomeProjetoAtividade = ""
        Resume Fim_Rotina
    End Function

    ''' <summary>
    ''' Looks up a team name by team code alone, with no project filter, and returns "" when there
    ''' is no row or on error.
    ''' </summary>
    Public Function CR_fGetNomeProjetoTime(ByVal pCodTime As String) As String
        ' *******************************************************************
        ' Acesso: Base de Dados
        '*******************************************************************
        Dim sSql As String = ""
        On Error GoTo Err_Rotina
        sSql = "SELECT * FROM PROJETO_TIME "
        sSql = sSql & " WHERE CodTime = '" & Replace(pCodTime, "'", "''") & "'"
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        If p_oRs.EOF Then
            CR_fGetNomeProjetoTime = ""
        Else
            CR_fGetNomeProjetoTime = p_oRs.Fields("Denominacao").Value
        End If
Fim_Rotina:
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
        Exit Function
Err_Rotina:
        CR_fGetNomeProjetoTime = ""
        Resume Fim_Rotina
    End Function


    ''' <summary>
    ''' The company filter comes from the class field mvarCodEmpTab, not from a parameter, so the
    ''' result depends on that field already holding the intended company.
    ''' </summary>
    Public Function CR_fGetNomeRub(ByRef pRubCod As Object) As String
        ' *********************************************************************************
        ' Objetivo: Pegar nome da rubrica
        ' Parametros: Codigo tipo de rubrica
        ' Data: 18/06/2002
        ' *********************************************************************************
        Dim sSql As String = ""
        Dim lRubCod As Long
        On Error GoTo Err_Rotina
        CR_fGetNomeRub = ""
        ' A code that does not parse returns "" without touching the database.
        If Not fCodNumerico(pRubCod, lRubCod) Then
            Exit Function
        End If
        sSql = "SELECT rubDenominacao "
        sSql = sSql & " FROM RUBRICA "
        sSql = sSql & " WHERE rubCodEmpresa ='" & Replace(mvarCodEmpTab, "'", "''") & "'"
        ' Only the parsed Long is concatenated here, unquoted.
        sSql = sSql & " AND rubCodigoRubrica = " & lRubCod

        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        If Not p_oRs.EOF Then
            CR_fGetNomeRub = p_oRs.Fields("rubDenominacao").Value
        End If
Fim_Rotina:
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
        Exit Function
Err_Rotina:
        CR_fGetNomeRub = ""
        Resume Fim_Rotina
    End Function

    ''' <summary>
    ''' Reads the same column for the same code as CR_fGetNomeSindicato. It differs in taking the
    ''' code ByRef and in setting "" before the query.
    ''' </summary>
    Public Function CR_fGetNomeSind(ByRef pCodSind As String) As String
        ' *********************************************************************************
        ' Objetivo: Pegar nome do Sindicato
        ' Parametros: Código do Sindicato
        ' Data: 30/08/2002
        ' *********************************************************************************
        Dim sSql As String = ""
        ' Errors are skipped statement by statement. The result starts as "", so it stays ""
        ' unless the name is read.
        On Error Resume Next
        CR_fGetNomeSind = ""
        sSql = "SELECT * FROM SINDICATO WHERE sinCodSindicato = '" & Replace(pCodSind, "'", "''") & "'"
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        If Not p_oRs.EOF Then
            CR_fGetNomeSind = p_oRs.Fields("sinNomeSindicato").Value
        End If
        p_oRs.Close()
        p_oRs = Nothing
        sSql = ""
    End Function

    ''' <summary>
    ''' Returns sinNomeSindicato for the code, or "" when no row exists, under On Error Resume Next.
    ''' </summary>
    Public Function CR_fGetNomeSindicato(ByVal pCodSind As String) As String
        ' *******************************************************************
        ' Acesso: pase de Dados
        '*******************************************************************
        On Error Resume Next
        Dim sSql As String = "SELECT * FROM SINDICATO "
        sSql = sSql & " WHERE sinCodSindicato = '" & Replace(pCodSind, "'", "''") & "'"
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        If p_oRs.EOF Then
            CR_fGetNomeSindicato = ""
        Else
            CR_fGetNomeSindicato = p_oRs.Fields("sinNomeSindicato").Value
        End If
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
    End Function

    ''' <summary>
    ''' Both codes are checked before error handling is switched on and before any query runs: group
    ''' "10" with subgroup "" returns "" without querying.
    ''' </summary>
    Public Function CR_fGetNomeSubGrupo(ByVal pEmp As String, ByVal pCodGrupo As Object, ByVal pCodSubGrupo As Object) As String
        ' *******************************************************************
        ' Acesso: pase de Dados
        ' Objetivo: Buscar nome do grupamento
        '*******************************************************************
        Dim sSql As String = ""
        Dim lCodGrupo As Long
        Dim lCodSubGrupo As Long

        CR_fGetNomeSubGrupo = ""
        If Not fCodNumerico(pCodGrupo, lCodGrupo) OrElse Not fCodNumerico(pCodSubGrupo, lCodSubGrupo) Then
            Exit Function
        End If
        ' Skipping errors starts only after validation, so the parse step itself never runs under
        ' Resume Next.
        On Error Resume Next
        sSql = "SELECT * FROM GRUPAMENTO"
        sSql = sSql & " WHERE gsgCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        sSql = sSql & " AND gsgCodGrupo = " & lCodGrupo
        sSql = sSql & " AND gsgCodSubGrupo = " & lCodSubGrupo
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)

        If p_oRs.EOF Then
            CR_fGetNomeSubGrupo = ""
        Else
            CR_fGetNomeSubGrupo = p_oRs.Fields("gsgDenomGrupamento").Value
        End If
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
    End Function

    ''' <summary>
    ''' Looks up the dependent type description, comparing the code as quoted text after turning
    ''' Nothing into "".
    ''' </summary>
    Public Function CR_fGetNomeTipoDependente(ByVal pCodTpDep As Object) As String
        ' *********************************************************************************
        ' Objetivo: Pegar nome do tipo de Dependente
        ' Data: 24/8/98
        ' *********************************************************************************
        Dim sSql As String = ""
        On Error GoTo Err_Rotina
        CR_fGetNomeTipoDependente = ""
        sSql = "SELECT * FROM TIPO_DEPEND "
        sSql = sSql & " WHERE tdpTipoDepend = '" & Replace(pCodTpDep & "", "'", "''") & "'"
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        If Not p_oRs.EOF Then
            CR_fGetNomeTipoDependente = p_oRs.Fields("tdpDescTpDepend").Value
        End If
Fim_Rotina:
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
        Exit Function
Err_Rotina:
        CR_fGetNomeTipoDependente = ""
        Resume Fim_Rotina
    End Function

    ''' <summary>
    ''' Looks up the person type name, comparing the code as quoted text after turning Nothing into
    ''' "".
    ''' </summary>
    Public Function CR_fGetNomeTipoPessoa(ByVal pCodTpPes As Object) As String
        ' *********************************************************************************
        ' Objetivo: Pegar nome do tipo de Pessoa
        ' Data: 17/8/98
        ' *********************************************************************************
        Dim sSql As String = ""
        On Error GoTo Err_Rotina
        CR_fGetNomeTipoPessoa = ""
        sSql = "SELECT * FROM TIPO_PESSOA "
        sSql = sSql & " WHERE tppCodTipoPessoa = '" & Replace(pCodTpPes & "", "'", "''") & "'"
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        If Not p_oRs.EOF Then
            CR_fGetNomeTipoPessoa = p_oRs.Fields("tppDenominacao").Value
        End If
Fim_Rotina:
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If

        p_oRs = Nothing
        Exit Function
Err_Rotina:
        CR_fGetNomeTipoPessoa = ""
        Resume Fim_Rotina
    End Function

    ''' <summary>
    ''' Returns stqDenominacao for a question type number, which goes into the SQL unquoted, or ""
    ''' when no row exists or on error.
    ''' </summary>
    Public Function CR_fGetNomeTpQuestao(ByVal pTipoQuestao As Short) As String
        ' ******************************************************************************
        ' Data: 07/11/2005
        '*******************************************************************************
        Dim sSql As String = ""
        On Error GoTo Err_Rotina
        CR_fGetNomeTpQuestao = ""
        sSql = "SELECT * FROM SAU_TPQUESTAO"
        sSql = sSql & " WHERE "
        sSql = sSql & " stqTipoQuestao = " & pTipoQuestao
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        If Not p_oRs.EOF Then
            CR_fGetNomeTpQuestao = p_oRs.Fields("stqDenominacao").Value
        End If
Fim_Rotina:
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
        Exit Function
Err_Rotina:
        CR_fGetNomeTpQuestao = ""
        Resume Fim_Rotina
    End Function

    ''' <summary>
    ''' Returns the benefit points of a person from PESSOA_FIS_FUNC, or 0 when no row exists. A Null
    ''' in that column cannot convert to Short, so it raises an error that is reported through
    ''' CR_TrataErros and turned into 0.
    ''' </summary>
    Public Function CR_fGetNroPontosBenef(ByVal pCodPessoa As Integer) As Short
        ' *********************************************************************************
        ' Objetivo: Retornar Nro de Pontos do Beneficio
        ' Data: 06/03/2006
        ' *********************************************************************************
        Dim sSql As String = ""

        On Error GoTo Err_Rotina
        sSql = "SELECT pffNroPontosBeneficio FROM PESSOA_FIS_FUNC "
        sSql = sSql & " WHERE pffCodPessoa = " & pCodPessoa
        Dim p_oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        ' Set after Execute, so a failed query reaches the handler, which also sets 0.
        CR_fGetNroPontosBenef = 0
        If Not p_oRs.EOF Then
            CR_fGetNroPontosBenef = p_oRs.Fields("pffNroPontosBeneficio").Value
        End If

Fim_Rotina:
        If Not p_oRs Is Nothing Then
            p_oRs.Close()
        End If
        p_oRs = Nothing
        sSql = ""
        Exit Function
Err_Rotina:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Número de Pontos (Benefício)")
        CR_fGetNroPontosBenef = 0
        Resume Fim_Rotina
    End Function

End Class
