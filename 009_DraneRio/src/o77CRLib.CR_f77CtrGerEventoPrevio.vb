Partial Friend Class o77CRLib

    ''' <summary>
    ''' Returns True only when the user declines to continue after the prompt about pending
    ''' prerequisites; False means go ahead, including when the check is switched off, nothing is
    ''' pending, or an error occurs.
    ''' </summary>
    Public Function CR_f77CtrGerEventoPrevio(ByVal pCodEvento As String) As Boolean
        On Error GoTo CR_f77CtrGerEventoPrevio_Erro
        Dim rsCrit As ADODB.Recordset
        Dim lSQL As String
        Dim sEventosPrevios As String
        CR_f77CtrGerEventoPrevio = False
        ' The check runs only when filial parameter 630 equals "1", with the filial taken from the
        ' company's eSocial parameter 1 through Val; otherwise the function leaves at once with
        ' False and no query.
        If (CR77Lib.oModObj.CR_f77GetParamFilialESocial(CR77LibLogin.ZENTATRA.CodEmpresa, Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.ZENTATRA.CodEmpresa, 1)), 630) <> "1") Then
            Exit Function
        End If
        ' The list is pre-joined with quote-comma-quote separators, so wrapping it in ('...')
        ' later yields a quoted IN list; for example "S-1000','S-1010" becomes IN
        ' ('S-1000','S-1010').
        sEventosPrevios = ""
        ' Codes not listed below, and S-1000 itself, leave the list empty, so the query becomes IN
        ' ('') and matches only rows whose CodEvento is empty.
        Select Case pCodEvento
            Case "S-1000"
                sEventosPrevios = ""
            Case "S-1005"
                sEventosPrevios = "S-1000"
            Case "S-1010"
                sEventosPrevios = "S-1000"
            Case "S-1020"
                sEventosPrevios = "S-1000"
            Case "S-1030"
                sEventosPrevios = "S-1000"
            Case "S-1035"
                sEventosPrevios = "S-1000"
            Case "S-1040"
                sEventosPrevios = "S-1000"
            Case "S-1050"
                sEventosPrevios = "S-1000"
            Case "S-1060"
                sEventosPrevios = "S-1000"
            Case "S-1070"
                sEventosPrevios = "S-1000"
            Case "S-1080"
                sEventosPrevios = "S-1000"
            ' Unlike the other cases, S-1200 and S-1202 also require the S-2xxx worker events, and
            ' S-1200 adds S-2300 and S-2306 on top of S-1202's list.
            Case "S-1200"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080','S-2100','S-2190','S-2200','S-2205','S-2206','S-2210','S-2220','S-2230','S-2240','S-2241','S-2300','S-2306"
            Case "S-1202"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080','S-2100','S-2190','S-2200','S-2205','S-2206','S-2210','S-2220','S-2230','S-2240','S-2241"
            Case "S-1207"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-1210"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-1250"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-1260"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-1270"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-1280"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-1295"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-1298"
                sEventosPrevios = "S-1000"
            Case "S-1299"
                sEventosPrevios = "S-1000"
            Case "S-1300"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-2100"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-2190"
                sEventosPrevios = "S-1000"
            Case "S-2200"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-2205"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-2206"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-2210"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-2220"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-2230"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-2240"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-2241"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-2250"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-2260"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-2298"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-2299"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-2300"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-2306"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-2399"
                sEventosPrevios = "S-1000','S-1010','S-1020','S-1030','S-1035','S-1040','S-1050','S-1060','S-1070','S-1080"
            Case "S-2400"
                sEventosPrevios = "S-1000"
        End Select
        ' Rows for this company with Situacao = 0 and any prerequisite code count as pending; the
        ' message shows the whole prerequisite list, not just the pending ones.
        lSQL = "SELECT * FROM ESO_CONTRL_GER_EVENTOS"
        lSQL = lSQL & " WHERE CodEmpresa = '" & Replace(Me.mvarCodEmpresa, "'", "''") & "'"
        lSQL = lSQL & " AND Situacao = 0"
        lSQL = lSQL & " And CodEvento in ('" & sEventosPrevios & "')"
        rsCrit = CR77LibLogin.ZENTATRA.BDConexao.Execute(lSQL, , 0)
        ' One pending row is enough to raise the prompt.
        If Not rsCrit.EOF Then
            If VBLibrary.VB6Methods.MsgBox6("Os seguintes eventos devem ser gerados e enviados ao ambiente do eSocial antes " _
            & "da geração do presente evento: " & sEventosPrevios & " Verifique quais estão pendentes " _
            & "no Controle de Geração! Prossegue mesmo assim!", vbQuestion + vbYesNo, "Crítica Evento - " & pCodEvento) <> vbYes Then
                ' Only a No answer sets True, telling the caller to stop generating the event.
                CR_f77CtrGerEventoPrevio = True
            End If
        End If
        GoTo CR_f77CtrGerEventoPrevio_pulaErro
' Errors leave the result at its current value, normally False, so a failed check lets the caller
' continue.
CR_f77CtrGerEventoPrevio_Erro:
        '*** Cai aqui em caso de erro
        Resume CR_f77CtrGerEventoPrevio_pulaErro
CR_f77CtrGerEventoPrevio_pulaErro:
        ' rsCrit is still Nothing when the query failed before assignment, hence the test before
        ' Close.
        If Not rsCrit Is Nothing Then
            rsCrit.Close()
        End If
        rsCrit = Nothing
        Exit Function
    End Function

    ''' <summary>
    ''' Returns True when pReciboRetorno is already stored as nrRecibo for pCodEmpresa in that
    ''' event's table; only S-1200, S-1202, S-1207, S-2299 and S-2399 are checked, and any other
    ''' code returns False without a query.
    ''' </summary>
    Public Function CR_f77VerifEventoRetificado(ByVal pCodEvento As String, ByVal pCodEmpresa As String, ByVal pReciboRetorno As String) As Boolean
        On Error GoTo CR_f77VerifEventoRetificado_Erro
        Dim rsCrit As ADODB.Recordset
        Dim lSQL As String
        CR_f77VerifEventoRetificado = False
        ' The branches differ only in table name, so supporting another event means adding a Case
        ' with its table.
        Select Case pCodEvento
            Case "S-1200"
                lSQL = "SELECT * FROM ESO_S1200_REMUN"
                lSQL = lSQL & " WHERE "
                lSQL = lSQL & " CodEmpresa ='" & Replace(pCodEmpresa, "'", "''") & "'"
                lSQL = lSQL & " AND nrRecibo ='" & Replace(pReciboRetorno, "'", "''") & "'"
                rsCrit = CR77LibLogin.ZENTATRA.BDConexao.Execute(lSQL, , 0)
                If Not rsCrit.EOF Then
                    CR_f77VerifEventoRetificado = True
                End If
            Case "S-1202"
                lSQL = "SELECT * FROM ESO_S1202_RMRPPS"
                lSQL = lSQL & " WHERE "
                lSQL = lSQL & " CodEmpresa ='" & Replace(pCodEmpresa, "'", "''") & "'"
                lSQL = lSQL & " AND nrRecibo ='" & Replace(pReciboRetorno, "'", "''") & "'"
                rsCrit = CR77LibLogin.ZENTATRA.BDConexao.Execute(lSQL, , 0)
                If Not rsCrit.EOF Then
                    CR_f77VerifEventoRetificado = True
                End If
            Case "S-1207"
                lSQL = "SELECT * FROM ESO_S1207_BEN_PREV"
                lSQL = lSQL & " WHERE "
                lSQL = lSQL & " CodEmpresa ='" & Replace(pCodEmpresa, "'", "''") & "'"
                lSQL = lSQL & " AND nrRecibo ='" & Replace(pReciboRetorno, "'", "''") & "'"
                rsCrit = CR77LibLogin.ZENTATRA.BDConexao.Execute(lSQL, , 0)
                If Not rsCrit.EOF Then
                    CR_f77VerifEventoRetificado = True
                End If
            Case "S-2299"
                lSQL = "SELECT * FROM ESO_S2299_REMUN"
                lSQL = lSQL & " WHERE "
                lSQL = lSQL & " CodEmpresa ='" & Replace(pCodEmpresa, "'", "''") & "'"
                lSQL = lSQL & " AND nrRecibo ='" & Replace(pReciboRetorno, "'", "''") & "'"
                rsCrit = CR77LibLogin.ZENTATRA.BDConexao.Execute(lSQL, , 0)
                If Not rsCrit.EOF Then
                    CR_f77VerifEventoRetificado = True
                End If
            Case "S-2399"
                lSQL = "SELECT * FROM ESO_S2399_REMUN"
                lSQL = lSQL & " WHERE "
                lSQL = lSQL & " CodEmpresa ='" & Replace(pCodEmpresa, "'", "''") & "'"
                lSQL = lSQL & " AND nrRecibo ='" & Replace(pReciboRetorno, "'", "''") & "'"
                rsCrit = CR77LibLogin.ZENTATRA.BDConexao.Execute(lSQL, , 0)
                If Not rsCrit.EOF Then
                    CR_f77VerifEventoRetificado = True
                End If
        End Select
        GoTo CR_f77VerifEventoRetificado_pulaErro
