' Lists the health plan operators on one worker's payment receipt in a grid and lets the user open
' the dependents form for a chosen row. The caller sets the CR_ properties before the form loads,
' because Form_Load copies them into the status bar and then calls sMostraGrid, which passes them
' as the query filter. grCot_Click turns the dependents button on only for filled rows.
' cmdPlanoSaudeDep_Click then passes the same context, plus the selected operator CNPJ, to
' f77ESOS1200RemRecPlSauOpDep.
Option Strict Off
Option Explicit On
Friend Class f77ESOS1200RemRecPlSauOp
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Form_Load gives this data object its connection, and sMostraGrid then uses it to run the
	''' query and step through the records.
	''' </summary>
	Dim oEsoS1200RemRecPlSauOp As New o77EsoS1200RemRecPlSauOp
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
	''' Lookup indexed directly by type code, so entry 1 holds code 1; Form_Load fills indices 1 to
	''' 4.
	''' </summary>
	Dim vtESTipoInscricao() As TD_ESTipoInscricao
	
	''' <summary>
	''' These write-only setters only store values, so they take effect only if set before Load
	''' fires.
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
		Set(value As String)
			mCPF = value
        End Set
	End Property
	
	Public WriteOnly Property CR_CodEmpresa() As String
		Set(value As String)
			mCodEmpresa = value
        End Set
	End Property
	
	Public WriteOnly Property CR_NomeTrabalhador() As String
		Set(value As String)
			mNomeTrabalhador = value
        End Set
	End Property
	
	Public WriteOnly Property CR_NroFilial() As Short
		Set(value As Short)
			mNroFilial = value
        End Set
	End Property
	
	Public WriteOnly Property CR_Competencia() As Integer
		Set(value As Integer)
			mCompetencia = value
        End Set
	End Property
	
	Public WriteOnly Property CR_NroRecibo() As String
		Set(value As String)
			mnroRecibo = value
        End Set
	End Property
	
	Public WriteOnly Property CR_CodPessoa() As Integer
		Set(value As Integer)
			mCodPessoa = value
        End Set
	End Property
	
	Public WriteOnly Property CR_NroMatricula() As String
		Set(value As String)
			mNroMatricula = value
        End Set
	End Property
	
    Private Sub cmdPlanoSaudeDep_Click() Handles cmdPlanoSaudeDep.Click
        ' A failing assignment is skipped and the dependents form still opens with whatever was
        ' set.
        On Error Resume Next
        f77ESOS1200RemRecPlSauOpDep.CR_DataGeracao = mDataGeracao
        f77ESOS1200RemRecPlSauOpDep.CR_HoraGeracao = mHoraGeracao
        f77ESOS1200RemRecPlSauOpDep.CR_CodEmpresa = mCodEmpresa
        f77ESOS1200RemRecPlSauOpDep.CR_Competencia = mCompetencia
        f77ESOS1200RemRecPlSauOpDep.CR_NroMatricula = mNroMatricula
        f77ESOS1200RemRecPlSauOpDep.CR_NomeTrabalhador = mNomeTrabalhador
        f77ESOS1200RemRecPlSauOpDep.CR_CPF = mCPF
        f77ESOS1200RemRecPlSauOpDep.CR_NroRecibo = mnroRecibo
        f77ESOS1200RemRecPlSauOpDep.CR_CodPessoa = mCodPessoa
        ' Column 3 of the selected row is the operator CNPJ column; grCot_Click sets the selection
        ' so RowSel points at the clicked row.
        f77ESOS1200RemRecPlSauOpDep.CR_CnpjOperadora = grCot.TextMatrix(grCot.RowSel, 3)
        ' Modal show, so this handler waits until the dependents form closes.
        f77ESOS1200RemRecPlSauOpDep.Show(1, Nothing)

    End Sub
	
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
            On Error GoTo Trata_Erro

            ' Only the "SAI" key is handled; any other key falls through to L_999, which just
            ' restores the pointer.
            Select Case button.Key
            Case "SAI"
                Me.Close()

                Exit Sub
        End Select

