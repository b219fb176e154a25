' A form that lists, for one worker, the entries returned by the o77EsoS1200RemMV object:
' inscription type and number, remuneration value and category code. The caller sets the
' write-only CR_ properties first; Form_Load then wires the data object to the session connection,
' builds the grid header and calls sMostraGrid. sMostraGrid copies the stored generation date and
' time, company, competence and CPF into the data object, opens its set and reads one record per
' grid row until Retorno turns nonzero. The toolbar's "SAI" button closes the form.
Partial Friend Class f77ESOS1200OutrosVinculos
	Inherits VBLibrary.VB6Form

	''' <summary>
	''' Shared by Form_Load, which gives it the session connection and class, and sMostraGrid, which
	''' sets its filters and walks its records.
	''' </summary>
	Private oEsoS1200RemMV As New o77EsoS1200RemMV

	Private lsUsrPrivInd As String = ""

	Private mCodEmpresa As String = ""
	Private mCompetencia As Integer

	Private mNroFilial As Short

	Private mDataGeracao As String

	Private mHoraGeracao As String = ""

	Private mNomeTrabalhador As String = ""
	Private mNroMatricula As String = ""
	Private mCPF As String = ""

	''' <summary>
	''' These setters only store values, so they must be called before the form loads, when
	''' sMostraGrid reads them.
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

	Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		Dim iResp As Short

		' ERRO
		On Error GoTo ErroLbl

		' Only "SAI" does anything; any other key falls through to SaidaLbl, which just restores
		' the cursor.
		Select Case button.Key
			Case "SAI"
				Me.Close()
				Exit Sub
		End Select

SaidaLbl:
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub

ErroLbl:
		' Errors are shown through CR_ExibeErros, and then control resumes at SaidaLbl.
		iResp = CShort(CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0))
		Resume SaidaLbl

	End Sub

	Private Sub Form_Load() Handles MyBase.Load
		Me.Icon = CType(CR77LibView.FMDI, VBLibrary.VB6Form).Icon
		CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
		CRTBAR1.CR_SetBarra("0000000")

		With oEsoS1200RemMV
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With

		lsUsrPrivInd = ""

		CR77LibView.CR_s76CenterForm(Me)

		stBar_Panel1.Text = "CPF: " & mCPF
		stBar_Panel2.Text = mNomeTrabalhador

		With grCot
			.Cols = 4
			' Sizes the row count to fill the grid, e.g. a height of 2300 gives 10 rows: the
			' header plus 9 blank rows.
			.Rows = CInt(.Height / 230)
			.FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColWidth(0) = 1700
			.ColWidth(1) = 3100
			.ColWidth(2) = 2000
			.ColWidth(3) = 1300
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
		' ERRO
		On Error GoTo ErroLbl

		Dim Resposta As Short
		Dim iRow As Short
		Dim iRowMax As Short

		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

		With grCot
			' Shrinking to 1 row first drops any earlier data rows before blank rows are added
			' back to fill the height.
			.Rows = 1
			.Rows = CInt(.Height / 235)
		End With

		With oEsoS1200RemMV
			.DataGeracao = mDataGeracao
			.HoraGeracao = mHoraGeracao
			.CodEmpresa = mCodEmpresa
			.Competencia = mCompetencia
			.cpfTrab = mCPF
			.TotalSet = True
			' MontaSet opens the record set that the loop below reads, using the filters set just
			' above.
			.MontaSet()
		End With

		iRow = 1
		iRowMax = CShort(grCot.Rows - 1)

		With oEsoS1200RemMV
			' Retorno 0 means a current record exists; LeProximo at the end of each pass moves on
			' and updates it.
			Do Until .Retorno <> 0
				grCot.Row = iRow
				grCot.Col = 0
				grCot.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
				' Type 1 shows as CNPJ and any other value as CPF, e.g. 2 becomes "2-CPF".
				If .OutrRemTpInsc = 1 Then
					grCot.Text = CStr(.OutrRemTpInsc) & "-" & "CNPJ"
				Else
					grCot.Text = CStr(.OutrRemTpInsc) & "-" & "CPF"
				End If
				grCot.Col = 1
				grCot.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
				grCot.Text = .OutrRemNrInsc
				grCot.Col = 2
				grCot.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
				' Two decimals with thousands grouping, e.g. 1234.5 becomes "1,234.50" under the
				' current locale's separators.
				grCot.Text = VBLibrary.VB6Methods.Format6(.OutrRemVlrRemunOE, "#,##0.00", 0, 0)
				grCot.Col = 3
				grCot.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
				grCot.Text = .CodCateg

				iRow += 1
				' Grows the grid one row at a time once the visible rows run out, e.g. with Rows
				' 10, filling row 9 makes iRow 10, so Rows becomes 11.
				If iRow > iRowMax Then
					iRowMax = iRow
					grCot.Rows = iRowMax + 1
				End If

				.LeProximo()
			Loop
		End With

		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub

ErroLbl:
		Resposta = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaOutrosVínculos")
		' A response of 5 retries from the statement after the failing one; any other response
		' restores the cursor and leaves.
		If Resposta = 5 Then
			Resume Next
		End If
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

	End Sub

	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
	End Sub

End Class
