' Shows, read-only, a worker's rows of payments from earlier periods, one grid line each: category
' code, IRRF incidence type and incidence amount. The caller sets the CR_ properties before the
' form loads. Form_Load then connects the data object, sets up the grid, fills the cbESIRRF combo
' with the incidence codes and calls sMostraGrid. sMostraGrid passes the stored filter values to
' the data object and reads records until Retorno is no longer 0. For each record,
' fBuscaDescrIncid moves the combo to the matching entry, and the combo's text becomes the grid
' label.
Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Friend Class f77ESOS1210PagtoRendTrabPgAnt
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Data object used like a cursor: Form_Load gives it the connection, sMostraGrid sets the
    ''' filter and calls MontaSet, then reads the current record's fields and advances with
    ''' LeProximo.
    ''' </summary>
    Dim oEsoS1210RendTrabPagAn As New o77EsoS1210RendTrabPagR

    Dim lsUsrPrivInd As String = ""

    ''' <summary>
    ''' These values are only filled through the CR_ properties below, and Form_Load reads them at
    ''' once, so they must be set before the form loads; any left unset keeps its empty-string or
    ''' zero default.
    ''' </summary>
    Dim mCodEmpresa As String = ""
    Dim mCompetencia As Integer
    Dim mNroFilial As Short
    ''' <summary>
    ''' Declared as Object and passed unchanged to the data object's DataGeracao.
    ''' </summary>
    Dim mDataGeracao As Object
    Dim mHoraGeracao As String = ""
    Dim mNomeTrabalhador As String = ""
    Dim mNroMatricula As String = ""
    Dim mNroRecibo As String = ""
    Dim mCPF As String = ""
    ''' <summary>
    ''' Passed to the data object as chvIdentificacao, not under a name with "Pessoa".
    ''' </summary>
    Dim mCodPessoa As Integer
    ''' <summary>
    ''' Redimensioned in Form_Load to indices 0 to 10, of which only 1 to 4 are filled, each with a
    ''' code and a "code-name" label.
    ''' </summary>
    Dim vtESTipoInscricao() As TD_ESTipoInscricao
    Dim mchvSegmento As String = ""
    Dim iGrpRubPgAnt As Short

    ''' <summary>
    ''' Every CR_ property is write-only and only stores its value in the matching field; nothing is
    ''' checked or converted here.
    ''' </summary>
    Public WriteOnly Property CR_DataGeracao() As Object
        Set(value As Object)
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
            mNroRecibo = value
        End Set
    End Property

    Public WriteOnly Property CR_chvSegmento() As String
        Set(value As String)
            mchvSegmento = value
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

    ''' <summary>
    ''' Selects the cbESIRRF entry for an IRRF incidence code so the caller can read cbESIRRF.Text
    ''' as its label; it returns no value and works only through this side effect. The index is the
    ''' item's position in the list filled in Form_Load, e.g. code 31 is the ninth item added, so it
    ''' maps to ListIndex 8, and code 95 maps to 45. If items are added, removed or reordered there,
    ''' this table must change with them.
    ''' </summary>
    Private Function fBuscaDescrIncid(ByRef tpBcIRRF As Short)

        Select Case tpBcIRRF
            Case 0
                cbESIRRF.ListIndex = 0
            Case 1
                cbESIRRF.ListIndex = 1
            Case 9
                cbESIRRF.ListIndex = 2
            Case 11
                cbESIRRF.ListIndex = 3
            Case 12
                cbESIRRF.ListIndex = 4
            Case 13
                cbESIRRF.ListIndex = 5
            Case 14
                cbESIRRF.ListIndex = 6
            Case 15
                cbESIRRF.ListIndex = 7
            Case 31
                cbESIRRF.ListIndex = 8
            Case 32
                cbESIRRF.ListIndex = 9
            Case 33
                cbESIRRF.ListIndex = 10
            Case 34
                cbESIRRF.ListIndex = 11
            Case 35
                cbESIRRF.ListIndex = 12
            Case 41
                cbESIRRF.ListIndex = 13
            Case 42
                cbESIRRF.ListIndex = 14
            Case 43
                cbESIRRF.ListIndex = 15
            Case 44
                cbESIRRF.ListIndex = 16
            Case 46
                cbESIRRF.ListIndex = 17
            Case 47
                cbESIRRF.ListIndex = 18
            Case 51
                cbESIRRF.ListIndex = 19
            Case 52
                cbESIRRF.ListIndex = 20
            Case 53
                cbESIRRF.ListIndex = 21
            Case 54
                cbESIRRF.ListIndex = 22
            Case 55
                cbESIRRF.ListIndex = 23
            Case 61
                cbESIRRF.ListIndex = 24
            Case 62
                cbESIRRF.ListIndex = 25
            Case 63
                cbESIRRF.ListIndex = 26
            Case 64
                cbESIRRF.ListIndex = 27
            Case 70
                cbESIRRF.ListIndex = 28
            Case 71
                cbESIRRF.ListIndex = 29
            Case 72
                cbESIRRF.ListIndex = 30
            Case 73
                cbESIRRF.ListIndex = 31
            Case 74
                cbESIRRF.ListIndex = 32
            Case 75
                cbESIRRF.ListIndex = 33
            Case 76
                cbESIRRF.ListIndex = 34
            Case 77
                cbESIRRF.ListIndex = 35
            Case 78
                cbESIRRF.ListIndex = 36
            Case 79
                cbESIRRF.ListIndex = 37
            Case 81
                cbESIRRF.ListIndex = 38
            Case 82
                cbESIRRF.ListIndex = 39
            Case 83
                cbESIRRF.ListIndex = 40
            Case 91
                cbESIRRF.ListIndex = 41
            Case 92
                cbESIRRF.ListIndex = 42
            Case 93
                cbESIRRF.ListIndex = 43
            Case 94
                cbESIRRF.ListIndex = 44
            Case 95
                cbESIRRF.ListIndex = 45
            ' An unknown code selects index 0, so it shows the same "00-Rendimento não Tributável"
            ' text as a real code 0.
            Case Else
                cbESIRRF.ListIndex = 0
        End Select

    End Function

    ''' <summary>
    ''' Handles only the "SAI" key, which closes the form; any other key falls through and just
    ''' resets the mouse pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(Button As VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L1
        Select Case Button.Key
            Case "SAI"
                Me.Close()
        End Select

L0:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        ' Any error is shown through oErr, then execution resumes at L0 so the pointer is still
        ' reset.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L0
    End Sub

    ''' <summary>
    ''' The order matters: the connection must be set before sMostraGrid runs, and cbESIRRF must be
    ''' filled first because sMostraGrid takes each row's incidence label from that combo.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Dim bResult As Boolean
        Dim sResult As String = ""

        Me.Icon = FMDI.Icon

        Call CRTBAR1.CR_MostraTitulo((HSIS.MostraTituloTBar))
        CRTBAR1.CR_SetBarra(("0000000"))

        With oEsoS1210RendTrabPagAn
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        lsUsrPrivInd = ""

        Call CR_s76CenterForm(Me)

        ' The status bar shows the registration, name and receipt number exactly as the caller set
        ' them.
        stBar_Panel1.Text = "Matr.: " & mNroMatricula
        stBar_Panel2.Text = mNomeTrabalhador
        stBar_Panel3.Text = mNroRecibo

        bResult = oFAD.CR_fGetOpcaoModulo(6, 41, sResult)

        ' Val turns the option text into a number; text that does not begin with digits gives 0.
        iGrpRubPgAnt = Val(Trim(sResult))

        ReDim vtESTipoInscricao(10)

        vtESTipoInscricao(1).CodTipo = 1
        vtESTipoInscricao(1).DenTipo = "1-CNPJ"

        vtESTipoInscricao(2).CodTipo = 2
        vtESTipoInscricao(2).DenTipo = "2-CPF"

        vtESTipoInscricao(3).CodTipo = 3
        vtESTipoInscricao(3).DenTipo = "3-CAEPF"

        vtESTipoInscricao(4).CodTipo = 4
        vtESTipoInscricao(4).DenTipo = "4-CNO"

        ' Column 0 has width 0, so it is hidden, yet sMostraGrid still writes perRef into it. The
        ' starting row count follows the grid's height, e.g. a height of 2300 gives 10 rows.
        With grCot
            .Cols = 4
            .Rows = grCot.Height / 230

            .FixedAlignment(0) = 5
            .FixedAlignment(1) = 5
            .FixedAlignment(2) = 5
            .FixedAlignment(3) = 5

            .ColWidth(0) = 0
            .ColWidth(1) = 3000
            .ColWidth(2) = 5600
            .ColWidth(3) = 2000

            .Row = 0
            .Col = 0
            .Text = ""

            .Col = 1
            .Text = "Cód. Categoria"

            .Col = 2
            .Text = "Tipo Incidência"

            .Col = 3
            .Text = "Valor Incidência"
        End With

        ' Each entry's text begins with its code, and ItemData holds the same code as a number.
        ' The order in which items are added fixes the indices that fBuscaDescrIncid uses.
        With cbESIRRF
            Call .Clear()
            Call .AddItem("00-Rendimento não Tributável", True)
            Call .set_ItemData(.NewIndex, 0)

            Call .AddItem("01-Rendimento não Tributável em Função de Acordos Internacionais de Prev.Social", True)
            Call .set_ItemData(.NewIndex, 1)

            Call .AddItem("09-Outras verbas não consideradas como base de cálculo ou rendimento", True)
            Call .set_ItemData(.NewIndex, 9)

            Call .AddItem("11-Base de cálculo do IRRF - Remuneração Mensal", True)
            Call .set_ItemData(.NewIndex, 11)

            Call .AddItem("12-Base de cálculo do IRRF - 13o Salário", True)
            Call .set_ItemData(.NewIndex, 12)

            Call .AddItem("13-Base de cálculo do IRRF - Férias", True)
            Call .set_ItemData(.NewIndex, 13)

            Call .AddItem("14-Base de cálculo do IRRF - PLR", True)
            Call .set_ItemData(.NewIndex, 14)

            Call .AddItem("15-Base de cálculo do IRRF - Rendimentos Recebidos Acumuladamente - RRA", True)
            Call .set_ItemData(.NewIndex, 15)

            Call .AddItem("31-Valor do IRRF - Remuneração Mensal", True)
            Call .set_ItemData(.NewIndex, 31)

            Call .AddItem("32-Valor do IRRF - 13o Salário", True)
            Call .set_ItemData(.NewIndex, 32)

            Call .AddItem("33-Valor do IRRF - Férias", True)
            Call .set_ItemData(.NewIndex, 33)

            Call .AddItem("34-Valor do IRRF - PLR", True)
            Call .set_ItemData(.NewIndex, 34)

            Call .AddItem("35-Valor do IRRF - RRA", True)
            Call .set_ItemData(.NewIndex, 35)

            Call .AddItem("41-(Ded.)Previdência Social Oficial - Remuneração Mensal", True)
            Call .set_ItemData(.NewIndex, 41)

            Call .AddItem("42-(Ded.)Previdência Social Oficial - 13° salário", True)
            Call .set_ItemData(.NewIndex, 42)

            Call .AddItem("43-(Ded.)Previdência Social Oficial - Férias", True)
            Call .set_ItemData(.NewIndex, 43)

            Call .AddItem("44-(Ded.)Previdência Social Oficial - RRA", True)
            Call .set_ItemData(.NewIndex, 44)

            Call .AddItem("46-(Ded.)Previdência Privada - Remuneração Mensal", True)
            Call .set_ItemData(.NewIndex, 46)

            Call .AddItem("47-(Ded.)Previdência Privada - 13° salário", True)
            Call .set_ItemData(.NewIndex, 47)

            Call .AddItem("51-(Ded.)Pensão Alimentícia - Remuneração Mensal", True)
            Call .set_ItemData(.NewIndex, 51)

            Call .AddItem("52-(Ded.)Pensão Alimentícia - 13° salário", True)
            Call .set_ItemData(.NewIndex, 52)

            Call .AddItem("53-(Ded.)Pensão Alimentícia - Férias", True)
            Call .set_ItemData(.NewIndex, 53)

            Call .AddItem("54-(Ded.)Pensão Alimentícia - PLR", True)
            Call .set_ItemData(.NewIndex, 54)

            Call .AddItem("55-(Ded.)Pensão Alimentícia - RRA", True)
            Call .set_ItemData(.NewIndex, 55)

            Call .AddItem("61-(Ded.)Fundo de Aposentadoria Programada Individual - FAPI - Remuneração Mensal", True)
            Call .set_ItemData(.NewIndex, 61)

            Call .AddItem("62-(Ded.)Fundo de Aposentadoria Programada Individual - FAPI - 13° salário", True)
            Call .set_ItemData(.NewIndex, 62)

            Call .AddItem("63-(Ded.)Fundação de Prev. Compl. do Serv. Público Federal - Funpresp - Rem. Mensal", True)
            Call .set_ItemData(.NewIndex, 63)

            Call .AddItem("64-(Ded.)Fundação de Prev. Compl. do Serv. Público Federal - Funpresp - 13° salário", True)
            Call .set_ItemData(.NewIndex, 64)

            Call .AddItem("70-(Isenções IRRF)Parcela Isenta 65 anos - Remuneração Mensal", True)
            Call .set_ItemData(.NewIndex, 70)

            Call .AddItem("71-(Isenções IRRF)Parcela Isenta 65 anos - 13° salário", True)
            Call .set_ItemData(.NewIndex, 71)

            Call .AddItem("72-(Isenções IRRF)Diárias", True)
            Call .set_ItemData(.NewIndex, 72)

            Call .AddItem("73-(Isenções IRRF)Ajuda de Custo", True)
            Call .set_ItemData(.NewIndex, 73)

            Call .AddItem("74-(Isenções IRRF)Indenização e rescisão de contrato, inclusive a título de PDV", True)
            Call .set_ItemData(.NewIndex, 74)

            Call .AddItem("75-(Isenções IRRF)Abono pecuniário", True)
            Call .set_ItemData(.NewIndex, 75)

            Call .AddItem("76-(Isenções)Pensão, aposent. ou ref. por moléstia grave ou acid. em serviço - Rem.Mensal", True)
            Call .set_ItemData(.NewIndex, 76)

            Call .AddItem("77-(Isenções)Pensão, aposent. ou ref. por moléstia grave ou acid. em serviço - 13° Sal.", True)
            Call .set_ItemData(.NewIndex, 77)

            Call .AddItem("78-(Isenções)Valores pagos a titular ou sócio de ME ou EPP, exceto pró-labore e alugueis", True)
            Call .set_ItemData(.NewIndex, 78)

            Call .AddItem("79-(Isenções)Outros (o nome da rubrica deve ser claro para identificação)", True)
            Call .set_ItemData(.NewIndex, 79)

            Call .AddItem("81-(Isenções)Depósito Judicial", True)
            Call .set_ItemData(.NewIndex, 81)

            Call .AddItem("82-(Isenções)Compensação Judicial do ano calendário", True)
            Call .set_ItemData(.NewIndex, 82)

            Call .AddItem("83-(Isenções)Compensação Judicial de anos anteriores", True)
            Call .set_ItemData(.NewIndex, 83)

            Call .AddItem("91-Inc.susp. em decorrência de decisão jud. ou Cons.Interna RFB (BC IRRF Rem.Mensal)", True)
            Call .set_ItemData(.NewIndex, 91)

            Call .AddItem("92-Inc.susp. em decorrência de decisão jud. ou Cons.Interna RFB (BC IRRF 13o Sal.)", True)
            Call .set_ItemData(.NewIndex, 92)

            Call .AddItem("93-Inc.susp. em decorrência de decisão jud. ou Cons.Interna RFB (BC IRRF Férias)", True)
            Call .set_ItemData(.NewIndex, 93)

            Call .AddItem("94-Inc.susp. em decorrência de decisão jud. ou Cons.Interna RFB (BC IRRF PLR)", True)
            Call .set_ItemData(.NewIndex, 94)

            Call .AddItem("95-Inc.susp. em decorrência de decisão jud. ou Cons.Interna RFB (BC IRRF RRA)", True)
            Call .set_ItemData(.NewIndex, 95)

        End With

        ' Starts with the first entry, code 00, selected.
        cbESIRRF.ListIndex = 0

        Call sMostraGrid()

    End Sub

    ''' <summary>
    ''' Clears and refills grCot from the data object, one row per record returned after MontaSet.
    ''' It also changes the selection in cbESIRRF as a side effect.
    ''' </summary>
    Private Sub sMostraGrid()

        On Error GoTo Trata_Erro

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        With grCot
            ' Setting Rows to 1 drops every data row but keeps the header row. The grid then
            ' refills with blank rows to match its height, e.g. a height of 2350 gives 10 rows.
            .Rows = 1
            .Rows = grCot.Height / 235
        End With

        With oEsoS1210RendTrabPagAn
            ' All filter values are assigned before MontaSet is called.
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .cpfTrab = mCPF
            .chvIdentificacao = mCodPessoa
            .chvSegmento = mchvSegmento
            .TotalSet = True
            .MontaSet()
        End With

Painel:

        Dim IndiceGrideLinhas As Short
        Dim ultLinhaAuxGrade As Short

        ' Writing starts at row 1, below the header; ultLinhaAuxGrade holds the index of the last
        ' row the grid has now.
        IndiceGrideLinhas = 1
        ultLinhaAuxGrade = grCot.Rows - 1

        With oEsoS1210RendTrabPagAn
            ' The loop runs for as long as Retorno stays 0, after MontaSet and after each
            ' LeProximo call at the end of the loop body.
            Do While .Retorno = 0
                grCot.Row = IndiceGrideLinhas

                grCot.Col = 0
                grCot.set_ColAlignment(0, 5)
                grCot.Text = .perRef

                grCot.Col = 1
                grCot.set_ColAlignment(1, 5)
                grCot.Text = .codCategAnt

                grCot.Col = 2
                grCot.set_ColAlignment(2, 2)
                ' Moves cbESIRRF to this record's code so that the next line copies its label;
                ' unknown codes show the code 00 text.
                Call fBuscaDescrIncid(.tpBcIRRF)
                grCot.Text = cbESIRRF.Text

                grCot.Col = 3
                grCot.set_ColAlignment(3, 7)
                ' The pattern gives a thousands separator and two decimal places, e.g. 1234.5
                ' shows as 1,234.50; the separators depend on the regional settings.
                grCot.Text = VB6Methods.Format6(.vrBcIRRF, "#,##0.00", 0, 0)

                IndiceGrideLinhas = IndiceGrideLinhas + 1

                'aumenta variável

                If IndiceGrideLinhas > ultLinhaAuxGrade Then
                    ' The grid grows only when the next row index would pass the last row, e.g.
                    ' with 10 rows (0 to 9), writing row 9 makes the index 10, which is greater
                    ' than 9, so Rows becomes 11.
                    ultLinhaAuxGrade = IndiceGrideLinhas
                    grCot.Rows = ultLinhaAuxGrade + 1
                End If

                Call .LeProximo()
            Loop
        End With

Aqui:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' CR_TrataErros reports the error under the name "CarregaItensDemonstrativos". Retry runs the
' failing line again, Ignore goes on with the next line, and any other answer leaves the loop
' through Aqui, which restores the pointer.
Trata_Erro:
Acesso_Erro:
        Dim lMsgRet As Short

        lMsgRet = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "CarregaItensDemonstrativos")
        Select Case lMsgRet
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
        End Select

        GoTo Aqui

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub

    ''' <summary>
    ''' Selects the whole clicked row, from column 0 to the last column, but only when column 1 of
    ''' that row has text, so clicking a blank padding row does nothing. On Error Resume Next means
    ''' any error on a grid access is passed over without a message.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click

        On Error Resume Next
        With grCot
            .Col = 1
            If Trim(.Text) = "" Then Exit Sub
        End With

        grCot.Col = 0
        grCot.ColSel = grCot.Cols - 1

    End Sub
End Class
