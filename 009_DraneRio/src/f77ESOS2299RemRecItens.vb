' Shows, read-only, the rubric lines of one receipt in a grid, with the establishment, the lotação
' and the amounts for each line. The caller fills the filters through the write-only CR_
' properties and then shows the form. Form_Load connects the shared oEsoS2299RemRecIt object,
' builds the inscription-type lookup and the grid headers, and then calls sMostraGrid. sMostraGrid
' sets the filters on that object, runs MontaSet and walks the records with LeProximo for as long
' as Retorno is 0. The toolbar "SAI" button closes the form, and clicking a filled row highlights
' it across all columns.
Partial Class f77ESOS2299RemRecItens
	Inherits VBLibrary.VB6Form


	''' <summary>
	''' Shared by Form_Load, which gives it the connection, and sMostraGrid, which queries it and
	''' steps through its current record.
	''' </summary>
	Private oEsoS2299RemRecIt As New o77EsoS2299RemRecIt
	Private lsUsrPrivInd As String = ""

	''' <summary>
	''' These filter values are read only by sMostraGrid, which only Form_Load calls, so they must
	''' be set before the form loads to have any effect.
	''' </summary>
	Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mNroFilial As Short
    Private mDataGeracao As String
    Private mHoraGeracao As String = ""
    Private mNomeTrabalhador As String = ""
    Private mNroMatricula As String = ""
    Private mnroRecibo As String = ""
    Private mChvIdentificacao As String = ""
    Private mCodPessoa As Integer
    ''' <summary>
    ''' Lookup from inscription type code to display text; only indices 1 to 4 are filled, so the
    ''' other slots keep CodTipo 0 and an empty DenTipo.
    ''' </summary>
    Private vtESTipoInscricao As TD_ESTipoInscricao()

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_001, txCampo_000})
        Label32 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label32_002, Label32_001})
        Me.ObjectIsInitializing = False
    End Sub

    Public WriteOnly Property CR_DataGeracao As String
        Set(ByVal value As String)
            mDataGeracao = value
        End Set
    End Property
    Public WriteOnly Property CR_HoraGeracao As String
        Set(ByVal value As String)
            mHoraGeracao = value
        End Set
    End Property
    Public WriteOnly Property CR_ChvIdentificacao As String
        Set(ByVal value As String)
            mChvIdentificacao = value
        End Set
    End Property
    Public WriteOnly Property CR_CodEmpresa As String
        Set(ByVal value As String)
            mCodEmpresa = value
        End Set
    End Property

    Public WriteOnly Property CR_NomeTrabalhador As String
        Set(ByVal value As String)
            mNomeTrabalhador = value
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
            mnroRecibo = Value
        End Set
    End Property
    Public WriteOnly Property CR_CodPessoa() As Integer
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property
    Public WriteOnly Property CR_NroMatricula() As String
        Set(ByVal Value As String)
            mNroMatricula = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the "SAI" key does anything; any other key falls through to Fim, which just restores
    ''' the mouse pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Erro
        Select Case button.Key
            Case "SAI"
                Me.Close()
                Return
        End Select

Fim:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Erro:
        ' Erro de Aplicacao
        Dim appErr As Short
        ' The error is shown through CR_ExibeErros; its return value is stored but not acted on,
        ' and Resume Fim then restores the pointer.
        appErr = CShort(CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0))
        Resume Fim
    End Sub


    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = CR77LibView.FMDI.Icon
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")


        ' The connection must be assigned before sMostraGrid calls MontaSet at the end of this
        ' method.
        With oEsoS2299RemRecIt
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        lsUsrPrivInd = ""


        CR77LibView.CR_s76CenterForm(Me)


        stBar_Panel1.Text = "Matr.: " & mNroMatricula
        stBar_Panel2.Text = mNomeTrabalhador
        stBar_Panel3.Text = mnroRecibo

        ' ReDim gives indices 0 to 10, which matches the 1-to-10 scan in sMostraGrid.
        ReDim vtESTipoInscricao(10)

        vtESTipoInscricao(1).CodTipo = 1
        vtESTipoInscricao(1).DenTipo = "1-CNPJ"
        vtESTipoInscricao(2).CodTipo = 2
        vtESTipoInscricao(2).DenTipo = "2-CPF"
        vtESTipoInscricao(3).CodTipo = 3
        vtESTipoInscricao(3).DenTipo = "3-CAEPF"
        vtESTipoInscricao(4).CodTipo = 4
        vtESTipoInscricao(4).DenTipo = "4-CNO"

        grCot.Cols = 8
        ' Sizes the row count to the visible height, for example a height of 4600 gives 20 rows.
        grCot.Rows = CInt(grCot.Height / 230)
        grCot.FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.ColWidth(0) = 1230
        grCot.ColWidth(1) = 1700
        grCot.ColWidth(2) = 1700
        grCot.ColWidth(3) = 1100
        grCot.ColWidth(4) = 3000
        grCot.ColWidth(5) = 1500
        grCot.ColWidth(6) = 1500
        grCot.ColWidth(7) = 1700
        ' Cell writes go to the current Row/Col, so each header text is preceded by moving to its
        ' column in row 0.
        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "Tp.Estab."
        grCot.Col = 1
        grCot.Text = "Nro. Inscr. Estab."
        grCot.Col = 2
        grCot.Text = "Cód. Lotação"
        grCot.Col = 3
        grCot.Text = "Cód.Rubrica"
        grCot.Col = 4
        grCot.Text = "Denominação Rubrica"
        grCot.Col = 5
        grCot.Text = "Quantidade"
        grCot.Col = 6
        grCot.Text = "Valor Unitário"
        grCot.Col = 7
        grCot.Text = "Valor Rubrica"
        Call sMostraGrid()
    End Sub


    Private Sub sMostraGrid()
        On Error GoTo Erro
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        With Me.grCot
            '-- Limpa o grid
            .Rows = 1
            ' Dropping to 1 row discards the old data but keeps the header; the grid then refills
            ' with empty rows, for example 20 rows when the height is 4700.
            .Rows = CInt(.Height / 235)
        End With

        With oEsoS2299RemRecIt
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .chvIdentificacao = mChvIdentificacao
            .ideRecPgto = mnroRecibo
            .TotalSet = True ' <------- ATENÇÃO : Forçar o total para TODOS os trabalhadores e não apenas os visualizados
            ' After MontaSet, a Retorno of 0 means a current record is available to read.
            .MontaSet()
        End With



        Dim Row As Short, J As Short, TotRow As Short
        Row = 1
        ' TotRow is the last row index that exists; for example, with 20 rows TotRow is 19, and
        ' after row 19 is written Row becomes 20, so Rows grows to 21 to make room for the next
        ' record.
        TotRow = CShort(grCot.Rows - 1)

        With oEsoS2299RemRecIt

            ' The two header fields come from the first record only and are blanked when the query
            ' returns nothing.
            If .Retorno = 0 Then
                ' Values of indSimples other than 1, 2 or 3 show as an empty text.
                txCampo(0).Text = If(.indSimples = 1, "1 - Contribuição Substituída Integralmente",
                                    If(.indSimples = 2, "2 - Contribuição não substituída",
                                        If(.indSimples = 3, "3 - Contribuição não substituída concomitante com contribuição substituída", "")))
                txCampo(1).Text = .grauExp
            Else
                txCampo(0).Text = ""
                txCampo(1).Text = ""
            End If

            Do While .Retorno = 0
                grCot.Row = Row
                grCot.Col = 0
                grCot.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom

                ' Linear scan of the lookup; a type code with no match leaves the cell blank,
                ' because the rows were cleared above.
                For J = 1 To 10
                    If .ideEstabLotTpInsc = vtESTipoInscricao(J).CodTipo Then
                        grCot.Text = vtESTipoInscricao(J).DenTipo
                        Exit For
                    End If
                Next

                ' Columns 0 to 2 are marked mergeable so that repeated establishment and lotação
                ' values on adjacent rows can be grouped.
                grCot.MergeCol(0) = True

                grCot.Col = 1
                grCot.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .ideEstabLotNrInsc
                grCot.MergeCol(1) = True


                grCot.Col = 2
                grCot.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .ideEstabLotCodLotacao
                grCot.MergeCol(2) = True


                grCot.Col = 3
                grCot.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codRubr
                grCot.Col = 4
                grCot.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                ' CShort raises an error if codRubr is not numeric, and that error is routed to
                ' the Erro handler below.
                grCot.Text = CR77Lib.oModObj.CR_fGetRubNome("000", CShort(.codRubr))

                grCot.Col = 5
                grCot.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
                ' Two decimals with thousand grouping, for example 1234.5 becomes "1,234.50" under
                ' the current locale's separators.
                grCot.Text = VBLibrary.VB6Methods.Format6(.qtdRubr, "#,##0.00", 0, 0)


                grCot.Col = 6
                grCot.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrUnit, "#,##0.00", 0, 0)

                grCot.Col = 7
                grCot.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrRubr, "#,##0.00", 0, 0)

                Row = Row + 1
                If Row > TotRow Then
                    TotRow = Row
                    grCot.Rows = TotRow + 1
                End If
                ' Advances the cursor; the loop ends as soon as Retorno becomes non-zero.
                .LeProximo()
            Loop

        End With
Fim:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Erro:
        ' tratar erro de aplicação...
        Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "CarregaItensDemonstrativos")
            Case 5
                Resume Next
        End Select
        GoTo Fim
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub


    ''' <summary>
    ''' Errors are ignored so that clicks on the header or outside the data do not raise.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        On Error Resume Next
        With grCot
            .Col = 1
            ' Rows without an inscription number, such as the empty filler rows, are left
            ' unselected.
            If Trim(.Text) = "" Then Exit Sub
        End With

        grCot.Col = 0
        ' Extends the selection from column 0 to the last column so that the whole clicked row is
        ' highlighted.
        grCot.ColSel = grCot.Cols - 1

    End Sub

End Class
