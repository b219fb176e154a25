' Shows and edits the three withheld amounts stored on a GRPS record for the current company
' (HSIS.CodEmpresa), all through the single oGRPS object. A record can be loaded in three ways: on
' load when P_grpCodGRPS is non-zero, by choosing a code in the PL1 picklist, or by typing a code
' and pressing Enter. Each way sets CodEmpresa, CodGRPS and TpAcesso = 1, calls MontaSet, and
' reads Retorno, where 0 means found. While the form fills its own fields, lfLoading is True so
' the Change handlers leave the toolbar alone. Typing by hand switches the toolbar, and "SALVA"
' checks the fields and calls SalvaRet.
Imports VBLibrary
Imports VBLibrary.VB6Methods

Friend Class f77GRPSRetencoes
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' One record object is reused by every lookup and save, so its properties always hold the last
	''' record loaded or the values just saved.
	''' </summary>
	Private oGRPS As New oGRPS
	''' <summary>
	''' True while code writes into the text boxes. The Change handlers test it so that only typing
	''' by the user switches the toolbar pattern.
	''' </summary>
	Private lfLoading As Boolean

	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		Me.ObjectIsInitializing = True
		InitializeComponent()
		cmdPList = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPList_000})
		Me.ObjectIsInitializing = False
	End Sub
	
	''' <summary>
	''' Runs only from Form_Load, when P_grpCodGRPS is non-zero. If MontaSet returns a non-zero
	''' Retorno, the fields keep their design-time contents and no message is shown.
	''' </summary>
	Private Sub sMostraTela()
        lfLoading = True

        With oGRPS
            .CodEmpresa = HSIS.CodEmpresa
            .CodGRPS = P_grpCodGRPS
            .TpAcesso = 1
            .MontaSet()
            If .Retorno = 0 Then
                txCodGRPS.Text = .CodGRPS
                lbDenominacao.Caption = .Denominacao
                txValorRet.Text = Format6(.ValorRet, "###,###,###,##0.00", 0, 0)
                txVlrPgCoop.Text = Format6(.VlrPgCoop, "###,###,###,##0.00", 0, 0)
                txVlrFatTom.Text = Format6(.VlrFatTom, "###,###,###,##0.00", 0, 0)
            End If

        End With

        lfLoading = False
    End Sub
	
	''' <summary>
	''' Sets up PL1 from the Index and opens it. The chosen row is not read here; it comes back
	''' through PL1_Change, which uses PL1.Retorno1 to load the record.
	''' </summary>
	Private Sub cmdPlist_Click(ByRef Index As Short)

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        PL1.DBClasse = HSIS.BDClasse
        PL1.DBConexao = HSIS.BDConexao
        PL1.Indice = Index

        Select Case Index
            Case 0
                PL1.Tipo = CRPLST80.crEnumTipoPickList.PICKLIST_SIMPLES
                PL1.Titulo = "Gps"
                PL1.Campo1 = "grpCodGRPS"
                PL1.Campo2 = "grpDenominacao"
                ' Sql holds the FROM/WHERE part and SqlOrdCod the ordering, so the list shows only
                ' codes of the current company, sorted by code.
                PL1.Sql = "GPRS WHERE grpCodEmpresa='" & HSIS.CodEmpresa & "'"
                PL1.SqlOrdCod = "ORDER BY grpCodGRPS ASC"

        End Select

        PL1.Ativa()

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo EventErr

        ' Errors raised in any branch jump to EventErr, which shows the error and resumes at
        ' EventExit to reset the cursor.
        Select Case button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            Case "SALVA"

                ' The four checks run in screen order and stop at the first text that is not
                ' numeric, putting focus on that box so the user can correct it.
                If IsNumeric6(txCodGRPS.Text) = False Then
                    Call oErr.CR_Msg(24, vbCritical, "Crítica")
                    txCodGRPS.SetFocus()
                    Exit Sub
                End If

                If IsNumeric6(txValorRet.Text) = False Then
                    Call oErr.CR_Msg(24, vbCritical, "Crítica")
                    txValorRet.SetFocus()
                    Exit Sub
                End If

                If IsNumeric6(txVlrPgCoop.Text) = False Then
                    Call oErr.CR_Msg(24, vbCritical, "Crítica")
                    txVlrPgCoop.SetFocus()
                    Exit Sub
                End If

                If IsNumeric6(txVlrFatTom.Text) = False Then
                    Call oErr.CR_Msg(24, vbCritical, "Crítica")
                    txVlrFatTom.SetFocus()
                    Exit Sub
                End If

                ' The record is looked up again before saving, so oGRPS is positioned on the typed
                ' code and not on whatever was loaded last.
                With oGRPS
                    .CodEmpresa = HSIS.CodEmpresa
                    .CodGRPS = Val(txCodGRPS.Text)
                    .TpAcesso = 1
                    .MontaSet()
                    If .Retorno <> 0 Then
                        If IsNumeric6(txCodGRPS.Text) = False Then
                            Call oErr.CR_Msg(45, vbCritical, "Crítica")
                            txCodGRPS.SetFocus()
                            Exit Sub
                        End If
                    End If

                    .CodGRPS = Val(txCodGRPS.Text)
                    .CodEmpresa = HSIS.CodEmpresa
                    ' The formatted text, for example "1,234.50", goes straight to the properties;
                    ' converting it is left to oGRPS.
                    .ValorRet = txValorRet.Text
                    .VlrPgCoop = txVlrPgCoop.Text
                    .VlrFatTom = txVlrFatTom.Text
                    .SalvaRet()

                    ' A Retorno above 2 is shown as a message keyed by that code. On 0 the save is
                    ' audited and Cancel is clicked to reset the toolbar. A Retorno of 1 or 2
                    ' falls through to EventExit with no message.
                    If .Retorno > 2 Then
                        Call oErr.CR_Msg(.Retorno, vbExclamation, "Salva")
                    ElseIf .Retorno = 0 Then
                        Call oAudit.CR_Registra("GRPS/Valores Retidos/Manut./GRPS: " & txCodGRPS.Text)
                        CRTBAR1.CR_ClicaBotao(CRTOOLBAR80.crEnumTBBotoes.TBCANCELA)
                        Exit Sub
                    End If
                End With

            Case "CANCELA"
                CRTBAR1.CR_SetBarra("000220")

        End Select

