' Maintains three monetary values (ValorRet, VlrPgCoop, VlrFatTom) for one code within the current
' competence P_grpCompet and company. Form_Load hands the connection settings to both helper
' objects and, when P_grpCodGRPS is nonzero, fills the screen through sMostraTela. A code can be
' typed and confirmed with Enter, which checks it through oCdGPS and then loads values through
' oGRPS. It can also be picked through PL1, whose Change event loads the values. Editing a value
' switches the toolbar state unless lfLoading is set, and SALVA validates every box before pushing
' them into oGRPS and saving.
Option Strict Off
Option Explicit On

Imports VBLibrary
Friend Class f77GRPSCompetRetencoes
	Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Shared by every load and by the save: each caller sets CodEmpresa, Compet and CodGPS again
    ''' before calling MontaSet or Salva, so no earlier key leaks into the next call.
    ''' </summary>
    Private oGRPS As New o76GpsValores
    ''' <summary>
    ''' Used only in txCodGRPS_KeyPress, to confirm that a typed code exists and to fetch its
    ''' Denominacao before oGRPS is queried.
    ''' </summary>
    Private oCdGPS As New oGRPS
    ''' <summary>
    ''' True while code writes into the value boxes, so their Change handlers skip
    ''' CR_SetBarra("000110").
    ''' </summary>
    Dim lfLoading As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        cmdPList = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPList_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Fills the screen only when MontaSet returns Retorno = 0. On any other result the boxes keep
    ''' their current text. Values are shown with two decimals and digit grouping, so 1234567.5 is
    ''' displayed with separators and ".50"-style cents.
    ''' </summary>
    Private Sub sMostraTela()

        lfLoading = True
        With oGRPS
            .CodEmpresa = HSIS.CodEmpresa
            .Compet = P_grpCompet
            .CodGPS = P_grpCodGRPS
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                Me.txCodGRPS.Text = CStr(.CodGPS)
                Me.lbDenominacao.Caption = .Denominacao
                Me.txValorRet.Text = VB6Methods.Format6(.ValorRet, "###,###,###,##0.00", 0, 0)
                Me.txVlrPgCoop.Text = VB6Methods.Format6(.VlrPgCoop, "###,###,###,##0.00", 0, 0)
                Me.txVlrFatTom.Text = VB6Methods.Format6(.VlrFatTom, "###,###,###,##0.00", 0, 0)
            End If
        End With

        lfLoading = False
    End Sub
	''' <summary>
	''' Prepares PL1 and opens it with Ativa. The chosen row comes back later through PL1_Change
	''' with this same Index. Only Index 0 sets a query.
	''' </summary>
	Private Sub cmdPlist_Click(ByRef Index As Short)

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        PL1.DBClasse = HSIS.BDClasse
        PL1.DBConexao = HSIS.BDConexao
        PL1.Indice = Index

        Select Case Index
            Case 0
                PL1.Tipo = CRPLst80.crEnumTipoPickList.crPL_uma_coluna
                PL1.Titulo = "Gps"
                PL1.Campo1 = "grpCodGRPS"
                PL1.Campo2 = "grpDenominacao"
                ' Single quotes in the company code are doubled, so a code such as A'B becomes
                ' A''B inside the SQL literal.
                PL1.Sql = "GPRS WHERE grpCodEmpresa='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                PL1.SqlOrdCod = "ORDER BY grpCodGRPS ASC"

        End Select

        PL1.Ativa()

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
	''' <summary>
	''' Errors raised anywhere below jump to TrataERRO, which reports them and resumes at Liberae so
	''' the pointer is always restored.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataERRO

        Select Case button.Key

            Case "SAI" : Me.Close() : Exit Sub
            Case "SALVA"
                ' The four checks run in screen order. The first non-numeric box shows message 24,
                ' gets focus and stops the save.
                If Not VB6Methods.IsNumeric6(Me.txCodGRPS.Text) Then
                    oErr.CR_Msg(24, vbOKOnly Or vbInformation, "Crítica")
                    Me.txCodGRPS.SetFocus()
                    Exit Sub
                End If

                If Not VB6Methods.IsNumeric6(Me.txValorRet.Text) Then
                    oErr.CR_Msg(24, vbOKOnly Or vbInformation, "Crítica")
                    Me.txValorRet.SetFocus()
                    Exit Sub
                End If

                If Not VB6Methods.IsNumeric6(Me.txVlrPgCoop.Text) Then
                    oErr.CR_Msg(24, vbOKOnly Or vbInformation, "Crítica")
                    Me.txVlrPgCoop.SetFocus()
                    Exit Sub
                End If

                If Not VB6Methods.IsNumeric6(Me.txVlrFatTom.Text) Then
                    oErr.CR_Msg(24, vbOKOnly Or vbInformation, "Crítica")
                    Me.txVlrFatTom.SetFocus()
                    Exit Sub
                End If

                With oGRPS
                    .CodEmpresa = HSIS.CodEmpresa
                    .Compet = P_grpCompet
                    ' Val reads leading digits only, so "12abc" gives 12. CShort raises an
                    ' overflow above 32767, and that error is handled by TrataERRO.
                    .CodGPS = CShort(Val(txCodGRPS.Text))
                    .ValorRet = CDbl(Me.txValorRet.Text)
                    .VlrPgCoop = CDbl(Me.txVlrPgCoop.Text)
                    .VlrFatTom = CDbl(Me.txVlrFatTom.Text)
                    ' BuscaChave runs after all key and value properties are set and before
                    ' Salva(1).
                    .BuscaChave()
                    .Salva(1)

                    ' Retorno 0 is audited; values above 2 are shown as errors; 1 and 2 produce no
                    ' message.
                    If .Retorno > 2 Then
                        oErr.CR_Msg(.Retorno, vbOKOnly Or vbCritical, "Salva")
                    ElseIf .Retorno = 0 Then
                        oAudit.CR_Registra("GPS/Valores Retidos/Manut./GPS: " & Me.txCodGRPS.Text & _
                            " Compet.: " & CStr(P_grpCompet))
                        Me.CRTBAR1.CR_ClicaBotao(7) 'apos a geração do audit 
                    End If
                End With
            Case "CANCELA" : Me.CRTBAR1.CR_SetBarra("000220")
        End Select

