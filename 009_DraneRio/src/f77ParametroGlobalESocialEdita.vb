' A dialog for adding or editing one eSocial global parameter (number, denomination, content) that
' returns its result through shared globals rather than a return value. Form_Load reads
' P_ModoOperacao: in operating mode it fills the fields from the P_GloES globals and locks the
' number, otherwise it starts empty and the number can be typed or picked from
' f77ParametroGlobalESocialLista. Entering a number fills the denomination and the help panel
' through sDescrParam and sDescrPnl. The toolbar's SALVA validates and closes, and Form_Unload
' then copies the fields into the P_GloES globals and sets P_CodRetorno. lfCancela is the single
' flag linking the toolbar to Form_Unload.
Partial Friend Class f77ParametroGlobalESocialEdita
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Set only by the SAI and CANCELA buttons; Form_Unload reads it to decide whether the fields
	''' are written back.
	''' </summary>
	Dim lfCancela As Boolean
	''' <summary>
	''' While True, the Change handlers leave the toolbar alone; only the edit branch of Form_Load
	''' sets it.
	''' </summary>
	Dim lfLoading As Boolean
	
	Private Sub cmdPlist_Click() Handles cmdPList.Click
		
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		
		' Modal show blocks until the list form closes, and only then is P_ListNrPrGlo copied into
		' the number box.
		f77ParametroGlobalESocialLista.Show(1, Nothing)
		
		Me.txNroParam.Text = CStr(P_ListNrPrGlo)
		
		' Lets the new number paint before the descriptions are looked up.
		VBLibrary.VB6Methods.DoEvents6()
		
		Me.Refresh()
		
		' Val turns a non-numeric entry into 0, which lands in Case Else and clears the
		' denomination and the panel.
		Call sDescrParam(CShort(Val(Me.txNroParam.Text)))
		Call sDescrPnl(CShort(Val(Me.txNroParam.Text)))
		
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
	End Sub
	
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		
		' Any runtime error, such as CDbl on a non-numeric number, is reported by TrataErro, which
		' then resumes at Finaliza to restore the mouse pointer.
		On Error GoTo TrataErro
		
		Select Case Button.Key
			Case "SAI"
				
				' Leaving is a cancel in both modes: only SALVA, after its checks, hands the fields
				' back.
				lfCancela = True
				
				Me.Close()
				Exit Sub
				
			Case "SALVA"
				
				'Se o Nro. do parâmetro não for informado então dispara crítica.
				If Trim(Me.txNroParam.Text) = "" Then
					Call oErr.CR_Msg(13, vbInformation, "Crítica")
					Me.txNroParam.SetFocus()
					Exit Sub
				End If
				
				'Se a denominação do parâmetro não for informada então dispara crítica
				If Trim(Me.txDenom.Text) = "" Then
					Call oErr.CR_Msg(14, vbInformation, "Crítica")
					Me.txDenom.SetFocus()
					Exit Sub
				End If
				
				' Content rules are per number: 1 accepts only "4", 2 and 3 accept "1" or "2", and
				' any other number, such as 4, is saved with whatever content was typed.
				If CDbl(Me.txNroParam.Text) = 1 Then
					If Trim(Me.txContParam.Text) <> "4" Then
						Call VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - A partir da versão 2.4 do eSocial o conteúdo do parâmetro deve ser exclusivamente 4 (quatro)!", MsgBoxStyle.Information, Nothing)
						Me.txDenom.SetFocus()
						Exit Sub
					End If
					
				ElseIf CDbl(Me.txNroParam.Text) = 2 Then
					
					' Both tests must fail to reject, so after Trim " 2 " passes and "3" is
					' refused.
					If Trim(Me.txContParam.Text) <> "1" And Trim(Me.txContParam.Text) <> "2" Then
						Call VBLibrary.VB6Methods.MsgBox6("A origem das lotações tributárias não corresponde às opções disponíveis!", MsgBoxStyle.Information, "Crítica")
						Me.txDenom.SetFocus()
						Exit Sub
					End If
					
				ElseIf CDbl(Me.txNroParam.Text) = 3 Then
					
					If Trim(Me.txContParam.Text) <> "1" And Trim(Me.txContParam.Text) <> "2" Then
						Call VBLibrary.VB6Methods.MsgBox6("O tipo da matrícula quanto ao tipo de dado não corresponde às opções disponíveis!", MsgBoxStyle.Information, "Crítica")
						Me.txDenom.SetFocus()
						Exit Sub
					End If
					
				End If
				
				' lfCancela is still False here, so Form_Unload commits the fields.
				Me.Close()
				Exit Sub
				
			Case "CANCELA"
				
				lfCancela = True
				
				Me.Close()
				Exit Sub
				
			' Other keys fall through to Finaliza and leave the form open.
			Case Else
				
		End Select
		
