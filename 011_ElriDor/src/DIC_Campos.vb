Partial Friend Class DIC_Campos
    Inherits VBLibrary.VB6Form
    Private lfEdicao As Short
    Private liNroCampos As Short
    Private liUltCampo As Short
    Private lfLoading As Boolean
    '
    Private oCampos As New oCampos
    '
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Err_Renamed
        Select Case Button.Key
            Case "SAI"
                ' botao sai
                VBLibrary.VB6Methods.Unload6(Me)
                '
        End Select
        '
Exit_Renamed: 
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
        '
Err_Renamed: 
        ' After the error is shown, control goes to the exit so the mouse pointer is reset.
        Dim Resp As Short = CRLibDicion.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
        Resume Exit_Renamed
        '
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        ' centraliza o form
        Me.Top = (My.Forms.MDIDicionario.Height - Me.Height) / 2
        Me.Left = (My.Forms.MDIDicionario.Width - Me.Width) / 2

        '  configura a barra de ferramentas
        CRTBAR1.CR_MostraTitulo(CRLibDicion.gfMostraTitulo)
        CRTBAR1.CR_SetBarra("0")
        '  seta conexao com o banco de dados
        oCampos.BD = CRLibCnx.HDIC.Cnx
        lfLoading = True

        grid1.Rows = 11
        grid1.Cols = 8
        grid1.ColWidth(0) = 650
        grid1.ColWidth(1) = 265
        grid1.ColWidth(2) = 265
        grid1.ColWidth(3) = 2800
        grid1.ColWidth(4) = 2800
        grid1.ColWidth(5) = 950
        grid1.ColWidth(6) = 850
        grid1.ColWidth(7) = 850
        ' Row 0 holds the titles and column 0 the field number. The picture column has no title.
        grid1.FixedRows = 1
        grid1.FixedCols = 1
        '
        grid1.Col = 0
        grid1.Row = 0
        grid1.Text = "#"
        grid1.FixedAlignment(0) = 4
        ' titulos
        grid1.Col = 2
        grid1.Text = "?"
        grid1.FixedAlignment(2) = 4
        grid1.Col = 3
        grid1.Text = "Descrição"
        grid1.FixedAlignment(3) = 4
        grid1.Col = 4
        grid1.Text = "Nome Interno"
        grid1.FixedAlignment(4) = 4
        grid1.Col = 5
        grid1.Text = "Tipo"
        grid1.FixedAlignment(5) = 4
        grid1.Col = 6
        grid1.Text = "Tam"
        grid1.FixedAlignment(6) = 4
        grid1.Col = 7
        grid1.Text = "Layout"
        grid1.FixedAlignment(7) = 4
        '
        lblTitulo.Caption = "Campos da Tabela: " & CRLibDicion.gvNomeTabela
        lfEdicao = False
        ' gera chave primaria e estrangeira
        With oCampos
            .BD = CRLibCnx.HDIC.Cnx
            .GeraChavePrimaria(CRLibDicion.gvNomeTabela)
        End With
        ' monta o grid
        Call sMostraGrid()
        ' ja nao esta mais carregando
        lfLoading = False
        '
        ' registra log de auditoria
        CRLibDicion.oAudit.CR_Registra("Campos da Tabela: " & CRLibDicion.gvNomeTabela)
    End Sub

    Private Sub Form_Resize() Handles MyBase.Resize

        ' redimensiona o tamanho do form para 10200
        On Error Resume Next
        ' Forces the width back to 10200. The Resize that this raises finds the width already
        ' correct and only lays out again.
        If Me.Width <> 10200 Then Me.Width = 10200

        '  redimensiona o GRID
        grid1.Height = (Me.ScaleHeight - grid1.Top) - 935
        Label1.Top = grid1.Height + grid1.Top + 120
        lblReg.Top = Label1.Top
        Label3.Top = Label1.Top
        Label4.Top = Label1.Top
        picChP.Top = Label1.Top
        picChE.Top = Label1.Top
        Label2.Top = Label1.Top

    End Sub

    '======================================================================================
    '  atualiza o TAMANHO DO REGISTRO da tabela dbDicionario.dbo.Tabela
    '
    '  no UNLOAD para nao ficar uma janelinha perguntando se deseja salvar ou nao a tabela
    '======================================================================================
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next
        ' This runs on every close, even if nothing was edited. Errors are ignored so a failed
        ' save never keeps the form open.
        CRLibDicion.sAtualizaTamReg((CRLibDicion.gvNomeTabela), lblReg.Caption)
    End Sub

    '======================================================================================
    '  MONTA O GRID
    '  -monta o set com os campos da tabela
    '  -move os dados do set para o GRID
    '
    '  Tipo         Nome do campo              Conteudo
    '     0         Nro.                       k.NroCampo
    '     1         picture                    Chave primaria/estrangeira
    '     2            ?                       O-é obrigatório  vazio-não é obrigatório
    '     3         Descrição                  k.Descricao
    '     4         Nome Interno               k.Nome
    '     5         Tipo                       k.TipoDado
    '     6         Tamanho                    k.Tamanho
    '     7         Layout
    '
    '======================================================================================
    Private Sub sMostraGrid()
        On Error Resume Next
        Dim liCmp As Short
        Dim il As Short
        Dim llChave As Short
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' limpa o grid
        grid1.Rows = 1
        '
        grid1.Rows = (grid1.Height / 235)
        grid1.Col = 0
        ' monta o set retornando todos os campos desta tabela
        With oCampos
            .TabNome = CRLibDicion.gvNomeTabela
            .TotalSet = True
            .MontaSet(False)

            liCmp = 1 ' nro do campo do grid na qual sera incluido o novo campo
            il = 0

            ' A Retorno of 0 means a field was read. On an empty table no row is filled, lblReg
            ' shows 0 and liNroCampos is 0.
            While .Retorno = 0
                ' display the found CMP on the grid
                grid1.Row = liCmp
                grid1.Col = 0
                grid1.CellAlignment = 4
                liUltCampo = .NroCampo
                ' Pads the field number to four digits, for example 7 becomes "0007". The
                ' double-click reads it back with CShort.
                grid1.Text = VBLibrary.VB6Methods.Format6(liUltCampo, "000#", 0, 0)
                '
                ' inclui BMP no campo conforme exista ou nao chave primaria ou estrangeira
                '
                grid1.Col = 1
                grid1.CellPictureAlignment = 4
                ' Both keys are tested first; otherwise a field with both keys would take the
                ' primary-key branch and get the wrong icon.
                If .ChavePrimaria = 1 And .ChaveEstrang = 1 Then
                    grid1.CellPicture = picChPE.Picture
                ElseIf .ChavePrimaria = 1 Then
                    grid1.CellPicture = picChP.Picture
                ElseIf .ChaveEstrang = 1 Then
                    grid1.CellPicture = picChE.Picture
                Else
                    ' Clears any icon left in the cell when a field has no key.
                    grid1.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                End If
                '
                ' inclui "O" se for obrigatorio
                grid1.Col = 2
                If .Obrigatorio = 0 Then
                    grid1.Text = ""
                Else
                    grid1.Text = "O"
                End If
                grid1.Col = 3
                grid1.Text = .Descricao
                grid1.Col = 4
                grid1.Text = .Nome
                grid1.Col = 5
                ' Tipo is 1-based, while vDbTpDado is indexed from 0.
                grid1.Text = CRLibDicion.vDbTpDado(.Tipo - 1)
                grid1.Col = 6
                grid1.CellAlignment = 7
                llChave = CRLibDicion.fGetTamCmp((.Tipo), (.Tamanho))
                grid1.Text = llChave
                ' The record size adds the sizes from fGetTamCmp shown in column 6, not the layout
                ' sizes. For example, fields of 4, 10 and 8 bytes give 22 in lblReg.
                il = (il + llChave)
                grid1.Col = 7
                grid1.CellAlignment = 7
                grid1.Text = .TamLayOut
                ' inclui uma nova linha (row) no grid
                liCmp = liCmp + 1
                ' Keeps at least one empty row below the last field, so the grid always ends in a
                ' row whose number cell is blank.
                If liCmp >= (grid1.Rows - 1) Then grid1.Rows = liCmp + 1
                .LeProximo()
                VBLibrary.VB6Methods.DoEvents6()
            End While

        End With
        '
        ' mostra o tamanho do registro da tabela
        lblReg.Caption = il
        ' liCmp has already moved one past the last field.
        liNroCampos = liCmp - 1
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub
    '
    '
    '
    Private Sub Grid1_DblClick() Handles grid1.DblClick
        ' se foi clicado fora da linha do final da tabela
        grid1.Col = 0
        ' Only rows filled by sMostraGrid have a field number in column 0; the blank rows after
        ' the list are ignored.
        If grid1.Text <> "" Then
            '
            'se clicou em um dos campos atribui a linha e coluna
            CRLibDicion.giCurRow = grid1.Row
            ' Column 0 is always selected here, so this is always 0.
            CRLibDicion.giCurCol = grid1.Col
            '
            'pega nro do campo, descricao e nome da coluna ja digitado
            grid1.Col = 0
            CRLibDicion.giNroCampo = CShort(grid1.Text)
            grid1.Col = 3
            CRLibDicion.gsCmpDescr = grid1.Text
            grid1.Col = 4
            CRLibDicion.gsCmpNome = grid1.Text
            grid1.Col = 5
            CRLibDicion.gsCmpTipo = grid1.Text
            '
            grid1.Col = 6
            ' An empty size or layout cell is passed to the editor as 1.
            CRLibDicion.giCmpTam = If(grid1.Text = "", 1, Val(grid1.Text))
            grid1.Col = 7
            CRLibDicion.gicmpTamLay = If(grid1.Text = "", 1, Val(grid1.Text))

            '
            '  gfModo=2 pois nao é inclusao de um novo campo mas sim a alteracao de um
            '  campo ja existente
            CRLibDicion.gfModo = 2
            lfEdicao = True
            '
            Call My.Forms.DIC_CampoEdita.Show(1, Nothing)
            '
            ' se fez alguma alteracao, refaz o grid tambem
            If CRLibDicion.gfAlterou Then Call sMostraGrid()
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
