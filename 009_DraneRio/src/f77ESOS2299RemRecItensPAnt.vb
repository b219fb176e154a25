' Shows, in a read-only grid, the item rows of one record chosen by the caller, and offers only an
' exit button. The caller sets the write-only CR_ properties before the form loads. Form_Load
' reads them into the status bar, builds the inscription-type lookup table and the grid header,
' then calls sMostraGrid. sMostraGrid hands the identification keys to oEsoS2299RemRecItPAnt and
' walks its result set, writing one grid row per record.
Option Strict Off
Option Explicit On

Friend Class f77ESOS2299RemRecItensPAnt
	Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Form_Load gives this data object its connection, and sMostraGrid sets its keys and moves its
    ''' cursor, so the two must run in that order.
    ''' </summary>
    Dim oEsoS2299RemRecItPAnt As New o77EsoS2299RemRecItPAnt
    Dim lsUsrPrivInd As String = ""

    Dim mCodEmpresa As String = ""
    Dim mCompetencia As Integer
    Dim mNroFilial As Short
    Dim mDataGeracao As Object
    Dim mHoraGeracao As String = ""
    Dim mNomeTrabalhador As String = ""
    Dim mNroMatricula As String = ""
    Dim mnroRecibo As String = ""
    Dim mchvIdentificacao As String = ""
    Dim mCodPessoa As Integer
    ''' <summary>
    ''' Lookup from inscription-type code to display text; Form_Load fills only indices 1 to 4.
    ''' </summary>
    Dim vtESTipoInscricao() As TD_ESTipoInscricao
    Dim mTipoAcordo As String = ""
    Dim mDataAcordo As Object
    Dim mChavePeriodo As String = ""

    ''' <summary>
    ''' These setters have no getters; the values are read only in Form_Load and sMostraGrid, so
    ''' they must be set before the form loads to take effect.
    ''' </summary>
    Public WriteOnly Property CR_ChvIdentificacao() As String
        Set(ByVal Value As String)
            mchvIdentificacao = Value
        End Set
    End Property

    Public WriteOnly Property CR_DataGeracao() As Object
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property

    Public WriteOnly Property CR_HoraGeracao() As String
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    Public WriteOnly Property CR_CodEmpresa() As String
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property
    Public WriteOnly Property CR_TipoAcordo() As String
        Set(ByVal Value As String)
            mTipoAcordo = Value
        End Set
    End Property
    Public WriteOnly Property CR_ChavePeriodo() As String
        Set(ByVal Value As String)
            mChavePeriodo = Value
        End Set
    End Property
    Public WriteOnly Property CR_DataAcordo() As Object
        Set(ByVal Value As Object)
            mDataAcordo = Value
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

    Public WriteOnly Property CR_NroMatricula() As String
        Set(ByVal Value As String)
            mNroMatricula = Value
        End Set
    End Property


	''' <summary>
	''' Only the "SAI" key acts; any other button does nothing. On error the message is shown and
	''' control resumes at L0, which restores the mouse pointer.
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
L1: 
		Dim xErr As Short
		xErr = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Operação", 0)
		Resume L0
	End Sub

	Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = CR77LibView.FMDI.Icon

        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")

        With oEsoS2299RemRecItPAnt
            .BDConexao = CR77LibLogin.HSIS.BDConexao

            .BDClasse = CR77LibLogin.HSIS.BDClasse

        End With

        lsUsrPrivInd = ""

        CR77LibView.CR_s76CenterForm(Me)

        stBar_Panel1.Text = "Matr.: " & mNroMatricula

        stBar_Panel2.Text = mNomeTrabalhador
        stBar_Panel3.Text = mTipoAcordo
        ' mDataAcordo is an Object and is converted implicitly to text, which Option Strict Off
        ' allows.
        stBar_Panel4.Text = mDataAcordo

        stBar_Panel5.Text = mnroRecibo

        ' ReDim gives indices 0 to 10; the lookup loop in sMostraGrid reads 1 to 10, so the upper
        ' bound must stay at least 10.
        ReDim vtESTipoInscricao(10)

        vtESTipoInscricao(1).CodTipo = CStr(1)
        vtESTipoInscricao(1).DenTipo = "1-CNPJ"

        vtESTipoInscricao(2).CodTipo = CStr(2)
        vtESTipoInscricao(2).DenTipo = "2-CPF"

        vtESTipoInscricao(3).CodTipo = CStr(3)
        vtESTipoInscricao(3).DenTipo = "3-CAEPF"

        vtESTipoInscricao(4).CodTipo = CStr(4)
        vtESTipoInscricao(4).DenTipo = "4-CNO"

        ' Ten columns, 0 to 9, match the ten headers below; rows are sized to the control height,
        ' so a height of 2300 gives 10 rows, with row 0 as the header.
        grCot.Cols = 10
        grCot.Rows = grCot.Height / 230

        grCot.set_FixedAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)

        grCot.set_FixedAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(4, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(5, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(6, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(7, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(8, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        grCot.set_FixedAlignment(9, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)

        grCot.set_ColWidth(0, 1000)
        grCot.set_ColWidth(1, 1000)
        grCot.set_ColWidth(2, 1700)
        grCot.set_ColWidth(3, 1700)
        grCot.set_ColWidth(4, 1100)
        grCot.set_ColWidth(5, 3000)
        grCot.set_ColWidth(6, 1050)
        grCot.set_ColWidth(7, 1000)
        grCot.set_ColWidth(8, 1100)
        grCot.set_ColWidth(9, 1630)

        ' The grid writes text into the cell at the current Row and Col, so each header is set by
        ' moving Col and then assigning Text.
        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "Período"
        grCot.Col = 1
        grCot.Text = "Tp.Estab."
        grCot.Col = 2
        grCot.Text = "Nro. Inscr. Estab."
        grCot.Col = 3
        grCot.Text = "Cód. Lotação"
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

        ' Runs last because it relies on the header row and the lookup table built above.
        sMostraGrid()

    End Sub
    ''' <summary>
    ''' Clears the grid's data rows and reloads them from the data object. Each record fills columns
    ''' 0 to 9 of the next row, and the grid gains rows as needed.
    ''' </summary>
    Private Sub sMostraGrid()

        On Error GoTo L0

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Dim iIndice As Short, iLin As Short

        Dim iAux0 As Short

        With grCot
            ' Setting Rows to 1 discards old data rows but keeps header row 0; the count then
            ' resets to fit the height, e.g. 2350 / 235 gives 10 rows.
            .Rows = 1
            .Rows = .Height / 235
        End With

        With oEsoS2299RemRecItPAnt

            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .chvIdentificacao = mchvIdentificacao
            .ideChavePeriodo = mChavePeriodo

            ' MontaSet opens the result set with the keys set just above; the loop below treats
            ' Retorno = 0 as meaning a current record is available.
            .TotalSet = True
            .MontaSet()

        End With


        ' iAux0 is the next row to write, starting just below the header; iLin is the last row
        ' index the grid currently has.
        iAux0 = 1
        iLin = grCot.Rows - 1


        With oEsoS2299RemRecItPAnt

            Do While .Retorno = 0

                grCot.Row = iAux0

                grCot.Col = 0
                grCot.set_ColAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .perRef
                ' Columns 0 to 3 are marked mergeable, so equal values in consecutive rows can
                ' show as one cell.
                grCot.set_MergeCol(0, True)

                grCot.Col = 1
                grCot.set_ColAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)

                ' Linear search for the record's type code; if no entry matches, nothing is
                ' written and the cell stays blank from the clearing above.
                For iIndice = 1 To 10
                    If .ideEstabLotTpInsc = vtESTipoInscricao(iIndice).CodTipo Then
                        grCot.Text = vtESTipoInscricao(iIndice).DenTipo
                        Exit For
                    End If

                Next

                grCot.set_MergeCol(1, True)

                grCot.Col = 2
                grCot.set_ColAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .ideEstabLotNrInsc
                grCot.set_MergeCol(2, True)

                grCot.Col = 3
                grCot.set_ColAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .ideEstabLotCodLotacao
                grCot.set_MergeCol(3, True)


                grCot.Col = 4
                grCot.set_ColAlignment(4, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .codRubr

                grCot.Col = 5
                grCot.set_ColAlignment(5, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
                ' The item name is looked up per row from the item code, one call per record.
                grCot.Text = CR77Lib.oModObj.CR_fGetRubNome("000", .codRubr)

                grCot.Col = 6
                grCot.set_ColAlignment(6, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
                ' Numbers get thousands grouping and two decimals, e.g. 1234.5 becomes 1,234.50
                ' with the current culture's separators.
                grCot.Text = VBLibrary.VB6Methods.Format6(.qtdRubr, "#,##0.00", 0, 0)

                grCot.Col = 7
                grCot.set_ColAlignment(7, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
                grCot.Text = VBLibrary.VB6Methods.Format6(.fatorRubr, "#,##0.00", 0, 0)

                grCot.Col = 8
                grCot.set_ColAlignment(8, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrUnit, "#,##0.00", 0, 0)
                grCot.Col = 9
                grCot.set_ColAlignment(9, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrRubr, "#,##0.00", 0, 0)

                ' Keeps a row available at index iAux0: with 10 rows (iLin = 9), writing row 9
                ' makes iAux0 = 10, so Rows becomes 11.
                iAux0 = iAux0 + 1
                If iAux0 > iLin Then
                    iLin = iAux0
                    grCot.Rows = iLin + 1
                End If

                ' Advances the cursor and updates Retorno; without it the loop would rewrite the
                ' same record forever.
                .LeProximo()

            Loop

        End With

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L0: 
        Dim xErr As Short
        ' When the handler returns 5, execution continues after the failing statement. Otherwise
        ' the pointer is restored and the method ends, keeping the rows already written.
        xErr = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaItensDemonstrativos")
        If xErr = 5 Then
            Resume Next
        End If

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload


    End Sub

    ''' <summary>
    ''' A click on a row whose column 1 is blank, such as an unused row, does nothing. Otherwise the
    ''' selection runs from column 0 to column Cols - 1 (9), highlighting the whole row.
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
