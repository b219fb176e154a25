' Prints the CAGED exam history report. Form_Load creates Report1 and sets which scope options are
' enabled or selected, based on P_hcgNroMatricula, P_hcgNroFilial and oSegMgr.CR_Restricao. The
' toolbar's print button then runs sImprime. sImprime checks the optional date range, builds a
' selection formula from the chosen option, the chkInclRes box and the dates, and runs the report.
' Errors go to oErr, and the wait cursor is reset before sImprime returns.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class F77HistExameCAGEDImp

    '************************************************************************************
    ' Programa............: F77HistExameCAGEDImp
    ' Objetivo............: IMPRESSAO DE HISTÓRICO DE EXAMES DO CAGED
    '************************************************************************************

    Dim Lotacformat As String = ""
    Dim LotacMask As String = ""

    ''' <summary>
    ''' Created in Form_Load and reused by every sImprime call, so printing depends on the form
    ''' having loaded first.
    ''' </summary>
    Dim Report1 As CRRelMgr80.CRGerenciadorRelatorios

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optOpc_002, optOpc_001, optOpc_000, optOpc_003})
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub sImprime()

        On Error GoTo L1

        Dim wFormula As String = ""
        Dim deData As Object = Nothing
        Dim ateData As Object = Nothing
        Dim sAux As String = ""


        ' Rejects a range where only one end is a valid date. Leaving both fields invalid or empty
        ' passes both checks, and the date filter is then skipped.
        If Not IsDate6(txeDataInicio.FormattedText) And IsDate6(txeDataFinal.FormattedText) Then
            oErr.CR_Msg(22, 64, "Crítica")
            txeDataInicio.SetFocus()
            Exit Sub
        End If

        If IsDate6(txeDataInicio.FormattedText) And Not IsDate6(txeDataFinal.FormattedText) Then
            oErr.CR_Msg(22, 64, "Crítica")
            txeDataFinal.SetFocus()
            Exit Sub
        End If




        ' The checks above guarantee that a valid start date has a valid end date. If the end is
        ' nine days before the start, DateDiff6 returns -9 and message 238 is shown.
        If (IsDate6(txeDataInicio.FormattedText)) Then
            If (DateDiff6("d", CType(txeDataInicio.FormattedText, DateTime), CType(txeDataFinal.FormattedText, DateTime))) < 0 Then
                oErr.CR_Msg(238, 16, "Crítica")
                txeDataInicio.SetFocus()
                Exit Sub
            End If
        End If

        deData = txeDataInicio.FormattedText
        ateData = txeDataFinal.FormattedText


        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Report1.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)

        ''MONTA A FÓRMULA DE SELEÇÃO
        If optOpc(3).Value = False Then
            ' Restricts to the current company unless optOpc(3) is selected. The trailing AND
            ' expects one of the scope clauses below to follow.
            wFormula = "{MATRICULA_EXTERNA.mteCodEmpresa} = '" & HSIS.CodEmpresa & "' AND "
        End If


        'Monta Formula
        If optOpc(0).Value = True Then
            wFormula = wFormula & "{MATRICULA_EXTERNA.mteCodAgrupMatr} = '" & P_hcgCodAgrupMatr & "' and {MATRICULA_EXTERNA.mteCandidato} = 0"
        ElseIf optOpc(1).Value = True Then
            ' Adds the branch number to the grouping scope of optOpc(0).
            wFormula = wFormula & "{MATRICULA_EXTERNA.mteNroFilial} = " & P_hcgNroFilial & " and {MATRICULA_EXTERNA.mteCodAgrupMatr} = '" & P_hcgCodAgrupMatr & "' and {MATRICULA_EXTERNA.mteCandidato} = 0"
        ElseIf optOpc(2).Value = True Then
            ' Narrows the scope further to a single external registration.
            wFormula = wFormula & "{MATRICULA_EXTERNA.mteNroFilial} = " & P_hcgNroFilial & " and {MATRICULA_EXTERNA.mteCodAgrupMatr} = '" & P_hcgCodAgrupMatr & "' and {MATRICULA_EXTERNA.mteCandidato} = 0  and {MATRICULA_EXTERNA.mteNroMatrExterno} = " & P_hcgNroMatricula

        End If

        ' Excludes records whose last situation is '3', unless a single registration is chosen or
        ' chkInclRes is checked. The AND is added only when a clause already exists.
        If optOpc(2).Value <> True And chkInclRes.Value = 0 Then
            If wFormula <> "" Then wFormula = wFormula & " AND "
            wFormula = wFormula & "{MATRICULA_EXTERNA.mteUltSituacao} <> '3'"
        End If

        ' ClipText holds only the typed characters without the mask, so an untouched start field
        ' adds no date filter.
        If Me.txeDataInicio.ClipText <> "" Then

            If wFormula <> "" Then
                ' Each date is written as Date(year,month,day) from Year, Month and Day, forming
                ' an inclusive In ... To range.
                wFormula = wFormula & " AND {RGL_HIST_EXM_CAGED.rheDataOcorrencia} In Date(" & Year(deData) & "," & Month(deData) & "," & Microsoft.VisualBasic.DateAndTime.Day(deData) & ")"
                wFormula = wFormula & " To Date(" & Year(ateData) & "," & Month(ateData) & "," & Microsoft.VisualBasic.DateAndTime.Day(ateData) & ")"
            Else
                wFormula = wFormula & " {RGL_HIST_EXM_CAGED.rheDataOcorrencia} In Date(" & Year(deData) & "," & Month(deData) & "," & Microsoft.VisualBasic.DateAndTime.Day(deData) & ")"
                wFormula = wFormula & " To Date(" & Year(ateData) & "," & Month(ateData) & "," & Microsoft.VisualBasic.DateAndTime.Day(ateData) & ")"
            End If

        End If

        Report1.SelectionFormula = wFormula

        '@@@@PASSA O LOTAÇÃO AGRUPADO PARA O FILTRO
        Report1.SetFormula("maskImpLot= '" & sAux & "'", 1)

        ' The report file name is built from the base name "rahscg".
        Report1.ReportFileName = CR_f76MontaNomeExterno("rahscg", False, 0)
        CR77LibRelats.cCR_RPrevSetPageInfo(Report1)

        ' Action(1) returning False means the report failed, and its own error code and message
        ' are shown.
        If Report1.Action(1) = False Then
            Call oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Impressão", 0)
        End If

