' Field-level event handlers for a registration form whose data appears twice, once on a main tab
' and once as twin "ES" controls. When the form is not loading (lfLoading = 0), each Change
' handler marks the record as edited: it calls CRTBAR1.CR_SetBarra with a fixed state string and
' sets lfModoEdicao to 2, unless the mode is already 1. Many handlers then copy their text into
' the twin control so both tabs stay equal. Some copies raise lfLoading around the write so the
' twin's handler skips its own work. Others leave it at 0, and then the twin's handler also runs
' and writes the same text back. GotFocus, KeyPress, KeyDown and LostFocus handlers apply input
' masks, normalise decimals and look up codes through oModObj.
Option Strict Off
Option Explicit On

Partial Friend Class f77GRPSCadastro
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' One oGRPS instance is created with each form and lives as long as it.
	''' </summary>
	Private oGRPS As oGRPS = New oGRPS
	
	Private tabela As String = ""
	Private Sql As String = ""
	''' <summary>
	''' All mask and format strings start empty. The GotFocus handlers read the Mask fields at focus
	''' time, so a value assigned to them before the user enters a box decides that box's input
	''' pattern.
	''' </summary>
	Private CEIFormat As String = ""
	Private CEIMask As String = ""
	Private CGCFormat As String = ""
	Private CGCMask As String = ""
	Private lsUsrPrivInd As String = ""
	Private CodMnIBGEformat As String = ""
	Private CodMnIBGEmask As String = ""
	Private CPFFormat As String = ""
	Private CPFMask As String = ""
	Private CAEPFFormat As String = ""
	Private CAEPFMask As String = ""

#Region "Windows Form Designer generated code"

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base constructor runs first, then InitializeComponents. That method builds the
        ' designer controls and only afterwards wraps the numbered buttons into control arrays,
        ' because the arrays need those control objects to exist already.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        cmdPList = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPList_000, cmdPList_002, cmdPList_001, cmdPList_004, cmdPList_003})
        opTpRecolh = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpRecolh_000, opTpRecolh_001, opTpRecolh_002})
        opTpEmp = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpEmp_000, opTpEmp_001})
        opTpRecCEI = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpRecCEI_001, opTpRecCEI_000})
        opTipoInscrProprietario = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTipoInscrProprietario_001, opTipoInscrProprietario_000})
        opTipoInscrContratante = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTipoInscrContratante_001, opTipoInscrContratante_000})
        opESTpEmpTom = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opESTpEmpTom_001, opESTpEmpTom_000})
        opIdSubstContrPatrObra = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opIdSubstContrPatrObra_001, opIdSubstContrPatrObra_000})
        OpTpCaepf = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {OpTpCaepf_002, OpTpCaepf_001, OpTpCaepf_000})
        MyBase.ObjectIsInitializing = False
    End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Try/Finally makes the base class dispose even if disposing the component container
        ' throws.
        Try
            If Disposing Then
                ' components stays Nothing when the designer registered no components, so it is
                ' checked before disposal.
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
	End Sub
	
	'Required by the Windows Form Designer

    Public WithEvents txESAliqTerc As VBLibrary.VB6TextBox
    ''' <summary>
    ''' These are declared WithEvents so the Handles clauses below, such as the ES mirroring
    ''' handlers, can bind to them.
    ''' </summary>
    Public WithEvents txESFAP As VBLibrary.VB6TextBox
    Public WithEvents txESAliqRATAjust As VBLibrary.VB6TextBox
    Public WithEvents txESAliqRAT As VBLibrary.VB6TextBox
    Public WithEvents txESCodTerc As VBLibrary.VB6TextBox
    Public WithEvents txESCodFPAS As VBLibrary.VB6TextBox
