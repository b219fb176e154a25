' Windows form that lets the user pick branches, locations and employees from three multi-select
' lists, plus an optional date range and a situation option, and then runs the report
' "EtiqFer.rpt" through the report manager with a selection formula built from those choices.
' Form_Load fills the branch and location lists and creates the report manager; the employee list
' is filled later, when tab 3 is opened or a situation option is clicked. The three module arrays
' hold the selected codes from index 1 upward, so UBound6 = 0 means nothing is selected. Both the
' employee query and the report formula read these arrays, so they must be rebuilt from the lists
' before either is used.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Partial Friend Class fEtiqHFer
    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Report manager created once in Form_Load and reused by every click on cmdGera.
    ''' </summary>
    Private Report1 As CRRelMgr80.CRGerenciadorRelatorios
    ''' <summary>
    ''' Selected codes from the three lists, 1-based with slot 0 unused; Form_Load sizes each to a
    ''' single element so UBound6 returns 0 before any selection is made.
    ''' </summary>
    Dim vtColab() As Integer
    Dim vtFiliais() As Short
    Dim vtLotacoes() As String

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        OptSit = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {OptSit_002, OptSit_001, OptSit_000})
        CmdSelTodos = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {CmdSelTodos_001, CmdSelTodos_000, CmdSelTodos_002})
        CmdDesTodos = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {CmdDesTodos_001, CmdDesTodos_000, CmdDesTodos_002})
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Clears every selection in one list: Index 0 is locations, 1 is branches, 2 is employees, the
    ''' same mapping that CmdSelTodos_Click uses.
    ''' </summary>
    Private Sub CmdDesTodos_Click(ByRef Index As Short)
        Dim vInd As Short

        Select Case Index

            Case 0
                ' The list stays hidden while the loop runs, so it is redrawn once at the end
                ' rather than after each item.
                LstLotacoes.Visible = False
                For vInd = 0 To LstLotacoes.ListCount - 1
                    LstLotacoes.Selected(vInd) = False
                Next
                LstLotacoes.Visible = True

            Case 1
                LstFiliais.Visible = False
                For vInd = 0 To LstFiliais.ListCount - 1
                    LstFiliais.Selected(vInd) = False
                Next
                LstFiliais.Visible = True

            Case 2
                LstColaboradores.Visible = False
                For vInd = 0 To LstColaboradores.ListCount - 1
                    LstColaboradores.Selected(vInd) = False
                Next
                LstColaboradores.Visible = True

        End Select

    End Sub

    ''' <summary>
    ''' Checks the dates, collects the selected codes, builds the report selection formula and shows
    ''' the report on screen; any runtime error goes to Tratar_Erro.
    ''' </summary>
    Private Sub cmdGera_Click() Handles cmdGera.Click
        Dim vIndFil As Short
        Dim vIndLot As Short
        Dim vIndCol As Short
        Dim vIndGeral As Short
        Dim vSelecao As String = ""
        Dim vResp As Short
        Dim vItens As Short


        On Error GoTo Tratar_Erro


        'cmdGera_Click - "Click" evento system - retorno: Nenhum

        ' *** Critica campo Data Inicial ***
        If Trim(CRLib80.CRBiblioteca.GetTextBoxValue(MskData1)) <> "" Then
            ' The start date is checked here only when it is filled in; an empty start date skips
            ' the check and the ordering test below.
            If Not IsDate6(MskData1.Text) Then
                MsgBox6("Data Inválida!", MsgBoxStyle.Critical, "Crítica")
                MskData1.SetFocus()
                'UPGRADE_WARNING: Exit Sub has a new behavior. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                Exit Sub
            End If
            ' Both dates are formatted as yyyy/mm/dd, so comparing them as strings gives
            ' chronological order.
            If Trim(CRLib80.CRBiblioteca.GetTextBoxValue(MskData2)) <> "" AndAlso Format6(MskData1.Text, "yyyy/mm/dd", 0, 0) > Format6(MskData2.Text, "yyyy/mm/dd", 0, 0) Then
                MsgBox6("Data Inicial não pode ser maior que a Final !", MsgBoxStyle.Critical, "Crítica")
                MskData1.SetFocus()
                'UPGRADE_WARNING: Exit Sub has a new behavior. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                Exit Sub
            End If
        End If

        ' *** Critica campo Data Final ***
        If Trim(CRLib80.CRBiblioteca.GetTextBoxValue(MskData2)) <> "" Then
            If Not IsDate6(MskData2.Text) Then
                MsgBox6("Data Inválida!", MsgBoxStyle.Critical, "Crítica")
                MskData2.SetFocus()
                'UPGRADE_WARNING: Exit Sub has a new behavior. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                Exit Sub
            End If
        End If

        ' Each array is reset to a single element and then grows by one for each selected row, so
        ' UBound6 ends up equal to the number of selected rows.
        vItens = 0
        'UPGRADE_WARNING: Lower bound of array vtFiliais was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-FE13-475E-8A03-53159AEA5789"'
        ReDim Preserve vtFiliais(vItens)

        For vIndGeral = 0 To LstFiliais.ListCount - 1
            If LstFiliais.Selected(vIndGeral) Then
                vItens = vItens + 1
                'UPGRADE_WARNING: Lower bound of array vtFiliais was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-FE13-475E-8A03-53159AEA5789"'
                ReDim Preserve vtFiliais(vItens)
                ' Branch rows start with a 4-character number, so a row beginning "0012" stores
                ' 12.
                vtFiliais(vItens) = CShort(Mid(LstFiliais.List(vIndGeral), 1, 4))
            End If
        Next

        vItens = 0
        'UPGRADE_WARNING: Lower bound of array vtLotacoes was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-FE13-475E-8A03-53159AEA5789"'
        ReDim Preserve vtLotacoes(vItens)

        For vIndGeral = 0 To LstLotacoes.ListCount - 1
            If LstLotacoes.Selected(vIndGeral) Then
                vItens = vItens + 1
                'UPGRADE_WARNING: Lower bound of array vtLotacoes was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-FE13-475E-8A03-53159AEA5789"'
                ReDim Preserve vtLotacoes(vItens)
                ' Keeps the text before " - ": for "ABC - Name" the dash is at position 5, so 5 -
                ' 2 = 3 characters give "ABC". This depends on the row format written by
                ' sCarregaLotacoes.
                vtLotacoes(vItens) = Mid(LstLotacoes.List(vIndGeral), 1, InStr(LstLotacoes.List(vIndGeral), "-") - 2)
            End If
        Next

        vItens = 0
        'UPGRADE_WARNING: Lower bound of array vtColab was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-FE13-475E-8A03-53159AEA5789"'
        ReDim Preserve vtColab(vItens)

        For vIndGeral = 0 To LstColaboradores.ListCount - 1
            If LstColaboradores.Selected(vIndGeral) Then
                vItens = vItens + 1
                'UPGRADE_WARNING: Lower bound of array vtColab was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-FE13-475E-8A03-53159AEA5789"'
                ReDim Preserve vtColab(vItens)
                ' Employee rows start with the 8-character mteCodPessoa written by
                ' sCarregaColaboradores, so "00000456 - ..." stores 456.
                vtColab(vItens) = CInt(Mid(LstColaboradores.List(vIndGeral), 1, 8))
            End If
        Next

        ' At least one branch, location or employee must be selected; a date range alone is not
        ' enough.
        If UBound6(vtFiliais, 1) = 0 And UBound6(vtLotacoes, 1) = 0 And UBound6(vtColab, 1) = 0 Then
            MsgBox6("Escolha filial, lotação ou colaborador!", MsgBoxStyle.Critical, "Crítica")
            'UPGRADE_WARNING: Exit Sub has a new behavior. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            Exit Sub
        End If

        ' The wait cursor is put back at saida on both the normal path and the error path.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' *** passagem de valores para variáveis de controle de funcionamento ***
        Call CR_s77SetRPreviewDim(Report1, Me.Caption)

        ' *** passagem de parametros para o Crystal ***
        Report1.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)

        Report1.WindowTitle = "Etiquetas de Anotações de Férias"

        ' The formula always limits rows to the current company and to mteCandidato = 0; each test
        ' below adds another AND clause.
        vSelecao = "{MATRICULA_EXTERNA.mteCodEmpresa} = '" & HSIS.CodEmpresa & "'"
        vSelecao = vSelecao & " AND {MATRICULA_EXTERNA.mteCandidato} = 0"

        ' The date range is applied only when both fields are filled; if only one date is given,
        ' the report is not filtered by date.
        If CRLib80.CRBiblioteca.GetTextBoxValue(MskData1) <> "" And CRLib80.CRBiblioteca.GetTextBoxValue(MskData2) <> "" Then
            vSelecao = vSelecao & " AND ({HIST_FERIAS_GOZO.hfgInicUsofruicao} >= "
            ' The text is read as dd/mm/yyyy, the mask set on focus: Right 4 gives the year, Mid
            ' from 4 for 2 gives the month, Left 2 gives the day, in the order Date(year, month,
            ' day) expects.
            vSelecao = vSelecao & "Date(" & VB.Right(MskData1.Text, 4) & "," & VB.Mid(MskData1.Text, 4, 2) & ","
            vSelecao = vSelecao & VB.Left(MskData1.Text, 2) & ") AND {HIST_FERIAS_GOZO.hfgInicUsofruicao} <="
            vSelecao = vSelecao & " Date(" & VB.Right(MskData2.Text, 4) & "," & VB.Mid(MskData2.Text, 4, 2) & ","
            vSelecao = vSelecao & VB.Left(MskData2.Text, 2) & "))"
        End If

        ' No branch clause is added when every branch is selected, since the count then equals
        ' ListCount; for 3 of 10 selected the clause reads "In [1,5,7]".
        If UBound6(vtFiliais, 1) > 0 And UBound6(vtFiliais, 1) < LstFiliais.ListCount Then
            For vIndFil = 1 To UBound6(vtFiliais, 1)
                If vIndFil = 1 Then
                    vSelecao = vSelecao & " AND {MATRICULA_EXTERNA.mteNroFilial} In [" & vtFiliais(vIndFil)
                Else
                    vSelecao = vSelecao & "," & vtFiliais(vIndFil)
                End If
            Next
            vSelecao = vSelecao & "]"
        End If

        ' Location codes are strings, so each is placed in single quotes inside the list; the
        ' clause is again left out when all rows are selected.
        If UBound6(vtLotacoes, 1) > 0 And UBound6(vtLotacoes, 1) < LstLotacoes.ListCount Then
            For vIndLot = 1 To UBound6(vtLotacoes, 1)
                If vIndLot = 1 Then
                    vSelecao = vSelecao & " AND {PESSOA_FUNC.pfuCodLotacao} In ['" & vtLotacoes(vIndLot) & "'"
                Else
                    vSelecao = vSelecao & ",'" & vtLotacoes(vIndLot) & "'"
                End If
            Next
            vSelecao = vSelecao & "]"
        End If

        ' The employee clause uses the same rule: it is added only when some, but not all,
        ' employees are selected.
        If UBound6(vtColab, 1) > 0 And UBound6(vtColab, 1) < LstColaboradores.ListCount Then
            For vIndCol = 1 To UBound6(vtColab, 1)
                If vIndCol = 1 Then
                    vSelecao = vSelecao & " AND {MATRICULA_EXTERNA.mteCodPessoa} In [" & vtColab(vIndCol)
                Else
                    vSelecao = vSelecao & "," & vtColab(vIndCol)
                End If
            Next
            vSelecao = vSelecao & "]"
        End If

        ' Option 0 excludes situation '3' and option 1 keeps only '3'; any other option adds no
        ' situation filter. sCarregaColaboradores applies the same rule.
        If OptSit(0).Value Then
            vSelecao = vSelecao & " AND {MATRICULA_EXTERNA.mteUltSituacao} <> '3'"
        ElseIf OptSit(1).Value Then
            vSelecao = vSelecao & " AND {MATRICULA_EXTERNA.mteUltSituacao} = '3'"
        End If

        ' The formula and the report file name must be set before Action runs the report.
        Report1.SelectionFormula = vSelecao
        Report1.SetFormula("CustomID = '" & HSIS.CustomID & "'", 0)
        Report1.ReportFileName = CR_f76MontaNomeExterno("EtiqFer.rpt", True, 0)

        ' *** Envia saida para video ***
        If Not Report1.Action(1) Then
            ' Action(1) returning False means the report failed, and the manager's error code and
            ' message are shown.
            vResp = oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, vbCritical, "Impressão", 0)
        End If
        'UPGRADE_WARNING: Label Saida has a new behavior. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
saida:
        ' Shared exit point for both the normal path and the error path.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

        ''''' ESTE PARTE DO ROTINA, EXECUTADO CASO OCORRA ERRO. '''''

        ''''' ESTE PARTE DO ROTINA, EXECUTADO CASO OCORRA ERRO. '''''

Tratar_Erro:
        ' A handler result of 5 resumes at the statement after the one that failed; any other
        ' result leaves through saida.
        vResp = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: cmdGera_Click")
        If vResp = 5 Then
            Resume Next
        End If

        ' *** Sai da rotina cmdGera_Click - Programada no evento CLick ***
        Resume saida

    End Sub

    ''' <summary>
    ''' Closes the form.
    ''' </summary>
    Private Sub cmdOK_Click() Handles cmdOk.Click
        Unload6(Me)
    End Sub

    ''' <summary>
    ''' Selects every row of one list using the same Index mapping as CmdDesTodos_Click; the list is
    ''' hidden while the loop runs.
    ''' </summary>
    Private Sub CmdSelTodos_Click(ByRef Index As Short)
        'cmdSelTodos_Grupo - ao sub procedimento - retorno: Nenhum

        Dim vInd As Short

        Select Case Index

            Case 0
                LstLotacoes.Visible = False
                For vInd = 0 To LstLotacoes.ListCount - 1
                    LstLotacoes.Selected(vInd) = True
                Next
                LstLotacoes.Visible = True

            Case 1
                LstFiliais.Visible = False
                For vInd = 0 To LstFiliais.ListCount - 1
                    LstFiliais.Selected(vInd) = True
                Next
                LstFiliais.Visible = True

            Case 2
                LstColaboradores.Visible = False
                For vInd = 0 To LstColaboradores.ListCount - 1
                    LstColaboradores.Selected(vInd) = True
                Next
                LstColaboradores.Visible = True

        End Select

    End Sub

    ''' <summary>
    ''' Places the form near the top-left corner, fills the branch and location lists, and prepares
    ''' the arrays and the report manager before any click handler can use them.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Dim vItens As Short

        Me.Top = 50
        Me.Left = 50

        ' The employee list is not filled here; it is first filled when tab 3 is opened or a
        ' situation option is clicked.
        Call sCarregaFiliais(LstFiliais, HSIS.CodEmpresa)
        Call sCarregaLotacoes(LstLotacoes, P_EmpLotac)

        ' Gives each array a single slot 0 so the UBound6 tests in the other handlers work before
        ' any selection.
        vItens = 0
        'UPGRADE_WARNING: Lower bound of array vtFiliais was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-FE13-475E-8A03-53159AEA5789"'
        ReDim Preserve vtFiliais(vItens)
        'UPGRADE_WARNING: Lower bound of array vtLotacoes was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-FE13-475E-8A03-53159AEA5789"'
        ReDim Preserve vtLotacoes(vItens)
        'UPGRADE_WARNING: Lower bound of array vtColab was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-FE13-475E-8A03-53159AEA5789"'
        ReDim Preserve vtColab(vItens)

        ' *** Cria um objeto GerenciadorRelatorios - CRRelMgr ***
        Report1 = New CRRelMgr80.CRGerenciadorRelatorios

        ' *** passagem de valores para variaveis de controle de funcionamento ***
        Call CR_s77SetRPreviewDim(Report1, Me.Caption)

    End Sub

    ''' <summary>
    ''' The date mask is set only when the field gets focus; cmdGera_Click depends on this
    ''' dd/mm/yyyy layout when it cuts the text apart.
    ''' </summary>
    Private Sub MskData1_GotFocus() Handles MskData1.GotFocus
        MskData1.Mask = "##/##/####"
    End Sub

    Private Sub MskData2_GotFocus() Handles MskData2.GotFocus
        MskData2.Mask = "##/##/####"
    End Sub

    ''' <summary>
    ''' Reloads the employee list with the new situation rule, using the branch and location arrays
    ''' as they were last built.
    ''' </summary>
    Private Sub OptSit_Click(ByRef Index As Short)
        Call sCarregaColaboradores(LstColaboradores, HSIS.CodEmpresa)
    End Sub

    ''' <summary>
    ''' Opening tab 3 rebuilds the branch and location arrays from the current selections and then
    ''' reloads the employee list, so it shows only matching employees.
    ''' </summary>
    Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click

        Dim vIndFil As Short
        Dim vIndLot As Short
        Dim vItens As Short

        'SSTab1_Click - "Click" evento system - retorno: Nenhum

        If SSTab1.Tab = 3 Then

            ' Both arrays are cut back to slot 0 first, so items selected on an earlier visit do
            ' not remain.
            vItens = 0
            'UPGRADE_WARNING: Lower bound of array vtFiliais was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-FE13-475E-8A03-53159AEA5789"'
            ReDim Preserve vtFiliais(vItens)
            'UPGRADE_WARNING: Lower bound of array vtLotacoes was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-FE13-475E-8A03-53159AEA5789"'
            ReDim Preserve vtLotacoes(vItens)

            For vIndFil = 0 To LstFiliais.ListCount - 1
                If LstFiliais.Selected(vIndFil) Then
                    vItens = vItens + 1
                    'UPGRADE_WARNING: Lower bound of array vtFiliais was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-FE13-475E-8A03-53159AEA5789"'
                    ReDim Preserve vtFiliais(vItens)
                    vtFiliais(vItens) = CShort(Mid(LstFiliais.List(vIndFil), 1, 4))
                End If
            Next vIndFil

            ' The location count starts again from 0; vtLotacoes was already cut back above.
            vItens = 0

            For vIndLot = 0 To LstLotacoes.ListCount - 1
                If LstLotacoes.Selected(vIndLot) Then
                    vItens = vItens + 1
                    'UPGRADE_WARNING: Lower bound of array vtLotacoes was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-FE13-475E-8A03-53159AEA5789"'
                    ReDim Preserve vtLotacoes(vItens)
                    vtLotacoes(vItens) = Mid(LstLotacoes.List(vIndLot), 1, InStr(LstLotacoes.List(vIndLot), "-") - 2)
                End If
            Next vIndLot

            ' Must run after both arrays are rebuilt, because sCarregaColaboradores reads them.
            Call sCarregaColaboradores(LstColaboradores, HSIS.CodEmpresa)

        End If

    End Sub

    ''' <summary>
    ''' Fills pLstCol with employees of company pEmp, joined to PESSOA_FUNC by person code and
    ''' filtered by the situation option and the module branch and location arrays.
    ''' </summary>
    Private Sub sCarregaColaboradores(ByRef pLstCol As VBLibrary.VB6ListBox, ByRef pEmp As String)

        Dim vRs As ADODB.Recordset
        Dim vIndFil As Short
        Dim vIndLot As Short
        Dim vResp As Short
        Dim vSql As String

        On Error GoTo Tratar_Erro

        vSql = "SELECT mteNroMatrExterno, mteCodPessoa, mteNomeExtenso"
        vSql = vSql & " FROM "
        vSql = vSql & "MATRICULA_EXTERNA, PESSOA_FUNC"
        vSql = vSql & " WHERE "
        vSql = vSql & "mteCodPessoa = pfuCodPessoa"
        vSql = vSql & " AND "
        ' Single quotes are doubled so the company code stays inside its string literal; the
        ' location codes below get the same treatment.
        vSql = vSql & "mteCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"

        If OptSit(0).Value Then
            vSql = vSql & " AND mteUltSituacao <> '3'"
        ElseIf OptSit(1).Value Then
            vSql = vSql & " AND mteUltSituacao = '3'"
        End If

        ' As in the report formula, the branch and location clauses are added only when some, but
        ' not all, rows of that list are selected.
        If UBound6(vtFiliais, 1) > 0 And UBound6(vtFiliais, 1) < LstFiliais.ListCount Then
            For vIndFil = 1 To UBound6(vtFiliais, 1)
                If vIndFil = 1 Then
                    vSql = vSql & " AND mteNroFilial In (" & vtFiliais(vIndFil)
                Else
                    vSql = vSql & "," & vtFiliais(vIndFil)
                End If
            Next
            vSql = vSql & ")"
        End If

        If UBound6(vtLotacoes, 1) > 0 And UBound6(vtLotacoes, 1) < LstLotacoes.ListCount Then
            For vIndLot = 1 To UBound6(vtLotacoes, 1)
                If vIndLot = 1 Then
                    vSql = vSql & " AND pfuCodLotacao In ('" & Replace(vtLotacoes(vIndLot), "'", "''") & "'"
                Else
                    vSql = vSql & ",'" & Replace(vtLotacoes(vIndLot), "'", "''") & "'"
                End If
            Next
            vSql = vSql & ")"
        End If

        ' Rows are sorted by mteNroMatrExterno, so the list follows that order and not the person
        ' code shown first.
        vSql = vSql & " ORDER BY mteNroMatrExterno ASC"

        vRs = HSIS.BDConexao.Execute(vSql, , 0)
        ' The list is cleared even when the query returns no rows; unlike the branch and location
        ' loaders, an empty result shows no message.
        pLstCol.Clear()

        If Not vRs.EOF Then

            While Not vRs.EOF
                ' Row layout is "person code - external number - name", with both numbers 8
                ' characters wide and filled with "0"; cmdGera_Click reads back only the first 8
                ' characters.
                pLstCol.AddItem(oLib.CR_fAjustaDireita(vRs.Fields("mteCodPessoa").Value, 8, "0") & " - " & oLib.CR_fAjustaDireita(vRs.Fields("mteNroMatrExterno").Value, 8, "0") & " - " & vRs.Fields("mteNomeExtenso").Value, -1)
                vRs.MoveNext()
            End While
            ' The first row is made current only when at least one row was added.
            pLstCol.ListIndex = 0
        End If

Saida:
        ' The recordset is closed on every exit path, including after the error handler resumes
        ' here.
        If Not vRs Is Nothing Then vRs.Close()
        vRs = Nothing
        Exit Sub
        ''''' ERRO
