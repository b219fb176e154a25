' Checks, for one company, which active non-candidate registrations have a contract or a completed
' training course expiring within the next N days, and collects open system notices from a control
' table. The two expiry checks share one pattern: mode 1 runs a narrow query and only reports
' whether any row exists, while the other branch runs a wider query and writes each row through a
' report manager whose header is written before the query, then displays it. The expiry functions
' return 1 only when mode 1 finds a row; the notice function returns 1 whenever an open notice
' exists. Every exit path passes through a label that closes the recordset.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports cVB6 = VBLibrary.VB6VariantMethods

Imports ADODB
Imports CRCalUnv80.CREnumTipoCadUni


Partial Class o77CRLib

    'DECLARAÇÃO DE FUNÇÕES P/ VERIFICAÇÃO DE VENCIMENTOS/AVISOS

    Public Function CR_fVerifVctoContrato(ByVal pCodEmpresa As String, ByRef pTipoPesquisa As Short, ByRef pDiasMens As Short) As Short

        '---------------------------------------------------------
        'Objetivo....: Verificar, no período, os Contratos a Vencer
        'Parâmetros..: pCodEmpresa = Variável que indica o cód. da empresa a ser verificada
        '              pTipoPesquisa = Indica o tipo de pesquisa: 1:Acesso /2:Lista geral
        '              pDiasMens     = Nro dias para Verific. dos contratos
        '---------------------------------------------------------

        Dim rRec As ADODB.Recordset 'Pessoas à serem verificadas

        ' Created only in listing mode (2); the listing loop below writes to it, so the header
        ' lines are in place before any data row.
        Dim objRESVcto As CRResMgr80.CRGerenciadorResumos
        Dim vData1 As Date
        Dim vData2 As Date
        Dim vSQL As String = ""
        Dim vDtVencto1 As Object = Nothing
        Dim vDtVencto2 As Object = Nothing

        On Error GoTo Rotina_Erro

        ' Assigning False to the Short result yields 0, the value every empty, error or listing
        ' path returns; only a mode-1 hit changes it to 1.
        CR_fVerifVctoContrato = False
        ' A zero day count returns 0 at once, before any query runs or the recordset is touched.
        If pDiasMens = 0 Then Exit Function

        vData1 = VB.Today
        ' The window is inclusive on both ends: with pDiasMens = 30, vData2 is today plus 29 days,
        ' so BETWEEN covers 30 calendar days; with 1 it covers only today.
        vData2 = cVB6.DateAdd6("d", pDiasMens - 1, vData1)
        If pTipoPesquisa = 2 Then

            objRESVcto = New CRResMgr80.CRGerenciadorResumos
            With objRESVcto
                .CR_DirTemp = HSIS.DiretorioTemp
                .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.CR_RES_ARQUIVO_TEXTO
                .CR_NomeArquivo = "ContrVenc"
                .CR_NroEstacao = HSIS.NroEstacao
                .CR_Titulo = "Relação de Contratos a Vencer nos Próximos " & pDiasMens & " Dias"
                .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)

                .CR_GravaTexto("Contratos a Vencer nos Próximos " & pDiasMens & " Dias")
                .CR_GravaTexto("Período de Verificação: " & vData1 & " a " & vData2)
                .CR_GravaTexto("Arquivo: ContrVenc")
                .CR_GravaTexto("*---------------------------------------")
            End With

        End If

        ' Mode 1 only needs to know whether at least one person qualifies, so it selects just the
        ' person code and builds no report; any other value takes the listing branch.
        If pTipoPesquisa = 1 Then
            'SELECIONA TODOS OS Colaboradores REGISTRADOS P/ VERIF. VENC. C/TERMINO NO INTERVALO.

            vSQL = "SELECT mteCodPessoa"
            vSQL = vSQL & " FROM MATRICULA_EXTERNA, PESSOA_FUNC"
            ' Single quotes in the company code are doubled so the value stays inside the SQL
            ' string literal.
            vSQL = vSQL & " WHERE mteCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
            vSQL = vSQL & " AND mteCodPessoa = pfuCodPessoa"
            ' The parentheses group the two date tests so a row qualifies when either the original
            ' end date or the extended end date falls in the window, while the company, situation
            ' and candidate filters still apply to both. CR_FormatData renders each date in the
            ' form expected by the database type in HSIS.BDClasse.
            vSQL = vSQL & " AND (pfuDtTerminoContrato BETWEEN " & oLib.CR_FormatData(vData1, HSIS.BDClasse) & " AND " & oLib.CR_FormatData(vData2, HSIS.BDClasse)
            vSQL = vSQL & " OR   pfuDtTermProrrogContr BETWEEN " & oLib.CR_FormatData(vData1, HSIS.BDClasse) & " AND " & oLib.CR_FormatData(vData2, HSIS.BDClasse) & ")"
            ' Registrations whose last situation is '3' and candidate records are left out.
            vSQL = vSQL & " AND mteUltSituacao<>'3'"
            vSQL = vSQL & " AND mteCandidato = 0"

            rRec = HSIS.BDConexao.Execute(vSQL)
            ' Only EOF is tested, so one matching row is enough to return 1.
            If rRec.EOF Then
                CR_fVerifVctoContrato = False
            Else
                CR_fVerifVctoContrato = 1
            End If

        Else

            ' The listing adds the person table for the person type and sorts by branch then name,
            ' so the report comes out grouped by branch.
            vSQL = "SELECT mteCodEmpresa, mteNroFilial, mteNroMatrExterno, mteNomeExtenso, pfuCodLotacao, pesTipoPessoa, pfuDtTerminoContrato, pfuDtTermProrrogContr"
            vSQL = vSQL & " FROM MATRICULA_EXTERNA,  PESSOA_FUNC, PESSOA_PESS "
            vSQL = vSQL & " WHERE mteCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
            vSQL = vSQL & " AND mteCodPessoa = pfuCodPessoa"
            vSQL = vSQL & " AND mteCodPessoa = pesCodPessoa"
            vSQL = vSQL & " AND (pfuDtTerminoContrato BETWEEN " & oLib.CR_FormatData(vData1, HSIS.BDClasse) & " AND " & oLib.CR_FormatData(vData2, HSIS.BDClasse)
            vSQL = vSQL & " OR   pfuDtTermProrrogContr BETWEEN " & oLib.CR_FormatData(vData1, HSIS.BDClasse) & " AND " & oLib.CR_FormatData(vData2, HSIS.BDClasse) & ")"
            vSQL = vSQL & " AND mteUltSituacao<>'3'"
            vSQL = vSQL & " AND mteCandidato = 0"
            vSQL = vSQL & " ORDER BY mteNroFilial, mteNomeExtenso ASC"

            rRec = HSIS.BDConexao.Execute(vSQL)
            ' With no rows the report is never displayed and the function still returns 0.
            If rRec.EOF Then
                GoTo Goto_Exit
            End If

            While Not rRec.EOF

                ' Null dates become ten spaces so the columns after them stay aligned with rows
                ' that carry a date.
                If cVB6.IsNull6(rRec.Fields("pfuDtTerminoContrato").Value) Then
                    vDtVencto1 = Space(10)
                Else
                    vDtVencto1 = rRec.Fields("pfuDtTerminoContrato").Value
                End If

                If cVB6.IsNull6(rRec.Fields("pfuDtTermProrrogContr").Value) Then
                    vDtVencto2 = Space(10)
                Else
                    vDtVencto2 = rRec.Fields("pfuDtTermProrrogContr").Value
                End If

                ' Format "0000" zero-pads the branch, e.g. 7 becomes "0007"; the ten "@"
                ' placeholders right-align the registration number in ten characters, e.g. "123"
                ' becomes seven spaces then "123".
                objRESVcto.CR_GravaTexto("Fil.: " & VB6.Format6(rRec.Fields("mteNroFilial").Value, "0000") & "  Vcto.: " & vDtVencto1 & Space(1) & " Prorrog.: " & vDtVencto2 & Space(1) & VB6.Format6(rRec.Fields("mteNroMatrExterno").Value, "@@@@@@@@@@") & " " & rRec.Fields("pesTipoPessoa").Value & "-" & rRec.Fields("mteNomeExtenso").Value & " (Lot.: " & rRec.Fields("pfuCodLotacao").Value & ")")

                rRec.MoveNext()

            End While

            ' Shown only after every row has been written; this branch leaves the return value at
            ' 0 even when rows were printed.
            objRESVcto.CR_ExibeResumo(True)

        End If


