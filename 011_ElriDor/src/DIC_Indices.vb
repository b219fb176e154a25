''' <summary>
''' Shows the indices of the table named by gvNomeTabela in a three-column grid (name, primary,
''' unique) and lists the fields of the selected index. Form_Load sets up the grid header and gives
''' oInd its connection, then Mostragrid fills rows from oInd's result set and selects the first
''' row. Grid1_Click reads column 0 of the current row, stores the name in gsIdxNome and loads its
''' fields through sMostraCampos.
''' </summary>
Friend Class DIC_Indices
    Inherits VBLibrary.VB6Form
    Dim IdxCont As Short
    Dim IdxNome As String = ""
    Dim oInd As New oIndice

    Private Sub sMostraCampos(ByVal pIdxNome As String)
        On Error GoTo L1

        Label3.Caption = "Campo(s) do Índice: " & pIdxNome
        List1.Clear()
        With oInd
            .TabNome = gvNomeTabela
            .CarregaCampos(pIdxNome, List1)
        End With

        Exit Sub
L1:
        VBLibrary.VB6Methods.MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical, "Campos do Índice")
        ' Clearing here keeps fields from a previously selected index from remaining after a
        ' failed load.
        List1.Clear()
        Label3.Caption = "Campo(s) do Índice: "
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L1

        Select Case Button.Key
            Case "SAI"
                VBLibrary.VB6Methods.Unload6(Me)
                Exit Sub
        End Select
Fim:
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
        Resume Fim
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Me.Top = (MDIDicionario.Height - Me.Height) / 2
        Me.Left = (MDIDicionario.Width - Me.Width) / 2

        CRTBAR1.CR_MostraTitulo(gfMostraTitulo)
        CRTBAR1.CR_SetBarra("0")
        ' The connection must be set before Mostragrid calls MontaSet.
        oInd.BD = HDIC.Cnx

        ' Fills the visible area with empty rows; for example, a height of 2350 gives 10 rows.
        Grid1.Rows = Grid1.Height / 235    'grid vazio
        Grid1.Cols = 3

        ' Column 0 gets the width left after the two 1200-wide columns and a further 285.
        Grid1.ColWidth(0) = Grid1.Width - 2685
        Grid1.ColWidth(1) = 1200
        Grid1.ColWidth(2) = 1200
        ' cabecalho
        Grid1.FixedRows = 1
        Grid1.Col = 0
        Grid1.Row = 0
        Grid1.Text = "Idx Nome"
        Grid1.FixedAlignment(0) = 2
        Grid1.Col = 1
        Grid1.Text = "Primário"
        Grid1.FixedAlignment(1) = 2
        Grid1.Col = 2
        Grid1.Text = "Único"
        Grid1.FixedAlignment(2) = 2

        lblTitulo.Caption = "Índices da Tabela: " & gvNomeTabela
        ' Mostra o grid
        Mostragrid()
        oAudit.CR_Registra("Índices da Tabela: " & gvNomeTabela)
    End Sub

    Private Sub Grid1_Click() Handles Grid1.Click
        Grid1.Col = 0
        ' Empty filler rows below the data clear the field list instead of loading.
        If Grid1.Text = "" Then
            List1.Clear()
            Label3.Caption = "Campo(s) do Índice: "
            Exit Sub
        End If

        IdxNome = Grid1.Text
        gsIdxNome = IdxNome

        sMostraCampos(IdxNome)
    End Sub

    Private Sub Mostragrid()
        On Error GoTo L0

        ' Shrinking to one row first discards old contents before resizing to fill the grid.
        Grid1.Rows = 1        'grid vazio
        Grid1.Rows = Grid1.Height / 230    'grid vazio

        Dim Cont As Short
        With oInd
            .TabNome = gvNomeTabela
            .TotalSet = True
            .MontaSet(0)

            Cont = 1
            Do While .Retorno = 0
                Grid1.Col = 0
                Grid1.Row = Cont
                Grid1.Text = .Nome
                Grid1.Col = 1
                Grid1.Text = If(.Primario, "SIM", "NÃO")
                Grid1.Col = 2
                Grid1.Text = If(.Unico, "SIM", "NÃO")

                Cont = Cont + 1
                ' With Rows at 10, writing row 9 makes Cont 10, so Rows grows to 11.
                If Cont > Grid1.Rows - 1 Then
                    Grid1.Rows = Cont + 1
                End If
                .LeProximo()
            Loop
        End With

        ' Cont above 1 means at least one index was written.
        If Cont > 1 Then
            Grid1.Row = 1
            Call Grid1_Click()
        End If

        Exit Sub
L0:
        VBLibrary.VB6Methods.MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical, "Mostra Tela")
    End Sub

End Class