EventExit:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

EventErr:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
        Resume EventExit
    End Sub
	
	''' <summary>
	''' BD and TipoBanco are assigned here, before the first MontaSet call, and stay set on the
	''' shared oGRPS for every later lookup and save.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = FMDI.Icon
        CR_s76CenterForm(Me)

        CRTBAR1.CR_ModeloNovo = True
        CRTBAR1.CR_SetBarra("000220")

        lbDenominacao.Caption = ""

        ' Only this custom installation gets a different caption for the cooperative-payment
        ' label; all others keep the design-time text.
        If HSIS.CustomID = "CST0018" Then
            lblCoop.Caption = "Comercialização da Produção - PF"
        End If

        With oGRPS
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse

            If P_grpCodGRPS <> 0 Then
                Call sMostraTela()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Errors are ignored here; the cursor ends at its default.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub

	Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change
        ' When the picklist reports Status False, no record is loaded and only the cursor is
        ' reset.
        If Status = False Then
            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        lfLoading = True

        With oGRPS
            .CodEmpresa = HSIS.CodEmpresa
            .CodGRPS = Val(PL1.Retorno1)
            .TpAcesso = 1
            .MontaSet()
            If .Retorno <> 0 Then
                If IsNumeric6(txCodGRPS.Text) = False Then
                    ' The flag is cleared before the early exit; otherwise later typing would
                    ' never switch the toolbar.
                    lfLoading = False
                    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Call oErr.CR_Msg(45, vbCritical, "Crítica")
                    txCodGRPS.SetFocus()
                    Exit Sub
                End If
            End If

            txCodGRPS.Text = .CodGRPS
            lbDenominacao.Caption = .Denominacao
            txValorRet.Text = Format6(.ValorRet, "###,###,###,##0.00", 0, 0)
            txVlrPgCoop.Text = Format6(.VlrPgCoop, "###,###,###,##0.00", 0, 0)
            txVlrFatTom.Text = Format6(.VlrFatTom, "###,###,###,##0.00", 0, 0)

        End With

        lfLoading = False

        txValorRet.SetFocus()
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError
        Call oErr.CR_TrataErros(CodErro, Descricao, vbCritical, "Picklist")

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	''' <summary>
	''' Selects the whole text so that typing replaces the code instead of adding to it.
	''' </summary>
	Private Sub txCodGRPS_GotFocus() Handles txCodGRPS.GotFocus
        txCodGRPS.SelStart = 0
        txCodGRPS.SelLength = Len6(txCodGRPS.Text)
	End Sub
	
	''' <summary>
	''' Enter (13) runs the same lookup as the picklist. An unknown code shows message 45, and the
	''' fields keep their old values.
	''' </summary>
	Private Sub txCodGRPS_KeyPress(ByRef KeyAscii As Short) Handles txCodGRPS.KeyPress
        If KeyAscii = 13 Then
            If IsNumeric6(txCodGRPS.Text) = False Then
                Call oErr.CR_Msg(24, vbCritical, "Crítica")
                txCodGRPS.SetFocus()
                Exit Sub
            End If

            With oGRPS
                .CodEmpresa = HSIS.CodEmpresa
                .CodGRPS = Val(txCodGRPS.Text)
                .TpAcesso = 1
                .MontaSet()
                If .Retorno <> 0 Then
                    Call oErr.CR_Msg(45, vbCritical, "Crítica")
                    txCodGRPS.SetFocus()
                    Exit Sub
                End If

                ' The flag is raised only after the lookup succeeds, so a failed lookup never
                ' leaves it set.
                lfLoading = True

                txCodGRPS.Text = .CodGRPS
                lbDenominacao.Caption = .Denominacao
                txValorRet.Text = Format6(.ValorRet, "###,###,###,##0.00", 0, 0)
                txVlrPgCoop.Text = Format6(.VlrPgCoop, "###,###,###,##0.00", 0, 0)
                txVlrFatTom.Text = Format6(.VlrFatTom, "###,###,###,##0.00", 0, 0)
                lfLoading = False

                txValorRet.SetFocus()

            End With
        End If

    End Sub
	
	''' <summary>
	''' Any change typed by the user switches the toolbar from the idle pattern "000220" to
	''' "000110". The idle pattern is set again by Cancel.
	''' </summary>
	Private Sub txValorRet_Change() Handles txValorRet.Change
        If lfLoading = True Then Exit Sub
        CRTBAR1.CR_SetBarra("000110")
	End Sub
	
	Private Sub txValorRet_GotFocus() Handles txValorRet.GotFocus
        txValorRet.SelStart = 0
        txValorRet.SelLength = Len6(txValorRet.Text)
	End Sub
	
	Private Sub txValorRet_KeyPress(ByRef KeyAscii As Short) Handles txValorRet.KeyPress
        ' Turns a typed "." (46) into "," (44), so the keypad point enters the comma used as the
        ' decimal separator. Enter (13) then moves to the next amount.
        If KeyAscii = 46 Then
            KeyAscii = 44
        End If

        If KeyAscii = 13 Then
            txVlrPgCoop.SetFocus()
        End If


    End Sub
	
	''' <summary>
	''' Reformats whatever was typed using the same two-decimal grouped mask that the load paths
	''' use.
	''' </summary>
	Private Sub txValorRet_LostFocus() Handles txValorRet.LostFocus
        txValorRet.Text = Format6(txValorRet.Text, "###,###,###,##0.00", 0, 0)
	End Sub
	
	Private Sub txVlrFatTom_Change() Handles txVlrFatTom.Change
        If lfLoading = True Then Exit Sub
        CRTBAR1.CR_SetBarra("000110")
	End Sub
	
	Private Sub txVlrFatTom_GotFocus() Handles txVlrFatTom.GotFocus
        txVlrFatTom.SelStart = 0
        txVlrFatTom.SelLength = Len6(txVlrFatTom.Text)
	End Sub
	
	''' <summary>
	''' Only the decimal key is remapped here; Enter does not move focus from this last amount box.
	''' </summary>
	Private Sub txVlrFatTom_KeyPress(ByRef KeyAscii As Short) Handles txVlrFatTom.KeyPress
        If KeyAscii = 46 Then
            KeyAscii = 44
        End If
	End Sub
	
	Private Sub txVlrFatTom_LostFocus() Handles txVlrFatTom.LostFocus
        txVlrFatTom.Text = Format6(txVlrFatTom.Text, "###,###,###,##0.00", 0, 0)
	End Sub
	
	Private Sub txVlrPgCoop_Change() Handles txVlrPgCoop.Change
        If lfLoading = True Then Exit Sub
        CRTBAR1.CR_SetBarra("000110")
	End Sub
	
	Private Sub txVlrPgCoop_GotFocus() Handles txVlrPgCoop.GotFocus
        txVlrPgCoop.SelStart = 0
        txVlrPgCoop.SelLength = Len6(txVlrPgCoop.Text)
	End Sub
	
	''' <summary>
	''' Remaps "." to "," as in the other amount boxes; Enter passes focus on to txVlrFatTom.
	''' </summary>
	Private Sub txVlrPgCoop_KeyPress(ByRef KeyAscii As Short) Handles txVlrPgCoop.KeyPress
        If KeyAscii = 46 Then
            KeyAscii = 44
        End If

        If KeyAscii = 13 Then
            txVlrFatTom.SetFocus()
        End If
    End Sub
	
	''' <summary>
	''' Applies the shared display mask when leaving the box, so the saved text has the same format
	''' as loaded values.
	''' </summary>
	Private Sub txVlrPgCoop_LostFocus() Handles txVlrPgCoop.LostFocus
        txVlrPgCoop.Text = Format6(txVlrPgCoop.Text, "###,###,###,##0.00", 0, 0)
	End Sub
End Class
