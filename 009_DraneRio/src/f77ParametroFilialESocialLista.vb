' A picker form that lists the branch eSocial parameters, by number and name, in a two-column flex
' grid, and returns the number the user clicks through L_LIB.P_ListNrPrFilES before closing. On
' load it builds the grid header and fills two parallel arrays indexed by the parameter number. It
' then calls sMostraGrid, which copies each index with a non-blank name into consecutive grid
' rows. The arrays must be filled before sMostraGrid runs, and both are cleared on unload.
Imports VBLibrary

Friend Class f77ParametroFilialESocialLista

    ''' <summary>
    ''' Parallel arrays indexed by the parameter number itself, bounds 0 to 1600 inclusive, so index
    ''' 140 holds both "140" and its caption. A number shows in the grid only when its name slot is
    ''' non-blank.
    ''' </summary>
    Dim vtNrPrFil(1600) As String, vtNmPrFil(1600) As String

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'UPGRADE_WARNING: Evento Form.Load teve um novo comportamento. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
    Private Sub Form_Load() Handles MyBase.Load

        Icon = CR77LibView.FMDI.Icon
        Call CR77LibView.CR_s76CenterForm(Me)

        grCot.Cols = 2
        ' Sizes the grid by dividing its height by 230; a height of 4600 gives 20 rows.
        ' sMostraGrid later resizes it using 235.
        grCot.Rows = CInt(grCot.Height / 230)
        grCot.FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.ColWidth(0) = 1000
        grCot.ColWidth(1) = 5240
        ' Row 0 is the header row, and each Col assignment below selects the cell that Text writes
        ' to.
        grCot.Row = 0

        grCot.Col = 0 : grCot.Text = "#"
        grCot.Col = 1 : grCot.Text = "Nome do Parâmetro"

        'ED
        'ENTIDADE / ÓRGÃO / INSTITUIÇÃO
        vtNrPrFil(01) = "1" : vtNrPrFil(02) = "2" : vtNrPrFil(03) = "3"
        ' Some numbers set here, such as 70, 110 to 130, 530, 570 and 590 to 610, get no name
        ' further down, so sMostraGrid skips them.
        vtNrPrFil(10) = "10" : vtNrPrFil(20) = "20" : vtNrPrFil(40) = "40"
        vtNrPrFil(50) = "50" : vtNrPrFil(70) = "70" : vtNrPrFil(110) = "110" : vtNrPrFil(120) = "120" : vtNrPrFil(130) = "130" : vtNrPrFil(140) = "140" : vtNrPrFil(150) = "150"
        vtNrPrFil(160) = "160" : vtNrPrFil(170) = "170" : vtNrPrFil(180) = "180" : vtNrPrFil(190) = "190" : vtNrPrFil(200) = "200" : vtNrPrFil(210) = "210" : vtNrPrFil(220) = "220"
        vtNrPrFil(230) = "230" : vtNrPrFil(240) = "240" : vtNrPrFil(260) = "260" : vtNrPrFil(420) = "420" : vtNrPrFil(430) = "430" : vtNrPrFil(440) = "440" : vtNrPrFil(460) = "460"
        vtNrPrFil(470) = "470" : vtNrPrFil(480) = "480" : vtNrPrFil(490) = "490" : vtNrPrFil(500) = "500" : vtNrPrFil(510) = "510" : vtNrPrFil(530) = "530" : vtNrPrFil(540) = "540"
        vtNrPrFil(550) = "550" : vtNrPrFil(570) = "570" : vtNrPrFil(580) = "580" : vtNrPrFil(590) = "590" : vtNrPrFil(600) = "600" : vtNrPrFil(610) = "610" : vtNrPrFil(620) = "620"
        vtNrPrFil(630) = "630" : vtNrPrFil(640) = "640" : vtNrPrFil(650) = "650" : vtNrPrFil(660) = "660" : vtNrPrFil(670) = "670" : vtNrPrFil(680) = "680" : vtNrPrFil(690) = "690"
        vtNrPrFil(700) = "700" : vtNrPrFil(710) = "710" : vtNrPrFil(720) = "720" : vtNrPrFil(730) = "730" : vtNrPrFil(740) = "740" : vtNrPrFil(750) = "750" : vtNrPrFil(760) = "760"
        vtNrPrFil(770) = "770" : vtNrPrFil(780) = "780" : vtNrPrFil(790) = "790" : vtNrPrFil(800) = "800" : vtNrPrFil(810) = "810"

        vtNrPrFil(900) = "900"

        vtNmPrFil(01) = "Data de Início da Validade dos Eventos de Tabela"
        vtNmPrFil(02) = "Data de Início da Validade dos Eventos Periódicos"
        vtNmPrFil(03) = "Data de Início da Validade dos Eventos de SST"

        vtNmPrFil(10) = "Classificação Tributária"
        vtNmPrFil(20) = "Natureza Jurídica"

        vtNmPrFil(40) = "Indicativo de Cooperativa"
        vtNmPrFil(50) = "Indicativo de Construtora"

        vtNmPrFil(140) = "Isenção - Número do Certificado"
        vtNmPrFil(150) = "Isenção - Data Emissão Certificado"
        vtNmPrFil(160) = "Isenção - Data Vencimento Certificado"
        vtNmPrFil(170) = "Isenção - Protocolo Pedido Renovação"
        vtNmPrFil(180) = "Isenção - Data Protocolo Renovação"
        vtNmPrFil(190) = "Isenção - Data Publicação Diário Oficial da União (DOU)"
        vtNmPrFil(200) = "Isenção - Número da Página Diário Oficial da União (DOU)"

        vtNmPrFil(210) = "Contato - Nome Contato Empresa "
        vtNmPrFil(220) = "Contato - CPF"
        vtNmPrFil(230) = "Contato - Telefone"
        vtNmPrFil(240) = "Contato - Telefone Celular"
        vtNmPrFil(260) = "Contato - Email"

        vtNmPrFil(420) = "Resp.Remuneração Mensal - Nome"
        vtNmPrFil(430) = "Resp.Remuneração Mensal - CPF"
        vtNmPrFil(440) = "Resp.Remuneração Mensal - Telefone"
        vtNmPrFil(460) = "Resp.Remuneração Mensal - Email"

        vtNmPrFil(470) = "Subs.Contrib.Patronal - Ind.Substituição"
        vtNmPrFil(480) = "Subs.Contrib.Patronal - Alíq.Patronal"

        vtNmPrFil(490) = "Ind. Existência de Ac. Internacional p/Isencão de Multa"
        vtNmPrFil(500) = "Inf.Ativ.Concomitante Fator p/Cálculo Contr. Patronal Mês"
        vtNmPrFil(510) = "Inf.Ativ.Concomitante Fator p/Cálculo Contr. Patronal 13º"

        vtNmPrFil(540) = "Indicativo de Desoneração da Folha"
        vtNmPrFil(550) = "Indicativo de Opção Pelo Registro Eletrônico de Empregados"

        vtNmPrFil(580) = "Indicativo de Situação da Pessoa Física"

        vtNmPrFil(620) = "Indicativo de Situação da Pessoa Jurídica"
        vtNmPrFil(630) = "eSocial(Identificação do Ambiente)"
        vtNmPrFil(640) = "Rubrica Qtde.Dias Trab. por C.Ind. contratado por Seg.Esp."

        vtNmPrFil(650) = "Eventos de Remuneração baseados no Rateio por Lotação"

        vtNmPrFil(660) = "Transmissor - Tipo de inscrição"
        vtNmPrFil(670) = "Transmissor - Número de inscrição"

        vtNmPrFil(680) = "Indicativo de entidade educativa sem fins lucrativos"
        vtNmPrFil(690) = "Indicativo de Empresa de Trabalho Temporário"
        vtNmPrFil(700) = "Número do registro da Empresa de Trabalho Temporário"

        vtNmPrFil(710) = "Sigla e nome do Ministério"
        vtNmPrFil(720) = "Preencher com o número SIAFI"
        vtNmPrFil(730) = "Informar se o Órgão Público é o Ente Federativo Responsável - EFR"
        vtNmPrFil(740) = "CNPJ do Ente Federativo Responsável - EFR"
        vtNmPrFil(750) = "Nome do Ente Federativo"
        vtNmPrFil(760) = "Preencher com a sigla da Unidade da Federação"
        vtNmPrFil(770) = "Preencher com o código do município"
        vtNmPrFil(780) = "Informar se o ente público possui Regime Próprio de Previdência Social - RPPS"
        vtNmPrFil(790) = "Preencher com o poder a que se refere o subteto"
        vtNmPrFil(800) = "Preencher com o valor do subteto do Ente Federativo"
        vtNmPrFil(810) = "Rubrica qtde.dias trabalhados por trabalhador avulso no tomador"

        vtNmPrFil(900) = "Caminho da aplicação no servidor do certificado digital"

        'fim folha

        Call sMostraGrid()

    End Sub

    'UPGRADE_WARNING: Evento Form.QueryUnload teve um novo comportamento. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="FF9685CE-8040-4BA9-BE2B-FD7AED97C2F8"'
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Any error while clearing the arrays is ignored, so closing the form is never blocked.
        On Error Resume Next

        VB6ArrayMethods.ClearArray6(vtNrPrFil)

        VB6ArrayMethods.ClearArray6(vtNmPrFil)

    End Sub

    Private Sub grCot_Click() Handles grCot.Click

        ' Forces column 0 so the number cell of the clicked row is read, whichever column the user
        ' clicked.
        grCot.Col = 0

        ' Rows past the last filled one are blank, so clicking them does nothing and the form
        ' stays open.
        If Trim(grCot.Text) <> "" Then
            ' The stored number is at most 900, so the conversion fits in a Short.
            L_LIB.P_ListNrPrFilES = CShort(grCot.Text)
            Me.Close()
        End If

    End Sub

    Private Sub sMostraGrid()

        ' In VB.NET the trailing As Short applies to every name in the list. nAC counts the rows
        ' filled so far, and nU is the index of the last row the grid currently has.
        Dim ErN, nL, nU, Row As Short, nAC As Short

        With grCot
            ' Dropping to one row first discards earlier data rows, so the resize that follows
            ' yields empty rows.
            .Rows = 1
            .Rows = CInt(.Height / 235)
        End With

        On Error GoTo L1

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        nAC = 0
        nL = 1 : nU = grCot.Rows - 1

        ' Starts at 1, so index 0 is never shown. Rows are filled in ascending index order, which
        ' makes the grid sorted by parameter number.
        For Row = 1 To 1600

            If Trim(vtNmPrFil(Row)) <> "" Then
                nAC = nAC + 1
                ' Grows the grid when there are more named parameters than rows. With 20 rows (nU
                ' = 19), the 20th name sets nU to 20 and Rows to 21.
                If nAC > nU Then : nU = nAC : grCot.Rows = nU + 1 : End If
                grCot.Row = nAC
                grCot.Col = 0 : grCot.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                grCot.Text = vtNrPrFil(Row)
                grCot.Col = 1 : grCot.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                grCot.Text = vtNmPrFil(Row)
            End If

        Next Row

' Both the normal path and the error path end here, so the hourglass pointer is always restored.
L0:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        ' Shows the error through CR_ExibeErros. A return of 5 continues with the statement after
        ' the one that failed; any other return stops the fill and goes to L0.
        ErN = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Lista Parâmetros Filial", 0)
        If ErN = 5 Then Resume Next
        Resume L0

    End Sub

End Class
