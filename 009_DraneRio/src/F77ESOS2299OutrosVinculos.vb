' Shows, for one worker, a read-only grid of remuneration records with inscription type,
' inscription number, amount and category code. The caller fills the write-only CR_ properties
' before the form loads. Form_Load gives the data object the HSIS connection, builds the
' four-column header and calls sMostraGrid. sMostraGrid copies the stored keys into the object,
' opens its record set and reads records one by one into grid rows until the object reports no
' more. The toolbar's "SAI" button closes the form.
Imports CR77Lib
Imports CR77LibView
Imports CR77LibLogin

Partial Friend Class f77ESOS2299OutrosVinculos

    ''' <summary>
    ''' Shared data object: Form_Load sets its connection and sMostraGrid sets its query keys and
    ''' reads it.
    ''' </summary>
    Private oEsoS2299RemMV As New o77EsoS2299RemMlVinc ' obj outros vinculos
    Private lsUsrPrivInd As String = ""

    ''' <summary>
    ''' These fields are only written by the CR_ setters below, so the caller must set them before
    ''' the form loads for the status bar and the query to use them.
    ''' </summary>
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
    Private mchvIdentificacao As String = ""
    Private mCPF As String = ""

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


    ' ==[Publish]============================================================>>
    ' Data de geracao
    Public WriteOnly Property CR_DataGeracao() As Object
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property

    ' Hora de geracao
    Public WriteOnly Property CR_HoraGeracao() As String
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property
    ' CPF do trabalhador
    Public WriteOnly Property CR_CPF() As String
        Set(ByVal Value As String)
            mCPF = Value
        End Set
    End Property
    ' Codigo da Empresa
    Public WriteOnly Property CR_CodEmpresa() As String
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property
    ' Nome do trabalhador
    Public WriteOnly Property CR_NomeTrabalhador() As String
        Set(ByVal Value As String)
            mNomeTrabalhador = Value
        End Set
    End Property
    ' Chave de identificacao
    Public WriteOnly Property CR_ChvIdentificacao() As String
        Set(ByVal Value As String)
            mchvIdentificacao = Value
        End Set
    End Property
    ' Numero da filial
    Public WriteOnly Property CR_NroFilial() As Short
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    ' Competencia utilizada para exibicao
    Public WriteOnly Property CR_Competencia() As Integer
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property
    ' Nro da Matricula do trabalhador
    Public WriteOnly Property CR_NroMatricula() As String
        Set(ByVal Value As String)
            mNroMatricula = Value
        End Set
    End Property
    ' CRTBAR
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo Erro
        ' Only the "SAI" key is handled; any other button falls through to sai, which just resets
        ' the pointer.
        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
        End Select

sai:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
' The error is shown to the user, then execution resumes at sai so the pointer is restored.
Erro:
        Call CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume sai

    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = FMDI.Icon
        Me.CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        Call CRTBAR1.CR_SetBarra("0000000")
        '<<op>
        With oEsoS2299RemMV
            ' The connection must be assigned here, before sMostraGrid calls MontaSet at the end
            ' of this method.
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        lsUsrPrivInd = ""
        ' center form
        Call CR_s76CenterForm(Me)
        '<--
        Me.stBar_Panel1.Text = "Matrícula: " & mNroMatricula
        Me.stBar_Panel2.Text = mNomeTrabalhador
        '-->
        With grCot
            .Cols = 4
            ' Sizes the grid to fill its height at about 230 units per row, e.g. height 2300 gives
            ' 10 rows: row 0 for headers and rows 1–9 for data.
            .Rows = Me.grCot.Height / 230
            .FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(0) = 1700
            .ColWidth(1) = 3100
            .ColWidth(2) = 2000
            .ColWidth(3) = 1300

            ' Row 0 holds the column titles; data starts at row 1.
            .Row = 0
            .Col = 0
            .Text = "Tp.Inscrição"
            .Col = 1
            .Text = "Nr.Inscrição"
            .Col = 2
            .Text = "Valor Remuneração"
            .Col = 3
            .Text = "Cód.Categoria"

        End With

        Call sMostraGrid()
    End Sub

    Private Sub sMostraGrid()
        ' sMostraGrid ===========================================================>>
        '<<op>
        Dim nmaxrow As Short
        Dim i As Short

        On Error GoTo Erro
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        '<--
        With grCot
            ' Apagar linhas do grid
            .Rows = 1
            ' Setting Rows to 1 first drops every old data row; this then restores blank rows
            ' using 235 per row, so the count can differ slightly from Form_Load's.
            .Rows = Me.grCot.Height / 235
        End With

        '<<op>: get set
        With oEsoS2299RemMV
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .chvIdentificacao = mchvIdentificacao
            ' MontaSet builds the record set from the keys above and leaves the first record
            ' current; the loop below treats Retorno = 0 as a record being available.
            .TotalSet = True
            .MontaSet()
        End With

        ' Carrega grid
        i = 1
        ' nmaxrow is the last existing row index; e.g. with 10 rows it is 9.
        nmaxrow = grCot.Rows - 1
        '<<op>: move item a item utilizando o methodo abaixo, verificando
        ' o retorno do obj()
        With oEsoS2299RemMV
            While (.Retorno = 0)

                '<<op>: linha do grid inicial=1 (0 eh cabecalho)
                grCot.Row = i
                grCot.Col = 0
                grCot.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom

                ' Type 1 is labeled CNPJ and any other value CPF, e.g. 2 is shown as "2-CPF".
                If .OutrRemTpInsc = 1 Then
                    grCot.Text = .OutrRemTpInsc & "-CNPJ"
                Else
                    grCot.Text = .OutrRemTpInsc & "-CPF"
                End If

                grCot.Col = 1
                grCot.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .OutrRemNrInsc

                grCot.Col = 2
                grCot.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
                ' Shows a thousands separator and two decimals per the current locale, e.g. 1234.5
                ' becomes "1,234.50" with US settings.
                grCot.Text = VBLibrary.VB6Methods.Format6(.OutrRemVlrRemunOE, "#,##0.00", 0, 0)

                grCot.Col = 3
                grCot.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .CodCateg
                '-->

                i = i + 1

                ' Grows the grid one row at a time once records exceed the visible rows: with
                ' nmaxrow 9, after row 9 is written i becomes 10, so Rows becomes 11.
                If i > nmaxrow Then
                    nmaxrow = i
                    grCot.Rows = nmaxrow + 1
                End If

                ' Advances to the next record and updates Retorno; without it the loop would never
                ' end.
                .LeProximo()
            End While
        End With

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Erro:
        Dim lerr As Short
        ' When CR_TrataErros returns 5, execution continues after the failing statement. Any other
        ' value stops loading, leaving the rows already filled, and restores the pointer.
        lerr = CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaOutrosVínculos")
        If lerr = 5 Then
            Resume Next
        End If

        '<--
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
    End Sub
End Class
