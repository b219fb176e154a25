' Shows the remuneration receipts returned by the data object for one worker and lets the user
' open the items of the selected receipt. The caller sets the write-only CR_ properties before the
' form loads. Form_Load then links the data object to the shared connection, builds the category
' and bond-type lookup tables, lays out a 16-column grid and calls sMostraGrid. sMostraGrid asks
' the data object for the record set and reads it record by record into grid rows. Clicking a row
' enables the items button, which passes that row's cells to the items form.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Imports ADODB

Friend Class f77ESOS1200RemRecPAnt
    Inherits VB6Form

    ''' <summary>
    ''' Data object behind the grid; Form_Load gives it the connection and class, which it needs
    ''' before sMostraGrid calls MontaSet.
    ''' </summary>
    Dim oEsoS1200RemRecPAnt As New o77EsoS1200RemRecPAnt
    Dim lsUsrPrivInd As String = ""

    ''' <summary>
    ''' These fields hold the values set through the CR_ properties and must be set before Load.
    ''' Form_Load writes mCPF and mNomeTrabalhador to the status bar, and sMostraGrid sends company,
    ''' competence, CPF and generation date/time to the data object.
    ''' </summary>
    Dim mCodEmpresa As String = ""
    Dim mCompetencia As Integer
    Dim mNroFilial As Short
    ''' <summary>
    ''' Kept as Object and passed unchanged both to the data object and to the items form.
    ''' </summary>
    Dim mDataGeracao As Object
    Dim mHoraGeracao As String = ""
    Dim mNomeTrabalhador As String = ""
    Dim mNroMatricula As String = ""
    Dim mCPF As String = ""

    ''' <summary>
    ''' Filled in Form_Load at indexes 1 to 11, with index 0 left unused. sMostraGrid searches it
    ''' for the label of a numeric category code.
    ''' </summary>
    Private vtESTipoCategoria() As TD_ESTipoCategoria

    ''' <summary>
    ''' ReDim makes indexes 0 to 10, but only 1 to 5 are filled. Entries 6 to 10 keep CodTipo 0, and
    ''' index 1 matches code 0 first, so those entries are never chosen.
    ''' </summary>
    Private vtESTipoVinculo() As TD_ESTipoVinculo

    Public WriteOnly Property CR_DataGeracao() As Object
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property

    Public WriteOnly Property CR_HoraGeracao() As String
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    Public WriteOnly Property CR_CPF() As String
        Set(ByVal Value As String)
            mCPF = Value
        End Set
    End Property

    Public WriteOnly Property CR_CodEmpresa() As String
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property
    Public WriteOnly Property CR_NomeTrabalhador() As String
        Set(ByVal Value As String)
            mNomeTrabalhador = Value
        End Set
    End Property
    Public WriteOnly Property CR_NroFilial() As Short
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property
    Public WriteOnly Property CR_Competencia() As Integer
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property
    Public WriteOnly Property CR_NroMatricula() As String
        Set(ByVal Value As String)
            mNroMatricula = Value
        End Set
    End Property
    ''' <summary>
    ''' Sends the form's context and the selected row's cells to the items form. Because of On Error
    ''' Resume Next, any failing assignment is skipped and the items form still opens.
    ''' </summary>
    Private Sub cmdItensRemun_Click() Handles cmdItensRemun.Click
        On Error Resume Next
        f77ESOS1200RemRecItensPAnt.CR_DataGeracao = mDataGeracao
        f77ESOS1200RemRecItensPAnt.CR_HoraGeracao = mHoraGeracao
        f77ESOS1200RemRecItensPAnt.CR_CodEmpresa = mCodEmpresa
        f77ESOS1200RemRecItensPAnt.CR_Competencia = mCompetencia
        ' The row's own matrícula (column 3) is sent, not the value given through CR_NroMatricula.
        f77ESOS1200RemRecItensPAnt.CR_NroMatricula = grCot.get_TextMatrix(grCot.RowSel, 3)
        f77ESOS1200RemRecItensPAnt.CR_NomeTrabalhador = mNomeTrabalhador
        f77ESOS1200RemRecItensPAnt.CR_CPF = mCPF

        f77ESOS1200RemRecItensPAnt.CR_NroRecibo = grCot.get_TextMatrix(grCot.RowSel, 2)
        ' CInt of an empty or non-numeric cell raises an error, so this assignment is skipped
        ' under Resume Next.
        f77ESOS1200RemRecItensPAnt.CR_CodPessoa = CInt(grCot.get_TextMatrix(grCot.RowSel, 4))
        ' Column 1 holds the label built in sMostraGrid, such as "A-Acordo Coletivo", not the
        ' single-letter code.
        f77ESOS1200RemRecItensPAnt.CR_TipoAcordo = grCot.get_TextMatrix(grCot.RowSel, 1)
        ' Column 0 holds the date already formatted as dd/mm/yyyy text.
        f77ESOS1200RemRecItensPAnt.CR_DataAcordo = grCot.get_TextMatrix(grCot.RowSel, 0)
        ' Column 12 has zero width, so it is hidden, and carries the period key written in
        ' sMostraGrid.
        f77ESOS1200RemRecItensPAnt.CR_ChavePeriodo = grCot.get_TextMatrix(grCot.RowSel, 12)
        ' Opens the items form modally, so this handler waits until it closes.
        f77ESOS1200RemRecItensPAnt.Show(1, Nothing)


    End Sub
    ''' <summary>
    ''' Only the "SAI" key does anything. Any other key falls through to L0, which only resets the
    ''' mouse pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L1

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case Else
        End Select

L0:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:

        'Control de error

        Dim liDummy As Short = oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Operação", 0)
        Resume L0

    End Sub
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = FMDI.Icon


        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        'botões da tool bar: 1º byte-> novo 2ºbyte->alterar 3º byte -> excluir 4º byte->gravar 5ºbyte->rodapé 1-sim o-nao 6ºByte->cancelar/sair
        Call CRTBAR1.CR_SetBarra("0000000")

        'Dados de controle
        With oEsoS1200RemRecPAnt
            ' The connection and class come from HSIS and must be in place before MontaSet runs in
            ' sMostraGrid.
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        lsUsrPrivInd = ""


        ' Centraliza o form
        Call CR_s76CenterForm(Me)

        stBar_Panel1.Text = "CPF: " & mCPF
        stBar_Panel2.Text = mNomeTrabalhador


        ' Index 1 maps code 0 to an empty label, so a category of 0 shows as a blank cell.
        ReDim vtESTipoCategoria(11)
        vtESTipoCategoria(1).CodTipo = 0 : vtESTipoCategoria(1).DenTipo = ""

        vtESTipoCategoria(2).CodTipo = 1 : vtESTipoCategoria(2).DenTipo = "1-Empregado"
        vtESTipoCategoria(3).CodTipo = 2 : vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
        vtESTipoCategoria(4).CodTipo = 3 : vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
        vtESTipoCategoria(5).CodTipo = 4 : vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
        vtESTipoCategoria(6).CodTipo = 5 : vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
        vtESTipoCategoria(7).CodTipo = 6 : vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
        vtESTipoCategoria(8).CodTipo = 7 : vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
        vtESTipoCategoria(9).CodTipo = 8 : vtESTipoCategoria(9).DenTipo = "8-Estagiário/Bolsista"
        vtESTipoCategoria(10).CodTipo = 9 : vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
        vtESTipoCategoria(11).CodTipo = 10 : vtESTipoCategoria(11).DenTipo = "10-Outros"

        ReDim vtESTipoVinculo(10)
        vtESTipoVinculo(1).CodTipo = 0 : vtESTipoVinculo(1).DenTipo = ""

        vtESTipoVinculo(2).CodTipo = 1 : vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
        vtESTipoVinculo(3).CodTipo = 2 : vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(4).CodTipo = 3 : vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(5).CodTipo = 9 : vtESTipoVinculo(5).DenTipo = "9-Outros"

        ' Redraw stays off while headers are written, so the grid is not repainted after each
        ' cell.
        With grCot 'Define o tamanho e conteúdo das células
            .Redraw = False

            .Clear()

            ' The number of rows comes from the grid height. Under Option Strict Off, for example,
            ' a height of 2300 gives 10 rows: the header plus 9 empty rows.
            .Rows = .Height / 230
            .Row = 0

            .Cols = 16

            .Col = 0
            .set_FixedAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_ColWidth(0, 1200)
            .Text = "Dt.Acordo"

            .Col = 1
            .set_FixedAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_ColWidth(1, 2500)
            .Text = "Tp.Ac./Conv."

            .Col = 2
            .set_FixedAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_ColWidth(2, 3000)
            .Text = "Nro.Recibo"

            .Col = 3
            .set_FixedAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_ColWidth(3, 1200)
            .Text = "Matrícula"

            .Col = 4
            .set_FixedAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_ColWidth(4, 1200)
            .Text = "Identif. Pessoa"

            .Col = 5
            .set_FixedAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_ColWidth(5, 1600)
            .Text = "Matr.eSocial"

            .Col = 6
            .set_FixedAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_ColWidth(6, 2000)
            .Text = "Competência Conv."

            .Col = 7
            .set_FixedAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_ColWidth(7, 2500)
            .Text = "Tipo Categoria"

            .Col = 8
            .set_FixedAlignment(8, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_ColWidth(8, 2500)
            .Text = "Tipo Vínculo"

            .Col = 9
            .set_FixedAlignment(9, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_ColWidth(9, 1200)
            .Text = "Cód.Categoria"

            .Col = 10
            .set_FixedAlignment(10, MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            ' Columns 10, 11 and 12 have zero width, so they are hidden. Only column 12 is filled,
            ' with the period key read back by cmdItensRemun_Click.
            .set_ColWidth(10, 0)
            .Text = "Ind.Simples"

            .Col = 11
            .set_FixedAlignment(11, MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .set_ColWidth(11, 0)
            .Text = "Grau Exp."

            .Col = 12
            .set_FixedAlignment(12, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_ColWidth(12, 0)
            .Text = ""

            .Col = 13
            .set_FixedAlignment(13, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_ColWidth(13, 1300)
            .Text = "Dt.Efetiv."

            .Col = 14
            .set_FixedAlignment(14, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_ColWidth(14, 2400)
            .Text = "Descrição"

            .Col = 15
            .set_FixedAlignment(15, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_ColWidth(15, 2400)
            .Text = "Remun.Emp.Suc."

            .Redraw = True
        End With

        Call sMostraGrid()

    End Sub
    ''' <summary>
    ''' Reloads the grid from the data object. It clears the old rows, sends the filters, calls
    ''' MontaSet, then writes one row per record while Retorno is 0, calling LeProximo at the end of
    ''' each pass.
    ''' </summary>
    Private Sub sMostraGrid()
        Dim lIndGrid, oRow, TotLin As Short

        On Error GoTo L7

        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        With grCot
            ' Setting Rows to 1 drops every data row but keeps the header row. The rows are then
            ' rebuilt from the height, this time divided by 235.
            .Rows = 1   ' Desfaz as linhas não fixas
            .Rows = .Height / 235
        End With


        'Faz a montagem do set dos demonstrativos de vencimento
        With oEsoS1200RemRecPAnt
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa

            .Competencia = mCompetencia
            .cpfTrab = mCPF
            .TotalSet = True

            .MontaSet()
        End With

        ' Row 0 is the header, so data starts at row 1. TotLin is the index of the last row that
        ' exists.
        lIndGrid = 1
        TotLin = grCot.Rows - 1

        With oEsoS1200RemRecPAnt
            ' If MontaSet leaves Retorno nonzero, the loop never runs and the grid shows only
            ' empty rows.
            Do While .Retorno = 0
                grCot.Row = lIndGrid
                grCot.Col = 0
                grCot.set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = VB6Methods.Format6(.dtAcConv, "dd/mm/yyyy", 0, 0)

                grCot.Col = 1
                grCot.set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
                ' Any letter not listed leaves column 1 empty, and grCot_Click then keeps the
                ' items button disabled for that row.
                Select Case .tpAcConv
                    Case "A"
                        grCot.Text = "A-Acordo Coletivo"
                    Case "B"
                        grCot.Text = "B-Legislação fed./est./munic./distr."
                    Case "C"
                        grCot.Text = "C-Conv.Coletiva Trab."
                    Case "D"
                        grCot.Text = "D-Sentença Norm.Dissídio"
                    Case "E"
                        grCot.Text = "E-Conversão Lic.Sau/Ac.Trab."
                    Case "F"
                        grCot.Text = "F - Verbas devidas após deslig."
                    Case Else
                        grCot.Text = ""
                End Select

                grCot.Col = 2
                grCot.set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .ideRecPgto

                grCot.Col = 3
                grCot.set_ColAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .matricula

                grCot.Col = 4
                grCot.set_ColAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .CodPessoa

                grCot.Col = 5
                grCot.set_ColAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .MatrESocial

                grCot.Col = 6
                grCot.set_ColAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
                grCot.Text = .compAcConv

                grCot.Col = 7
                grCot.set_ColAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
                ' Linear search where the first match wins. With no match, the cell keeps the
                ' empty text left by the row reset.
                For oRow = 1 To 11
                    If .ESTipoCategoria = vtESTipoCategoria(oRow).CodTipo Then
                        grCot.Text = vtESTipoCategoria(oRow).DenTipo
                        Exit For
                    End If
                Next oRow

                grCot.Col = 8
                grCot.set_ColAlignment(8, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
                For oRow = 1 To 10
                    If .ESTipoVinculo = vtESTipoVinculo(oRow).CodTipo Then
                        grCot.Text = vtESTipoVinculo(oRow).DenTipo
                        Exit For
                    End If
                Next oRow

                grCot.Col = 9
                grCot.set_ColAlignment(9, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .codCateg

                ' Columns 10 and 11 get an alignment but no text in this loop.
                grCot.Col = 10
                grCot.set_ColAlignment(10, MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)

                grCot.Col = 11
                grCot.set_ColAlignment(11, MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)

                grCot.Col = 12
                grCot.Text = .ideChavePeriodo

                grCot.Col = 13
                grCot.set_ColAlignment(13, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = VB6Methods.Format6(.DtEfAcConv, "dd/mm/yyyy", 0, 0)

                grCot.Col = 14
                grCot.set_ColAlignment(14, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .dsc

                grCot.Col = 15
                grCot.set_ColAlignment(15, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .remunSuc

                lIndGrid = lIndGrid + 1
                ' The grid grows by one row once the data reaches the last row. For example, with
                ' 10 rows TotLin is 9; after row 9 is filled, lIndGrid becomes 10 and Rows becomes
                ' 11.
                If lIndGrid > TotLin Then
                    TotLin = lIndGrid
                    grCot.Rows = TotLin + 1     'acrescenta uma linha
                End If

                .LeProximo()
            Loop
        End With

        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L7:
        ' oRow is reused to hold the handler's result. A result of 5 resumes at the statement
        ' after the one that failed; any other result ends the load and leaves the grid partly
        ' filled.
        oRow = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "CarregaDemonstrativos")
        If oRow = 5 Then Resume Next

        MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub

    ''' <summary>
    ''' Judges the clicked row by column 1, which is blank on the empty rows below the data. On a
    ''' data row it extends the selection to the last column, so the whole row is highlighted and
    ''' RowSel points to the row that cmdItensRemun_Click reads.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        On Error Resume Next

        With grCot
            .Col = 1

            If Trim(.Text) = "" Then
                Me.cmdItensRemun.Enabled = False
            Else
                Me.cmdItensRemun.Enabled = True

                grCot.Col = 0
                grCot.ColSel = grCot.Cols - 1
            End If
        End With
    End Sub

End Class
