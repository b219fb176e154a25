' Shows, in a grid, the payment receipts that the o77EsoS2399RemRec object returns for one worker
' and period, and lets the user open item or health-plan detail forms for the selected receipt.
' The caller sets the CR_ write-only properties before showing the form, because Form_Load and
' sMostraGrid read those fields. Form_Load connects the data object, builds the grid header and
' then fills it. Clicking a row enables the two detail buttons, which pass the same context plus
' the row's receipt number to modal child forms.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Friend Class f77ESOS2399RemRec
	Inherits VBLibrary.VB6Form
	''' <summary>
	''' Data object shared by Form_Load, which gives it the connection, and sMostraGrid, which sets
	''' the filters and iterates its result set.
	''' </summary>
	Private oEsoS2399RemRec As New o77EsoS2399RemRec
	
	Private lsUsrPrivInd As String = "" 
	
    ''' <summary>
    ''' Context fields are filled only through the CR_ properties below; they keep their initial
    ''' values if the caller skips a property.
    ''' </summary>
    Dim mCodEmpresa As String = ""
    Dim mCompetencia As Integer
    Dim mNroFilial As Short
    Dim mDataGeracao As String
    Dim mHoraGeracao As String = ""
    Dim mNomeTrabalhador As String = ""
    Dim mNroMatricula As String = ""
    Dim mChvIdentificacao As String = ""

    ''' <summary>
    ''' Each property must be set before the form loads, since Form_Load reads the worker's
    ''' registration and name for the status bar and then loads the grid at once.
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

    Dim vtESTipoCategoria() As TD_ESTipoCategoria
    Dim vtESTipoVinculo() As TD_ESTipoVinculo

    ''' <summary>
    ''' Errors are ignored, so a failure leaves the child form unset or unshown with no message.
    ''' </summary>
    Private Sub cmdItensRemun_Click() Handles cmdItensRemun.Click
        On Error Resume Next
        With f77ESOS2399RemRecItens
            .CR_DataGeracao = mDataGeracao
            .CR_HoraGeracao = mHoraGeracao
            .CR_CodEmpresa = mCodEmpresa
            .CR_Competencia = mCompetencia
            .CR_NroMatricula = mNroMatricula
            .CR_NomeTrabalhador = mNomeTrabalhador
            .CR_ChvIdentificacao = mChvIdentificacao
            ' Column 0 of the selected row holds the receipt number; grCot_Click enables this
            ' button only when that row has a payment value.
            .CR_NroRecibo = grCot.TextMatrix(grCot.RowSel, 0)
            ' Style 1 shows the form modally, so this handler waits until the child form closes.
            .Show(1, Nothing)
        End With
    End Sub


    Private Sub cmdPlanoSaude_Click() Handles cmdPlanoSaude.Click
        On Error Resume Next
        With f77ESOS2399RemRecPlSauOp
            .CR_DataGeracao = mDataGeracao
            .CR_HoraGeracao = mHoraGeracao
            .CR_CodEmpresa = mCodEmpresa
            .CR_Competencia = mCompetencia
            .CR_NroMatricula = mNroMatricula
            .CR_NomeTrabalhador = mNomeTrabalhador
            .CR_ChvIdentificacao = mChvIdentificacao
            .CR_NroRecibo = grCot.TextMatrix(grCot.RowSel, 0)
            .Show(1, Nothing)
        End With
    End Sub

    ''' <summary>
    ''' Only the "SAI" key is handled; other toolbar buttons do nothing here.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L1

        Select Case Button.Key
            Case "SAI"
                Me.Close()
        End Select
