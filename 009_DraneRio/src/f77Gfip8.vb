' Fills the form's list boxes of branches, lotações, GRPS and recolhimento codes from the
' database, turns the user's list selections into the arrays vFilial and vLotacao, and reads for
' one person the GPS data of the competence llCompetencia. fMontaProcUnif builds tbEmpUnif, the
' set of companies in unified processing, and fPesqExisteFF and fBuscaGpsOrig filter by that set
' whenever chkProcUnif is checked, so it has to run before them in that mode. All database access
' goes through HSIS.BDConexao, and each routine closes its recordset under a shared exit label.
' Errors go to oErr.CR_TrataErros, and some routines retry the failing statement when it returns 4
' or continue at the next statement when it returns 5.
Option Explicit On
Partial Friend Class f77Gfip8
	Inherits VBLibrary.VB6Form

	'VARIAVEIS DE COMPETENCIA DO ARQUIVO DE ENTRADA
	
	'VARIAVEIS
	
    '---------------------------------------------------------------------
    'Funcao....: Seleciona as Filiais Selecionadas
    '---------------------------------------------------------------------
    Private Function fSelFilial()

        Dim liCtr As Short
        Dim liIdx As Short

        ' Slot 0 is never filled from the list, so selected branch numbers occupy vFilial(1) to
        ' vFilial(n), and an empty selection leaves only index 0.
        liIdx = 0
        ReDim Preserve vFilial(liIdx)

        'Verifica Filiais Selecionadas
        If lstFilial.SelCount > 0 Then
            For liCtr = 0 To lstFilial.ListCount - 1

                If lstFilial.Selected(liCtr) Then
                    liIdx = liIdx + 1
                    ReDim Preserve vFilial(liIdx)
                    ' Takes the text before the first "-" as the branch number, as laid out by
                    ' sListaFilial; for "0012 - Centro" the "-" is at position 6, Mid gives "0012
                    ' " and CShort gives 12.
                    vFilial(liIdx) = CShort(Mid(lstFilial.List(liCtr), 1, InStr(lstFilial.List(liCtr), "-") - 1))
                End If
            Next
        End If

    End Function

    '---------------------------------------------------------------------
	'Funcao....: Seleciona as Lotacoes Selecionadas
    '---------------------------------------------------------------------
    Private Function fSelLotacao()

        Dim liCtr As Short
        Dim liIdx As Short

        ' Same layout as vFilial: index 0 is a placeholder and selected codes start at index 1.
        liIdx = 0
        ReDim Preserve vLotacao(liIdx)

        'Verifica Lotacoes Selecionadas
        If lstLotac.SelCount > 0 Then
            For liCtr = 0 To lstLotac.ListCount - 1

                If lstLotac.Selected(liCtr) Then
                    liIdx = liIdx + 1
                    ReDim Preserve vLotacao(liIdx)
                    ' Entries from sListaLotacao are padded to 17 characters before " - ", so Trim
                    ' strips that padding; "A1" padded to 17 characters comes back as "A1".
                    vLotacao(liIdx) = Trim(Mid(lstLotac.List(liCtr), 1, InStr(lstLotac.List(liCtr), "-") - 1))
                End If
            Next
        End If

    End Function

    '---------------------------------------------------------------------
    '< CNV_194 > 
    'Funcao....: Lista os filiais
    '---------------------------------------------------------------------
    Private Sub sListaFilial()

        Dim sSql As String
        Dim rsFilial As ADODB.Recordset

        ' Errors jump to Trata_Erro; a handler return of 5 resumes after the failing line, and
        ' every other value goes to the close-and-exit block.
        On Error GoTo Trata_Erro

        'Monta String SQL para pesquisa
        sSql = "SELECT filNroFilial, filNomeFilial FROM FILIAL"
        ' The list is cleared before the query runs, so a failed query leaves it empty and a
        ' repeated call does not duplicate entries.
        lstFilial.Clear()
        ' Single quotes in the company code are doubled so the value stays one SQL string literal.
        sSql = sSql & " WHERE filCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        ' Only branches whose filHabilitado is null or 0 are listed.
        sSql = sSql & " AND (filHabilitado Is Null OR filHabilitado = 0)"
        sSql = sSql & " ORDER BY filNroFilial ASC"
        rsFilial = HSIS.BDConexao.Execute(sSql)

        While rsFilial.EOF = False
            ' The branch number is left-padded to four digits: 7 becomes "00007", and its last
            ' four characters give "0007". fSelFilial later parses this number back out.
            lstFilial.AddItem(Strings.Right("0000" & rsFilial.Fields("FilNroFilial").Value, 4) & " - " & rsFilial.Fields("filNomeFilial").Value)
            rsFilial.MoveNext()
        End While

