' Lists and reopens records of ESO_AVISO_PREVIO for the current company and eSocial environment.
' In list mode, sCarregaLista turns a year-month typed in txeCompet into a first-to-last-day range
' and fills lstLista with one distinct "date - time - branch" entry per generation. The query
' filters on the notice date or on the cancellation date, depending on mTipoEvento. When
' CR_IdEvento has been set, each Activate runs sCarregaTelaId instead: it loads that one event,
' sets the matching option, selects its single list entry and starts the search. Helper routines
' select or clear every item of a checked list and set the detail grid's column alignment.
Imports VBLibrary

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class f77EsoAvisoPrevio
    Inherits VBLibrary.VB6Form

    Private oResumo As CRResMgr80.CRGerenciadorResumos
    Private X As Short
    Private iExclGeracao As Boolean
    Private vtESTipoCategoria() As TD_ESTipoCategoria
    Private vtESTipoVinculo() As TD_ESTipoVinculo
    ''' <summary>
    ''' Value 1 makes sCarregaLista filter on dtAvisoPrevio and value 2 makes it filter on
    ''' dtCancAvisoPrevio.
    ''' </summary>
    Private mTipoEvento As Short
    Private iFilialResp As Short
    Private idEvExcl As Boolean
    Private dtIniValidade As Object
    Private iTipoMatricula As Short
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Write-only; the id is stored in midEvento and read on every Activate, so the event is
    ''' reloaded each time the form activates while the id is set.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property


    Private Sub Form_Activate() Handles Me.Activate

        ' An empty id leaves the form in list mode with nothing preloaded.
        If (midEvento <> "") Then
            sCarregaTelaId()
        End If

    End Sub

    Private Sub sCarregaTelaId()

        Dim lsSql As String
        Dim rs As ADODB.Recordset

        lsSql = ""
        lsSql = lsSql & " SELECT *"
        lsSql = lsSql & " FROM ESO_AVISO_PREVIO"
        ' Apostrophes are doubled so the id cannot end the SQL literal early, e.g. a'b is sent as
        ' 'a''b'.
        lsSql = lsSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(lsSql)

        If Not rs.EOF Then

            ' A cancellation date that is neither null nor empty marks the record as a
            ' cancellation (option 1); otherwise option 0 is chosen.
            If (Not VB6VariantMethods.IsNull6(rs.Fields("dtCancAvisoPrevio").Value) AndAlso (CStr(rs.Fields("dtCancAvisoPrevio").Value) <> "")) Then
                opTipoEvento.Item(1).Value = True
            Else
                opTipoEvento.Item(0).Value = True
            End If

            lstLista.Clear()
            ' Uses the same "date - time - branch" layout as sCarregaLista, with the branch padded
            ' by "000#" to four digits, e.g. 7 becomes 0007.
            lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)

            ' The only entry is selected before CmdBusca_Click runs, so the search has a chosen
            ' generation to work on.
            lstLista.Selected(0) = True
            CmdBusca_Click()
        End If
        ' Closed whether or not a row was found.
        rs.Close()

    End Sub

    Private Sub sCarregaLista()

        Dim rs1 As ADODB.Recordset
        Dim lsSelect As String
        Dim liFilial As Short
        Dim lsCompetencia As String
        Dim lsMes As Short
        Dim lsMesFim As Short
        Dim lsAno As Short
        Dim lvDtInicial
        Dim lvDtFinal

        On Error GoTo L_oErr

        SSTab1.Tab = 0
        cmdExportacao.Enabled = False
        iExclGeracao = False

        ' ClipText drops the mask characters, so anything other than exactly six digits
        ' (four-digit year, then two-digit month) returns silently with the list untouched.
        If VB6Methods.Len6(txeCompet.ClipText) <> 6 Then
            GoTo FinalTratada
        End If

        ' With six characters this is simply the whole ClipText.
        lsCompetencia = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)

        ' A True result is treated as a rejection: message 535 is shown, focus returns to the
        ' field and the list is left as it was.
        If CR77Lib.oLib.CR_fValidaCompetencia(lsCompetencia) Then
            X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo FinalTratada
        End If

        lsAno = CShort(Strings.Left(txeCompet.ClipText, 4))
        lsMes = CShort(Strings.Right(txeCompet.ClipText, 2))

        ' Builds the month's inclusive bounds as dd/mm/yyyy. For month 2 in a year where
        ' CR_fUltimoDiaMes gives 28, the bounds are 01/02/yyyy and 28/02/yyyy.
        lvDtInicial = "01" & "/" & VB6Methods.Format6(lsMes, "0#", 0, 0) & "/" & lsAno
        lvDtInicial = VB6Methods.Format6(lvDtInicial, "dd/mm/yyyy", 0, 0)
        lsMesFim = CShort(CR77Lib.oLib.CR_fUltimoDiaMes(lsMes, lsAno))
        lvDtFinal = lsMesFim & "/" & VB6Methods.Format6(lsMes, "0#", 0, 0) & "/" & lsAno
        lvDtFinal = VB6Methods.Format6(lvDtFinal, "dd/mm/yyyy", 0, 0)

        lstLista.Clear()

        ' DISTINCT collapses the rows of one generation batch into a single list entry.
        lsSelect = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
        If (mTipoEvento = 1) Then
            lsSelect = lsSelect & " FROM ESO_AVISO_PREVIO"
        ElseIf (mTipoEvento = 2) Then
            lsSelect = lsSelect & " FROM ESO_AVISO_PREVIO"
        End If
        lsSelect = lsSelect & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"

        ' Both modes restrict to event S-2250, and both bounds include their end dates.
        If (mTipoEvento = 1) Then
            lsSelect = lsSelect & " AND Evento = 'S-2250'"
            lsSelect = lsSelect & " AND dtAvisoPrevio  <= " & CR77Lib.oLib.CR_FormatData(lvDtFinal, HSIS.BDClasse)
            lsSelect = lsSelect & " AND dtAvisoPrevio  >= " & CR77Lib.oLib.CR_FormatData(lvDtInicial, HSIS.BDClasse)
        ElseIf (mTipoEvento = 2) Then
            lsSelect = lsSelect & " AND Evento = 'S-2250'"
            lsSelect = lsSelect & " AND dtCancAvisoPrevio  <= " & CR77Lib.oLib.CR_FormatData(lvDtFinal, HSIS.BDClasse)
            lsSelect = lsSelect & " AND dtCancAvisoPrevio  >= " & CR77Lib.oLib.CR_FormatData(lvDtInicial, HSIS.BDClasse)
        End If

        ' Only rows of the environment currently configured in gTipoAmbAtualeSocial are listed.
        lsSelect = lsSelect & " AND tpAmb = " & gTipoAmbAtualeSocial
        ' Newest generation first, which the early exit in the loop below depends on.
        lsSelect = lsSelect & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        rs1 = HSIS.BDConexao.Execute(lsSelect)

        If Not (rs1.EOF) Then

            liFilial = 0

            Do While Not rs1.EOF

                lstLista.AddItem(rs1.Fields("DataGeracao").Value & " - " & rs1.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rs1.Fields("NroFilial").Value, "000#", 0, 0), -1)

                ' The row is added before this check. When its DataGeracao falls before the month
                ' start, the loop stops, because under the descending order every later row is
                ' older still. So at most one such row appears.
                If (VB6VariantMethods.DateDiff6("d", rs1.Fields("DataGeracao").Value, lvDtInicial, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0) Then
                    Exit Do
                End If

                rs1.MoveNext()
                liFilial = liFilial + 1
            Loop

        End If

' The validation exits, the normal end and the error path all meet here, so the recordset is
' released and the mouse pointer reset on every path.
FinalTratada:
        FechaRecordset(rs1)
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L_oErr:
        ' Reports the error under the routine name, then resumes at the cleanup.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)
        Resume FinalTratada
    End Sub

    ''' <summary>
    ''' Sets every item of pList to pSel, then puts the cursor on the first item when the list is
    ''' not empty.
    ''' </summary>
    Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByRef pSel As Boolean)

        Dim i As Short

        ' The list stays hidden during the loop so it is not redrawn for each item.
        pList.Visible = False

        For i = 0 To (pList.ListCount - 1)
            pList.Selected(i) = pSel
        Next

        pList.Visible = True
        If (pList.ListCount > 0) Then
            pList.ListIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Sets alignment for columns 0 to 36, so GridHeader must have at least 37 columns. Columns 5,
    ''' 11, 12, 20, 22, 28, 32 and 34 to 36 are left-aligned, and all the others are centred.
    ''' </summary>
    Public Sub sAlinhaCamposDetalheAvPrevio()

        GridHeader.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(10) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(11) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(12) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(13) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(14) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(15) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(16) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(17) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(18) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(19) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(20) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(21) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(22) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(23) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(24) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(25) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(26) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(27) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(28) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(29) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(30) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(31) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(32) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(33) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(34) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(35) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(36) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter

    End Sub

End Class
