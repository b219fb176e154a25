' Shows, in a grid, the payment records that o77EsoS1202RemRec returns for the company,
' competence, generation date and time and CPF set through the CR_ properties, and opens detail
' forms for the chosen row. The caller sets the write-only properties before the form loads.
' Form_Load gives the data object its connection, builds the category and link-type lookup tables
' and the grid headers, then calls sMostraGrid. sMostraGrid passes the stored filters to the data
' object, calls MontaSet and reads one record per LeProximo until Retorno is no longer 0. A grid
' click turns on the two detail buttons only for rows that hold data, and each button passes the
' stored values plus the selected row's cells to a modal form.
Option Strict Off
Option Explicit On

Imports WAppDOT.Bibliotecas
Imports VBLibrary
Friend Class f77ESOS1202RemRec
	Inherits VB6Form
	
	''' <summary>
	''' Gets its connection in Form_Load and its filters in sMostraGrid, which must happen before
	''' MontaSet. Its Retorno and LeProximo then drive the grid fill loop.
	''' </summary>
	Dim oEsoS1202RemRec As New o77EsoS1202RemRec
	Dim lsUsrPrivInd As String = ""
	
	Dim mCodEmpresa As String = ""
	Dim mCompetencia As Integer
	Dim mNroFilial As Short
	
	Dim mDataGeracao As String
	Dim mHoraGeracao As String = ""
	
	Dim mNomeTrabalhador As String = ""
	Dim mNroMatricula As String = ""
	Dim mCPF As String = ""
	
	Dim vtESTipoCategoria() As TD_ESTipoCategoria
	Dim vtESTipoVinculo() As TD_ESTipoVinculo

    ''' <summary>
    ''' The CR_ setters only store values. Form_Load and sMostraGrid read them at load time, so they
    ''' must be set before the form is shown.
    ''' </summary>
    Public WriteOnly Property CR_DataGeracao() As String
        Set(value As String)
            mDataGeracao = value
        End Set
    End Property

    Public WriteOnly Property CR_HoraGeracao() As String
        Set(value As String)
            mHoraGeracao = value
        End Set
    End Property

    Public WriteOnly Property CR_CPF() As String
		Set(ByVal Value As String)
			mCPF = Value
		End Set
	End Property

    Public WriteOnly Property CR_CodEmpresa() As String
        Set(value As String)
            mCodEmpresa = value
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
	''' Only reachable once grCot_Click has found text in column 1 and enabled the button. The
	''' selected row supplies the receipt (column 0), the registration (column 1) and the person id
	''' (column 2), and the shared filters come from this form's fields. Show(1, ...) opens the
	''' items form modally.
	''' </summary>
	Private Sub cmdItensRemun_Click() Handles cmdItensRemun.Click
		On Error Resume Next
		
		f77ESOS1202RemRecItens.CR_DataGeracao = mDataGeracao
		f77ESOS1202RemRecItens.CR_HoraGeracao = mHoraGeracao
		f77ESOS1202RemRecItens.CR_CodEmpresa = mCodEmpresa
		f77ESOS1202RemRecItens.CR_Competencia = mCompetencia
		
		f77ESOS1202RemRecItens.CR_NroMatricula = grCot.TextMatrix(grCot.RowSel, 1)
		f77ESOS1202RemRecItens.CR_NomeTrabalhador = mNomeTrabalhador
		f77ESOS1202RemRecItens.CR_CPF = mCPF
		
		f77ESOS1202RemRecItens.CR_NroRecibo = grCot.TextMatrix(grCot.RowSel, 0)
		' Under On Error Resume Next, if CInt cannot convert column 2, this assignment is skipped
		' and the form still opens.
		f77ESOS1202RemRecItens.CR_CodPessoa = CInt(grCot.TextMatrix(grCot.RowSel, 2))
		
		f77ESOS1202RemRecItens.Show(1, Nothing)
	End Sub
	
	''' <summary>
	''' Does the same handoff as cmdItensRemun_Click, with the same columns and fields, but targets
	''' the health-plan form.
	''' </summary>
	Private Sub cmdPlanoSaude_Click() Handles cmdPlanoSaude.Click
		On Error Resume Next
		
		f77ESOS1202RemRecPlSauOp.CR_DataGeracao = mDataGeracao
		f77ESOS1202RemRecPlSauOp.CR_HoraGeracao = mHoraGeracao
		f77ESOS1202RemRecPlSauOp.CR_CodEmpresa = mCodEmpresa
		f77ESOS1202RemRecPlSauOp.CR_Competencia = mCompetencia
		
		f77ESOS1202RemRecPlSauOp.CR_NroMatricula = grCot.TextMatrix(grCot.RowSel, 1)
		f77ESOS1202RemRecPlSauOp.CR_NomeTrabalhador = mNomeTrabalhador
		f77ESOS1202RemRecPlSauOp.CR_CPF = mCPF
		
		f77ESOS1202RemRecPlSauOp.CR_NroRecibo = grCot.TextMatrix(grCot.RowSel, 0)
		f77ESOS1202RemRecPlSauOp.CR_CodPessoa = CInt(grCot.TextMatrix(grCot.RowSel, 2))
		
		f77ESOS1202RemRecPlSauOp.Show(1, Nothing)
	End Sub
	
	''' <summary>
	''' Only the "SAI" key is handled. Any error is shown through CR_ExibeErros, and Resume L0 still
	''' resets the mouse pointer.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal button As VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo L1
		Select Case button.Key
			Case "SAI"
				Me.Close()
		End Select
