#Region "cabeçalho do form *** NÃO ALTERAR ESTA SEÇÃO ***"
'CR0000
'CT6299
#End Region

#Region "Option"
Option Explicit On
#End Region

''' <summary>
''' Form that lists the payment receipts for one worker and competence and opens two detail forms
''' for the receipt the user picks. The caller sets the CR_ properties, and Form_Load reads them, so
''' they must be set before the form is shown. Form_Load builds the grid header and calls
''' sMostraGrid. sMostraGrid fills the query object oEsoS2299RemRec, runs MontaSet and reads records
''' with LeProximo until Retorno is no longer 0, one grid row per record. Clicking a data row
''' enables both buttons, and each button sends the same context plus the receipt number in column 0
''' of the selected row to its own form, shown modally.
''' </summary>
Friend Class f77ESOS2299RemRec
	
	''' <summary>
	''' Query object shared by Form_Load, which gives it the database connection, and sMostraGrid,
	''' which sets its filters and walks its records through Retorno and LeProximo.
	''' </summary>
	Dim oEsoS2299RemRec As New o77EsoS2299RemRec
	Dim lsUsrPrivInd As String = ""
	Dim mCodEmpresa As String = ""
	Dim mCompetencia As Integer
	Dim mNroFilial As Short
	Dim mDataGeracao As String
	Dim mHoraGeracao As String = ""
	Dim mNomeTrabalhador As String = ""
	Dim mNroMatricula As String = ""
	Dim mChvIdentificacao As String = ""
	Private vtESTipoCategoria() As TD_ESTipoCategoria
	Private vtESTipoVinculo() As TD_ESTipoVinculo
	
	
	''' <summary>
	''' Each CR_ setter only stores its value in a field. The fields are read in Form_Load, in
	''' sMostraGrid and in the two button handlers, so a value set after the form has loaded does
	''' not change the grid already shown.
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
	
	
    ''' <summary>
    ''' Errors are ignored here, so a failure in one assignment still lets the rest run and the form
    ''' still opens. The receipt number comes from column 0 of the selected row. Show(1, ...) opens
    ''' the form modally, so this handler waits until that form closes.
    ''' </summary>
    Private Sub cmdItensRemun_Click() Handles cmdItensRemun.Click
        On Error Resume Next
        f77ESOS2299RemRecItens.CR_DataGeracao = mDataGeracao
        f77ESOS2299RemRecItens.CR_HoraGeracao = mHoraGeracao
        f77ESOS2299RemRecItens.CR_CodEmpresa = mCodEmpresa
        f77ESOS2299RemRecItens.CR_Competencia = mCompetencia
        f77ESOS2299RemRecItens.CR_NroMatricula = mNroMatricula
        f77ESOS2299RemRecItens.CR_NomeTrabalhador = mNomeTrabalhador
        f77ESOS2299RemRecItens.CR_ChvIdentificacao = mChvIdentificacao
        f77ESOS2299RemRecItens.CR_NroRecibo = grCot.TextMatrix(grCot.RowSel, 0)
        f77ESOS2299RemRecItens.Show(1, Nothing)
    End Sub
	

    '
    ' Plano Saúde
    '
    Private Sub cmdPlanoSaude_Click() Handles cmdPlanoSaude.Click
        ' Same handoff as cmdItensRemun_Click but to the other detail form: the same stored
        ' context plus the receipt number in column 0 of the selected row, shown modally and with
        ' errors ignored.
        On Error Resume Next
        f77ESOS2299RemRecPlSauOp.CR_DataGeracao = mDataGeracao
        f77ESOS2299RemRecPlSauOp.CR_HoraGeracao = mHoraGeracao
        f77ESOS2299RemRecPlSauOp.CR_CodEmpresa = mCodEmpresa
        f77ESOS2299RemRecPlSauOp.CR_Competencia = mCompetencia
        f77ESOS2299RemRecPlSauOp.CR_NroMatricula = mNroMatricula
        f77ESOS2299RemRecPlSauOp.CR_NomeTrabalhador = mNomeTrabalhador
        f77ESOS2299RemRecPlSauOp.CR_ChvIdentificacao = mChvIdentificacao
        f77ESOS2299RemRecPlSauOp.CR_NroRecibo = grCot.TextMatrix(grCot.RowSel, 0)
        f77ESOS2299RemRecPlSauOp.Show(1, Nothing)
    End Sub
	
	
	''' <summary>
	''' Only the "SAI" key does anything, and it closes the form. Any other key falls through to L0,
	''' which restores the default mouse pointer.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		
		On Error GoTo L1
		
		
		Select Case Button.Key
			
			Case "SAI" 
				Me.Close()
			
			Case Else 
			
		End Select
		
L0: 
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
' Any error is shown through CR_ExibeErros as a critical OK-only message. Resume L0 then clears
' the error and resets the pointer before the handler exits.
L1: 
		Dim sCommand As Short
		sCommand = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Operação", 0)
		Resume L0
		
	End Sub
	
	
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CR77LibView.FMDI.Icon
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        ' Mid from position 1 for the full length returns the whole string, so CR_SetBarra always
        ' receives the same seven-character "0000000".
        CRTBAR1.CR_SetBarra(Mid("0000000", 1, Len("0000000")))


        ' The query object takes its connection and class from the login session. sMostraGrid runs
        ' MontaSet on it, so this must come before the call at the end of this method.
        oEsoS2299RemRec.BDConexao = CR77LibLogin.HSIS.BDConexao
        oEsoS2299RemRec.BDClasse = CR77LibLogin.HSIS.BDClasse
        lsUsrPrivInd = ""

        CR77LibView.CR_s76CenterForm(Me)

        stBar_Panel1.Text = "Matrícula: " & mNroMatricula
        stBar_Panel2.Text = mNomeTrabalhador

        ' ReDim(11) makes elements 0 to 11. Entries are written from index 1, so element 0 keeps
        ' default values, and element 1 is the blank choice with code 0.
        ReDim vtESTipoCategoria(11)
        vtESTipoCategoria(1).CodTipo = 0 : vtESTipoCategoria(1).DenTipo = ""
        vtESTipoCategoria(2).CodTipo = 1 : vtESTipoCategoria(2).DenTipo = "1-Empregado"
        vtESTipoCategoria(3).CodTipo = 2 : vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
        vtESTipoCategoria(4).CodTipo = 3 : vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
        vtESTipoCategoria(5).CodTipo = 4 : vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
        vtESTipoCategoria(6).CodTipo = 5 : vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
        vtESTipoCategoria(7).CodTipo = 6 : vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
        vtESTipoCategoria(8).CodTipo = 7 : vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
        vtESTipoCategoria(9).CodTipo = 8 : vtESTipoCategoria(9).DenTipo = "8-Estagiário/Bolsista"
        vtESTipoCategoria(10).CodTipo = 9 : vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
        vtESTipoCategoria(11).CodTipo = 10 : vtESTipoCategoria(11).DenTipo = "10-Outros"

        ' ReDim(10) makes elements 0 to 10, but only 1 to 5 are filled. Codes jump from 3 to 9, so
        ' the code is not the index minus one past element 4.
        ReDim vtESTipoVinculo(10)
        vtESTipoVinculo(1).CodTipo = 0 : vtESTipoVinculo(1).DenTipo = ""
        vtESTipoVinculo(2).CodTipo = 1 : vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
        vtESTipoVinculo(3).CodTipo = 2 : vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(4).CodTipo = 3 : vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(5).CodTipo = 9 : vtESTipoVinculo(5).DenTipo = "9-Outros"

        ' The row count comes from the control height in twips: a 4600-twip grid gets 4600 / 230 =
        ' 20 rows, so empty rows fill the visible area. Column 3 and columns 4 to 13 get width 0,
        ' so they stay hidden. sMostraGrid only widens columns 4 to 13, one at a time, when a
        ' record has a value for that convocation code.
        With grCot
            .Cols = 14
            .Rows = grCot.Height / 230

            .Row = 0
            .Col = 0
            .FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(0) = 4000
            .Text = "Nro.Recibo"

            .Row = 0
            .Col = 1
            .FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(1) = 2300
            .Text = "Valor Pagamento"

            .Row = 0
            .Col = 2
            .FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(2) = 3960
            .Text = "Proc.Judicial CSR"

            .Row = 0
            .Col = 3
            .FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .ColWidth(3) = 0
            .Text = "Grau Exp."

            .Row = 0
            .Col = 4
            .FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(4) = 0
            .Text = ""

            .Row = 0
            .Col = 5
            .FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(5) = 0
            .Text = ""

            .Row = 0
            .Col = 6
            .FixedAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(6) = 0
            .Text = ""

            .Row = 0
            .Col = 7
            .FixedAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(7) = 0
            .Text = ""

            .Row = 0
            .Col = 8
            .FixedAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(8) = 0
            .Text = ""

            .Row = 0
            .Col = 9
            .FixedAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(9) = 0
            .Text = ""

            .Row = 0
            .Col = 10
            .FixedAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(10) = 0
            .Text = ""

            .Row = 0
            .Col = 11
            .FixedAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(11) = 0
            .Text = ""

            .Row = 0
            .Col = 12
            .FixedAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(12) = 0
            .Text = ""

            .Row = 0
            .Col = 13
            .FixedAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(13) = 0
            .Text = ""
        End With

        sMostraGrid()
    End Sub
	
	
	''' <summary>
	''' On error, control goes to L0, where CR_TrataErros decides whether to carry on or stop.
	''' </summary>
	Private Sub sMostraGrid()
		
		On Error GoTo L0
		
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		
		Dim liRetorno As Short
		Dim liLinha As Short
		Dim liNroMaxLin As Short
		
		' Setting Rows to 1 first clears every data row and keeps the header. The grid is then
		' grown back to height / 235 rows; for example, 4700 twips gives 20 rows.
		With grCot
			.Rows = 1
			.Rows = grCot.Height / 235
		End With
		
		With oEsoS2299RemRec
			.DataGeracao = mDataGeracao
			.HoraGeracao = mHoraGeracao
			.CodEmpresa = mCodEmpresa
			.Competencia = mCompetencia
			.chvIdentificacao = mChvIdentificacao
			' Filters come from the CR_ fields. MontaSet opens the record set, and the loop below
			' runs while Retorno is 0, calling LeProximo at the end of each pass to move on.
			.TotalSet = True
			.MontaSet()
		End With
		
		' Data starts at row 1 because row 0 is the fixed header. liNroMaxLin is the last row that
		' exists now.
		liLinha = 1
		liNroMaxLin = grCot.Rows - 1
		
		With oEsoS2299RemRec
			Do While .Retorno = 0
				' A header column is revealed as soon as any record has that code. Nothing sets
				' its width back to 0, so a column shown for one record stays visible for the
				' rest, and rows without that code show an empty cell there.
				If .codConv0 <> "" Then
					grCot.Row = 0
					grCot.Col = 4
					grCot.FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					grCot.ColWidth(4) = 2000
					grCot.Text = "Cód.Convocação A"
				End If
				If .codConv1 <> "" Then
					grCot.Row = 0
					grCot.Col = 5
					grCot.FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					grCot.ColWidth(5) = 2000
					grCot.Text = "Cód.Convocação B"
				End If
				If .codConv2 <> "" Then
					grCot.Row = 0
					grCot.Col = 6
					grCot.FixedAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					grCot.ColWidth(6) = 2000
					grCot.Text = "Cód.Convocação C"
				End If
				If .codConv3 <> "" Then
					grCot.Row = 0
					grCot.Col = 7
					grCot.FixedAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					grCot.ColWidth(7) = 2000
					grCot.Text = "Cód.Convocação D"
				End If
				If .codConv4 <> "" Then
					grCot.Row = 0
					grCot.Col = 8
					grCot.FixedAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					grCot.ColWidth(8) = 2000
					grCot.Text = "Cód.Convocação E"
				End If
				If .codConv5 <> "" Then
					grCot.Row = 0
					grCot.Col = 9
					grCot.FixedAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					grCot.ColWidth(9) = 2000
					grCot.Text = "Cód.Convocação F"
				End If
				If .codConv6 <> "" Then
					grCot.Row = 0
					grCot.Col = 10
					grCot.FixedAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					grCot.ColWidth(10) = 2000
					grCot.Text = "Cód.Convocação G"
				End If
				If .codConv7 <> "" Then
					grCot.Row = 0
					grCot.Col = 11
					grCot.FixedAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					grCot.ColWidth(11) = 2000
					grCot.Text = "Cód.Convocação H"
				End If
				If .codConv8 <> "" Then
					grCot.Row = 0
					grCot.Col = 12
					grCot.FixedAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					grCot.ColWidth(12) = 2000
					grCot.Text = "Cód.Convocação I"
				End If
				If .codConv9 <> "" Then
					grCot.Row = 0
					grCot.Col = 13
					grCot.FixedAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					grCot.ColWidth(13) = 2000
					grCot.Text = "Cód.Convocação J"
				End If
				
				
				
				With grCot
					.Row = liLinha
					
					.Col = 0
					.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					' Nro. Recibo
					.Text = oEsoS2299RemRec.ideRecPgto
					
					'Valor Pagamento - vrRec
					.Col = 1
					' The value is formatted with two decimals and digit grouping; for example,
					' 1234.5 is shown as 1,234.50 under comma-and-period separators.
					.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
					.Text = VBLibrary.VB6Methods.Format6(oEsoS2299RemRec.vrRec, "#,##0.00", 0, 0)
					
					'Processo Judicial CSR - nrProcJudicial
					.Col = 2
					.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
					.Text = oEsoS2299RemRec.nrProcJudCSR
					
					' Grau Exposição
					.Col = 3
					' Column 3 only gets an alignment here and receives no text, so its cell keeps
					' whatever the cleared grid holds.
					.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
					
					.Col = 4
					.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					.Text = oEsoS2299RemRec.codConv0
					
					.Col = 5
					.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					.Text = oEsoS2299RemRec.codConv1
					
					.Col = 6
					.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					.Text = oEsoS2299RemRec.codConv2
					
					.Col = 7
					.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					.Text = oEsoS2299RemRec.codConv3
					
					.Col = 8
					.ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					.Text = oEsoS2299RemRec.codConv4
					
					.Col = 9
					.ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					.Text = oEsoS2299RemRec.codConv5
					
					.Col = 10
					.ColAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					.Text = oEsoS2299RemRec.codConv6
					
					.Col = 11
					.ColAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					.Text = oEsoS2299RemRec.codConv7
					
					.Col = 12
					.ColAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					.Text = oEsoS2299RemRec.codConv8
					
					.Col = 13
					.ColAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
					.Text = oEsoS2299RemRec.codConv9
					
					
				End With
				' Grows the grid one row at a time once the preallocated rows are used up. With 20
				' rows (last index 19), after writing row 19 liLinha becomes 20, which is greater
				' than 19, so Rows becomes 21 and row 20 exists for the next record.
				liLinha = liLinha + 1
				If liLinha > liNroMaxLin Then
					liNroMaxLin = liLinha
					grCot.Rows = liNroMaxLin + 1
				End If
				
				oEsoS2299RemRec.LeProximo()
			Loop 
		End With
		
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
		
		Exit Sub
L0: 
		' When CR_TrataErros returns 5, Resume Next carries on with the statement after the one
		' that failed, which can keep the loop going. Any other result drops out, restores the
		' pointer and leaves the grid partly filled.
		liRetorno = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaDemonstrativos")
		If liRetorno = 5 Then
			Resume Next
		End If
		
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		
	End Sub
	
	
    ''' <summary>
    ''' Column 1 holds the formatted value, which is empty only on filler rows that received no
    ''' record, so clicking a filler row disables both buttons. On a data row, Col 0 to ColSel on
    ''' the last column selects the whole row, and the button handlers then read the receipt number
    ''' from column 0 of RowSel.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        On Error Resume Next
        With grCot
            .Col = 1
            If Trim(.Text) = "" Then
                cmdItensRemun.Enabled = False
                cmdPlanoSaude.Enabled = False
            Else
                cmdItensRemun.Enabled = True
                cmdPlanoSaude.Enabled = True
                .Col = 0
                .ColSel = (.Cols - 1)
            End If
        End With
    End Sub
End Class
