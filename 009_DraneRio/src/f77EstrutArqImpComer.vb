' A reference screen that fills a four-column grid with a nineteen-field record layout. Each row
' gives an item number, an S or N mandatory flag, the field name and a format rule. Form_Load
' sizes and styles the grid, then calls sMontaGrid to write the header row and the field rows. The
' toolbar's only handled action closes the form. The Change handlers enable the toolbar's Save
' button, and Form_QueryUnload checks that button before closing to decide whether to offer a
' save.
#Region "Imports"
Imports VBLibrary.VBONCONST
Imports VBLibrary.VBRUN

#End Region

Friend Class f77EstrutArqImpComer

    ''' <summary>
    ''' Read only by txAgrupamento_KeyPress: a value of 1 makes Enter save and then trigger Incluir,
    ''' and any other value makes Enter only save.
    ''' </summary>
    Private iModoEdicao As Short
    ''' <summary>
    ''' When True, the Change handlers return early, so filling controls from code does not enable
    ''' Save.
    ''' </summary>
    Private fLoading As Boolean
    Dim lsUsrPrivInd As String = ""

    ''' <summary>
    ''' The grid works through a current cell: Row and Col pick the cell, and the next Text
    ''' assignment writes into it, so every Text line depends on the Row and Col set just before it.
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
    ''' Only the "SAI" key is acted on; any other key matches Case Else and does nothing.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErro

        Select Case Button.Key
            Case "SAI" : Me.Close()
            Case Else
        End Select
Linha0:
        Me.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

' The error is shown with the title "Operação", then Resume Linha0 continues at the line that
' restores the default pointer.
TrataErro:
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Operação", 0) Then
        End If

        Resume Linha0
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CR77LibView.FMDI.Icon

        CR77LibView.CR_s76CenterForm(Me)

        Me.CRTBAR1.CR_SetBarra("00000")

        ' Twenty rows hold header row 0 plus data rows 1 to 19 written by sMontaGrid. If a field
        ' is added there, Rows must grow too, or setting Grid1.Row past the end fails and lands in
        ' Trata_Erro.
        Grid1.Rows = 20
        Grid1.Cols = 4

        Grid1.FixedAlignment(0) = 5
        Grid1.FixedAlignment(1) = 5
        Grid1.FixedAlignment(2) = 5
        Grid1.FixedAlignment(3) = 5
        ' The description column is the widest at 7500 because it holds the longest texts, such as
        ' the company-code note.
        Grid1.ColWidth(0) = 1000
        Grid1.ColWidth(1) = 3000
        Grid1.ColWidth(2) = 2500
        Grid1.ColWidth(3) = 7500

        sMontaGrid()
    End Sub

    ''' <summary>
    ''' If Save is enabled and the user answers Yes, Save is clicked and Cancel = 1 keeps the form
    ''' open. Answering No, or having Save disabled, lets the close go ahead without saving.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload

        If CRTBAR1.CR_BotaoAtivo(CRToolBar80.crEnumTBBotoes.crTBSalvar) Then
            If VBLibrary.VB6Methods.MsgBox6("Salva os dados?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Aviso") = MsgBoxResult.Yes Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar)
                Cancel = 1
            End If
        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' With Resume Next, an error in Close does not stop the handler, so the pointer is still
        ' reset to default.
        On Error Resume Next
        Me.MousePointer = MousePointerConstants.vbHourglass
        Me.Close()
        Me.MousePointer = MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' DoEvents6 runs first so pending window messages are handled before the hourglass appears.
    ''' Clear then empties every cell, including the header, so the text is rebuilt from scratch on
    ''' each call.
    ''' </summary>
    Private Sub sMontaGrid()
        On Error GoTo Trata_Erro

        VBLibrary.VB6Methods.DoEvents6()
        Me.MousePointer = MousePointerConstants.vbHourglass
        Grid1.Clear()

        ' Row 0 is the header: Item, Obrigatório, Campo and Descrição do Campo, with column 3
        ' given a different alignment value from the other three.
        Grid1.Row = 0
        Grid1.Col = 0
        Grid1.ColAlignment(0) = 5
        Grid1.Text = "Item"
        Grid1.Col = 1
        Grid1.ColAlignment(1) = 5
        Grid1.Text = "Obrigatório"
        Grid1.Col = 2
        Grid1.ColAlignment(2) = 5
        Grid1.Text = "Campo"
        Grid1.Col = 3
        Grid1.ColAlignment(3) = 2
        Grid1.Text = "Descrição do Campo"

        ' Each data row writes the item number, then S for a mandatory field or N for an optional
        ' one, then the name and the rule. Of the nineteen rows, items 1–5, 7, 8, 10 and 16 are S
        ' (nine fields), and the other ten are N.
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

        ' Items 10 and 16 are the only ones limited to a fixed set of codes, stated in their
        ' descriptions.
        Grid1.Row = 10
        Grid1.Col = 0
        Grid1.Text = "10"
        Grid1.Col = 1
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "Código Tipo de Comercialização"
        Grid1.Col = 3
        Grid1.Text = "Este Campo Pode Ser Preenchido Apenas Por(0,2,3,7,8 ou 9) "

        Grid1.Row = 11
        Grid1.Col = 0
        Grid1.Text = "11"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        ' Every monetary field (items 11–14 and 17–19) carries the same rule: digits only, with
        ' two decimal places.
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
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "Tipo de Processo"
        Grid1.Col = 3
        Grid1.Text = "Este Campo Pode Ser Preenchido Apenas Por(0,1 ou 2)"

        Grid1.Row = 17
        Grid1.Col = 0
        Grid1.Text = "17"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Vlr. Contr. Prev. Susp."
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

        Grid1.Row = 18
        Grid1.Col = 0
        Grid1.Text = "18"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Vlr. Rat. Susp."
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

        Grid1.Row = 19
        Grid1.Col = 0
        Grid1.Text = "19"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Vlr. Senar. Susp."
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

        Me.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

' The error is shown with the title "Exibição da Tela" and the pointer is reset. With no Resume,
' the rows written before the failure stay in the grid and the later rows stay empty.
Trata_Erro:
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Exibição da Tela", 0) Then
        End If
        Me.MousePointer = MousePointerConstants.vbDefault
    End Sub
#Region "Rotinas de Inicialização"

    ''' <summary>
    ''' Enabling Save here is what later makes Form_QueryUnload ask whether to save.
    ''' </summary>
    Private Sub txAgrupamento_Change()
        'Guarda reflexo de alteração nos campos da tela no controle da barra
        If fLoading Then Exit Sub

        Me.CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crLiberado)

    End Sub

    ''' <summary>
    ''' KeyAscii 13 is Enter. Other keys pass through unchanged, because KeyAscii is never modified.
    ''' </summary>
    Private Sub txAgrupamento_KeyPress(ByRef KeyAscii As Short)
        'Verifica se ENTER foi pressionado e se é para salvar ---------------------------
        If KeyAscii = 13 Then
            If iModoEdicao = 1 Then
                Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar)
                Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBIncluir)
            Else
                Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Works the same way as txAgrupamento_Change: it is skipped while fLoading is True and
    ''' otherwise enables Save.
    ''' </summary>
    Private Sub txDenominacao_Change()
        'Guarda reflexo de alteração nos campos da tela no controle da barra
        If fLoading Then Exit Sub

        Me.CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crLiberado)

    End Sub

#End Region


End Class