' Both the normal path and the error handler end here; the Nothing check covers an error raised
' before the query returned a recordset.
Goto_Exit:
        If Not rRec Is Nothing Then
            rRec.Close()
        End If

        rRec = Nothing
        Exit Function

' Any runtime error returns 0, is passed to the shared error handler with a context label, and
' resumes at the exit label so the recordset is still closed.
Rotina_Erro:
        CR_fVerifVctoContrato = False
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica Contratos a Vencer")
        Resume Goto_Exit

    End Function

    Public Function CR_fVerifVctoCursos(ByVal pCodEmpresa As String, ByRef pTipoPesquisa As Short, ByRef pDiasMens As Short) As Short

        '---------------------------------------------------------
        'Objetivo....: Verificar, no período, os Cursos a Vencer
        'Parâmetros..: pCodEmpresa = Variável que indica o cód. da empresa a ser verificada
        '              pTipoPesquisa = Indica o tipo de pesquisa: 1:Acesso /2:Lista geral
        '              pDiasMens     = Nro dias para Verific. dos cursos
        'Data........: 12/10/97
        '---------------------------------------------------------

        Dim rRec As ADODB.Recordset 'Pessoas à serem verificadas

        Dim objRESVcto As CRResMgr80.CRGerenciadorResumos
        Dim vData1 As Date
        Dim vData2 As Date
        Dim vSQL As String = ""

        On Error GoTo Rotina_Erro

        ' Same result rules as the contract check: 0 on a zero day count, an empty result, listing
        ' mode or error, and 1 when mode 1 finds a person.
        CR_fVerifVctoCursos = False
        If pDiasMens = 0 Then Exit Function

        vData1 = VB.Today
        ' Same inclusive window as the contract check: today through today plus pDiasMens minus
        ' one days.
        vData2 = cVB6.DateAdd6("d", pDiasMens - 1, vData1)

        If pTipoPesquisa = 2 Then

            objRESVcto = New CRResMgr80.CRGerenciadorResumos
            With objRESVcto
                .CR_DirTemp = HSIS.DiretorioTemp
                .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.CR_RES_ARQUIVO_TEXTO
                .CR_NomeArquivo = "CursosVenc"
                .CR_NroEstacao = HSIS.NroEstacao
                .CR_Titulo = "Relação de Cursos a Vencer nos Próximos " & pDiasMens & " Dias"
                .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)

                .CR_GravaTexto("Cursos a Vencer nos Próximos " & pDiasMens & " Dias")
                ' The header states that only concluded courses are listed, matching the Situacao
                ' = 1 filter in both queries.
                .CR_GravaTexto("Somente Cursos com Situação Concluído ")
                .CR_GravaTexto("Período de Verificação: " & vData1 & " a " & vData2)
                .CR_GravaTexto("Arquivo: CursosVenc")
                .CR_GravaTexto("*---------------------------------------")
            End With

        End If

        If pTipoPesquisa = 1 Then
            'SELECIONA TODOS OS Colaboradores REGISTRADOS P/ VERIF. VENC. C/TERMINO NO INTERVALO.

            vSQL = "SELECT mteCodPessoa"
            vSQL = vSQL & " FROM MATRICULA_EXTERNA, CRL_TREINAMENTO, TRN_CURSO, TRN_EVENTO"
            vSQL = vSQL & " WHERE mteCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
            vSQL = vSQL & " AND mteCodPessoa = CodPessoa"
            vSQL = vSQL & " AND CodEmpresa = crsCodEmpresa"
            vSQL = vSQL & " AND CodCurso = crsCodCurso"
            vSQL = vSQL & " AND CodEmpresa = eveCodEmpresa"
            vSQL = vSQL & " AND CodCurso = eveCodCurso"
            vSQL = vSQL & " AND CodEvento = eveCodEvento"
            ' Situacao = 1 is applied in the outer query and again inside the subquery, so both
            ' the candidate date and the maximum it is compared with come from the same set of
            ' completed events.
            vSQL = vSQL & " AND Situacao = 1"
            ' This correlated subquery keeps only the person's latest expiration across their
            ' completed training events. A person is listed only when that latest date falls in the
            ' window, so an older course expiring soon is not reported if a later expiration
            ' exists.
            vSQL = vSQL & " AND eveDataVencimento = (SELECT MAX(eveDataVencimento) FROM CRL_TREINAMENTO, TRN_EVENTO "
            vSQL = vSQL & " WHERE Situacao = 1 AND CodEmpresa = eveCodEmpresa"
            vSQL = vSQL & " AND CodCurso = eveCodCurso"
            vSQL = vSQL & " AND CodEvento = eveCodEvento"
            vSQL = vSQL & " AND mteCodPessoa = CodPessoa)"
            vSQL = vSQL & " AND eveDataVencimento BETWEEN " & oLib.CR_FormatData(vData1, HSIS.BDClasse) & " AND " & oLib.CR_FormatData(vData2, HSIS.BDClasse)
            vSQL = vSQL & " AND mteUltSituacao<>'3'"
            vSQL = vSQL & " AND mteCandidato = 0"

            rRec = HSIS.BDConexao.Execute(vSQL)
            If rRec.EOF Then
                CR_fVerifVctoCursos = False
            Else
                CR_fVerifVctoCursos = 1
            End If

        Else

            ' The listing repeats the mode-1 joins and latest-expiration filter, adding
            ' PESSOA_FUNC and PESSOA_PESS for pfuCodLotacao and pesTipoPessoa, and sorts by branch
            ' then name.
            vSQL = "SELECT mteCodPessoa, eveDataVencimento,mteCodEmpresa, mteNroFilial, mteNroMatrExterno, mteNomeExtenso, pfuCodLotacao, pesTipoPessoa"
            vSQL = vSQL & " FROM MATRICULA_EXTERNA, CRL_TREINAMENTO, TRN_CURSO, TRN_EVENTO, PESSOA_FUNC, PESSOA_PESS"
            vSQL = vSQL & " WHERE mteCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
            vSQL = vSQL & " AND mteCodPessoa = CodPessoa"
            vSQL = vSQL & " AND mteCodPessoa = pfuCodPessoa"
            vSQL = vSQL & " AND mteCodPessoa = pesCodPessoa"
            vSQL = vSQL & " AND CodEmpresa = crsCodEmpresa"
            vSQL = vSQL & " AND CodCurso = crsCodCurso"
            vSQL = vSQL & " AND CodEmpresa = eveCodEmpresa"
            vSQL = vSQL & " AND CodCurso = eveCodCurso"
            vSQL = vSQL & " AND CodEvento = eveCodEvento"
            vSQL = vSQL & " AND Situacao = 1"
            vSQL = vSQL & " AND eveDataVencimento = (SELECT MAX(eveDataVencimento) FROM CRL_TREINAMENTO, TRN_EVENTO "
            vSQL = vSQL & " WHERE Situacao = 1 AND CodEmpresa = eveCodEmpresa"
            vSQL = vSQL & " AND CodCurso = eveCodCurso"
            vSQL = vSQL & " AND CodEvento = eveCodEvento"
            vSQL = vSQL & " AND mteCodPessoa = CodPessoa)"
            vSQL = vSQL & " AND eveDataVencimento BETWEEN " & oLib.CR_FormatData(vData1, HSIS.BDClasse) & " AND " & oLib.CR_FormatData(vData2, HSIS.BDClasse)
            vSQL = vSQL & " AND mteUltSituacao<>'3'"
            vSQL = vSQL & " AND mteCandidato = 0"
            vSQL = vSQL & " ORDER BY mteNroFilial, mteNomeExtenso ASC"

            rRec = HSIS.BDConexao.Execute(vSQL)
            If rRec.EOF Then
                GoTo Goto_Exit
            End If

            While Not rRec.EOF

                ' Same line layout as the contract listing, but with a single expiry date and no
                ' extension column; a person with several completed events sharing the same latest
                ' date gets one line per such event, since the joins return a row for each.
                objRESVcto.CR_GravaTexto("Fil.: " & VB6.Format6(rRec.Fields("mteNroFilial").Value, "0000") & "  Vcto.: " & rRec.Fields("eveDataVencimento").Value & Space(1) & VB6.Format6(rRec.Fields("mteNroMatrExterno").Value, "@@@@@@@@@@") & " " & rRec.Fields("pesTipoPessoa").Value & "-" & rRec.Fields("mteNomeExtenso").Value & " (Lot.: " & rRec.Fields("pfuCodLotacao").Value & ")")

                rRec.MoveNext()
            End While

            ' Displayed after the loop; this branch also leaves the result at 0.
            objRESVcto.CR_ExibeResumo(True)

        End If