Tratar_Erro:
        ' A handler result of 5 resumes at the next statement; any other result jumps to Saida.
        vResp = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaColaboradores")
        If vResp = 5 Then
            Resume Next
        End If

        Resume Saida

    End Sub

    ''' <summary>
    ''' Fills pLstFil with the branches of company pEmp in number order, as "number - name" with the
    ''' number 4 characters wide and filled with "0".
    ''' </summary>
    Private Sub sCarregaFiliais(ByRef pLstFil As VBLibrary.VB6ListBox, ByRef pEmp As String)

        Dim vRs As ADODB.Recordset
        Dim vSql As String
        Dim vResp As Short

        On Error GoTo Tratar_Erro

        vSql = "SELECT filNroFilial, filNomeFilial"
        vSql = vSql & " FROM "
        vSql = vSql & "FILIAL"
        vSql = vSql & " WHERE "
        vSql = vSql & "filCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        vSql = vSql & " ORDER BY "
        vSql = vSql & "filNroFilial ASC"

        vRs = HSIS.BDConexao.Execute(vSql, , 0)
        pLstFil.Clear()

        ' With no rows, message 149 is shown and the list is left empty, so ListIndex is not set.
        If vRs.EOF Then
            vResp = oErr.CR_Msg(149, vbCritical, "Filiais")
            GoTo Saida
        End If

        While Not vRs.EOF
            ' The 4-character width must match Mid(..., 1, 4) in cmdGera_Click and SSTab1_Click.
            pLstFil.AddItem(oLib.CR_fAjustaDireita(vRs.Fields("FilNroFilial").Value, 4, "0") & " - " & vRs.Fields("filNomeFilial").Value, -1)
            vRs.MoveNext()
        End While

        ' Reached only when at least one row was added.
        pLstFil.ListIndex = 0

