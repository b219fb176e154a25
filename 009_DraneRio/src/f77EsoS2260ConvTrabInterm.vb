' Lets the user browse stored S-2260 records, either all those for a typed competence month or the
' single record chosen through CR_IdEvento, and fill filter lists and a pick list of
' intermittent-work convocations. A caller sets CR_IdEvento before showing the form; Form_Activate
' then passes that id to sCarregaTelaId, which adds one list entry, selects it and runs
' CmdBusca_Click. Otherwise sCarregaLista fills lstLista from the competence field, sCarregaDados
' fills lstDados(0) to lstDados(2), and cmdPLst1_Click shows PL1 for the collaborator held in
' lCodPessoa.
Imports VBLibrary

Partial Friend Class f77EsoS2260ConvTrabInterm
    Inherits VB6Form

    Public WithEvents CmdBusca As VB6CommandButton
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Picture1 As VB6PictureBox
    Public WithEvents lblDescrTitulo As VB6Label
    Public WithEvents lblTitulo As VB6Label
    Public WithEvents PL1 As CRPLst80.PL
    Public WithEvents lblTitLista As VB6Label

    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal value As String)
            ' The id is only stored here; it is used when the form is next activated.
            midEvento = value
        End Set
    End Property


    ''' <summary>
    ''' Every index is passed to PL1.Indice and reaches PL1.Ativa, but only index 0 sets PL1's
    ''' titles, fields and query first.
    ''' </summary>
    Private Sub cmdPLst1_Click(ByRef Index As Short)

        Dim sSql As String = ""

        PL1.Indice = Index

        Select Case Index

            Case 0 ' Convocação

                ' The convocation list depends on a chosen person, so both lCodPessoa and a
                ' selection in lstDados(3) are required before the pick list opens.
                If lCodPessoa = 0 Or lstDados(3).SelCount = 0 Then
                    VB6Methods.MsgBox6("Selecione o colaborador antes de selecionar a convocação!", MsgBoxStyle.Critical, "Crítica")
                    Exit Sub
                End If

                PL1.Tipo = CRPLst80.crEnumTipoPickList.clPT_NORMAL
                PL1.Titulo = "Convocações Trabalho Intermitente"
                PL1.TituloCol1 = "Cód. Convocação"
                PL1.TituloCol2 = "Data Início"
                PL1.TituloCol3 = "Data Fim"
                PL1.Campo1 = "hciCodConv"
                PL1.Campo2 = "hciDataInicio"
                PL1.Campo3 = "hciDataFinal"

                ' Only the table name and the conditions are given here, with the ordering passed
                ' separately through SqlOrdCod; convocations whose hciHabilitado is Null or 0 are
                ' listed.
                sSql = "RGL_HIST_CONV_INTERM"
                sSql = sSql & " WHERE hciCodPessoa = " & lCodPessoa
                sSql = sSql & " AND (hciHabilitado Is Null OR hciHabilitado = 0)"

                PL1.Sql = sSql
                PL1.SqlOrdCod = "ORDER BY hciCodConv ASC"
        End Select

        PL1.Ativa()

    End Sub

    Private Sub Form_Activate() Handles Me.Activate

        ' Activate can fire more than once, so the record is loaded again on each activation while
        ' an id is set.
        If midEvento <> "" Then
            sCarregaTelaId()
        End If

    End Sub

    Private Sub sCarregaTelaId()

        Dim ssql As String = ""
        Dim rsE As ADODB.Recordset

        ssql = ""
        ssql = ssql & " SELECT *"
        ssql = ssql & " FROM ESO_S2260_CONVTRABINTERM"
        ' Single quotes in the id are doubled so the value stays inside the SQL string literal.
        ssql = ssql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        rsE = HSIS.BDConexao.Execute(ssql)

        ' With no matching row the list is left as it was and no search is run.
        If Not rsE.EOF Then
            lstLista.Clear()
            ' The entry uses the same text as sCarregaLista, so a branch number of 7 appears as
            ' "0007" after the date and time.
            lstLista.AddItem(rsE.Fields("DataGeracao").Value & " - " & rsE.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rsE.Fields("NroFilial").Value, "000#"))
            lstLista.Selected(0) = True
            CmdBusca_Click()
        End If

        rsE.Close()
        rsE = Nothing

    End Sub

    Private Sub sCarregaLista()
        On Error GoTo Erro_sCarregaLista

        Dim rs As ADODB.Recordset
        Dim sSql As String = ""
        Dim i As Short
        Dim sCompet As String = ""
        Dim dDataLimite As Short
        Dim iMesSeq As Short
        Dim iAnoSeq As Short
        Dim dDataInicial As Object = Nothing
        Dim dDataFinal As Object = Nothing

        ' The form goes back to its first tab and the export button is disabled before the list is
        ' rebuilt.
        SSTab1.Tab = 0

        cmdExportacao.Enabled = False

        iExclGeracao = False

        If VB6Methods.Len6(txeCompet.ClipText) = 6 Then
            ' For a six-character entry this is the whole text: "202403" gives "2024" & "03".
            sCompet = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)
            ' A True result is treated as an invalid competence: message 535 is shown and focus
            ' returns to the field.
            If oLib.CR_fValidaCompetencia(sCompet) Then
                X = oErr.CR_Msg(535, vbCritical, "Crítica")
                txeCompet.SetFocus()
            Else

                iAnoSeq = Strings.Left(txeCompet.ClipText, 4)
                iMesSeq = Strings.Right(txeCompet.ClipText, 2)

                ' For "202403" this gives 01/03/2024 and, if CR_fUltimoDiaMes returns 31, an end
                ' date of 31/03/2024.
                dDataInicial = VB6Methods.Format6("01/" & VB6Methods.Format6(iMesSeq, "0#") & "/" & iAnoSeq, "dd/mm/yyyy")
                dDataLimite = oLib.CR_fUltimoDiaMes(iMesSeq, iAnoSeq)
                dDataFinal = VB6Methods.Format6(dDataLimite & "/" & VB6Methods.Format6(iMesSeq, "0#") & "/" & iAnoSeq, "dd/mm/yyyy")

                lstLista.Clear()

                sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
                sSql = sSql & " FROM ESO_S2260_CONVTRABINTERM"
                sSql = sSql & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                sSql = sSql & " AND Evento = 'S-2260'"
                ' Both bounds are inclusive, so any record whose dtInicio falls within the
                ' competence month qualifies; the dates are formatted for the database type in
                ' HSIS.BDClasse.
                sSql = sSql & " AND dtInicio  <= " & oLib.CR_FormatData(dDataFinal, HSIS.BDClasse)
                sSql = sSql & " AND dtInicio  >= " & oLib.CR_FormatData(dDataInicial, HSIS.BDClasse)
                ' Only rows for the current environment value in gTipoAmbAtualeSocial are listed.
                sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial
                ' The newest generation is listed first.
                sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

                rs = HSIS.BDConexao.Execute(sSql)

                If Not rs.EOF Then

                    i = 0

                    Do While Not rs.EOF

                        lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#"))

                        rs.MoveNext()

                        i = i + 1

                    Loop

                End If

            End If
        End If

