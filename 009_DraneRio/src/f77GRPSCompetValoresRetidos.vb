' Lists, for one year/month competence, the rows read from oGRPS in a five-column grid, with
' running totals of the three value columns shown in labels. The competence lives in txeCompet as
' "yyyy/mm" and is mirrored into llCompetencia and lsDtCompet. sMostraGrid reads only
' llCompetencia, so every path updates it before refreshing. The arrow buttons step the month and
' reload, cmdInicVlrCompl runs SalvaRetGer and reloads, and the EDITA toolbar action passes the
' competence through L_LIB fields to f77GRPSCompetRetencoes. Form_Load sets oGRPS's connection
' before the first load.
Imports VBLibrary

Partial Friend Class f77GRPSCompetValoresRetidos
    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Shared record source: Form_Load sets its connection once, and CodEmpresa and Compet are set
    ''' again before each MontaSet or SalvaRetGer call.
    ''' </summary>
    Dim oGRPS As New o76GpsValores

    ''' <summary>
    ''' Running totals for columns 2 to 4, reset to zero at the start of each sMostraGrid.
    ''' </summary>
    Dim Total1, Total2, Total3 As Double
    Dim lsDtCompet As String = ""
    ''' <summary>
    ''' Competence as an integer: the first four characters of the text joined to the last two, so
    ''' "yyyy/mm" becomes yyyymm.
    ''' </summary>
    Dim llCompetencia As Integer
    Dim iAno, iMes, iDia As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Reloads the grid for the current llCompetencia, whatever the text box shows.
    ''' </summary>
    Private Sub cmdBuscaFolhas_Click() Handles cmdBuscaFolhas.Click
        sMostraGrid()
    End Sub

    Private Sub cmdInicVlrCompl_Click() Handles cmdInicVlrCompl.Click
        Dim Resp As Short

        On Error GoTo TrataErro
        ' Returns silently when the privilege check fails, so nothing is saved or logged.
        If Not CR_f76ChecaUsrPriv(L_LIB.P_Priv.CadGRPS, 2, 0) Then Exit Sub

        With oGRPS
            .CodEmpresa = HSIS.CodEmpresa
            .Compet = llCompetencia
            ' Runs with the current company and competence. After it succeeds, an audit entry
            ' records the competence text and the grid is reloaded.
            .SalvaRetGer()
        End With
        oAudit.CR_Registra("GPS/Valores Retidos/Inicialização Valores Complementares Compet: " & txeCompet.Text)
        sMostraGrid()
        Exit Sub

