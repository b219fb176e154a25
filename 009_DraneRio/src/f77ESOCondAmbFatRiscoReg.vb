' Displays, for one set of keys supplied by the caller, the records read through oEsoCnAMTrResp as
' rows of a five-column grid. The caller must set the write-only CR_ properties before the form
' loads, because Form_Load uses them. Form_Load connects both data objects to the HSIS connection,
' fills the status panels, builds the grid headings and then calls sMostraGrid. sMostraGrid passes
' the stored keys to oEsoCnAMTrResp and copies one record per row until Retorno stops being 0.
Imports VBLibrary

Friend Class f77ESOCondAmbFatRiscoReg
    Private oEsoCnAMTrResp As New o77EsoCnAmTrResp
    Private oSauRsc As New oSauCadRiscoNew
    Private lsUsrPrivInd As String = ""
    Private mchvIdentificacao As String = ""
    Private mCodEmpresa As String = ""
    Private mNroFilial As Short
    ''' <summary>
    ''' Declared without a type, so it holds whatever object CR_DataGeracao received and passes it
    ''' unchanged to DataGeracao.
    ''' </summary>
    Private mDataGeracao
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

    Public WriteOnly Property CR_DataGeracao()
        Set(ByVal Value)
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
    ''' Only the toolbar key "SAI" does anything; it closes the form.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L1
        '
        Select Case Button.Key
            Case "SAI"
                Me.Close()
        End Select
L0:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        ' The value returned by the error dialog is ignored, so every error resumes at L0, which
        ' restores the default cursor.
        Select Case oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
            Case Else
        End Select
        Resume L0
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CR77LibView.FMDI.Icon
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")
        With oEsoCnAMTrResp
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oSauRsc
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With
        Me.lsUsrPrivInd = ""
        CR_s76CenterForm(Me)


        ' Matricula and environment code appear as captured, so the caller must set them before
        ' the form loads.
        stBar_Panel1.Text = "Matrícula: " & mNroMatricula
        stBar_Panel2.Text = mNomeTrabalhador
        stBar_Panel3.Text = "Cód.Ambiente: " & mCodAmbiente
        grCot.Cols = 5
        ' Sizes the row count to the grid height, for example 2300 / 230 gives 10 rows. Row 0 then
        ' receives the headings below.
        grCot.Rows = CInt(grCot.Height / 230)

        grCot.FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.ColWidth(0) = 2500
        grCot.ColWidth(1) = 2500
        grCot.ColWidth(2) = 2500
        grCot.ColWidth(3) = 2500
        grCot.ColWidth(4) = 2100
        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "Data Início"
        grCot.Col = 1
        grCot.Text = "Data Fim"
        grCot.Col = 2
        grCot.Text = "NIS"
        grCot.Col = 3
        grCot.Text = "Inscr. Órgão de Classe"
        grCot.Col = 4
        grCot.Text = "UF Órgão de Classe"
        'Preenche grid
        Call sMostraGrid()
    End Sub
    Private Sub sMostraGrid()
        On Error GoTo L0
        Dim liRetorno As Short
        Dim liLinha As Short
        Dim liUltimaLinha As Short
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        With grCot
            ' Dropping to 1 row first clears any earlier data rows but keeps the heading row. The
            ' grid then regrows, for example a height of 2350 gives 10 rows.
            .Rows = 1
            .Rows = CInt(.Height / 235)
        End With
        With oEsoCnAMTrResp
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .NroFilial = mNroFilial
            .chvIdentificacao = mchvIdentificacao
            .CodAmbiente = mCodAmbiente
            ' The keys stored by the caller are copied in before MontaSet builds the record set.
            .TotalSet = True
            .MontaSet()
        End With
        '
        liLinha = 1
        ' Index of the last existing row, used to detect when the grid must grow.
        liUltimaLinha = grCot.Rows - 1
        With oEsoCnAMTrResp
            ' Each pass fills the current row from the current record. The loop stops as soon as
            ' Retorno is not 0.
            Do While .Retorno = 0
                grCot.Row = liLinha
                grCot.Col = 0
                grCot.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = VB6Methods.Format6(.dtiniRegAmb, "dd/mm/yyyy", 0, 0)
                grCot.Col = 1
                grCot.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                ' A missing or invalid end date leaves the cell blank instead of formatting it.
                grCot.Text = If(VB6Methods.IsDate6(.dtFimRegAmb), VB6Methods.Format6(.dtFimRegAmb, "dd/mm/yyyy", 0, 0), "")
                grCot.Col = 2
                grCot.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .nisRespRegAmb
                grCot.Col = 3
                grCot.ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .nrOcRegAmb
                grCot.Col = 4
                grCot.ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .ufOcRegAmb
                liLinha = liLinha + 1
                ' With 10 rows (0 to 9), writing row 9 makes liLinha 10, which is above 9. Rows
                ' then becomes 11, so the next record has a row.
                If liLinha > liUltimaLinha Then
                    liUltimaLinha = liLinha
                    grCot.Rows = liUltimaLinha + 1
                End If
                ' Advances to the next record and updates Retorno, which ends the loop.
                .LeProximo()
            Loop
        End With
        '
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        '
        Exit Sub
L0:
        ' If the handler returns 5, execution resumes at the next statement. Any other result
        ' restores the cursor and leaves the rows already written.
        liRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "CarregaEquipamento")
        Select Case liRetorno
            Case 5
                Resume Next
        End Select
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
    End Sub
End Class
