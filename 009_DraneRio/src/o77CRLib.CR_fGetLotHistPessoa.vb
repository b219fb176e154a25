' Reads personnel lookups from the open HSIS.BDConexao connection: a person's lotação history,
' labor type of a lotação, bank-specific edit masks, external registration numbers, and the names
' of banks, agencies, areas and cost centers. Each function builds a SQL string, doubling single
' quotes in text values, runs it once (or in a loop for the mask search) and reads the first row
' or walks the recordset. Results come back through the return value or ByRef parameters, which
' are reset before the query so callers see empty values on a miss. Every recordset is closed and
' released at TrataFim, and CR_fGetMatrOuPessoa also sets the class field mvarNomePessoa.
Option Strict Off
Option Explicit On

Imports ADODB
Partial Friend Class o77CRLib

    ''' <summary>
    ''' Returns True when the query ran, even if no row matched, so callers must check pCodLot for
    ''' "" to tell "no lotação at that date" from a hit; False only after an error.
    ''' </summary>
    Public Function CR_fGetLotHistPessoa(ByVal pCodPessoa As Integer, ByVal pDataF As Object, ByRef pCodLot As String, ByRef pNomeLot As String, ByRef pDataHist As Object) As Boolean
        Dim xSQL As String = ""
        Dim ADORs As ADODB.Recordset

        On Error GoTo Erro

        CR_fGetLotHistPessoa = False
        pCodLot = ""
        pNomeLot = ""
        pDataHist = ""

        xSQL = "SELECT hltDataEntrada,hltCodLotacao,lotDenominacao "
        xSQL = xSQL & " FROM HIST_LOTACAO,LOTACAO "
        xSQL = xSQL & " WHERE hltCodLotacao=lotCodLotacao"
        ' Filtering on P_EmpLotac restricts the history to lotações of that company, so a row for
        ' another company's lotação is skipped even if it is more recent.
        xSQL = xSQL & " AND lotCodEmpresa='" & Replace(P_EmpLotac, "'", "''") & "'"
        xSQL = xSQL & " AND hltCodPessoa = " & pCodPessoa
        xSQL = xSQL & " AND hltDataEntrada <= " & CR77Lib.oLib.CR_FormatData(pDataF, HSIS.BDClasse)
        ' Descending order makes the first row the latest entry on or before pDataF; e.g. entries
        ' on 01/02 and 01/06 with pDataF 15/07 yield the 01/06 row.
        xSQL = xSQL & " ORDER BY hltDataEntrada DESC"
        ADORs = HSIS.BDConexao.Execute(xSQL)

        If Not ADORs.EOF Then
            pCodLot = ADORs.Fields("hltCodLotacao").Value
            pNomeLot = ADORs.Fields("lotDenominacao").Value
            pDataHist = ADORs.Fields("hltDataEntrada").Value
        End If

        CR_fGetLotHistPessoa = True

TrataFim:
        ' ADORs stays Nothing if Execute fails, so the check keeps the error path from failing
        ' again here.
        If Not ADORs Is Nothing Then ADORs.Close()
        ADORs = Nothing
        Exit Function