Finaliza:
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
TrataErro: 
		'** Trata os erros ocorridos...
		Dim ErrorHandled As Short
		ErrorHandled = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume Finaliza
		
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = FMDI.Icon

        Call CR_s76CenterForm(Me)

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)

        ' The Change handlers swap this layout for "0001100" once the user edits a field.
        Call CRTBAR1.CR_SetBarra("0002100")

        ' Edit mode shows the stored parameter and locks its number so only denomination and
        ' content can change.
        If P_ModoOperacao = eModoOperacao.emoOperando Then
            lfLoading = True
            lblTitulo.Caption = "Edita Parâmetros Globais"
            txNroParam.Enabled = False
            cmdPList.Enabled = False
            txNroParam.Text = CStr(P_GloESNroSeql)
            txDenom.Text = P_GloESNomeParam
            frGeral.Visible = True
            txContParam.Text = P_GloESContParam
            ' Only the panel is refreshed; the denomination keeps the stored value instead of the
            ' fixed text from sDescrParam.
            Call sDescrPnl(P_GloESNroSeql)
        Else
            lblTitulo.Caption = "Inclui Parâmetros Globais"
            txNroParam.Enabled = True
            cmdPList.Enabled = True
            txNroParam.Text = ""
            txDenom.Text = ""
            frGeral.Visible = True
            txContParam.Text = ""
        End If

        ' lfCancela starts False, so only "CANCELA" or "SAI" makes Form_Unload discard the fields.
        lfCancela = False
        lfLoading = False

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' Runs on every close, so closing by the window frame also commits, because lfCancela is
        ' still False from Form_Load.
        If lfCancela Or Not VBLibrary.VB6Methods.IsNumeric6(txNroParam.Text) Then
            ' On cancel, or with no numeric number, the P_GloES globals are left as they were and
            ' the caller gets ecrNenhuma.
            P_CodRetorno = eCodRetorno.ecrNenhuma
            Exit Sub
        End If

        ' The number was only checked to be numeric, so CShort still depends on it fitting a
        ' Short.
        P_GloESNroSeql = CShort(txNroParam.Text)
        P_GloESNomeParam = txDenom.Text
        P_GloESContParam = txContParam.Text

        P_CodRetorno = eCodRetorno.ecrOK

    End Sub

    ''' <summary>
    ''' Overwrites any typed denomination with a fixed label for numbers 1 to 4 and blanks it for
    ''' anything else.
    ''' </summary>
    Private Sub sDescrParam(ByRef pNroParam As Short)

        Select Case pNroParam

            Case 1
                txDenom.Text = "eSocial(Tipo Matrícula Utilizada)"

            Case 2
                txDenom.Text = "eSocial(Origem das Lotações Tributárias)"

            Case 3
                txDenom.Text = "eSocial(Matrícula Numérica Sequencial)"

            Case 4
                txDenom.Text = "eSocial(Criar lote com ID xml já enviado)"

            Case Else
                txDenom.Text = ""

        End Select

    End Sub

    ''' <summary>
    ''' Builds the help text piece by piece into pnlMsg; numbers outside 1 to 4 leave the panel
    ''' empty.
    ''' </summary>
    Private Sub sDescrPnl(ByRef pNroParam As Short)

        With Me
            Select Case pNroParam

                Case 1
                    .pnlMsg.Caption = "Obrigatório o uso da opção 4, em virtude da matrícula ser uma informação "
                    .pnlMsg.Caption = .pnlMsg.Caption & "permanente e única durante a permanência do empregado na empresa."

                Case 2
                    .pnlMsg.Caption = "Parãmetro que define a origem das lotações tributárias, 1 indica que a origem "
                    .pnlMsg.Caption = .pnlMsg.Caption & "é o Cadastro de Lotações (Opção Padrão), 2 indica que a origem é o "
                    .pnlMsg.Caption = .pnlMsg.Caption & "Cadastro de GPS, neste caso cada GPS corresponde a uma lotação tributária"

                Case 3
                    .pnlMsg.Caption = "Parãmetro que define a matrícula do eSocial utilizada quanto o tipo do dado, "
                    .pnlMsg.Caption = .pnlMsg.Caption & "o padrão utilizado pelo Mitadex é a opção 1 (código numérico com incremento "
                    .pnlMsg.Caption = .pnlMsg.Caption & "automático), já a opção 2 é tipicamente reservada para situações onde a matrícula "
                    .pnlMsg.Caption = .pnlMsg.Caption & "foi herdada de aplicação anterior onde o código da matrícula foi tratado como campo texto, "
                    .pnlMsg.Caption = .pnlMsg.Caption & "eventualmente com caracteres especias ou mesmo zeros à esquerda, a atribuição deste "
                    .pnlMsg.Caption = .pnlMsg.Caption & "tipo de matrícula nas admissões é manual, neste caso o Mitadex verificará se a matrícula atribuída "
                    .pnlMsg.Caption = .pnlMsg.Caption & "ainda não foi utilizada. "

                Case 4
                    .pnlMsg.Caption = "Gera Lote de IdEvento já enviado em lotes anteriores. Valores válidos S ou N."

                Case Else
                    .pnlMsg.Caption = ""

            End Select
        End With

    End Sub

    Private Sub txContParam_Change() Handles txContParam.Change

        ' Any edit after loading switches the toolbar to its edited layout.
        If Not lfLoading Then Call CRTBAR1.CR_SetBarra("0001100")

    End Sub

    Private Sub txDenom_Change() Handles txDenom.Change

        If Not lfLoading Then Call CRTBAR1.CR_SetBarra("0001100")

    End Sub

    Private Sub txNroParam_KeyPress(ByRef KeyAscii As Short) Handles txNroParam.KeyPress

        ' Only Enter is handled; setting KeyAscii to 0 swallows the key so it is not passed on to
        ' the text box.
        If KeyAscii = 13 Then

            KeyAscii = 0

            ' The range guard keeps CShort from overflowing: "40000" is numeric but skipped,
            ' leaving the descriptions as they were.
            If VBLibrary.VB6Methods.IsNumeric6(Me.txNroParam.Text) AndAlso Math.Abs(Val(Me.txNroParam.Text)) <= Short.MaxValue Then
                Call sDescrParam(CShort(Val(Me.txNroParam.Text)))
                Call sDescrPnl(CShort(Val(Me.txNroParam.Text)))
                ' Focus moves on to the content box except for numbers 1 and 29.
                If (CDbl(Me.txNroParam.Text) <> 1) And (CDbl(Me.txNroParam.Text) <> 29) Then
                    Me.txContParam.SetFocus()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Repeats the Enter lookup when leaving the box, so after Enter moves focus to the content box
    ''' the lookup runs a second time.
    ''' </summary>
    Private Sub txNroParam_LostFocus() Handles txNroParam.LostFocus

        With Me
            If VBLibrary.VB6Methods.IsNumeric6(.txNroParam.Text) AndAlso Math.Abs(Val(.txNroParam.Text)) <= Short.MaxValue Then
                Call sDescrParam(CShort(Val(.txNroParam.Text)))
                Call sDescrPnl(CShort(Val(.txNroParam.Text)))
                If (CDbl(.txNroParam.Text) <> 1) And (CDbl(.txNroParam.Text) <> 29) Then
                    .txContParam.SetFocus()
                End If
            End If
        End With

    End Sub
End Class
