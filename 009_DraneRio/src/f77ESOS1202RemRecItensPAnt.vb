' Shows one worker's receipt items in a ten-column read-only grid, with the worker details in the
' status bar. The caller sets the CR_ properties before the form loads. Form_Load connects the
' data object to the session database, fills the status bar and grid headers, builds the
' inscription-type lookup, and then calls sMostraGrid. sMostraGrid passes the stored values to the
' data object, calls MontaSet, and writes one grid row per record until Retorno is nonzero. The
' toolbar handler acts only on the SAI key, which closes the form.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class f77ESOS1202RemRecItensPAnt
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Data source for the grid. Form_Load sets its connection and class, and sMostraGrid sets its
	''' filter values before calling MontaSet.
	''' </summary>
	Private oEsoS1202RemRecItPAnt As New o77EsoS1202RemRecItPAnt
	Private lsUsrPrivInd As String = ""
	Private mCodEmpresa As String = ""
	Private mCompetencia As Integer
	Private mNroFilial As Short
	Private mDataGeracao As String
	Private mHoraGeracao As String = ""
	Private mNomeTrabalhador As String = ""
	Private mNroMatricula As String = ""
	Private mnroRecibo As String = ""
	Private mCPF As String = ""
	Private mCodPessoa As Integer
	''' <summary>
	''' Lookup from an inscription type code to its display label. Form_Load fills indices 1 to 4
	''' and leaves 5 to 10 unset.
	''' </summary>
	Private vtESTipoInscricao() As TD_ESTipoInscricao
    Private mnrLei As String = ""
    Private mDataLei As String
    Private mChavePeriodo As String = ""
	
	''' <summary>
	''' The write-only properties only store their values. They must be set before Load, because
	''' Form_Load and sMostraGrid read the fields. CR_NrLei, CR_DataLei and CR_NroRecibo only feed
	''' the status bar panels.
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
	
	Public WriteOnly Property CR_NrLei() As String
		Set(ByVal Value As String)
			mnrLei = Value
		End Set
	End Property
	
	Public WriteOnly Property CR_ChavePeriodo() As String
		Set(ByVal Value As String)
			mChavePeriodo = Value
		End Set
	End Property
	
	
	Public WriteOnly Property CR_DataLei() As String
		Set(ByVal Value As String)
			mDataLei = Value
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
	''' Only the SAI key has an action, and it closes the form. Any other key falls through and
	''' resets the mouse pointer.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo trata_erro
		
		Select Case button.Key
			Case "SAI"
				Me.Close()
				Exit Sub
		End Select
		
