' Shows one worker's per-dependent health plan rows for a single payment receipt in a read-only
' grid. The caller sets the CR_ properties before the form loads. Form_Load shows some of those
' values in the status bar, builds a table of inscription-type labels, lays out the grid header
' and then fills the grid through sMostraGrid. sMostraGrid passes the same values as filters to
' the data object, opens its result with MontaSet and steps through it with LeProximo, writing one
' grid row per record. The toolbar's only action closes the form, and clicking the grid selects
' the whole current row.
Partial Friend Class f77ESOS1202RemRecPlSauOpDep
    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Shared by Form_Load, which gives it the database connection, and sMostraGrid, which sets its
    ''' filters and reads its records.
    ''' </summary>
    Dim oEsoS1202RemRecPlSauOpDep As New o77EsoS1202RemRecPlSauOpDep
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
    ''' Label table indexed by inscription-type code, filled in Form_Load and searched in
    ''' sMostraGrid to turn ideEstabLotTpInsc into display text.
    ''' </summary>
    Dim vtESTipoInscricao As TD_ESTipoInscricao()
    Dim mCnpjOperadora As String = ""


    ''' <summary>
    ''' Each CR_ property only stores its value; sMostraGrid reads these fields when the form loads,
    ''' so they must be set before the form is shown.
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
    Public WriteOnly Property CR_CnpjOperadora() As String
        Set(ByVal Value As String)
            mCnpjOperadora = Value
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
    ''' Only the "SAI" key is handled; any other button does nothing. Errors are shown to the user,
    ''' and the mouse pointer is then reset through CvErroFim.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo ErrorHandler

        Select Case button.Key
            Case "SAI"
                Me.Close()
        End Select
CvErroFim:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

