Imports VBLibrary

Partial Module B_FiltrosNovo

    ''' <summary>One filter tab of a form, as fMontaEstruturaGuias lays them out.</summary>
    Public Structure TEstruturaFiltros
        Dim Empresa As Boolean
        Dim Dados As Short
        Dim Grupo As Boolean
        Dim Habilitado As Boolean
        Dim Guia As String
        Dim Label As String
        Dim Ordem As Short
        Dim Visivel As Boolean
    End Structure

    ''' <summary>A bank of the bank-group tab.</summary>
    Public Structure TDadosBanco
        Dim CodBanco As String
        Dim Denominacao As String
    End Structure

    ''' <summary>Kinds of filter tab (TEstruturaFiltros.Dados), numbered as fMontaEstruturaGuias builds them.</summary>
    Public Enum Tipos
        DadosEmpresa = 1
        DadosFilial = 2
        LotaçãoCAD = 3
        CargoCAD = 4
        GPSCAD = 5
        CAD_GrupoBanco = 8
        CAD_GrupoFolha = 9
        DadosRubrica = 10
        DadosFuncionarios = 11
        DadosGrupoCentroCusto = 12
        Dados_Beneficios = 20
        Competencia = 26
        Escolas = 27
        Instituicoes = 28
    End Enum

    ''' <summary>Index (from 1) of the tab of kind pDados in pFiltros; 0 when the form has none.</summary>
    Private Function fIdxFiltro(ByRef pFiltros() As TEstruturaFiltros, ByVal pDados As Short) As Short
        Dim n As Short
        For n = 1 To VB6ArrayMethods.UBound6(pFiltros, 1)
            If pFiltros(n).Dados = pDados Then Return n
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Fills the list of the tab of kind pDados: the company's branches, its lotações (disabled
    ''' ones only while the tab's "show disabled" box is ticked) or its employees
    ''' (company - branch - matrícula - name - situation). Other kinds keep their list.
    ''' </summary>
    Public Sub sCarregaDados(ByRef pFrm As Object, ByRef pFiltros() As TEstruturaFiltros, ByVal pDados As Short, ByVal pLoad As Boolean)
        Dim n As Short = fIdxFiltro(pFiltros, pDados)
        Dim oLst As VB6CheckedListBox
        Dim oCmd As New ADODB.Command
        Dim oRs As ADODB.Recordset
        Dim sSql As String
        Dim sItem As String

        On Error GoTo TrataErro
        If n = 0 Then Exit Sub

        Select Case pDados
            Case Tipos.DadosFilial
                sSql = "SELECT filCodEmpresa AS E, filNroFilial AS F, filNomeFilial AS D FROM FILIAL" &
                       " WHERE filCodEmpresa = ? AND (filHabilitado IS NULL OR filHabilitado = 0)" &
                       " ORDER BY filNroFilial"
            Case Tipos.LotaçãoCAD
                sSql = "SELECT lotCodEmpresa AS E, lotCodlotacao AS L, lotDenominacao AS D FROM LOTACAO WHERE lotCodEmpresa = ?"
                If pFrm.chkHabilitado(n).Value = 0 Then sSql = sSql & " AND (lotHabilitado IS NULL OR lotHabilitado = 0)"
                sSql = sSql & " ORDER BY lotCodlotacao"
            Case Tipos.DadosFuncionarios
                sSql = "SELECT mteCodEmpresa AS E, mteNroFilial AS F, mteNroMatrExterno AS M, mteNomeExtenso AS D, mteUltSituacao AS S" &
                       " FROM MATRICULA_EXTERNA WHERE mteCodEmpresa = ? AND mteCandidato = 0" &
                       " ORDER BY mteNroFilial, mteNroMatrExterno"
            Case Else
                Exit Sub
        End Select

        oCmd.ActiveConnection = HSIS.BDConexao
        oCmd.CommandText = sSql
        oCmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(HSIS.CodEmpresa & "")), HSIS.CodEmpresa & ""))
        oRs = oCmd.Execute()

        oLst = pFrm.lstDados(n)
        oLst.Clear()
        Do While Not oRs.EOF
            Select Case pDados
                Case Tipos.DadosFilial
                    sItem = oRs.Fields("E").Value & " - " & VB6Methods.Format6(oRs.Fields("F").Value, "0000") & " - " & oRs.Fields("D").Value
                Case Tipos.LotaçãoCAD
                    sItem = oRs.Fields("L").Value & " - " & oRs.Fields("D").Value
                    If pFiltros(n).Empresa Then sItem = oRs.Fields("E").Value & " - " & sItem
                Case Else
                    sItem = oRs.Fields("E").Value & " - " & VB6Methods.Format6(oRs.Fields("F").Value, "0000") & " - " &
                            VB6Methods.Format6(oRs.Fields("M").Value, "000000") & " - " & oRs.Fields("D").Value & " - " & oRs.Fields("S").Value
            End Select
            oLst.AddItem(sItem)
            oRs.MoveNext()
        Loop
        oRs.Close()
        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "sCarregaDados", 0)
    End Sub

    ''' <summary>
    ''' Crystal selection formula of the ticked items of the tab of kind pDados: branches
    ''' ({MATRICULA_EXTERNA.mteNroFilial}), lotações ({PESSOA_FUNC.pfuCodLotacao}) or employees
    ''' ({MATRICULA_EXTERNA.mteNroMatrExterno}), each fragment joined to the ones before by
    ''' " AND "; "" when nothing is ticked. The company is always in the formula, once, with the
    ''' first tab's fragment.
    ''' </summary>
    Public Function fMontaFiltroCrystal(ByRef pFrm As Object, ByRef pFiltros() As TEstruturaFiltros, ByVal pDados As Short, ByVal pNumerico As Boolean, ByVal pAgrupa As Boolean) As String
        Dim n As Short = fIdxFiltro(pFiltros, pDados)
        Dim oLst As VB6CheckedListBox
        Dim sCampo As String
        Dim sLista As String = ""
        Dim sValor As String
        Dim i As Integer
        Dim vPartes() As String

        fMontaFiltroCrystal = ""
        If n = 0 Then Exit Function
        Select Case pDados
            Case Tipos.DadosFilial : sCampo = "{MATRICULA_EXTERNA.mteNroFilial}"
            Case Tipos.LotaçãoCAD : sCampo = "{PESSOA_FUNC.pfuCodLotacao}"
            Case Tipos.DadosFuncionarios : sCampo = "{MATRICULA_EXTERNA.mteNroMatrExterno}"
            Case Else : Exit Function
        End Select

        oLst = pFrm.lstDados(n)
        For i = 0 To oLst.ListCount - 1
            If oLst.Selected(i) Then
                vPartes = Split(oLst.List(i), " - ")
                Select Case pDados
                    Case Tipos.DadosFilial : sValor = CStr(CInt(vPartes(1)))
                    Case Tipos.LotaçãoCAD : sValor = "'" & Replace(Trim(vPartes(If(pFiltros(n).Empresa, 1, 0))), "'", "''") & "'"
                    Case Else : sValor = CStr(CInt(vPartes(2)))
                End Select
                sLista = sLista & If(sLista = "", "", ",") & sValor
            End If
        Next

        If n = 1 Then fMontaFiltroCrystal = "{MATRICULA_EXTERNA.mteCodEmpresa} = '" & Replace(HSIS.CodEmpresa & "", "'", "''") & "'"
        If sLista <> "" Then fMontaFiltroCrystal = fMontaFiltroCrystal & " AND " & sCampo & " in [" & sLista & "]"
    End Function

End Module
