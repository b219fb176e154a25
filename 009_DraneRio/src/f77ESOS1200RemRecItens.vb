' Shows the item lines of one remuneration receipt for one worker, read through an
' o77EsoS1200RemRecIt object and laid out in the grCot grid. The caller fills the write-only CR_
' properties before the form loads, because the values are read only at load time. Form_Load puts
' them in the status bar, builds the inscription-type lookup and a 20-column grid header, then
' calls sMostraGrid. sMostraGrid passes the filters to the data object, calls MontaSet and walks
' its records with LeProximo while Retorno is 0, writing one grid row per record and showing
' hidden convocation columns when codes appear. Clicking a filled row selects it across all
' columns.
Option Strict Off
Option Explicit On
Imports VBLibrary.MSFlexGridLib
Partial Friend Class f77ESOS1200RemRecItens
	Inherits VBLibrary.VB6Form
    'REFERENCIAR: CRLIB80
    Private oEsoS1200RemRecIt As New o77EsoS1200RemRecIt
	Private lsUsrPrivInd As String = "" '-> Usuário possui privilégio de gerência
    ''' <summary>
    ''' These fields are filled only through the CR_ properties and read once, in Form_Load and
    ''' sMostraGrid. mNroFilial is stored but not passed to the data object. mNroMatricula only
    ''' feeds the status bar.
    ''' </summary>
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mNroFilial As Short
    Private mDataGeracao As String
    Private mHoraGeracao As String = ""
    Private mNomeTrabalhador As String = ""
    Private mNroMatricula As String = ""
    Private mnroRecibo As String = ""
    Private mCPF As String = ""

    ''' <summary>
    ''' Sent to the data object as CodPessoa before MontaSet, together with CPF, company,
    ''' competence, receipt number and generation date and time.
    ''' </summary>
    Private mCodPessoa As Integer
    ''' <summary>
    ''' Lookup of employer inscription types. Form_Load fills indexes 1 to 4 with a numeric code
    ''' stored as text and a display label. The other slots of the 0 to 10 array keep default
    ''' values.
    ''' </summary>
    Private vtESTipoInscricao() As TD_ESTipoInscricao

    ''' <summary>
    ''' Each CR_ setter only copies its value into the matching field, with no checks. A value set
    ''' after the form has loaded is not shown, because the fields are read only in Form_Load and
    ''' sMostraGrid.
    ''' </summary>
    Public WriteOnly Property CR_DataGeracao() As String
        Set(ByVal vData As String)
            mDataGeracao = vData
        End Set
    End Property

    Public WriteOnly Property CR_HoraGeracao() As String
        Set(ByVal vData As String)
            mHoraGeracao = vData
        End Set
    End Property

    Public WriteOnly Property CR_CPF() As String
        Set(ByVal vData As String)
            mCPF = vData
        End Set
    End Property

    Public WriteOnly Property CR_CodEmpresa() As String
        Set(ByVal vData As String)
            mCodEmpresa = vData
        End Set
    End Property

    Public WriteOnly Property CR_NomeTrabalhador() As String
        Set(ByVal vData As String)
            mNomeTrabalhador = vData
        End Set
    End Property

    Public WriteOnly Property CR_NroFilial() As Short
        Set(ByVal vData As Short)
            mNroFilial = vData
        End Set
    End Property

    Public WriteOnly Property CR_Competencia() As Integer
        Set(ByVal vData As Integer)
            mCompetencia = vData
        End Set
    End Property

    Public WriteOnly Property CR_NroRecibo() As String
        Set(ByVal vData As String)
            mnroRecibo = vData
        End Set
    End Property


    Public WriteOnly Property CR_CodPessoa() As Integer
        Set(ByVal vData As Integer)
            mCodPessoa = vData
        End Set
    End Property

    Public WriteOnly Property CR_NroMatricula() As String
        Set(ByVal vData As String)
            mNroMatricula = vData
        End Set
    End Property

    '**************************************************************************************
    'SUBROTINA: CRTBAR1_Clicado
    'OBJETIVO : Tratar os eventos deflagrados pelos botões do CRTBar
    'PARÂMETROS:
    'RETORNO: nulo.
    '**************************************************************************************
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        ' Only the "SAI" key closes the form; any other key falls through to Fim, which resets the
        ' cursor. An error is shown through CR_ExibeErros and then resumes at Fim; its return
        ' value is not used.
        On Error GoTo TrataErro
        Select Case button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
        End Select

Fim:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        Dim i As Short
        i = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Fim
    End Sub

    '**************************************************************************************
    'EVENTO   : Form_Load
    'OBJETIVO : Carregar os controles com elementos do usuário
    'PARAMETROS:
    'RETORNO: Nulo
    '***************************************************************************************
    Private Sub Form_Load() Handles MyBase.Load
        ' The icon is taken from the MDI parent form, so that form must exist before this one
        ' loads.
        Me.Icon = CType(CR77LibView.FMDI, VBLibrary.VB6Form).Icon
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")

        '-> Conexão/Classe
        With oEsoS1200RemRecIt
            ' The connection and class must be set on the data object before sMostraGrid calls
            ' MontaSet on it.
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse

            '-> Declara variáveis públicas para Privilégios, tamb em iniciando os privilégios
            '-> do usuario(de Gerencia e Indicador de Manutenção)
            lsUsrPrivInd = ""

            '-> Ajusta posição do form em relação ao Form Pai
            Call CR77LibView.CR_s76CenterForm(Me)

        End With

        ' Each panel shows whatever the caller set. A value that was never set leaves only the
        ' label, for example "CPF: ".
        stBar_Panel1.Text = "CPF: " & mCPF
        stBar_Panel2.Text = "Matr.: " & mNroMatricula
        stBar_Panel3.Text = mNomeTrabalhador
        stBar_Panel4.Text = mnroRecibo

        '-> Carrega a matriz de tipo de inscrição do empregador
        ReDim vtESTipoInscricao(10)

        ' Codes are stored as strings and compared in sMostraGrid after CDbl. For example, an
        ' ideEstabLotTpInsc of 4 shows "4-CNO".
        vtESTipoInscricao(1).CodTipo = CStr(1)
        vtESTipoInscricao(1).DenTipo = "1-CNPJ"
        vtESTipoInscricao(2).CodTipo = CStr(2)
        vtESTipoInscricao(2).DenTipo = "2-CPF"
        vtESTipoInscricao(3).CodTipo = CStr(3)
        vtESTipoInscricao(3).DenTipo = "3-CAEPF"
        vtESTipoInscricao(4).CodTipo = CStr(4)
        vtESTipoInscricao(4).DenTipo = "4-CNO"

        ' Columns 0 to 9 hold the item data and columns 10 to 19 hold up to ten convocation codes.
        grCot.Cols = 20
        ' The row count comes from the control height in twips divided by 230. For example, a
        ' height of 4600 gives 20 rows; Option Strict Off lets the Double be rounded into Rows.
        grCot.Rows = ((grCot.Height) / 230)
        grCot.FixedAlignment(0) = AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(1) = AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(2) = AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(3) = AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(4) = AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(5) = AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(6) = AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(7) = AlignmentSettings.flexAlignCenterBottom
        grCot.FixedAlignment(8) = AlignmentSettings.flexAlignCenterBottom
        ' Column 9 holds a number, so its header is right-aligned unlike the others.
        grCot.FixedAlignment(9) = AlignmentSettings.flexAlignRightCenter

        grCot.ColWidth(0) = 1230
        grCot.ColWidth(1) = 1700
        grCot.ColWidth(2) = 1700
        grCot.ColWidth(3) = 1100
        grCot.ColWidth(4) = 3000
        grCot.ColWidth(5) = 1300
        grCot.ColWidth(6) = 1300
        grCot.ColWidth(7) = 1300
        grCot.ColWidth(8) = 1700
        ' Column 9 starts with zero width, so it is hidden even though it gets a header and a
        ' value on the first data row.
        grCot.ColWidth(9) = 0
        ' Header text goes into whichever cell Row and Col point at, so each label needs Row 0 and
        ' the right Col set first.
        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "Tp.Estab."
        grCot.Col = 1
        grCot.Text = "Nro. Inscr. Estab."
        grCot.Col = 2
        grCot.Text = "Cód. Lotação"
        grCot.Col = 3
        grCot.Text = "Cód.Rubrica"
        grCot.Col = 4
        grCot.Text = "Denominação Rubrica"
        grCot.Col = 5
        grCot.Text = "Quantidade"
        grCot.Col = 6
        grCot.Text = "Fator"
        grCot.Col = 7
        grCot.Text = "Valor Unitário"
        grCot.Col = 8
        grCot.Text = "Valor Rubrica"
        grCot.Col = 9
        grCot.Text = "Qtde.Dias Trab.Avulso"

        ' Convocation columns start hidden with blank headers. sMostraGrid gives one a width of
        ' 2000 and a label once a record carries a code for it.
        With grCot
            .Col = 10
            .FixedAlignment(10) = AlignmentSettings.flexAlignCenterBottom
            .ColWidth(10) = 0
            .Text = ""

            .Col = 11
            .FixedAlignment(11) = AlignmentSettings.flexAlignCenterBottom
            .ColWidth(11) = 0
            .Text = ""

            .Col = 12
            .FixedAlignment(12) = AlignmentSettings.flexAlignCenterBottom
            .ColWidth(12) = 0
            .Text = ""

            .Col = 13
            .FixedAlignment(13) = AlignmentSettings.flexAlignCenterBottom
            .ColWidth(13) = 0
            .Text = ""

            .Col = 14
            .FixedAlignment(14) = AlignmentSettings.flexAlignCenterBottom
            .ColWidth(14) = 0
            .Text = ""

            .Col = 15
            .FixedAlignment(15) = AlignmentSettings.flexAlignCenterBottom
            .ColWidth(15) = 0
            .Text = ""

            .Col = 16
            .FixedAlignment(16) = AlignmentSettings.flexAlignCenterBottom
            .ColWidth(16) = 0
            .Text = ""

            .Col = 17
            .FixedAlignment(17) = AlignmentSettings.flexAlignCenterBottom
            .ColWidth(17) = 0
            .Text = ""

            .Col = 18
            .FixedAlignment(18) = AlignmentSettings.flexAlignCenterBottom
            .ColWidth(18) = 0
            .Text = ""

            .Col = 19
            .FixedAlignment(19) = AlignmentSettings.flexAlignCenterBottom
            .ColWidth(19) = 0
            .Text = ""

        End With

        ' Runs after the layout above, because it writes into the columns defined here.
        Call sMostraGrid()

    End Sub

    ''' <summary>
    ''' Loads and shows the receipt items. It resizes the grid, sends the caller's filters to the
    ''' data object, fills the three summary boxes from the first record, then adds one grid row per
    ''' record until Retorno is no longer 0.
    ''' </summary>
    Private Sub sMostraGrid()
        Dim i As Short
        Dim k As Short
        Dim linha As Short

        On Error GoTo TrataErro
        ' The hourglass is reset at Fim, which both the normal path and the error path reach.
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        With grCot
            ' Setting Rows to 1 first drops every earlier data row. The grid is then regrown from
            ' its height divided by 235, a different divisor from the 230 used in Form_Load. For
            ' example, a height of 4700 gives 20 rows.
            .Rows = 1
            .Rows = ((.Height) / 235)
        End With


        '-> Carrega variavel do objeto
        With oEsoS1200RemRecIt
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .cpfTrab = mCPF
            .CodPessoa = mCodPessoa
            .ideRecPgto = mnroRecibo
            ' TotalSet is set before MontaSet. The loop below treats Retorno 0 after MontaSet as a
            ' current record being available.
            .TotalSet = True
            .MontaSet()
        End With

        ' Data rows start at 1 under the fixed header. k is the last row index that already
        ' exists.
        linha = 1
        k = (grCot.Rows - 1)

        With oEsoS1200RemRecIt
            ' The summary boxes use the record that is current before the loop, that is the first
            ' one. They are cleared when no record came back.
            If .Retorno = 0 Then
                ' indSimples values 1, 2 and 3 map to fixed descriptions; any other value leaves
                ' the box blank.
                If .indSimples = 1 Then
                    txCampo(0).Text = "1 - Contribuição Substituída Integralmente"
                ElseIf .indSimples = 2 Then
                    txCampo(0).Text = "2 - Contribuição não substituída"
                ElseIf .indSimples = 3 Then
                    txCampo(0).Text = "3 - Contribuição não substituída concomitante com contribuição substituída"
                Else
                    txCampo(0).Text = ""
                End If
                txCampo(1).Text = CStr(.grauExp)
                txCampo(2).Text = CStr(.qtdDiasAv)
            Else
                txCampo(0).Text = ""
                txCampo(1).Text = ""
                txCampo(2).Text = ""
            End If
            Do While (.Retorno = 0)
                ' A convocation column becomes visible once any record has a code for it and stays
                ' visible for the later rows. The header is rewritten on every pass, which only
                ' repeats the same settings.
                If Not (.codConv0 = "") Then
                    With grCot
                        .Row = 0
                        .Col = 10
                        .FixedAlignment(10) = AlignmentSettings.flexAlignCenterBottom
                        .ColWidth(10) = 2000
                        .Text = "Cód.Convocação A"
                    End With
                End If
                If Not (.codConv1 = "") Then
                    With grCot
                        .Row = 0
                        .Col = 11
                        .FixedAlignment(11) = AlignmentSettings.flexAlignCenterBottom
                        .ColWidth(11) = 2000
                        .Text = "Cód.Convocação B"
                    End With
                End If
                If Not (.codConv2 = "") Then
                    With grCot
                        .Row = 0
                        .Col = 12
                        .FixedAlignment(12) = AlignmentSettings.flexAlignCenterBottom
                        .ColWidth(12) = 2000
                        .Text = "Cód.Convocação C"
                    End With
                End If
                If Not (.codConv3 = "") Then
                    With grCot
                        .Row = 0
                        .Col = 13
                        .FixedAlignment(13) = AlignmentSettings.flexAlignCenterBottom
                        .ColWidth(13) = 2000
                        .Text = "Cód.Convocação D"
                    End With
                End If
                If Not (.codConv4 = "") Then
                    With grCot
                        .Row = 0
                        .Col = 14
                        .FixedAlignment(14) = AlignmentSettings.flexAlignCenterBottom
                        .ColWidth(14) = 2000
                        .Text = "Cód.Convocação E"
                    End With
                End If
                If Not (.codConv5 = "") Then
                    With grCot
                        .Row = 0
                        .Col = 15
                        .FixedAlignment(15) = AlignmentSettings.flexAlignCenterBottom
                        .ColWidth(15) = 2000
                        .Text = "Cód.Convocação F"
                    End With
                End If
                If Not (.codConv6 = "") Then
                    With grCot
                        .Row = 0
                        .Col = 16
                        .FixedAlignment(16) = AlignmentSettings.flexAlignCenterBottom
                        .ColWidth(16) = 2000
                        .Text = "Cód.Convocação G"
                    End With
                End If
                If Not (.codConv7 = "") Then
                    With grCot
                        .Row = 0
                        .Col = 17
                        .FixedAlignment(17) = AlignmentSettings.flexAlignCenterBottom
                        .ColWidth(17) = 2000
                        .Text = "Cód.Convocação H"
                    End With
                End If
                If Not (.codConv8 = "") Then
                    With grCot
                        .Row = 0
                        .Col = 18
                        .FixedAlignment(18) = AlignmentSettings.flexAlignCenterBottom
                        .ColWidth(18) = 2000
                        .Text = "Cód.Convocação I"
                    End With
                End If
                If Not (.codConv9 = "") Then
                    With grCot
                        .Row = 0
                        .Col = 19
                        .FixedAlignment(19) = AlignmentSettings.flexAlignCenterBottom
                        .ColWidth(19) = 2000
                        .Text = "Cód.Convocação J"
                    End With
                End If

                ' The header changes above move Row to 0, so the current row must be set back
                ' before the record's cells are written.
                grCot.Row = linha
                grCot.Col = 0
                grCot.ColAlignment(0) = AlignmentSettings.flexAlignCenterBottom

                ' The record's inscription type is compared with each lookup code as a number, and
                ' the loop stops at the first match. For example, 1 shows "1-CNPJ".
                For i = 1 To 10
                    If (.ideEstabLotTpInsc = CDbl(vtESTipoInscricao(i).CodTipo)) Then
                        grCot.Text = vtESTipoInscricao(i).DenTipo
                        Exit For
                    End If
                Next
                ' Columns 0 to 2 are marked as mergeable, so rows that repeat the same
                ' establishment or lotação value can be shown as one cell.
                grCot.MergeCol(0) = True

                grCot.Col = 1
                grCot.ColAlignment(1) = AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .ideEstabLotNrInsc
                grCot.MergeCol(1) = True

                grCot.Col = 2
                grCot.ColAlignment(2) = AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .ideEstabLotCodLotacao
                grCot.MergeCol(2) = True

                '-> Exibe o Código da Rubrica
                grCot.Col = 3
                grCot.ColAlignment(3) = AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codRubr

                '-> Exibe a Denominação da Rubrica
                grCot.Col = 4
                grCot.ColAlignment(4) = AlignmentSettings.flexAlignLeftBottom
                ' The rubric name is looked up by a Short conversion of codRubr. A non-numeric
                ' code or one above 32767 raises an error that goes to TrataErro.
                grCot.Text = CR77Lib.oModObj.CR_fGetRubNome("000", CShort(.codRubr))

                grCot.Col = 5
                grCot.ColAlignment(5) = AlignmentSettings.flexAlignRightCenter
                ' Amounts use a thousands separator and two decimals. For example, 1234.5 becomes
                ' "1,234.50", with separators that depend on the locale.
                grCot.Text = VBLibrary.VB6Methods.Format6(.qtdRubr, "#,##0.00", 0, 0)

                grCot.Col = 6
                grCot.ColAlignment(6) = AlignmentSettings.flexAlignRightCenter
                grCot.Text = VBLibrary.VB6Methods.Format6(.fatorRubr, "#,##0.00", 0, 0)

                grCot.Col = 7
                grCot.ColAlignment(7) = AlignmentSettings.flexAlignRightCenter
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrUnit, "#,##0.00", 0, 0)

                grCot.Col = 8
                grCot.ColAlignment(8) = AlignmentSettings.flexAlignRightCenter
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrRubr, "#,##0.00", 0, 0)

                grCot.Col = 9
                grCot.ColAlignment(9) = AlignmentSettings.flexAlignRightCenter
                ' The days quantity is shown only on the first data row, and later rows get an
                ' empty cell.
                If linha = 1 Then

                    grCot.Text = VBLibrary.VB6Methods.Format6(.qtdDiasAv, "#,##0.00", 0, 0)
                Else
                    grCot.Text = ""
                End If

                ' Every row gets all ten codes, even in columns that are still hidden, so widening
                ' a column later shows values that are already in place.
                grCot.Col = 10
                grCot.ColAlignment(10) = AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codConv0

                grCot.Col = 11
                grCot.ColAlignment(11) = AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codConv1

                grCot.Col = 12
                grCot.ColAlignment(12) = AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codConv2

                grCot.Col = 13
                grCot.ColAlignment(13) = AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codConv3

                grCot.Col = 14
                grCot.ColAlignment(14) = AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codConv4

                grCot.Col = 15
                grCot.ColAlignment(15) = AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codConv5

                grCot.Col = 16
                grCot.ColAlignment(16) = AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codConv6

                grCot.Col = 17
                grCot.ColAlignment(17) = AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codConv7

                grCot.Col = 18
                grCot.ColAlignment(18) = AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codConv8

                grCot.Col = 19
                grCot.ColAlignment(19) = AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codConv9


                '-> Linhas de Informes
                linha = linha + 1
                If linha > k Then
                    k = linha
                    grCot.Rows = k + 1
                End If
                ' LeProximo moves to the next record and updates Retorno; the loop ends when
                ' Retorno is no longer 0.
                .LeProximo() ' Lê próximo registro na classe
            Loop
        End With

Fim:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        ' A return of 5 from CR_TrataErros resumes at the statement after the one that failed. Any
        ' other return jumps to Fim.
        i = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaItensDemonstrativos")
        If i = 5 Then
            Resume Next
        Else
            GoTo Fim
        End If
    End Sub

    '**************************************************************************************
    'EVENTO   : Form_Unload
    'DESCRIÇÃO: Trata o descarregamento do formulário
    'PARAMETROS: Cancel
    'RETORNO   : Nulo
    '**************************************************************************************
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub

    ''' <summary>
    ''' Selects the whole clicked row when column 1 of that row has text, so empty filler rows are
    ''' left alone. Errors are ignored here.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click


        On Error Resume Next

        With grCot
            .Col = 1
            If Trim(.Text) = "" Then
                Exit Sub
            End If
        End With

        With grCot
            .Col = 0
            ' With Col at 0, setting ColSel to the last column (19 with 20 columns) highlights the
            ' row from end to end.
            .ColSel = .Cols - 1
        End With
    End Sub
End Class
