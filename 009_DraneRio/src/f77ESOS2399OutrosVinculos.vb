' A form that lists, in a four-column grid, the records its data object returns for one worker:
' the other employers' registration type and number, the remuneration value and the category code.
' The caller fills the write-only CR_ properties before the form loads. Form_Load then gives the
' data object its database connection, fills the status bar and builds the grid header, and
' sMostraGrid passes the stored keys to the data object and reads records one by one into grid
' rows.
Option Strict Off
Option Explicit On

Friend Class f77ESOS2399OutrosVinculos
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' One data object per form: Form_Load sets its connection and sMostraGrid sets its filter
	''' fields before MontaSet.
	''' </summary>
	Dim oEsoS2399RemMV As New o77EsoS2399RemMlVinc
	Dim lsUsrPrivInd As String = ""
	
	''' <summary>
	''' Like the other CR_ setters, this only stores the value; it must be set before Load, since
	''' sMostraGrid reads the stored fields then.
	''' </summary>
	WriteOnly Property CR_DataGeracao() As Object
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property
	Private mDataGeracao As Object
	
	WriteOnly Property CR_HoraGeracao() As String
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set
	End Property
	Private mHoraGeracao As String = ""
	
	WriteOnly Property CR_chvIdentificacao() As String
		Set(ByVal Value As String)
			mchvIdentificacao = Value
		End Set
	End Property
	Private mchvIdentificacao As String = ""
	
	WriteOnly Property CR_CodEmpresa() As String
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	Private mCodEmpresa As String = ""
    Private mNomeTrabalhador As String = ""
    Private mNroMatricula As String = ""

    WriteOnly Property CR_NomeTrabalhador() As String
        Set(ByVal Value As String)
            mNomeTrabalhador = Value
        End Set
    End Property

    WriteOnly Property CR_NroFilial() As Short
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property
    Private mNroFilial As Short


    WriteOnly Property CR_Competencia() As Integer
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property
    Private mCompetencia As Integer

    WriteOnly Property CR_NroMatricula() As String
        Set(ByVal Value As String)
            mNroMatricula = Value
        End Set
    End Property
	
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
	
	''' <summary>
	''' Only the "SAI" key does anything (it closes the form); errors are shown to the user and the
	''' mouse pointer is reset.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo TrataErro
		
		Select Case Button.Key
			Case "SAI" 
				Me.Close()
		End Select
		
Sair: 
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
TrataErro: 
        Dim i As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		GoTo Sair
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load

        'Icone
        Me.Icon = CR77LibView.FMDI.Icon

        'ToolBar
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)

        CRTBAR1.CR_SetBarra("0000000")
		
		
		With oEsoS2399RemMV
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With
		lsUsrPrivInd = ""
		CR77LibView.CR_s76CenterForm(Me)
		stBar_Panel1.Text = "Matrícula: " & mNroMatricula
        stBar_Panel2.Text = mNomeTrabalhador
		
		grCot.Cols = 4
		' The row count comes from the grid height, e.g. a height of 2300 gives 10 rows;
		' sMostraGrid recomputes it with a divisor of 235.
		grCot.Rows = grCot.Height / 230
		grCot.set_FixedAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		grCot.set_FixedAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		grCot.set_FixedAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		grCot.set_FixedAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		grCot.set_ColWidth(0, 1700)
		grCot.set_ColWidth(1, 3100)
		grCot.set_ColWidth(2, 2000)
		grCot.set_ColWidth(3, 1300)
		' Row 0 is the fixed header row, so data starts at row 1.
		grCot.Row = 0
		grCot.Col = 0
		grCot.Text = "Tp.Inscrição"
		grCot.Col = 1
		grCot.Text = "Nr.Inscrição"
		grCot.Col = 2
		grCot.Text = "Valor Remuneração"
		grCot.Col = 3
		grCot.Text = "Cód.Categoria"
		sMostraGrid()
		
	End Sub
	
	Private Sub sMostraGrid()
		On Error GoTo TrataErro
		
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		With grCot
			' Dropping to one row clears earlier data while keeping the header; blank rows are
			' then added again to fill the visible height.
			.Rows = 1
			.Rows = .Height / 235
		End With
		
		With oEsoS2399RemMV
			.DataGeracao = mDataGeracao
			.HoraGeracao = mHoraGeracao
			.CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .chvIdentificacao = mchvIdentificacao
			.TotalSet = True
			' MontaSet opens the result set; the loop below runs while Retorno is 0, and LeProximo
			' advances to the next record.
			.MontaSet()
		End With
		Dim mCont As Short = 1
		Dim mQuant As Short
		
        ' mQuant is the index of the last row available; mCont is the next row to write.
        mQuant = grCot.Rows - 1

        With oEsoS2399RemMV
            While .Retorno = 0

                grCot.Row = mCont
                grCot.Col = 0
                grCot.set_ColAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                ' Type 1 is labelled CNPJ and any other value CPF, e.g. 2 shows "2-CPF".
                If .OutrRemTpInsc = 1 Then
                    grCot.Text = .OutrRemTpInsc & "-CNPJ"
                Else
                    grCot.Text = .OutrRemTpInsc & "-CPF"
                End If
                grCot.Col = 1
                grCot.set_ColAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .OutrRemNrInsc
                grCot.Col = 2
                grCot.set_ColAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
                ' The value is shown with thousands grouping and two decimals, e.g. 1234.5 becomes
                ' "1,234.50" in this pattern.
                grCot.Text = VBLibrary.VB6Methods.Format6(.OutrRemVlrRemunOE, "#,##0.00", 0, 0)
                grCot.Col = 3
                grCot.set_ColAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .CodCateg

                mCont = mCont + 1

                ' The grid grows when rows run out, e.g. with 10 rows (mQuant 9), writing row 9
                ' makes mCont 10, so Rows becomes 11 and the next record has a row.
                If mCont > mQuant Then
                    mQuant = mCont
                    grCot.Rows = mQuant + 1
                End If

                .LeProximo()
            End While
        End With

ProximaCot:
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
TrataErro: 
        ' A result of 5 resumes at the statement after the failing one, which may continue the
        ' loop; any other result leaves with the pointer reset.
        Dim i As Short = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaOutrosVínculos")
		If i = 5 Then
			Resume Next
		End If
		GoTo ProximaCot
	End Sub
	
	''' <summary>
	''' Unloading needs no cleanup here; Cancel is left unchanged.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		
	End Sub
End Class
