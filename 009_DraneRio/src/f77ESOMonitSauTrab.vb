' Lists past generations of ESO_MONIT_SAU_TRAB records with event code 'S-2220' for the company
' and the month (competence) typed in txeCompet. Each list entry shows generation date, generation
' time and branch number. If CR_IdEvento is set before the form activates, Form_Activate instead
' reduces lstLista to the single generation holding that event id. sCarregaLista rebuilds the
' list; on each reload it disables cmdExportacao, resets iExclGeracao and calls sMontaGrid before
' querying. sMarcaDesmarcaTodos and sAlinhaCamposDetalhe are helpers for the checked lists and the
' GridHeader columns.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOMonitSauTrab
    Inherits VBLibrary.VB6Form

    Dim oResumo As CRResMgr80.CRGerenciadorResumos

    Dim oExmMedPC As oExmMedicoPCNew

    ''' <summary>
    ''' Receives the return codes of CR_Msg and CR_ExibeErros, so those dialogs can be called as
    ''' functions.
    ''' </summary>
    Dim X As Short

    'Gerenciador de empresas

    'Gerenciadores e objetos da tabela de param. globais e da tabela de param. por filial

    Dim iExclGeracao As Boolean

    'Guarda o conteúdo da tabela de categorias do trabalhador
    Dim vtESTipoCategoria() As TD_ESTipoCategoria
    Dim vtESTipoVinculo() As TD_ESTipoVinculo

    Dim iFilialResp As Short
    Dim idEvExcl As Boolean
    Dim dtIniValidade As Object

    Dim iTipoMatricula As Short