' Normal flow also passes through this label, so the recordset is closed both on success and after
' an error.
Trata_Erro_Resume:
        If rsFilial Is Nothing = False Then
            rsFilial.Close()
        End If
        rsFilial = Nothing
        Exit Sub
Trata_Erro:
        'Chama funcao de tratamento de erro
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carrega Filiais")
            Case 5 'Voltar
                Resume Next
        End Select
        ' Any handler result other than 5 ends the routine through the cleanup block.
        Resume Trata_Erro_Resume

    End Sub

    '---------------------------------------------------------------------
    '< CNV_194 > 
    'Funcao....: Lista as lotacaos
    '---------------------------------------------------------------------
    Private Sub sListaLotacao()

        Dim sSql As String
        Dim rsLotac As ADODB.Recordset

        On Error GoTo Trata_Erro

        'Monta String SQL para pesquisa
        sSql = "SELECT lotCodlotacao, lotDenominacao FROM LOTACAO"
        lstLotac.Clear()
        ' The company filter comes from P_EmpLotac rather than HSIS.CodEmpresa.
        sSql = sSql & " WHERE lotCodEmpresa = '" & Replace(P_EmpLotac, "'", "''") & "'"
        sSql = sSql & " ORDER BY lotCodLotacao ASC"
        rsLotac = HSIS.BDConexao.Execute(sSql)

        While rsLotac.EOF = False
            ' The trimmed code is padded with 17 spaces and then cut to 17 characters, so names
            ' line up and codes longer than 17 characters are truncated; fSelLotacao relies on the
            ' " - " that follows.
            lstLotac.AddItem(Strings.Left(Trim(rsLotac.Fields("lotCodlotacao").Value) & Space(17), 17) & " - " & rsLotac.Fields("lotDenominacao").Value)
            rsLotac.MoveNext()
        End While

Trata_Erro_Resume:
        If rsLotac Is Nothing = False Then
            rsLotac.Close()
        End If
        rsLotac = Nothing
        Exit Sub
Trata_Erro:
        'Chama funcao de tratamento de erro
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carrega Lotações")
            Case 5 'Voltar
                Resume Next
        End Select
        Resume Trata_Erro_Resume

    End Sub

    '--------------------------------------------------------------------
    '< CNV_194 > 
    'Funcao....: Lista os GRPS
    '--------------------------------------------------------------------
    Private Sub sListaGRPS()

        Dim sSql As String
        Dim rsGrps As ADODB.Recordset

        On Error GoTo Trata_Erro

        'Monta String SQL para pesquisa
        sSql = "SELECT grpCodGRPS, grpDenominacao FROM GPRS"
        LstGRPS.Clear()
        ' GRPS entries are filtered by sCodEmp and read from table GPRS.
        sSql = sSql & " WHERE grpCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
        sSql = sSql & " ORDER BY grpCodGRPS ASC"
        rsGrps = HSIS.BDConexao.Execute(sSql)

        While rsGrps.EOF = False
            ' Uses the same 17-character padded layout as the lotação list.
            LstGRPS.AddItem(Strings.Left(Trim(rsGrps.Fields("GrpCodGRPS").Value) & Space(17), 17) & " - " & rsGrps.Fields("grpDenominacao").Value)
            rsGrps.MoveNext()
        End While

