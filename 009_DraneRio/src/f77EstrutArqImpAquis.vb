' Shows a read-only reference table for an acquisitions import file, with 18 fields, each having
' an item number, a required flag (S/N), a field name and a description. Form_Load sizes and
' formats the grid, then calls sMontaGrid, which fills it one cell at a time by moving the grid's
' Row/Col cursor and writing Text. The toolbar's "SAI" button closes the form. QueryUnload offers
' to save whenever the toolbar's confirm button is enabled. The text-box Change handlers enable
' that button unless fLoading is set.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports CRToolBar80

Partial Friend Class f77EstrutArqImpAquis
    Inherits VBLibrary.VB6Form

	''' <summary>
	''' Edit mode. When it is 1, Enter in txAgrupamento confirms and then starts a new entry; any
	''' other value only confirms.
	''' </summary>
	Private iModoEdicao As Short
	''' <summary>
	''' While True, the Change handlers leave the confirm button alone, so text set by code does not
	''' mark the form as modified.
	''' </summary>
	Private fLoading As Boolean
	Private lsUsrPrivInd As String = ""
	
    ''' <summary>
    ''' Writes header captions into row 0. Each Col assignment selects the cell that the next Text
    ''' assignment fills.
    ''' </summary>
    Private Sub sMontaCabec()

        Grid1.Row = 0
        Grid1.Col = 0
        Grid1.Text = "Nro.Campo"
        Grid1.Col = 1
        Grid1.Text = "Nome Campo"
        Grid1.Col = 2
        Grid1.Text = "Nro.Posição Registro"

    End Sub

    ''' <summary>
    ''' Dispatches on the button's Key. Only "SAI" is handled here; any other key falls through to
    ''' the pointer reset.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        ' An error jumps to L1, which reports it through oErr and resumes at L0, so the mouse
        ' pointer is still reset.
        On Error GoTo L1

        Select Case Button.Key

            Case "SAI"

                Me.Close()

        End Select

L0:
        ' 0 is the default pointer, which undoes any hourglass.
        Me.MousePointer = 0

        Exit Sub

L1:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L0

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = FMDI.Icon

        Call CR_s76CenterForm(Me)

        Call CRTBAR1.CR_SetBarra("00000")

        ' The 19 rows are header row 0 plus data rows 1 to 18 written by sMontaGrid. Adding a
        ' field needs a larger count here, or writing the extra Row raises an error that
        ' sMontaGrid catches.
        Grid1.Rows = 19
        ' The four columns are item, required flag, field name and description. The widths below
        ' give the description the most room, at 7500.
        Grid1.Cols = 4
        ' FixedAlignment formats only the fixed header cells. Data-column alignment is set in
        ' sMontaGrid through ColAlignment.
        Grid1.FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        Grid1.FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        Grid1.FixedAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        Grid1.FixedAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        Grid1.ColWidth(0) = 1000
        Grid1.ColWidth(1) = 3000
        Grid1.ColWidth(2) = 2500
        Grid1.ColWidth(3) = 7500

        ' Called after Rows and Cols are set, because the fill writes into rows 1 to 18 and
        ' columns 0 to 3.
        Call sMontaGrid()

    End Sub

	''' <summary>
	''' Runs before the form closes. An enabled confirm button means unsaved edits. On Yes, it
	''' clicks Confirm and sets Cancel to 1, which keeps the form open. On No, or when the button is
	''' disabled, closing goes ahead.
	''' </summary>
	Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload
		
		If CRTBAR1.CR_BotaoAtivo(crEnumTBBotoes.crTBBTNConfirm) Then
			If MsgBox6("Salva os dados?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Aviso") = MsgBoxResult.Yes Then
				Call CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.crTBBTNConfirm)
				Cancel = 1
			End If
		End If
		
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		
		' Errors during unload are ignored, so the pointer is still reset to default.
		On Error Resume Next
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		Me.Close()
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
	End Sub
	
	''' <summary>
	''' Clear empties every cell, the fixed row included, so the header is written again here before
	''' the data rows. Each field selects its row and then writes columns 0 to 3 in order.
	''' </summary>
	Private Sub sMontaGrid()

        On Error GoTo L0

        ' Lets pending window messages, such as painting, run before the long series of cell
        ' writes and the hourglass.
        Call DoEvents6()

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Grid1.Clear()
        Grid1.Row = 0
        Grid1.Col = 0
        Grid1.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        Grid1.Text = "Item"
        Grid1.Col = 1
        Grid1.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        Grid1.Text = "Obrigatório"
        Grid1.Col = 2
        Grid1.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        Grid1.Text = "Campo"
        Grid1.Col = 3
        Grid1.ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        Grid1.Text = "Descrição do Campo"

        ' Column 1 holds "S" for a required field and "N" for an optional one. Rows 1 to 5, 7, 8
        ' and 10 are required.
        Grid1.Row = 1
        Grid1.Col = 0
        Grid1.Text = "1"
        Grid1.Col = 1
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "Código da Empresa"
        Grid1.Col = 3
        Grid1.Text = "Código da Empresa (preservar 0 à esquerda, Ex. 001, 002, 003, etc.)"

        Grid1.Row = 2
        Grid1.Col = 0
        Grid1.Text = "2"
        Grid1.Col = 1
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "Código GPS"
        Grid1.Col = 3
        Grid1.Text = "Código GPS Mitadex (Ex. 1, 2, 3, etc.)"

        Grid1.Row = 3
        Grid1.Col = 0
        Grid1.Text = "3"
        Grid1.Col = 1
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "Competência"
        Grid1.Col = 3
        ' The competence is year and month with no separator, so 201804 means year 2018, month 04.
        Grid1.Text = "Ano/Mês (Ex. 201804)"

        Grid1.Row = 4
        Grid1.Col = 0
        Grid1.Text = "4"
        Grid1.Col = 1
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "Tipo de Inscrição"
        Grid1.Col = 3
        Grid1.Text = "CNPJ = 1  ;  CPF = 2"

        Grid1.Row = 5
        Grid1.Col = 0
        Grid1.Text = "5"
        Grid1.Col = 1
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "CNPJ/CPF Produtor"
        Grid1.Col = 3
        Grid1.Text = "Número do CNPJ ou CPF - Não Utilizar Máscaras(Maximo 20 Carácteres)"

        Grid1.Row = 6
        Grid1.Col = 0
        Grid1.Text = "6"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Nome Produtor"
        Grid1.Col = 3
        Grid1.Text = "Nome Produtor(Maximo 70 Carácteres)"

        Grid1.Row = 7
        Grid1.Col = 0
        Grid1.Text = "7"
        Grid1.Col = 1
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "Serie NF"
        Grid1.Col = 3
        Grid1.Text = "Serie NF(Maximo 20 Carácteres)"

        Grid1.Row = 8
        Grid1.Col = 0
        Grid1.Text = "8"
        Grid1.Col = 1
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "Número NF"
        Grid1.Col = 3
        Grid1.Text = "Número NF(Maximo 20 Carácteres)"

        Grid1.Row = 9
        Grid1.Col = 0
        Grid1.Text = "9"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Data Emissão NF"
        Grid1.Col = 3
        Grid1.Text = "Formato: DD/MM/YYYY"

        Grid1.Row = 10
        Grid1.Col = 0
        Grid1.Text = "10"
        Grid1.Col = 1
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "Código Tipo de Aquisição"
        Grid1.Col = 3
        Grid1.Text = "Este Campo Pode Ser Preenchido Apenas Por(0,1,2,3,4,5,6) "

        Grid1.Row = 11
        Grid1.Col = 0
        Grid1.Text = "11"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Valor Bruto"
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

        Grid1.Row = 12
        Grid1.Col = 0
        Grid1.Text = "12"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Valor Contr. Desc. PR"
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

        Grid1.Row = 13
        Grid1.Col = 0
        Grid1.Text = "13"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Valor Rat. Desc. PR"
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

        Grid1.Row = 14
        Grid1.Col = 0
        Grid1.Text = "14"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Valor Senar Desc. PR"
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

        Grid1.Row = 15
        Grid1.Col = 0
        Grid1.Text = "15"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Número Do Processo"
        Grid1.Col = 3
        Grid1.Text = "Número Do Processo(Maximo 50 Carácteres)"

        Grid1.Row = 16
        Grid1.Col = 0
        Grid1.Text = "16"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Valor Contr. Não Ret."
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

        Grid1.Row = 17
        Grid1.Col = 0
        Grid1.Text = "17"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Valor Rat. Não Ret."
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

        Grid1.Row = 18
        Grid1.Col = 0
        Grid1.Text = "18"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Valor Senar Não Ret."
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