Saida:
        If Not vRs Is Nothing Then vRs.Close()
        vRs = Nothing

        Exit Sub

        ' *** Trata erro ***
Tratar_Erro:
        vResp = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaFiliais")
        If vResp = 5 Then
            Resume Next
        End If

        Resume Saida

    End Sub

    ''' <summary>
    ''' Fills pLstLot with the locations of company pCodEmp sorted by code, as "code - name" without
    ''' padding.
    ''' </summary>
    Private Sub sCarregaLotacoes(ByRef pLstLot As VBLibrary.VB6ListBox, ByRef pCodEmp As String)

        Dim vRs As ADODB.Recordset
        Dim vSql As String
        Dim vResp As Short

        On Error GoTo Tratar_Erro

        vSql = "SELECT lotCodLotacao, lotDenominacao"
        vSql = vSql & " FROM "
        vSql = vSql & "LOTACAO"
        vSql = vSql & " WHERE "
        vSql = vSql & "lotCodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"
        vSql = vSql & " ORDER BY "
        vSql = vSql & "lotCodLotacao ASC"

        vRs = HSIS.BDConexao.Execute(vSql, , 0)
        pLstLot.Clear()

        ' With no rows, message 149 is shown under the title "Lotações" and the method exits
        ' without setting ListIndex.
        If vRs.EOF Then
            vResp = oErr.CR_Msg(149, vbCritical, "Lotações")
            GoTo Saida
        End If

        While Not vRs.EOF
            ' The " - " separator is what cmdGera_Click and SSTab1_Click search for to read the
            ' code back.
            pLstLot.AddItem(vRs.Fields("lotCodlotacao").Value & " - " & vRs.Fields("lotDenominacao").Value, -1)
            vRs.MoveNext()
        End While

        pLstLot.ListIndex = 0

Saida:
        If Not vRs Is Nothing Then vRs.Close()
        vRs = Nothing

        Exit Sub

        ' *** Trata erro ***
Tratar_Erro:
        vResp = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaLotacoes")
        If vResp = 5 Then
            Resume Next
        End If

        Resume Saida

    End Sub

End Class