L0:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        Dim i As Short
        ' Any error is shown through oErr, then execution resumes at L0 so the mouse pointer is
        ' restored.
        i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L0
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = FMDI.Icon

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")

        ' The connection must be assigned before sMostraGrid calls MontaSet at the end of this
        ' method.
        With oEsoS2399RemRec
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        lsUsrPrivInd = ""

        Call CR_s76CenterForm(Me)

        stBar_Panel1.Text = "Matrícula: " & mNroMatricula
        stBar_Panel2.Text = mNomeTrabalhador

        ' Inicializa Coleções

        ReDim vtESTipoCategoria(11)

        ' Index 0 is left unused, so each category code is stored at index code + 1, for example
        ' code 5 at index 6.
        vtESTipoCategoria(1).CodTipo = 0 : vtESTipoCategoria(1).DenTipo = ""
        vtESTipoCategoria(2).CodTipo = 1 : vtESTipoCategoria(2).DenTipo = "1-Empregado"
        vtESTipoCategoria(3).CodTipo = 2 : vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
        vtESTipoCategoria(4).CodTipo = 3 : vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
        vtESTipoCategoria(5).CodTipo = 4 : vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
        vtESTipoCategoria(6).CodTipo = 5 : vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
        vtESTipoCategoria(7).CodTipo = 6 : vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
        vtESTipoCategoria(8).CodTipo = 7 : vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
        vtESTipoCategoria(9).CodTipo = 8 : vtESTipoCategoria(9).DenTipo = "8-Estagiário"
        vtESTipoCategoria(10).CodTipo = 9 : vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
        vtESTipoCategoria(11).CodTipo = 10 : vtESTipoCategoria(11).DenTipo = "10-Outros"

        ReDim vtESTipoVinculo(10)

        ' Vinculo codes jump from 3 to 9, so code 9 sits at index 5 and indices 6 to 10 keep
        ' default values.
        vtESTipoVinculo(1).CodTipo = 0 : vtESTipoVinculo(1).DenTipo = ""
        vtESTipoVinculo(2).CodTipo = 1 : vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
        vtESTipoVinculo(3).CodTipo = 2 : vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(4).CodTipo = 3 : vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(5).CodTipo = 9 : vtESTipoVinculo(5).DenTipo = "9-Outros"

        With grCot
            .Cols = 4
            ' The row count is taken from the control height, for example a height of 2300 gives
            ' 10 rows.
            .Rows = CInt(.Height / 230)
            .FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(0) = 2550
            .ColWidth(1) = 2000
            .ColWidth(2) = 1700
            .ColWidth(3) = 1700
            ' Row 0 holds the column titles; data rows start at 1.
            .Row = 0
            .Col = 0 : .Text = "Nro.Recibo"
            .Col = 1 : .Text = "Valor Pagamento"
            .Col = 2 : .Text = "Ind.Simples"
            .Col = 3 : .Text = "Grau Exp."
        End With

        Call sMostraGrid()
    End Sub

    Private Sub sMostraGrid()
        On Error GoTo ErrorHandler

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        With Me.grCot
            ' Shrinking to one row drops rows from a previous load before the grid is regrown to
            ' fit its height.
            .Rows = 1
            .Rows = CInt(.Height / 235)
        End With

        With oEsoS2399RemRec
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .chvIdentificacao = mChvIdentificacao
            ' MontaSet opens the result set using the filters set just above; Retorno = 0 means a
            ' current record is available.
            .TotalSet = True
            .MontaSet()

        End With

        Dim wNroIm As Short
        Dim wTotIm As Short

        wNroIm = 1
        ' wTotIm is the last row index. With 10 rows it is 9: records fill rows 1 to 9, then
        ' wNroIm becomes 10 and a row is added, keeping one row free for the next record.
        wTotIm = grCot.Rows - 1

        With oEsoS2399RemRec
            While .Retorno = 0

                grCot.Row = wNroIm

                ' Grava a Chave Inicial
                grCot.Col = 0
                grCot.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .ideRecPgto

                ' Layout
                grCot.Col = 1
                grCot.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
                ' Values are shown with thousands separators and two decimals, for example 1234.5
                ' as 1,234.50 in the current locale.
                grCot.Text = VB6Methods.Format6(.vrRec, "#,##0.00", 0, 0)

                grCot.Col = 2
                grCot.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = CStr(.indSimples)

                grCot.Col = 3
                grCot.ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = CStr(.grauExp)

                wNroIm = wNroIm + 1
                If wNroIm > wTotIm Then
                    wTotIm = wNroIm
                    grCot.Rows = wTotIm + 1
                End If

                ' Advances the set; the loop ends once Retorno is no longer 0.
                .LeProximo()
            End While

        End With
NoVt:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub


ErrorHandler:
        Dim wMsgAux As Short
        ' A return of 5 from CR_TrataErros resumes at the statement after the failing one. Any
        ' other value restores the pointer and leaves the grid as far as it was filled.
        wMsgAux = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaDemonstrativos")
        If wMsgAux = 5 Then Resume Next
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub

    Private Sub grCot_Click() Handles grCot.Click
        On Error Resume Next
        With grCot
            .Col = 1
            ' A blank payment column marks a row with no record, so both detail buttons are
            ' disabled.
            If Trim(.Text) = "" Then
                cmdItensRemun.Enabled = False
                cmdPlanoSaude.Enabled = False
            Else
                cmdItensRemun.Enabled = True
                cmdPlanoSaude.Enabled = True

                .Col = 0
                ' Extending the selection from column 0 to the last column highlights the whole
                ' row and leaves RowSel on it for the detail buttons.
                .ColSel = .Cols - 1
            End If
        End With
    End Sub
End Class
