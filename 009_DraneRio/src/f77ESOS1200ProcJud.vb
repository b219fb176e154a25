' Shows a worker's judicial-process entries in a three-column grid. The caller sets the CR_
' properties before the form loads. Form_Load then gives oEsoS1200RemPJ its database connection,
' writes the grid headers and calls sMostraGrid. sMostraGrid passes the stored filter values to
' the same object, calls MontaSet, and copies one grid row per record while Retorno stays 0,
' advancing with LeProximo. The toolbar only handles closing the form.
Imports VBLibrary
Imports VBLibrary.VBConstantsHelper
Imports VBLibrary.FunctionsHelper
Imports VBLibrary.ObjectsHelper
Friend Class f77ESOS1200ProcJud
	Inherits VB6Form
	
	''' <summary>
	''' Shared by Form_Load, which sets its connection, and sMostraGrid, which sets the filters and
	''' reads the records.
	''' </summary>
	Dim oEsoS1200RemPJ As New o77EsoS1200RemPJ
	Dim lsUsrPrivInd As String = ""
	
	''' <summary>
	''' These fields are filled by the CR_ setters and are read when the form loads, so the setters
	''' must be called before the form is shown.
	''' </summary>
	Dim mCodEmpresa As String = ""
	Dim mCompetencia As Integer
	Dim mNroFilial As Short
	Dim mDataGeracao As String
	Dim mHoraGeracao As String = ""
	Dim mNomeTrabalhador As String = ""
	Dim mNroMatricula As String = ""
	Dim mCPF As String = ""
	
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
		' Any error shows a message and then resumes at the label that restores the mouse pointer.
		On Error GoTo Form_CRTBAR1_Clicado_Error
		
		' Only the "SAI" key is acted on; any other key just falls through to the pointer reset.
		Select Case button.Key
			Case "SAI"
				Me.Close()
				Exit Sub
		End Select
		
Form_CRTBAR1_Clicado_Resume_Next: 
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
Form_CRTBAR1_Clicado_Error: 
		
		Dim VBErrRet As Short
		VBErrRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Operação", 0)
		
		Resume Form_CRTBAR1_Clicado_Resume_Next
		
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		Me.Icon = CType(CR77LibView.FMDI, VB6Form).Icon
		CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
		CRTBAR1.CR_SetBarra("0000000")
		
		' The connection must be set here, before sMostraGrid calls MontaSet.
		With oEsoS1200RemPJ
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With
		
		lsUsrPrivInd = ""
		
		CR77LibView.CR_s76CenterForm(Me)
		
		stBar_Panel1.Text = "CPF: " & mCPF
		stBar_Panel2.Text = mNomeTrabalhador
		
		grCot.Cols = 3
		' The row count is derived from the grid height: a height of 2300 gives 2300 / 230 = 10
		' rows.
		grCot.Rows = CInt(grCot.Height / 230)
		grCot.FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		grCot.FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		grCot.FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		
		grCot.ColWidth(0) = 3000
		grCot.ColWidth(1) = 3150
		grCot.ColWidth(2) = 2000
		
		' Row 0 is the header row; the data rows start at 1.
		grCot.Row = 0
		grCot.Col = 0
		grCot.Text = "Tp.Processo"
		
		grCot.Col = 1
		grCot.Text = "Nr.Processo"
		
		grCot.Col = 2
		grCot.Text = "Cód.Ind.Suspensão"
		
		sMostraGrid()
		
	End Sub
	
	Private Sub sMostraGrid()
		
		On Error GoTo Form_LoadCheckList_Error
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		Dim lIndice As Short
		Dim lFinal As Short
		
		With grCot
			' Setting Rows to 1 clears the old data while keeping the header, and the grid is then
			' refilled with empty rows; a height of 2350 gives 10 rows, so lFinal starts at 9.
			.Rows = 1
			.Rows = CInt(.Height / 235)
		End With
		
		With oEsoS1200RemPJ
			.DataGeracao = mDataGeracao
			.HoraGeracao = mHoraGeracao
			.CodEmpresa = mCodEmpresa
			.Competencia = mCompetencia
			.cpfTrab = mCPF
			.TotalSet = True
			.MontaSet()
		End With
		
		lIndice = 1
		lFinal = grCot.Rows - 1
		
		With oEsoS1200RemPJ
			' If MontaSet leaves Retorno nonzero, no rows are written and the grid stays blank.
			Do While .Retorno = 0
				grCot.Row = lIndice
				
				grCot.Col = 0
				grCot.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
				' A type of 1 is labelled IRRF, and every other value gets the social-security
				' label.
				If .ProcJudTpTrib = 1 Then
					grCot.Text = CStr(.ProcJudTpTrib) & "-IRRF"
				Else
					grCot.Text = CStr(.ProcJudTpTrib) & "-Contr.Previdência Social"
				End If
				
				grCot.Col = 1
				grCot.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
				grCot.Text = .ProcJudNrProcJud
				
				grCot.Col = 2
				grCot.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
				grCot.Text = .ProcJudCodSusp
				
				lIndice = lIndice + 1
				
				' Once the visible rows are used up, one row is added per record. With lFinal 9,
				' writing row 9 makes lIndice 10, so Rows becomes 11.
				If lIndice > lFinal Then
					lFinal = lIndice
					grCot.Rows = lFinal + 1
				End If
				
				' This advances to the next record; without it, Retorno would never change and the
				' loop would not end.
				.LeProximo()
			Loop
		End With
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
Form_LoadCheckList_Error: 
		Dim vbErrRet As Short
		vbErrRet = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), MsgBoxStyle.OKOnly, "CarregaOutrosVínculos")
		' Choosing Ignore resumes at the next statement; otherwise the pointer is reset and the
		' grid keeps the rows already written.
		If vbErrRet = MsgBoxResult.Ignore Then
			Resume Next
		End If
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
	End Sub
End Class