#End Region 
	
	''' <summary>
	''' Standard edit-tracking pattern. During programmatic loading (lfLoading non-zero) nothing
	''' happens. Otherwise the toolbar state is set and the mode becomes 2, but a mode of 1 is never
	''' overwritten. This handler has no twin to mirror.
	''' </summary>
	Private Sub txeESProprCPF_Change() Handles txeESProprCPF.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
		End If
	End Sub
	
	''' <summary>
	''' On focus the edit mask is applied and the display format is cleared, so the user types into
	''' the raw masked pattern instead of formatted text.
	''' </summary>
	Private Sub txeESProprCPF_GotFocus() Handles txeESProprCPF.GotFocus
		txeESProprCPF.Mask = CPFMask
		txeESProprCPF.Format = ""
	End Sub
	
	Private Sub txESAliqTerc_Change() Handles txESAliqTerc.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
		End If
	End Sub
	
	''' <summary>
	''' KeyAscii is ByRef, so replacing it changes the character the box receives. A typed period
	''' therefore arrives as a comma, the decimal separator the formatting below expects.
	''' </summary>
	Private Sub txESAliqTerc_KeyPress(ByRef KeyAscii As Short) Handles txESAliqTerc.KeyPress
		If KeyAscii = Asc(".") Then
			KeyAscii = Asc(",")
		End If
		' Only Enter (13) triggers validation. Non-numeric text is first reset to "0", so Format6
		' always receives a number; an empty box ends up as 0,00.
		If KeyAscii = 13 Then
			If Not VBLibrary.VB6Methods.IsNumeric6(txESAliqTerc.Text) Then
				txESAliqTerc.Text = "0"
			End If
			' Two decimal places: with a comma decimal separator, 12,5 becomes 12,50.
			txESAliqTerc.Text = VBLibrary.VB6Methods.Format6(txESAliqTerc.Text, "##0.00", 0, 0)
		End If
	End Sub
	
	Private Sub txESCNAEPrep_Change() Handles txESCNAEPrep.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
		End If
	End Sub
	
	Private Sub txESCodTpLograd_Change() Handles txESCodTpLograd.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
		End If
	End Sub
	
	Private Sub txESCodTpLograd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txESCodTpLograd.KeyDown
		Dim DescrTpLgr As String = ""
		' The code is normalised and validated only when Enter is pressed; a blank box is accepted
		' without lookup.
		If KeyCode = 13 Then
			If Trim(txESCodTpLograd.Text) <> "" Then
				' Pads to two characters by keeping the rightmost two: "5" becomes "05", but "123"
				' becomes "23".
				txESCodTpLograd.Text = Strings.Right("0" & txESCodTpLograd.Text, 2)
                ' The padded code is looked up in the TPLOGRAD table. An empty description means
                ' the code is unknown: message 24 is shown, focus returns to the box, and the
                ' description box keeps its old text.
                DescrTpLgr = oModObj.CR_fGetDescrCarac("TPLOGRAD", txESCodTpLograd.Text)
				If DescrTpLgr = "" Then
					oErr.CR_Msg(24, 64, "Crítica")
					txESCodTpLograd.SetFocus()
					Exit Sub
				Else
					txESDenTpLograd.Text = DescrTpLgr
				End If
			End If
		End If
	End Sub
	
	Private Sub txESFAP_Change() Handles txESFAP.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
		End If
	End Sub
	
	Private Sub txESFAP_KeyPress(ByRef KeyAscii As Short) Handles txESFAP.KeyPress
		If KeyAscii = Asc(".") Then
			KeyAscii = Asc(",")
		End If
		If KeyAscii = 13 Then
			If Not VBLibrary.VB6Methods.IsNumeric6(txESFAP.Text) Then
				txESFAP.Text = "0"
			End If
			' Four decimal places: 2,5 becomes 2,5000.
			txESFAP.Text = VBLibrary.VB6Methods.Format6(txESFAP.Text, "#0.0000", 0, 0)
		End If
	End Sub
	
	Private Sub txESRazaoSocial_Change() Handles txESRazaoSocial.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
            ' Raising lfLoading (True is non-zero) before copying makes the twin's Change handler
            ' skip both edit tracking and its mirror back. It is reset to 0 right after, so later
            ' user edits are tracked again.
            lfLoading = True
			txRazaoSocial.Text = txESRazaoSocial.Text
			lfLoading = 0
		End If
	End Sub
	
	Private Sub txeESCpfTom_GotFocus() Handles txeESCPFTom.GotFocus
		txeESCPFTom.Mask = CPFMask
		txeESCPFTom.Format = ""
	End Sub
	
	Private Sub txeESCGCTom_Change() Handles txeESCGCTom.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
            lfLoading = True
			txeCGCTom.Text = txeESCGCTom.Text
			lfLoading = 0
		End If
	End Sub
	
	Private Sub txeESCGCTom_GotFocus() Handles txeESCGCTom.GotFocus
		txeESCGCTom.Mask = CGCMask
		txeESCGCTom.Format = ""
	End Sub
	
	Private Sub txeESCodMunIBGE_Change() Handles txeESCodMunIBGE.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
            lfLoading = True
			txeCodMunIBGE.Text = txeESCodMunIBGE.Text
			lfLoading = 0
		End If
	End Sub
	
	Private Sub txeESCodMunIBGE_GotFocus() Handles txeESCodMunIBGE.GotFocus
		txeESCodMunIBGE.Mask = CodMnIBGEmask
		txeESCodMunIBGE.Format = ""
	End Sub
	
	Private Sub txeESEndCep_Change() Handles txeESEndCep.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
            lfLoading = True
			txeEndCep.Text = txeESEndCep.Text
			lfLoading = 0
		End If
	End Sub
	
	Private Sub txesAliqRAT_Change() Handles txESAliqRAT.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			' This copy leaves lfLoading at 0, so txAliqSAT_Change also runs and writes the same
			' text back here.
			txAliqSAT.Text = txESAliqRAT.Text
		End If
	End Sub
	
	Private Sub txESAliqRAT_KeyPress(ByRef KeyAscii As Short) Handles txESAliqRAT.KeyPress
		If KeyAscii = Asc(".") Then
			KeyAscii = Asc(",")
		End If
		If KeyAscii = 13 Then
			If Not VBLibrary.VB6Methods.IsNumeric6(txESAliqRAT.Text) Then
				txESAliqRAT.Text = "0"
			End If
			' Enter reformats to four decimals; the LostFocus handler below reformats again when
			' the user leaves without pressing Enter.
			txESAliqRAT.Text = VBLibrary.VB6Methods.Format6(txESAliqRAT.Text, "#0.0000", 0, 0)
		End If
	End Sub
	
	Private Sub txesAliqRAT_LostFocus() Handles txESAliqRAT.LostFocus
		' Unlike the Enter path, this reformats the text as it stands, without first resetting
		' non-numeric text to "0".
		txESAliqRAT.Text = VBLibrary.VB6Methods.Format6(txESAliqRAT.Text, "#0.0000", 0, 0)
	End Sub
	
	Private Sub txAliqSAT_Change() Handles txAliqSAT.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			' Mirrors back into the RAT box on the ES tab. Together with txesAliqRAT_Change this
			' keeps the two rate boxes equal in both directions.
			txESAliqRAT.Text = txAliqSAT.Text
		End If
	End Sub
	
	Private Sub txAliqSAT_LostFocus() Handles txAliqSAT.LostFocus
		' Both boxes end with four decimals, so the values exchanged by the mirroring stay in the
		' same shape.
		txAliqSAT.Text = VBLibrary.VB6Methods.Format6(txAliqSAT.Text, "##0.0000", 0, 0)
	End Sub
	
	Private Sub txCodFPAS_Change() Handles txCodFPAS.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			' Mirroring without raising lfLoading. txESCodFPAS_Change runs in turn and writes the
			' identical text back.
			txESCodFPAS.Text = txCodFPAS.Text
		End If
	End Sub
	
	Private Sub txCodPgGPS_Change() Handles txCodPgGPS.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
		End If
	End Sub
	
	Private Sub txCodRec_Change() Handles txCodRec.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
		End If
	End Sub
	
	Private Sub txCodSAT_Change() Handles txCodSAT.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
		End If
	End Sub
	
	Private Sub txCodTerc_Change() Handles txCodTerc.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txESCodTerc.Text = txCodTerc.Text
		End If
	End Sub
	
	Private Sub txeCei_Change() Handles txeCei.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			' CEI typed on the main tab is copied to the ES tab. No handler for txeESCei appears
			' here, so this copy goes one way only.
			txeESCei.Text = txeCei.Text
		End If
	End Sub
	
	Private Sub txeCei_GotFocus() Handles txeCei.GotFocus
		txeCei.Mask = CEIMask
		txeCei.Format = ""
	End Sub
	
	Private Sub txeCEITom_Change() Handles txeCEITom.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
		End If
	End Sub
	
	Private Sub txeCEITom_GotFocus() Handles txeCEITom.GotFocus
		txeCEITom.Mask = CEIMask
		txeCEITom.Format = ""
	End Sub
	
	Private Sub txeCGCTom_Change() Handles txeCGCTom.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txeESCGCTom.Text = txeCGCTom.Text
		End If
	End Sub
	
	Private Sub txeCGCTom_GotFocus() Handles txeCGCTom.GotFocus
		txeCGCTom.Mask = CGCMask
		txeCGCTom.Format = ""
	End Sub
	
	Private Sub txeCodMunIBGE_Change() Handles txeCodMunIBGE.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
            ' Both IBGE municipality boxes guard their copy with lfLoading, so neither side echoes
            ' the text back.
            lfLoading = True
			txeESCodMunIBGE.Text = txeCodMunIBGE.Text
			lfLoading = 0
		End If
	End Sub
	
	Private Sub txeCodMunIBGE_GotFocus() Handles txeCodMunIBGE.GotFocus
		txeCodMunIBGE.Mask = CodMnIBGEmask
		txeCodMunIBGE.Format = ""
	End Sub
	
	Private Sub txeEndCep_Change() Handles txeEndCep.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
            lfLoading = True
			txeESEndCep.Text = txeEndCep.Text
			lfLoading = 0
		End If
	End Sub
	
	Private Sub txEndBairro_Change() Handles txEndBairro.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txESEndBairro.Text = txEndBairro.Text
		End If
	End Sub
	
	Private Sub txEndCidade_Change() Handles txEndCidade.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txESEndCidade.Text = txEndCidade.Text
		End If
	End Sub
	
	Private Sub txEndComplem_Change() Handles txEndComplem.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txESEndComplem.Text = txEndComplem.Text
		End If
	End Sub
	
	Private Sub txEndEstado_Change() Handles txEndEstado.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txESEndEstado.Text = txEndEstado.Text
		End If
	End Sub
	
	Private Sub txEndEstado_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txEndEstado.KeyDown
		Dim DescrEstado As String
		If KeyCode = 13 Then
			' A blank state is accepted. Otherwise the text is uppercased before the ESTADO
			' lookup, so "sp" and "SP" are looked up the same way.
			If Trim(txEndEstado.Text) <> "" Then
				txEndEstado.Text = UCase(txEndEstado.Text)
                DescrEstado = oModObj.CR_fGetDescrCarac("ESTADO", txEndEstado.Text)
				' An unknown state shows message 24 and returns focus. Nothing is copied or
				' cleared.
				If DescrEstado = "" Then
					oErr.CR_Msg(24, 64, "Crítica")
					txEndEstado.SetFocus()
					Exit Sub
				End If
			End If
		End If
	End Sub
	
	Private Sub txEndNumero_Change() Handles txEndNumero.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txESEndNumero.Text = txEndNumero.Text
		End If
	End Sub
	
	Private Sub txEndRua_Change() Handles txEndRua.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txESEndRua.Text = txEndRua.Text
		End If
	End Sub
	
	Private Sub txESAliqRATAjust_Change() Handles txESAliqRATAjust.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
		End If
	End Sub
	
	Private Sub txESAliqRATAjust_KeyPress(ByRef KeyAscii As Short) Handles txESAliqRATAjust.KeyPress
		If KeyAscii = Asc(".") Then
			KeyAscii = Asc(",")
		End If
		If KeyAscii = 13 Then
			If Not VBLibrary.VB6Methods.IsNumeric6(txESAliqRATAjust.Text) Then
				txESAliqRATAjust.Text = "0"
			End If
			txESAliqRATAjust.Text = VBLibrary.VB6Methods.Format6(txESAliqRATAjust.Text, "#0.0000", 0, 0)
		End If
	End Sub
	
	Private Sub txESCodFPAS_Change() Handles txESCodFPAS.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txCodFPAS.Text = txESCodFPAS.Text
		End If
	End Sub
	
	Private Sub txESCodTerc_Change() Handles txESCodTerc.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txCodTerc.Text = txESCodTerc.Text
		End If
	End Sub
	
	Private Sub txESEndBairro_Change() Handles txESEndBairro.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txEndBairro.Text = txESEndBairro.Text
		End If
	End Sub
	
	Private Sub txESEndCidade_Change() Handles txESEndCidade.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txEndCidade.Text = txESEndCidade.Text
		End If
	End Sub
	
	Private Sub txESEndComplem_Change() Handles txESEndComplem.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txEndComplem.Text = txESEndComplem.Text
		End If
	End Sub
	
	Private Sub txESEndEstado_Change() Handles txESEndEstado.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txEndEstado.Text = txESEndEstado.Text
		End If
	End Sub
	
	Private Sub txESEndEstado_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txESEndEstado.KeyDown
		Dim DescrEstado As String
		If KeyCode = 13 Then
			If Trim(txESEndEstado.Text) <> "" Then
				' The uppercasing is applied to the main-tab box, while the lookup below uses this
				' box's text as typed.
				txEndEstado.Text = UCase(txEndEstado.Text)
                DescrEstado = oModObj.CR_fGetDescrCarac("ESTADO", txESEndEstado.Text)
				' On an empty description, message 24 is shown and focus returns to this ES box.
				If DescrEstado = "" Then
					oErr.CR_Msg(24, 64, "Crítica")
					txESEndEstado.SetFocus()
					Exit Sub
				End If
			End If
		End If
	End Sub
	
	Private Sub txESEndNumero_Change() Handles txESEndNumero.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txEndNumero.Text = txESEndNumero.Text
		End If
	End Sub
	
	Private Sub txESEndRua_Change() Handles txESEndRua.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txEndRua.Text = txESEndRua.Text
		End If
	End Sub
	
	Private Sub txESFax_Change() Handles txESFax.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txFax.Text = txESFax.Text
		End If
	End Sub
	
	Private Sub txESRamal_Change() Handles txESRamal.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txRamal.Text = txESRamal.Text
		End If
	End Sub
	
	Private Sub txESTelefone_Change() Handles txESTelefone.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txTelefone.Text = txESTelefone.Text
		End If
	End Sub
	
	Private Sub txFax_Change() Handles txFax.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txESFax.Text = txFax.Text
		End If
	End Sub
	
	Private Sub txGrpDenom_Change() Handles txGrpDenom.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
		End If
	End Sub
	
	Private Sub txGrpLin1_Change() Handles txGrpLin1.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
		End If
	End Sub
	
	Private Sub txGrpLin2_Change() Handles txGrpLin2.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
		End If
	End Sub
	
	Private Sub txGrpLin3_Change() Handles txGrpLin3.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
		End If
	End Sub
	
	Private Sub txGrpLin4_Change() Handles txGrpLin4.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
		End If
	End Sub
	
	Private Sub txPercIsencao_Change() Handles txPercIsencao.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
		End If
	End Sub
	
	Private Sub txPercIsencao_LostFocus() Handles txPercIsencao.LostFocus
		' Reformats on exit to two decimals, for example 15 becomes 15,00. This box has no Enter
		' handler and no "0" fallback.
		txPercIsencao.Text = VBLibrary.VB6Methods.Format6(txPercIsencao.Text, "##0.00", 0, 0)
	End Sub
	
	Private Sub txRamal_Change() Handles txRamal.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txESRamal.Text = txRamal.Text
		End If
	End Sub
	
	Private Sub txRazaoSocial_Change() Handles txRazaoSocial.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txESRazaoSocial.Text = txRazaoSocial.Text
		End If
	End Sub
	
	Private Sub txTelefone_Change() Handles txTelefone.Change
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
                CRTBAR1.CR_SetBarra("2221120")
                lfModoEdicao = 2
			End If
			txESTelefone.Text = txTelefone.Text
		End If
	End Sub
	
	Private Sub SSTab1_TabIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SSTab1.TabIndexChanged
		
	End Sub
	
	Private Sub SSTab1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SSTab1.SelectedIndexChanged
		
		' Selecting tab index 1 of SSTab1 hides tab 3 of SSTab2. Nothing here makes it visible
		' again when another tab is chosen.
		If SSTab1.Tab = 1 Then
			SSTab2.TabVisible(3) = False
		End If
	End Sub
End Class