' Reached both on a normal end and after an error, through Resume.
Liberae:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataERRO:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
        Resume Liberae
	End Sub
    ''' <summary>
    ''' The connection settings are given to oGRPS and oCdGPS before sMostraTela runs, so the first
    ''' MontaSet already has them.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        'esta rotina é executada ao ser criado o form e setado todas as propriedade
        Me.Icon = FMDI.Icon
        Call CR_s76CenterForm(Me)

        CRTBAR1.CR_ModeloNovo = True
        CRTBAR1.CR_SetBarra("000220")
        lblCompet.Caption = P_grpCompetTx
        lbDenominacao.Caption = ""
        ' One customer ID gets a different caption on lblCoop; all others keep the designer text.
        If HSIS.CustomID = "CST0018" Then
            lblCoop.Caption = "Comercialização da Produção - PF"
        End If

        oGRPS.BDConexao = HSIS.BDConexao
        oGRPS.BDClasse = HSIS.BDClasse
        With oCdGPS
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With
        If P_grpCodGRPS <> 0 Then
            sMostraTela()
        End If
    End Sub
	''' <summary>
	''' Runs with errors ignored, so closing never stops on a pointer failure.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
    ''' <summary>
    ''' When Status is False, only the pointer is reset and the screen is left as it was.
    ''' </summary>
    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change

        If Not Status Then
            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If


        lfLoading = True
        Me.txCodGRPS.Text = CStr(PL1.Retorno1)
        Me.lbDenominacao.Caption = CStr(PL1.Retorno2)

        With oGRPS
            .CodEmpresa = HSIS.CodEmpresa
            .Compet = P_grpCompet
            .CodGPS = CShort(Val(PL1.Retorno1))
            .TotalSet = False
            .MontaSet()
            ' A code with no record for this competence blanks the three values, so they can be
            ' entered as new.
            If .Retorno <> 0 Then
                Me.txValorRet.Text = ""
                Me.txVlrPgCoop.Text = ""
                Me.txVlrFatTom.Text = ""
            Else
                Me.txValorRet.Text = VB6Methods.Format6(.ValorRet, "###,###,###,##0.00", 0, 0)
                Me.txVlrPgCoop.Text = VB6Methods.Format6(.VlrPgCoop, "###,###,###,##0.00", 0, 0)
                Me.txVlrFatTom.Text = VB6Methods.Format6(.VlrFatTom, "###,###,###,##0.00", 0, 0)
            End If
        End With
        Me.txValorRet.SetFocus()

        lfLoading = False
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

	''' <summary>
	''' Hands picklist errors to oErr and restores the pointer left by cmdPlist_Click.
	''' </summary>
	Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError

        Call oErr.CR_TrataErros(CodErro, Descricao, vbCritical, "Picklist")
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub
    Private Sub txCodGRPS_GotFocus() Handles txCodGRPS.GotFocus
        Me.txCodGRPS.SelStart = 0
        Me.txCodGRPS.SelLength = VB6Methods.Len6(Me.txCodGRPS.Text)

    End Sub
    ''' <summary>
    ''' Only Enter (13) acts. Existence is checked first through oCdGPS; when that fails, message 45
    ''' is shown and the code and denomination are cleared. Unlike sMostraTela and PL1_Change,
    ''' lfLoading stays False here, so filling the values runs their Change handlers.
    ''' </summary>
    Private Sub txCodGRPS_KeyPress(ByRef KeyAscii As Short) Handles txCodGRPS.KeyPress


        If KeyAscii <> 13 Then
            Exit Sub
        End If
        If Not VB6Methods.IsNumeric6(txCodGRPS.Text) Then
            oErr.CR_Msg(24, vbOKOnly Or vbInformation, "Crítica")
            Me.txCodGRPS.SetFocus()
            Exit Sub
        End If

        With oCdGPS
            '- Inicialização de Propriedades Obrigatórias 
            .CodEmpresa = HSIS.CodEmpresa
            .CodGRPS = CShort(Val(txCodGRPS.Text))
            .TpAcesso = 1
            .MontaSet()

            If oCdGPS.Retorno <> 0 Then
                oErr.CR_Msg(45, vbOKOnly Or vbInformation, "Crítica")
                Me.txCodGRPS.Text = ""
                Me.lbDenominacao.Caption = ""
                Me.txCodGRPS.SetFocus()
                Exit Sub
            End If

            Me.lbDenominacao.Caption = oCdGPS.Denominacao
        End With

        ' Same load as in PL1_Change, keyed by the confirmed code.
        With Me.oGRPS
            .CodEmpresa = HSIS.CodEmpresa
            .CodGPS = CShort(Val(Me.txCodGRPS.Text))
            .Compet = P_grpCompet
            .TotalSet = False
            .MontaSet()
            If .Retorno <> 0 Then
                Me.txValorRet.Text = ""
                Me.txVlrPgCoop.Text = ""
                Me.txVlrFatTom.Text = ""
            Else
                With Me.oGRPS
                    Me.txValorRet.Text = VB6Methods.Format6(.ValorRet, "###,###,###,##0.00", 0, 0)
                    Me.txVlrPgCoop.Text = VB6Methods.Format6(.VlrPgCoop, "###,###,###,##0.00", 0, 0)
                    Me.txVlrFatTom.Text = VB6Methods.Format6(.VlrFatTom, "###,###,###,##0.00", 0, 0)
                End With
            End If

            Me.txValorRet.SetFocus()
        End With
    End Sub
	''' <summary>
	''' Any user edit moves the toolbar to state "000110". Edits made while lfLoading is True are
	''' ignored.
	''' </summary>
	Private Sub txValorRet_Change() Handles txValorRet.Change
		
		If lfLoading = True Then
			Exit Sub
		End If
		Me.CRTBAR1.CR_SetBarra("000110")
	End Sub
	Private Sub txValorRet_GotFocus() Handles txValorRet.GotFocus
		Me.txValorRet.SelStart = 0 
		Me.txValorRet.SelLength = VB6Methods.Len6(Me.txValorRet.Text)
	End Sub
	Private Sub txValorRet_KeyPress(ByRef KeyAscii As Short) Handles txValorRet.KeyPress
		' A typed period (46) is turned into a comma (44) before it reaches the box. Enter then
		' moves focus on to txVlrPgCoop.
		If KeyAscii = 46 Then KeyAscii = 44
		If KeyAscii = 13 Then 
			Me.txVlrPgCoop.SetFocus()
		End If
		
	End Sub
	''' <summary>
	''' Reformats whatever was typed into the same two-decimal grouped form used when loading.
	''' </summary>
	Private Sub txValorRet_LostFocus() Handles txValorRet.LostFocus
		Me.txValorRet.Text = VB6Methods.Format6(Me.txValorRet.Text, "###,###,###,##0.00", 0, 0)
	End Sub
	Private Sub txVlrFatTom_Change() Handles txVlrFatTom.Change
		If lfLoading = True Then
			Exit Sub
		End If
		Me.CRTBAR1.CR_SetBarra("000110")
	End Sub
	Private Sub txVlrFatTom_GotFocus() Handles txVlrFatTom.GotFocus
		Me.txVlrFatTom.SelStart = 0 
		Me.txVlrFatTom.SelLength = VB6Methods.Len6(Me.txVlrFatTom.Text)
	End Sub
	''' <summary>
	''' Only the period-to-comma swap happens here. Enter does not move focus from this last box.
	''' </summary>
	Private Sub txVlrFatTom_KeyPress(ByRef KeyAscii As Short) Handles txVlrFatTom.KeyPress
		If KeyAscii = 46 Then KeyAscii = 44
    End Sub
	Private Sub txVlrFatTom_LostFocus() Handles txVlrFatTom.LostFocus
		Me.txVlrFatTom.Text = VB6Methods.Format6(Me.txVlrFatTom.Text, "###,###,###,##0.00", 0, 0)
	End Sub
    Private Sub txVlrPgCoop_Change() Handles txVlrPgCoop.Change
        If lfLoading = True Then
            Exit Sub
        End If
        Me.CRTBAR1.CR_SetBarra("000110")
    End Sub
    Private Sub txVlrPgCoop_GotFocus() Handles txVlrPgCoop.GotFocus
        Me.txVlrPgCoop.SelStart = 0
        Me.txVlrPgCoop.SelLength = VB6Methods.Len6(Me.txVlrPgCoop.Text)
    End Sub
    ''' <summary>
    ''' Enter moves focus on to txVlrFatTom, continuing the chain that starts at txValorRet.
    ''' </summary>
    Private Sub txVlrPgCoop_KeyPress(ByRef KeyAscii As Short) Handles txVlrPgCoop.KeyPress

        If KeyAscii = 46 Then KeyAscii = 44
        If KeyAscii = 13 Then Me.txVlrFatTom.SetFocus()
    End Sub
    Private Sub txVlrPgCoop_LostFocus() Handles txVlrPgCoop.LostFocus
        Me.txVlrPgCoop.Text = VB6Methods.Format6(Me.txVlrPgCoop.Text, "###,###,###,##0.00", 0, 0)
    End Sub
End Class
