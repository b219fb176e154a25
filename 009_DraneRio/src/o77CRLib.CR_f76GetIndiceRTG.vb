' Reads single values from the personnel database through the shared connection
' CR77LibLogin.HSIS.BDConexao: an RTG salary index, job, equipment, course-group, factor-group,
' schedule-group and salary-table names, report file paths, bank numbers and historical salaries,
' plus one check and one update of equipment-type codes. Most functions share one shape: set an
' empty or zero default, build SQL by concatenation with single quotes in string parameters
' doubled, run it, read only the first row, and close the recordset at an exit label reached from
' both the normal and the error path. Error handling splits two ways: some functions show the
' error through CR77Lib.oErr.CR_ExibeErros, others quietly return their default or the input code.
' Company filtering also varies, either directly on a passed company code or through the
' EMPRESA_DESCRITOR mapping, while the RTG index uses the class field mvarCodEmpresa.
Imports DraneRio.Constantes
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class o77CRLib

    '''<summary>
    '''Função para obter o indice RTG 
    '''Retorna o Índice de relação do salario recebido com o salario teto da tabela 
    '''referencial. O valor retornado pode ser com 2 casas inteiras de precisão ou somente a parte alta.
    '''<param name="pCodGrupo">Grupo da Tabela de Referencia.</param>
    '''<param name="PCodClasse">Classe de Cálculo </param>
    '''<param name="pVlrSalario">Valor do salário do empregado</param>
    '''<param name="pRtgDecimal">tipo do resultado. Com ou sem casas decimais.</param>    
    '''<param name="pSalMedio">parâmetro de retorno com o salario medio</param>    
    ''' </summary>
    '''<returns>Índice RTG ou zero (0) se não achar índice</returns>
    Public Function CR_f76GetIndiceRTG(ByVal pCodGrupo As String, ByVal PCodClasse As String, ByVal pVlrSalario As Double, _
                                       ByVal pRtgDecimal As Short, ByRef pSalMedio As Double) As Double
        ' Any error shows a message titled for the RTG calculation and resumes at CR_Sair, so the
        ' caller gets whatever return value was set before the failure, normally the 0 default set
        ' below.
        On Error GoTo CR_Erro
        Dim vSql As String
        Dim vCodTab As String
        Dim vDtVig As Object
        Dim rc As Recordset
        Dim vNro_NvsPorClasse As Short
        Dim vNro_NvsPorClasse_Cfg As Short
        Dim vSalMedio As Double
        vSql = ""
        vCodTab = ""
        vDtVig = Nothing
        ' These defaults are what the caller sees when the group is empty, no table is in force,
        ' no header or level row exists, or the average salary is zero.
        CR_f76GetIndiceRTG = 0
        pSalMedio = 0


        'OBTER COD. TABELA DE SALARIOS
        If (pCodGrupo <> "") Then
            ' The lookup goes on only when CR_fGetTabSalVigente returns True and vCodTab is
            ' non-empty; its date output vDtVig is reused to pick the level rows of that same
            ' validity.
            If CR_fGetTabSalVigente(1, pCodGrupo, vCodTab, vDtVig, 0, "") AndAlso vCodTab <> "" Then
                'OBTER NIVEIS DE MESMO VALOR
                vSql = "SELECT T.NroNiveisPorClasse"
                ' EMPRESA_DESCRITOR maps mvarCodEmpresa to dcrCodEmpCargo, the company whose
                ' reference tables are read, so both queries filter through this join.
                vSql = vSql & " FROM CES_TABREF_HEADER T,EMPRESA_DESCRITOR D"
                vSql = vSql & " WHERE T.CodEmpresa=D.dcrCodEmpCargo"
                vSql = vSql & " AND D.dcrCodEmpresa = '" & mvarCodEmpresa & "' "
                vSql = vSql & " AND T.CodGrupo='" & Replace(pCodGrupo, "'", "''") & "'"
                vSql = vSql & " AND T.CodTabela='" & vCodTab & "'"
                rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)
                'Define Niveis
                If Not rc.EOF Then
                    ' NroNiveisPorClasse is the number of levels in each class of the reference
                    ' table; only the first row returned is read.
                    vNro_NvsPorClasse = rc.Fields("NroNiveisPorClasse").Value

                    ' Picks the middle level: (1 + n) / 2 is a Double rounded on assignment to
                    ' Short, so 5 levels give level 3, 4 levels give 2.5 which rounds to even 2,
                    ' and 6 levels give 3.5 which rounds to 4.
                    vNro_NvsPorClasse_Cfg = (1 + vNro_NvsPorClasse) / 2

                    'Busca o Salário Médio
                    vSql = "SELECT T.ValorNivel"
                    vSql = vSql & " FROM CES_TABREF_NIVEL T,EMPRESA_DESCRITOR D"
                    vSql = vSql & " WHERE T.CodEmpresa=D.dcrCodEmpCargo"
                    vSql = vSql & " AND D.dcrCodEmpresa = '" & mvarCodEmpresa & "' "
                    vSql = vSql & " AND T.CodGrupo='" & Replace(pCodGrupo, "'", "''") & "'"
                    vSql = vSql & " AND T.CodTabela='" & vCodTab & "'"
                    vSql = vSql & " AND T.DataVigencia=" & CR77Lib.oLib.CR_fFormatData(vDtVig, mvarTipoBanco)
                    vSql = vSql & " AND T.CodClasse='" & Replace(PCodClasse, "'", "''") & "'"
                    vSql = vSql & " AND T.NroNivel=" & vNro_NvsPorClasse_Cfg
                    ' The header recordset is closed before rc is reused for the level query, so
                    ' only one recordset is held open at a time.
                    rc.Close()
                    rc = Nothing
                    rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)
                    If Not rc.EOF Then
                        ' The ValorNivel of the middle level is the average salary that the
                        ' employee's salary is measured against.
                        vSalMedio = CR77Lib.oLib.CR_fFormataValor(rc.Fields("ValorNivel").Value)
                        'CALCULO DE INDICE
                        If vSalMedio <> 0 Then
                            If pRtgDecimal = 1 Then
                                ' The index is the salary as a percentage of the average: salary
                                ' 2600 against average 2400 gives 108.333..., formatted with two
                                ' decimals as 108.33 and converted back to Double on assignment.
                                CR_f76GetIndiceRTG = VBLibrary.VB6Methods.Format6((pVlrSalario * 100) / vSalMedio, "#,##0.00", 0, 0)
                            Else
                                ' Any pRtgDecimal other than 1 lands here; Fix drops the fraction
                                ' toward zero instead of rounding, so the same 2600 / 2400 case
                                ' gives 108.
                                CR_f76GetIndiceRTG = VBLibrary.VB6Methods.Format6(Fix((pVlrSalario * 100) / vSalMedio), "#.##0", 0, 0)
                            End If
                            ' pSalMedio is filled only when an index was computed, so a zero
                            ' pSalMedio tells the caller that no average was found.
                            pSalMedio = vSalMedio
                        End If
                    End If
                End If
            End If
        End If

CR_Sair:
        ' rc can be Nothing here when an error struck before any Execute returned, or between the
        ' two queries, hence the check.
        If (Not rc Is Nothing) Then
            rc.Close()
        End If
        rc = Nothing
        Exit Function
CR_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, _
                                         Err.Description, _
                                         MB_OK Or MB_ICONERROR, _
                                         "Cálculo índice RTG", 0)
        Resume CR_Sair
    End Function

    ''' <summary>
    ''' Reads one attribute of a company's schedule group; only pTpInf = 1, the weekly hours in
    ''' CHSemanal, is handled, and any other code returns 0.
    ''' </summary>
    Public Function CR_f76GetInfGrupoHorario(ByVal pEmp As String, _
                                               ByVal pCodGrpHor As String, _
                                               ByVal pTpInf As Short) As Double

        ' * pCodGrpHor - Grupo de Horário (EDI)
        ' * pTpInf - Tipo da informação: 1 - Carga Horaria Semanal

        ' * RETORNO DA FUNÇÃO:
        ' se o pTpInf=1, será retornado o Nro de Horas Semanal

        Dim vSql As String
        Dim rc As Recordset

        On Error GoTo Erro_Latin

        vSql = "SELECT * FROM RGL_GRUPO_HORARIO WHERE CodEmpresa='" & Replace(pEmp, "'", "''") & "'"
        CR_f76GetInfGrupoHorario = 0.0#

        vSql = vSql & " AND CodGrupo='" & Replace(pCodGrpHor, "'", "''") & "'"

        rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        ' Only the first matching row is read; a missing group and a null CHSemanal both give 0.
        If Not rc.EOF Then
            If pTpInf = 1 Then
                If Not VBLibrary.VB6VariantMethods.IsNull6(rc.Fields("CHSemanal").Value) Then
                    CR_f76GetInfGrupoHorario = rc.Fields("CHSemanal").Value
                Else
                    CR_f76GetInfGrupoHorario = 0.0
                End If
            End If
        End If

Latin_Sair:
        If (Not rc Is Nothing) Then rc.Close()
        rc = Nothing
        Exit Function

Erro_Latin:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, _
                                  MB_OK Or MB_ICONERROR, _
                                  "Busca Informações Grupo Horário", 0)
        ' After the message the result is forced to 0, so a partly read value is never returned.
        CR_f76GetInfGrupoHorario = 0.0
        Resume Latin_Sair

    End Function
    ''' <summary>
    ''' Returns the trimmed Denominacao of a job filtered directly on CodEmpresa = pEmp; an empty
    ''' string means the job was not found.
    ''' </summary>
    Public Function CR_f76GetNomeCargo(ByVal pEmp As String, _
                                        ByVal pCodcargo As String) As String

        Dim vSql As String
        Dim rc As Recordset

        On Error GoTo Erro_Latin

        vSql = "SELECT Denominacao FROM CES_CARGO "

        CR_f76GetNomeCargo = ""

        vSql = vSql & " WHERE CodEmpresa = '" & Replace(pEmp, "'", "''") & "' "
        vSql = vSql & " AND CodCargo ='" & Replace(pCodcargo, "'", "''") & "'"

        rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        If Not rc.EOF Then
            CR_f76GetNomeCargo = VB.Trim(rc.Fields("Denominacao").Value) & ""
        End If

Latin_Sair:
        If (Not rc Is Nothing) Then rc.Close()
        rc = Nothing
        Exit Function

Erro_Latin:
        ' On a database error the job code itself is returned, so callers still have something to
        ' display.
        CR_f76GetNomeCargo = pCodcargo
        Resume Latin_Sair

    End Function
    ''' <summary>
    ''' Same lookup as CR_f76GetNomeCargo, but pEmp is matched on dcrCodEmpresa and CES_CARGO is
    ''' read for the mapped dcrCodEmpCargo company, so it finds jobs kept under that other company's
    ''' code.
    ''' </summary>
    Public Function CR_f77GetNomeCargo(ByVal pEmp As String, _
                                    ByVal pCodcargo As String) As String

        Dim vSql As String
        Dim rc As Recordset

        On Error GoTo Erro_Latin

        vSql = "SELECT * FROM CES_CARGO, EMPRESA_DESCRITOR "

        CR_f77GetNomeCargo = ""

        vSql = vSql & " WHERE dcrCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        vSql = vSql & " And dcrCodEmpCargo = CodEmpresa"
        vSql = vSql & " AND CodCargo ='" & Replace(pCodcargo, "'", "''") & "'"

        rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        If Not rc.EOF Then
            CR_f77GetNomeCargo = VB.Trim(rc.Fields("Denominacao").Value) & ""
        End If

