' Lists, in a grid, the receipt records an o77EsoS1207BnPrvRec query returns for one company,
' competence and CPF, and opens a detail form for the chosen row. The caller must set the
' write-only CR_ properties before the form loads, because Form_Load shows the CPF and name in the
' status bar and sMostraGrid copies the stored values into the query object. Form_Load gives the
' query object the login session's connection, builds two code-to-label tables, lays out the grid
' headers and then fills the grid. Clicking a filled row enables the items button, which passes
' that row's receipt, matrícula and person code, plus the stored header values, to
' f77ESOS1207BenPrevRecItens shown modally.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VBRUN
Friend Class f77ESOS1207BenPrevRec
    Inherits VB6Form
    ''' <summary>
    ''' Query object that sMostraGrid sets up and then walks record by record; Form_Load must give
    ''' it the session's database connection first.
    ''' </summary>
    Private oEsoS1207BnPrvRec As New o77EsoS1207BnPrvRec

    Dim lsUsrPrivInd As String = ""

    Private mCodEmpresa As String = "", mCompetencia As Integer, mNroFilial As Short
    Private mDataGeracao As Object, mHoraGeracao As String = ""
    Private mNomeTrabalhador As String = "", mNroMatricula As String = ""
    Private mCPF As String = ""
    ''' <summary>
    ''' Code-to-label tables filled in Form_Load and searched in order from index 1 by sMostraGrid;
    ''' index 0 is never filled.
    ''' </summary>
    Private vtESTipoCategoria() As TD_ESTipoCategoria
    Private vtESTipoVinculo() As TD_ESTipoVinculo
    ''' <summary>
    ''' Each setter only stores its value, so all of them must run before the form loads for
    ''' Form_Load and sMostraGrid to see the values.
    ''' </summary>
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

    Private Sub cmdItensRemun_Click() Handles cmdItensRemun.Click
        ' Under Resume Next a failing line, such as CInt on a blank or non-numeric column 2, is
        ' skipped, and the remaining assignments and the modal Show still run.
        On Error Resume Next
        With f77ESOS1207BenPrevRecItens
            .CR_DataGeracao = mDataGeracao : .CR_HoraGeracao = mHoraGeracao
            .CR_CodEmpresa = mCodEmpresa : .CR_Competencia = mCompetencia
            ' Matrícula, receipt and person code come from the selected grid row (columns 1, 0 and
            ' 2), while the name and CPF come from this form's own fields.
            .CR_NroMatricula = grCot.TextMatrix(grCot.RowSel, 1)
            .CR_NomeTrabalhador = Me.mNomeTrabalhador : .CR_CPF = Me.mCPF
            .CR_NroRecibo = grCot.TextMatrix(grCot.RowSel, 0)
            .CR_CodPessoa = CInt(grCot.TextMatrix(grCot.RowSel, 2))
            .Show(1)
        End With
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L1

        ' Only the SAI key is acted on; any other key falls through to L0, which just resets the
        ' cursor.
        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
        End Select

L0:
        MousePointer = 0
        Exit Sub