' Both the normal path and the error path end here, so the recordset is closed and the cursor
' restored either way.
Sai_sCarregaLista:

        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Erro_sCarregaLista:

        ' The error is shown and the routine then resumes at the cleanup label.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)

        Resume Sai_sCarregaLista

    End Sub

    Public Sub sMarcaDesmarcaTodos(ByRef pList As VB6CheckedListBox, ByRef pSel As Boolean)

        Dim X As Short

        ' The list stays hidden while each item's selection is changed and is shown again once all
        ' are set.
        pList.Visible = False

        For X = 0 To pList.ListCount - 1
            pList.Selected(X) = pSel
        Next

        pList.Visible = True

        ' When the list has items the first one becomes current.
        If pList.ListCount > 0 Then
            pList.ListIndex = 0
        End If

    End Sub

    Public Sub sAlinhaCamposDetalhe()

        ' All 45 columns, 0 to 44, are given an alignment: 2 for columns 5, 11, 12, 20, 22, 28,
        ' 34, 35, 37, 39, 40 and 44, and 5 for the rest.
        GridHeader.ColAlignment(0) = 5
        GridHeader.ColAlignment(1) = 5
        GridHeader.ColAlignment(2) = 5
        GridHeader.ColAlignment(3) = 5
        GridHeader.ColAlignment(4) = 5
        GridHeader.ColAlignment(5) = 2
        GridHeader.ColAlignment(6) = 5
        GridHeader.ColAlignment(7) = 5
        GridHeader.ColAlignment(8) = 5
        GridHeader.ColAlignment(9) = 5
        GridHeader.ColAlignment(10) = 5
        GridHeader.ColAlignment(11) = 2
        GridHeader.ColAlignment(12) = 2
        GridHeader.ColAlignment(13) = 5
        GridHeader.ColAlignment(14) = 5
        GridHeader.ColAlignment(15) = 5
        GridHeader.ColAlignment(16) = 5
        GridHeader.ColAlignment(17) = 5
        GridHeader.ColAlignment(18) = 5
        GridHeader.ColAlignment(19) = 5
        GridHeader.ColAlignment(20) = 2
        GridHeader.ColAlignment(21) = 5
        GridHeader.ColAlignment(22) = 2
        GridHeader.ColAlignment(23) = 5
        GridHeader.ColAlignment(24) = 5
        GridHeader.ColAlignment(25) = 5
        GridHeader.ColAlignment(26) = 5
        GridHeader.ColAlignment(27) = 5
        GridHeader.ColAlignment(28) = 2
        GridHeader.ColAlignment(29) = 5
        GridHeader.ColAlignment(30) = 5
        GridHeader.ColAlignment(31) = 5
        GridHeader.ColAlignment(32) = 5
        GridHeader.ColAlignment(33) = 5
        GridHeader.ColAlignment(34) = 2
        GridHeader.ColAlignment(35) = 2
        GridHeader.ColAlignment(36) = 5
        GridHeader.ColAlignment(37) = 2
        GridHeader.ColAlignment(38) = 5
        GridHeader.ColAlignment(39) = 2
        GridHeader.ColAlignment(40) = 2
        GridHeader.ColAlignment(41) = 5
        GridHeader.ColAlignment(42) = 5
        GridHeader.ColAlignment(43) = 5
        GridHeader.ColAlignment(44) = 2

    End Sub

    ''' <summary>
    ''' pIndex picks both the query and which lstDados list is cleared and refilled; any other value
    ''' loads nothing and only runs the cleanup.
    ''' </summary>
    Private Sub sCarregaDados(ByRef pIndex As Short)

        Dim rs As ADODB.Recordset
        Dim X As Short
        Dim sSql As String = ""

        On Error GoTo Erro_sCarregaDados

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Select Case pIndex
            Case 0 ' SELECT DE FILIAL

                sSql = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                sSql = sSql & " FROM " & "FILIAL"
                sSql = sSql & " WHERE " & "filCodEmpresa ='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                sSql = sSql & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
                sSql = sSql & " ORDER BY " & "filCodEmpresa ASC, filNroFilial ASC"

                rs = HSIS.BDConexao.Execute(sSql)

                lstDados(CShort(pIndex)).Clear()

                Do While Not rs.EOF
                    lstDados(CShort(pIndex)).AddItem(oLib.CR_fAjustaDireita(rs.Fields("filNroFilial").Value, 4, "0") & " - " & rs.Fields("filNomeFilial").Value)
                    ' The branch number is also kept in ItemData, so later code can read it
                    ' without parsing the item text.
                    lstDados(CShort(pIndex)).ItemData(lstDados(CShort(pIndex)).NewIndex) = rs.Fields("filNroFilial").Value
                    rs.MoveNext()
                Loop

            Case 1 'SELECT DE LOTAÇÃO

                sSql = "SELECT lotCodLotacao, lotDenominacao"
                sSql = sSql & " FROM " & "LOTACAO"
                ' Lotações are filtered by P_EmpLotac, not by HSIS.CodEmpresa as the branch query
                ' is.
                sSql = sSql & " WHERE " & "lotCodEmpresa = '" & Replace(P_EmpLotac, "'", "''") & "'"
                sSql = sSql & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
                sSql = sSql & " ORDER BY " & "lotCodEmpresa ASC, lotCodLotacao ASC"

                rs = HSIS.BDConexao.Execute(sSql)

                lstDados(CShort(pIndex)).Clear()

                Do While Not rs.EOF
                    ' The code is padded with spaces and cut to 17 characters so the separators
                    ' line up; "AB" is followed by 15 spaces.
                    lstDados(CShort(pIndex)).AddItem("" & Strings.Left(rs.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & rs.Fields("lotDenominacao").Value)
                    rs.MoveNext()
                Loop

            Case 2 ' SELECT DE TIPO DE PESSOA

                sSql = "SELECT tppCodTipoPessoa, tppDenominacao"
                sSql = sSql & " FROM " & "TIPO_PESSOA"
                sSql = sSql & " WHERE "
                ' Only person types with both flags equal to 1 are listed.
                sSql = sSql & " tppESParticipaESocial = 1"
                sSql = sSql & " AND tppESTipoVinculo = 1"
                sSql = sSql & " ORDER BY " & "tppCodTipoPessoa ASC"

                rs = HSIS.BDConexao.Execute(sSql)

                lstDados(CShort(pIndex)).Clear()

                Do While Not rs.EOF
                    lstDados(CShort(pIndex)).AddItem(rs.Fields("tppCodTipoPessoa").Value & " - " & rs.Fields("tppDenominacao").Value)
                    rs.MoveNext()
                Loop

        End Select

Sai_sCarregaDados:

        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Erro_sCarregaDados:

        X = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")

        ' When CR_TrataErros returns 5, execution continues after the failed line; any other value
        ' leaves through the cleanup label.
        Select Case X
            Case 5
                Resume Next
            Case Else
                Resume Sai_sCarregaDados
        End Select

    End Sub

End Class
