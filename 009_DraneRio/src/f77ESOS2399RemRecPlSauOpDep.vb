' Shows a read-only grid of dependent rows (establishment type and number, lotação code, operator
' CNPJ, sequence, dependent CPF, birth date, name, value and type) for one worker and receipt. The
' caller sets the write-only CR_ properties, then loads the form. Form_Load wires the data object
' to the shared connection, builds the column headers and calls sMostraGrid. sMostraGrid copies
' the stored filters into the object, calls MontaSet and reads records with LeProximo until
' Retorno is no longer 0. Because Load reads the fields, the properties must be set before the
' form loads.
Option Strict Off
Option Explicit On

Imports VBLibrary

Friend Class f77ESOS2399RemRecPlSauOpDep
	Inherits VB6Form

    ''' <summary>
    ''' Data source for the grid: Form_Load sets its connection, and sMostraGrid sets its filters
    ''' and walks its records.
    ''' </summary>
    Private oEsoS2399RemRecPlSauOpDep As New o77EsoS2399RemRecPlSauOpDep
    Private lsUsrPrivInd As String = ""

    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mNroFilial As Short
    ''' <summary>
    ''' Kept as Object and passed unchanged to the data object's DataGeracao.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""

    Private mNomeTrabalhador As String = ""
    Private mNroMatricula As String = ""
    Private mnroRecibo As String = ""
    Private mchvIdentificacao As String = ""

    Private mCodPessoa As Integer

    ''' <summary>
    ''' Lookup from inscription code to display text. Form_Load fills only indexes 1 to 4 of the 0
    ''' to 10 array.
    ''' </summary>
    Private vtESTipoInscricao() As TD_ESTipoInscricao

    Private mCnpjOperadora As String = ""


    ''' <summary>
    ''' The CR_ setters only store values. Nothing is read until Form_Load and sMostraGrid run.
    ''' </summary>
    Public WriteOnly Property CR_DataGeracao() As Object
        Set(ByVal value As Object)
            mDataGeracao = value
        End Set
    End Property


    Public WriteOnly Property CR_HoraGeracao() As String
        Set(ByVal value As String)
            mHoraGeracao = value
        End Set
    End Property


    Public WriteOnly Property CR_ChvIdentificacao() As String
        Set(ByVal value As String)
            mchvIdentificacao = value
        End Set
    End Property

    Public WriteOnly Property CR_CodEmpresa() As String
        Set(ByVal value As String)
            mCodEmpresa = value
        End Set
    End Property

    Public WriteOnly Property CR_CnpjOperadora() As String
        Set(ByVal value As String)
            mCnpjOperadora = value
        End Set
    End Property


    Public WriteOnly Property CR_NomeTrabalhador() As String
        Set(ByVal value As String)
            mNomeTrabalhador = value
        End Set
    End Property


    Public WriteOnly Property CR_NroFilial() As Short
        Set(ByVal value As Short)
            mNroFilial = value
        End Set
    End Property

    Public WriteOnly Property CR_Competencia() As Integer
        Set(ByVal value As Integer)
            mCompetencia = value
        End Set
    End Property

    Public WriteOnly Property CR_NroRecibo() As String
        Set(ByVal value As String)
            mnroRecibo = value

        End Set
    End Property


    Public WriteOnly Property CR_CodPessoa() As Integer
        Set(ByVal value As Integer)
            mCodPessoa = value
        End Set
    End Property

    Public WriteOnly Property CR_NroMatricula() As String
        Set(ByVal value As String)
            mNroMatricula = value
        End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Only the "SAI" key is handled, and it closes the form. Any error is shown through oErr, and
    ''' the mouse pointer is then restored at L0.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(Button As VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L1
        Select Case (Button.Key)
            Case "SAI" : Me.Close()
        End Select
L0:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        Dim xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L0
    End Sub


    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = FMDI.Icon
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")

        With oEsoS2399RemRecPlSauOpDep
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        lsUsrPrivInd = ""

        CR_s76CenterForm(Me)

        ' The status bar shows the matricula, the worker name and the receipt number exactly as
        ' set by the caller.
        stBar_Panel1.Text = "Matr.: " & mNroMatricula
        stBar_Panel2.Text = mNomeTrabalhador
        stBar_Panel3.Text = mnroRecibo

        ' ReDim gives indexes 0 to 10, which matches the 1 To 10 scan in sMostraGrid.
        ReDim vtESTipoInscricao(10)
        vtESTipoInscricao(1).CodTipo = 1
        vtESTipoInscricao(1).DenTipo = "1-CNPJ"

        vtESTipoInscricao(2).CodTipo = 2
        vtESTipoInscricao(2).DenTipo = "2-CPF"

        vtESTipoInscricao(3).CodTipo = 3
        vtESTipoInscricao(3).DenTipo = "3-CAEPF"

        vtESTipoInscricao(4).CodTipo = 4
        vtESTipoInscricao(4).DenTipo = "4-CNO"

        grCot.Cols = 10
        ' Sizes the grid to its visible height; for example, a height of 2300 gives 10 rows.
        grCot.Rows = (grCot.Height / 230)

        grCot.FixedAlignment(0) = 5
        grCot.FixedAlignment(1) = 5
        grCot.FixedAlignment(2) = 5
        grCot.FixedAlignment(3) = 5

        grCot.FixedAlignment(4) = 5
        grCot.FixedAlignment(5) = 5
        grCot.FixedAlignment(6) = 5
        grCot.FixedAlignment(7) = 5
        grCot.FixedAlignment(8) = 5
        grCot.FixedAlignment(9) = 5

        grCot.set_ColWidth(0, 900)
        grCot.set_ColWidth(1, 1600)
        grCot.set_ColWidth(2, 1700)
        grCot.set_ColWidth(3, 1600)

        grCot.set_ColWidth(4, 900)
        grCot.set_ColWidth(5, 1500)
        grCot.set_ColWidth(6, 1300)
        grCot.set_ColWidth(7, 3500)
        grCot.set_ColWidth(8, 1300)
        grCot.set_ColWidth(9, 1200)

        ' Row 0 is the fixed header row. Data starts at row 1 in sMostraGrid.
        grCot.Row = 0

        grCot.Col = 0
        grCot.Text = "Tp.Estab."

        grCot.Col = 1
        grCot.Text = "Nro. Inscr. Estab."

        grCot.Col = 2
        grCot.Text = "Cód. Lotação"

        grCot.Col = 3
        grCot.Text = "CNPJ Operadora"

        grCot.Col = 4
        grCot.Text = "Nro.Seq."

        grCot.Col = 5
        grCot.Text = "CPF Dependente"

        grCot.Col = 6
        grCot.Text = "Data Nascimento"

        grCot.Col = 7
        grCot.Text = "Nome Dependente"

        grCot.Col = 8
        grCot.Text = "Valor Depend."

        grCot.Col = 9
        grCot.Text = "Tipo Depend."

        sMostraGrid()

    End Sub

    ''' <summary>
    ''' Reloads the grid from scratch, so it can run again after the filters change. The hourglass
    ''' pointer stays until the loop ends or the error handler runs.
    ''' </summary>
    Private Sub sMostraGrid()
        On Error GoTo L0
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        With grCot
            ' Setting Rows to 1 drops all earlier data rows. The grid is then grown back to fill
            ' its height, using 235 here instead of the 230 used in Form_Load.
            .Rows = 1
            .Rows = (grCot.Height / 235)
        End With

        With oEsoS2399RemRecPlSauOpDep
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao

            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .chvIdentificacao = mchvIdentificacao
            .ideRecPgto = mnroRecibo

            .cnpjOper = mCnpjOperadora

            .TotalSet = True   'ApenasSomando
            ' Runs the query with the filters above. Afterwards, Retorno = 0 means a current
            ' record is available.
            .MontaSet()
        End With

        Dim i As Short
        Dim ii As Short
        Dim xli As Short
        xli = 1

        ' ii tracks the last row index the grid has. Example: with Rows = 10, ii = 9. After the
        ' ninth record xli becomes 10, which is greater than 9, so ii becomes 10 and Rows becomes
        ' 11, leaving the grid one row ahead of the next write.
        ii = grCot.Rows - 1
        With oEsoS2399RemRecPlSauOpDep
            Do While .Retorno = 0
                grCot.Row = xli
                grCot.Col = 0
                grCot.ColAlignment(0) = 5
                ' The first matching code wins. If the code is not in 1 to 4, the cell stays as it
                ' was cleared.
                For i = 1 To 10
                    If .ideEstabLotTpInsc = (vtESTipoInscricao(i).CodTipo) Then
                        grCot.Text = vtESTipoInscricao(i).DenTipo
                        Exit For
                    End If
                Next

                ' Columns 0 to 2 are marked mergeable so that repeated establishment values can be
                ' shown as one cell.
                grCot.MergeCol(0) = True

                grCot.Col = 1
                grCot.ColAlignment(1) = 5
                grCot.Text = .ideEstabLotNrInsc
                grCot.MergeCol(1) = True

                grCot.Col = 2
                grCot.ColAlignment(2) = 5
                grCot.Text = .ideEstabLotCodLotacao
                grCot.MergeCol(2) = True


                grCot.Col = 3
                grCot.ColAlignment(3) = 5
                ' Shows the value read back from the data object, not mOperadora directly.
                grCot.Text = .cnpjOper

                grCot.Col = 4
                grCot.ColAlignment(4) = 5
                grCot.Text = .NroSeq

                grCot.Col = 5
                grCot.ColAlignment(5) = 5
                grCot.Text = .cpfDep


                grCot.Col = 6
                grCot.ColAlignment(6) = 5
                grCot.Text = VB6Methods.Format6(.dtNasctoDep, "dd/mm/yyyy", 0, 0)

                grCot.Col = 7
                grCot.ColAlignment(7) = 2
                grCot.Text = .nmDep

                grCot.Col = 8
                grCot.ColAlignment(8) = 7
                ' The value column is right-aligned and formatted with thousands separators and
                ' two decimals, so 1234.5 appears as 1,234.50.
                grCot.Text = VB6Methods.Format6(.vlrPgDep, "#,##0.00", 0, 0)

                grCot.Col = 9
                grCot.ColAlignment(9) = 5
                grCot.Text = .tpDep
                xli = xli + 1
                If xli > ii Then
                    ii = xli
                    grCot.Rows = ii + 1
                End If
                ' Moves to the next record. The loop ends once Retorno becomes nonzero.
                .LeProximo()
            Loop
        End With

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
' If CR_TrataErros returns 5, execution continues at the statement after the failing one. Any
' other result stops filling the grid and only restores the pointer.
L0:
        i = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaPlSaudeDepDemonstrativos")
        If i = 5 Then
            Resume Next
        End If
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub


    ''' <summary>
    ''' A click selects the whole clicked row, from column 0 to the last column. Errors are ignored
    ''' here.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        On Error Resume Next
        grCot.Col = 0
        grCot.ColSel = grCot.Cols - 1


    End Sub

End Class