L1:
        ' The error is shown to the user, then control resumes at L0 so the cursor is reset.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
        Resume L0
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CR77LibView.FMDI.Icon

        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")

        Me.oEsoS1207BnPrvRec.BDConexao = CR77LibLogin.HSIS.BDConexao
        Me.oEsoS1207BnPrvRec.BDClasse = CR77LibLogin.HSIS.BDClasse

        lsUsrPrivInd = ""

        CR77LibView.CR_s76CenterForm(Me)

        stBar_Panel1.Text = "CPF: " & mCPF
        stBar_Panel2.Text = mNomeTrabalhador

        ' ReDim(11) gives indices 0 to 11; entries 1 to 11 hold codes 0 to 10, matching the 1 To
        ' 11 search loop in sMostraGrid.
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
        ' Indices 1 to 5 hold codes 0, 1, 2, 3 and 9, and slots 6 to 10 keep default values; the
        ' search stops at the first match, so code 0 still resolves to index 1.
        ReDim vtESTipoVinculo(10)
        vtESTipoVinculo(1).CodTipo = 0 : vtESTipoVinculo(1).DenTipo = ""
        vtESTipoVinculo(2).CodTipo = 1 : vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
        vtESTipoVinculo(3).CodTipo = 2 : vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(4).CodTipo = 3 : vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(5).CodTipo = 9 : vtESTipoVinculo(5).DenTipo = "9-Outros"

        grCot.Cols = 10
        ' Sizes the grid to about as many rows as fit its height; for example, a Height of 4600
        ' gives 20 rows.
        grCot.Rows = grCot.Height / 230
        grCot.FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.ColWidth(0) = 3000
        grCot.ColWidth(1) = 1200
        grCot.ColWidth(2) = 1200
        grCot.ColWidth(3) = 5000
        grCot.ColWidth(4) = 1500
        grCot.ColWidth(5) = 2500
        grCot.ColWidth(6) = 2500
        ' Columns 7 to 9 have zero width, so they stay hidden and only ever hold blank text.
        grCot.ColWidth(7) = 0
        grCot.ColWidth(8) = 0
        grCot.ColWidth(9) = 0
        ' Row 0 is the fixed header row, so each caption is written by moving Col and then setting
        ' Text.
        grCot.Row = 0 : grCot.Col = 0
        grCot.Text = "Nro.Recibo"
        grCot.Col = 1
        grCot.Text = "Matrícula"
        grCot.Col = 2
        grCot.Text = "Identif. Pessoa"
        grCot.Col = 3
        grCot.Text = "Tipo Benefício"
        grCot.Col = 4
        grCot.Text = "Valor Pagamento"
        grCot.Col = 5
        grCot.Text = "Tipo Categoria"
        grCot.Col = 6
        grCot.Text = "Tipo Vínculo"
        grCot.Col = 7
        grCot.Text = ""
        grCot.Col = 8
        grCot.Text = ""
        grCot.Col = 9
        grCot.Text = ""

        Call sMostraGrid()
    End Sub

    Private Sub sMostraGrid()
        On Error GoTo L0

        MousePointer = 11

        With grCot
            ' Cutting the grid to one row drops earlier contents before it is regrown to its
            ' visible height, so each fill starts blank.
            .Rows = 1
            .Rows = .Height / 235
        End With

        With oEsoS1207BnPrvRec
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .cpfTrab = mCPF
            ' After MontaSet, the loop reads Retorno, treating 0 as a current record and any other
            ' value as the end, so an empty result writes no rows.
            .TotalSet = True
            .MontaSet()
        End With

        Dim I As Short, lMaxGridRow As Short, J As Short

        ' lMaxGridRow is the next row to write, starting just below the header; J is the index of
        ' the last existing row.
        lMaxGridRow = 1 : J = grCot.Rows - 1

        With oEsoS1207BnPrvRec
            Do Until .Retorno <> 0
                grCot.Row = lMaxGridRow

                '1-Nº Recibo
                grCot.Col = 0
                grCot.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .ideRecPgto
                '2-Matrícula
                grCot.Col = 1
                grCot.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .matricula
                '3-Código da Pessoa
                grCot.Col = 2
                grCot.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .CodPessoa

                '4-Tipo Benefício
                grCot.Col = 3
                grCot.ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                ' Shows the code, a dash, and the description looked up under the TPBNPRPP key, so
                ' code 1 becomes "1-" followed by its description.
                grCot.Text = .tpBenef & "-" & CR77Lib.oModObj.CR_fGetDescrCarac("TPBNPRPP", VB6SpecialMethods.ByVal6(.tpBenef))
                '6-Valor Recibo
                grCot.Col = 4
                grCot.ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
                ' Adds thousands separators and two decimals, e.g. 1234.5 becomes 1,234.50, using
                ' the current locale's separators.
                grCot.Text = VB6Methods.Format6(.vrRec, "#,##0.00", 0, 0)
                '7-Tipo Categoria
                grCot.Col = 5
                grCot.ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                ' Linear search of the category table; if no entry matches, the cell is not
                ' written.
                For I = 1 To 11
                    If .ESTipoCategoria = vtESTipoCategoria(I).CodTipo Then
                        grCot.Text = vtESTipoCategoria(I).DenTipo
                        Exit For
                    End If
                Next I
                '8-Tipo Vínculo
                grCot.Col = 6
                grCot.ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                For I = 1 To 10
                    If .ESTipoVinculo = vtESTipoVinculo(I).CodTipo Then
                        grCot.Text = vtESTipoVinculo(I).DenTipo
                        Exit For
                    End If
                Next I
                '9-Reservado
                grCot.Col = 7
                grCot.ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = ""
                '10-Reservado
                grCot.Col = 8
                grCot.ColAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = ""
                '11-Reservado
                grCot.Col = 9
                grCot.ColAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = ""

                ' Trace with 20 rows: J is 19, so after row 19 is written lMaxGridRow becomes 20
                ' and Rows grows to 21, leaving row 20 ready for the next record.
                lMaxGridRow = lMaxGridRow + 1
                If lMaxGridRow > J Then
                    J = lMaxGridRow
                    grCot.Rows = J + 1
                End If
                ' Advances the query; the loop ends once Retorno becomes nonzero.
                .LeProximo()
            Loop
        End With

        MousePointer = 0

        Exit Sub

L0:
        ' The handler's answer is kept in I: vbIgnore resumes at the statement after the failing
        ' one, and any other answer resets the cursor and leaves.
        I = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "CarregaDemonstrativos")
        If I = vbIgnore Then Resume Next
        MousePointer = 0
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub

    Private Sub grCot_Click() Handles grCot.Click
        On Error Resume Next
        With grCot
            ' Column 1 holds the matrícula, so a blank value marks a row with no record and keeps
            ' the items button disabled.
            .Col = 1
            If Trim(.Text) = "" Then
                cmdItensRemun.enabled = False
            Else
                cmdItensRemun.enabled = True
                ' Selecting from column 0 to the last column highlights the whole row, and its
                ' RowSel is what cmdItensRemun_Click reads.
                .Col = 0
                .ColSel = .Cols - 1
            End If
        End With
    End Sub
End Class
