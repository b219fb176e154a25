' A form that lists, in a five-column grid, the risk records matching the date, time, company,
' branch, key and environment code its caller sets. The caller must assign the CR_ properties
' before the form loads, because Form_Load connects both data objects to the HSIS connection,
' fills the status bar and grid header, then calls sMostraGrid once. sMostraGrid opens a result
' set on oEsoCnInPeRisco and, for each row, asks oSauRsc for the risk's Denominacao and oModObj
' for the agent's description, growing the grid as rows run out. The toolbar only closes the form.
Partial Friend Class f77ESOCondInsPerRiscos
    ''' <summary>
    ''' sMostraGrid sets its filter fields and calls MontaSet, then reads rows with LeProximo until
    ''' Retorno is no longer 0.
    ''' </summary>
    Dim oEsoCnInPeRisco As o77EsoCnInPeRisco = New o77EsoCnInPeRisco
    ''' <summary>
    ''' Queried once per grid row with TotalSet False, keyed by P_EmpExMed plus the current row's
    ''' group and risk codes.
    ''' </summary>
    Dim oSauRsc As oSauCadRiscoNew = New oSauCadRiscoNew
    Dim lsUsrPrivInd As String = ""
    Dim mchvIdentificacao As String = ""
    Dim mCodEmpresa As String = ""
    Dim mNroFilial As Short
    ''' <summary>
    ''' Unlike the other string fields this has no initializer, so it stays Nothing unless
    ''' CR_DataGeracao is set.
    ''' </summary>
    Dim mDataGeracao As String
    Dim mHoraGeracao As String = ""
    Dim mNomeTrabalhador As String = ""
    Dim mNroMatricula As Int32
    Dim mCodAmbiente As String = ""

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

    ''' <summary>
    ''' These setters only store values; they are read when sMostraGrid runs from Form_Load, so
    ''' setting them after load does not refresh the grid.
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
    Public WriteOnly Property CR_chvIdentificacao As String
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
    Public WriteOnly Property CR_NroMatricula() As Int32
        Set(ByVal Value As Int32)
            mNroMatricula = Value
        End Set
    End Property
    ''' <summary>
    ''' Only the "SAI" key is handled; any error is shown through oErr.CR_ExibeErros and execution
    ''' resumes at L0, which restores the default pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L1
        Select Case button.Key
            Case "SAI"
                Me.Close()
        End Select
L0:
        MousePointer = 0
        Exit Sub
L1:
        Dim vbError As Short
        vbError = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L0
    End Sub
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = FMDI.Icon
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")

        With oEsoCnInPeRisco
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oSauRsc
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        lsUsrPrivInd = ""
        CR_s76CenterForm(Me)
        stBar_Panel1.Text = "Matrícula: " & CStr(mNroMatricula)
        stBar_Panel2.Text = mNomeTrabalhador
        stBar_Panel3.Text = "Cód.Ambiente: " & mCodAmbiente

        grCot.Cols = 5
        ' Row count is derived from the grid height, e.g. a height of 2300 gives 10 rows, the
        ' header plus 9 data rows.
        grCot.Rows = grCot.Height / 230

        grCot.FixedAlignment(0) = 5
        grCot.FixedAlignment(1) = 5
        grCot.FixedAlignment(2) = 2
        grCot.FixedAlignment(3) = 5
        grCot.FixedAlignment(4) = 5

        grCot.ColWidth(0) = 2000
        grCot.ColWidth(1) = 1400
        grCot.ColWidth(2) = 3000
        grCot.ColWidth(3) = 1600
        grCot.ColWidth(4) = 6000

        ' Row 0 is the fixed header row that receives the column titles.
        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "Grupo Risco"

        grCot.Col = 1
        grCot.Text = "Cód. Risco"

        grCot.Col = 2
        grCot.Text = "Denominação Risco"

        grCot.Col = 3
        grCot.Text = "Cod. Agente"

        grCot.Col = 4
        grCot.Text = "Nome Agente"

        sMostraGrid()

    End Sub
    Private Sub sMostraGrid()
        On Error GoTo L0

        MousePointer = 11

        With grCot
            ' Setting Rows to 1 first discards any earlier data rows before resizing to fit the
            ' height, here divided by 235 rather than the 230 used in Form_Load.
            .Rows = 1
            .Rows = .Height / 235
        End With
        With oEsoCnInPeRisco
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .NroFilial = mNroFilial
            .chvIdentificacao = mchvIdentificacao
            .CodAmbiente = mCodAmbiente
            .TotalSet = True
            .MontaSet()
        End With

        Dim vlRegCount As Short
        Dim vlRegTela As Short
        vlRegCount = 1
        ' Index of the last data row that currently exists, e.g. 9 when Rows is 10.
        vlRegTela = grCot.Rows - 1

        With oEsoCnInPeRisco
            Do While .Retorno = 0
                grCot.Row = vlRegCount
                grCot.Col = 0
                grCot.ColAlignment(0) = 5
                ' A group code outside 1 to 5 leaves this cell without text.
                If .CodGrupoRisco = 1 Then
                    grCot.Text = "1 - Riscos Físicos"
                ElseIf .CodGrupoRisco = 2 Then
                    grCot.Text = "2 - Riscos Químicos"
                ElseIf .CodGrupoRisco = 3 Then
                    grCot.Text = "3 - Riscos Biológicos"
                ElseIf .CodGrupoRisco = 4 Then
                    grCot.Text = "4 - Riscos Ergonômicos"
                ElseIf .CodGrupoRisco = 5 Then
                    grCot.Text = "5 - Riscos de Acidentes"
                End If

                grCot.Col = 1
                grCot.ColAlignment(1) = 5
                grCot.Text = CStr(.CodRisco)

                grCot.Col = 2
                grCot.ColAlignment(2) = 2

                ' Inside this nested With the leading dot refers to oSauRsc, so the outer object
                ' must be named in full.
                With oSauRsc
                    .CodEmpresa = P_EmpExMed
                    .CodGrupoRisco = oEsoCnInPeRisco.CodGrupoRisco
                    .CodRisco = oEsoCnInPeRisco.CodRisco
                    .TotalSet = False
                    .MontaSet()
                    ' Retorno 0 means the lookup found the risk; otherwise the cell is blanked.
                    If .Retorno = 0 Then
                        grCot.Text = .Denominacao
                    Else
                        grCot.Text = ""
                    End If
                End With

                grCot.Col = 3
                grCot.ColAlignment(3) = 5
                grCot.Text = .codAgente

                grCot.Col = 4
                grCot.ColAlignment(4) = 2
                grCot.Text = oModObj.CR_fGetDescrCarac("FTRSMATR", (.codAgente))

                vlRegCount = vlRegCount + 1
                ' With Rows 10, writing the ninth record raises the count to 10, past vlRegTela 9,
                ' so Rows becomes 11 and the next record has a row to go to.
                If vlRegCount > vlRegTela Then
                    vlRegTela = vlRegCount
                    grCot.Rows = vlRegTela + 1
                End If

                ' An empty result set ends the loop at once, leaving only the header and blank
                ' rows.
                .LeProximo()
            Loop

        End With
        MousePointer = 0
        Exit Sub
L0:
        Dim vbError As Short
        ' A result of 5 resumes at the statement after the failing one, so filling continues; any
        ' other result ends the fill after the pointer is reset.
        vbError = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaEquipamento")

        If vbError = 5 Then
            Resume Next
        End If
        MousePointer = 0
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub
End Class