' Errors are swallowed and the function returns False unless True was already set.
CR_f77VerifEventoRetificado_Erro:
        '*** Cai aqui em caso de erro
        Resume CR_f77VerifEventoRetificado_pulaErro
CR_f77VerifEventoRetificado_pulaErro:
        If Not rsCrit Is Nothing Then
            rsCrit.Close()
        End If
        rsCrit = Nothing
        Exit Function
    End Function


    ''' <summary>
    ''' Picks the non-reserved company with the lowest empCodEmpresa and returns its code and
    ''' empRazaoSocial through the ByRef arguments; True only when such a row exists.
    ''' </summary>
    Public Function CR_f76GetEmpresaDefault(ByRef rCodigo As String, ByRef rNome As String) As Boolean
        On Error GoTo CR_f76GetEmpresaDefault_Erro
        Dim RsDados As ADODB.Recordset
        Dim lSQL As String
        CR_f76GetEmpresaDefault = False
        rCodigo = ""
        rNome = ""
        lSQL = "SELECT empCodEmpresa, empRazaoSocial "
        lSQL = lSQL & " FROM EMPRESA E WHERE"
        ' Null must be tested separately because empReserva <> '1' is not true for Null in SQL,
        ' which would drop those companies.
        lSQL = lSQL & " (E.empReserva Is Null Or E.empReserva <> '1')"
        lSQL = lSQL & " ORDER BY empCodEmpresa ASC "
        RsDados = CR77LibLogin.ZENTATRA.BDConexao.Execute(lSQL, , 0)
        ' Only the first row is read, so the ascending ORDER BY makes it the lowest code, e.g.
        ' '001' before '002'.
        If Not RsDados.EOF Then
            rCodigo = RsDados.Fields("EmpCodEmpresa").Value
            rNome = RsDados.Fields("empRazaoSocial").Value
            CR_f76GetEmpresaDefault = True
        End If
        GoTo CR_f76GetEmpresaDefault_pulaErro
