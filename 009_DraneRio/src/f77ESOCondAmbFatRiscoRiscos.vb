' Shows, for one worker and one work environment, the risk factors recorded for it, and lets the
' user open the EPI screen for a chosen agent. The caller fills the CR_ properties before the form
' loads. Form_Load then binds both data objects to the session connection, builds the nine-column
' grid and calls sMostraGrid. sMostraGrid reads the risk records filtered by those values and, for
' each record, looks up the risk's name through oSauRsc. Clicking a row enables cmdEpi only when
' the row has a risk code, and cmdEpi forwards the same context plus that row's agent code to
' f77ESOCondAmbFatRiscoEpi.
Partial Friend Class f77ESOCondAmbFatRiscoRiscos
    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Cursor over the environment's risk records; sMostraGrid filters it with the CR_ values and
    ''' walks it with Retorno and LeProximo.
    ''' </summary>
    Private oEsoCnAMTrRisco As New o77EsoCnAmTrRisco
    ''' <summary>
    ''' Risk catalogue, used only to fetch each row's risk name (Denominacao).
    ''' </summary>
    Private oSauRsc As New oSauCadRiscoNew

    Private lsUsrPrivInd As String = ""
    Private mchvIdentificacao As String = ""
    Private mCodEmpresa As String = ""
    Private mNroFilial As Short
    Private mDataGeracao As String
    Private mHoraGeracao As String = ""
    Private mNomeTrabalhador As String = ""
    Private mNroMatricula As Integer
    Private mCodAmbiente As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' These setters only store values. They must be set before the form loads, because Form_Load
    ''' and sMostraGrid read them once and nothing reloads the grid afterwards.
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
    Public WriteOnly Property CR_chvIdentificacao() As String
        Set(ByVal Value As String)
            mchvIdentificacao = Value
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
    Public WriteOnly Property CR_CodAmbiente() As String
        Set(ByVal Value As String)
            mCodAmbiente = Value
        End Set
    End Property
    Public WriteOnly Property CR_NroFilial() As Short
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property
    Public WriteOnly Property CR_NroMatricula() As Integer
        Set(ByVal Value As Integer)
            mNroMatricula = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens the EPI screen for the selected row with the same filter values plus the agent code.
    ''' Errors are ignored, so any failing assignment is skipped and the following lines still run.
    ''' </summary>
    Private Sub cmdEpi_Click() Handles cmdEpi.Click
        On Error Resume Next
        f77ESOCondAmbFatRiscoEpi.CR_DataGeracao = mDataGeracao
        f77ESOCondAmbFatRiscoEpi.CR_HoraGeracao = mHoraGeracao
        f77ESOCondAmbFatRiscoEpi.CR_CodEmpresa = mCodEmpresa
        f77ESOCondAmbFatRiscoEpi.CR_NroFilial = mNroFilial
        f77ESOCondAmbFatRiscoEpi.CR_chvIdentificacao = mchvIdentificacao
        f77ESOCondAmbFatRiscoEpi.CR_NroMatricula = mNroMatricula
        f77ESOCondAmbFatRiscoEpi.CR_NomeTrabalhador = mNomeTrabalhador
        f77ESOCondAmbFatRiscoEpi.CR_CodAmbiente = mCodAmbiente
        ' Column 3 of the selected row holds the agent code written by sMostraGrid.
        f77ESOCondAmbFatRiscoEpi.CR_CodAgente = grCot.TextMatrix(grCot.RowSel, 3)
        ' Mode 1 shows the screen modally, so this handler resumes only after that screen closes.
        f77ESOCondAmbFatRiscoEpi.Show(1, Nothing)
    End Sub

    ''' <summary>
    ''' Only the SAI key closes the form; any other key falls through to L0, which just restores the
    ''' cursor.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L1
        Select Case Button.Key
            Case "SAI" : Me.Close() : Exit Sub
        End Select
L0:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault : Exit Sub
' The error is shown to the user, then execution rejoins L0 so the cursor is reset.
L1: CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0) : Resume L0
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CType(CR77LibView.FMDI, VBLibrary.VB6Form).Icon
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")

        ' Both data objects take the session's connection and database class, which must be set
        ' before sMostraGrid queries them.
        With oEsoCnAMTrRisco
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With oSauRsc
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With

        lsUsrPrivInd = ""
        CR77LibView.CR_s76CenterForm(Me)

        ' The status bar identifies the worker and environment the grid belongs to.
        stBar_Panel1.Text = "Matrícula: " & mNroMatricula
        stBar_Panel2.Text = mNomeTrabalhador
        stBar_Panel3.Text = "Cód.Ambiente: " & mCodAmbiente

        ' Header row 0 and the widths follow the column order that sMostraGrid fills: group, risk
        ' code, risk name, agent code, agent name, intensity, technique, EPI, EPC.
        With grCot
            .Cols = 9
            ' The initial row count fits the grid height; for example, 2300 / 230 gives 10 rows.
            ' sMostraGrid recomputes it with its own divisor.
            .Rows = CInt(grCot.Height / 230)
            .FixedAlignment(0) = 4
            .FixedAlignment(1) = 4
            .FixedAlignment(2) = 4
            .FixedAlignment(3) = 4
            .FixedAlignment(4) = 4
            .FixedAlignment(5) = 4
            .FixedAlignment(6) = 4
            .FixedAlignment(7) = 4
            .FixedAlignment(8) = 4
            .ColWidth(0) = 2000
            .ColWidth(1) = 1400
            .ColWidth(2) = 3000
            .ColWidth(3) = 1600
            .ColWidth(4) = 5000
            .ColWidth(5) = 3000
            .ColWidth(6) = 3000
            .ColWidth(7) = 1500
            .ColWidth(8) = 1500
            .Row = 0 : .Col = 0 : .Text = "Grupo Risco"
            .Col = 1 : .Text = "Cód. Risco"
            .Col = 2 : .Text = "Denominação Risco"
            .Col = 3 : .Text = "Cod. Agente"
            .Col = 4 : .Text = "Nome Agente"
            .Col = 5 : .Text = "Intensidade/Concentração"
            .Col = 6 : .Text = "Técnica Utilizada"
            .Col = 7 : .Text = "Utilização EPI"
            .Col = 8 : .Text = "Utilização EPC"
        End With
        Call sMostraGrid()
    End Sub

    ''' <summary>
    ''' Reloads the grid from the database. It clears the grid, opens the filtered risk cursor and
    ''' writes one row per record, adding rows when records outnumber the visible ones.
    ''' </summary>
    Private Sub sMostraGrid()
        On Error GoTo L0
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        Dim liNewRow, liRow, liRows As Short

        With grCot
            ' Shrinking to the header row first drops old data rows before the grid is re-expanded
            ' to fit its height.
            .Rows = 1 : .Rows = CInt(Me.grCot.Height / 235)
        End With

        ' The cursor filter uses the generation date and time, company, branch, identification key
        ' and environment passed in by the caller.
        With oEsoCnAMTrRisco
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .NroFilial = mNroFilial
            .chvIdentificacao = mchvIdentificacao
            .CodAmbiente = mCodAmbiente
            .TotalSet = True
            .MontaSet()
        End With

        ' liRows is the last usable row index; with Rows = 10, data goes in rows 1 to 9.
        liRow = 1 : liRows = grCot.Rows - 1
        With oEsoCnAMTrRisco
            ' Retorno = 0 means the cursor is on a record; LeProximo at the end of the loop
            ' advances it.
            While (.Retorno = 0)
                grCot.Row = liRow
                grCot.Col = 0
                grCot.ColAlignment(0) = 5
                ' Group codes 1 to 9 get a label; any other code writes nothing to column 0.
                If oEsoCnAMTrRisco.CodGrupoRisco = 1 Then
                    grCot.Text = "1 - Riscos Físicos"
                ElseIf oEsoCnAMTrRisco.CodGrupoRisco = 2 Then
                    grCot.Text = "2 - Riscos Químicos"
                ElseIf oEsoCnAMTrRisco.CodGrupoRisco = 3 Then
                    grCot.Text = "3 - Riscos Biológicos"
                ElseIf oEsoCnAMTrRisco.CodGrupoRisco = 4 Then
                    grCot.Text = "4 - Riscos Ergonômicos"
                ElseIf oEsoCnAMTrRisco.CodGrupoRisco = 5 Then
                    grCot.Text = "5 - Riscos Mecânicos/Acidentes"
                ElseIf oEsoCnAMTrRisco.CodGrupoRisco = 6 Then
                    grCot.Text = "6 - Riscos Periculosos"
                ElseIf oEsoCnAMTrRisco.CodGrupoRisco = 7 Then
                    grCot.Text = "7 - Riscos Penosos"
                ElseIf oEsoCnAMTrRisco.CodGrupoRisco = 8 Then
                    grCot.Text = "8 - Associação de Fatores de Risco"
                ElseIf oEsoCnAMTrRisco.CodGrupoRisco = 9 Then
                    grCot.Text = "9 - Ausência de Fatores de Risco"
                End If

                grCot.Col = 1
                grCot.ColAlignment(1) = 5
                grCot.Text = CStr(.CodRisco)
                grCot.Col = 2
                grCot.ColAlignment(2) = 2
                ' Looks up the risk name in the catalogue for company P_EmpExMed by group and
                ' code. When that lookup's Retorno is not 0, the name cell is left blank.
                With oSauRsc
                    .CodEmpresa = CR77Lib.P_EmpExMed
                    .CodGrupoRisco = oEsoCnAMTrRisco.CodGrupoRisco
                    .CodRisco = oEsoCnAMTrRisco.CodRisco
                    .TotalSet = False
                    .MontaSet()
                    If (.Retorno = 0) Then
                        grCot.Text = .Denominacao
                    Else
                        grCot.Text = ""
                    End If
                End With
                grCot.Col = 3
                grCot.ColAlignment(3) = 5
                grCot.Text = .codAgente
                grCot.Col = 4
                grCot.ColAlignment(4) = 5
                ' The agent name comes from the description lookup keyed by "FTRSMATR" and the
                ' agent code.
                grCot.Text = CR77Lib.oModObj.CR_fGetDescrCarac("FTRSMATR", VBLibrary.VB6SpecialMethods.ByVal6(.codAgente))
                grCot.Col = 5
                grCot.ColAlignment(5) = 5
                grCot.Text = CStr(.intensidConcentracao)
                grCot.Col = 6
                grCot.ColAlignment(6) = 5
                grCot.Text = .tecMedicao
                grCot.Col = 7
                grCot.ColAlignment(7) = 5
                ' EPI and EPC codes 0 to 2 are shown with their label; other values leave the cell
                ' unwritten.
                If oEsoCnAMTrRisco.utilizacaoEPI = 0 Then
                    grCot.Text = "0-Não se Aplica"
                ElseIf oEsoCnAMTrRisco.utilizacaoEPI = 1 Then
                    grCot.Text = "1-Não Utilizado"
                ElseIf oEsoCnAMTrRisco.utilizacaoEPI = 2 Then
                    grCot.Text = "2-Utilizado"
                End If

                grCot.Col = 8
                grCot.ColAlignment(8) = 5
                If oEsoCnAMTrRisco.utilizacaoEPC = 0 Then
                    grCot.Text = "0-Não se Aplica"
                ElseIf oEsoCnAMTrRisco.utilizacaoEPC = 1 Then
                    grCot.Text = "1-Não Utilizado"
                ElseIf oEsoCnAMTrRisco.utilizacaoEPC = 2 Then
                    grCot.Text = "2-Utilizado"
                End If
                liRow = liRow + 1
                ' When the next row would pass the last one, one row is added. For example, with
                ' liRows = 9, writing row 9 makes liRow 10, so Rows becomes 11 and row 10 is ready
                ' for the next record.
                If liRow > liRows Then
                    liRows = liRow
                    grCot.Rows = liRows + 1
                End If
                oEsoCnAMTrRisco.LeProximo()
            End While
        End With
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
' CR_TrataErros decides the outcome. vbIgnore resumes at the statement after the failure, so the
' loop continues; any other answer ends the load with the rows written so far.
L0:
        liNewRow = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), vbOKOnly, "CarregaEquipamento")
        Select Case liNewRow
            Case vbIgnore
                Resume Next
        End Select
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub

    ''' <summary>
    ''' Enables cmdEpi only when column 1 (risk code) of the clicked row has text, so empty filler
    ''' rows cannot open the EPI screen.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        On Error Resume Next
        With grCot
            ' Setting Col moves the current cell to column 1 of the clicked row before its Text is
            ' read.
            .Col = 1
            If (Trim(.Text) = "") Then
                cmdEpi.Enabled = False
            Else
                cmdEpi.Enabled = True
            End If
        End With
    End Sub

End Class
