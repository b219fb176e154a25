''' <summary>
''' Lists, in a grid, the health plan operator records tied to one payment receipt, which it reads
''' through the oEsoS2399RemRecPlSauOp object. The caller sets the write-only CR_ properties before
''' showing the form. Form_Load then builds the lookup table and the grid headers and calls
''' sMostraGrid. sMostraGrid passes those values to the data object, calls MontaSet, and adds one
''' grid row per record while Retorno is 0, calling LeProximo after each row. Clicking a filled row
''' enables cmdPlanoSaudeDep, which passes the same context and the selected row's operator CNPJ to
''' the f77ESOS2399RemRecPlSauOpDep form and shows it modally.
''' </summary>
Friend Class f77ESOS2399RemRecPlSauOp
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Form_Load sets the connection and class on this object, and sMostraGrid sets its filter
    ''' fields and walks its records.
    ''' </summary>
    Private oEsoS2399RemRecPlSauOp As New o77EsoS2399RemRecPlSauOp

    Private lsUsrPrivInd As String = ""

    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mNroFilial As Short

    ''' <summary>
    ''' Kept as Object and passed on unchanged, both to the data object and to the next form.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mNomeTrabalhador As String = ""
    Private mNroMatricula As String = ""
    Private mnroRecibo As String = ""
    Private mchvIdentificacao As String = ""
    Private mCodPessoa As Integer

    ''' <summary>
    ''' Maps inscription-type codes to display labels for grid column 0; Form_Load fills only
    ''' indexes 1 to 4.
    ''' </summary>
    Private vtESTipoInscricao() As TD_ESTipoInscricao

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' The CR_ setters only store values, so they must be called before the form loads, because
    ''' Form_Load and sMostraGrid read the stored fields.
    ''' </summary>
    Public WriteOnly Property CR_DataGeracao() As Object
        Set(ByVal pValue As Object)
            mDataGeracao = pValue
        End Set
    End Property
    Public WriteOnly Property CR_HoraGeracao() As String
        Set(ByVal pValue As String)
            mHoraGeracao = pValue
        End Set
    End Property
    Public WriteOnly Property CR_ChvIdentificacao() As String
        Set(ByVal pValue As String)
            mchvIdentificacao = pValue
        End Set
    End Property

    Public WriteOnly Property CR_CodEmpresa() As String
        Set(ByVal pValue As String)
            mCodEmpresa = pValue
        End Set
    End Property
    Public WriteOnly Property CR_NomeTrabalhador() As String
        Set(ByVal pValue As String)
            mNomeTrabalhador = pValue
        End Set
    End Property


    Public WriteOnly Property CR_NroFilial() As Short
        Set(ByVal pValue As Short)
            mNroFilial = pValue
        End Set
    End Property

    Public WriteOnly Property CR_Competencia() As Integer
        Set(ByVal pValue As Integer)
            mCompetencia = pValue
        End Set
    End Property
    Public WriteOnly Property CR_NroRecibo() As String
        Set(ByVal pValue As String)
            mnroRecibo = pValue
        End Set
    End Property
    Public WriteOnly Property CR_NroMatricula() As String
        Set(ByVal pValue As String)
            mNroMatricula = pValue
        End Set
    End Property

    ''' <summary>
    ''' Errors are ignored here, so a failed assignment still opens the next form with whatever
    ''' values reached it.
    ''' </summary>
    Private Sub cmdPlanoSaudeDep_Click() Handles cmdPlanoSaudeDep.Click
        On Error Resume Next

        'SD-26130 - inicio
        f77ESOS2399RemRecPlSauOpDep.CR_DataGeracao = mDataGeracao
        f77ESOS2399RemRecPlSauOpDep.CR_HoraGeracao = mHoraGeracao
        f77ESOS2399RemRecPlSauOpDep.CR_CodEmpresa = mCodEmpresa
        f77ESOS2399RemRecPlSauOpDep.CR_Competencia = mCompetencia
        f77ESOS2399RemRecPlSauOpDep.CR_NroMatricula = mNroMatricula
        f77ESOS2399RemRecPlSauOpDep.CR_NomeTrabalhador = mNomeTrabalhador
        f77ESOS2399RemRecPlSauOpDep.CR_ChvIdentificacao = mchvIdentificacao
        f77ESOS2399RemRecPlSauOpDep.CR_NroRecibo = mnroRecibo
        ' Column 3 of the selected row holds cnpjOper as written by sMostraGrid; grCot_Click
        ' widens the selection so RowSel is the clicked row.
        f77ESOS2399RemRecPlSauOpDep.CR_CnpjOperadora = grCot.TextMatrix(grCot.RowSel, 3)

        f77ESOS2399RemRecPlSauOpDep.Show(1)
    End Sub
    ''' <summary>
    ''' Only the "SAI" key is handled; any other key falls through to Sai_Form, which only restores
    ''' the mouse pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Trata_Erro

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

        End Select