Erro:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Lotação do Colaborador")
        pCodLot = ""
        pNomeLot = ""
        pDataHist = ""
        CR_fGetLotHistPessoa = False
        Resume TrataFim

    End Function

    ''' <summary>
    ''' Complements CR_fGetLotHistPessoa: it returns the first entry date strictly after pDataF, so
    ''' together they bound the period in which the found lotação holds; pDataHist stays "" when no
    ''' later entry exists.
    ''' </summary>
    Public Function CR_fGetLotProxHist(ByVal pCodPessoa As Integer, ByVal pDataF As Object, ByRef pDataHist As Object) As Boolean
        Dim xSQL As String = ""
        Dim ADORs As ADODB.Recordset

        On Error GoTo Erro

        CR_fGetLotProxHist = False
        pDataHist = ""

        xSQL = "SELECT hltDataEntrada "
        xSQL = xSQL & " FROM HIST_LOTACAO "
        ' No company filter is applied, unlike CR_fGetLotHistPessoa, so a later entry in any
        ' company ends the period.
        xSQL = xSQL & " WHERE"
        xSQL = xSQL & " hltCodPessoa = " & pCodPessoa
        xSQL = xSQL & " AND hltDataEntrada > " & CR77Lib.oLib.CR_FormatData(pDataF, HSIS.BDClasse)
        xSQL = xSQL & " ORDER BY hltDataEntrada ASC"
        ADORs = HSIS.BDConexao.Execute(xSQL)

        If Not ADORs.EOF Then
            pDataHist = ADORs.Fields("hltDataEntrada").Value
        End If

        CR_fGetLotProxHist = True

TrataFim:
        If Not ADORs Is Nothing Then ADORs.Close()
        ADORs = Nothing
        Exit Function

Erro:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Próxima Lotação do Colaborador")
        CR_fGetLotProxHist = False

        Resume TrataFim

    End Function

    ''' <summary>
    ''' Returns 0 when a mask is found and 1 otherwise; errors never propagate because of On Error
    ''' Resume Next, so a failed query also ends with 1 and empty outputs.
    ''' </summary>
    Public Function CR_fGetMascEdicao(ByVal pNMasc As Short, ByVal pCrit As Object, ByRef pMascara As Object, ByRef pFormato As Object) As Short
        Dim xSQL As String = ""
        Dim ADORs As ADODB.Recordset = Nothing
        Dim ADORs_Bco As ADODB.Recordset = Nothing
        Dim xCodBanco As Object = Nothing
        Dim xLim As Short

        On Error Resume Next

        CR_fGetMascEdicao = 1
        pFormato = ""
        pMascara = ""

        xSQL = "SELECT masEdicaoFormat, masEdicaoMask FROM MASCARA_EDICAO "
        xSQL = xSQL & " WHERE masNroCampo=" & CStr(pNMasc)
        xSQL = xSQL & " AND masCampoDesemp='" & Replace("" & pCrit, "'", "''") & "'"

        ADORs = HSIS.BDConexao.Execute(xSQL)

        ' A direct match on the criterion wins; only on a miss and only for field numbers 1 to 3
        ' does the search fall back to the bank's agencies.
        If Not ADORs.EOF Then
            CR_fGetMascEdicao = 0
            pFormato = ADORs.Fields("masEdicaoFormat").Value
            pMascara = ADORs.Fields("masEdicaoMask").Value
        Else
            If pNMasc = 1 Or pNMasc = 2 Or pNMasc = 3 Then
                ' The fallback searches by the bank number that CR_f76GetNroBanco returns for
                ' pCrit, then tries each agency code of that bank in ascending order.
                xCodBanco = CR_f76GetNroBanco(pCrit)

                'BUSCA MÁSCARA DE EDIÇÃO ESPECÍFICA PARA O BANCO
                xSQL = "SELECT bcoCodBancoAgencia FROM BANCO_AGENCIA WHERE bcoCodBanco = '" & Replace("" & xCodBanco, "'", "''") & "'"
                xSQL = xSQL & " ORDER BY bcoCodBancoAgencia "

                ADORs_Bco = HSIS.BDConexao.Execute(xSQL)

                xLim = 0
                While Not ADORs_Bco.EOF

                    xLim = xLim + 1
                    ' Caps the fallback at ten agencies; the eleventh row ends the search with
                    ' result 1. For field numbers 1 to 3, the only ones that reach this loop, the
                    ' Select jumps straight to cleanup.
                    If xLim = 11 Then
                        CR_fGetMascEdicao = 1
                        Select Case pNMasc
                            Case 1, 2, 3
                                GoTo TrataFim
                        End Select
                        Exit While
                    End If

                    xSQL = "SELECT masEdicaoFormat, masEdicaoMask FROM MASCARA_EDICAO "
                    xSQL = xSQL & " WHERE masNroCampo=" & CStr(pNMasc)
                    xSQL = xSQL & " AND masCampoDesemp ='" & Replace(Trim(ADORs_Bco.Fields("bcoCodBancoAgencia").Value), "'", "''") & "'"

                    ' The previous mask recordset is closed before being replaced, so only one
                    ' mask query is open at a time.
                    If Not ADORs Is Nothing Then ADORs.Close()
                    ADORs = HSIS.BDConexao.Execute(xSQL)

                    If Not ADORs.EOF Then
                        CR_fGetMascEdicao = 0
                        pFormato = ADORs.Fields("masEdicaoFormat").Value
                        pMascara = ADORs.Fields("masEdicaoMask").Value
                        ' The first agency with a mask wins, so the ORDER BY decides which
                        ' agency's mask is used when several have one.
                        Exit While
                    End If

                    ADORs_Bco.MoveNext()
                End While
            End If
        End If

TrataFim:
        If Not ADORs Is Nothing Then ADORs.Close()
        ADORs = Nothing
        If Not ADORs_Bco Is Nothing Then ADORs_Bco.Close()
        ADORs_Bco = Nothing
        Exit Function

    End Function


    ''' <summary>
    ''' Same agency loop as the fallback in CR_fGetMascEdicao, but pCrit is taken directly as the
    ''' bank code, with no direct lookup on the criterion first.
    ''' </summary>
    Public Function CR_fGetMascEdicaoCodBcoBacen(ByVal pNMasc As Short, ByVal pCrit As Object, ByRef pMascara As Object, ByRef pFormato As Object) As Short
        Dim xSQL As String = ""
        Dim ADORs As ADODB.Recordset
        Dim ADORs_Bco As ADODB.Recordset
        Dim xCodBanco As Object = Nothing
        Dim xLim As Short

        On Error Resume Next

        CR_fGetMascEdicaoCodBcoBacen = 1
        pFormato = ""
        pMascara = ""

        xCodBanco = pCrit

        'BUSCA MÁSCARA DE EDIÇÃO ESPECÍFICA PARA O BANCO
        xSQL = "SELECT bcoCodBancoAgencia FROM BANCO_AGENCIA WHERE bcoCodBanco = '" & Replace("" & xCodBanco, "'", "''") & "'"
        xSQL = xSQL & " ORDER BY bcoCodBancoAgencia "

        ADORs_Bco = HSIS.BDConexao.Execute(xSQL)

        xLim = 0
        While Not ADORs_Bco.EOF

            xLim = xLim + 1
            ' Only the first ten agencies of the bank are tried; with more agencies and no match
            ' among those ten, the result stays 1.
            If xLim = 11 Then
                CR_fGetMascEdicaoCodBcoBacen = 1
                Exit While
            End If

            xSQL = "SELECT masEdicaoFormat, masEdicaoMask FROM MASCARA_EDICAO "
            xSQL = xSQL & " WHERE masNroCampo=" & CStr(pNMasc)
            xSQL = xSQL & " AND masCampoDesemp ='" & Replace(Trim(ADORs_Bco.Fields("bcoCodBancoAgencia").Value), "'", "''") & "'"

            If Not ADORs Is Nothing Then ADORs.Close()
            ADORs = HSIS.BDConexao.Execute(xSQL)

            If Not ADORs.EOF Then
                CR_fGetMascEdicaoCodBcoBacen = 0
                pFormato = ADORs.Fields("masEdicaoFormat").Value
                pMascara = ADORs.Fields("masEdicaoMask").Value
                Exit While
            End If

            ADORs_Bco.MoveNext()
        End While

TrataFim:
        If Not ADORs Is Nothing Then ADORs.Close()
        ADORs = Nothing
        If Not ADORs_Bco Is Nothing Then ADORs_Bco.Close()
        ADORs_Bco = Nothing
        Exit Function

    End Function

    ''' <summary>
    ''' Returns the external registration of the first row found for the person, or 0 when none
    ''' exists or the query fails, so 0 cannot be told apart from an error.
    ''' </summary>
    Public Function CR_fGetMatrExterna(ByVal pCodPessoa As Integer) As Integer
        Dim xSQL As String = ""

        On Error GoTo Erro

        Dim ADORs As ADODB.Recordset

        xSQL = "SELECT * FROM MATRICULA_EXTERNA"
        xSQL = xSQL & " WHERE mteCodPessoa = " & pCodPessoa

        ADORs = HSIS.BDConexao.Execute(xSQL)

        If ADORs.EOF Then
            CR_fGetMatrExterna = 0
        Else
            CR_fGetMatrExterna = ADORs.Fields("mteNroMatrExterno").Value
        End If

TrataFim:
        If Not ADORs Is Nothing Then ADORs.Close()
        ADORs = Nothing

        Exit Function

Erro:
        CR_fGetMatrExterna = 0

        Resume TrataFim

    End Function

    ''' <summary>
    ''' Gives the lowest existing registration for the company, key branch and grouping, or 1 when
    ''' none exists; -1 signals an error. E.g. registrations 5 and 7 give 5, an empty set gives 1.
    ''' </summary>
    Public Function CR_fGetMatrInicial(ByVal pEmp As String, ByVal pFilCh As Short, ByVal pFilial As Short, ByVal pCdAgr As String, ByVal pCand As Short, ByVal pDemit As Boolean) As Integer
        Dim xSQL As String = ""

        On Error GoTo Erro

        Dim ADORs As ADODB.Recordset

        xSQL = "SELECT Min(mteNroMatrExterno) as M FROM MATRICULA_EXTERNA "
        xSQL = xSQL & " WHERE mteCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        xSQL = xSQL & " AND mteNroFilialChave = " & pFilCh

        ' A pFilial of 0 or less drops the branch filter, taking the minimum over all branches
        ' under the key branch.
        If pFilial > 0 Then
            xSQL = xSQL & " AND mteNroFilial = " & pFilial
        End If

        xSQL = xSQL & " AND mteCodAgrupMatr = '" & Replace(pCdAgr, "'", "''") & "'"
        xSQL = xSQL & " AND mteCandidato =" & pCand

        ' With pDemit False, rows whose last situation is '3' are left out of the minimum.
        If pDemit = False Then
            xSQL = xSQL & " AND mteUltSituacao<>'3'"
        End If

        ADORs = HSIS.BDConexao.Execute(xSQL)

        If ADORs.EOF Then
            CR_fGetMatrInicial = 1
        Else
            ' MIN over no rows still returns one row with a null value, so the null check, not
            ' EOF, is what normally yields 1.
            If VBLibrary.VB6VariantMethods.IsNull6(ADORs.Fields("M").Value) Then
                CR_fGetMatrInicial = 1
            Else
                CR_fGetMatrInicial = ADORs.Fields("M").Value
            End If
        End If

TrataFim:
        If Not ADORs Is Nothing Then ADORs.Close()
        ADORs = Nothing

        Exit Function

Erro:
        CR_fGetMatrInicial = -1

        Resume TrataFim

    End Function

    ''' <summary>
    ''' Looks up a registration either by number or by person code and returns the registration
    ''' number when ptipo2 is 1, otherwise the person code; -1 means not found or error, and
    ''' mvarNomePessoa is set to the name or "".
    ''' </summary>
    Public Function CR_fGetMatrOuPessoa(ByVal pCodEmpr As String, ByVal pFilialChave As Short, ByVal pCodAgr As String, ByVal pCand As Short, ByVal pCodPesq As Object, ByVal pTipo1 As Short, ByRef ptipo2 As Short) As Integer
        Dim xSQL As String = ""

        On Error GoTo Erro

        Dim ADORs As Recordset

        ' For customer CST0007 with search type 5, the query joins person and person-type tables
        ' so the grouping filter is taken from the person type rather than from the registration.
        If mvarCustomID = "CST0007" And pTipo1 = 5 Then

            xSQL = "SELECT MATRICULA_EXTERNA.* FROM MATRICULA_EXTERNA, PESSOA_PESS, TIPO_PESSOA"

            ' The company filter is added when registration control is on or the search type is
            ' not 5; otherwise the WHERE starts directly with the key branch, e.g. type 5 with
            ' control off matches any company.
            If P_InsControleMatricula = 1 Then
                xSQL = xSQL & " WHERE mteCodEmpresa = '" & Replace(pCodEmpr, "'", "''") & "' AND"
            ElseIf pTipo1 <> 5 Then
                xSQL = xSQL & " WHERE mteCodEmpresa = '" & Replace(pCodEmpr, "'", "''") & "' AND"
            Else
                xSQL = xSQL & " WHERE"
            End If

            xSQL = xSQL & " mteCodPessoa = pesCodPessoa"
            xSQL = xSQL & " AND pesTipoPessoa = tppCodTipoPessoa"
            xSQL = xSQL & " AND mteNroFilialChave = " & pFilialChave

            If P_InsMatriculaPorAgrupamento = 1 Then
                xSQL = xSQL & " AND tppCodEspAgrupMatr='" & Replace(pCodAgr, "'", "''") & "'"
            End If

        Else
            xSQL = "SELECT * FROM MATRICULA_EXTERNA "

            If P_InsControleMatricula = 1 Then
                xSQL = xSQL & " WHERE mteCodEmpresa = '" & Replace(pCodEmpr, "'", "''") & "' AND"
            ElseIf pTipo1 <> 5 Then
                xSQL = xSQL & " WHERE mteCodEmpresa = '" & Replace(pCodEmpr, "'", "''") & "' AND"
            Else
                xSQL = xSQL & " WHERE"
            End If

            xSQL = xSQL & " mteNroFilialChave = " & pFilialChave

            If P_InsMatriculaPorAgrupamento = 1 Then
                xSQL = xSQL & " and mteCodAgrupMatr = '" & Replace(pCodAgr, "'", "''") & "'"
            End If

        End If

        ' Types 1 and 5 search by registration, 2 by person, 3 and 4 do the same but exclude
        ' situation '3'. CLng raises an error on a non-numeric pCodPesq, which returns -1 through
        ' Erro.
        Select Case pTipo1
            Case 1, 5
                xSQL = xSQL & " and mteNroMatrExterno=" & CStr(CLng(pCodPesq))
            Case 2
                xSQL = xSQL & " and mteCodPessoa=" & CStr(CLng(pCodPesq))
            Case 3
                xSQL = xSQL & " and mteNroMatrExterno=" & CStr(CLng(pCodPesq))
                xSQL = xSQL & " and mteUltSituacao<>'3'"
            Case 4
                xSQL = xSQL & " and mteCodPessoa=" & CStr(CLng(pCodPesq))
                xSQL = xSQL & " and mteUltSituacao<>'3'"
        End Select

        ' During an inclusion with admission approval on and pCand 0, every row except candidate 1
        ' qualifies; otherwise pCand 0 or 1 must match exactly and 2 or more applies no candidate
        ' filter.
        If I_AprovAdmissao = 1 And pCand = 0 And mvarInclusao = 1 Then
            xSQL = xSQL & " and mteCandidato <> 1"
        Else
            If pCand < 2 Then
                xSQL = xSQL & " and mteCandidato =" & pCand
            End If
        End If

        ADORs = HSIS.BDConexao.Execute(xSQL)

        If ADORs.EOF Then
            CR_fGetMatrOuPessoa = -1
            mvarNomePessoa = ""
        Else
            If ptipo2 = 1 Then
                CR_fGetMatrOuPessoa = ADORs.Fields("mteNroMatrExterno").Value
            Else
                CR_fGetMatrOuPessoa = ADORs.Fields("mteCodPessoa").Value
            End If

            mvarNomePessoa = ADORs.Fields("mteNomeExtenso").Value
        End If

