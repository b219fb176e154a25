''' <summary>
''' Shows a read-only grid of protective equipment (EPI/EPC) records for one worker, environment and
''' agent. The caller assigns the write-only CR_ properties before the form loads. Form_Load then
''' connects the oEsoCnAMTrEpi data object to the session database, fills the status bar, builds a
''' 13-column header row and calls sMostraGrid. sMostraGrid passes the stored keys to the data
''' object, opens its set with MontaSet and moves through it with LeProximo while Retorno is 0,
''' writing one grid row per record. The toolbar handler closes the form on the "SAI" button.
''' </summary>
Friend Class f77ESOCondAmbFatRiscoEpi
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Data object used in two places: Form_Load gives it the connection, and sMostraGrid gives it
    ''' the filter keys and reads its current record.
    ''' </summary>
    Private oEsoCnAMTrEpi As New o77EsoCnAmTrEpi

    Private lsUsrPrivInd As String = ""

    ''' <summary>
    ''' The m fields are read only in Form_Load and sMostraGrid, so values assigned after the form
    ''' has loaded have no effect until the grid is rebuilt; numeric fields that are never assigned
    ''' stay 0, and mDataGeracao stays Nothing.
    ''' </summary>
    Private mchvIdentificacao As String = "" 'Chave de identificacao CAT
    Private mCodEmpresa As String = "" 'codigo da empresa
    Private mNroFilial As Short 'Numero da Filial
    Private mDataGeracao As String 'Data de geracao
    Private mHoraGeracao As String = ""  'Hora da Geracao
    Private mNomeTrabalhador As String = ""
    Private mNroMatricula As Integer
    Private mCodAmbiente As String = ""
    Private mcodAgente As String = ""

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
    ''' Each CR_ property only stores its value; assign all of them before Load, because loading
    ''' reads them straight away.
    ''' </summary>
    WriteOnly Property CR_DataGeracao() As String
        Set(ByVal Value As String)
            mDataGeracao = Value
        End Set
    End Property
    WriteOnly Property CR_HoraGeracao() As String
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property
    WriteOnly Property CR_chvIdentificacao() As String
        Set(ByVal Value As String)
            mchvIdentificacao = Value
        End Set
    End Property
    WriteOnly Property CR_CodEmpresa() As String
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    WriteOnly Property CR_NomeTrabalhador() As String
        Set(ByVal Value As String)
            mNomeTrabalhador = Value
        End Set
    End Property
    WriteOnly Property CR_CodAmbiente() As String
        Set(ByVal Value As String)
            mCodAmbiente = Value
        End Set
    End Property
    WriteOnly Property CR_CodAgente() As String
        Set(ByVal Value As String)
            mcodAgente = Value
        End Set
    End Property
    WriteOnly Property CR_NroFilial() As Short
        Set(ByVal Value As Short)
            mNroFilial = value
        End Set
    End Property
    WriteOnly Property CR_NroMatricula() As Integer
        Set(ByVal Value As Integer)
            mNroMatricula = value
        End Set
    End Property
    ''' <summary>
    ''' Keys other than "SAI" fall through to Trata_Saida, which only resets the mouse pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Trata_Erro

        Select Case button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
        End Select

