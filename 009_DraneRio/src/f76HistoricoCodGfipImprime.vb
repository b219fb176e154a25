' Builds a report selection formula for a history of GFIP codes and runs the report. The toolbar
' handler sends the print key to sImprime, which checks the date range, logs the report manager
' onto the server, and then builds the filter. That filter covers company, grouping, the chosen
' branch or registration scope, the dismissed-situation checkbox, the dates and an
' access-restriction clause. Form_Load has to run first, because it creates the report manager
' that sImprime uses and disables scope options whose parameter is zero or less.
Partial Friend Class f76HistoricoCodGfipImprime
    Inherits VBLibrary.VB6Form
    Private Report1 As CRRelMgr80.CRGerenciadorRelatorios
    Private Sub sImprime()
        On Error GoTo Trata_Erro
        Dim lSQLGrupo As String
        Dim strSQL As String
        Dim strDataInicio As String
        Dim strDataFinal As String
        ' Exactly one valid date shows message 22 and focuses the field that is missing. Two valid
        ' dates where the start is after the end show message 238. Two blank dates pass with no
        ' date filter.
        If Not (VBLibrary.VB6Methods.IsDate6(txeDataInicio.FormattedText)) And VBLibrary.VB6Methods.IsDate6(txeDataFinal.FormattedText) Then
            oErr.CR_Msg(22, vbInformation, "Crítica")
            txeDataInicio.SetFocus()
            Exit Sub
        ElseIf VBLibrary.VB6Methods.IsDate6(txeDataInicio.FormattedText) And Not (VBLibrary.VB6Methods.IsDate6(txeDataFinal.FormattedText)) Then
            oErr.CR_Msg(22, vbInformation, "Crítica")
            txeDataFinal.SetFocus()
            Exit Sub
        ElseIf VBLibrary.VB6Methods.IsDate6(txeDataInicio.FormattedText) Then
            'Verifica se é menor que a data fin
            If (VBLibrary.VB6VariantMethods.DateDiff6("d", txeDataInicio.FormattedText, txeDataFinal.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0) Then
                oErr.CR_Msg(238, vbCritical + vbOKOnly, "Crítica")
                txeDataInicio.SetFocus()
                Exit Sub
            End If
        End If

        strDataInicio = txeDataInicio.FormattedText
        strDataFinal = txeDataFinal.FormattedText

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        Report1.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)
        ' Single quotes are doubled so that values containing an apostrophe cannot end the
        ' formula's string literal early.
        lSQLGrupo = "{MATRICULA_EXTERNA.mteCodEmpresa} = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        lSQLGrupo = lSQLGrupo & " and {MATRICULA_EXTERNA.mteCodAgrupMatr} = '" & Replace(P_hcgCodAgrupMatr, "'", "''") & "'"
        '-- Desconsidera candidatos
        lSQLGrupo = lSQLGrupo & " and {MATRICULA_EXTERNA.mteCandidato} = 0"
        ' When neither option 1 nor option 2 is set, no branch or registration filter is added,
        ' and the whole grouping is reported.
        If optOpc(1).Value = True Then 'Filial Corrente?
            lSQLGrupo = lSQLGrupo & " and {MATRICULA_EXTERNA.mteNroFilial} = " & P_hcgNroFilial
        ElseIf optOpc(2).Value = True Then 'Matrícula Corrente?
            lSQLGrupo = lSQLGrupo & " and {MATRICULA_EXTERNA.mteNroFilial} = " & P_hcgNroFilial
            lSQLGrupo = lSQLGrupo & " and {MATRICULA_EXTERNA.mteNroMatrExterno} = " & P_hcgNroMatricula
        End If
        ' Situation '3' is left out unless the checkbox is ticked, but this does not apply to a
        ' single registration, so that registration always appears.
        If optOpc(2).Value = False Then
            If (chkInclRes.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked) Then
                lSQLGrupo = lSQLGrupo & " AND {MATRICULA_EXTERNA.mteUltSituacao} <> '3'"
            End If
        End If

        ' ClipText drops the mask characters, so the date filter is added only when the user typed
        ' a start date. Day 5 of month 3 becomes Date(year,3,5).
        If txeDataInicio.ClipText <> "" Then
            lSQLGrupo = lSQLGrupo & " AND {HIST_COD_GFIP.hcgDataCodigo} In Date(" & Year(CDate(strDataInicio))
            lSQLGrupo = lSQLGrupo & "," & Month(CDate(strDataInicio)) & "," & Day(CDate(strDataInicio)) & ")"
            lSQLGrupo = lSQLGrupo & " To Date(" & Year(CDate(strDataFinal)) & "," & Month(CDate(strDataFinal)) & "," & Day(CDate(strDataFinal)) & ")"
        End If

        ' The restriction text is joined with no separator, so it must bring its own leading
        ' connector.
        strSQL = CR_GetSqlRelRestricao(HSIS.CodEmpresa, "{MATRICULA_EXTERNA.mteNroFilial}", "{PESSOA_FUNC.pfuCodLotacao}", oModObj.CR_TipoRestricao)
        lSQLGrupo = lSQLGrupo & strSQL
        Report1.SelectionFormula = lSQLGrupo
        Report1.SetFormula("NomEmpr= '" & Replace(HSIS.NomeEmpresa, "'", "''") & "'")
        Report1.ReportFileName = CR_f76MontaNomeExterno("rahsgf", False, 0)
        ' A False result from Action(1) means the report failed, and the manager's own error code
        ' and message are shown.
        If Not Report1.Action(1) Then
            Call oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, vbCritical + vbOKOnly, "Impressão")
        End If
' The normal path and the error path both end here, so the hourglass is always reset.
Trata_Saida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Trata_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Impressão")
        Resume Trata_Saida
    End Sub
    ''' <summary>
    ''' Only the SAI and IMPRIME keys act; any other key does nothing.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Trata_Erro
        Select Case button.Key
        Case "SAI"
            Me.Close()
            Exit Sub
        Case "IMPRIME"
            sImprime()
        End Select
Trata_Saida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Trata_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Operação")
        Resume Trata_Saida
    End Sub
    Private Sub Form_Load() Handles MyBase.Load
        CR_s76CenterForm(Me)
        Report1 = New CRRelMgr80.CRGerenciadorRelatorios()
        CR_s77SetRPreviewDim(Report1, "Histórico de Códigos GFIP")
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000001")

        ' Scope options whose parameter is zero or less are disabled, which stops a filter on
        ' filial or registration 0.
        If P_hcgNroMatricula <= 0 Then
            optOpc(2).Enabled = False
        End If

        If P_hcgNroFilial <= 0 Then
            optOpc(1).Enabled = False
        End If
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        optOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optOpc_000, optOpc_001, optOpc_002})
        Me.ObjectIsInitializing = False
    End Sub
End Class
