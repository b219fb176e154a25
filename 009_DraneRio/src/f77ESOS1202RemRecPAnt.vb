' Shows one worker's receipt records from the data object in a grid for a company, competencia and
' generation date and time. The caller sets the CR_ properties first. Form_Load connects the data
' object, builds the lookup tables and grid layout, then calls sMostraGrid, which runs the query
' and fills one row per record. Clicking a row with a receipt number enables cmdItensRemun. That
' button passes the form's fields and the selected row's cells to f77ESOS1202RemRecItensPAnt and
' opens it modally.
Option Strict Off
Option Explicit On
Friend Class f77ESOS1202RemRecPAnt
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Data object shared by Form_Load, which gives it the connection, and sMostraGrid, which sets
	''' its filters and reads its records in order.
	''' </summary>
	Private oEsoS1202RemRecPAnt As New o77EsoS1202RemRecPAnt
	Private lsUsrPrivInd As String = ""
    ''' <summary>
    ''' These fields are filled by the CR_ setters and read in Form_Load through sMostraGrid. They
    ''' must be set before the form loads or the query runs with empty filters.
    ''' </summary>
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mNroFilial As Short
    Private mDataGeracao
    Private mHoraGeracao As String = ""
    Private mNomeTrabalhador As String = ""
    Private mNroMatricula As String = ""
    Private mCPF As String = ""
    ''' <summary>
    ''' Lookup tables that turn the record's category and link codes into display text. They are
    ''' used from index 1.
    ''' </summary>
    Private vtESTipoCategoria() As TD_ESTipoCategoria
    Private vtESTipoVinculo() As TD_ESTipoVinculo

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
	''' Untyped like mDataGeracao, so the value is passed unchanged to the data object and to the
	''' detail form.
	''' </summary>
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
	''' Opens the detail form for the selected row. On Error Resume Next means a failing assignment
	''' is skipped and the form still opens.
	''' </summary>
	Private Sub cmdItensRemun_Click() Handles cmdItensRemun.Click
		
		' *** proc ViewMsg80 ***
		On Error Resume Next
		
        f77ESOS1202RemRecItensPAnt.CR_DataGeracao = mDataGeracao
        f77ESOS1202RemRecItensPAnt.CR_HoraGeracao = mHoraGeracao
        f77ESOS1202RemRecItensPAnt.CR_CodEmpresa = mCodEmpresa
        f77ESOS1202RemRecItensPAnt.CR_Competencia = mCompetencia
        ' The registration number comes from column 3 of the selected row, not from mNroMatricula.
        ' The receipt, person, law and period values below also come from that row.
        f77ESOS1202RemRecItensPAnt.CR_NroMatricula = grCot.get_TextMatrix(grCot.RowSel, 3)
        f77ESOS1202RemRecItensPAnt.CR_NomeTrabalhador = mNomeTrabalhador
        f77ESOS1202RemRecItensPAnt.CR_CPF = mCPF
        f77ESOS1202RemRecItensPAnt.CR_NroRecibo = grCot.get_TextMatrix(grCot.RowSel, 2)
        f77ESOS1202RemRecItensPAnt.CR_CodPessoa = grCot.get_TextMatrix(grCot.RowSel, 4)
        f77ESOS1202RemRecItensPAnt.CR_NrLei = grCot.get_TextMatrix(grCot.RowSel, 1)
        f77ESOS1202RemRecItensPAnt.CR_DataLei = grCot.get_TextMatrix(grCot.RowSel, 0)
        ' Column 12 has zero width, so this key is carried in the grid without being shown.
        f77ESOS1202RemRecItensPAnt.CR_ChavePeriodo = grCot.get_TextMatrix(grCot.RowSel, 12)
		' Modal, so this handler waits until the detail form closes.
		Call f77ESOS1202RemRecItensPAnt.Show(1, Nothing)

    End Sub
	
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		' *** proc ViewMsg80 ***
		On Error GoTo TrataErro
		
		' Only the "SAI" key is handled. Other buttons do nothing.
		Select Case Button.Key
			Case "SAI"
				Me.Close()
		End Select
		
