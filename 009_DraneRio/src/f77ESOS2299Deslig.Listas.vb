' Loads the S-2299 screen's period list and filter lists, and handles several of its grid buttons.
' sCarregaLista validates the typed period, rebuilds the grid through sMontaGrid, and fills
' lstLista with the distinct generation runs stored for the company, the period and the current
' environment type. sCarregaDados fills one lstDados filter list, chosen by index. The button
' handlers toggle exclusion mode through the shared idEvExcl flag, clear marks in GridHeader and
' grCot, and pass control to pCarregaTempRetorno or pGeraXML2299.
Imports VBLibrary

''' <summary>
''' The list, filter and button routines of the S-2299 screen that its other pieces call. They
''' follow the S-2399 screen's, on this screen's table (ESO_S2299_REMUN) and grid, whose receipt
''' column is 45.
''' </summary>
Partial Class f77ESOS2299Deslig
    Inherits VB6Form

    ''' <summary>
    ''' Lists the generated files of the typed period ("date - time - branch", newest first). A
    ''' partial period leaves the list as it is; month 13 skips the period check.
    ''' </summary>
    Private Sub sCarregaLista()

        On Error GoTo L2

        Dim lsSql As String
        Dim liCompet As Integer
        Dim oCmd As ADODB.Command
        Dim rsTMP As ADODB.Recordset

        ' Every reload starts with export disabled, the generation-exclusion flag cleared and the
        ' first tab shown, and nothing in this routine turns export back on.
        cmdExportacao.Enabled = False
        iExclGeracao = False
        SSTab1.Tab = 0

        ' ClipText holds the masked text without literals, so only a complete six-digit period
        ' goes on; anything shorter skips every step, including sMontaGrid.
        If VB6Methods.Len6(txeCompet.ClipText) = 6 Then

            ' On a six-character text the left four plus the right two rebuild the same text, so
            ' "202405" is checked as "202405". A "13" ending bypasses CR_fValidaCompetencia, and a
            ' nonzero result shows message 535 and refocuses the field without loading anything.
            If Strings.Right(txeCompet.ClipText, 2) <> "13" And oLib.CR_fValidaCompetencia(Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)) <> 0 Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
                GoTo L1
            End If

            ' The same digits become the integer used in the query, for example 202405.
            liCompet = CInt(Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2))

            sMontaGrid()

            lstLista.Clear()
            ' DISTINCT collapses the many stored rows of one run into a single date, time and
            ' branch entry.
            lsSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
            lsSql = lsSql & " FROM ESO_S2299_REMUN"
            lsSql = lsSql & " WHERE CodEmpresa = ?"
            lsSql = lsSql & " AND Competencia = ?"
            lsSql = lsSql & " AND tpAmb = ?"
            lsSql = lsSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

            oCmd = New ADODB.Command
            oCmd.ActiveConnection = CR77LibLogin.HSIS.BDConexao
            oCmd.CommandText = lsSql
            ' The size has a floor of 1 so an empty company code still gives a valid varchar
            ' parameter, and & "" turns Nothing into text.
            oCmd.Parameters.Append(oCmd.CreateParameter("CodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(CR77LibLogin.HSIS.CodEmpresa), 1), CR77LibLogin.HSIS.CodEmpresa & ""))
            oCmd.Parameters.Append(oCmd.CreateParameter("Competencia", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , liCompet))
            oCmd.Parameters.Append(oCmd.CreateParameter("tpAmb", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , gTipoAmbAtualeSocial))
            rsTMP = oCmd.Execute()

            While Not rsTMP.EOF
                ' "000#" pads the branch to four digits, so branch 7 gives "date - time - 0007".
                lstLista.AddItem(CStr(rsTMP.Fields("DataGeracao").Value & " - " & rsTMP.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rsTMP.Fields("NroFilial").Value, "000#", 0, 0)), -1)
                rsTMP.MoveNext()
            End While

        End If

' Both the normal path and the error handler end here, restoring the pointer.
L1:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L2:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)
        Resume L1

    End Sub

    ''' <summary>
    ''' Sets every item of pList to pSel while the list is hidden, then selects the first item only
    ''' when the list has any.
    ''' </summary>
    Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByRef pSel As Boolean)

        Dim liIndex As Short

        pList.Visible = False
        For liIndex = 0 To pList.ListCount - 1
            pList.Selected(liIndex) = pSel
        Next
        pList.Visible = True
        If pList.ListCount > 0 Then
            pList.ListIndex = 0
        End If

    End Sub

    ''' <summary>Text columns (branch and worker names, versions, reason, remarks, receipts) are left-aligned, the rest centred.</summary>
    Public Sub sAlinhaCamposDetalhe()

        Dim liCol As Short

        ' Runs over columns 0 to 45, so the grid must already have at least 46 columns.
        For liCol = 0 To 45
            Select Case liCol
                Case 6, 20, 23, 26, 28, 38, 45
                    GridHeader.ColAlignment(liCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                Case Else
                    GridHeader.ColAlignment(liCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Fills a filter list: 0 the enabled branches of the company, 1 the enabled lotações of
    ''' P_EmpLotac, 2 the eSocial person types of employees under the general regime (the only
    ''' workers the generation takes).
    ''' </summary>
    Private Sub sCarregaDados(ByRef pIndex As Short)

        On Error GoTo L1

        Dim rs As ADODB.Recordset = Nothing
        Dim oCmd As New ADODB.Command
        Dim iErro As Short
        Dim sSql As String = ""

        ' The hourglass is reset at L0, which both the success and the error paths reach.
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' One command serves the case chosen below, so each case appends only its own parameters.
        oCmd.ActiveConnection = CR77LibLogin.HSIS.BDConexao

        Select Case pIndex

            Case 0 ' Filial

                sSql = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                sSql = sSql & " FROM FILIAL"
                sSql = sSql & " WHERE filCodEmpresa = ?"
                sSql = sSql & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
                sSql = sSql & " ORDER BY filCodEmpresa ASC, filNroFilial ASC"
                oCmd.CommandText = sSql
                oCmd.Parameters.Append(oCmd.CreateParameter("filCodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(CR77LibLogin.HSIS.CodEmpresa), 1), CR77LibLogin.HSIS.CodEmpresa & ""))
                rs = oCmd.Execute()

                lstDados(pIndex).Clear()
                While Not rs.EOF
                    lstDados(pIndex).AddItem(oLib.CR_fAjustaDireita(rs.Fields("filNroFilial").Value, 4, "0") & " - " & rs.Fields("filNomeFilial").Value, -1)
                    ' ItemData keeps the numeric branch number so callers need not parse the text;
                    ' the other two lists set no ItemData.
                    lstDados(pIndex).ItemData(lstDados(pIndex).NewIndex) = rs.Fields("filNroFilial").Value
                    rs.MoveNext()
                End While

            Case 1 ' Lotacao

                sSql = "SELECT lotCodLotacao, lotDenominacao"
                sSql = sSql & " FROM LOTACAO"
                sSql = sSql & " WHERE lotCodEmpresa = ?"
                sSql = sSql & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
                sSql = sSql & " ORDER BY lotCodEmpresa ASC, lotCodLotacao ASC"
                oCmd.CommandText = sSql
                ' Lotações are filtered by P_EmpLotac rather than by the login company code.
                oCmd.Parameters.Append(oCmd.CreateParameter("lotCodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(P_EmpLotac), 1), P_EmpLotac & ""))
                rs = oCmd.Execute()

                lstDados(pIndex).Clear()
                While Not rs.EOF
                    ' The code is padded or cut to 17 characters so the separators line up; "ABC"
                    ' becomes "ABC" followed by 14 spaces.
                    lstDados(pIndex).AddItem(Strings.Left(rs.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & rs.Fields("lotDenominacao").Value, -1)
                    rs.MoveNext()
                End While

            Case 2 ' Tipo de pessoa

                sSql = "SELECT tppCodTipoPessoa, tppDenominacao"
                sSql = sSql & " FROM TIPO_PESSOA"
                sSql = sSql & " WHERE tppESParticipaESocial = 1"
                sSql = sSql & " AND tppESTipoVinculo = 1"
                sSql = sSql & " AND (tppESTpRegimePrev = 1)"
                sSql = sSql & " ORDER BY tppCodTipoPessoa ASC"
                oCmd.CommandText = sSql
                ' This query takes no parameters.
                rs = oCmd.Execute()

                lstDados(pIndex).Clear()
                While Not rs.EOF
                    lstDados(pIndex).AddItem(rs.Fields("tppCodTipoPessoa").Value & " - " & rs.Fields("tppDenominacao").Value, -1)
                    rs.MoveNext()
                End While

        End Select

L0:
        ' rs stays Nothing when pIndex is outside 0 to 2 or the error came before a query ran.
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L1:
        iErro = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
        ' A CR_TrataErros result of 5 resumes at the next statement; any other result goes to
        ' cleanup.
        If iErro = 5 Then
            Resume Next
        End If
        Resume L0

    End Sub

    Private Sub cmd5001_Click() Handles cmd5001.Click
        ' Passes GridHeader and fixed column indexes to pCarregaTempRetorno, so these numbers must
        ' change whenever the grid's columns move.
        pCarregaTempRetorno("S-2299", "S-5001", GridHeader, 45, 3, 4, 5, 7, 26, 21, 4, 24, 25)
    End Sub

    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim i As Short

        ' Row 0 is the header. Only rows with text in column 1 have the picture in column 0, their
        ' mark, replaced by an empty one.
        For i = 1 To GridHeader.Rows - 1
            GridHeader.Row = i
            GridHeader.Col = 1
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next
    End Sub

    Private Sub CmdDesTodasFolhas_Click() Handles CmdDesTodasFolhas.Click
        Dim i As Short

        ' In grCot, column 0 decides whether a row is filled, and column 2 holds the mark.
        For i = 1 To grCot.Rows - 1
            grCot.Row = i
            grCot.Col = 0
            If grCot.Text <> "" Then
                grCot.Col = 2
                grCot.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next
    End Sub

    ''' <summary>Shows or hides the mark column and the buttons of the exclusion (S-3000) mode.</summary>
    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
        ' A width of 0 hides the mark column, and 500 shows it again. The three exclusion buttons
        ' follow the same flag.
        If idEvExcl = True Then
            GridHeader.ColWidth(0) = 0
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
            idEvExcl = False
        Else
            GridHeader.ColWidth(0) = 500
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If
    End Sub

    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        ' Export is handed entirely to pGeraXML2299.
        pGeraXML2299()
    End Sub

End Class
