' Shows a read-only grid of the risks recorded for one worker's environment in one generated data
' set, keyed by date, time, company, branch, identification key and environment code. Callers must
' set the write-only CR_ properties before the form loads. Form_Load gives both data objects the
' session connection, fills the status bar and the grid headers, and then calls sMostraGrid.
' sMostraGrid walks the records of oEsoCnApRisco. For each record it looks up the risk name
' through oSauRsc and the agent name through a characteristic lookup. The toolbar key "SAI" closes
' the form.
Option Strict Off
Option Explicit On

Friend Class f77ESOCondAposEspRiscos
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Form_Load gives this object its connection, and sMostraGrid then uses it as the cursor over
    ''' the risk records.
    ''' </summary>
    Dim oEsoCnApRisco As New DraneRio.o77EsoCnApRisco
    ''' <summary>
    ''' Reused for every grid row to look up one risk's name. Its state is overwritten on each pass.
    ''' </summary>
    Dim oSauRsc As New oSauCadRiscoNew

    Dim lsUsrPrivInd As String = ""

    Dim mchvIdentificacao As String = ""
    Dim mCodEmpresa As String = ""
    Dim mNroFilial As Short
    Dim mDataGeracao As String
    Dim mHoraGeracao As String = ""
    Dim mNomeTrabalhador As String = ""
    Dim mNroMatricula As Integer
    Dim mCodAmbiente As String = ""


    ''' <summary>
    ''' These setters have no getters. Form_Load reads the stored values for the status bar, and
    ''' sMostraGrid reads them as query keys, so they must be set before the form is shown.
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
    ''' Only the key "SAI" is handled. Any other key drops to L0, which just restores the mouse
    ''' pointer. Errors are shown through CR_ExibeErros, and control then resumes at L0.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L1
        Select Case button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
        End Select
L0:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        Dim e As Short
        e = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L0
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = CR77LibView.FMDI.Icon
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")
        With oEsoCnApRisco
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oSauRsc
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With

        lsUsrPrivInd = ""
        CR77LibView.CR_s76CenterForm(Me)

        stBar_Panel1.Text = "Matrícula: " & CStr(mNroMatricula)
        stBar_Panel2.Text = mNomeTrabalhador
        stBar_Panel3.Text = "Cód.Ambiente: " & mCodAmbiente


        grCot.Cols = 5
        ' The start row count comes from the grid height, for example a height of 4600 gives 20
        ' rows. sMostraGrid sizes the grid again using 235 as the divisor.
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
        ' Row 0 is the header row. Data rows start at 1 in sMostraGrid.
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

        Dim lRetorno As Short
        Dim liLin As Short
        Dim liLinMax As Short

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass


        With grCot
            ' Setting Rows to 1 drops earlier data rows but keeps the header, and the next line
            ' grows the grid back to the height-based size.
            .Rows = 1
            .Rows = .Height / 235
        End With

        With oEsoCnApRisco
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .NroFilial = mNroFilial
            .chvIdentificacao = mchvIdentificacao
            .CodAmbiente = mCodAmbiente
            .TotalSet = True
            .MontaSet()
        End With

        liLin = 1
        ' liLinMax is the last row index that exists. With 20 rows it is 19, and writing row 19
        ' makes liLin 20, so Rows becomes 21 and the next record has a row.
        liLinMax = grCot.Rows - 1


        With oEsoCnApRisco
            ' The loop ends once Retorno is non-zero, as set by MontaSet or by LeProximo.
            Do While .Retorno = 0
                grCot.Row = liLin

                grCot.Col = 0
                grCot.ColAlignment(0) = 5
                ' A group code outside 1–5 writes nothing to column 0.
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
                With oSauRsc
                    ' The risk name is looked up under CR77Lib.P_EmpExMed, not under mCodEmpresa.
                    ' If the lookup returns a non-zero Retorno, the cell is blanked.
                    .CodEmpresa = CR77Lib.P_EmpExMed
                    .CodGrupoRisco = oEsoCnApRisco.CodGrupoRisco
                    .CodRisco = oEsoCnApRisco.CodRisco
                    .TotalSet = False
                    .MontaSet()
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
                ' The agent name comes from the characteristic table "FTRSMATR", keyed by the
                ' record's agent code.
                grCot.Text = CR77Lib.oModObj.CR_fGetDescrCarac("FTRSMATR", VBLibrary.VB6SpecialMethods.ByVal6(.codAgente))

                liLin = liLin + 1
                If liLin > liLinMax Then
                    liLinMax = liLin
                    grCot.Rows = liLinMax + 1
                End If
                ' This call must stay last in the loop body so that the Retorno test at the top of
                ' the loop reflects the next record.
                .LeProximo()
            Loop
        End With

        ' Restores the pointer that was set to an hourglass at the start of this method.
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L0:
        ' CR_TrataErros decides what happens next. A return of 5 resumes at the statement after
        ' the failing one, so filling continues. Any other value ends the fill and restores the
        ' pointer.
        lRetorno = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaEquipamento")
        If lRetorno = 5 Then
            Resume Next
        End If
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

End Class