' The normal path ends here and restores the default pointer.
L1:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' On an error, the message carries the context "Exibição da Tela" and the pointer is restored.
' Rows after the failing one stay empty because there is no Resume.
L0:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exibição da Tela", 0)
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Any edit enables Confirm, which QueryUnload then treats as unsaved data.
    ''' </summary>
    Private Sub txAgrupamento_Change()

        If Not fLoading Then
            Call CRTBAR1.CR_SetBotao(crEnumTBBotoes.crTBBTNConfirm, crEnumTBBotaoStatus.crTBSTSEnable)
        End If

    End Sub

    ''' <summary>
    ''' KeyAscii 13 is Enter, which submits the entry through the toolbar as if Confirm were
    ''' clicked.
    ''' </summary>
    Private Sub txAgrupamento_KeyPress(ByRef KeyAscii As Short)

        If KeyAscii = 13 Then
            If iModoEdicao = 1 Then
                Call CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.crTBBTNConfirm)
                Call CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.crTBBTNNew)
            Else
                Call CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.crTBBTNConfirm)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same rule as txAgrupamento_Change: an edit outside loading enables Confirm.
    ''' </summary>
    Private Sub txDenominacao_Change()

        If Not fLoading Then
            Call CRTBAR1.CR_SetBotao(crEnumTBBotoes.crTBBTNConfirm, crEnumTBBotaoStatus.crTBSTSEnable)
        End If

    End Sub

End Class
