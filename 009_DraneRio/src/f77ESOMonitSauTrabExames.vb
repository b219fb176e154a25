' Shows one worker's health-monitoring exams, read through an o77EsoMonitSauExames object, in a
' ten-column flex grid. The caller sets the write-only CR_ properties before the form loads.
' Form_Load then gives the data object the session connection, puts the worker's number and name
' on the status bar, builds the grid headers and calls sMostraGrid. sMostraGrid copies the stored
' key fields into the data object, opens its record set, and writes one grid row per record until
' Retorno turns nonzero. The toolbar's SAI button closes the form.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Partial Friend Class f77ESOMonitSauTrabExames
#Region "Recuperação da interface gráfica"
    Inherits VB6Form

    ''' <summary>
    ''' Form_Load sets the connection and sMostraGrid sets the filters and reads the records, so
    ''' this one instance carries the state between those two steps.
    ''' </summary>
    Private oEsoMonitSauExames As New o77EsoMonitSauExames
    Private lsUsrPrivInd As String = ""
    Private mchvIdentificacao As String = ""
    Private mCodEmpresa As String = ""
    Private mNroFilial As Short
    ''' <summary>
    ''' These two fields have no initializer, so they stay Nothing unless CR_DataGeracao or CR_dtASO
    ''' is called before loading.
    ''' </summary>
    Private mDataGeracao As String
    Private mHoraGeracao As String = ""
    Private mNomeTrabalhador As String = ""
    Private mNroMatricula As Integer
    Private mdtASO As String
    Private mtpASO As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' All CR_ setters only store values. Form_Load runs sMostraGrid at once, so they must be set
    ''' before the form is shown or the query uses the defaults.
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

    Public WriteOnly Property CR_chvIdentificacao() As String
        Set(ByVal Value As String)
            mchvIdentificacao = Value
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

    Public WriteOnly Property CR_tpASO() As Short
        Set(ByVal Value As Short)
            mtpASO = Value
        End Set
    End Property

    Public WriteOnly Property CR_dtASO() As String
        Set(ByVal Value As String)
            mdtASO = Value
        End Set
    End Property


    Public WriteOnly Property CR_NroMatricula() As Integer
        Set(ByVal Value As Integer)
            mNroMatricula = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the SAI key has a branch, and any other key does nothing. Errors are reported through
    ''' CR_ExibeErros and resume at L0, which restores the default pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L1

        Select Case button.Key
            Case "SAI"
                Me.Close()
        End Select