TrataFim:
        If Not ADORs Is Nothing Then ADORs.Close()
        ADORs = Nothing

        Exit Function

Erro:
        CR_fGetMatrOuPessoa = -1

        Resume TrataFim

    End Function


    ''' <summary>
    ''' Returns the labor type of a lotação only when exactly one is linked; with several it clears
    ''' both outputs but still returns True, so True with an empty code means "more than one", and
    ''' False means none or an error.
    ''' </summary>
    Public Function CR_fGetMDOPessoa(ByVal pEmp As String, ByVal pCodLot As String, ByRef pCodMDO As String, ByRef pDenomMDO As String) As Boolean
        Dim xSQL As String = ""
        Dim ADORs As ADODB.Recordset
        Dim xLim As Short

        On Error GoTo Erro

        CR_fGetMDOPessoa = False
        pCodMDO = ""
        pDenomMDO = ""

        xSQL = "SELECT * FROM LOTACAO_MDO, MAOOBRA"
        xSQL = xSQL & " WHERE "
        xSQL = xSQL & " lmoCodMaoObra = MAOOBRA.cadCodDetAssunto"
        xSQL = xSQL & " AND lmoCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        xSQL = xSQL & " AND lmoCodLotacao = '" & Replace(pCodLot, "'", "''") & "'"

        ADORs = HSIS.BDConexao.Execute(xSQL)

        If Not ADORs.EOF Then

            xLim = 0
            ' Each row overwrites the outputs and the counter counts the rows, e.g. three linked
            ' labor types leave xLim at 3 and trigger the reset below.
            While Not ADORs.EOF

                xLim = xLim + 1
                pCodMDO = "" & ADORs.Fields("lmoCodMaoObra").Value
                pDenomMDO = "" & ADORs.Fields("cadDenominacao").Value
                CR_fGetMDOPessoa = True

                ADORs.MoveNext()
            End While

            If xLim > 1 Then
                pCodMDO = ""
                pDenomMDO = ""
                CR_fGetMDOPessoa = True
            End If

        End If

TrataFim:
        If Not ADORs Is Nothing Then ADORs.Close()
        ADORs = Nothing
        Exit Function

Erro:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Mão de Obra da Lotação")
        pCodMDO = ""
        pDenomMDO = ""
        CR_fGetMDOPessoa = False
        Resume TrataFim

    End Function

    ''' <summary>
    ''' True only when the labor type is linked to the lotação in that company and exists in
    ''' MAOOBRA; errors are reported and give False.
    ''' </summary>
    Public Function CR_fGetMDOValida(ByVal pEmp As String, ByVal pCodLot As String, ByVal pCodMDO As String) As Boolean
        Dim xSQL As String = ""
        Dim ADORs As ADODB.Recordset

        On Error GoTo Erro

        CR_fGetMDOValida = False

        xSQL = "SELECT * FROM LOTACAO_MDO, MAOOBRA"
        xSQL = xSQL & " WHERE lmoCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        xSQL = xSQL & " AND lmoCodLotacao = '" & Replace(pCodLot, "'", "''") & "'"
        xSQL = xSQL & " AND lmoCodMaoObra = '" & Replace(pCodMDO, "'", "''") & "'"
        xSQL = xSQL & " AND lmoCodMaoObra = cadCodDetAssunto"

        ADORs = HSIS.BDConexao.Execute(xSQL)

        If Not ADORs.EOF Then
            CR_fGetMDOValida = True
        End If

TrataFim:
        If Not ADORs Is Nothing Then ADORs.Close()
        ADORs = Nothing
        Exit Function

Erro:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Valida Mão de Obra da Lotação")
        CR_fGetMDOValida = False
        Resume TrataFim

    End Function

    ''' <summary>
    ''' Returns "" for an unknown agency code; with On Error Resume Next any failure also leaves the
    ''' empty default in place.
    ''' </summary>
    Public Function CR_fGetNomeAgencia(ByRef pCodBanco As Object) As String
        Dim xSQL As String = ""
        Dim ADORs As ADODB.Recordset

        On Error Resume Next

        CR_fGetNomeAgencia = ""

        xSQL = "SELECT * FROM BANCO_AGENCIA WHERE bcoCodBancoAgencia = '" & Replace("" & pCodBanco, "'", "''") & "'"
        ADORs = HSIS.BDConexao.Execute(xSQL)

        If Not ADORs.EOF Then
            CR_fGetNomeAgencia = ADORs.Fields("bcoNomeAgencia").Value
        End If

        If Not ADORs Is Nothing Then ADORs.Close()
        ADORs = Nothing
        xSQL = ""

        Exit Function

    End Function

    ''' <summary>
    ''' Same lookup as CR_fGetNomeAgencia on the agency code, but it returns the bank name column of
    ''' that row.
    ''' </summary>
    Public Function CR_fGetNomeBanco(ByRef pCodBanco As Object) As String
        Dim xSQL As String = ""
        Dim ADORs As ADODB.Recordset

        On Error Resume Next

        CR_fGetNomeBanco = ""

        xSQL = "SELECT * FROM BANCO_AGENCIA WHERE bcoCodBancoAgencia = '" & Replace("" & pCodBanco, "'", "''") & "'"
        ADORs = HSIS.BDConexao.Execute(xSQL)

        If Not ADORs.EOF Then
            CR_fGetNomeBanco = ADORs.Fields("bcoNomeBanco").Value
        End If

        If Not ADORs Is Nothing Then ADORs.Close()
        ADORs = Nothing
        xSQL = ""

        Exit Function

    End Function

    Public Function CR_fGetNomeBancoAtivo(ByRef pCodBanco As Object) As String
        Dim xSQL As String = ""
        Dim ADORs As ADODB.Recordset

        On Error Resume Next

        CR_fGetNomeBancoAtivo = ""

        xSQL = "SELECT * FROM BANCO_AGENCIA WHERE bcoCodBancoAgencia = '" & Replace("" & pCodBanco, "'", "''") & "'"
        ' Only rows whose bcoHabilitado is 0 or null count, so a disabled code returns "" like an
        ' unknown one.
        xSQL = xSQL & " AND (bcoHabilitado = 0 OR bcoHabilitado Is Null)"
        ADORs = HSIS.BDConexao.Execute(xSQL)

        If Not ADORs.EOF Then
            CR_fGetNomeBancoAtivo = ADORs.Fields("bcoNomeBanco").Value
        End If

        If Not ADORs Is Nothing Then ADORs.Close()
        ADORs = Nothing
        xSQL = ""

        Exit Function

    End Function
    ''' <summary>
    ''' Returns the area's description for the company, or "" when not found or on error.
    ''' </summary>
    Public Function CR_fGetNomeCadArea(ByVal pEmp As String, ByVal pCodArea As Object) As String
        Dim xSQL As String = ""
        Dim ADORs As ADODB.Recordset

        On Error GoTo Erro

        CR_fGetNomeCadArea = ""

        xSQL = "SELECT * FROM CAD_AREA "
        xSQL = xSQL & " WHERE CodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        xSQL = xSQL & " AND CodArea = '" & Replace("" & pCodArea, "'", "''") & "'"

        ADORs = HSIS.BDConexao.Execute(xSQL)

        If Not ADORs.EOF Then
            CR_fGetNomeCadArea = ADORs.Fields("Denominacao").Value
        End If