L_999:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        Dim Resp As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        ' After the message the handler resumes at L_999, so the pointer is reset on error as
        ' well.
        Resume L_999
    End Sub
	
	
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CR77LibView.FMDI.Icon
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")

        With oEsoS1200RemRecPlSauOp
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        lsUsrPrivInd = ""

        CR77LibView.CR_s76CenterForm(Me)

        stBar_Panel1.Text = "CPF: " & mCPF
        stBar_Panel2.Text = "Matr.: " & mNroMatricula
        stBar_Panel3.Text = mNomeTrabalhador
        stBar_Panel4.Text = mnroRecibo

        ' Indices 0 to 10 exist, but only 1 to 4 get values; the rest keep CodTipo 0, so a record
        ' with type code 0 matches index 5 and gets an empty label.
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
        ' The row count comes from control height, e.g. a height of 2300 gives 10 rows, so the
        ' grid looks full even with few records.
        grCot.Rows = grCot.Height / 230

        grCot.FixedAlignment(0) = 5
        grCot.FixedAlignment(1) = 5
        grCot.FixedAlignment(2) = 5
        grCot.FixedAlignment(3) = 5
        grCot.FixedAlignment(4) = 5
        grCot.FixedAlignment(5) = 5

        grCot.ColWidth(0) = 2150
        grCot.ColWidth(1) = 2200
        grCot.ColWidth(2) = 2200
        grCot.ColWidth(3) = 2200
        grCot.ColWidth(4) = 2100
        grCot.ColWidth(5) = 2200


        ' Row 0 is the header row; data rows start at 1 in sMostraGrid.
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


        '--- Mostra Remuneração Base
        sMostraGrid()

    End Sub
	
	
    Private Sub sMostraGrid()
            On Error GoTo Trata_Erro

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        Dim vInd As Short
        Dim vSeqReg As Short
        Dim vGrupo As Short
		
        With grCot
            ' Setting Rows to 1 drops every earlier data row, then blank rows are added back to
            ' fill the height before records are written.
            .Rows = 1
            .Rows = .Height / 235
        End With
		
        With oEsoS1200RemRecPlSauOp
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .cpfTrab = mCPF
            .CodPessoa = mCodPessoa
            .ideRecPgto = mnroRecibo
            .TotalSet = True
            .MontaSet()

            vSeqReg = 1
            ' vGrupo is the last row index; e.g. 10 rows gives 9, so the tenth record at vSeqReg
            ' 10 grows Rows to 11.
            vGrupo = grCot.Rows - 1
            ' Records are read while Retorno stays 0 after MontaSet or LeProximo; an empty result
            ' leaves only the blank rows.
            Do While .Retorno = 0
                grCot.Row = vSeqReg
                grCot.Col = 0
                grCot.ColAlignment(0) = 5
                For vInd = 1 To 10
                    If .ideEstabLotTpInsc = vtESTipoInscricao(vInd).CodTipo Then
                        grCot.Text = vtESTipoInscricao(vInd).DenTipo
                        Exit For
                    End If
                Next
                ' Merging the first three columns lets equal adjacent values appear once when one
                ' establishment has several operators.
                grCot.MergeCol(0) = True


                grCot.Col = 1
                grCot.ColAlignment(1) = 5
                grCot.Text = .ideEstabLotNrInsc
                grCot.MergeCol(1) = True

                grCot.Col = 2
                grCot.ColAlignment(2) = 5
                grCot.Text = .ideEstabLotCodLotacao
                grCot.MergeCol(2) = True


                grCot.Col = 3
                grCot.ColAlignment(3) = 5
                grCot.Text = .cnpjOper

                grCot.Col = 4
                grCot.ColAlignment(4) = 5
                grCot.Text = .regANS

                grCot.Col = 5
                grCot.ColAlignment(5) = 7
                ' Two decimals with thousands separators, e.g. 1234.5 shows as "1,234.50".
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrPgTit, "#,##0.00", 0, 0)


                vSeqReg = vSeqReg + 1
                If vSeqReg > vGrupo Then
                    vGrupo = vSeqReg
                    grCot.Rows = vGrupo + 1
                End If

                .LeProximo()

            Loop

        End With
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:
        Dim Resp As Short = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaPlSaudeDemonstrativos")
        ' A reply of 5 resumes at the statement after the failing one; any other reply resets the
        ' pointer and leaves the grid partly filled.
        If Resp = 5 Then Resume Next
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub
	
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub
	
	
	
    Private Sub grCot_Click() Handles grCot.Click
        On Error Resume Next
        With grCot
            .Col = 1
            ' A blank column 1 marks a filler row with no record, so the button is disabled and
            ' nothing is selected.
            If Trim(.Text) = "" Then
                cmdPlanoSaudeDep.Enabled = False
            Else
                cmdPlanoSaudeDep.Enabled = True
                .Col = 0
                ' Selecting from column 0 to the last column highlights the whole row, and the
                ' click handler reads that row through RowSel.
                .ColSel = .Cols - 1
            End If
        End With
    End Sub
End Class
