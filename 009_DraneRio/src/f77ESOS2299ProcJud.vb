' Shows, for one worker, a read-only two-column grid of judicial process entries (process type and
' process number) pulled from a data object. The caller must assign the write-only CR_ properties
' before the form loads. Form_Load gives the data object the database connection, fills the status
' bar, sets the grid headers and calls sMostraGrid. sMostraGrid passes the stored keys to the data
' object, calls MontaSet, and reads records while Retorno is 0, moving on with LeProximo. The
' toolbar key "SAI" closes the form.
Partial Friend Class f77ESOS2299ProcJud
    Inherits VBLibrary.VB6Form
    '= = = = = = = = = = = = = = = = = = = = = = = = = = = = = =
    'Programa....: f77ESOS2299ProcJud            
    'Em..........: 06/03/2014
    'Objetivo....: Processos Judiciais
    '= = = = = = = = = = = = = = = = = = = = = = = = = = = = = =

    Private oEsoS2299RemPJ As New o77EsoS2299RemPJud

    Private lsUsrPrivInd As String = ""

    ''' <summary>
    ''' The caller fills these fields through the CR_ properties. Form_Load is the only code that
    ''' calls sMostraGrid, so values set after the form has loaded do not refresh the grid.
    ''' </summary>
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mNroFilial As Short
    Private mDataGeracao As String
    Private mHoraGeracao As String = ""
    Private mNomeTrabalhador As String = ""
    Private mNroMatricula As String = ""
    Private mChvIdentificacao As String = ""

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

    Public WriteOnly Property CR_ChvIdentificacao() As String
        Set(ByVal Value As String)
            mChvIdentificacao = Value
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

    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Erros

        Select Case button.Key
            Case "SAI" 'Sai da Emissao
                Me.Close()
                Exit Sub

        End Select

Fim:
        Me.MousePointer = 0
        Exit Sub

Erros:
        ' Shows the error and resumes at Fim, which restores the mouse pointer before exiting.
        Dim i As Short = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Fim

    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = FMDI.Icon
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")

        oEsoS2299RemPJ.BDConexao = HSIS.BDConexao
        oEsoS2299RemPJ.BDClasse = HSIS.BDClasse

        lsUsrPrivInd = ""

        CR_s76CenterForm(Me)

        stBar_Panel1.Text = "Matrícula: " & mNroMatricula
        stBar_Panel2.Text = mNomeTrabalhador

        With grCot
            .Cols = 2
            ' Sizes the row count to the grid height. For example, a height of 2300 gives 10 rows,
            ' with row 0 as the fixed header.
            .Rows = .Height / 230

            .FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(0) = 3000
            .ColWidth(1) = 3050
            .Row = 0
            .Col = 0
            .Text = "Tp.Processo"
            .Col = 1
            .Text = "Nr.Processo"
        End With

        Call sMostraGrid()

    End Sub

    Private Sub sMostraGrid()
        On Error GoTo trata
        Dim ll As Short
        Dim ii As Short
        Dim i1 As Short

        Me.MousePointer = 11

        With grCot
            ' Setting Rows to 1 first removes any earlier data rows but keeps the header. The grid
            ' is then resized to fit its height.
            .Rows = 1
            .Rows = .Height / 235
        End With
        With oEsoS2299RemPJ
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .chvIdentificacao = Me.mChvIdentificacao
            ' The key values above and TotalSet are all assigned before MontaSet, and reading
            ' starts straight after it.
            .TotalSet = True
            .MontaSet()
        End With

        i1 = 1
        ' ll holds the last data row index. When i1 passes it, the grid grows by one row, so more
        ' records than visible rows still fit. For example, with 10 rows ll is 9; after the ninth
        ' record i1 becomes 10 and Rows becomes 11.
        ll = grCot.Rows - 1
        With oEsoS2299RemPJ
            While .Retorno = 0

                grCot.Row = i1
                grCot.Col = 0
                grCot.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                ' A tax type of 1 is shown as IRRF. Any other value is shown as the social
                ' security contribution.
                If .ProcJudTpTrib = 1 Then
                    grCot.Text = CInt(.ProcJudTpTrib) & "-IRRF"
                Else
                    grCot.Text = CInt(.ProcJudTpTrib) & "-Contr.Previdência Social"
                End If
                grCot.Col = 1
                grCot.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .ProcJudNrProcJud

                i1 = i1 + 1
                If i1 > ll Then
                    ll = i1
                    grCot.Rows = ll + 1
                End If
                ' The loop ends once Retorno is not 0. An empty set leaves only the header and
                ' blank rows.
                .LeProximo()
            End While
        End With


        Me.MousePointer = 0
        Exit Sub

trata:
        ' A result of 5 resumes at the statement after the failing one. Any other result restores
        ' the pointer and exits, keeping the rows already filled.
        ii = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaOutrosVínculos")
        If ii = 5 Then
            Resume Next
        End If
        Me.MousePointer = 0

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub

End Class