#Region "Windows Form Designer generated code "
    Dim components As System.ComponentModel.IContainer
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
#End Region

    ''' <summary>
    ''' Stores the event id in midEvento, which Form_Activate reads. It must be set before the form
    ''' activates to open in single-event mode.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    Private Sub Form_Activate() Handles Me.Activate
        ' An empty id means normal mode: nothing is loaded here, and the list waits for
        ' sCarregaLista.
        If midEvento <> "" Then
            sCarregaTelaId()
        End If
    End Sub

    ''' <summary>
    ''' Looks up the row with the given event id and uses only its first row. The entry has the same
    ''' "date - time - branch" format as sCarregaLista's entries and is pre-selected. With no match,
    ''' lstLista keeps whatever it held before.
    ''' </summary>
    Private Sub sCarregaTelaId()
        Dim sSql As String = ""
        sSql = sSql & " SELECT *"
        sSql = sSql & " FROM ESO_MONIT_SAU_TRAB"
        ' Single quotes are doubled so the id stays inside the SQL literal, e.g. a'b becomes a''b.
        sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
        Dim rs As ADODB.Recordset
        rs = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
        If Not rs.EOF Then
            lstLista.Clear()
            ' The "000#" format pads the branch to four digits, e.g. 7 becomes "0007".
            lstLista.AddItem(CStr(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0)), -1)
            lstLista.Selected(0) = True
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Validates the competence, derives the first and last day of that month, then fills lstLista
    ''' with distinct generations whose DtASO falls in that month, newest first. Any runtime error
    ''' jumps to L1.
    ''' </summary>
    Private Sub sCarregaLista()
        On Error GoTo L1
        Dim rs As ADODB.Recordset = Nothing
        Dim sSql As String = ""
        Dim iCont As Short
        Dim sCompet As String = ""
        Dim iUltDia, iMes, iAno As Short
        Dim dtInicial As Object = Nothing
        Dim dtFinal As Object = Nothing
        ' Export stays disabled from here on. No code in this method enables it again, even when
        ' rows are found.
        cmdExportacao.Enabled = False
        iExclGeracao = False
        ' Six characters are needed: four for the year, then two for the month. Shorter input
        ' leaves the list untouched.
        If VBLibrary.VB6Methods.Len6(txeCompet.ClipText) = 6 Then
            sCompet = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)
            ' A nonzero result from CR_fValidaCompetencia counts as invalid. The user sees message
            ' 535 and focus returns to the field.
            If CR77Lib.oLib.CR_fValidaCompetencia(sCompet) <> 0 Then
                X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
            Else
                iAno = CShort(Strings.Left(txeCompet.ClipText, 4))
                iMes = CShort(Strings.Right(txeCompet.ClipText, 2))
                ' The month is zero-padded, e.g. 3 becomes "03", giving a dd/mm/yyyy string for
                ' the first day.
                dtInicial = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & CStr(iAno), "dd/mm/yyyy", 0, 0)
                ' The last day comes from CR_fUltimoDiaMes, so month length and leap years are
                ' handled there.
                iUltDia = CR77Lib.oLib.CR_fUltimoDiaMes(iMes, iAno)
                dtFinal = VBLibrary.VB6Methods.Format6(CStr(iUltDia) & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & CStr(iAno), "dd/mm/yyyy", 0, 0)
                sMontaGrid()
                lstLista.Clear()
                sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
                sSql = sSql & " FROM ESO_MONIT_SAU_TRAB"
                sSql = sSql & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
                sSql = sSql & " AND Evento = 'S-2220'"
                ' Both bounds are inclusive. CR_FormatData renders each date in the syntax of the
                ' connected database class.
                sSql = sSql & " AND DtASO  <= " & CR77Lib.oLib.CR_FormatData(CStr(dtFinal), CR77LibLogin.HSIS.BDClasse)
                sSql = sSql & " AND DtASO  >= " & CR77Lib.oLib.CR_FormatData(CStr(dtInicial), CR77LibLogin.HSIS.BDClasse)
                ' Only rows for the current eSocial environment type are returned.
                sSql = sSql & " AND tpAmb = " & CStr(CR77LibWS_eSocial.gTipoAmbAtualeSocial)
                sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
                rs = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                If Not rs.EOF Then
                    iCont = 0
                    Do While Not rs.EOF
                        lstLista.AddItem(CStr(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0)), -1)
                        ' DateDiff6("d", DataGeracao, dtInicial) is positive when the generation
                        ' date is before the month start. For example, a generation 5 days earlier
                        ' yields 5 and ends the loop. That row has already been added, so at most
                        ' one generation older than the month appears.
                        If VBLibrary.VB6VariantMethods.DateDiff6("d", rs.Fields("DataGeracao").Value, dtInicial, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                            Exit Do
                        End If
                        rs.MoveNext()
                        iCont = iCont + 1
                    Loop
                End If
            End If
        End If
' Common exit for success and error: closes the recordset and restores the default mouse pointer.
L0:
        FechaRecordset(rs)
        MyBase.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
' Shows the error tagged "CarregaLista", then resumes at L0 so cleanup still runs.
L1:
        X = CShort(CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0))
        Resume L0
    End Sub

    ''' <summary>
    ''' Sets every item's selection to pSel. The list is hidden during the loop so the changes are
    ''' not drawn item by item. Afterwards the cursor moves to the first item, but only when the
    ''' list is not empty. pSel is only read.
    ''' </summary>
    Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByRef pSel As Boolean)
        pList.Visible = False
        For i As Short = 0 To pList.ListCount - 1
            pList.Selected(i) = pSel
        Next
        pList.Visible = True
        If pList.ListCount > 0 Then
            pList.ListIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Bottom-aligns GridHeader columns 0 through 42, so the grid needs at least 43 columns.
    ''' Columns 5, 11, 12, 22, 25, 28, 38 and 42 are left-aligned; all others are centred.
    ''' </summary>
    Public Sub sAlinhaCamposDetalhe()
        GridHeader.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(16) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(17) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(18) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(19) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(20) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(21) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(22) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(23) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(24) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(25) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(26) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(27) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(28) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(29) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(30) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(31) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(32) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(33) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(34) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(35) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(36) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(37) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(38) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(39) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(40) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(41) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(42) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
    End Sub

End Class
