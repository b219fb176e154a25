' Shows, read-only, the item lines of one worker's remuneration receipt in a grid. The caller
' fills the write-only CR_ properties before the form loads. Form_Load connects the data object,
' fills the status bar, builds the inscription-type lookup and the grid headers, then calls
' sMostraGrid. sMostraGrid hands the stored filters to the data object, calls MontaSet and writes
' one grid row per record until Retorno is no longer 0. The toolbar only closes the form.
Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Friend Class f77ESOS1202RemRecItens
	Inherits VB6Form
	
	''' <summary>
	''' The database connection is set in Form_Load; the filters and the query are set in
	''' sMostraGrid, so Form_Load must run first.
	''' </summary>
	Private oEsoS1202RemRecIt As o77EsoS1202RemRecIt = New o77EsoS1202RemRecIt
	
	Dim lsUsrPrivInd As String = ""
	Dim mCodEmpresa As String = ""
	Dim mCompetencia As Integer
	Dim mNroFilial As Short
	Dim mDataGeracao As String
	Dim mHoraGeracao As String = ""
	Dim mNomeTrabalhador As String = ""
	Dim mNroMatricula As String = ""
	Dim mnroRecibo As String = ""
	Dim mCPF As String = ""
	Dim mCodPessoa As Integer
	
	''' <summary>
	''' Maps a type code to its label for grid column 0; only indices 1 to 4 are filled.
	''' </summary>
	Dim vtESTipoInscricao() As TD_ESTipoInscricao
    ''' <summary>
    ''' These properties are read only in Form_Load and sMostraGrid, so they take effect only if set
    ''' before the form is shown.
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
	
	Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		
		' Any error is shown through CR_ExibeErros and then resumes at ExitHere, which restores
		' the mouse pointer.
		On Error GoTo ErrorHandler
		
		
		Select Case button.Key
			Case "SAI" 
                Me.Close()
		End Select
		