Trata_Erro_Resume:
        If rsGrps Is Nothing = False Then
            rsGrps.Close()
        End If
        rsGrps = Nothing
        Exit Sub
Trata_Erro:
        'Chama funcao de tratamento de erro
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carrega GRPS")
            Case 5 'Voltar
                Resume Next
        End Select
        Resume Trata_Erro_Resume

    End Sub

	'---------------------------------------------------------------------
	'< CNV_194  >
	'Funcao....: Carrega combo de códigos de recolhimento do tabcdrec
	'---------------------------------------------------------------------
    Private Sub sCarregaCdRec(ByRef pLstCdRec As VBLibrary.VB6ListBox)

        Dim sSql As String
        Dim rsCdRec As ADODB.Recordset

        ' Unlike the list loaders above, this routine also handles a return of 4 by retrying the
        ' failing statement.
        On Error GoTo Trata_Erro

        ' No company filter is applied, so every TABCDREC row is listed.
        sSql = "SELECT * FROM TABCDREC"
        rsCdRec = HSIS.BDConexao.Execute(sSql)

        ' The list passed in is not cleared, so rows are appended to whatever it already holds.
        Do While rsCdRec.EOF = False
            pLstCdRec.AddItem(rsCdRec.Fields("cadCodDetAssunto").Value & " - " & rsCdRec.Fields("cadDenominacao").Value)
            rsCdRec.MoveNext()
        Loop

Trata_Erro_Resume:
        If rsCdRec Is Nothing = False Then
            rsCdRec.Close()
        End If
        rsCdRec = Nothing

        sSql = ""
        Exit Sub
