''' <summary>
''' Read-only form that lists the items of one record in an 8-column grid, one row per record
''' returned by the data object. Callers must set the write-only CR_ properties before the form
''' loads, because Form_Load copies the worker, registration and receipt values into the status bar
''' and then calls sMostraGrid. sMostraGrid passes the date, time, company, competence,
''' identification key and receipt number to the data object as its filter. It opens the set with
''' MontaSet and walks it with LeProximo while Retorno stays 0, growing the grid when rows run out.
''' </summary>
Friend Class f77ESOS2399RemRecItens
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Data object shared by Form_Load, which gives it the connection and class, and sMostraGrid,
    ''' which sets its filter and reads its rows; being initialized at declaration, each form
    ''' instance gets its own.
    ''' </summary>
    Private oEsoS2399RemRecIt As o77EsoS2399RemRecIt = New o77EsoS2399RemRecIt
    Private lsUsrPrivInd As String = ""
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer

    Private mNroFilial As Short
    Private mDataGeracao As String
    Private mHoraGeracao As String = ""
    Private mNomeTrabalhador As String = ""
    Private mNroMatricula As String = ""
    Private mnroRecibo As String = ""
    Private mChvIdentificacao As String = ""
    Private mCodPessoa As Integer
    ''' <summary>
    ''' Maps type codes to display text; Form_Load fills only indices 1 to 4, and the other slots
    ''' keep default values, though the loop in sMostraGrid scans 1 to 10.
    ''' </summary>
    Private vtESTipoInscricao() As TD_ESTipoInscricao

    ''' <summary>
    ''' These values are read only in Form_Load and sMostraGrid, and sMostraGrid runs only from
    ''' Form_Load, so setting them after the form has loaded changes nothing shown.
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
        ' Any error is shown through CR_ExibeErros and execution resumes at L0, which restores the
        ' default mouse pointer.
        On Error GoTo L1
        ' Only the SAI key is handled; any other button falls through to L0 and just resets the
        ' pointer.
        Select Case button.Key
            Case Is = "SAI"
                Me.Close()
                Exit Sub
        End Select
L0:
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        Dim rc As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L0
    End Sub


    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CR77LibView.FMDI.Icon
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")
        With oEsoS2399RemRecIt
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        lsUsrPrivInd = ""
        CR77LibView.CR_s76CenterForm(Me)

        stBar_Panel1.Text = "Matr.: " + mNroMatricula
        stBar_Panel2.Text = mNomeTrabalhador
        stBar_Panel3.Text = mnroRecibo

        ' Sized to 10 so the 1-to-10 search in sMostraGrid stays in range.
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
            .Cols = 8
            ' Row count follows the control height; for example, a height of 2300 gives 10 rows,
            ' with row 0 holding the headers written below.
            .Rows = grCot.Height / 230
            .FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(0) = 1230
            .ColWidth(1) = 1700
            .ColWidth(2) = 1700
            .ColWidth(3) = 1100
            .ColWidth(4) = 3000
            .ColWidth(5) = 1500
            .ColWidth(6) = 1500
            .ColWidth(7) = 1700
            .Row = 0
            .Col = 0
            .Text = "Tp.Estab."
            .Col = 1
            .Text = "Nro. Inscr. Estab."
            .Col = 2
            .Text = "Cód. Lotação"
            .Col = 3
            .Text = "Cód.Rubrica"
            .Col = 4
            .Text = "Denominação Rubrica"
            .Col = 5
            .Text = "Quantidade"
            .Col = 6
            .Text = "Valor Unitário"
            .Col = 7
            .Text = "Valor Rubrica"
        End With

        ' Runs after the headers are written, since it fills data from row 1 onward.
        sMostraGrid()
    End Sub

    Private Sub sMostraGrid()
        ' On error, CR_TrataErros decides: a return of 5 resumes at the statement after the
        ' failing one, and any other value ends the load with the pointer restored.
        On Error GoTo L0
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        With grCot
            ' Setting Rows to 1 first drops the previous data rows, then the grid is refilled to
            ' fit its height, e.g. a height of 2350 gives 10 rows.
            .Rows = 1
            .Rows = CInt(Me.grCot.Height / 235)
        End With

        With oEsoS2399RemRecIt
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .chvIdentificacao = mChvIdentificacao
            .ideRecPgto = mnroRecibo
            .TotalSet = True
            .MontaSet()
        End With

        Dim sCombo As Short
        Dim ll As Short
        Dim ul As Short

        ' ll is the next grid row to fill, just under the header; ul is the last row that
        ' currently exists.
        ll = 1
        ul = grCot.Rows - 1

        With oEsoS2399RemRecIt
            ' The loop runs while Retorno is 0; each pass writes the current record and then calls
            ' LeProximo, so MontaSet above must have opened the set first.
            While .Retorno = 0
                grCot.Row = ll
                grCot.Col = 0
                grCot.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                ' Linear search of the lookup; when no entry matches, column 0 stays as it was,
                ' blank after the Rows reset.
                For sCombo = 1 To 10
                    If .ideEstabLotTpInsc = vtESTipoInscricao(sCombo).CodTipo Then
                        grCot.Text = vtESTipoInscricao(sCombo).DenTipo
                        Exit For
                    End If
                Next
                ' Columns 0 to 2 are marked mergeable so consecutive rows with equal values there
                ' can merge; the rubric columns are not.
                grCot.MergeCol(0) = True
                grCot.Col = 1
                grCot.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .ideEstabLotNrInsc
                grCot.MergeCol(1) = True
                grCot.Col = 2
                grCot.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .ideEstabLotCodLotacao
                grCot.MergeCol(2) = True

                grCot.Col = 3
                grCot.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codRubr
                grCot.Col = 4
                grCot.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                ' The rubric name is looked up row by row from its code, with the fixed first
                ' argument "000".
                grCot.Text = CR77Lib.oModObj.CR_fGetRubNome("000", .codRubr)

                grCot.Col = 5
                grCot.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
                ' Two decimals with grouping, e.g. 1234.5 is shown as 1,234.50, with separators
                ' from the locale.
                grCot.Text = VBLibrary.VB6Methods.Format6(.qtdRubr, "#,##0.00", 0, 0)
                grCot.Col = 6
                grCot.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrUnit, "#,##0.00", 0, 0)
                grCot.Col = 7
                grCot.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrRubr, "#,##0.00", 0, 0)

                ' When ll passes the last existing row, the grid grows by one; e.g. with 10 rows
                ' (ul 9), filling row 9 makes ll 10, so Rows becomes 11 and row ll is always there
                ' for the next record.
                ll = ll + 1
                If ll > ul Then
                    ul = ll
                    grCot.Rows = ul + 1
                End If
                .LeProximo()
            End While
        End With
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L0:
        sCombo = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaItensDemonstrativos")
        If sCombo = 5 Then
            Resume Next
        End If
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub
    Private Sub grCot_Click() Handles grCot.Click
        ' Errors are ignored here, so a click on an empty or header area does not raise.
        On Error Resume Next
        With grCot
            ' Column 1 of the clicked row is checked; if it is blank, the row holds no record and
            ' nothing is selected.
            .Col = 1
            If Trim(.Text) = "" Then
                Exit Sub
            End If
        End With
        ' Selects from column 0 to the last column, highlighting the whole item.
        grCot.Col = 0
        grCot.ColSel = grCot.Cols - 1
    End Sub

End Class