' Shared exit path that resets the mouse pointer after success or a handled error.
TrataSaida: 
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
TrataErro: 
		' The error is shown, and then the handler exits through TrataSaida.
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume TrataSaida
	End Sub
	
    Private Sub Form_Load() Handles MyBase.Load
        
        ' *** proc ViewMsg80 ***
        On Error GoTo TrataErro
        
        Me.Icon = FMDI.Icon
        
        Call CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        Call CRTBAR1.CR_SetBarra("0000000")
        
        ' Must be done before sMostraGrid calls MontaSet, which needs the connection.
        With oEsoS1202RemRecPAnt
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        
        lsUsrPrivInd = ""
        
        Call CR_s76CenterForm(Me)
        
        ' Status bar shows the worker the grid is filtered for.
        stBar_Panel1.Text = "CPF: " & mCPF
        stBar_Panel2.Text = mNomeTrabalhador
        
        ' Gives indices 0 to 11. Index 0 stays unused and 1 to 11 hold codes 0 to 10, matching the
        ' 1 To 11 loop in sMostraGrid.
        ReDim vtESTipoCategoria(11)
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

        ' Gives indices 0 to 10 but only 1 to 5 are filled. The loop in sMostraGrid scans 1 to 10,
        ' so codes 0, 1, 2, 3 and 9 resolve through the filled entries.
        ReDim vtESTipoVinculo(10)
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

        ' Header row and column layout. Row counts set here are replaced in sMostraGrid.
        With grCot
            .Cols = 14
            .Rows = Me.grCot.Height / 230
            .set_FixedAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(4, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(5, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(6, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(7, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(8, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(9, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(11, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(11, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(12, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(13, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_ColWidth(0, 1200)
            .set_ColWidth(1, 2500)
            .set_ColWidth(2, 3000)
            .set_ColWidth(3, 1500)
            .set_ColWidth(4, 1500)
            .set_ColWidth(5, 1600)
            ' Zero-width columns are hidden. Column 12 holds the period key read by
            ' cmdItensRemun_Click.
            .set_ColWidth(6, 0)
            .set_ColWidth(7, 3200)
            .set_ColWidth(8, 3200)
            .set_ColWidth(9, 1300)
            .set_ColWidth(10, 0)
            .set_ColWidth(11, 0)
            .set_ColWidth(12, 0)
            .set_ColWidth(13, 1200)
            ' Row 0 is the fixed header row. Data starts at row 1.
            .Row = 0
            .Col = 0
            .Text = "Dt. Lei"
            .Col = 1
            .Text = "Nr. Lei"
            .Col = 2
            .Text = "Nro.Recibo"
            .Col = 3
            .Text = "Matrícula"
            .Col = 4
            .Text = "Identif. Pessoa"
            .Col = 5
            .Text = "Matr.eSocial"
            .Col = 6
            .Text = ""
            .Col = 7
            .Text = "Tipo Categoria"
            .Col = 8
            .Text = "Tipo Vínculo"
            .Col = 9
            .Text = "Cód.Categoria"
            .Col = 10
            .Text = ""
            .Col = 11
            .Text = ""
            .Col = 12
            .Text = ""
            .Col = 13
            .Text = "Dt.Efetividade"
        End With

        ' The grid is filled only after the layout above exists.
        Call sMostraGrid()

TrataSaida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' A result of 5 from the error handler retries with the next statement. Anything else
        ' leaves through TrataSaida.
        If oErr.CR_TrataErros(Err.Number, Err.Description & " [" & Err.Source & "]", 0, "CarregaDemonstrativos") = 5 Then Resume Next
        Resume TrataSaida
	End Sub
	
	''' <summary>
	''' Runs the query and copies each returned record into a grid row, adding rows when the records
	''' outnumber the visible ones.
	''' </summary>
	Private Sub sMostraGrid()

        Dim lsTpCategoria As Short
        Dim lsTpVinculo As Short
        Dim liQtdLinha As Short
		Dim liRowAtual As Short
		
		On Error GoTo TrataErro
		
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		
        With grCot
            ' Shrinking to the header row discards old data, so the rows added next start empty.
            .Rows = 1
            ' Sizes rows to the control height, for example 4700 / 235 = 20 rows, giving data rows
            ' 1 to 19.
            .Rows = Me.grCot.Height / 235
        End With

        With oEsoS1202RemRecPAnt
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .cpfTrab = mCPF
            ' The filters must be set before MontaSet opens the record set.
            .TotalSet = True
            Call .MontaSet()
        End With

        ' Preenche o Grid
        liRowAtual = 1
        ' Index of the last existing data row, used below to decide when to add a row.
        liQtdLinha = grCot.Rows - 1

        With oEsoS1202RemRecPAnt

            ' Retorno 0 means a current record is available. LeProximo advances it, and any other
            ' value ends the loop.
            Do While .Retorno = 0

                grCot.Row = liRowAtual
                grCot.Col = 0
                grCot.set_ColAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                ' Dates are shown as day/month/year.
                grCot.Text = VBLibrary.VB6Methods.Format6(.dtLei, "dd/mm/yyyy", 0, 0)
                grCot.Col = 1
                grCot.set_ColAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
                grCot.Text = .NrLei
                grCot.Col = 2
                grCot.set_ColAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .ideRecPgto
                grCot.Col = 3
                grCot.set_ColAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .matricula
                grCot.Col = 4
                grCot.set_ColAlignment(4, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .CodPessoa
                grCot.Col = 6
                grCot.set_ColAlignment(6, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
                grCot.Text = ""
                grCot.Col = 7
                grCot.set_ColAlignment(7, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)

                ' First entry whose code matches wins. If none matches, the cell keeps the blank
                ' it had after the reset.
                For lsTpCategoria = 1 To 11
                    If .ESTipoCategoria = vtESTipoCategoria(lsTpCategoria).CodTipo Then
                        grCot.Text = vtESTipoCategoria(lsTpCategoria).DenTipo
                        Exit For
                    End If
                Next

                grCot.Col = 8
                grCot.set_ColAlignment(8, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)

                ' A code of 0 matches entry 1 first and shows empty text.
                For lsTpVinculo = 1 To 10
                    If .ESTipoVinculo = vtESTipoVinculo(lsTpVinculo).CodTipo Then
                        grCot.Text = vtESTipoVinculo(lsTpVinculo).DenTipo
                        Exit For
                    End If
                Next

                grCot.Col = 9
                grCot.set_ColAlignment(9, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .codCateg
                grCot.Col = 10
                grCot.set_ColAlignment(10, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = ""
                grCot.Col = 11
                grCot.set_ColAlignment(11, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = ""

                grCot.Col = 12
                grCot.Text = .ideChavePeriodo

                grCot.Col = 13
                grCot.set_ColAlignment(13, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = VBLibrary.VB6Methods.Format6(.dtEfLei, "dd/mm/yyyy", 0, 0)

                liRowAtual = liRowAtual + 1

                ' With 20 rows, liQtdLinha is 19. Once row 19 is written, liRowAtual becomes 20,
                ' so Rows becomes 21. One spare empty row is always left after the last record.
                If liRowAtual > liQtdLinha Then
                    liQtdLinha = liRowAtual
                    grCot.Rows = liQtdLinha + 1
                End If

                ' Without this call Retorno never changes and the loop would not end.
                Call .LeProximo()

            Loop

        End With

TrataSaida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' Same retry-or-exit rule as Form_Load. The exit path also clears the hourglass set above.
        If oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaDemonstrativos") = 5 Then Resume Next
        Resume TrataSaida

    End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		
		' *** proc ViewEvtUnLoad80 ***
		
	End Sub
	
	''' <summary>
	''' Enables the detail button only for rows that have a receipt number, and highlights the whole
	''' row.
	''' </summary>
	Private Sub grCot_Click() Handles grCot.Click
		
		On Error Resume Next
		
        With grCot
            .Col = 2
            ' Empty rows, such as the spare rows after the data, have no receipt number and keep
            ' the button disabled.
            If Trim(.Text) = "" Then
                cmdItensRemun.Enabled = False
            Else
                cmdItensRemun.Enabled = True
                ' Selecting from column 0 to the last column highlights the full row. RowSel then
                ' points at this row for cmdItensRemun_Click.
                grCot.Col = 0
                grCot.ColSel = grCot.Cols - 1
            End If
        End With
		
	End Sub
End Class