Goto_Exit:
        If Not rRec Is Nothing Then
            rRec.Close()
        End If

        rRec = Nothing
        Exit Function

' Error path mirrors the contract check: result 0, shared handler, then cleanup.
Rotina_Erro:
        CR_fVerifVctoCursos = False
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica Cursos a Vencer")
        Resume Goto_Exit

    End Function


    ''' <summary>
    ''' Takes no company or day count: it reads every open notice, returns 1 when at least one
    ''' exists regardless of mode, and displays the report only in mode 2.
    ''' </summary>
    Public Function CR_fVerifAvisosSistema(ByRef pTipoPesquisa As Short) As Short

        '---------------------------------------------------------
        'Objetivo....: Verificar, no período, Vencimentos Definitivos,
        '              Alterações de Salário, Dados Bancários, Exclusões, Inclusões
        'Parâmetros..: pTipoPesq : indica o tipo: 1-Verificar Avisos Acesso ou
        '                                        2-Listagem
        'Data........: 09/07/2002
        '---------------------------------------------------------
        Dim rRec As ADODB.Recordset 'Pessoas à serem verificadas

        ' Declared As New, so the report object exists on every call, though it is filled only
        ' when open notices are found.
        Dim objRESAvisos As New CRResMgr80.CRGerenciadorResumos

        Dim vSQL As String = ""
        Dim vTipoAviso As Short
        Dim vDescTipoAviso As String = ""
        Dim iTipoAvisoAnt As Short
        Dim iCodPessoa As Integer

        On Error GoTo Rotina_Erro

        CR_fVerifAvisosSistema = False

        vSQL = "SELECT ecaTipoAviso, ecaDataAviso, ecaHoraAviso, ecaCodUsuario, "
        vSQL = vSQL & " ecaCodIsolam, ecaCodPessoa, ecaCodUsuarioNovo, ecaTextoMens, ecaSituacao "
        vSQL = vSQL & " FROM EML_CONTROLE_AVISO"
        vSQL = vSQL & " WHERE "
        ' Only rows still open (ecaSituacao = 0) are read; ordering by type keeps each notice type
        ' in one contiguous block, which the header logic below relies on.
        vSQL = vSQL & " ecaSituacao = 0"
        'REGISTROS AINDA NÃO ENVIADOS PARA O LOG ("0"=Registro em aberto)
        vSQL = vSQL & " ORDER BY ecaTipoAviso ASC"

        rRec = HSIS.BDConexao.Execute(vSQL)
        ' With no open notices nothing is written and the result stays 0.
        If Not rRec.EOF Then

            CR_fVerifAvisosSistema = 1

            With objRESAvisos
                .CR_DirTemp = HSIS.DiretorioTemp
                .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.CR_RES_ARQUIVO_TEXTO
                .CR_NomeArquivo = "AvisosSistema"
                .CR_NroEstacao = HSIS.NroEstacao
                .CR_Titulo = "Relação de avisos e alertas de alterações"
                .CR_GravaTexto("Houveram alterações no sistema!")
                .CR_GravaTexto("Arquivo: AvisosSistema")
            End With

            ' Starting at 0 makes the first row of any type other than 0 open a section header.
            iTipoAvisoAnt = 0
            iCodPessoa = 0

            While Not rRec.EOF

                ' Prefixing "0" turns a Null field into the string "0" and leaves a number intact
                ' once converted, e.g. Null becomes 0 and 5 becomes "05", then 5.
                vTipoAviso = 0 & rRec.Fields("ecaTipoAviso").Value 'Tipo do Aviso
                iCodPessoa = 0 & rRec.Fields("ecaCodPessoa").Value 'Pessoa

                ' A type outside 1 to 7 matches no case and keeps the description from the
                ' previous row, or an empty string on the first row.
                Select Case vTipoAviso
                    Case 1 : vDescTipoAviso = "Aviso de Alteração de Salário:"
                    Case 2 : vDescTipoAviso = "Aviso de Alteração de Dados Bancários:"
                    Case 3 : vDescTipoAviso = "Exclusão de Colaborador no Módulo Dicionário de Dados:"
                    Case 4 : vDescTipoAviso = "Reabertura de Folha de Pagamento:"
                    Case 5 : vDescTipoAviso = "Criação de novos usuários no Sistema Mitadex:"
                    ' For type 6 the wording depends on the customer identifier in HSIS.CustomID.
                    Case 6
                        If HSIS.CustomID = "CST0013" Then vDescTipoAviso = "Pagamento do Adiantamento do 13º Salário (fora da folha do 13º Salário de Novembro, Dezembro e folha de Férias):" Else vDescTipoAviso = "Ocorrência de rubrica em folha:"
                    Case 7 : vDescTipoAviso = "Programação de Férias:"
                End Select

                ' Because rows are sorted by type, a change of type marks the start of a new
                ' block, so the header is written once per block.
                If vTipoAviso <> iTipoAvisoAnt Then
                    objRESAvisos.CR_GravaTexto("")
                    objRESAvisos.CR_GravaTexto("*-----------------------------------------------------------------------------------------------------------------")
                    objRESAvisos.CR_GravaTexto(vDescTipoAviso)
                    objRESAvisos.CR_GravaTexto("*-----------------------------------------------------------------------------------------------------------------")
                End If

                objRESAvisos.CR_GravaTexto("")
                objRESAvisos.CR_GravaTexto("Cód. Usuário: " & rRec.Fields("ecaCodUsuario").Value) 'Cód Usuário que fez a alteração
                objRESAvisos.CR_GravaTexto("Data/Hora: " & rRec.Fields("ecaDataAviso").Value & " - " & rRec.Fields("ecaHoraAviso").Value) 'Data/Horário da alteração

                ' A zero person code, including a Null field, means the notice concerns no
                ' collaborator, so the lookup of external registration and name is skipped.
                If iCodPessoa > 0 Then 'Alguma alteração?
                    objRESAvisos.CR_GravaTexto("Colaborador alterado: " & CR77Lib.oModObj.CR_fGetMatrExterna(iCodPessoa) & " - " & CR77Lib.oModObj.CR_fGetNomePessoa(iCodPessoa))
                End If

                objRESAvisos.CR_GravaTexto("Descrição: " & rRec.Fields("ecaTextoMens").Value) 'Texto descritivo do aviso

                ' Saved after writing the row so the next row can be compared against it.
                iTipoAvisoAnt = 0 & rRec.Fields("ecaTipoAviso").Value 'Tipo do Aviso

                rRec.MoveNext()

            End While

            ' The report is filled in both modes but displayed only for mode 2; mode 1 uses just
            ' the return value.
            If pTipoPesquisa = 2 Then objRESAvisos.CR_ExibeResumo(True) 'Listar ?

        End If

' Shared cleanup for the normal path and the error handler; the Nothing check covers a failure
' before the query returned.
Goto_Exit:
        If Not rRec Is Nothing Then
            rRec.Close()
        End If

        rRec = Nothing
        Exit Function

' Any runtime error returns 0, goes to the shared error handler with its context label, and
' resumes at cleanup.
Rotina_Erro:
        CR_fVerifAvisosSistema = False
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica Avisos do Sistema")
        Resume Goto_Exit

    End Function

End Class