Trata_Erro:
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carga Cód. GPS")
            Case 4 'Repetir
                Resume
            Case 5 'Voltar
                Resume Next
        End Select
        Resume Trata_Erro_Resume

    End Sub

	'---------------------------------------------------------------------
	'< CNV_194  >
	'Funcao....: Busca dados do GPS Original na Ficha Financeira
	'---------------------------------------------------------------------
    Private Function fBuscaGpsOrig(ByVal pCodPessoa As Integer) As Short

        Dim sSql As String
        Dim liCtr, liCtlFim As Short
        Dim rsGPA As ADODB.Recordset

        On Error GoTo Trata_Erro

        'Inicializa Campos
        gpaTipoRecolhimento = 0
        ' All gpa* fields are reset first, so any return other than 0 leaves them empty or zero
        ' instead of holding the previous person's data.
        gpaCodCeiRecolhCei = ""
        gpaTipoEmpresaTomador = 0
        gpaCodCgcTomador = ""
        gpaCodCeiTomador = ""
        gpaCodGrps = 0
        gpaNroFilial = 0
        gpaCodLotacao = ""
        gpaCodRecolhimento = ""

        'Nao Encontrou Dados no GPS
        sSql = "SELECT fihCodGrps, fihNroFilial, fihCodLotacao"
        sSql = sSql & " FROM FICHAFINANC_HEADER"
        sSql = sSql & " WHERE fihCodPessoa=" & pCodPessoa
        sSql = sSql & " AND fihDataCompet=" & llCompetencia

        ' With chkProcUnif unchecked only sCodEmp is searched; otherwise every company in
        ' tbEmpUnif is ORed inside one pair of parentheses, which relies on fMontaProcUnif having
        ' filled it from index 1.
        If chkProcUnif.Value = 0 Then 'Individualizado
            sSql = sSql & " AND fihCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"
        Else
            For liCtr = 1 To UBound6(tbEmpUnif)
                If liCtr = 1 Then
                    'Busca GPS da Ficha de Calculo da Empresa Atual
                    sSql = sSql & " AND (fihCodEmpresa = '" & Replace(tbEmpUnif(liCtr), "'", "''") & "'"
                Else
                    sSql = sSql & " OR fihCodEmpresa = '" & Replace(tbEmpUnif(liCtr), "'", "''") & "'"
                End If
            Next
            sSql = sSql & ")"
        End If

        ' vtCodFolha, vtTpFol, vtDtInicVigencia, vtDtFimVigencia and vtCaracFolha are read as
        ' parallel arrays indexed from 1. Each entry adds one OR group; with two entries the
        ' clause becomes " AND ((A ...) OR (B ...))".
        liCtlFim = UBound6(vtCodFolha)
        For liCtr = 1 To liCtlFim
            If liCtr = 1 Then
                ' Payroll type 2 matches on folha code and character only; every other type also
                ' has to match the exact start and end dates of vigência.
                If vtTpFol(liCtr) <> 2 Then
                    sSql = sSql & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(liCtr), "'", "''") & "'" & " AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(liCtr), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(liCtr), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(liCtr) & ")"
                Else
                    sSql = sSql & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(liCtr), "'", "''") & "'" & " AND fihCaracFolha = " & vtCaracFolha(liCtr) & ")"
                End If
            Else
                If vtTpFol(liCtr) <> 2 Then
                    sSql = sSql & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(liCtr), "'", "''") & "'" & " AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(liCtr), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(liCtr), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(liCtr) & ")"
                Else
                    sSql = sSql & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(liCtr), "'", "''") & "'" & " AND fihCaracFolha = " & vtCaracFolha(liCtr) & ")"
                End If
            End If
        Next

        ' The outer parenthesis opened by the first entry is closed only when at least one payroll
        ' entry exists; with none, no payroll filter is added.
        If UBound6(vtCodFolha) > 0 Then
            sSql = sSql & ")"
        End If

        ' Sorting by latest vigência start and then latest payment date makes the first row, the
        ' only one read, the most recent header.
        sSql = sSql & " ORDER BY fihDtInicVigencia DESC, fihDataPagto DESC"
        rsGPA = HSIS.BDConexao.Execute(sSql)

        If rsGPA.EOF Then
            fBuscaGpsOrig = -2
        Else
            ' GRPS, branch and lotação are taken from that most recent header row.
            gpaCodGrps = rsGPA.Fields("fihCodGRPS").Value
            gpaNroFilial = rsGPA.Fields("fihNroFilial").Value
            gpaCodLotacao = rsGPA.Fields("fihCodLotacao").Value

            'Obtem Dados do GPS Original
            sSql = "SELECT * FROM GPRS WHERE"

            ' In unified mode the GPRS row is searched by code across all companies in tbEmpUnif,
            ' not only the company that owns the header row.
            If chkProcUnif.Value = 0 Then 'Individualizado
                sSql = sSql & " grpCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"
            Else
                For liCtr = 1 To UBound6(tbEmpUnif)
                    If liCtr = 1 Then
                        'Busca GPS da Ficha de Calculo da Empresa Atual
                        sSql = sSql & " (grpCodEmpresa = '" & Replace(tbEmpUnif(liCtr), "'", "''") & "'"
                    Else
                        sSql = sSql & " OR grpCodEmpresa = '" & Replace(tbEmpUnif(liCtr), "'", "''") & "'"
                    End If
                Next
                sSql = sSql & ")"
            End If

            sSql = sSql & " AND grpCodGRPS = " & gpaCodGrps
            ' The first recordset is closed before the variable is reused for the second query.
            rsGPA.Close()
            rsGPA = Nothing
            rsGPA = HSIS.BDConexao.Execute(sSql)

            If rsGPA.EOF = False Then
                gpaTipoRecolhimento = rsGPA.Fields("grpTipoRecolhimento").Value
                gpaCodCeiRecolhCei = rsGPA.Fields("grpCodCEIRecolhCEI").Value
                gpaTipoEmpresaTomador = rsGPA.Fields("grpTipoEmpresaTomador").Value
                gpaCodCgcTomador = rsGPA.Fields("grpcodcgctomador").Value
                gpaCodCeiTomador = rsGPA.Fields("grpCodCeiTomador").Value
                gpaCodRecolhimento = rsGPA.Fields("grpCodRecolhimento").Value
            Else 'Nao Encontrou Dados GPS Original
                ' The message names sCodEmp even in unified mode, where the search covered every
                ' company in tbEmpUnif.
                MsgBox6("GPS Inexistente!  Empresa: " + sCodEmp + "  GPS: " + CStr(gpaCodGrps), MsgBoxStyle.Critical, "Crítica")
                fBuscaGpsOrig = -1
                GoTo Saida
            End If
            fBuscaGpsOrig = 0
        End If

