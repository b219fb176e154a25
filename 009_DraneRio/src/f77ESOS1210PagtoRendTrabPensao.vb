' Shows, read-only, the pension payments recorded for one worker in a grid. The caller sets the
' write-only CR_ properties before the form loads, because Form_Load and sMostraGrid read those
' fields. Form_Load connects the data object to the session database, fills the status bar, builds
' a six-column grid and then calls sMostraGrid. sMostraGrid passes the keys to the data object,
' opens its result set with MontaSet and writes one grid row per record while Retorno is 0,
' calling LeProximo to move on.
Imports VBLibrary

'---------------------------------------------------------------------------------------
' Module    : f77ESOS1210PagtoRendTrabPensao
'---------------------------------------------------------------------------------------
'

Partial Friend Class f77ESOS1210PagtoRendTrabPensao
    ''' <summary>
    ''' Shared by Form_Load, which gives it the connection and class, and sMostraGrid, which queries
    ''' it; the connection must be set before sMostraGrid runs.
    ''' </summary>
    Private oEsoS1210RendTrabPagItP As New o77EsoS1210RendTrabPagP
    Private lsUsrPrivInd As String = ""

    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mNroFilial As Short
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mNomeTrabalhador As String = ""
    Private mNroMatricula As String = ""
    Private mNroRecibo As String = ""
    Private mCPF As String = ""
    Private mCodPessoa As Integer


    '   Controla Tipo de Inscricao
    Private Structure TD_ESTipoInscricao
        Dim CodTipo As String
        Dim DenTipo As String
    End Structure
    ''' <summary>
    ''' Filled in Form_Load at indices 1 to 4 only; index 0 and 5 to 10 keep default values.
    ''' </summary>
    Private vtESTipoInscricao() As TD_ESTipoInscricao
    Private mchvSegmento As String = ""
    Private mCodRubrica As Short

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

    Public WriteOnly Property CR_chvSegmento() As String
        Set(ByVal Value As String)
            mchvSegmento = Value
        End Set
    End Property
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
    Public WriteOnly Property CR_NroRecibo() As String
        Set(ByVal Value As String)
            mNroRecibo = Value
        End Set
    End Property
    Public WriteOnly Property CR_CodPessoa() As Integer
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property


    Public WriteOnly Property CR_CodRubrica() As Short
        Set(ByVal value As Short)
            mCodRubrica = value
        End Set
    End Property

    Public WriteOnly Property CR_NroMatricula() As String
        Set(ByVal Value As String)
            mNroMatricula = Value
        End Set
    End Property

    ' p77-39960 f77ESOS1210PagtoRendTrabPensao
    '
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo Erro_Botao

        ' Only the "SAI" key is handled; any other button does nothing.
        Select Case Button.Key
            Case "SAI"
                Me.Close()
        End Select

Saida_botao:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro_Botao:

        ' The error is shown, then Resume jumps to Saida_botao so the mouse pointer is still
        ' restored.
        Dim lreturn As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, _
                                            "Operação", 0)

        Resume Saida_botao


    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : Form_Load
    '---------------------------------------------------------------------------------------
    ' DateTime  : 2011/05/10  09:25
    '---------------------------------------------------------------------------------------
    '
    Private Sub Form_Load() Handles Me.Load

        Me.Icon = CR77LibView.FMDI.Icon

        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")

        With oEsoS1210RendTrabPagItP
            .BDConexao() = CR77LibLogin.HSIS.BDConexao
            .BDClasse() = CR77LibLogin.HSIS.BDClasse
        End With

        lsUsrPrivInd = ""
        CR77LibView.CR_s76CenterForm(Me)

        ' Status bar panels show the values set through CR_NroMatricula, CR_NomeTrabalhador and
        ' CR_NroRecibo.
        stBar_Panel1.Text = "Matr.: " & mNroMatricula
        stBar_Panel2.Text = mNomeTrabalhador
        stBar_Panel3.Text = mNroRecibo

        ' ReDim (10) gives elements 0 to 10; CodTipo is a String, so the integers below are stored
        ' as text such as "1".
        ReDim vtESTipoInscricao(10)
        vtESTipoInscricao(1).CodTipo = 1
        vtESTipoInscricao(1).DenTipo = "1-CNPJ"

        vtESTipoInscricao(2).CodTipo = 2
        vtESTipoInscricao(2).DenTipo = "2-CPF"

        vtESTipoInscricao(3).CodTipo = 3
        vtESTipoInscricao(3).DenTipo = "3-CAEPF"

        vtESTipoInscricao(4).CodTipo = 4
        vtESTipoInscricao(4).DenTipo = "4-CNO"

        grCot.Cols = 6
        ' Sizes the row count to the grid height at 230 units a row, so a height of 2300 gives 10
        ' rows; sMostraGrid recomputes this with 235.
        grCot.Rows = CInt(grCot.Height / 230)

        grCot.set_FixedAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)

        grCot.set_ColWidth(0, 1150)
        grCot.set_ColWidth(1, 3500)
        grCot.set_ColWidth(2, 1400)
        grCot.set_ColWidth(3, 1400)
        grCot.set_ColWidth(4, 3500)
        grCot.set_ColWidth(5, 1700)

        grCot.Row = 0
        grCot.Col = 0 : grCot.Text = "Cód.Rubrica"
        grCot.Col = 1 : grCot.Text = "Denominação Rubrica"
        grCot.Col = 2 : grCot.Text = "CPF Beneficiário"
        grCot.Col = 3 : grCot.Text = "Data Nascimento"
        grCot.Col = 4 : grCot.Text = "Nome Beneficiário"
        grCot.Col = 5 : grCot.Text = "Valor Pensão"

        Call sMostraGrid()


    End Sub
    Private Sub sMostraGrid()
        On Error GoTo Trata_Erro
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        With grCot
            ' Setting Rows to 1 first discards any earlier data rows but keeps the header row;
            ' regrowing to the height then leaves empty rows, so a height of 4700 gives 20 rows,
            ' one header and 19 blank.
            .Rows = 1
            .Rows = CInt(.Height / 235)
        End With

        With oEsoS1210RendTrabPagItP
            .DataGeracao() = mDataGeracao
            .HoraGeracao() = mHoraGeracao
            .CodEmpresa() = mCodEmpresa
            .Competencia() = mCompetencia
            .cpfTrab() = mCPF
            .chvIdentificacao() = mCodPessoa
            .chvSegmento() = mchvSegmento
            ' The short rubric code is passed as text, and a rubric of 0 becomes "0".
            .codRubr() = CStr(mCodRubrica)
            ' TotalSet is set before MontaSet opens the set; afterwards Retorno 0 means a current
            ' record is available.
            .TotalSet() = True
            .MontaSet()
        End With

        Dim lhRow As Short
        Dim lhMaxRows As Short

        lhRow = 1
        ' Highest row index that exists now; row 0 is the header, so data starts at 1.
        lhMaxRows = grCot.Rows - 1

        With oEsoS1210RendTrabPagItP


            Do While .Retorno = 0

                grCot.Row = lhRow
                grCot.Col = 0 : grCot.set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .codRubr

                grCot.Col = 1 : grCot.set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
                ' The name lookup needs the code as Short again; a non-numeric codRubr fails here
                ' and goes to Trata_Erro.
                grCot.Text = CR77Lib.oModObj.CR_fGetRubNome("000", CShort(.codRubr))

                grCot.Col = 2 : grCot.set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .cpfBenef

                grCot.Col = 3 : grCot.set_ColAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = VB6Methods.Format6(.dtNasctoBenef, "dd/mm/yyyy", 0, 0)

                grCot.Col = 4 : grCot.set_ColAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
                grCot.Text = .nmBenefic

                grCot.Col = 5 : grCot.set_ColAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
                grCot.Text = VB6Methods.Format6(.vlrPensao, "#,##0.00", 0, 0)


                lhRow = lhRow + 1
                ' With 20 rows, lhMaxRows is 19; after row 19 is written lhRow becomes 20, so
                ' lhMaxRows is 20 and Rows becomes 21, which keeps one spare row ready for the
                ' next record.
                If lhRow > lhMaxRows Then
                    lhMaxRows = lhRow
                    grCot.Rows = lhMaxRows + 1
                End If
                ' Moves to the next record and updates Retorno; without this call the loop would
                ' rewrite the same record forever.
                .LeProximo()
            Loop
        End With

Saida:

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        Dim lreturn As Short = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, _
                                                          "CarregaPensaoDemonstrativos")

        ' A return of 5 resumes at the statement after the one that failed, so loading can
        ' continue; any other value leaves through Saida, which restores the pointer.
        If lreturn = 5 Then
            Resume Next
        End If

        GoTo Saida

    End Sub
    '
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
    End Sub
    ''' <summary>
    ''' Clicking a filled row selects that whole row from column 0 to the last column; errors are
    ''' ignored.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        On Error Resume Next

        With grCot
            .Col = 1

            ' Column 1 holds the rubric name, which is only written for loaded records, so the
            ' blank rows left at the bottom of the grid are not selected.
            If Trim(.Text) = "" Then Exit Sub
            .Col = 0
            .ColSel = .Cols - 1
        End With
    End Sub

End Class
