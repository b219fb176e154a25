' Builds, for a CAGED export form, the lists of companies and branches to process together under
' one unifying company, and finds the CBO code of an employee's position. fMontaProcUnif reads
' company parameter 30 to get the unifying company code. It then collects every company that
' carries that same code into tbEmpUnif, and every branch parameter 39 row of those companies into
' the parallel arrays tbEmp, tbFil and tbFilUni. fGetCBOHistCargo reads the person on the current
' dsetcgo row. When chkProcUnif is checked, it walks tbEmpUnif, so fMontaProcUnif must have filled
' that list first. Both functions route errors through CR_TrataErros and close their recordset on
' every exit path.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77Caged40Port768
    Inherits VB6Form

    Dim iTpOper As Short
    Dim dtMovim As String
    Dim vtTpPess() As String
    ''' <summary>
    ''' Competência da empresa anterior.
    ''' </summary>
    Dim compet_ant As Integer 'Competência empresa anterior
    Dim DtInicio As String
    Dim dtFim As String
    Dim dd As Short
    Dim mm As Short
    Dim aa As Short
    Dim ArqCAGED As Short
    Dim RegC As TD_Caged40_CPortExmToxic

    ''' <summary>
    ''' Filled from index 1 by fMontaProcUnif; index 0 is never written.
    ''' </summary>
    Dim tbEmpUnif() As String
    ''' <summary>
    ''' tbEmp, tbFil and tbFilUni are parallel arrays filled from index 1. Entry i holds the
    ''' company, the branch number and the branch parameter 39 content of the same PARAMETRO_FILIAL
    ''' row.
    ''' </summary>
    Dim tbEmp() As String
    Dim tbFil() As Short
    Dim tbFilUni() As Short
    Dim iFilUni As Short
    Dim iFilProc As Short
    Dim iIndEmp As Short
    Dim iNrEmpProc As Short

    Private components As System.ComponentModel.IContainer

    Public optSegDesemp As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public opGeracao As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public opTpProc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public opAprRem As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)

    ''' <summary>
    ''' Returns 0 when the company list and the branch lists are both built, and -1 after any
    ''' validation message or unrecovered error.
    ''' </summary>
    Private Function fMontaProcUnif() As Short
        'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DDEF2F66120"'
        Dim sSql As String = ""
        Dim intRegAtu, ind As Short
        Dim iRetErro As Short
        Dim dsetmte As Recordset
        'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DDEF2F66120"'
        Dim NomeEmp As String = ""
        Dim NomeFilial As String = ""

        On Error GoTo MontaProcUnificado_Erro

        sSql = "SELECT * FROM PARAMETRO_EMPRESA "
        ' Doubling single quotes keeps the company code inside the SQL string literal; the same
        ' escaping is used for every quoted value below.
        sSql = sSql & " WHERE parEmpCodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
        sSql = sSql & " AND parEmpNroSequencial = " & "30"
        sSql = sSql & " ORDER BY parEmpCodEmpresa ASC"
        dsetmte = CR77LibLogin.HSIS.BDConexao.Execute(sSql)

        ' A missing row, a null value and a blank value all show the same "inexistente" message
        ' and return -1.
        If dsetmte.EOF = False Then
            If Not VB6VariantMethods.IsNull6(dsetmte.Fields("parEmpConteudoParam").Value) Then
                If Trim(dsetmte.Fields("parEmpConteudoParam").Value) <> "" Then
                    ' The trimmed code is kept only if a company name can be found for it.
                    sCodEmpUnif = Trim(dsetmte.Fields("parEmpConteudoParam").Value) 'Empresa unificadora
                    'UPGRADE_WARNING: Couldn't resolve default property of object oModObj.CR_fBuscaEmpNome(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    NomeEmp = CR77Lib.oModObj.CR_fBuscaEmpNome(sCodEmpUnif)
                    If Trim(NomeEmp) = "" Then
                        'UPGRADE_WARNING: MsgBox has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                        MsgBox6("Empresa indicada pelo Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")
                        fMontaProcUnif = -1
                        GoTo RetornaFuncao_Sort
                    End If
                Else
                    'UPGRADE_WARNING: MsgBox has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                    MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")
                    fMontaProcUnif = -1
                    GoTo RetornaFuncao_Sort
                End If
            Else
                'UPGRADE_WARNING: MsgBox has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")
                fMontaProcUnif = -1
                GoTo RetornaFuncao_Sort
            End If
        Else
            'UPGRADE_WARNING: MsgBox has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")
            fMontaProcUnif = -1
            GoTo RetornaFuncao_Sort
        End If

        ' Lists every company whose parameter 30 points to the unifying code. The current company
        ' also matches, because its own parameter 30 holds that code.
        sSql = "SELECT * FROM PARAMETRO_EMPRESA WHERE parEmpNroSequencial = " & "30"
        sSql = sSql & " AND parEmpConteudoParam='" & Replace(sCodEmpUnif, "'", "''") & "'"
        dsetmte.Close()
        dsetmte = Nothing
        dsetmte = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
        intRegAtu = 0
        Do While dsetmte.EOF = False
            intRegAtu = intRegAtu + 1
            ' The array grows by one slot per row, so three matching companies give indices 1 to
            ' 3.
            ReDim Preserve tbEmpUnif(intRegAtu)
            tbEmpUnif(intRegAtu) = dsetmte.Fields("parEmpCodEmpresa").Value
            dsetmte.MoveNext()
        Loop

        If intRegAtu = 0 Then
            'UPGRADE_WARNING: MsgBox has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")
            fMontaProcUnif = -1
            GoTo RetornaFuncao_Sort
        End If

        sSql = "SELECT * FROM PARAMETRO_FILIAL WHERE"

        ' Builds an OR list in parentheses, for example (parFilCodEmpresa = 'A' OR
        ' parFilCodEmpresa = 'B'). The parentheses keep the parameter number filter applied to
        ' every company.
        For ind = 1 To VB6ArrayMethods.UBound6(tbEmpUnif, 1)
            If ind = 1 Then
                sSql = sSql & " (parFilCodEmpresa = '" & Replace(tbEmpUnif(ind), "'", "''") & "'"
            Else
                sSql = sSql & " OR parFilCodEmpresa = '" & Replace(tbEmpUnif(ind), "'", "''") & "'"
            End If
        Next 'Próximo registro
        sSql = sSql & ")"
        sSql = sSql & " AND parFilNroSequencial = " & "39"

        sSql = sSql & " ORDER BY parFilCodEmpresa, parFilNroFilial"

        dsetmte.Close()
        dsetmte = Nothing
        dsetmte = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
        If dsetmte.EOF = False Then
            intRegAtu = 0
            Do While dsetmte.EOF = False
                If Not VB6VariantMethods.IsNull6(dsetmte.Fields("parFilConteudoParam").Value) Then
                    If Trim(dsetmte.Fields("parFilConteudoParam").Value) <> "" Then
                        ' Assigned before CR_fGetNomeFilial, which receives only the branch number
                        ' here.
                        CR77Lib.oModObj.CR_CodEmpresa = dsetmte.Fields("parFilCodEmpresa").Value
                        NomeFilial = CR77Lib.oModObj.CR_fGetNomeFilial(dsetmte.Fields("parFilNroFilial").Value)
                        ' One branch with a null, blank or unknown parameter stops the whole
                        ' build. Arrays already grown keep their earlier entries.
                        If Trim(NomeFilial) = "" Then
                            'UPGRADE_WARNING: MsgBox has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                            MsgBox6("Filial indicada pelo Parâmentro de Filial 39 inexistente!", MsgBoxStyle.Critical, "Crítica ('" & dsetmte.Fields("parFilCodEmpresa").Value & "'-" & dsetmte.Fields("parFilNroFilial").Value & ")")
                            fMontaProcUnif = -1
                            GoTo RetornaFuncao_Sort
                        Else
                            intRegAtu = intRegAtu + 1
                            ReDim Preserve tbEmp(intRegAtu)
                            ReDim Preserve tbFil(intRegAtu)
                            ReDim Preserve tbFilUni(intRegAtu)
                            tbEmp(intRegAtu) = dsetmte.Fields("parFilCodEmpresa").Value
                            tbFil(intRegAtu) = dsetmte.Fields("parFilNroFilial").Value
                            ' The parameter content is stored in a Short array, so non-numeric
                            ' content raises an error that goes to the handler.
                            tbFilUni(intRegAtu) = dsetmte.Fields("parFilConteudoParam").Value
                        End If
                    Else
                        'UPGRADE_WARNING: MsgBox has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                        MsgBox6("Parâmentro de Filial 39 inexistente!", MsgBoxStyle.Critical, "Crítica ('" & dsetmte.Fields("parFilCodEmpresa").Value & "'-" & dsetmte.Fields("parFilNroFilial").Value & ")")
                        fMontaProcUnif = -1
                        GoTo RetornaFuncao_Sort
                    End If
                Else
                    'UPGRADE_WARNING: MsgBox has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                    MsgBox6("Parâmentro de Filial 39 inexistente!", MsgBoxStyle.Critical, "Crítica ('" & dsetmte.Fields("parFilCodEmpresa").Value & "'-" & dsetmte.Fields("parFilNroFilial").Value & ")")
                    fMontaProcUnif = -1
                    GoTo RetornaFuncao_Sort
                End If
                dsetmte.MoveNext()
            Loop
        Else
            'UPGRADE_WARNING: MsgBox has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            MsgBox6("Parâmentro de Filial 39 inexistente!", MsgBoxStyle.Critical, "Crítica")
            fMontaProcUnif = -1
            GoTo RetornaFuncao_Sort
        End If

        fMontaProcUnif = 0

' Reached on success, on every validation failure and from the error handler, so the recordset is
' released in all cases.
RetornaFuncao_Sort:
        If Not dsetmte Is Nothing Then
            dsetmte.Close()
        End If
        dsetmte = Nothing
        sSql = ""
        Exit Function

MontaProcUnificado_Erro:

        ' Return code 4 retries the failing statement and 5 continues after it. Any other code
        ' sets -1 and leaves through the cleanup label.
        iRetErro = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "MontaProcUnificado")
        Select Case iRetErro
            Case 4
                'UPGRADE_WARNING: Resume has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36FE-EF1E-45A8-9F88-75F2C21E4EDC"'
                Resume
            Case 5
                'UPGRADE_WARNING: Resume has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36FE-EF1E-45A8-9F88-75F2C21E4EDC"'
                Resume Next
        End Select

        fMontaProcUnif = -1
        'UPGRADE_WARNING: Resume has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="265E36FE-EF1E-45A8-9F88-75F2C21E4EDC"'
        Resume RetornaFuncao_Sort
    End Function

    ''' <summary>
    ''' Returns the CodCBO of the position on the person's latest salary change before dtMovim. It
    ''' returns an empty string when no position or cargo row is found, or on an unrecovered error.
    ''' </summary>
    Public Function fGetCBOHistCargo() As String
        Dim iRetErro, ind As Short
        Dim sEmpBusca As String = ""
        Dim sCodCargo As String = ""
        Dim sEmpCargo As String = ""
        Dim rsHist As Recordset

        On Error GoTo BuscaCboHist_Erro

        ' The first search uses the current company; later passes take companies from tbEmpUnif.
        sEmpBusca = sCodEmp
        ind = 0

' Target of the GoTo in the loop below; each pass reruns the history query for the next company.
BuscaHistorico:
        Sql = "SELECT * FROM RGL_HISTORICO_SALARIAL WHERE CodPessoa=" & dsetcgo.Fields("cgtCodPessoa").Value
        Sql = Sql & " AND CodEmpresa = '" & Replace(sEmpBusca, "'", "''") & "'"
        ' DESC order puts the most recent change strictly before the movement date in the first
        ' row.
        Sql = Sql & " AND DataAlteracao < " & CR77Lib.oLib.CR_FormatData(dtMovim, CR77LibLogin.HSIS.BDClasse)
        Sql = Sql & " ORDER BY DataAlteracao DESC"
        ' Needed because the label is reentered while the previous recordset is still open.
        If Not rsHist Is Nothing Then
            rsHist.Close()
            rsHist = Nothing
        End If
        rsHist = CR77LibLogin.HSIS.BDConexao.Execute(Sql)
        If Not rsHist.EOF Then
            ' A null CodCargo becomes "0", which is treated as "no position" below.
            sCodCargo = If(VB6VariantMethods.IsNull6(rsHist.Fields("CodCargo").Value), 0, rsHist.Fields("CodCargo").Value)
            sEmpCargo = "" & rsHist.Fields("CodEmpresa").Value
        ElseIf chkProcUnif.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
            sCodCargo = If(VB6VariantMethods.IsNull6(dsetcgo.Fields("pffCodCargo").Value), 0, dsetcgo.Fields("pffCodCargo").Value)
            sEmpCargo = sCodEmp
        Else
            ' The GoTo leaves the loop on its first iteration, but ind keeps its value, so each
            ' pass advances one company. Example with three entries: the search runs on sCodEmp,
            ' then tbEmpUnif(1), (2) and (3). Then For ind = 4 To 3 runs no iteration and the code
            ' falls back to pffCodCargo.
            For ind = ind + 1 To VB6ArrayMethods.UBound6(tbEmpUnif, 1)
                sEmpBusca = tbEmpUnif(ind)
                GoTo BuscaHistorico
            Next
            sCodCargo = If(VB6VariantMethods.IsNull6(dsetcgo.Fields("pffCodCargo").Value), 0, dsetcgo.Fields("pffCodCargo").Value)
            sEmpCargo = sCodEmp
        End If

        If sCodCargo = "0" Or sCodCargo = "" Then
            fGetCBOHistCargo = ""
        Else
            Sql = "SELECT * FROM CES_CARGO WHERE CodCargo = '" & Replace(sCodCargo, "'", "''") & "'"
            ' When P_EmpCargo is "000", positions are looked up under that code instead of the
            ' company where the history was found.
            If CR77Lib.P_EmpCargo = "000" Then
                Sql = Sql & " AND CodEmpresa = '" & Replace(CR77Lib.P_EmpCargo, "'", "''") & "'"
            Else
                Sql = Sql & " AND CodEmpresa = '" & Replace(sEmpCargo, "'", "''") & "'"
            End If
            If Not rsHist Is Nothing Then
                rsHist.Close()
                rsHist = Nothing
            End If
            rsHist = CR77LibLogin.HSIS.BDConexao.Execute(Sql)
            If Not rsHist.EOF Then
                fGetCBOHistCargo = "" & rsHist.Fields("CodCBO").Value
            Else
                fGetCBOHistCargo = ""
            End If
        End If

' Closes whichever recordset is still open, whether the query returned a row or not.
RetornaFuncao:
        If Not rsHist Is Nothing Then
            rsHist.Close()
        End If
        rsHist = Nothing
        Sql = ""
        Exit Function

BuscaCboHist_Erro:
        ' The message carries the employee's pesMatrExterna and the last SQL text to help locate
        ' the failing row.
        iRetErro = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-Busca CboHist Matr.: " & dsetcgo.Fields("pesMatrExterna").Value & " Sql: " & Sql)
        Select Case iRetErro
            Case 4
                Resume
            Case 5
                Resume Next
        End Select

        ' Reached when the handler's code is neither 4 nor 5.
        fGetCBOHistCargo = ""
        Resume RetornaFuncao
    End Function

End Class