Saida:
        If rsGPA Is Nothing = False Then
            rsGPA.Close()
        End If
        rsGPA = Nothing
        Exit Function

Trata_Erro:
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca GPS Original")
            Case 4 'Repetir
                Resume
            Case 5 'Voltar
                Resume Next
        End Select
        ' After an error the result is forced to -1 unless the handler chose to retry or continue.
        fBuscaGpsOrig = -1
        Resume Saida

    End Function

	'---------------------------------------------------------------------
	'< CNV_194  >
	'Funcao....: Procura companhia do processamento unificado
	'            Retorno: -1: Erro
	'                      0: Sucesso
	'---------------------------------------------------------------------
    Private Function fMontaProcUnif() As Short

        Dim sSql As String
        Dim rsPEmp As ADODB.Recordset

        Dim liCtr, liCtl As Short
        Dim lsNomeFilial, lsNomeEmpUnif As String

        On Error GoTo Trata_Erro

        lsNomeEmpUnif = ""
        lsNomeFilial = ""

        'Tenta pegar empresa do par. emp. 30 se valor foi informado manualmente
        sSql = "SELECT * FROM PARAMETRO_EMPRESA WHERE parEmpCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        sSql = sSql & " AND parEmpNroSequencial = 30"
        sSql = sSql & " ORDER BY parEmpCodEmpresa ASC"
        ' The current company's parameter 30 is required and must be non-null and non-blank; each
        ' of those three failures gives the same message and returns -1.
        rsPEmp = HSIS.BDConexao.Execute(sSql)

        'Se não encontrou PEmp30
        If rsPEmp.EOF Then
            'Critica se o parâmetro de empresa está errado ou Inexistente. - PEmp30
            MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")
            fMontaProcUnif = -1
            GoTo Saida
        Else
            If IsNull6(rsPEmp.Fields("parEmpConteudoParam").Value) = False Then

                'Empresa do Processamento Unificado
                If Trim(rsPEmp.Fields("parEmpConteudoParam").Value) <> "" Then
                    'Carrega Empresa do Processamento unificado
                    sCodEmpUnif = Trim(rsPEmp.Fields("parEmpConteudoParam").Value)

                    ' The code in sCodEmpUnif must name an existing company; an empty name from
                    ' CR_fBuscaEmpNome is treated as invalid.
                    lsNomeEmpUnif = oModObj.CR_fBuscaEmpNome(sCodEmpUnif)
                    If Trim(lsNomeEmpUnif) = "" Then
                        'Critica se o parâmetro de empresa está errado ou Inexistente. - PEmp30
                        MsgBox6("Empresa indicada pelo Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")
                        fMontaProcUnif = -1
                        GoTo Saida
                    End If
                Else
                    'Critica se o parâmetro de empresa está errado ou Inexistente. - PEmp30
                    MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")
                    fMontaProcUnif = -1
                    GoTo Saida
                End If
            Else
                'Critica se o parâmetro de empresa está errado ou Inexistente. - PEmp30
                MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")
                fMontaProcUnif = -1
                GoTo Saida
            End If
        End If


        'Carrega demais empresas do processamento unificado
        sSql = "SELECT * FROM PARAMETRO_EMPRESA WHERE parEmpNroSequencial = 30"
        sSql = sSql & " AND parEmpConteudoParam='" & Replace(sCodEmpUnif, "'", "''") & "'"
        rsPEmp.Close()
        rsPEmp = Nothing
        rsPEmp = HSIS.BDConexao.Execute(sSql)

        ' tbEmpUnif is filled from index 1 and index 0 is never set; fPesqExisteFF and
        ' fBuscaGpsOrig loop from 1 to its upper bound.
        liCtl = 0
        While rsPEmp.EOF = False
            liCtl = liCtl + 1
            ReDim Preserve tbEmpUnif(liCtl)
            tbEmpUnif(liCtl) = rsPEmp.Fields("parEmpCodEmpresa").Value
            rsPEmp.MoveNext()
        End While

        If liCtl = 0 Then
            'Critica se o parâmetro de empresa está errado ou Inexistente. - PEmp30
            MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")
            fMontaProcUnif = -1
        Else
            'PARFIL 39
            sSql = "SELECT * FROM PARAMETRO_FILIAL WHERE"
            ' Branch parameter 39 is requested for all grouped companies, ordered by company and
            ' then branch, which fixes the order of the tb arrays.
            For liCtr = 1 To UBound6(tbEmpUnif)
                If liCtr = 1 Then
                    sSql = sSql & " (parFilCodEmpresa = '" & Replace(tbEmpUnif(liCtr), "'", "''") & "'"
                Else
                    sSql = sSql & " OR parFilCodEmpresa = '" & Replace(tbEmpUnif(liCtr), "'", "''") & "'"
                End If
            Next
            sSql = sSql & ")"
            sSql = sSql & " AND parFilNroSequencial = 39"
            sSql = sSql & " ORDER BY parFilCodEmpresa, parFilNroFilial"
            rsPEmp.Close()
            rsPEmp = Nothing
            rsPEmp = HSIS.BDConexao.Execute(sSql)

            If rsPEmp.EOF = False Then
                ' The counter is reused from 0, so tbEmp, tbFil and tbFilUni stay aligned by index
                ' from 1, one entry per branch row.
                liCtl = 0
                While rsPEmp.EOF = False
                    If IsNull6(rsPEmp.Fields("parFilConteudoParam").Value) = False Then
                        If Trim(rsPEmp.Fields("parFilConteudoParam").Value) <> "" Then
                            ' CR_CodEmpresa is set before CR_fGetNomeFilial so the branch name is
                            ' looked up in that row's company.
                            oModObj.CR_CodEmpresa = rsPEmp.Fields("parFilCodEmpresa").Value
                            lsNomeFilial = oModObj.CR_fGetNomeFilial(rsPEmp.Fields("parFilNroFilial"))
                            If Trim(lsNomeFilial) = "" Then
                                'Critica se a Filial indcada pelo Parâmentro de Filial está Inexistente. - PFil39
                                MsgBox6("Filial indicada pelo Parâmetro de Filial 39 inexistente!", MsgBoxStyle.Critical, "Crítica ('" & rsPEmp.Fields("parFilCodEmpresa").Value & "'-" & rsPEmp.Fields("parFilNroFilial").Value & ")")
                                ' A single invalid branch row aborts the whole load with -1,
                                ' leaving the tb arrays holding only the rows read so far.
                                fMontaProcUnif = -1
                                GoTo Saida
                            End If
                            liCtl = liCtl + 1
                            ReDim Preserve tbEmp(liCtl)
                            ReDim Preserve tbFil(liCtl)
                            ReDim Preserve tbFilUni(liCtl)
                            tbEmp(liCtl) = rsPEmp.Fields("parFilCodEmpresa").Value
                            tbFil(liCtl) = rsPEmp.Fields("parFilNroFilial").Value
                            ' tbFilUni keeps the raw parameter 39 content for the branch stored at
                            ' the same index in tbEmp and tbFil.
                            tbFilUni(liCtl) = rsPEmp.Fields("parFilConteudoParam").Value
                        Else
                            'Critica se o parâmentro de filial está errado ou Inexistente. - PFil39
                            MsgBox6("Parâmetro de Filial 39 inexistente!", MsgBoxStyle.Critical, "Crítica ('" & rsPEmp.Fields("parFilCodEmpresa").Value & "'-" & rsPEmp.Fields("parFilNroFilial").Value & ")")
                            fMontaProcUnif = -1
                            GoTo Saida
                        End If
                    Else
                        'Critica se o parâmetro de filial está errado ou Inexistente. - PFil39
                        MsgBox6("Parâmetro de Filial 39 inexistente!", MsgBoxStyle.Critical, "Crítica ('" & rsPEmp.Fields("parFilCodEmpresa").Value & "'-" & rsPEmp.Fields("parFilNroFilial").Value & ")")
                        fMontaProcUnif = -1
                        GoTo Saida
                    End If
                    rsPEmp.MoveNext()
                End While
            Else
                'Critica se o parametro de filial está inexistente. - PFil39
                MsgBox6("Parâmetros de Filial 39 inexistentes!", MsgBoxStyle.Critical, "Crítica")
                fMontaProcUnif = -1
                GoTo Saida
            End If
            ' Zero is set only after every branch row has passed validation.
            fMontaProcUnif = 0
        End If