trata_saida: 
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
trata_erro: 
		' Shows the error with an OK-only critical box, then resumes at trata_saida so the pointer
		' is restored.
		Dim Bus As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Operação", 0)
		Resume trata_saida
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		Me.Icon = CR77LibView.FMDI.Icon
		CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
		CRTBAR1.CR_SetBarra("0000000")
		With oEsoS1202RemRecItPAnt
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With

		lsUsrPrivInd = ""
		
		CR77LibView.CR_s76CenterForm(Me)
		
		stBar_Panel1.Text = "CPF: " & mCPF
		stBar_Panel2.Text = "Matr.: " & mNroMatricula

		stBar_Panel3.Text = mNomeTrabalhador
		stBar_Panel4.Text = "Lei: " & mnrLei
		stBar_Panel5.Text = mDataLei
		stBar_Panel6.Text = mnroRecibo

		' ReDim with 10 gives indices 0 to 10, which covers the 1 To 10 scan in sMostraGrid.
		ReDim vtESTipoInscricao(10)
		vtESTipoInscricao(1).CodTipo = 1
		vtESTipoInscricao(1).DenTipo = "1-CNPJ"
		
		vtESTipoInscricao(2).CodTipo = 2
		vtESTipoInscricao(2).DenTipo = "2-CPF"
		
		vtESTipoInscricao(3).CodTipo = 3
		vtESTipoInscricao(3).DenTipo = "3-CAEPF"
		
		vtESTipoInscricao(4).CodTipo = 4
		vtESTipoInscricao(4).DenTipo = "4-CNO"		
		
		' Fits the starting row count to the control height. For example, a height of 4600 divided
		' by 230 gives 20 rows. sMostraGrid recomputes this with 235.
		grCot.Cols = 10
		grCot.Rows = grCot.Height / 230
		grCot.FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		grCot.FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		grCot.FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		grCot.FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		grCot.FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		grCot.FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		grCot.FixedAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		grCot.FixedAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		grCot.FixedAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		grCot.FixedAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		
		grCot.ColWidth(0) = 1200
		grCot.ColWidth(1) = 1250
		grCot.ColWidth(2) = 1700
		' A width of 0 hides column 3. Each data row still writes an empty string into it.
		grCot.ColWidth(3) = 0
		grCot.ColWidth(4) = 1100
		grCot.ColWidth(5) = 4000
		grCot.ColWidth(6) = 1100
		grCot.ColWidth(7) = 1150
		grCot.ColWidth(8) = 1200
		grCot.ColWidth(9) = 1600

		' Text always writes to the cell at the current Row and Col, so each header sets Col
		' before assigning Text.
		grCot.Row = 0
		grCot.Col = 0
		
		grCot.Text = "Período"
		
		grCot.Col = 1
		grCot.Text = "Tp.Estab."
	

		grCot.Col = 2
		grCot.Text = "Nro. Inscr. Estab."

		grCot.Col = 3
		grCot.Text = ""
		
		grCot.Col = 4
		grCot.Text = "Cód.Rubrica"
		
		grCot.Col = 5
		grCot.Text = "Denominação Rubrica"

		grCot.Col = 6
		grCot.Text = "Quantidade"
		
		grCot.Col = 7
		grCot.Text = "Fator"
		
		grCot.Col = 8
		grCot.Text = "Valor Unitário"
		
		grCot.Col = 9
		grCot.Text = "Valor Rubrica"
		
		sMostraGrid()
	End Sub
	
	Private Sub sMostraGrid()
		
		On Error GoTo trata_erro
		Dim liTipo As Short
		Dim liLin As Short
		Dim liLinMax As Short
		
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		
		With grCot
			' Setting Rows to 1 first drops any rows from an earlier fill and keeps only the
			' header row. The count is then rebuilt from the height: for 4000 / 235 = 17.02, the
			' implicit conversion gives 17 rows.
			.Rows = 1
			.Rows = .Height / 235
		End With
		
		With oEsoS1202RemRecItPAnt
			.DataGeracao = mDataGeracao
			.HoraGeracao = mHoraGeracao
			.CodEmpresa = mCodEmpresa
			.Competencia = mCompetencia
			.cpfTrab = mCPF
			.CodPessoa = mCodPessoa
			.ideChavePeriodo = mChavePeriodo
			' TotalSet is set before MontaSet builds the record set from the filter values above.
			.TotalSet = True
			.MontaSet()
		End With
		
		liLin = 1
		liLinMax = grCot.Rows - 1
		With oEsoS1202RemRecItPAnt
			' Each pass writes the current record into row liLin and then calls LeProximo. The
			' loop stops once Retorno is no longer 0, so an empty result leaves only the header.
			Do While .Retorno = 0
				
				grCot.Row = liLin
				
				grCot.Col = 0
				grCot.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
				grCot.Text = .perRef
                ' Columns 0 to 3 are marked mergeable, so repeated period and establishment values
                ' in adjacent rows can display as one cell.
                grCot.MergeCol(0) = True

				grCot.Col = 1
				
				grCot.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
				
				' The scan stops at the first entry whose code matches. If nothing matches among
				' entries 1 to 4, the cell keeps the blank it got from the row reset.
				For liTipo = 1 To 10
					
					If .ideEstabLotTpInsc = vtESTipoInscricao(liTipo).CodTipo Then
						grCot.Text = vtESTipoInscricao(liTipo).DenTipo
						Exit For
					End If
					
				Next liTipo
				grCot.MergeCol(1) = True
				
				grCot.Col = 2
				
				grCot.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
				grCot.Text = .ideEstabLotNrInsc
				grCot.MergeCol(2) = True

				grCot.Col = 3
				grCot.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
				grCot.Text = ""
				grCot.MergeCol(3) = True
				
				grCot.Col = 4
				grCot.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
				
				grCot.Text = .codRubr
				
				grCot.Col = 5
				grCot.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
				
                ' The rubric name is looked up once per row, always with "000" as the first
                ' argument.
                grCot.Text = CR77Lib.oModObj.CR_fGetRubNome("000", .codRubr)
				
				grCot.Col = 6
				grCot.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
				' Numbers get thousands separators and two decimals, so 1234.5 shows as
				' "1,234.50".
				grCot.Text = VBLibrary.VB6Methods.Format6(.qtdRubr, "#,##0.00", 0, 0)
				
				grCot.Col = 7
				grCot.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
				grCot.Text = VBLibrary.VB6Methods.Format6(.fatorRubr, "#,##0.00", 0, 0)
				
				grCot.Col = 8
				grCot.ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
				grCot.Text = VBLibrary.VB6Methods.Format6(.vrUnit, "#,##0.00", 0, 0)
				
				grCot.Col = 9
				grCot.ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
				grCot.Text = VBLibrary.VB6Methods.Format6(.vrRubr, "#,##0.00", 0, 0)
				
				liLin = liLin + 1
				
				' Grows the grid one row at a time so the next record always has a row. For
				' example, with Rows = 20, liLinMax is 19. After row 19 is written, liLin becomes
				' 20, so Rows becomes 21.
				If liLin > liLinMax Then
					liLinMax = liLin
					grCot.Rows = liLinMax + 1
				End If
				
				.LeProximo()
				
			Loop 
		End With
		
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
trata_erro: 
		
		' CR_TrataErros returns an action code. A result of 5 resumes at the statement after the
		' failure. Any other result restores the pointer and leaves the grid partly filled.
		liTipo = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaItensDemonstrativos")
		If liTipo = 5 Then
			Resume Next
		End If
		
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		
	End Sub
	
	''' <summary>
	''' A click on a row whose column 1 is blank does nothing. Otherwise the selection runs from
	''' column 0 to the last column, which highlights the whole clicked row. Errors are ignored.
	''' </summary>
	Private Sub grCot_Click() Handles grCot.Click
		
		On Error Resume Next
		
		With grCot
			.Col = 1
			If Trim(.Text) = "" Then
				Exit Sub
			End If
		End With
		
		grCot.Col = 0
		grCot.ColSel = grCot.Cols - 1
		
		
	End Sub
	
	


End Class