L0:
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L0
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CR77LibView.FMDI.Icon
        Call CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        Call CRTBAR1.CR_SetBarra("0000000")

        With oEsoMonitSauExames
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
            lsUsrPrivInd = ""
        End With

        Call CR77LibView.CR_s76CenterForm(Me)

        ' Option Strict Off lets the Integer matricula convert to the panel's text without an
        ' explicit call.
        stBar_Panel1.Text = mNroMatricula
        stBar_Panel2.Text = mNomeTrabalhador

        'montagem do grid
        grCot.Cols = 10
        ' The initial row count comes from the grid height in 230-unit steps, and the Double
        ' quotient is rounded on assignment. For example, a height of 4600 gives 20 rows.
        ' sMostraGrid resets this count with its own divisor.
        grCot.Rows = grCot.Height / 230

        grCot.FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom


        grCot.ColWidth(0) = 1200
        grCot.ColWidth(1) = 3500
        grCot.ColWidth(2) = 1200
        grCot.ColWidth(3) = 1500
        grCot.ColWidth(4) = 3500
        grCot.ColWidth(5) = 1500
        grCot.ColWidth(6) = 1500
        grCot.ColWidth(7) = 1200
        grCot.ColWidth(8) = 1200
        grCot.ColWidth(9) = 1500

        ' Row 0 holds the column titles, and data starts at row 1 in sMostraGrid.
        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "Código"
        grCot.Col = 1
        grCot.Text = "Descrição"
        grCot.Col = 2
        grCot.Text = "Data Exame"
        grCot.Col = 3
        grCot.Text = "Cód.Proc.(TUSS)"
        grCot.Col = 4
        grCot.Text = "Obs. Procedimento"
        grCot.Col = 5
        grCot.Text = "Interpretação"
        grCot.Col = 6
        grCot.Text = "Ordem Exame"
        grCot.Col = 7
        grCot.Text = "Dt.Inicio Monit."
        grCot.Col = 8
        grCot.Text = "Dt.Fim Monit."
        grCot.Col = 9
        grCot.Text = "Ind. Resultados"

        Call sMostraGrid()
    End Sub

    ''' <summary>
    ''' Fills the grid from the data object. The same handler covers both the query and the row
    ''' writes.
    ''' </summary>
    Private Sub sMostraGrid()
        On Error GoTo L0

        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Dim liColuna As Short
        Dim liLinha As Short
        Dim liMaxLinha As Short

        With grCot
            ' Setting Rows to 1 first drops every earlier data row. Resizing then restores empty
            ' rows, for example 4700 / 235 = 20 rows, which are indices 0 to 19.
            .Rows = 1
            .Rows = .Height / 235
        End With


        With oEsoMonitSauExames
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .NroFilial = mNroFilial
            .chvIdentificacao = mchvIdentificacao
            .dtASO = mdtASO
            .tpASO = mtpASO

            .TotalSet = True
            ' MontaSet is called after every filter field is assigned, because it uses them to
            ' open the set that Retorno and LeProximo then walk.
            Call .MontaSet()
        End With

        liLinha = 1
        ' The last index that exists now. A height giving 20 rows makes this 19.
        liMaxLinha = grCot.Rows - 1

        With oEsoMonitSauExames
            ' Each pass writes the current record, and LeProximo at the bottom advances it. A
            ' Retorno of zero on the first check means no rows are filled.
            Do While .Retorno = 0

                grCot.Row = liLinha
                grCot.Col = 0
                grCot.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codExame
                grCot.Col = 1
                grCot.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                grCot.Text = .descExame
                grCot.Col = 2
                grCot.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                ' Only the date is reformatted to day/month/year, and the other fields are written
                ' as they come.
                grCot.Text = VB6Methods.Format6(.dtExame, "dd/mm/yyyy", 0, 0)

                grCot.Col = 3
                grCot.ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                grCot.Text = .procRealizado

                grCot.Col = 4
                grCot.ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                grCot.Text = .ObsProc

                ' Columns 5, 7 and 8 only get their alignment here and no text, so they stay blank
                ' after the clear.
                grCot.Col = 5
                grCot.ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Col = 6
                grCot.ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                ' Order codes 1 and 2 get labels. Any other value writes an empty cell, which
                ' overwrites nothing because the row was cleared.
                If .ordemExame = 1 Then
                    grCot.Text = "1 - Referencial"
                ElseIf .ordemExame = 2 Then
                    grCot.Text = "2 - Sequencial"
                Else
                    grCot.Text = ""
                End If

                grCot.Col = 7
                grCot.ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Col = 8
                grCot.ColAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Col = 9
                grCot.ColAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                ' Result codes 1 to 4 map to labels, and anything else leaves column 9 empty.
                If .indResultado = 1 Then
                    grCot.Text = "1 - Normal"
                ElseIf .indResultado = 2 Then
                    grCot.Text = "2 - Alterado"
                ElseIf .indResultado = 3 Then
                    grCot.Text = "3 - Estável"
                ElseIf .indResultado = 4 Then
                    grCot.Text = "4 - Agravamento"
                Else
                    grCot.Text = ""
                End If


                liLinha = liLinha + 1

                ' The grid grows by one row only once the visible rows are used up. With 20 rows,
                ' writing row 19 makes liLinha 20, so Rows becomes 21.
                If liLinha > liMaxLinha Then
                    liMaxLinha = liLinha
                    grCot.Rows = liMaxLinha + 1
                End If

                Call .LeProximo()
            Loop

        End With
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L0:
        ' The handler's return value reuses liColuna. A value of 5 resumes at the statement after
        ' the failing one and keeps loading. Any other value restores the pointer and leaves the
        ' grid as far as it got.
        liColuna = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaExames")
        If liColuna = 5 Then
            Resume Next
        End If
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub
#End Region

End Class
