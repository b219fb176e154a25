' Shows, in a two-column grid, the codAgenteCausador and nomeAgenteCausador values that oEsoAgCaus
' returns for one set of keys given by the caller. The caller fills the write-only CR_ properties,
' then Form_Load links oEsoAgCaus to the login connection, puts the matricula and worker name in
' the status bar, builds the grid header and calls sMostraGrid. sMostraGrid passes the stored keys
' to oEsoAgCaus, opens the set and reads it record by record until Retorno leaves 0. The only
' toolbar key handled, "SAI", closes the form.
Imports System.Windows.Forms.Form
Imports VBLibrary
Imports DraneRio.DSO
Imports DraneRio.o77EsoAcidTrab

Partial Friend Class f77ESOSAfastLegaisAgCausador
	Inherits VB6Form

    Private oEsoAgCaus As New o77EsoAcidTrabAgCaus
	
    Private lsUsrPrivInd As String = ""

    Dim mchvIdentificacao As String = ""
    Dim mcodEmpresa As String = ""

    Dim mNroFilial As Short
    Dim mDataGeracao As String
    Dim mHoraGeracao As String = ""
    Dim mNomeTrabalhador As String = ""
    Dim mNroMatricula As Integer
    Dim mDtOcorrencia As String
    ''' <summary>
    ''' These setters only store values. They take effect only if set before the form loads, because
    ''' sMostraGrid reads the fields just once, from Form_Load.
    ''' </summary>
    Public WriteOnly Property CR_DataGeracao() As String
        Set(ByVal Value As String)
            Me.mDataGeracao = Value
        End Set
    End Property
    Public WriteOnly Property CR_DtOcorrencia() As String
        Set(ByVal Value As String)
            Me.mDtOcorrencia = Value
        End Set
    End Property
    Public WriteOnly Property CR_HoraGeracao() As String
        Set(ByVal Value As String)
            Me.mHoraGeracao = Value
        End Set
    End Property
    Public WriteOnly Property CR_chvIdentificacao() As String
        Set(ByVal Value As String)
            Me.mchvIdentificacao = Value
        End Set
    End Property
    Public WriteOnly Property CR_CodEmpresa() As String
        Set(ByVal Value As String)
            Me.mcodEmpresa = Value
        End Set
    End Property
    Public WriteOnly Property CR_NomeTrabalhador() As String
        Set(ByVal Value As String)
            Me.mNomeTrabalhador = Value
        End Set
    End Property
	Public WriteOnly Property CR_NroFilial() As Short
		Set(ByVal Value As Short)
			Me.mNroFilial = Value
		End Set
	End Property
    Public WriteOnly Property CR_NroMatricula() As Integer
		Set(ByVal Value As Integer)
			Me.mNroMatricula = Value
		End Set
	End Property

    ''' <summary>
    ''' Keys other than "SAI" reach the empty Case Else and do nothing. An error is shown through
    ''' CR_ExibeErros, and the mouse pointer is reset on the way out.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Trata_Erro

        Select Case button.Key
            Case "SAI"
                Me.Close()
            Case Else
        End Select

Trata_Sai:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        Dim Resposta As Short
        Resposta = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Trata_Sai

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = CR77LibView.FMDI.Icon

        '-- Monta ToolBar
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")

        '-- Monta base e cliente.
        With oEsoAgCaus
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        lsUsrPrivInd = ""

        CR77LibView.CR_s76CenterForm(Me)

        stBar_Panel1.Text = CStr(mNroMatricula)
        stBar_Panel2.Text = mNomeTrabalhador

        With grCot

            .Cols = 2
            ' This row count is provisional, because sMostraGrid recomputes it with a divisor of
            ' 235 before filling the grid.
            .Rows = (Me.grCot.Height / 230)

            .FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColWidth(0) = 1000
            .ColWidth(1) = 10000

            .Row = 0
            .Col = 0
            .Text = "Código"

            .Col = 1
            .Text = "Nome Agente Causador"

        End With

        sMostraGrid()

    End Sub

    Private Sub sMostraGrid()

        Dim vFirst As Short
        Dim vLast As Short
        Dim vFirstB As Short

        On Error GoTo Trata_Erro

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        With grCot
            ' Cutting the grid to one row drops earlier data rows and keeps header row 0. The row
            ' count is then rebuilt from the height: a Height of 2350 gives 10 rows, so rows 1 to
            ' 9 are free for data.
            .Rows = 1
            .Rows = (.Height / 235)
        End With

        With oEsoAgCaus
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mcodEmpresa
            .NroFilial = mNroFilial
            .chvIdentificacao = mchvIdentificacao
            .DtOcorrencia = mDtOcorrencia

            ' All keys must be set on the object before MontaSet, since the set is built from
            ' them. A Retorno of 0 afterwards means a current record is available.
            .TotalSet = True
            .MontaSet()
        End With

        vFirst = 1
        vLast = grCot.Rows - 1


        With oEsoAgCaus
            ' If MontaSet leaves Retorno non-zero, the loop is skipped and the grid keeps only
            ' blank rows.
            Do While .Retorno = 0

                grCot.Row = vFirst
                grCot.Col = 0
                grCot.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                grCot.Text = .codAgenteCausador
                grCot.Col = 1
                grCot.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                grCot.Text = .nomeAgenteCausador

                vFirst = vFirst + 1
                ' The grid grows one row at a time once the visible rows run out. With vLast at 9,
                ' writing row 9 makes vFirst 10, so vLast becomes 10 and Rows becomes 11, which
                ' leaves the next target row ready.
                If vFirst > vLast Then
                    vLast = vFirst
                    grCot.Rows = vLast + 1
                End If

                .LeProximo()

            Loop

        End With

Trata_Sai:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        Dim Resposta As Short
        Resposta = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaDependentes")
        ' A return of 5 from CR_TrataErros continues at the statement after the failing one. Any
        ' other value leaves through Trata_Sai, which restores the default pointer.
        If Resposta = 5 Then Resume Next
        Resume Trata_Sai
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub
End Class