TrataFim:
        If Not ADORs Is Nothing Then ADORs.Close()
        ADORs = Nothing
        Exit Function

Erro:
        CR_fGetNomeCadArea = ""
        Resume TrataFim

    End Function


    ''' <summary>
    ''' Returns "" both when the cost center does not exist and when the query fails.
    ''' </summary>
    Public Function CR_fGetNomeCCusto(ByVal pEmp As String, ByVal pCodCCusto As String) As String
        Dim xSQL As String = ""

        On Error GoTo Erro

        Dim ADORs As ADODB.Recordset

        xSQL = "SELECT * FROM CENTRO_CUSTO "
        xSQL = xSQL & " WHERE ccuCodEmpresa = '" & Replace(pEmp, "'", "''") & "' "
        xSQL = xSQL & " AND ccuCodCentroCusto = '" & Replace(pCodCCusto, "'", "''") & "'"

        ADORs = HSIS.BDConexao.Execute(xSQL)

        If ADORs.EOF Then
            CR_fGetNomeCCusto = ""
        Else
            CR_fGetNomeCCusto = ADORs.Fields("ccuDenominacao").Value
        End If

TrataFim:
        If Not ADORs Is Nothing Then ADORs.Close()
        ADORs = Nothing

        Exit Function

Erro:
        CR_fGetNomeCCusto = ""

        Resume TrataFim

    End Function


    ''' <summary>
    ''' Unlike CR_fGetNomeCCusto, the company owning the cost centers is taken from
    ''' EMPRESA_DESCRITOR: if company A's descriptor points dcrCodEmpCCusto to B, the center is
    ''' looked up under B.
    ''' </summary>
    Public Function CR_f77GetNomeCCustoDescr(ByVal pEmp As String, ByVal pCodCCusto As String) As String
        Dim xSQL As String = ""

        On Error GoTo Erro

        Dim ADORs As ADODB.Recordset

        xSQL = "SELECT * FROM CENTRO_CUSTO, EMPRESA_DESCRITOR "
        xSQL = xSQL & " WHERE dcrCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        xSQL = xSQL & " And dcrCodEmpCCusto = ccuCodEmpresa"
        xSQL = xSQL & " AND ccuCodCentroCusto = '" & Replace(pCodCCusto, "'", "''") & "'"

        ADORs = HSIS.BDConexao.Execute(xSQL)

        If ADORs.EOF Then
            CR_f77GetNomeCCustoDescr = ""
        Else
            CR_f77GetNomeCCustoDescr = ADORs.Fields("ccuDenominacao").Value
        End If

TrataFim:
        If Not ADORs Is Nothing Then ADORs.Close()
        ADORs = Nothing

        Exit Function

Erro:
        CR_f77GetNomeCCustoDescr = ""

        Resume TrataFim

    End Function

End Class