' Also reached through Resume after an error, so the pointer is always put back to default.
Trata_Saida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        ' Shows the error, then resumes at Trata_Saida instead of leaving the handler with the
        ' pointer unchanged.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Trata_Saida
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = CR77LibView.FMDI.Icon

        Me.CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        Me.CRTBAR1.CR_SetBarra("0000000")

        ' The connection must be set here, before sMostraGrid calls MontaSet.
        With oEsoCnAMTrEpi
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        lsUsrPrivInd = ""
        Call CR77LibView.CR_s76CenterForm(Me)

        ' If CR_NroMatricula was never set, this shows "Matrícula: 0".
        Me.stBar_Panel1.Text = "Matrícula: " & mNroMatricula
        Me.stBar_Panel2.Text = mNomeTrabalhador

        ' Panel 1 shows the agent code followed by the description looked up for that code under
        ' "FTRSMATR".
        Me.stBar1.Panels.Item(1).Text = "Agente: " & mcodAgente & " - " & CR77Lib.oModObj.CR_fGetDescrCarac("FTRSMATR", mcodAgente)

        'Configura o Grid
        Me.grCot.Cols = 13
        ' Row count comes from the control height, converted to Short; for example, a height of
        ' 4600 gives 20 rows. sMostraGrid recomputes the count with a divisor of 235.
        Me.grCot.Rows = (Me.grCot.Height / 230)

        ' Aligns the fixed header row for each of the 13 columns.
        Me.grCot.set_FixedAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        Me.grCot.set_FixedAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        Me.grCot.set_FixedAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        Me.grCot.set_FixedAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        Me.grCot.set_FixedAlignment(4, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        Me.grCot.set_FixedAlignment(5, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        Me.grCot.set_FixedAlignment(6, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        Me.grCot.set_FixedAlignment(7, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        Me.grCot.set_FixedAlignment(8, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        Me.grCot.set_FixedAlignment(9, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        Me.grCot.set_FixedAlignment(10, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        Me.grCot.set_FixedAlignment(11, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        Me.grCot.set_FixedAlignment(12, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        Me.grCot.set_ColWidth(0, 1050)
        Me.grCot.set_ColWidth(1, 3650)
        Me.grCot.set_ColWidth(2, 1500)
        Me.grCot.set_ColWidth(3, 4000)
        Me.grCot.set_ColWidth(4, 1400)
        Me.grCot.set_ColWidth(5, 1500)
        Me.grCot.set_ColWidth(6, 1400)
        Me.grCot.set_ColWidth(7, 1100)
        Me.grCot.set_ColWidth(8, 1100)
        Me.grCot.set_ColWidth(9, 1100)
        Me.grCot.set_ColWidth(10, 1100)
        Me.grCot.set_ColWidth(11, 1100)
        Me.grCot.set_ColWidth(12, 1100)

        ' Row 0 is the header row; each Col/Text pair writes one column title.
        Me.grCot.Row = 0
        Me.grCot.Col = 0
        Me.grCot.Text = "Código"
        Me.grCot.Col = 1
        Me.grCot.Text = "Denominação Equipamento"
        Me.grCot.Col = 2
        Me.grCot.Text = "EPI/EPC"
        Me.grCot.Col = 3
        Me.grCot.Text = "Descrição EPC"
        Me.grCot.Col = 4
        Me.grCot.Text = "Eficácia EPC"
        Me.grCot.Col = 5
        Me.grCot.Text = "CA EPI"
        Me.grCot.Col = 6
        Me.grCot.Text = "Eficácia EPI"
        Me.grCot.Col = 7
        Me.grCot.Text = "Med.Proteção"
        Me.grCot.Col = 8
        Me.grCot.Text = "Cond.Func."
        Me.grCot.Col = 9
        Me.grCot.Text = "Prz.Validade"
        Me.grCot.Col = 10
        Me.grCot.Text = "Period.Troca"
        Me.grCot.Col = 11
        Me.grCot.Text = "Higienização"
        Me.grCot.Col = 12
        Me.grCot.Text = "Manutenção"

        ' Runs after the header is in place, because it resets Rows and writes only from row 1
        ' down.
        Call sMostraGrid()
    End Sub


    Private Sub sMostraGrid()
        Dim liRetorno As Short
        Dim liLinCorrente As Short
        Dim liUltLinha As Short
        On Error GoTo Trata_Erro
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        With Me.grCot
            'limpa o grid
            .Rows = 1
            .Rows = (.Height / 235)
        End With

        With oEsoCnAMTrEpi
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .NroFilial = mNroFilial
            .chvIdentificacao = mchvIdentificacao
            .CodAmbiente = mCodAmbiente
            .codAgente = mcodAgente
            ' Set immediately before MontaSet, which uses the keys assigned above.
            .TotalSet = True
            .MontaSet()
        End With

        ' Data starts below the header; liUltLinha holds the index of the last existing row.
        liLinCorrente = 1
        liUltLinha = Me.grCot.Rows - 1
        With oEsoCnAMTrEpi

            ' The loop runs only while Retorno is 0. If MontaSet leaves it nonzero, the grid keeps
            ' only blank rows.
            Do While .Retorno = 0
                Me.grCot.Row = liLinCorrente
                Me.grCot.Col = 0
                ' Column alignment applies to the whole column, so repeating it for each record
                ' gives the same result every time.
                Me.grCot.set_ColAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                Me.grCot.Text = .CodEquipamento
                Me.grCot.Col = 1
                Me.grCot.set_ColAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
                ' The equipment name is not taken from the record; it is looked up for each row by
                ' equipment code.
                Me.grCot.Text = CR77Lib.oModObj.CR_f76GetNomeEquipamento(CR77Lib.P_EmpExMed, .CodEquipamento)
                Me.grCot.Col = 2
                Me.grCot.set_ColAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                ' A tpEpiEpc value of 1 shows "EPI", and any other value shows "EPC".
                Me.grCot.Text = If(.tpEpiEpc = 1, "EPI", "EPC")
                Me.grCot.Col = 3
                Me.grCot.set_ColAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                Me.grCot.Text = .dscEpc
                Me.grCot.Col = 4
                Me.grCot.set_ColAlignment(4, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                Me.grCot.Text = .eficaciaEpc
                Me.grCot.Col = 5
                Me.grCot.set_ColAlignment(5, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                Me.grCot.Text = .caEPI
                Me.grCot.Col = 6
                Me.grCot.set_ColAlignment(6, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                Me.grCot.Text = .eficaciaEPI
                Me.grCot.Col = 7
                Me.grCot.set_ColAlignment(7, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                Me.grCot.Text = .medProtecao
                Me.grCot.Col = 8
                Me.grCot.set_ColAlignment(8, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                Me.grCot.Text = .condFuncionamento
                Me.grCot.Col = 9
                Me.grCot.set_ColAlignment(9, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                Me.grCot.Text = .prazoValidade
                Me.grCot.Col = 10
                Me.grCot.set_ColAlignment(10, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                Me.grCot.Text = .periodicTroca
                Me.grCot.Col = 11
                Me.grCot.set_ColAlignment(11, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                Me.grCot.Text = .higienizacao
                Me.grCot.Col = 12
                Me.grCot.set_ColAlignment(12, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                Me.grCot.Text = .manutencao

                liLinCorrente = liLinCorrente + 1
                ' Adds a row when the next index would pass the end, so the next record always has
                ' a row to write into. For example, with 20 rows (0–19), writing row 19 makes
                ' liLinCorrente 20, so Rows becomes 21.
                If liLinCorrente > liUltLinha Then
                    liUltLinha = liLinCorrente
                    Me.grCot.Rows = liUltLinha + 1
                End If
                ' Must stay last in the loop, so that the Do While test checks Retorno for the
                ' record just fetched.
                .LeProximo()
            Loop
        End With

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        ' When CR_TrataErros returns 5, execution continues at the statement after the one that
        ' failed; for any other result the routine ends with the pointer reset.
        liRetorno = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaEquipamento")
        If liRetorno = 5 Then
            Resume Next
        End If
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Empty handler; closing the form needs no cleanup from this class.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub
End Class