ExitHere: 
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
ErrorHandler: 
		Dim I As Short
		I = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume ExitHere

	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		
		
		Me.Icon = CR77LibView.FMDI.Icon
		
		CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
		CRTBAR1.CR_SetBarra("0000000")
		
		' The connection must be in place before sMostraGrid calls MontaSet.
		With oEsoS1202RemRecIt
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
        End With


        lsUsrPrivInd = ""

        CR77LibView.CR_s76CenterForm(Me)
		
		stBar_Panel1.Text = "CPF: " & mCPF
		stBar_Panel2.Text = "Matr.: " & mNroMatricula
		stBar_Panel3.Text = mNomeTrabalhador
		stBar_Panel4.Text = mnroRecibo
		
		' ReDim (10) gives indices 0 to 10, matching the 1 To 10 search loop in sMostraGrid;
		' entries 5 to 10 keep their default values.
		ReDim vtESTipoInscricao(10)
		vtESTipoInscricao(1).CodTipo = 1
		vtESTipoInscricao(1).DenTipo = "1-CNPJ"
		vtESTipoInscricao(2).CodTipo = 2
		vtESTipoInscricao(2).DenTipo = "2-CPF"
		vtESTipoInscricao(3).CodTipo = 3
		vtESTipoInscricao(3).DenTipo = "3-CAEPF"
		vtESTipoInscricao(4).CodTipo = 4
		vtESTipoInscricao(4).DenTipo = "4-CNO"
		
		
		
		With grCot
			.Cols = 9
			' The number of visible rows comes from the control height; for example, a height of
			' 2300 gives 10 rows.
			.Rows = CInt(.Height / 230)
			.set_FixedAlignment(0, 5)
			.set_FixedAlignment(1, 5)
			.set_FixedAlignment(2, 5)
			.set_FixedAlignment(3, 5)
			.set_FixedAlignment(4, 5)
			.set_FixedAlignment(5, 5)
			.set_FixedAlignment(6, 5)
			.set_FixedAlignment(7, 5)
			.set_FixedAlignment(8, 5)
			
			.set_ColWidth(0, 1230)
			.set_ColWidth(1, 1700)
			' A width of 0 hides column 2, which is always written as empty.
			.set_ColWidth(2, 0)
			.set_ColWidth(3, 1000)
			.set_ColWidth(4, 5000)
			.set_ColWidth(5, 1200)
			.set_ColWidth(6, 1200)
			.set_ColWidth(7, 1200)
			.set_ColWidth(8, 1700)
			
			' Row 0 holds the column captions; data rows start at 1.
			.Row = 0
			.Col = 0
			.Col = 0
			.Text = "Tp.Estab."
			.Col = 1
			.Text = "Nro. Inscr. Estab."
			.Col = 2
			.Text = ""
			.Col = 3
            .Text = "Cód.Rubrica"
			.Col = 4
            .Text = "Denominação Rubrica"
			.Col = 5
            .Text = "Quantidade"
			.Col = 6
            .Text = "Fator"
			.Col = 7
            .Text = "Valor Unitário"
			.Col = 8
            .Text = "Valor Rubrica"
		End With
		sMostraGrid()
		
	End Sub
	
	
	Private Sub sMostraGrid()
		On Error GoTo ErrorHandler
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		With grCot
			' Shrinking to one row first clears the data rows of any earlier load before the grid
			' is resized.
			.Rows = 1
			.Rows = CInt(.Height / 235)
		End With
		
		With oEsoS1202RemRecIt
			.DataGeracao = mDataGeracao
			.HoraGeracao = mHoraGeracao
			.CodEmpresa = mCodEmpresa
			.Competencia = mCompetencia
			.cpfTrab = mCPF
			.CodPessoa = mCodPessoa
			.ideRecPgto = mnroRecibo
			' The loop below depends on MontaSet leaving Retorno at 0 while a current record is
			' available.
			.TotalSet = True
			.MontaSet()
		End With
		
		
		Dim lwResp As Integer
        Dim I As Short
		Dim liLin As Short
		Dim liLinMax As Short
        liLin = 1
        ' liLinMax is the last row index that exists; for example, with Rows = 10 it is 9, and
        ' writing row 9 makes liLin 10, so Rows grows to 11.
        liLinMax = grCot.Rows - 1
        With oEsoS1202RemRecIt
            While .Retorno = 0

                grCot.Row = liLin
                grCot.Col = 0

                grCot.set_ColAlignment(0, 5)

                ' If no entry matches the record's type code, nothing is written to column 0 for
                ' that row.
                For I = 1 To 10
                    If .ideEstabLotTpInsc = vtESTipoInscricao(I).CodTipo Then
                        grCot.Text = vtESTipoInscricao(I).DenTipo
                        Exit For
                    End If
                Next

                ' Merging columns 0 to 2 lets equal adjacent values show as one cell, so repeated
                ' establishment data appears once.
                grCot.set_MergeCol(0, True)

                grCot.Col = 1
                grCot.set_ColAlignment(1, 5)
                grCot.Text = .ideEstabLotNrInsc

                grCot.set_MergeCol(1, True)

                grCot.Col = 2
                grCot.set_ColAlignment(2, 5)
                grCot.Text = ""


                grCot.set_MergeCol(2, True)


                grCot.Col = 3
                grCot.set_ColAlignment(3, 5)
                grCot.Text = .codRubr

                grCot.Col = 4
                grCot.set_ColAlignment(4, 2)
                ' CShort raises an error if codRubr is not numeric, which sends control to
                ' ErrorHandler.
                grCot.Text = CR77Lib.oModObj.CR_fGetRubNome("000", CShort(.codRubr))

                grCot.Col = 5
                grCot.set_ColAlignment(5, 7)
                ' Values get thousands grouping and two decimals; for example, 1234.5 becomes
                ' 1,234.50, with separators depending on the locale.
                grCot.Text = VB6Methods.Format6(.qtdRubr, "#,##0.00", 0, 0)
                grCot.Col = 6
                grCot.set_ColAlignment(6, 7)
                grCot.Text = VB6Methods.Format6(.fatorRubr, "#,##0.00", 0, 0)
                grCot.Col = 7
                grCot.set_ColAlignment(7, 7)
                grCot.Text = VB6Methods.Format6(.vrUnit, "#,##0.00", 0, 0)
                grCot.Col = 8
                grCot.set_ColAlignment(8, 7)
                grCot.Text = VB6Methods.Format6(.vrRubr, "#,##0.00", 0, 0)


                liLin = liLin + 1

                If liLin > liLinMax Then
                    liLinMax = liLin
                    grCot.Rows = liLinMax + 1
                End If

                .LeProximo()

            End While
        End With


Fim:
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
ErrorHandler: 
		
		' Ignore resumes at the statement after the failing one. Any other answer leaves the loop,
		' keeping the rows already written.
		lwResp = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaItensDemonstrativos")
		If lwResp = vbIgnore Then
			Resume Next
        End If

		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub

    Private Sub grCot_Click() Handles grCot.Click
        ' Errors here are skipped silently.
        On Error Resume Next
        With grCot
            .Col = 1
            ' An empty column 1 marks a row with no record, so no selection is made.
            If Trim(.Text) = "" Then
                Exit Sub
            End If
        End With
        ' With the row already current, this extends the selection from column 0 to the last
        ' column, highlighting the whole row.
        grCot.Col = 0
        grCot.ColSel = grCot.Cols - 1
    End Sub
End Class