TrataErro:
        ' When CR_TrataErros returns 5, execution resumes after the failing statement. Any other
        ' result restores the cursor and leaves.
        Resp = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Inicialização")
        If Resp = 5 Then
            Resume Next
        End If
        MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub cmdSP1Dir_Click() Handles cmdSP1Dir.Click
        ' Re-reads the competence from the text box, so a value the user typed is the starting
        ' point for the step.
        llCompetencia = Strings.Left(txeCompet.Text, 4) & Strings.Right(txeCompet.Text, 2)
        lsDtCompet = Strings.Left(txeCompet.Text, 4) & Strings.Right(txeCompet.Text, 2)
        iAno = Strings.Left(lsDtCompet, 4)
        iMes = Strings.Right(lsDtCompet, 2)
        iMes += 1
        ' The month resets to 1 and the year advances only once the incremented month exceeds 13.
        If iMes > 13 Then
            iMes = 1
            iAno += 1
        End If
        ' Rebuilds the text with a zero-padded month, re-derives both mirrored fields from it, and
        ' then reloads the grid.
        txeCompet.Text = CStr(iAno) & "/" & VB6Methods.Format6(iMes, "0#", 0, 0)
        llCompetencia = Strings.Left(txeCompet.Text, 4) & Strings.Right(txeCompet.Text, 2)
        lsDtCompet = Strings.Left(txeCompet.Text, 4) & Strings.Right(txeCompet.Text, 2)
        cmdBuscaFolhas_Click()
    End Sub

    Private Sub cmdSp1Esq_Click() Handles cmdSp1Esq.Click
        llCompetencia = Strings.Left(txeCompet.Text, 4) & Strings.Right(txeCompet.Text, 2)
        lsDtCompet = Strings.Left(txeCompet.Text, 4) & Strings.Right(txeCompet.Text, 2)
        iAno = Strings.Left(lsDtCompet, 4)
        iMes = Strings.Right(lsDtCompet, 2)
        iMes -= 1
        ' Mirror of the forward step: when the month drops below 1 it is set to 13 and the year
        ' goes back by one.
        If iMes < 1 Then
            iMes = 13
            iAno -= 1
        End If
        txeCompet.Text = CStr(iAno) & "/" & VB6Methods.Format6(iMes, "0#", 0, 0)
        llCompetencia = Strings.Left(txeCompet.Text, 4) & Strings.Right(txeCompet.Text, 2)
        lsDtCompet = Strings.Left(txeCompet.Text, 4) & Strings.Right(txeCompet.Text, 2)
        cmdBuscaFolhas_Click()
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErro

        ' Dispatches on the clicked button's Key. Every path, including errors, ends at TrataFim
        ' to restore the cursor.
        Select Case button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            Case "EDITA"
                If Not CR_f76ChecaUsrPriv(L_LIB.P_Priv.CadGRPS, 2, 0) Then Exit Sub
                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                'Faz com que apareça a telar para edição das retenções.
                L_LIB.P_grpCompet = llCompetencia
                ' Stores the competence in the shared L_LIB fields before the retentions form
                ' opens modally. After it closes, the Grava button is clicked from code.
                L_LIB.P_grpCompetTx = CStr(txeCompet.Text)
                f77GRPSCompetRetencoes.Show(1, Nothing)
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbGrava)

            Case "CANCELA"
                sMostraGrid()
                Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' Reloads the grid to discard edits and resets the toolbar to the same layout
                ' Form_Load sets.
                CRTBAR1.CR_SetBarra("010000")
        End Select