Latin_Sair:
        If (Not rc Is Nothing) Then rc.Close()
        rc = Nothing
        Exit Function

Erro_Latin:
        ' Errors fall back to the job code, as in CR_f76GetNomeCargo.
        CR_f77GetNomeCargo = pCodcargo
        Resume Latin_Sair

    End Function

    ''' <summary>
    ''' Returns the eqiDenominacao of one equipment of the company, or an empty string when it is
    ''' missing or the query fails.
    ''' </summary>
    Public Function CR_f76GetNomeEquipamento(ByVal pEmp As String, ByVal pCodEquipamento As String) As String

        Dim vSql As String
        Dim rc As Recordset

        On Error GoTo Erro_Latin

        vSql = "SELECT * FROM EQUIPAMENTO"

        CR_f76GetNomeEquipamento = ""

        vSql = vSql & " WHERE eqiCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        vSql = vSql & " AND eqiCodEquipamento = '" & Replace(pCodEquipamento, "'", "''") & "'"

        rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        If Not rc.EOF Then
            CR_f76GetNomeEquipamento = rc.Fields("eqiDenominacao").Value
        End If

Latin_Sair:
        If (Not rc Is Nothing) Then rc.Close()
        rc = Nothing
        Exit Function

Erro_Latin:
        CR_f76GetNomeEquipamento = ""
        Resume Latin_Sair

    End Function

    ''' <summary>
    ''' Joins the equipment to its TPEQUIP type row through eqiTipoEquipamento = cadCodDetAssunto
    ''' and returns that type's cadCodRAIS, the column that CR_f77VerifEquipamentoEpiEpc checks and
    ''' CR_f77SetEquipamentoEpiEpc writes.
    ''' </summary>
    Public Function CR_f77GetEquipamentoEpiEpc(ByVal pEmp As String, ByVal pCodEquipamento As String) As String

        Dim vSql As String
        Dim rc As Recordset

        On Error GoTo Erro_Latin

        vSql = "SELECT * FROM EQUIPAMENTO, TPEQUIP"

        CR_f77GetEquipamentoEpiEpc = ""

        vSql = vSql & " WHERE eqiCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        vSql = vSql & " AND eqiCodEquipamento = '" & Replace(pCodEquipamento, "'", "''") & "'"
        vSql = vSql & " AND eqiTipoEquipamento = cadCodDetAssunto"

        rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        If Not rc.EOF Then
            CR_f77GetEquipamentoEpiEpc = rc.Fields("cadCodRAIS").Value
        End If

Latin_Sair:
        If (Not rc Is Nothing) Then rc.Close()
        rc = Nothing
        Exit Function

Erro_Latin:
        CR_f77GetEquipamentoEpiEpc = ""
        Resume Latin_Sair

    End Function

    ''' <summary>
    ''' Checks every TPEQUIP row: the result stays True only if each cadCodRAIS is non-null and,
    ''' once trimmed, is "1", "2" or "9"; an empty table gives True and any error gives False.
    ''' </summary>
    Public Function CR_f77VerifEquipamentoEpiEpc() As Boolean

        Dim vSql As String
        Dim rc As Recordset

        On Error GoTo Erro_Latin

        vSql = "SELECT * FROM TPEQUIP"

        rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        CR_f77VerifEquipamentoEpiEpc = True

        ' The loop stops at the first offending row, so the rows after it are not examined.
        Do While Not rc.EOF
            If VBLibrary.VB6VariantMethods.IsNull6(rc.Fields("cadCodRAIS").Value) Then
                CR_f77VerifEquipamentoEpiEpc = False
                Exit Do
            Else
                If Trim(rc.Fields("cadCodRAIS").Value) <> "1" And _
                   Trim(rc.Fields("cadCodRAIS").Value) <> "2" And _
                   Trim(rc.Fields("cadCodRAIS").Value) <> "9" Then
                    CR_f77VerifEquipamentoEpiEpc = False
                    Exit Do
                End If
            End If
            rc.MoveNext()
        Loop


Latin_Sair:
        If (Not rc Is Nothing) Then rc.Close()
        rc = Nothing
        Exit Function

Erro_Latin:
        CR_f77VerifEquipamentoEpiEpc = False
        Resume Latin_Sair

    End Function

    ''' <summary>
    ''' Writes pTipoEquipamentoEpiEpc into cadCodRAIS of type pTipoEquipamento; True only means the
    ''' UPDATE raised no error, which includes the case where no row matched.
    ''' </summary>
    Public Function CR_f77SetEquipamentoEpiEpc(ByVal pTipoEquipamento As String, ByVal pTipoEquipamentoEpiEpc As String) As Boolean

        Dim vSql As String
        Dim rc As Recordset

        On Error GoTo Erro_Latin

        CR_f77SetEquipamentoEpiEpc = True

        vSql = "UPDATE TPEQUIP SET "
        vSql = vSql & "cadCodRAIS = '" & Replace(pTipoEquipamentoEpiEpc, "'", "''") & "'"
        vSql = vSql & " WHERE cadCodDetAssunto = '" & Replace(pTipoEquipamento, "'", "''") & "'"

        ' Execute is called without assigning a recordset, so rc stays Nothing and the cleanup
        ' below has nothing to close.
        Call CR77LibLogin.HSIS.BDConexao.Execute(vSql)


Latin_Sair:
        If (Not rc Is Nothing) Then rc.Close()
        rc = Nothing
        Exit Function

Erro_Latin:
        CR_f77SetEquipamentoEpiEpc = False
        Resume Latin_Sair

    End Function

    ''' <summary>
    ''' Builds the full path of a report file from rldNomeExt of RELDOC_DETAL for one identifier and
    ''' detail code.
    ''' </summary>
    Public Function CR_f76GetNomeExtRel(ByVal pCodIdent As String, ByVal pCodRelat As String) As String

        Dim vSql As String
        Dim rc As Recordset
        Dim pNomeRelatorio As String


        On Error GoTo Erro_Latin

        vSql = "SELECT * FROM RELDOC_DETAL "
        pNomeRelatorio = ""

        CR_f76GetNomeExtRel = ""

        vSql = vSql & " WHERE rldCodIdent = '" & Replace(pCodIdent, "'", "''") & "'"
        vSql = vSql & " AND  rldCodDetal = '" & Replace(pCodRelat, "'", "''") & "'"

        rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        If Not rc.EOF Then
            pNomeRelatorio = rc.Fields("rldNomeExt").Value
        End If

        ' InStr returns character positions and And combines them bitwise: for C:\R.rpt the
        ' backslash is at 3 and the colon at 2, 3 And 2 is 2, nonzero, so the stored name is
        ' returned as is; a zero result takes the prefixed branch.
        If InStr(pNomeRelatorio, "\") And InStr(pNomeRelatorio, ":") Then
            CR_f76GetNomeExtRel = pNomeRelatorio
        Else
            ' With no matching row the name is empty, InStr gives 0, and the result is the RELATS
            ' folder under mvarDirSistema rather than an empty string.
            CR_f76GetNomeExtRel = mvarDirSistema + "RELATS\" + pNomeRelatorio
        End If


Latin_Sair:
        If (Not rc Is Nothing) Then rc.Close()
        rc = Nothing
        Exit Function

Erro_Latin:
        CR_f76GetNomeExtRel = ""
        Resume Latin_Sair

    End Function

    ''' <summary>
    ''' Returns the lowest rldCodDetal of the identifier, by the ascending sort, or an empty string
    ''' when none exists or on error.
    ''' </summary>
    Public Function CR_f77GetCodRel(ByVal pCodIdent As String) As String

        Dim vSql As String
        Dim rc As Recordset


        On Error GoTo Erro_Latin

        vSql = "SELECT * FROM RELDOC_DETAL "

        CR_f77GetCodRel = ""

        vSql = vSql & " WHERE rldCodIdent = '" & Replace(pCodIdent, "'", "''") & "'"
        vSql = vSql & " ORDER BY  rldCodDetal ASC"

        rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        If Not rc.EOF Then
            CR_f77GetCodRel = "" & rc.Fields("rldCodDetal").Value
        End If

Latin_Sair:
        If (Not rc Is Nothing) Then rc.Close()
        rc = Nothing
        Exit Function

Erro_Latin:
        CR_f77GetCodRel = ""
        Resume Latin_Sair

    End Function

    ''' <summary>
    ''' Returns the trimmed name of a course group; the error path only resumes, relying on the
    ''' empty default set before the query runs.
    ''' </summary>
    Public Function CR_f76GetNomeGrupoCursos(ByVal pCodGrupoCurso As String) As String

        Dim vSql As String
        Dim rc As Recordset

        On Error GoTo Erro_Latin

        vSql = "SELECT gcfDenominacao FROM CRL_GRUPO_FE "

        CR_f76GetNomeGrupoCursos = ""

        vSql = vSql & " WHERE gcfCodGrupo = '" & Replace(pCodGrupoCurso, "'", "''") & "' "

        rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        If Not rc.EOF Then
            CR_f76GetNomeGrupoCursos = VB.Trim(rc.Fields("gcfDenominacao").Value) & ""
        End If

Latin_Sair:
        If (Not rc Is Nothing) Then rc.Close()
        rc = Nothing
        Exit Function

Erro_Latin:
        Resume Latin_Sair

    End Function

    '----------------- Obter denominação de um Grupo de Fator -----------------------
    Public Function CR_f76GetNomeGrupoFator(ByVal pCodGrupo As String) As String

        Dim vSql As String
        Dim rc As Recordset

        ' Resume Next lets any failure fall through without a message, so execution always reaches
        ' the recordset cleanup below.
        On Error Resume Next

        vSql = "SELECT G.DenominacaoGrupo"
        vSql = vSql & " FROM CAD_GRUPO_FATOR G"
        vSql = vSql & " WHERE G.CodGrupoFator = '" & Replace(pCodGrupo, "'", "''") & "'"

        rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        ' A group with no row returns an empty string.
        If rc.EOF Then
            CR_f76GetNomeGrupoFator = ""
        Else
            CR_f76GetNomeGrupoFator = "" & rc.Fields("DenominacaoGrupo").Value
        End If

        If (Not rc Is Nothing) Then rc.Close()
        rc = Nothing

        Exit Function

    End Function
    ''' <summary>
    ''' Returns the Descricao of the same schedule-group row that CR_f76GetInfGrupoHorario reads; a
    ''' missing row, a null description or an error give an empty string.
    ''' </summary>
    Public Function CR_f76GetNomeGrupoHorario(ByVal pEmp As String, _
                                               ByVal pCodGrpHor As String) As String

        ' * pCodGrpHor - Grupo de Horário (EDI)

        Dim vSql As String
        Dim rc As Recordset

        On Error GoTo Erro_Latin

        vSql = "SELECT * FROM RGL_GRUPO_HORARIO WHERE CodEmpresa='" & Replace(pEmp, "'", "''") & "'"
        CR_f76GetNomeGrupoHorario = ""

        vSql = vSql & " AND CodGrupo='" & Replace(pCodGrpHor, "'", "''") & "'"

        rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        If Not rc.EOF Then
            If Not VBLibrary.VB6VariantMethods.IsNull6(rc.Fields("Descricao").Value) Then
                CR_f76GetNomeGrupoHorario = rc.Fields("Descricao").Value
            End If
        End If

Latin_Sair:
        If (Not rc Is Nothing) Then rc.Close()
        rc = Nothing
        Exit Function

Erro_Latin:
        CR_f76GetNomeGrupoHorario = ""
        Resume Latin_Sair

    End Function
    'Retorna Nome Tabela de Salário 
    Public Function CR_f76GetNomeTabSal(ByVal pEmp As String, _
                                         ByVal pCodGrupo As String, _
                                         ByVal pCodTab As String) As String

        Dim vSql As String
        Dim rc As Recordset

        On Error GoTo Erro_Latin

        ' Looks up the salary table name by company, group and table code, filtering on CodEmpresa
        ' = pEmp without the EMPRESA_DESCRITOR mapping.
        vSql = "SELECT Denominacao FROM CES_TABSAL_HEADER "

        vSql = vSql & " WHERE CodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        vSql = vSql & " AND CodGrupo = '" & Replace(pCodGrupo, "'", "''") & "'"
        vSql = vSql & " AND CodTabela = '" & Replace(pCodTab, "'", "''") & "'"

        rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        If rc.EOF Then
            CR_f76GetNomeTabSal = ""
        Else
            CR_f76GetNomeTabSal = rc.Fields("Denominacao").Value
        End If


Latin_Sair:
        If (Not rc Is Nothing) Then rc.Close()
        rc = Nothing
        Exit Function


Erro_Latin:
        CR_f76GetNomeTabSal = ""
        Resume Latin_Sair
    End Function

    'Retorna Nome Tabela de Salário Referencia
    Public Function CR_f76GetNomeTabSalRef(ByVal pEmp As String, _
                                            ByVal pCodGrupo As Object, _
                                            ByVal pCodTab As String) As String

        Dim vSql As String
        Dim rc As Recordset

        On Error GoTo Erro_Latin

        ' Reads CES_TABREF_HEADER, the reference-table header also read by the RTG index, but
        ' keyed here on CodTabelaRef instead of CodTabela.
        vSql = "SELECT Denominacao FROM CES_TABREF_HEADER "

        vSql = vSql & " WHERE CodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        ' pCodGrupo is an Object; appending "" turns it into a string before the quotes are
        ' doubled, so a Nothing group is matched as an empty code.
        vSql = vSql & " AND CodGrupo = '" & Replace(pCodGrupo & "", "'", "''") & "'"
        vSql = vSql & " AND CodTabelaRef = '" & Replace(pCodTab, "'", "''") & "'"

        rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        If rc.EOF Then
            CR_f76GetNomeTabSalRef = ""
        Else
            CR_f76GetNomeTabSalRef = rc.Fields("Denominacao").Value
        End If


Latin_Sair:
        If (Not rc Is Nothing) Then rc.Close()
        rc = Nothing
        Exit Function

Erro_Latin:
        CR_f76GetNomeTabSalRef = ""
        Resume Latin_Sair
    End Function


    ''' <summary>
    ''' Returns bcoNroAgenciaDigito of the row keyed by bcoCodBancoAgencia; a null or missing value
    ''' gives an empty string, and an error is also shown to the user.
    ''' </summary>
    Public Function CR_f76GetNroAgencia(ByVal pCodBanco As String) As String

        Dim rc As Recordset
        Dim vSql As String

        On Error GoTo CR_Erro

        vSql = "SELECT bcoNroAgenciaDigito FROM BANCO_AGENCIA"

        CR_f76GetNroAgencia = ""

        vSql = vSql & " WHERE bcoCodBancoAgencia='" & Replace(pCodBanco, "'", "''") & "'"

        rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        If Not rc.EOF Then
            If Not VBLibrary.VB6VariantMethods.IsNull6(rc.Fields("bcoNroAgenciaDigito").Value) Then
                CR_f76GetNroAgencia = rc.Fields("bcoNroAgenciaDigito").Value
            End If
        End If

CR_Sair:
        If (Not rc Is Nothing) Then rc.Close()
        rc = Nothing
        Exit Function

CR_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, _
                                            Err.Description, _
                                            MB_OK Or MB_ICONERROR, _
                                            "Bancos: Nro. Agencia", 0)
        CR_f76GetNroAgencia = ""
        Resume CR_Sair

    End Function

    'Retornar o Nro do Banco CEF(03)= Cod Coopertativa
    Public Function CR_f76GetNroBanco(ByVal pCodBanco As String) As String

        Dim rc As Recordset
        Dim vSql As String

        On Error GoTo CR_Erro

        ' Same BANCO_AGENCIA row as CR_f76GetNroAgencia, but returns bcoCodBanco as text.
        vSql = "SELECT bcoCodBanco FROM BANCO_AGENCIA"

        CR_f76GetNroBanco = ""

        vSql = vSql & " WHERE bcoCodBancoAgencia='" & Replace(pCodBanco, "'", "''") & "'"

        rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        If Not rc.EOF Then
            If Not VBLibrary.VB6VariantMethods.IsNull6(rc.Fields("bcoCodBanco").Value) Then
                CR_f76GetNroBanco = "" & rc.Fields("bcoCodBanco").Value
            End If
        End If

CR_Sair:
        If (Not rc Is Nothing) Then rc.Close()
        rc = Nothing
        Exit Function

CR_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, _
                                            Err.Description, _
                                            MB_OK Or MB_ICONERROR, _
                                            "Bancos: Tipo de Banco", 0)
        CR_f76GetNroBanco = ""
        Resume CR_Sair

    End Function
    'Retornar o Nro do Banco CEF(03)= Cod Coopertativa
    Public Function CR_f76GetNroBancoAtivo(ByVal pCodBanco As String) As String

        Dim rc As Recordset
        Dim vSql As String

        On Error GoTo CR_Erro

        vSql = "SELECT bcoCodBanco FROM BANCO_AGENCIA"

        CR_f76GetNroBancoAtivo = ""

        vSql = vSql & " WHERE bcoCodBancoAgencia='" & Replace(pCodBanco, "'", "''") & "'"
        ' Only rows whose bcoHabilitado is 0 or null qualify; any other value yields an empty
        ' string, the same result as a missing row.
        vSql = vSql & " AND (bcoHabilitado = 0 OR bcoHabilitado Is Null)"

        rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        If Not rc.EOF Then
            If Not VBLibrary.VB6VariantMethods.IsNull6(rc.Fields("bcoCodBanco").Value) Then
                CR_f76GetNroBancoAtivo = "" & rc.Fields("bcoCodBanco").Value
            End If
        End If

CR_Sair:
        If (Not rc Is Nothing) Then rc.Close()
        rc = Nothing
        Exit Function

CR_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, _
                                        Err.Description, _
                                        MB_OK Or MB_ICONERROR, _
                                        "Bancos: Tipo de Banco", 0)
        CR_f76GetNroBancoAtivo = ""
        Resume CR_Sair

    End Function

    'FUNÇÃO PARA BUSCAR O SALARIO DO PARTICIPANTE NO HISTÓRICO SALARIAL.
    Public Function CR_f76GetSalarioDoHistorico(ByVal pCodPessoa As Integer, _
                                               ByVal pCodHistDissidio As String, _
                                               ByVal pDataDissidio As Object, _
                                               ByVal pCodHistAdmissao As String, _
                                               ByVal pDataProxDissidio As Object, _
                                               ByRef rSalario As Double) As Boolean

        Dim vSql As String
        Dim rc As Recordset

        On Error GoTo Erro_Latin

        vSql = "SELECT ValorSalario"

        ' The result becomes True whenever both queries run without error, even when no salary was
        ' found and rSalario stays 0; it is False only after an error.
        CR_f76GetSalarioDoHistorico = False
        rSalario = 0.0

        vSql = vSql & " FROM RGL_HISTORICO_SALARIAL"
        ' First pass: the salary recorded exactly on the dissídio date under the dissídio motive
        ' code.
        vSql = vSql & " WHERE CodPessoa = " & pCodPessoa
        vSql = vSql & " AND DataAlteracao = " & CR77Lib.oLib.CR_FormatData(pDataDissidio, mvarTipoBanco)
        vSql = vSql & " AND CodMotivo = '" & Replace(pCodHistDissidio, "'", "''") & "'"

        rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        If Not rc.EOF Then
            rSalario = CR77Lib.oLib.CR_fFormataValor(rc.Fields("ValorSalario").Value)
            CR_f76GetSalarioDoHistorico = True
            ' GoTo skips the fallback query but still passes through Latin_Sair, so the recordset
            ' is closed.
            GoTo Latin_Sair
        End If

        'se não encontrar devemos buscar a partir da data do dissídio no histórico salarial
        vSql = "SELECT ValorSalario"
        vSql = vSql & " FROM RGL_HISTORICO_SALARIAL"
        vSql = vSql & " WHERE CodPessoa = " & pCodPessoa
        ' The range is half-open, so a change dated exactly pDataProxDissidio is excluded, and
        ' ordering by date makes the first row the earliest admission-motive salary inside it.
        vSql = vSql & " AND DataAlteracao >= " & CR77Lib.oLib.CR_FormatData(pDataDissidio, mvarTipoBanco)
        vSql = vSql & " AND DataAlteracao < " & CR77Lib.oLib.CR_FormatData(pDataProxDissidio, mvarTipoBanco)
        vSql = vSql & " AND CodMotivo = '" & Replace(pCodHistAdmissao, "'", "''") & "'"
        vSql = vSql & " ORDER BY DataAlteracao ASC"

        ' The first recordset is closed before rc is reused; rc cannot be Nothing here because the
        ' first Execute succeeded.
        rc.Close()
        rc = Nothing
        rc = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        If Not rc.EOF Then
            rSalario = CR77Lib.oLib.CR_fFormataValor(rc.Fields("ValorSalario").Value)
        End If

        CR_f76GetSalarioDoHistorico = True
Latin_Sair:
        If (Not rc Is Nothing) Then rc.Close()
        rc = Nothing
        Exit Function

Erro_Latin:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MB_OK Or MB_ICONERROR, _
                                        "Busca Histórico Salarial do Coloaborador", 0)
        ' Both outputs are reset after the message, so a False result never comes with a nonzero
        ' salary.
        rSalario = 0.0
        CR_f76GetSalarioDoHistorico = False
        Resume Latin_Sair

    End Function

End Class
