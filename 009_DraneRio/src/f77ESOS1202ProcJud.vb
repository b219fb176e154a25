' A form that lists, in a three-column grid, the judicial process records (process type, process
' number, suspension code) that oEsoS1202RemPJ reads for one worker. The caller sets the company,
' competence, CPF, worker name and generation date and time through the CR_ properties before the
' form loads. Form_Load copies the session connection into the object, shows CPF and name in the
' status bar, builds the grid header and then calls sMostraGrid to fill it. The toolbar's SAI
' button closes the form.
Partial Friend Class f77ESOS1202ProcJud
	Inherits VBLibrary.VB6Form
	Private oEsoS1202RemPJ As New o77EsoS1202RemPJ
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
    ''' These write-only setters only store values. They must be set before the form loads, because
    ''' Form_Load and sMostraGrid read the fields once.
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
		' Any error is shown through CR_ExibeErros, and control then resumes at E_Erro, which
		' restores the mouse pointer.
		On Error GoTo I_Erro
		
		Select Case button.Key
			Case "SAI"
				Close()
		End Select
		
E_Erro: 
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
I_Erro: 
		Dim X As Short
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume E_Erro
	End Sub
    Private Sub Form_Load() Handles MyBase.Load
        Icon = CR77LibView.FMDI.Icon
        Call CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        Call CRTBAR1.CR_SetBarra("0000000")
        With oEsoS1202RemPJ
            ' The session connection is assigned here, before sMostraGrid queries through this
            ' object.
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        lsUsrPrivInd = ""
        CR77LibView.CR_s76CenterForm(Me)
        stBar_Panel1.Text = "CPF: " & mCPF
        stBar_Panel2.Text = mNomeTrabalhador
        '...............Montagem do grid.......................
        grCot.Cols = 3
        ' The row count comes from the control height, for example 2300 / 230 = 10 rows, with row
        ' 0 as the header.
        grCot.Rows = grCot.Height / 230
        grCot.set_FixedAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_ColWidth(0, 3100)
        grCot.set_ColWidth(1, 3050)
        grCot.set_ColWidth(2, 2000)
        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "Tp.Processo"
        grCot.Col = 1
        grCot.Text = "Nr.Processo"
        grCot.Col = 2
        grCot.Text = "Cód.Ind.Suspensão"
        Call sMostraGrid()
    End Sub

    Private Sub sMostraGrid()
        On Error GoTo Erro_Rotina
        Dim i As Short
        Dim iRow As Short
        Dim lastRow As Short
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        With grCot
            ' Setting Rows to 1 first discards any earlier data rows and keeps the header. The
            ' grid is then resized from its height, for example 2350 / 235 = 10.
            .Rows = 1
            .Rows = .Height / 235
        End With
        With oEsoS1202RemPJ
            ' These values select the records, and MontaSet opens the set that the loop below
            ' reads.
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .cpfTrab = mCPF
            .TotalSet = True
            .MontaSet()
        End With
        iRow = 1
        lastRow = grCot.Rows - 1
        With oEsoS1202RemPJ
            ' The loop reads records while Retorno is 0. If MontaSet returns nothing, only the
            ' empty rows remain.
            Do While .Retorno = 0
                grCot.Row = iRow
                grCot.Col = 0
                grCot.set_ColAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                ' The cell shows the type code followed by a label: IRRF for the IRRF type, and
                ' the social security label for any other type.
                If .ProcJudTpTrib = ESO_INDPROCJUDTRIB.INDPROCJUDTRIB_IRRF Then
                    'TRIBUTAÇÃO DE IRRF
                    grCot.Text = .ProcJudTpTrib & "" & "-IRRF"
                Else
                    'TRIBUTAÇÃO DE CONTRIBUIÇÃO PREVIDENCIÁRIA E DEMAIS CONTRIBUIÇÕES SOCIAIS
                    grCot.Text = .ProcJudTpTrib & "" & "-Contr.Previdência Social"
                End If
                grCot.Col = 1
                grCot.set_ColAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .ProcJudNrProcJud
                grCot.Col = 2
                grCot.set_ColAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .ProcJudCodSusp
                iRow = iRow + 1
                ' The grid grows one row at a time once it is full. With lastRow 9, filling row 9
                ' makes iRow 10, so Rows becomes 11.
                If iRow > lastRow Then
                    lastRow = iRow
                    grCot.Rows = lastRow + 1
                End If
                ' This advances to the next record, and the loop depends on it to move Retorno off
                ' 0.
                .LeProximo()
            Loop
        End With
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Erro_Rotina:
        i = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaOutrosVínculos")
        ' A handler result of 5 resumes at the statement after the failing one. Any other result
        ' ends the fill, keeping the rows already written.
        If i = 5 Then
            Resume Next
        End If
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub
End Class
