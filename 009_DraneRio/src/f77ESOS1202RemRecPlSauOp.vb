''' <summary>
''' A modal form that lists, for one worker's payment receipt, the establishment and health-plan
''' operator rows returned by a data object, and opens a dependents form for the chosen operator.
''' The caller sets the write-only CR_ properties before showing it. Form_Load then connects the
''' data object to the shared HSIS connection, builds the inscription-type labels and grid headers,
''' and calls sMostraGrid. sMostraGrid passes the same stored values to the data object and writes
''' one grid row per record until Retorno is nonzero. A row click enables the dependents button only
''' when the operator cell has text, and that button forwards the stored values plus the row's CNPJ.
''' </summary>
Friend Class f77ESOS1202RemRecPlSauOp
    Inherits VBLibrary.VB6Form


    ''' <summary>
    ''' Form_Load sets the connection on this object and sMostraGrid sets the query values, so
    ''' sMostraGrid must not run before Form_Load.
    ''' </summary>
    Private oEsoS1202RemRecPlSauOp As New o77EsoS1202RemRecPlSauOp

    Private lsUsrPrivInd As String = ""

    ''' <summary>
    ''' These are only set through the CR_ properties and must be assigned before the form loads,
    ''' because Form_Load shows them in the status bar and sMostraGrid uses them as query values.
    ''' </summary>
    Private mCodEmpresa As String = "", mCompetencia As Integer, mNroFilial As Short
    Private mDataGeracao As String
    Private mHoraGeracao As String = ""
    Private mNomeTrabalhador As String = ""
    Private mNroMatricula As String = ""
    Private mnroRecibo As String = ""
    Private mCPF As String = ""
    Private mCodPessoa As Integer

    ''' <summary>
    ''' Maps the numeric inscription type of a record to its display label. Form_Load fills slots 1
    ''' to 4, and sMostraGrid scans slots 1 to 10 for a match.
    ''' </summary>
    Private vtESTipoInscricao() As TD_ESTipoInscricao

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

    ''' <summary>
    ''' Show(1) opens the dependents form modally, so this handler waits until it closes. With On
    ''' Error Resume Next, a failing assignment is skipped and the later ones still run.
    ''' </summary>
    Private Sub cmdPlanoSaudeDep_Click() Handles cmdPlanoSaudeDep.Click

        On Error Resume Next

        f77ESOS1202RemRecPlSauOpDep.CR_DataGeracao = mDataGeracao
        f77ESOS1202RemRecPlSauOpDep.CR_HoraGeracao = mHoraGeracao

        f77ESOS1202RemRecPlSauOpDep.CR_CodEmpresa = mCodEmpresa
        f77ESOS1202RemRecPlSauOpDep.CR_Competencia = mCompetencia
        f77ESOS1202RemRecPlSauOpDep.CR_NroMatricula = mNroMatricula
        f77ESOS1202RemRecPlSauOpDep.CR_NomeTrabalhador = mNomeTrabalhador
        f77ESOS1202RemRecPlSauOpDep.CR_CPF = mCPF
        f77ESOS1202RemRecPlSauOpDep.CR_NroRecibo = mnroRecibo
        f77ESOS1202RemRecPlSauOpDep.CR_CodPessoa = mCodPessoa
        ' Column 3 holds the operator CNPJ. grCot_Click enables this button only when that cell is
        ' not blank.
        f77ESOS1202RemRecPlSauOpDep.CR_CnpjOperadora = grCot.get_TextMatrix(grCot.RowSel, 3)

        f77ESOS1202RemRecPlSauOpDep.Show(1)


    End Sub

    ''' <summary>
    ''' Only the "SAI" key does anything: it closes the form. Any error is shown through oErr, and
    ''' then the mouse pointer is reset.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo Trata_Erro

        Select Case button.Key

            Case "SAI"

                Me.Close()
                Exit Sub

        End Select

