' A picker dialog fills two parallel arrays with 68 parameter numbers and their descriptions,
' shows them in a two-column grid below a header row, and waits for a click. Clicking a row with a
' non-blank number stores that number in L_LIB.P_ListNrPrFil and closes the form. Clicking a blank
' row does nothing. Form_Load must fill both arrays before sMostraGrid copies them, because the
' grid reads them by index. Form_Unload clears both arrays.
Partial Friend Class f77GRPSParametroLista
    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Parameter numbers as strings. Index 0 is never used, and entry i is shown on grid row i. The
    ''' 68 here must match vtNmPrFil and the loop bound in sMostraGrid.
    ''' </summary>
    Dim vtNrPrFil(68) As String
    ''' <summary>
    ''' Descriptions, paired by index with vtNrPrFil, so entry i describes number vtNrPrFil(i).
    ''' </summary>
    Dim vtNmPrFil(68) As String

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    Private Sub grCot_Click() Handles grCot.Click
        ' Switching to column 0 means the number is read whichever column was clicked, while the
        ' clicked row is kept.
        Me.grCot.Col = 0
        ' Grid rows beyond the 68 filled ones stay empty, so a click on them passes this test and
        ' leaves the form open.
        If Trim(Me.grCot.Text) <> "" Then
            L_LIB.P_ListNrPrFil = Me.grCot.Text
            Me.Close()
        End If
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = CR77LibView.FMDI.Icon
        CR77LibView.CR_s76CenterForm(Me)

        Me.grCot.Cols = 2
        ' Row count comes from the grid height at roughly 230 height units per row. For example, a
        ' height of 4600 gives 20 rows: one header row and 19 data rows. sMostraGrid adds any
        ' further rows it needs.
        Me.grCot.Rows = (Me.grCot.Height / 230)

        ' Centers the header text of both columns. The data alignment is set separately in
        ' sMostraGrid.
        Me.grCot.FixedAlignment(0) = 2
        Me.grCot.FixedAlignment(1) = 2
        Me.grCot.ColWidth(0) = 1000
        Me.grCot.ColWidth(1) = 4000
        ' Row 0 is the header row. Data starts at row 1, which matches array index 1.
        Me.grCot.Row = 0
        Me.grCot.Col = 0
        Me.grCot.Text = "#"
        Me.grCot.Col = 1
        Me.grCot.Text = "Nome do Parâmetro"

        ' The numbers are not contiguous; they jump from 29 to 50 and then step by ten from 90.
        ' Each index must keep its pairing with the description at the same index in vtNmPrFil.
        vtNrPrFil(1) = "20"
        vtNrPrFil(2) = "21"
        vtNrPrFil(3) = "22"
        vtNrPrFil(4) = "23"
        vtNrPrFil(5) = "24"
        vtNrPrFil(6) = "29"
        vtNrPrFil(7) = "50"
        vtNrPrFil(8) = "51"
        vtNrPrFil(9) = "52"
        vtNrPrFil(10) = "53"
        vtNrPrFil(11) = "54"
        vtNrPrFil(12) = "55"
        vtNrPrFil(13) = "56"
        vtNrPrFil(14) = "57"
        vtNrPrFil(15) = "58"
        vtNrPrFil(16) = "59"
        vtNrPrFil(17) = "60"
        vtNrPrFil(18) = "61"
        vtNrPrFil(19) = "62"
        vtNrPrFil(20) = "63"
        vtNrPrFil(21) = "64"
        vtNrPrFil(22) = "65"
        vtNrPrFil(23) = "66"
        vtNrPrFil(24) = "67"
        vtNrPrFil(25) = "68"
        vtNrPrFil(26) = "90"
        vtNrPrFil(27) = "100"
        vtNrPrFil(28) = "110"
        vtNrPrFil(29) = "120"
        vtNrPrFil(30) = "470"
        vtNrPrFil(31) = "480"
        vtNrPrFil(32) = "490"
        vtNrPrFil(33) = "500"
        vtNrPrFil(34) = "510"
        vtNrPrFil(35) = "520"
        vtNrPrFil(36) = "530"
        vtNrPrFil(37) = "540"
        vtNrPrFil(38) = "550"
        vtNrPrFil(39) = "560"
        vtNrPrFil(40) = "570"
        vtNrPrFil(41) = "580"
        vtNrPrFil(42) = "590"
        vtNrPrFil(43) = "600"
        vtNrPrFil(44) = "610"
        vtNrPrFil(45) = "620"
        vtNrPrFil(46) = "630"
        vtNrPrFil(47) = "640"
        vtNrPrFil(48) = "650"
        vtNrPrFil(49) = "660"
        vtNrPrFil(50) = "670"
        vtNrPrFil(51) = "680"
        vtNrPrFil(52) = "690"
        vtNrPrFil(53) = "700"
        vtNrPrFil(54) = "710"
        vtNrPrFil(55) = "720"
        vtNrPrFil(56) = "730"
        vtNrPrFil(57) = "740"
        vtNrPrFil(58) = "750"
        vtNrPrFil(59) = "760"
        vtNrPrFil(60) = "770"
        vtNrPrFil(61) = "780"
        vtNrPrFil(62) = "790"
        vtNrPrFil(63) = "800"
        vtNrPrFil(64) = "810"
        vtNrPrFil(65) = "820"
        vtNrPrFil(66) = "830"
        vtNrPrFil(67) = "840"
        vtNrPrFil(68) = "850"

        ' Entries 34 and 37 share the same text, so only the number column tells those two rows
        ' apart.
        vtNmPrFil(1) = "RAIS(Natureza Jurídica)"
        vtNmPrFil(2) = "RAIS(Cód. Ativ. Econômica)"
        vtNmPrFil(3) = "RAIS(Nro. Prop. com Atividade)"
        vtNmPrFil(4) = "RAIS(Mês da Princ. Data Base)"
        vtNmPrFil(5) = "RAIS(13.Sal. 1/12 ao Mês S/N)"
        vtNmPrFil(6) = "RAIS(Participação P.A.T. - S/N)"
        vtNmPrFil(7) = "Vínculos PAT até 5 S.M."
        vtNmPrFil(8) = "Vínculos PAT acima de 5 S.M."
        vtNmPrFil(9) = "Porcentual de Serviço Próprio"
        vtNmPrFil(10) = "Porcentual de Adm. Cozinha"
        vtNmPrFil(11) = "Porcentual de Ref. Convênio"
        vtNmPrFil(12) = "Porcentual de Ref. Transp."
        vtNmPrFil(13) = "Porcentual de Cesta Alimento"
        vtNmPrFil(14) = "Porcentual de Alim. Convênio"
        vtNmPrFil(15) = "Ind. Encerramento Atividades"
        vtNmPrFil(16) = "Data Encerramento Atividades"
        vtNmPrFil(17) = "CNPJ Sind. Contr. Associativa"
        vtNmPrFil(18) = "Valor Contribuição Associativa"
        vtNmPrFil(19) = "CNPJ Sind. Contr. Sindical"
        vtNmPrFil(20) = "Valor Contribuição Sindical"
        vtNmPrFil(21) = "CNPJ Sind. Contr. Assistencial"
        vtNmPrFil(22) = "Valor Contrib. Assistencial"
        vtNmPrFil(23) = "CNPJ Sind. Cont. Confederativa"
        vtNmPrFil(24) = "Valor Contrib. Confederativa"
        vtNmPrFil(25) = "Indicador de Atividade"
        vtNmPrFil(26) = "RAT - Tipo Processo"
        vtNmPrFil(27) = "RAT - Número do Processo"
        vtNmPrFil(28) = "FAP - Tipo Processo"
        vtNmPrFil(29) = "FAP - Número do Processo"
        vtNmPrFil(30) = "Op.Portuário Subs.Contrib.Patronal - Ind.Substituição"
        vtNmPrFil(31) = "Op.Portuário Subs.Contrib.Patronal - Alíq.Patronal"
        vtNmPrFil(32) = "Opção de registro de ponto adotada pelo estabelecimento"
        vtNmPrFil(33) = "Indicativo de contratação de aprendiz"
        vtNmPrFil(34) = "Preencher com o número do processo judicial"
        vtNmPrFil(35) = "Estab. realiza contr. aprendiz por intermédio ent. educativa"
        vtNmPrFil(36) = "Indicativo de contratação de PCD"
        vtNmPrFil(37) = "Preencher com o número do processo judicial"
        vtNmPrFil(38) = "Informar o número de inscrição da entidade educativa A"
        vtNmPrFil(39) = "Informar o número de inscrição da entidade educativa B"
        vtNmPrFil(40) = "Informar o número de inscrição da entidade educativa C"
        vtNmPrFil(41) = "Informar o número de inscrição da entidade educativa D"
        vtNmPrFil(42) = "Informar o número de inscrição da entidade educativa E"
        vtNmPrFil(43) = "Informar o número de inscrição da entidade educativa F"
        vtNmPrFil(44) = "Informar o número de inscrição da entidade educativa G"
        vtNmPrFil(45) = "Informar o número de inscrição da entidade educativa H"
        vtNmPrFil(46) = "Informar o número de inscrição da entidade educativa I"
        vtNmPrFil(47) = "Informar o número de inscrição da entidade educativa J"
        vtNmPrFil(48) = "Proc.Jud.Terceiros - Cód.Terceiro A"
        vtNmPrFil(49) = "Proc.Jud.Terceiros - Nro.Processo A"
        vtNmPrFil(50) = "Proc.Jud.Terceiros - Cód.Terceiro B"
        vtNmPrFil(51) = "Proc.Jud.Terceiros - Nro.Processo B"
        vtNmPrFil(52) = "Proc.Jud.Terceiros - Cód.Terceiro C"
        vtNmPrFil(53) = "Proc.Jud.Terceiros - Nro.Processo C"
        vtNmPrFil(54) = "Proc.Jud.Terceiros - Cód.Terceiro D"
        vtNmPrFil(55) = "Proc.Jud.Terceiros - Nro.Processo D"
        vtNmPrFil(56) = "Proc.Jud.Terceiros - Cód.Terceiro E"
        vtNmPrFil(57) = "Proc.Jud.Terceiros - Nro.Processo E"
        vtNmPrFil(58) = "Proc.Jud.Terceiros - Cód.Terceiro F"
        vtNmPrFil(59) = "Proc.Jud.Terceiros - Nro.Processo F"
        vtNmPrFil(60) = "Proc.Jud.Terceiros - Cód.Terceiro G"
        vtNmPrFil(61) = "Proc.Jud.Terceiros - Nro.Processo G"
        vtNmPrFil(62) = "Proc.Jud.Terceiros - Cód.Terceiro H"
        vtNmPrFil(63) = "Proc.Jud.Terceiros - Nro.Processo H"
        vtNmPrFil(64) = "Proc.Jud.Terceiros - Cód.Terceiro I"
        vtNmPrFil(65) = "Proc.Jud.Terceiros - Nro.Processo I"
        vtNmPrFil(66) = "Proc.Jud.Terceiros - Cód.Terceiro J"
        vtNmPrFil(67) = "Proc.Jud.Terceiros - Nro.Processo J"
        vtNmPrFil(68) = "Proc.Jud.Terceiros - Código Terceiros Suspensão"
        ' Must run after both arrays are filled, or the grid would show empty strings.
        Me.sMostraGrid()

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        ' Redraws the outline around the grid on every repaint, so it survives when the form is
        ' covered and shown again.
        CRObsoletas.CR_sOutline(Me.grCot, Me)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Errors while clearing are ignored so they cannot interrupt closing the form.
        On Error Resume Next

        VBLibrary.VB6ArrayMethods.ClearArray6(vtNrPrFil)
        VBLibrary.VB6ArrayMethods.ClearArray6(vtNmPrFil)

    End Sub

    ''' <summary>
    ''' Copies array entries 1 to 68 into grid rows 1 to 68, numbers in column 0 and descriptions in
    ''' column 1.
    ''' </summary>
    Private Sub sMostraGrid()
        On Error GoTo L_Erro
        Dim i As Short

        ' Shows a wait cursor while filling. L_FIM restores the normal cursor on both the normal
        ' path and the error path.
        Me.MousePointer = 11

        For i = 1 To 68
            ' Grows the grid one row at a time when the height-based count is too small. Starting
            ' from 20 rows, i = 20 sets Rows to 21, and so on, so Rows ends at 69: one header plus
            ' 68 data rows. A taller grid keeps its extra blank rows.
            If i > Me.grCot.Rows - 1 Then
                Me.grCot.Rows = i + 1
            End If
            Me.grCot.Row = i
            Me.grCot.Col = 0
            ' Numbers are centered and descriptions left-aligned. Setting the alignment on every
            ' pass has the same effect as setting it once.
            Me.grCot.ColAlignment(0) = 2
            Me.grCot.Text = vtNrPrFil(i)
            Me.grCot.Col = 1
            Me.grCot.ColAlignment(1) = 0
            Me.grCot.Text = vtNmPrFil(i)
        Next

L_FIM:
        Me.MousePointer = 0
        Exit Sub

L_Erro:
        ' If the error routine returns 5, execution resumes at the statement after the one that
        ' failed. Any other result jumps to L_FIM, so the cursor is still restored.
        Select Case CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Lista Parâmetros Guia Previdência", 0)
            Case 5
                Resume Next
        End Select
        Resume L_FIM

    End Sub

End Class