TrataFim:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume TrataFim
    End Sub


    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CType(FMDI, VB6Form).Icon
        CR_s76CenterForm(Me)
        CRTBAR1.CR_ModeloNovo = True
        CRTBAR1.CR_SetBarra("010000")
        oGRPS.BDConexao = HSIS.BDConexao
        oGRPS.BDClasse = HSIS.BDClasse
        ' The default competence is the current month and year.
        iMes = Month(Today)
        iAno = Year(Today)
        txeCompet.Text = CStr(iAno) & "/" & VB6Methods.Format6(iMes, "0#", 0, 0)
        llCompetencia = CStr(iAno) & VB6Methods.Format6(iMes, "0#", 0, 0)
        lsDtCompet = CStr(iAno) & VB6Methods.Format6(iMes, "0#", 0, 0)
        With grCot
            .Cols = 5
            .Rows = Me.grCot.Height / 230
            .FixedAlignment(0) = 2
            .FixedAlignment(1) = 2
            .FixedAlignment(2) = 2
            .FixedAlignment(3) = 2
            .FixedAlignment(4) = 2
            .ColWidth(0) = 875
            .ColWidth(1) = 3500
            .ColWidth(2) = 1600
            .ColWidth(3) = 1600
            .ColWidth(4) = 1600
            .Row = 0
            .Col = 0 : .Text = "Código"
            .Col = 1 : .Text = "Denominação"
            .Col = 2 : .Text = "Retenção"
            ' The header of column 3 depends on HSIS.CustomID.
            .Col = 3 : If HSIS.CustomID = "CST0018" Then .Text = "Com. Produção - PF" Else .Text = "Pagto.Coop.Trab."
            .Col = 4 : .Text = "Vlr.Fat. Tomador"
        End With
        ' The first load runs only after the grid layout and the competence fields are set.
        cmdBuscaFolhas_Click()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub


    Private Sub sMostraGrid()
        Dim ll As Short

        On Error GoTo TrataErro
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Total1 = 0 : Total2 = 0 : Total3 = 0
        With grCot
            ' Shrinking to one row drops all old data rows and keeps header row 0. The grid is
            ' then re-expanded to fill its height.
            .Rows = 1
            .Rows = Me.grCot.Height / 235
        End With
        With oGRPS
            .CodEmpresa = HSIS.CodEmpresa
            .Compet = llCompetencia
            .TotalSet = True
            .MontaSet()
            ' Data rows start at 1, below the header. The loop reads records while Retorno is 0
            ' and advances with LeProximo.
            ll = 1
            Do While .Retorno = 0
                grCot.Row = ll
                grCot.Col = 0 : grCot.ColAlignment(0) = 2 : grCot.Text = .CodGPS
                grCot.Col = 1 : grCot.ColAlignment(1) = 0 : grCot.Text = .Denominacao
                grCot.Col = 2 : grCot.ColAlignment(2) = 7 : grCot.Text = VB6Methods.Format6(.ValorRet, "###,###,###,##0.00", 0, 0)
                grCot.Col = 3 : grCot.ColAlignment(3) = 7 : grCot.Text = VB6Methods.Format6(.VlrPgCoop, "###,###,###,##0.00", 0, 0)
                grCot.Col = 4 : grCot.ColAlignment(4) = 7 : grCot.Text = VB6Methods.Format6(.VlrFatTom, "###,###,###,##0.00", 0, 0)
                Total1 += VB6Methods.Format6(.ValorRet, "###,###,###,##0.00", 0, 0)
                Total2 += VB6Methods.Format6(.VlrPgCoop, "###,###,###,##0.00", 0, 0)
                Total3 += VB6Methods.Format6(.VlrFatTom, "###,###,###,##0.00", 0, 0)
                ll = ll + 1
                ' Grows the grid one row ahead of need. For example, with Rows = 10, filling row 9
                ' makes ll 10, so Rows becomes 11 and Row = 10 stays valid.
                If ll > grCot.Rows - 1 Then
                    grCot.Rows = ll + 1
                End If
                .LeProximo()
            Loop
        End With
        ' Totals are shown in the same thousands format as the grid cells.
        Me.Label2.Caption = VB6Methods.Format6(Total1, "###,###,###,##0.00", 0, 0)
        Me.Label3.Caption = VB6Methods.Format6(Total2, "###,###,###,##0.00", 0, 0)
        Me.Label4.Caption = VB6Methods.Format6(Total3, "###,###,###,##0.00", 0, 0)
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        Dim Resp As Short = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Exibição da Tela")
        If Resp = 5 Then
            Resume Next
        End If
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub


    Private Sub grCot_Click() Handles grCot.Click
        With grCot
            .Col = 0
            ' Rows with an empty code column are padding below the data and are ignored.
            If Trim(.Text) = "" Then
            Else
                ' Stores the selected code and competence in L_LIB for other forms to read.
                L_LIB.P_grpCodGRPS = .Text : L_LIB.P_grpCompet = llCompetencia : L_LIB.P_grpCompetTx = CStr(txeCompet.Text)
            End If
        End With
    End Sub

    Private Sub grCot_DblClick() Handles grCot.DblClick
        On Error GoTo TrataErro
        With grCot
            .Col = 0
            If Trim(.Text) = "" Then
            Else
                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass : L_LIB.P_grpCodGRPS = .Text
                ' Selects the row's code and fires the toolbar's Exibe button from code.
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbExibe)
            End If
        End With

TrataFim:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' The handler's result is ignored: any error is reported and then the cursor is restored
        ' through TrataFim.
        oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Atualização")
        Resume TrataFim

    End Sub

    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
    End Sub

    Private Sub txeCompet_LostFocus() Handles txeCompet.LostFocus
    End Sub

End Class