' On error the result stays False and rCodigo and rNome keep whatever was assigned, normally
' empty.
CR_f76GetEmpresaDefault_Erro:
        '*** Cai aqui em caso de erro
        Resume CR_f76GetEmpresaDefault_pulaErro
CR_f76GetEmpresaDefault_pulaErro:
        If Not RsDados Is Nothing Then
            RsDados.Close()
        End If
        RsDados = Nothing
        Exit Function
    End Function

    ''' <summary>
    ''' Returns the lowest and highest ValorNivel for the group and class in the salary reference
    ''' table in force, as pVlrInicial and pVlrFinal; both stay 0 with False when pCodGrupo is
    ''' empty, no current table is found, or no level rows match.
    ''' </summary>
    Public Function CR_f76GetExtrTabSalRef(ByVal pCodGrupo As String, ByVal PCodClasse As String, ByRef pVlrInicial As System.Double, ByRef pVlrFinal As System.Double) As Boolean
        On Error GoTo CR_f76GetExtrTabSalRef_Erro
        Dim rsDados As ADODB.Recordset
        Dim lSQL As String
        Dim lCodTabSal As String
        Dim lDataVigencia As Object
        CR_f76GetExtrTabSalRef = False
        pVlrInicial = 0
        pVlrFinal = 0
        If pCodGrupo <> "" Then
            ' The table code and its vigência date are the values left by CR_fGetTabSalVigente; an
            ' empty table code is treated as not found.
            If CR_fGetTabSalVigente(1, pCodGrupo, lCodTabSal, lDataVigencia, 0, "") AndAlso lCodTabSal <> "" Then
                lSQL = "SELECT T.ValorNivel"
                lSQL = lSQL & " FROM CES_TABREF_NIVEL T,EMPRESA_DESCRITOR D"
                ' The join through EMPRESA_DESCRITOR reads levels from the company held in
                ' dcrCodEmpCargo for mvarCodEmpresa, not from mvarCodEmpresa itself.
                lSQL = lSQL & " WHERE T.CodEmpresa=D.dcrCodEmpCargo"
                lSQL = lSQL & " AND D.dcrCodEmpresa = '" & Replace(mvarCodEmpresa, "'", "''") & "' "
                lSQL = lSQL & " AND T.CodGrupo='" & Replace(pCodGrupo, "'", "''") & "'"
                lSQL = lSQL & " AND T.CodTabela='" & Replace(lCodTabSal, "'", "''") & "'"
                ' The date literal is formatted for mvarTipoBanco so it matches the database's own
                ' date syntax.
                lSQL = lSQL & " AND T.DataVigencia=" & CR77Lib.oLib.CR_fFormatData(lDataVigencia, mvarTipoBanco)
                lSQL = lSQL & " AND T.CodClasse='" & Replace(PCodClasse, "'", "''") & "'"
                lSQL = lSQL & " ORDER BY T.ValorNivel"
                rsDados = CR77LibLogin.ZENTATRA.BDConexao.Execute(lSQL, , 0)
                ' Rows come in ascending order, so the first gives the minimum and the last one
                ' seen in the loop the maximum; levels 1200, 1500, 1800 give 1200 and 1800, and a
                ' single row gives the same value to both.
                If Not rsDados.EOF Then
                    pVlrInicial = CR77Lib.oLib.CR_fFormataValor(rsDados.Fields("ValorNivel").Value)
                    While Not rsDados.EOF
                        pVlrFinal = CR77Lib.oLib.CR_fFormataValor(rsDados.Fields("ValorNivel").Value)
                        rsDados.MoveNext()
                        ' DoEvents6 lets pending window messages run while the loop walks the
                        ' rows.
                        VBLibrary.VB6Methods.DoEvents6()
                    End While
                    CR_f76GetExtrTabSalRef = True
                End If
            End If
        End If
        GoTo CR_f76GetExtrTabSalRef_pulaErro
CR_f76GetExtrTabSalRef_Erro:
        '*** Cai aqui em caso de erro
        Dim lErrNumber As Short
        ' The error is shown with its number and description, and False is forced even though
        ' pVlrInicial may already be set.
        lErrNumber = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Extremos Tab. Sal. Referência", 0)
        CR_f76GetExtrTabSalRef = False
        Resume CR_f76GetExtrTabSalRef_pulaErro
CR_f76GetExtrTabSalRef_pulaErro:
        If Not rsDados Is Nothing Then
            rsDados.Close()
        End If
        rsDados = Nothing
        Exit Function
    End Function

    ''' <summary>
    ''' Returns in pNroGrau the highest OrdemGrau recorded for the person on the given factor group
    ''' and factor, or 0 when there is no row or the value is Null.
    ''' </summary>
    Public Function CR_f76GetGrauCrl(ByVal pCodPessoa As Integer, ByVal sCodGrupoFator As String, ByVal sCodFator As String, ByRef pNroGrau As Short) As Boolean
        On Error GoTo CR_f76GetGrauCrl_Erro
        Dim RsDados As ADODB.Recordset
        Dim lSQL As String
        lSQL = "SELECT * FROM CRL_PESSOA_PERFIL "
        pNroGrau = 0
        ' CodPessoa is compared as a number, so the value is not quoted.
        lSQL = lSQL & " WHERE CodPessoa=" & CStr(pCodPessoa)
        lSQL = lSQL & " AND CodGrupoFator='" & Replace(sCodGrupoFator, "'", "''") & "'"
        lSQL = lSQL & " AND CodFator='" & Replace(sCodFator, "'", "''") & "'"
        lSQL = lSQL & " ORDER BY OrdemGrau DESC"
        RsDados = CR77LibLogin.ZENTATRA.BDConexao.Execute(lSQL, , 0)
        If Not RsDados.EOF Then
            If Not VBLibrary.VB6VariantMethods.IsNull6(RsDados.Fields("OrdemGrau").Value) Then
                ' "0" & value builds a string, e.g. 3 becomes "03", which converts back to 3 when
                ' assigned to Short; a value outside Short range raises an error handled below.
                pNroGrau = 0 & RsDados.Fields("OrdemGrau").Value
            End If
        End If
        ' True is returned even when no row exists, so callers must look at pNroGrau, not the
        ' result, to know whether a grade was found.
        CR_f76GetGrauCrl = True
        GoTo CR_f76GetGrauCrl_pulaErro
CR_f76GetGrauCrl_Erro:
        '*** Cai aqui em caso de erro
        Dim lErrNumber As Short
        ' Any failure, including the Short conversion, shows the error and returns False with
        ' pNroGrau possibly still 0.
        lErrNumber = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Grau Fator", 0)
        CR_f76GetGrauCrl = False
        Resume CR_f76GetGrauCrl_pulaErro
CR_f76GetGrauCrl_pulaErro:
        If Not RsDados Is Nothing Then
            RsDados.Close()
        End If
        RsDados = Nothing
        Exit Function
    End Function

    ''' <summary>
    ''' Returns the highest NroGrau specified for the company, cargo, factor group and factor, along
    ''' with that row's GapAceito; both are 0 when no row matches.
    ''' </summary>
    Public Function CR_f76GetGrauEspecificacao(ByVal pCodEmpresa As String, ByVal pCodcargo As String, ByVal sCodGrupoFator As String, ByVal sCodFator As String, ByRef pNroGrau As Short, ByRef pGapAceito As Short) As Boolean
        On Error GoTo CR_f76GetGrauEspecificacao_Erro
        Dim RsDados As ADODB.Recordset
        Dim lSQL As String
        lSQL = "SELECT * FROM CES_CARGO_ESPECIFICACAO"
        pNroGrau = 0
        pGapAceito = 0
        lSQL = lSQL & " WHERE "
        lSQL = lSQL & " CodEmpresa ='" & Replace(pCodEmpresa, "'", "''") & "'"
        lSQL = lSQL & " AND CodCargo ='" & Replace(pCodcargo, "'", "''") & "'"
        lSQL = lSQL & " AND CodGrupoFator ='" & Replace(sCodGrupoFator, "'", "''") & "'"
        lSQL = lSQL & " AND CodFator ='" & Replace(sCodFator, "'", "''") & "'"
        lSQL = lSQL & " ORDER BY NroGrau DESC"
        RsDados = CR77LibLogin.ZENTATRA.BDConexao.Execute(lSQL, , 0)
        If Not RsDados.EOF Then
            If Not VBLibrary.VB6VariantMethods.IsNull6(RsDados.Fields("NroGrau").Value) Then
                ' "" & value turns the field into a string that is then converted to Short; a
                ' non-numeric value raises an error caught below, which returns False.
                pNroGrau = "" & RsDados.Fields("NroGrau").Value
            End If
            ' GapAceito comes from the same top row, so it is the gap of the highest grade, not
            ' the largest gap.
            If Not VBLibrary.VB6VariantMethods.IsNull6(RsDados.Fields("GapAceito").Value) Then
                pGapAceito = "" & RsDados.Fields("GapAceito").Value
            End If
        End If
        ' As in the person lookup, True is returned even when nothing matched, leaving both
        ' outputs at 0.
        CR_f76GetGrauEspecificacao = True

        GoTo CR_f76GetGrauEspecificacao_pulaErro
CR_f76GetGrauEspecificacao_Erro:
        '*** Cai aqui em caso de erro
        Dim lErrNumber As Short
        lErrNumber = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Grau Fator", 0)
        CR_f76GetGrauEspecificacao = False
        Resume CR_f76GetGrauEspecificacao_pulaErro
CR_f76GetGrauEspecificacao_pulaErro:
        If Not RsDados Is Nothing Then
            RsDados.Close()
        End If
        RsDados = Nothing
        Exit Function
    End Function

End Class
