' Shows one worker's payment receipts for one competence period and lets the user open two detail
' forms for the selected receipt. The caller assigns the CR_ properties before the form loads.
' Form_Load then points the data object at the login connection, builds two code-to-text tables
' and the grid header, and calls sMostraGrid. sMostraGrid reads records from the data object until
' Retorno is nonzero and writes one grid row per record. A grid click enables the buttons only on
' a filled row, and each button passes the stored context plus that row's keys to a modal child
' form.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.FuncoesLegado
Imports System.Runtime.InteropServices

Friend Class f77ESOS1200RemRec
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Data object shared by Form_Load, which sets its connection, and sMostraGrid, which sets its
    ''' filters and walks its records. The connection must be set before MontaSet runs.
    ''' </summary>
    Dim oEsoS1200RemRec As New o77EsoS1200RemRec

    Dim lsUsrPrivInd As String = ""
    ''' <summary>
    ''' Context values filled by the write-only properties below. Form_Load reads mCPF and
    ''' mNomeTrabalhador for the status bar, and sMostraGrid uses the others as query filters, so
    ''' all must be assigned before the form is shown.
    ''' </summary>
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mNroFilial As Short
    Dim mDataGeracao As String
    Dim mHoraGeracao As String = ""
    Dim mNomeTrabalhador As String = ""
    Dim mNroMatricula As String = ""
    Dim mCPF As String = ""

    ''' <summary>
    ''' Code-to-label tables built in Form_Load and searched by sMostraGrid. Index 0 is left unset
    ''' and searches start at 1.
    ''' </summary>
    Dim vtESTipoCategoria() As TD_ESTipoCategoria
    Dim vtESTipoVinculo() As TD_ESTipoVinculo

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_001, txCampo_000, txCampo_037})
        Label32 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label32_002, Label32_001, Label32_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Each property only stores its value, with no check, so the caller alone decides what filters
    ''' the query.
    ''' </summary>
    Public WriteOnly Property CR_DataGeracao() As String
        Set(ByVal Value As String)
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
    ''' Passes the stored context and the selected row's column 1 (matrícula), column 0 (receipt
    ''' number) and column 2 (person id) to the items form, then opens it modally. The matrícula
    ''' comes from the grid, not from mNroMatricula. Because of On Error Resume Next, a failing
    ''' assignment is skipped and the form still opens.
    ''' </summary>
    Private Sub cmdItensRemun_Click() Handles cmdItensRemun.Click
        On Error Resume Next

        ' Demonstrativo da competência
        f77ESOS1200RemRecItens.CR_DataGeracao = mDataGeracao
        f77ESOS1200RemRecItens.CR_HoraGeracao = mHoraGeracao
        f77ESOS1200RemRecItens.CR_CodEmpresa = mCodEmpresa
        f77ESOS1200RemRecItens.CR_Competencia = mCompetencia
        f77ESOS1200RemRecItens.CR_NroMatricula = grCot.TextMatrix(grCot.RowSel, 1)
        f77ESOS1200RemRecItens.CR_NomeTrabalhador = mNomeTrabalhador
        f77ESOS1200RemRecItens.CR_CPF = mCPF
        f77ESOS1200RemRecItens.CR_NroRecibo = grCot.TextMatrix(grCot.RowSel, 0)
        f77ESOS1200RemRecItens.CR_CodPessoa = grCot.TextMatrix(grCot.RowSel, 2)
        f77ESOS1200RemRecItens.Show(1)

    End Sub

    ''' <summary>
    ''' Same hand-off as cmdItensRemun_Click, but to the health-plan form, reading the same three
    ''' grid columns of the selected row.
    ''' </summary>
    Private Sub cmdPlanoSaude_Click() Handles cmdPlanoSaude.Click
        On Error Resume Next

        ' Demonstrativo da competência
        f77ESOS1200RemRecPlSauOp.CR_DataGeracao = mDataGeracao
        f77ESOS1200RemRecPlSauOp.CR_HoraGeracao = mHoraGeracao
        f77ESOS1200RemRecPlSauOp.CR_CodEmpresa = mCodEmpresa
        f77ESOS1200RemRecPlSauOp.CR_Competencia = mCompetencia
        f77ESOS1200RemRecPlSauOp.CR_NroMatricula = grCot.TextMatrix(grCot.RowSel, 1)
        f77ESOS1200RemRecPlSauOp.CR_NomeTrabalhador = mNomeTrabalhador
        f77ESOS1200RemRecPlSauOp.CR_CPF = mCPF
        f77ESOS1200RemRecPlSauOp.CR_NroRecibo = grCot.TextMatrix(grCot.RowSel, 0)
        f77ESOS1200RemRecPlSauOp.CR_CodPessoa = grCot.TextMatrix(grCot.RowSel, 2)
        f77ESOS1200RemRecPlSauOp.Show(1)

    End Sub

    ''' <summary>
    ''' Only the "SAI" key acts, by closing the form. On an error, control goes to L1, which reports
    ''' it through CR_ExibeErros, then resumes at L0, which restores the default mouse pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo L1

        Select Case button.Key

            Case "SAI"
                Me.Close()

        End Select

L0:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        Dim numErro As Short
        numErro = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Operação", 0)
        Resume L0
    End Sub

    ''' <summary>
    ''' The order matters here: the connection is copied to the data object before sMostraGrid
    ''' queries it, and the status bar text relies on the properties being set already.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CR77LibView.FMDI.Icon
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")
        With oEsoS1200RemRec
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        lsUsrPrivInd = ""
        CR77LibView.CR_s76CenterForm(Me)
        stBar_Panel1.Text = "CPF: " & mCPF
        stBar_Panel2.Text = mNomeTrabalhador

        '===================================================
        '=== Tabela de Códigos ... Tipo de Contribuição ===
        '===================================================
        ReDim vtESTipoCategoria(11)

        ' ReDim(11) gives indices 0..11, and 1..11 are filled. Code 0 maps to empty text, so a
        ' zero category shows a blank cell. For example, code 7 is found at index 8 and displays
        ' "7-Contribuinte Individual".
        vtESTipoCategoria(1).CodTipo = 0
        vtESTipoCategoria(1).DenTipo = ""

        vtESTipoCategoria(2).CodTipo = 1
        vtESTipoCategoria(2).DenTipo = "1-Empregado"

        vtESTipoCategoria(3).CodTipo = 2
        vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"

        vtESTipoCategoria(4).CodTipo = 3
        vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"

        vtESTipoCategoria(5).CodTipo = 4
        vtESTipoCategoria(5).DenTipo = "4-Servidor Público"

        vtESTipoCategoria(6).CodTipo = 5
        vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"

        vtESTipoCategoria(7).CodTipo = 6
        vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"

        vtESTipoCategoria(8).CodTipo = 7
        vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"

        vtESTipoCategoria(9).CodTipo = 8
        vtESTipoCategoria(9).DenTipo = "8-Estagiário/Bolsista"

        vtESTipoCategoria(10).CodTipo = 9
        vtESTipoCategoria(10).DenTipo = "9-Médico Residente"

        vtESTipoCategoria(11).CodTipo = 10
        vtESTipoCategoria(11).DenTipo = "10-Outros"

        '===================================================
        '=== Tabela de Códigos ... Tipo de Informação ===
        '===================================================
        ReDim vtESTipoVinculo(10)

        ' ReDim(10) gives indices 0..10, but only 1..5 are filled; 6..10 keep CodTipo 0 and empty
        ' text. Code 0 still matches index 1 first, and code 9 is found at index 5.
        vtESTipoVinculo(1).CodTipo = 0
        vtESTipoVinculo(1).DenTipo = ""

        vtESTipoVinculo(2).CodTipo = 1
        vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"

        vtESTipoVinculo(3).CodTipo = 2
        vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"

        vtESTipoVinculo(4).CodTipo = 3
        vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"

        vtESTipoVinculo(5).CodTipo = 9
        vtESTipoVinculo(5).DenTipo = "9-Outros"

        With grCot
            ' Row 0 is the header. The row count fills the control's visible height with blank
            ' rows at 230 twips each.
            .Cols = 10
            .Rows = CInt(grCot.Height / 230)
            .Row = 0
            .Col = 0
            .FixedAlignment(0) = 5
            .ColWidth(0) = 3000
            .Text = "Nro.Recibo"

            .Col = 1
            .FixedAlignment(1) = 5
            .ColWidth(1) = 1200
            .Text = "Matrícula"

            .Col = 2
            .FixedAlignment(2) = 5
            .ColWidth(2) = 1200
            .Text = "Identif. Pessoa"

            .Col = 3
            .FixedAlignment(3) = 5
            .ColWidth(3) = 1600
            .Text = "Matr.eSocial"

            .Col = 4
            .FixedAlignment(4) = 5
            .ColWidth(4) = 1500
            .Text = "Valor Pagamento"

            .Col = 5
            .FixedAlignment(5) = 5
            .ColWidth(5) = 2390
            .Text = "Tipo Categoria"

            .Col = 6
            .FixedAlignment(6) = 5
            .ColWidth(6) = 2500
            .Text = "Tipo Vínculo"

            .Col = 7
            .FixedAlignment(7) = 5
            .ColWidth(7) = 1200
            .Text = "Cód.Categoria"

            .Col = 8
            .FixedAlignment(8) = 7
            ' Width 0 hides this column while it still holds the per-row value written by
            ' sMostraGrid.
            .ColWidth(8) = 0
            .Text = "Ind.Simples"

            .Col = 9
            .FixedAlignment(9) = 7
            .ColWidth(9) = 0
            .Text = "Grau Exp."

        End With

        sMostraGrid()

    End Sub

    ''' <summary>
    ''' Clears and refills the grid from the data object, and fills the three complementary text
    ''' fields from the first record.
    ''' </summary>
    Private Sub sMostraGrid()

        Dim itemA As Short
        Dim itemB As Short
        Dim rowAdd As Short

        On Error GoTo L0


        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        '====================================================
        '=== Eliminação das linhas de itens do grid       ===
        '====================================================
        With grCot
            ' Setting Rows to 1 drops every data row but keeps the header, then blank rows are
            ' regrown from the height. For example, a height of 4600 gives CInt(4600/235) = 20
            ' rows, indices 0..19.
            .Rows = 1
            .Rows = CInt(.Height / 235)

        End With

        '====================================================
        '=== Supercursor de demonstrativos de pagamento   ===
        '====================================================
        With oEsoS1200RemRec
            ' Filters must be assigned before MontaSet, which opens the record set. Retorno then
            ' tells whether a current record exists.
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .cpfTrab = mCPF

            .TotalSet = True
            .MontaSet()

            ' itemB is the next grid row to write, starting under the header. rowAdd is the last
            ' existing row index.
            itemB = 1
            rowAdd = grCot.Rows - 1

            'Popular campos
            If .Retorno = 0 Then
                ' The complementary fields are taken only from the first record. A nature code of
                ' 1 or 2 becomes text and any other value leaves the field empty. When there is no
                ' record, the else branch blanks all three fields.
                txCampo(37).Text = .infComplCodCBO
                txCampo(0).Text = If(.infComplNatAtividade = 1, "1- Trabalho Urbano", If(.infComplNatAtividade = 2, "2 - Trabalho Rural", ""))
                txCampo(1).Text = .infComplQtdDiasTrab

            Else
                txCampo(37).Text = ""
                txCampo(0).Text = ""
                txCampo(1).Text = ""
            End If

            ' Each pass writes the current record into row itemB. LeProximo advances the cursor
            ' and updates Retorno, which ends the loop when it is nonzero.
            Do While .Retorno = 0

                '============================================================================================================
                '=== Preenchimento do Grid de Contribuições da Competência Mais Recente                                   ===
                '============================================================================================================
                grCot.Row = itemB
                grCot.Col = 0
                grCot.ColAlignment(0) = 5
                grCot.Text = .ideRecPgto

                grCot.Col = 1
                grCot.ColAlignment(1) = 5
                grCot.Text = .matricula

                grCot.Col = 2
                grCot.ColAlignment(2) = 5
                grCot.Text = CStr(.CodPessoa)

                grCot.Col = 3
                grCot.ColAlignment(3) = 5
                grCot.Text = .MatrESocial

                grCot.Col = 4
                grCot.ColAlignment(4) = 7
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrRec, "#,##0.00", 0, 0)

                grCot.Col = 5
                grCot.ColAlignment(5) = 2
                ' If no code matches, the cell keeps its cleared blank text.
                For itemA = 1 To UBound(vtESTipoCategoria)
                    If .ESTipoCategoria = vtESTipoCategoria(itemA).CodTipo Then
                        grCot.Text = vtESTipoCategoria(itemA).DenTipo
                        Exit For
                    End If
                Next ' itemA

                grCot.Col = 6
                grCot.ColAlignment(6) = 2
                ' Fixed bound of 10 matches the ReDim above, so every search stays inside the
                ' array.
                For itemA = 1 To 10
                    If .ESTipoVinculo = vtESTipoVinculo(itemA).CodTipo Then
                        grCot.Text = vtESTipoVinculo(itemA).DenTipo
                        Exit For
                    End If
                Next ' itemA

                grCot.Col = 7
                grCot.ColAlignment(7) = 5
                grCot.Text = .codCateg

                grCot.Col = 8
                grCot.ColAlignment(8) = 7
                grCot.Text = CStr(.indSimples)

                grCot.Col = 9
                grCot.ColAlignment(9) = 7
                grCot.Text = CStr(.grauExp)

                itemB = itemB + 1
                ' This grows the grid one row ahead of the data. With 20 rows, rowAdd is 19; after
                ' row 19 is written, itemB becomes 20 and Rows is set to 21, so the next record
                ' has a row.
                If itemB > rowAdd Then
                    rowAdd = itemB
                    grCot.Rows = rowAdd + 1
                End If

                '=== Segue para próxima ocorrência ===
                .LeProximo()

            Loop


        End With

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L0:
        ' If CR_TrataErros returns 5, execution resumes after the failing statement. Any other
        ' result restores the pointer and leaves, keeping the rows already written.
        itemA = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "CarregaDemonstrativos")
        If itemA = 5 Then Resume Next
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' The click has already set the current row, so reading column 1 tests that row's matrícula.
    ''' The blank filler rows added by sMostraGrid therefore disable both buttons.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click

        '===================================================================
        '=== Habilita botões quando há itens no Grid de Demonstrativos   ===
        '=== Desabilita botões quando não há itens no Grid               ===
        '===================================================================

        On Error Resume Next

        With grCot
            .Col = 1
            If Trim(.Text) = "" Then
                cmdItensRemun.Enabled = False
                cmdPlanoSaude.Enabled = False
            Else
                cmdItensRemun.Enabled = True
                cmdPlanoSaude.Enabled = True
            End If
        End With

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub

End Class