' Shared exit point that restores the cursor after both normal completion and errors.
L0:

        System.Windows.Forms.Cursor.Current = Cursors.Default

        Exit Sub

L1:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Impressão", 0)
        ' Resuming at L0 ensures the default cursor is restored even when an error occurs.
        Resume L0

    End Sub


    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo L1

        ' Keys other than "SAI" and "IMPRIME" are ignored.
        Select Case Button.Key
            Case "SAI"
                Me.Close()

            Case "IMPRIME"
                Call sImprime()


        End Select

        Exit Sub

L1:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)

    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        CR_s76CenterForm(Me)

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)

        CRTBAR1.CR_SetBarra("0000001")

        Report1 = New CRRelMgr80.CRGerenciadorRelatorios
        Call CR_s77SetRPreviewDim(Report1, "Histórico de CAGED")


        ' A registration number of -1 means none is available, so the single-registration option
        ' is disabled.
        If P_hcgNroMatricula = -1 Then
            optOpc(2).Enabled = False
        End If

        ' With no branch, the branch option is disabled. The last assignment leaves optOpc(3)
        ' selected by default.
        If P_hcgNroFilial = 0 Then
            optOpc(0).Value = True
            optOpc(1).Enabled = False
            optOpc(3).Value = True
        End If

        ' Any security restriction disables optOpc(3) and moves a selection from it back to
        ' optOpc(0).
        If oSegMgr.CR_Restricao = 0 Then
            optOpc(3).Enabled = True
        Else
            If optOpc(3).Value = True Then optOpc(0).Value = True
            optOpc(3).Enabled = False
        End If


    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub

End Class