Saida:
        If rsPEmp Is Nothing = False Then
            rsPEmp.Close()
        End If
        rsPEmp = Nothing
        sSql = ""
        Exit Function

Trata_Erro:
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "MontaProcUnificado")
            Case 4 'Repetir
                Resume
            Case 5 'Voltar
                Resume Next

        End Select
        fMontaProcUnif = -1
        Resume Saida
    End Function

	'---------------------------------------------------------------------
	'< CNV_194  >
	'Funcao....: Verifica Existencia de Informacao de Ficha Financeira para Servidor
	'---------------------------------------------------------------------
    Private Function fPesqExisteFF(ByVal pCodPessoa As Integer) As Short

        Dim sSql As String
        Dim liCtr, liCtlFim As Short
        Dim rsFF As ADODB.Recordset

        On Error GoTo Trata_Erro

        'Seleciona FICHAFINANC_HEADER
        sSql = "SELECT fihCodPessoa"
        sSql = sSql & " FROM FICHAFINANC_HEADER"
        sSql = sSql & " WHERE fihCodPessoa=" & pCodPessoa
        sSql = sSql & " AND fihDataCompet=" & llCompetencia

        ' Uses the same company filter as fBuscaGpsOrig, but applies no payroll-type filter, so
        ' any header in the competence counts.
        If chkProcUnif.Value = 0 Then 'Individualizado
            sSql = sSql & " AND fihCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"
        Else
            liCtlFim = UBound6(tbEmpUnif)
            For liCtr = 1 To liCtlFim
                If liCtr = 1 Then
                    'Busca GPS da Ficha de Calculo da Empresa Atual
                    sSql = sSql & " AND (fihCodEmpresa = '" & Replace(tbEmpUnif(liCtr), "'", "''") & "'"
                Else
                    sSql = sSql & " OR fihCodEmpresa = '" & Replace(tbEmpUnif(liCtr), "'", "''") & "'"
                End If
            Next
            sSql = sSql & ")"
        End If

        rsFF = HSIS.BDConexao.Execute(sSql)
        ' Only EOF is tested; the number of matching rows does not matter.
        If rsFF.EOF = False Then
            fPesqExisteFF = 1
        Else
            fPesqExisteFF = 0
        End If

Saida:
        If rsFF Is Nothing = False Then
            rsFF.Close()
        End If
        rsFF = Nothing
        Exit Function

Trata_Erro:
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Pesquisa Ficha Financeira")
            Case 4 'Repetir
                Resume
            Case 5 'Voltar
                Resume Next
        End Select
        ' Set to -1 only when the handler neither retries nor continues.
        fPesqExisteFF = -1
        Resume Saida

    End Function

End Class
