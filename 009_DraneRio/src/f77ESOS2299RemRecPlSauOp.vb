' A form that lists, for one worker's payment receipt, the health plan operator rows returned by a
' data object, and opens a dependents form for the row the user picks. Callers set the CR_
' write-only properties before showing it. Form_Load points the data object at the session's
' database, fills the status bar and grid headers, then calls sMostraGrid, which passes the stored
' keys to the data object and reads records until Retorno is nonzero. Clicking a filled row
' enables cmdPlanoSaudeDep, which hands the same keys and that row's column 3 to the dependents
' form.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Class f77ESOS2299RemRecPlSauOp
	Inherits VB6Form
	''' <summary>
	''' Shared by Form_Load, which sets its connection and class, and sMostraGrid, which sets its
	''' keys and reads records from it.
	''' </summary>
	Dim oEsoS2299RemRecPlSauOp As New o77EsoS2299RemRecPlSauOp
	Dim lsUsrPrivInd As String = ""
	Dim mCodEmpresa As String = ""
	Dim mCompetencia As Integer
	Dim mNroFilial As Short
	''' <summary>
	''' Kept as Object and passed on unchanged to the data object and the dependents form.
	''' </summary>
	Dim mDataGeracao As Object
	Dim mHoraGeracao As String = ""
	Dim mNomeTrabalhador As String = ""
	Dim mNroMatricula As String = ""
	Dim mnroRecibo As String = ""
	Dim mchvIdentificacao As String = ""
	Dim mCodPessoa As Integer
    Dim mCPF As String = ""
	''' <summary>
	''' Lookup from establishment registration type code to the text shown in grid column 0. Only
	''' indexes 1 to 4 are filled in Form_Load.
	''' </summary>
	Dim vtESTipoInscricao() As TD_ESTipoInscricao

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
	''' These setters only store values. Form_Load and sMostraGrid read them, so they must be set
	''' before the form loads.
	''' </summary>
	Public WriteOnly Property CR_DataGeracao() As Object
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property
    Public WriteOnly Property CR_ChvIdentificacao() As String
        Set(ByVal Value As String)
            mchvIdentificacao = Value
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
	''' Errors are skipped, so a failed assignment leaves that dependents property unset. Show(1)
	''' opens the dependents form modally, and this handler returns only when that form closes.
	''' </summary>
	Private Sub cmdPlanoSaudeDep_Click() Handles cmdPlanoSaudeDep.Click
		On Error Resume Next
		f77ESOS2299RemRecPlSauOpDep.CR_DataGeracao = mDataGeracao
		f77ESOS2299RemRecPlSauOpDep.CR_HoraGeracao = mHoraGeracao
		f77ESOS2299RemRecPlSauOpDep.CR_CodEmpresa = mCodEmpresa
		f77ESOS2299RemRecPlSauOpDep.CR_Competencia = mCompetencia
        f77ESOS2299RemRecPlSauOpDep.CR_NroMatricula = mNroMatricula
		f77ESOS2299RemRecPlSauOpDep.CR_NomeTrabalhador = mNomeTrabalhador
        f77ESOS2299RemRecPlSauOpDep.CR_ChvIdentificacao = mchvIdentificacao
		f77ESOS2299RemRecPlSauOpDep.CR_NroRecibo = mnroRecibo
        ' RowSel is the row that grCot_Click selected, and column 3 holds that row's operator
        ' CNPJ.
        f77ESOS2299RemRecPlSauOpDep.CR_CnpjOperadora = grCot.get_TextMatrix(grCot.RowSel, 3)
		f77ESOS2299RemRecPlSauOpDep.Show(1, Nothing)
	End Sub
	
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo L1

		' "SAI" is the only key handled. It closes the form, and other keys do nothing.
		Select Case Button.Key
			Case "SAI"
				Me.Close()
		End Select
		
L0: 
        MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub 
		
L1: 
		Dim bResult As Short
		' Any error is reported through CR_ExibeErros, and then L0 restores the pointer.
		bResult = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume L0
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CR77LibView.FMDI.Icon
        
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")

		With oEsoS2299RemRecPlSauOp
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
		End With

		lsUsrPrivInd = ""
		CR_s76CenterForm(Me)

		stBar_Panel1.Text = "Matr.: " & mNroMatricula
		stBar_Panel2.Text = mNomeTrabalhador
		stBar_Panel3.Text = mnroRecibo
		
        ' ReDim with 10 gives indexes 0 to 10, which matches the 1 to 10 scan in sMostraGrid.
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
		' Sets the starting row count from the grid height, for example a height of 2300 gives 10
		' rows. sMostraGrid recomputes this using 235.
		grCot.Rows = Me.grCot.Height / 230
		
        grCot.set_FixedAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)

		grCot.set_ColWidth(0, 2150)
		grCot.set_ColWidth(1, 2200)
		grCot.set_ColWidth(2, 2200)
		grCot.set_ColWidth(3, 2200)
		grCot.set_ColWidth(4, 2100)
		grCot.set_ColWidth(5, 2200)

        ' Row 0 is the header row, and the data rows start at 1.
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
		grCot.Text = "Registro ANS"
		grCot.Col = 5
		grCot.Text = "Valor Titular"
		
        sMostraGrid()
	End Sub
	
    ''' <summary>
    ''' Clears the grid and reloads it. Each record from the data object fills one row, and rows are
    ''' added when the records outnumber the visible rows.
    ''' </summary>
    Private Sub sMostraGrid()
        On Error GoTo sMostraGrid_Erro

        Dim K As Short
		
        Dim lifinal As Short, LiInicial As Short
		
        MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
        With grCot
            ' Dropping to 1 row discards the old data rows before the grid is resized to fit its
            ' height.
            .Rows = 1
            .Rows = .Height / 235
        End With
		
        With oEsoS2299RemRecPlSauOp
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .chvIdentificacao = mchvIdentificacao
            .ideRecPgto = mnroRecibo
            ' The loop below treats Retorno = 0 after MontaSet or LeProximo as meaning a current
            ' record is available.
            .TotalSet = True
            .MontaSet()
        End With
		
        ' LiInicial is the next row to fill, and lifinal is the last row that already exists.
        LiInicial = 1
        lifinal = grCot.Rows - 1
		
        With oEsoS2299RemRecPlSauOp

            Do While .Retorno = 0
                grCot.Row = LiInicial
                grCot.Col = 0
                grCot.set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                For K = 1 To 10
                    ' If no entry matches, the cell keeps whatever it held after the reset above.
                    If .ideEstabLotTpInsc = vtESTipoInscricao(K).CodTipo Then
                        grCot.Text = vtESTipoInscricao(K).DenTipo
                        Exit For
                    End If
                Next
                ' Columns 0 to 2 are marked mergeable, so repeated establishment values in
                ' consecutive rows can display as one cell.
                grCot.set_MergeCol(0, True)

                grCot.Col = 1
                grCot.set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .ideEstabLotNrInsc
                grCot.set_MergeCol(1, True)

                grCot.Col = 2
                grCot.set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .ideEstabLotCodLotacao
                grCot.set_MergeCol(2, True)

                grCot.Col = 3
                grCot.set_ColAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .cnpjOper
                grCot.Col = 4
                grCot.set_ColAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .regANS
                grCot.Col = 5
                grCot.set_ColAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
                ' For example, 1234.5 becomes "1,234.50", with separators following the locale.
                grCot.Text = VB6Methods.Format6(.vrPgTit, "#,##0.00", 0, 0)

                LiInicial = LiInicial + 1
                ' Grows the grid one row at a time. With Rows = 10, lifinal is 9. After row 9 is
                ' filled, LiInicial becomes 10, so Rows is set to 11 and the next record goes into
                ' row 10.
                If LiInicial > lifinal Then
                    lifinal = LiInicial
                    grCot.Rows = lifinal + 1
                End If

                ' Advancing here is what lets Retorno eventually become nonzero. Without it, the
                ' loop would not end.
                .LeProximo()
            Loop
        End With

        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

sMostraGrid_Erro:

        Dim bResult As Short
        bResult = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaPlSaudeDemonstrativos")
        ' A result of 5 resumes at the next statement. Any other result exits, and the grid keeps
        ' the rows already loaded.
        If bResult = 5 Then
            Resume Next
        End If
        MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
	
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
	End Sub
	
    ''' <summary>
    ''' A row with a blank column 1 holds no record, so the button is disabled. For a filled row,
    ''' the whole row is selected, which sets the RowSel that cmdPlanoSaudeDep reads.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        On Error Resume Next

        With grCot
            .Col = 1
            If VB.Trim(.Text) = "" Then
                cmdPlanoSaudeDep.Enabled = False
            Else
                cmdPlanoSaudeDep.Enabled = True
                grCot.Col = 0
                grCot.ColSel = grCot.Cols - 1
            End If
        End With
    End Sub
End Class
