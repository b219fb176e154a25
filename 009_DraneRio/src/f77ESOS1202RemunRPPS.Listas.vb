' Builds the lists and grids behind a screen for S-1202 remuneration records. Queries go through
' the shared login connection and their rows are written straight into form controls. sBuscaFolhas
' walks payroll sheets for the filter competence and writes only qualifying ones into grCot.
' sCarregaLista lists earlier generations stored in ESO_S1202_RMRPPS for the entered competence,
' and sCarregaDados fills one lstDados list per index. The remaining handlers clear selection
' pictures in both grids, toggle an exclusion mode through idEvExcl, and run XML export only after
' a privilege check.
Option Explicit On

Imports VBLibrary.VB6Helpers
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6Methods
Imports ADODB
Imports VBLibrary

Partial Friend Class f77ESOS1202RemunRPPS
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Filled by sCarregaLista with one entry per distinct generation, newest first, as date - time
    ''' - branch number padded to four digits.
    ''' </summary>
    Public WithEvents lstLista As VBLibrary.VB6ListBox

    ''' <summary>
    ''' Finds the reference value of one rubric for a person and competence. It returns True with
    ''' that value in pQtdDias, or False with pQtdDias at 0 when no row exists or any error occurs.
    ''' </summary>
    Function fBuscaRubEsp(ByVal pCodPess As Integer, ByVal pCompet As Integer, ByVal pCodRub As Short, ByVal pRefVal As Short, ByRef pQtdDias As Short) As Boolean
        On Error GoTo l_Erro

        Dim pRs As Recordset
        Dim lsSQL As String

        lsSQL = "SELECT finValorReferencia"
        ' Both outputs are reset before the query, so a miss or an error leaves the caller with
        ' False and zero.
        fBuscaRubEsp = False
        pQtdDias = 0

        lsSQL = lsSQL & " FROM FICHAFINANC_DETALHE WHERE "
        ' The numeric keys are concatenated without quotes, so the column types must accept bare
        ' numbers.
        lsSQL = lsSQL & " finCodPessoa=" & pCodPess
        lsSQL = lsSQL & " AND finDataCompet = " & pCompet
        lsSQL = lsSQL & " AND finCodigoRubrica = " & pCodRub
        ' When several validity periods match, the ascending order makes the earliest-starting row
        ' the one whose value is returned.
        lsSQL = lsSQL & " ORDER BY finDtInicVigencia ASC"
        pRs = CR77LibLogin.HSIS.BDConexao.Execute(lsSQL)
        If Not pRs.EOF Then
            pQtdDias = pRs.Fields("finValorReferencia").Value
            fBuscaRubEsp = True
        End If
l_Final:
        ' If Execute itself failed, pRs is still Nothing, so the guard keeps the cleanup from
        ' raising a second error.
        If Not pRs Is Nothing Then pRs.Close()
        pRs = Nothing
        Exit Function