ErrorHandler:
        oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
        Resume CvErroFim

    End Sub


    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CR77LibView.FMDI.Icon
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")
        ' The connection has to be assigned here, before sMostraGrid calls MontaSet at the end of
        ' Form_Load.
        With oEsoS1202RemRecPlSauOpDep
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        lsUsrPrivInd = ""
        CR_s76CenterForm(Me)


        stBar_Panel1.Text = "CPF: " & mCPF
        stBar_Panel2.Text = "Matr.: " & mNroMatricula
        stBar_Panel3.Text = mNomeTrabalhador
        stBar_Panel4.Text = mnroRecibo

        ' ReDim gives indexes 0 to 10, but only 1 to 4 are filled. The lookup in sMostraGrid scans
        ' 1 to 10, so only codes 1 to 4 get one of these labels.
        ReDim vtESTipoInscricao(10)
        vtESTipoInscricao(1).CodTipo = 1 : vtESTipoInscricao(1).DenTipo = "1-CNPJ"
        vtESTipoInscricao(2).CodTipo = 2 : vtESTipoInscricao(2).DenTipo = "2-CPF"
        vtESTipoInscricao(3).CodTipo = 3 : vtESTipoInscricao(3).DenTipo = "3-CAEPF"
        vtESTipoInscricao(4).CodTipo = 4 : vtESTipoInscricao(4).DenTipo = "4-CNO"

        With grCot
            .Cols = 10
            ' Sizes the grid to the rows that fit its height, for example a height of 2300 gives
            ' 10 rows: the header plus 9 blank rows. sMostraGrid resizes again using 235.
            .Rows = Me.grCot.Height / 230
            .FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColWidth(0) = 900
            .ColWidth(1) = 1500
            ' Width 0 hides column 2; sMostraGrid still writes an empty string into it.
            .ColWidth(2) = 0
            .ColWidth(3) = 1800
            .ColWidth(4) = 900
            .ColWidth(5) = 1700
            .ColWidth(6) = 1300
            .ColWidth(7) = 4400
            .ColWidth(8) = 1800
            .ColWidth(9) = 1200
            .Row = 0
            .Col = 0
            .Text = "Tp.Estab."
            .Col = 1
            .Text = "Nro. Inscr. Estab."
            .Col = 2
            .Text = ""
            .Col = 3
            .Text = "CNPJ Operadora"
            .Col = 4
            .Text = "Nro.Seq."
            .Col = 5
            .Text = "CPF Dependente"
            .Col = 6
            .Text = "Data Nascimento"
            .Col = 7
            .Text = "Nome Dependente"
            .Col = 8
            .Text = "Valor Dependente"
            .Col = 9
            .Text = "Tipo Dep."

        End With
        sMostraGrid()
    End Sub

    Private Sub sMostraGrid()
        On Error GoTo ErrorHandler

        Dim wCN As Short
        Dim wKB As Short
        Dim wKE As Short

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        With grCot
            ' Setting Rows to 1 first drops every data row and keeps only the header, so a reload
            ' starts blank. The grid is then refilled to its visible height, for example 2350 /
            ' 235 = 10 rows.
            .Rows = 1
            .Rows = Me.grCot.Height / 235
        End With

        ' The filters come from the CR_ property fields and must all be set before MontaSet opens
        ' the result.
        With oEsoS1202RemRecPlSauOpDep
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .cpfTrab = mCPF
            .CodPessoa = mCodPessoa
            .ideRecPgto = mnroRecibo
            .cnpjOper = mCnpjOperadora
            .TotalSet = True
            .MontaSet()
        End With

        ' wKB is the next row to write, starting just under the header. wKE is the last row the
        ' grid currently has.
        wKB = 1
        wKE = grCot.Rows - 1

        With oEsoS1202RemRecPlSauOpDep
            ' A Retorno of 0 means the current record is valid. The loop ends only when MontaSet
            ' or LeProximo leaves a nonzero Retorno.
            While .Retorno = 0
                grCot.Row = wKB
                grCot.Col = 0
                grCot.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                ' The first entry whose CodTipo matches wins. If nothing matches, the cell keeps
                ' its text, which is blank after the reset.
                For wCN = 1 To 10
                    If .ideEstabLotTpInsc = vtESTipoInscricao(wCN).CodTipo Then
                        grCot.Text = vtESTipoInscricao(wCN).DenTipo
                        Exit For
                    End If
                Next
                ' Marks columns 0 to 2 as mergeable. Whether equal neighbouring cells actually
                ' merge depends on the grid's MergeCells setting.
                grCot.MergeCol(0) = True
                grCot.Col = 1
                grCot.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .ideEstabLotNrInsc
                grCot.MergeCol(1) = True
                grCot.Col = 2
                grCot.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = ""
                grCot.MergeCol(2) = True
                grCot.Col = 3
                grCot.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .cnpjOper

                grCot.Col = 4
                grCot.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .NroSeq

                grCot.Col = 5
                grCot.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .cpfDep

                grCot.Col = 6
                grCot.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                ' Dates are shown day first.
                grCot.Text = VBLibrary.VB6Methods.Format6(.dtNasctoDep, "dd/mm/yyyy", 0, 0)

                grCot.Col = 7
                grCot.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                grCot.Text = .nmDep

                grCot.Col = 8
                grCot.ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter

                ' Formats with two decimals and thousands grouping, for example 1234.5 becomes
                ' "1,234.50" (separators follow the locale).
                grCot.Text = VBLibrary.VB6Methods.Format6(.vlrPgDep, "#,##0.00", 0, 0)

                grCot.Col = 9
                grCot.ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .tpDep


                ' The grid grows one row at a time once the preset rows are used up. With wKE = 9,
                ' writing row 9 makes wKB 10, so Rows becomes 11 and wKE 10.
                wKB = wKB + 1
                If wKB > wKE Then
                    wKE = wKB
                    grCot.Rows = wKE + 1
                End If
                .LeProximo()
            End While
        End With
CvErroFim:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

ErrorHandler:
        ' The error routine decides what happens next. vbIgnore resumes at the statement after the
        ' failing one; any other answer stops filling the grid and restores the pointer.
        wCN = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "CarregaPlSaudeDepDemonstrativos")
        Select Case wCN
            Case vbIgnore : Resume Next
        End Select
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub

    ''' <summary>
    ''' Stretches the selection from column 0 to the last column so the whole clicked row is
    ''' highlighted. Errors here are ignored.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        On Error Resume Next

        grCot.Col = 0
        grCot.ColSel = grCot.Cols - 1
    End Sub

End Class