L0: 
		MousePointer = VBRUN.MousePointerConstants.vbDefault
Exit Sub 
L1: 
		Dim X As Short
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Operação", 0)
		Resume L0
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		Me.Icon = CR77LibView.FMDI.Icon
		
		CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
		CRTBAR1.CR_SetBarra("0000000")
		
		oEsoS1202RemRec.BDConexao = CR77LibLogin.HSIS.BDConexao
		oEsoS1202RemRec.BDClasse = CR77LibLogin.HSIS.BDClasse
		
		lsUsrPrivInd = ""
		
		CR77LibView.CR_s76CenterForm(Me)
		
		stBar_Panel1.Text = "CPF: " & mCPF
		stBar_Panel2.Text = mNomeTrabalhador
		
		' ReDim (11) gives indices 0 to 11. Only 1 to 11 are filled, matching the 1-to-11 scan in
		' sMostraGrid, and index 0 is never read. Entry 1 maps code 0 to empty text.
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
		
		' ReDim (10) gives indices 0 to 10, but only 1 to 5 are filled. Entries 6 to 10 keep
		' CodTipo 0. The scan stops at the first match, so code 0 always hits entry 1.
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
		
		With grCot
			.Cols = 10
			' Sizes the initial row count to the grid height at 230 per row. For example, a height
			' of 4600 gives 20 rows: the header plus 19 empty rows.
			.Rows = CInt(grCot.Height / 230)
			
			.Row = 0
			.Col = 0
			.FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColWidth(0) = 3000
            .Text = "Nro.Recibo"
			
			.Row = 0
			.Col = 1
			.FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColWidth(1) = 1200
            .Text = "Matrícula"
			
			.Row = 0
			.Col = 2
			.FixedAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColWidth(2) = 1200
            .Text = "Identif. Pessoa"
			
			.Row = 0
			.Col = 3
			.FixedAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColWidth(3) = 1600
            .Text = "Matr.eSocial"

			.Row = 0
			.Col = 4
			.FixedAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColWidth(4) = 1500
            .Text = "Valor Pagamento"
			
			.Row = 0
			.Col = 5
			.FixedAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColWidth(5) = 2500
            .Text = "Tipo Categoria"
			
			.Row = 0
			.Col = 6
			.FixedAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColWidth(6) = 2500
            .Text = "Tipo Vínculo"
			
			.Row = 0
			.Col = 7
			.FixedAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColWidth(7) = 1300
			.Text = "Cód.Categoria"
			
			.Row = 0
			.Col = 8
			.FixedAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			' Columns 8 and 9 have zero width, so they are hidden. sMostraGrid writes empty text
			' into them for each row.
			.ColWidth(8) = 0
			.Text = ""
			
			.Row = 0
			.Col = 9
			.FixedAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColWidth(9) = 0
			.Text = ""
		End With

		sMostraGrid()
	End Sub
	
	Private Sub sMostraGrid()
		On Error GoTo L0
		
		MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		With grCot
			' Setting Rows to 1 drops every data row, so re-adding rows gives blank cells before
			' the fill. The divisor here is 235, not the 230 used in Form_Load.
			.Rows = 1
			.Rows = CInt(.Height / 235)
		End With
		
		With oEsoS1202RemRec
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
			.Competencia = mCompetencia
			
            .cpfTrab = mCPF

            .TotalSet = True
			.MontaSet()
		End With
		
		' Both i and j are Short. i is the next row to write, starting just below header row 0. j
		' is the last row index that currently exists.
		Dim i, j As Short
		i = 1
		j = CShort(grCot.Rows - 1)
		
		With oEsoS1202RemRec
			' The loop runs while the data object reports Retorno 0. If MontaSet finds nothing, no
			' rows are written and the padding rows stay blank.
			Do While .Retorno = 0
                grCot.Row = i
                grCot.Col = 0
                grCot.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
               
                grCot.Text = .ideRecPgto
                grCot.Col = 1
                grCot.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .matricula
                grCot.Col = 2
                grCot.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .CodPessoa
                grCot.Col = 3
                grCot.ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .matrESocial
                grCot.Col = 4
                grCot.ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
                grCot.Text = VB6Methods.Format6(.vrRec, "#,##0.00", 0, 0)
                grCot.Col = 5
                grCot.ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                ' A linear scan over the lookup table. If no CodTipo matches, the cell keeps its
                ' blank text.
                For X As Short = 1 To 11
                    If .ESTipoCategoria = vtESTipoCategoria(X).CodTipo Then
                        grCot.Text = vtESTipoCategoria(X).DenTipo
                        Exit For
                    End If
                Next
                grCot.Col = 6
                grCot.ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                ' For example, ESTipoVinculo 9 matches entry 5 and shows "9-Outros". A code of 4
                ' matches no entry, so the cell stays blank.
                For X As Short = 1 To 10
                    If .ESTipoVinculo = vtESTipoVinculo(X).CodTipo Then
                        grCot.Text = vtESTipoVinculo(X).DenTipo
                        Exit For
                    End If
                Next
                grCot.Col = 7
                grCot.ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codCateg

                grCot.Col = 8
                grCot.ColAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = ""

                grCot.Col = 9
                grCot.ColAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = ""

                ' Grows the grid one row at a time once the padding rows run out. For example,
                ' with Rows 20, j is 19. After row 19 is written, i becomes 20, which is greater
                ' than 19, so j becomes 20 and Rows becomes 21.
                i = i + 1
                If i > j Then
                    j = i
					grCot.Rows = j + 1
				End If
				
				' Must run last in the loop. Without it Retorno never changes and the loop never
				' ends.
				.LeProximo()
			Loop 
		End With
		
L99: 
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		
Exit Sub 
L0: 
		Dim lErr As Short
		' CR_TrataErros decides the recovery. A return of 5 resumes at the statement after the
		' error. Any other value jumps to L99, which restores the pointer and exits.
		lErr = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), MsgBoxStyle.OKOnly, "CarregaDemonstrativos")
		If lErr = 5 Then
			Resume Next
		End If
		GoTo L99
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub

    ''' <summary>
    ''' Column 1 of the clicked row is empty for padding rows, so the buttons are disabled and the
    ''' handler stops. A row with data enables both buttons and extends the selection from column 0
    ''' to the last column.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        On Error Resume Next

        With grCot
            .Col = 1
            If Trim(.Text) = "" Then
                cmdItensRemun.Enabled = False
                cmdPlanoSaude.Enabled = False
                Exit Sub
            End If
        End With

        cmdItensRemun.Enabled = True
        cmdPlanoSaude.Enabled = True
        grCot.Col = 0
        grCot.ColSel = grCot.Cols - 1
    End Sub
End Class