l_Erro:
        ' After reporting, control resumes at l_Final so the recordset is closed and the function
        ' still returns False.
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Rub. Específica")
        fBuscaRubEsp = False
        Resume l_Final
    End Function

    ''' <summary>
    ''' Validates the filter competence, then iterates the calculation-parameter set and writes one
    ''' grCot row per sheet that passes the type filter.
    ''' </summary>
    Private Sub sBuscaFolhas()
        On Error GoTo l_Erro

        Dim pP3200 As o77ParametroCalculo
        Dim iTpFolha As Short
        Dim iLinGrid As Short
        Dim iTpRegPrev As Short
        Dim iTpFolESocial As Short

        Dim iCodMsg As Short
        Dim iTpMgs As Short
        Dim sMsg As String

        ' The parameter object needs its connection and database class set before MontaSet can
        ' open the set.
        pP3200 = New o77ParametroCalculo
        pP3200.BD = CR77LibLogin.HSIS.BDConexao
        pP3200.TipoBanco = CR77LibLogin.HSIS.BDClasse

        '-- Valida Competencia
        If oLib.CR_fValidaCompetencia(txeCompetFiltro.FormattedText) = crInvalida Then
            ' On an invalid competence a message is shown and the sub returns before the grid or
            ' mouse pointer is touched.
            iCodMsg = 535 : iTpMgs = 16 : sMsg = "Crítica"
            oErr.CR_Msg(iCodMsg, iTpMgs, sMsg)
            txeCompetFiltro.SetFocus()
            Exit Sub
        End If

        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Setting Rows to 1 drops all data rows but keeps the header. The new count fills the
        ' visible height, for example a height of 2350 gives 10 rows.
        grCot.Rows = 1
        grCot.Rows = grCot.Height / 235
        iLinGrid = 1

        '-- Busca Folhas
        With pP3200
            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .DataCompetencia = txeCompetFiltro.ClipText
            .ValidFolha = 0
            .MontaSet()

            ' Retorno stays 0 while records remain. LeProximo runs at the bottom for every record,
            ' qualifying or not, so the loop always advances.
            Do While .Retorno = 0

                iTpFolha = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, .CodFolha)
                iTpRegPrev = oModObj.CR_f77GetTipoRegPrevFolha(P_EmpTpFolha, .CodFolha)
                iTpFolESocial = oModObj.CR_f77GetTipoFolhaESocial(P_EmpTpFolha, .CodFolha)
                ' A sheet is shown only when its sheet type is not 3, its regime type is 2, and
                ' its eSocial sheet type is neither 0 nor 2.
                If iTpFolha <> 3 And iTpRegPrev = 2 And iTpFolESocial <> 2 And iTpFolESocial <> 0 Then
                    grCot.Row = iLinGrid

                    '-- Codigo Folha
                    grCot.Col = 0
                    grCot.set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                    ' The format pads the code into two dotted pairs, for example 101 displays as
                    ' 01.01.
                    grCot.Text = Format6(.CodFolha, "0#\.0#")

                    '-- Nome Folha
                    grCot.Col = 1
                    grCot.Text = oModObj.CR_fGetNomeFolha(P_EmpTpFolha, .CodFolha)

                    '-- Tipo Folha
                    iTpFolha = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, .CodFolha)

                    grCot.Col = 2
                    grCot.set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                    ' Column 2 stays blank as text because it holds only the selection picture
                    ' that CmdDesTodasFolhas clears.
                    grCot.Text = ""

                    '-- Data Inicio Vigencia
                    grCot.Col = 3
                    grCot.set_ColAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                    grCot.Text = Format6(.DtInicVigencia, "dd/mm/yyyy")

                    '-- Data Fim Vigencia
                    grCot.Col = 4
                    grCot.set_ColAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                    grCot.Text = Format6(.DtFimVigencia, "dd/mm/yyyy")

                    '-- Caracteristica Folha
                    grCot.Col = 5
                    grCot.set_ColAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                    grCot.Text = CR_fCaracFolhaLit(.CaracFolha, iTpFolha)

                    '-- Nome Reserva
                    grCot.Col = 6
                    grCot.Text = .Reserva
                    ' After each written row the grid grows by one whenever the next row index
                    ' would pass the last row, so writing never runs out of rows.
                    iLinGrid = iLinGrid + 1

                    If iLinGrid > grCot.Rows - 1 Then
                        grCot.Rows = iLinGrid + 1
                    End If
                End If

                '-- Próximo Registro válido
                .LeProximo()
            Loop
        End With

        ' If no sheet qualified, row 1 shows a placeholder in column 1. Column 0 stays empty, so
        ' the deselect loop skips this row.
        If iLinGrid = 1 Then
            grCot.Row = 1
            grCot.Col = 1
            grCot.Text = "<tabela vazia>"
        End If

        grCot.Enabled = True

l_Final:
        ' Both the normal and error paths leave the cursor on the first data cell and restore the
        ' mouse pointer.
        grCot.Row = 1
        grCot.Col = 0

        pP3200 = Nothing

        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