FimTrataErro:

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:

        Dim Lixo As Short

        Lixo = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)

        Resume FimTrataErro

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = FMDI.Icon
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")

        With oEsoS1202RemRecPlSauOp

            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse

        End With

        lsUsrPrivInd = ""

        CR_s76CenterForm(Me)

        stBar_Panel1.Text = "CPF: " & mCPF
        stBar_Panel2.Text = "Matr.: " & mNroMatricula
        stBar_Panel3.Text = mNomeTrabalhador
        stBar_Panel4.Text = mnroRecibo

        ' The array gets indices 0 to 10. Slots 5 to 10 keep default values, so type codes other
        ' than 1 to 4 get no label from the filled entries.
        ReDim vtESTipoInscricao(10)

        'Tipo de inscrição da empresa:
        'DOMÍNIO: 1: CNPJ; 2: CPF;  3 - CAEPF; 4 - CNO

        vtESTipoInscricao(1).CodTipo = 1
        vtESTipoInscricao(1).DenTipo = "1-CNPJ"

        vtESTipoInscricao(2).CodTipo = 2
        vtESTipoInscricao(2).DenTipo = "2-CPF"

        vtESTipoInscricao(3).CodTipo = 3
        vtESTipoInscricao(3).DenTipo = "3-CAEPF"

        vtESTipoInscricao(4).CodTipo = 4
        vtESTipoInscricao(4).DenTipo = "4-CNO"

        With grCot

            .Cols = 6
            ' The number of rows is set by the grid's height. For example, a height of 2300 gives
            ' 10 rows, with row 0 as the header row.
            .Rows = .Height / 230

            .set_FixedAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(4, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .set_FixedAlignment(5, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)

            .set_ColWidth(0, 2000)
            .set_ColWidth(1, 2000)
            ' A width of 0 hides column 2. sMostraGrid always writes an empty string there.
            .set_ColWidth(2, 0)
            .set_ColWidth(3, 3000)
            .set_ColWidth(4, 3000)
            .set_ColWidth(5, 2600)

            .Row = 0

            .Col = 0 : .Text = "Tp.Estab."
            .Col = 1 : .Text = "Nro. Inscr. Estab."
            .Col = 2 : .Text = ""
            .Col = 3 : .Text = "CNPJ Operadora"
            .Col = 4 : .Text = "Registro ANS"
            .Col = 5 : .Text = "Valor Titular"

        End With

        Call sMostraGrid()

    End Sub
    Private Sub sMostraGrid()

        On Error GoTo TrataErro

        Dim y As Short, x As Short
        Dim nCont3 As Short

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        With grCot

            ' Setting Rows to 1 first throws away all earlier data rows but keeps the header. The
            ' grid then grows back to fill its height with blank rows, so a reload starts empty.
            .Rows = 1
            .Rows = .Height / 235

        End With

        With oEsoS1202RemRecPlSauOp
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .cpfTrab = mCPF
            .CodPessoa = mCodPessoa
            .ideRecPgto = mnroRecibo

            ' The loop below treats Retorno = 0 as meaning a current record is available, and it
            ' moves on with LeProximo.
            .TotalSet = True
            .MontaSet()

        End With

        x = 1
        ' nCont3 is the last row index that exists. For example, with 10 rows it is 9. After row 9
        ' is written, x becomes 10, so Rows becomes 11, and the grid keeps growing one row at a
        ' time.
        nCont3 = grCot.Rows - 1

        With oEsoS1202RemRecPlSauOp

            While .Retorno = 0

                grCot.Row = x
                grCot.Col = 0
                grCot.set_ColAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                For y = 1 To 10
                    ' If no entry matches, column 0 of this row keeps its existing text, which is
                    ' blank for a freshly reset row.
                    If .ideEstabLotTpInsc = vtESTipoInscricao(y).CodTipo Then
                        grCot.Text = vtESTipoInscricao(y).DenTipo
                        Exit For
                    End If
                Next

                ' Columns 0 to 2 are marked as mergeable, so neighbouring cells in these columns
                ' that have the same establishment values can show as one.
                grCot.set_MergeCol(0, True)

                grCot.Col = 1
                grCot.set_ColAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .ideEstabLotNrInsc
                grCot.set_MergeCol(1, True)

                grCot.Col = 2
                grCot.set_ColAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = ""
                grCot.set_MergeCol(2, True)

                grCot.Col = 3
                grCot.set_ColAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .cnpjOper

                grCot.Col = 4
                grCot.set_ColAlignment(4, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                grCot.Text = .regANS

                grCot.Col = 5
                grCot.set_ColAlignment(5, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
                ' The pattern gives two decimals with thousands grouping. For example, 1234.5
                ' becomes 1,234.50.
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrPgTit, "#,##0.00", 0, 0)


                x = x + 1

                If x > nCont3 Then
                    nCont3 = x
                    grCot.Rows = nCont3 + 1
                End If

                .LeProximo()
            End While

        End With

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub
TrataErro:

        ' If the user picks Ignore, the code resumes at the statement after the one that failed.
        ' Otherwise it resets the pointer and leaves the grid with only the rows filled so far.
        y = oErr.CR_TrataErros(Err.Number, ErrorToString(), vbOKOnly, "CarregaPlSaudeDemonstrativos")

        If y = vbIgnore Then Resume Next

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub

    ''' <summary>
    ''' Blank padding rows have an empty column 3, which disables the dependents button. For a
    ''' filled row, setting Col to 0 and ColSel to the last column selects the whole row, and RowSel
    ''' stays on it for cmdPlanoSaudeDep_Click.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click

        On Error Resume Next

        With grCot

            .Col = 3
            If Trim(.Text) = "" Then
                cmdPlanoSaudeDep.Enabled = False
            Else

                cmdPlanoSaudeDep.Enabled = True

                .Col = 0
                .ColSel = .Cols - 1

            End If

        End With

    End Sub

End Class