Sai_Form:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        Dim LErro As Short

        ' The error is shown to the user and the handler then resumes at Sai_Form, so the form
        ' stays open.
        LErro = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Operação", 0)
        Resume Sai_Form
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CR77LibView.FMDI.Icon

        Me.CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        Me.CRTBAR1.CR_SetBarra("0000000")

        With oEsoS2399RemRecPlSauOp
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        lsUsrPrivInd = ""
        CR77LibView.CR_s76CenterForm(Me)

        stBar_Panel1.Text = "Matr.: " & mNroMatricula
        stBar_Panel2.Text = mNomeTrabalhador
        stBar_Panel3.Text = mnroRecibo

        ' ReDim(10) creates indexes 0 to 10, and the lookup loop in sMostraGrid scans 1 to 10.
        ReDim vtESTipoInscricao(10)
        vtESTipoInscricao(1).CodTipo = "1"
        vtESTipoInscricao(1).DenTipo = "1-CNPJ"

        vtESTipoInscricao(2).CodTipo = "2"
        vtESTipoInscricao(2).DenTipo = "2-CPF"

        vtESTipoInscricao(3).CodTipo = "3"
        vtESTipoInscricao(3).DenTipo = "3-CAEPF"

        vtESTipoInscricao(4).CodTipo = "4"
        vtESTipoInscricao(4).DenTipo = "4-CNO"


        With grCot
            .Cols = 6
            ' Sizes the visible row count from the control height, e.g. a height of 4600 gives 20
            ' rows; sMostraGrid later recalculates it with 235.
            .Rows = Me.grCot.Height / 230
            .FixedAlignment(0) = 5
            .FixedAlignment(1) = 5
            .FixedAlignment(2) = 5
            .FixedAlignment(3) = 5
            .FixedAlignment(4) = 5
            .FixedAlignment(5) = 5

            .ColWidth(0) = 2150
            .ColWidth(1) = 2200
            .ColWidth(2) = 2200
            .ColWidth(3) = 2200
            .ColWidth(4) = 2100
            .ColWidth(5) = 2200

            .Row = 0

            .Col = 0
            .Text = "Tp.Estab."

            .Col = 1
            .Text = "Nro. Inscr. Estab."

            .Col = 2
            .Text = "Cód. Lotação"


            .Col = 3
            .Text = "CNPJ Operadora"

            .Col = 4
            .Text = "Registro ANS"

            .Col = 5
            .Text = "Valor Titular"

        End With

        Call sMostraGrid()

    End Sub

    Private Sub sMostraGrid()
        On Error GoTo Trata_Erro


        Dim iInd As Short
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        Dim iLinha As Short

        With Me.grCot
            ' Setting Rows to 1 drops every data row but keeps the header row, so a reload starts
            ' from blank rows.
            .Rows = 1
            .Rows = Me.grCot.Height / 235
        End With

        With oEsoS2399RemRecPlSauOp
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .chvIdentificacao = mchvIdentificacao
            .ideRecPgto = mnroRecibo
            .TotalSet = True
            Call .MontaSet()
        End With


        iLinha = 1
        ' Last usable row index; data starts at row 1 because row 0 holds the headers.
        Dim iMaxRows As Short = Me.grCot.Rows - 1

        With oEsoS2399RemRecPlSauOp
            Do While .Retorno = 0
                Me.grCot.Row = iLinha

                Me.grCot.Col = 0
                grCot.ColAlignment(0) = 5

                For iInd = 1 To 10

                    ' When no table entry matches the record's code, column 0 keeps whatever the
                    ' cell held before.
                    If .ideEstabLotTpInsc = vtESTipoInscricao(iInd).CodTipo Then
                        Me.grCot.Text = vtESTipoInscricao(iInd).DenTipo
                        Exit For
                    End If
                Next

                ' Columns 0 to 2 are marked mergeable so repeated establishment values in
                ' consecutive rows can show as one cell when the grid's merge mode permits.
                grCot.MergeCol(0) = True

                Me.grCot.Col = 1
                grCot.ColAlignment(1) = 5
                Me.grCot.Text = .ideEstabLotNrInsc
                grCot.MergeCol(1) = True

                Me.grCot.Col = 2
                grCot.ColAlignment(2) = 5
                Me.grCot.Text = .ideEstabLotCodLotacao
                grCot.MergeCol(2) = True

                Me.grCot.Col = 3
                grCot.ColAlignment(3) = 5
                Me.grCot.Text = .cnpjOper

                Me.grCot.Col = 4
                grCot.ColAlignment(4) = 5
                Me.grCot.Text = .regANS

                Me.grCot.Col = 5
                ' Alignment code 7 applies only to the value column; every other column uses 5.
                grCot.ColAlignment(5) = 7
                ' Applies the "#,##0.00" pattern, e.g. 1234.5 becomes "1,234.50", with separators
                ' following the current locale.
                Me.grCot.Text = VBLibrary.VB6Methods.Format6(.vrPgTit, "#,##0.00", 0, 0)

                iLinha = iLinha + 1

                ' Grows the grid one row at a time once the preset rows run out: with 20 rows
                ' (indexes 0 to 19), writing row 19 makes iLinha 20, so Rows becomes 21.
                If iLinha > iMaxRows Then
                    iMaxRows = iLinha
                    Me.grCot.Rows = iMaxRows + 1
                End If

                .LeProximo()
            Loop

        End With


        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
Sai_Form:
        Exit Sub

Trata_Erro:
        ' A handler result of 5 resumes at the statement after the failing one; any other result
        ' restores the pointer and leaves the routine, so loading stops.
        Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaPlSaudeDemonstrativos")
            Case 5 'resume next
                Resume Next

        End Select

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub


    Private Sub grCot_Click() Handles grCot.Click
        On Error Resume Next

        ' Column 1 (inscription number) decides whether the clicked row holds a record, because
        ' rows past the loaded data are blank.
        grCot.Col = 1

        If Trim(grCot.Text) = "" Then
            cmdPlanoSaudeDep.Enabled = False
        Else
            cmdPlanoSaudeDep.Enabled = True
            grCot.Col = 0
            ' Selects the whole row, from column 0 to the last column, so cmdPlanoSaudeDep_Click
            ' reads the CNPJ from this row.
            grCot.ColSel = grCot.Cols - 1

        End If

    End Sub

End Class