l_Erro:
        oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Busca Folhas")
        Resume l_Final
    End Sub

    ''' <summary>
    ''' Disables export, clears the exclusion flag and shows the first tab. It then lists distinct
    ''' generation stamps for the company, the entered YYYYMM competence and the current environment
    ''' type.
    ''' </summary>
    Private Sub sCarregaLista()
        On Error GoTo l_Erro

        Dim P_Rst As Recordset
        Dim sSql As String
        Dim iNReg As Short

        Dim sCompet As String

        Dim iMes As Short
        Dim iAno As Short
        Dim iUltimoDiaMes As Short
        Dim dt As Object

        sSql = ""
        sCompet = ""
        dt = Nothing

        cmdExportacao.Enabled = False
        iExclGeracao = False

        SSTab1.Tab = 0

        '-- Valida Competencia
        If Len(txeCompet.ClipText) = 6 Then
            sCompet = Left(txeCompet.ClipText, 4) & Right(txeCompet.ClipText, 2)
            ' A month of 13 bypasses the validator and is accepted as entered.
            If Right(txeCompet.ClipText, 2) <> "13" And oLib.CR_fValidaCompetencia(sCompet) <> crOk Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
                GoTo l_Final
            End If

            ' dt first gets the first day of the month and is then replaced by the last day. Only
            ' its year and month are used later, for example 202403 becomes 31/03/2024 and then
            ' competence 202403.
            If CShort(Right(txeCompet.ClipText, 2)) <> 13 Then
                '-- Converte para DateTime
                iAno = CShort(Left(txeCompet.ClipText, 4))
                iMes = CShort(Right(txeCompet.ClipText, 2))
                dt = "01" & "/" & Format6(iMes, "0#") & "/" & CStr(iAno)
                dt = Format6(dt, "dd/mm/yyyy")
                iUltimoDiaMes = oLib.CR_fUltimoDiaMes(iMes, iAno)
                dt = iUltimoDiaMes & "/" & Format6(iMes, "0#") & "/" & CStr(iAno)
                dt = Format6(dt, "dd/mm/yyyy")
            End If

            '-- Monta Competencia 
            If CShort(Right(txeCompet.ClipText, 2)) <> 13 Then
                sSql = sSql & " AND Competencia = " & Year(dt) & Format6(Month(dt), "0#")
            Else
                sSql = sSql & " AND Competencia = " & Left(txeCompet.ClipText, 4) & CStr(13)
            End If

            sMontaGrid()
            lstLista.Clear()

            sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
            sSql = sSql & " FROM ESO_S1202_RMRPPS"
            ' Apostrophes in the company code are doubled so the quoted literal cannot be broken.
            sSql = sSql & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"

            ' For month 13 the competence is taken from the text, for example 2024 becomes 202413,
            ' because no date with month 13 exists.
            If CShort(Right(txeCompet.ClipText, 2)) <> 13 Then
                sSql = sSql & " AND Competencia = " & Year(dt) & Format6(Month(dt), "0#")
            Else
                sSql = sSql & " AND Competencia = " & Left(txeCompet.ClipText, 4) & CStr(13)
            End If
            ' Only generations made in the environment type currently in use are listed.
            sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial
            sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
            P_Rst = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
            ' An empty result leaves lstLista cleared and jumps to cleanup.
            If P_Rst.EOF Then
                GoTo l_Final
            End If

            iNReg = 0

            Do While Not P_Rst.EOF
                ' The branch number is padded to four digits, for example 7 shows as 0007.
                lstLista.AddItem(P_Rst.Fields("DataGeracao").Value & " - " & P_Rst.Fields("HoraGeracao").Value & " - " & Format6(P_Rst.Fields("NroFilial").Value, "000#"))
                P_Rst.MoveNext()
                iNReg = iNReg + 1
            Loop
        End If

l_Final:
        ' State 1 is the ADO open state. The recordset is still Nothing when validation fails
        ' before any query, so both checks are needed.
        If Not P_Rst Is Nothing AndAlso P_Rst.State = 1 Then P_Rst.Close()
        P_Rst = Nothing
        MousePointer = 0
        Exit Sub
l_Erro:
        ' The error is displayed and execution resumes at l_Final, so the recordset is closed.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)
        Resume l_Final
        Resume
    End Sub

    ''' <summary>
    ''' Sets every item's selection to pSel. The list is hidden during the loop so it is not
    ''' repainted per item, and the first item is selected afterwards unless the list is empty.
    ''' </summary>
    Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByRef pSel As Boolean)
        Dim X As Short

        pList.Visible = False
        For X = 0 To pList.ListCount - 1
            pList.Selected(X) = pSel
        Next
        pList.Visible = True
        If pList.ListCount > 0 Then pList.ListIndex = 0
    End Sub

    ''' <summary>
    ''' Fixes the alignment of GridHeader columns 0 to 37. Columns 6, 20, 25, 28, 32 and 37 are
    ''' left-aligned and the rest are centred.
    ''' </summary>
    Sub sAlinhaCamposDetalhe()
        GridHeader.set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(8, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(9, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(10, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(11, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(12, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(13, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(14, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(15, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(16, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(17, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(18, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(19, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(20, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(21, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(22, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(23, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(24, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(25, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(26, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(27, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(28, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(29, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(30, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(31, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(32, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(33, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(34, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(35, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(36, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(37, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
    End Sub

    ''' <summary>
    ''' Refills lstDados(pIndex): index 0 loads enabled branches, 1 loads enabled lotações and 2
    ''' loads filtered person types. Any other index runs no query.
    ''' </summary>
    Private Sub sCarregaDados(ByRef pIndex As Short)
        On Error GoTo l_Erro

        Dim pRs As Recordset
        Dim X As Short
        Dim sSql As String

        sSql = ""

        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Select Case pIndex
            Case 0
                sSql = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                sSql = sSql & " FROM FILIAL"
                sSql = sSql & " WHERE "
                sSql = sSql & "filCodEmpresa ='" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
                ' A null flag counts the same as 0, so records without a value are listed as
                ' enabled.
                sSql = sSql & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
                sSql = sSql & " ORDER BY "
                sSql = sSql & "filCodEmpresa ASC, filNroFilial ASC"

                pRs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
                lstDados(pIndex).Clear()
                Do While Not pRs.EOF
                    ' The text shows the branch number zero-padded to four digits. ItemData keeps
                    ' the raw number so callers can read it back without parsing the text.
                    lstDados(pIndex).AddItem(oLib.CR_fAjustaDireita(pRs.Fields("filNroFilial").Value, 4, "0") & " - " & pRs.Fields("filNomeFilial").Value)
                    lstDados(pIndex).set_ItemData(lstDados(pIndex).NewIndex, pRs.Fields("filNroFilial").Value)
                    pRs.MoveNext()
                Loop
            Case 1
                sSql = "SELECT lotCodLotacao, lotDenominacao"
                sSql = sSql & " FROM LOTACAO"
                sSql = sSql & " WHERE "
                ' Lotações are keyed by P_EmpLotac rather than the login company code used for
                ' branches.
                sSql = sSql & "lotCodEmpresa = '" & Replace(P_EmpLotac, "'", "''") & "'"
                sSql = sSql & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
                sSql = sSql & " ORDER BY "
                sSql = sSql & "lotCodEmpresa ASC, lotCodLotacao ASC"

                pRs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
                lstDados(pIndex).Clear()
                Do While Not pRs.EOF
                    ' The code is padded or cut to 17 characters so the descriptions line up, for
                    ' example A1 is followed by 15 spaces.
                    lstDados(pIndex).AddItem(Left(pRs.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & pRs.Fields("lotDenominacao").Value)
                    pRs.MoveNext()
                Loop
            Case 2
                sSql = "SELECT tppCodTipoPessoa, tppDenominacao"
                sSql = sSql & " FROM TIPO_PESSOA"
                sSql = sSql & " WHERE "
                ' Only person types flagged for eSocial participation, link type 1 and regime type
                ' 2 or 3 are listed.
                sSql = sSql & " tppESParticipaESocial = 1"
                sSql = sSql & " AND tppESTipoVinculo = 1"
                sSql = sSql & " AND (tppESTpRegimePrev = 2 OR tppESTpRegimePrev = 3)"
                sSql = sSql & " ORDER BY "
                sSql = sSql & "tppCodTipoPessoa ASC"

                pRs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
                lstDados(pIndex).Clear()
                Do While Not pRs.EOF
                    lstDados(pIndex).AddItem(pRs.Fields("tppCodTipoPessoa").Value & " - " & pRs.Fields("tppDenominacao").Value)
                    pRs.MoveNext()
                Loop
        End Select
l_Final:
        ' pRs is Nothing for an index outside 0 to 2 or when Execute failed, so it is closed only
        ' when set.
        If Not pRs Is Nothing Then pRs.Close()
        pRs = Nothing
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
l_Erro:
        X = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sub: sCarregaDados")
        ' If the user picks Ignore, execution continues after the failing statement. Otherwise it
        ' goes to cleanup.
        If X = vbIgnore Then Resume Next
        Resume l_Final
    End Sub

    ''' <summary>
    ''' Clears the column 0 picture on every GridHeader row whose column 1 has text, leaving blank
    ''' rows untouched.
    ''' </summary>
    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim iLin As Short

        For iLin = 1 To GridHeader.Rows - 1
            GridHeader.Row = iLin
            GridHeader.Col = 1
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = LoadPicture6()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Clears the column 2 selection picture on each grCot row that has a sheet code in column 0.
    ''' </summary>
    Private Sub CmdDesTodasFolhas_Click() Handles CmdDesTodasFolhas.Click

        Dim iLin As Short

        For iLin = 1 To grCot.Rows - 1
            grCot.Row = iLin
            grCot.Col = 0
            If grCot.Text <> "" Then
                grCot.Col = 2
                grCot.CellPicture = LoadPicture6()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Toggles exclusion mode with idEvExcl. Turning it off hides column 0 by setting its width to
    ''' 0 and disables the three selection buttons. Turning it on shows column 0 at width 500 and
    ''' enables them.
    ''' </summary>
    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
        If idEvExcl = True Then
            GridHeader.set_ColWidth(0, 0)
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
            idEvExcl = False
            Exit Sub
        Else
            GridHeader.set_ColWidth(0, 500)
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If
    End Sub

    ''' <summary>
    ''' XML generation runs only when the current user holds the batch-generation privilege.
    ''' Otherwise the click does nothing.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        '-- Checa Acesso Privilegiado
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrivGerarEmLote, 0) = True Then
            pGeraXML1202()
        End If

    End Sub
End Class
