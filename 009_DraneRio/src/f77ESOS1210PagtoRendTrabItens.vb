' Shows in a grid the rubric items of one worker's payment record, selected by company,
' competence, generation date and time, CPF, person code and segment key, and opens a
' pension-detail form for a chosen rubric. The caller sets the CR_ write-only properties before
' the form loads. Form_Load configures the grid, reads the pension rubric group code and calls
' sMostraGrid. sMostraGrid passes the stored values to the data object, calls MontaSet, and then
' reads records with LeProximo while Retorno is zero. A grid click enables cmdPensao only for a
' filled row whose rubric belongs to that group; cmdPensao_Click then passes the same context to
' f77ESOS1210PagtoRendTrabPensao.
Imports VBLibrary

Friend Class f77ESOS1210PagtoRendTrabItens
	Inherits VBLibrary.VB6Form

  ''' <summary>
  ''' Data object shared by Form_Load, which gives it the connection, and sMostraGrid, which sets
  ''' its filter and walks its records.
  ''' </summary>
  Private oEsoS1210RendTrabPagIt As New o77EsoS1210RendTrabPagI
  Private lsUsrPrivInd As String = ""

  Private mCodEmpresa As String = ""
  Private mCompetencia As Integer

  Private mNroFilial As Short
  Private mDataGeracao As Object
  Private mHoraGeracao As String = ""
  Private mNomeTrabalhador As String = ""
  Private mNroMatricula As String = ""
  Private mNroRecibo As String = ""
  Private mCPF As String = ""
  Private mCodPessoa As Integer

  ''' <summary>
  ''' Filled in Form_Load with codes 1 to 4 at indexes 1 to 4. Index 0 and indexes 5 to 10 keep
  ''' default values.
  ''' </summary>
  Private vtESTipoInscricao() As TD_ESTipoInscricao
  Private mchvSegmento As String = ""

  'Código do grupo de rubricas de pensão alimentícia
  Private iGrpRubPensao As Short

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    MyBase.New()
    InitializeComponents()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    ObjectIsInitializing = True
    InitializeComponent()
    ObjectIsInitializing = False
  End Sub

  ''' <summary>
  ''' Returns True when GRUPAMENTO_RUBRICA has at least one row matching both the group and the
  ''' rubric code. The two numbers are concatenated into the SQL text. Any error is reported through
  ''' CR_TrataErros and the function returns False.
  ''' </summary>
  Private Function fVerifRubrGrupo(pGrupo As Integer, pCodRubr As Integer) As Boolean
    Dim sSQL As String = ""

    On Error GoTo Err_Cons

    sSQL = "SELECT  * FROM GRUPAMENTO_RUBRICA"
    sSQL = sSQL & " WHERE grrCodGrupo = " & pGrupo
    sSQL = sSQL & " AND grrCodigoRubrica = " & pCodRubr

    Dim oRs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)
    If Not oRs.EOF Then
      fVerifRubrGrupo = True
    Else
      fVerifRubrGrupo = False
    End If
Sai_VerRubrGrupo:
    ' This label is reached both after a normal read and from the error handler. If the Execute
    ' call failed, oRs is still Nothing, so Close is skipped.
    If Not oRs Is Nothing Then
      oRs.Close()
    End If
    oRs = Nothing
    Exit Function

Err_Cons:
    CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "VerifRubrGrupo")
    fVerifRubrGrupo = False
    Resume Sai_VerRubrGrupo
  End Function

  ''' <summary>
  ''' These write-only setters only store values. They must be called before the form loads, because
  ''' Form_Load fills the status bar and sMostraGrid builds its filter from these fields.
  ''' </summary>
  Public WriteOnly Property CR_DataGeracao() As Object
    Set(ByVal pData As Object)
      mDataGeracao = pData
    End Set
  End Property

  Public WriteOnly Property CR_HoraGeracao() As String
    Set(ByVal pHora As String)
      mHoraGeracao = pHora
    End Set
  End Property

  Public WriteOnly Property CR_CPF() As String
    Set(ByVal pCPF As String)
      mCPF = pCPF
    End Set
  End Property

  Public WriteOnly Property CR_CodEmpresa() As String
    Set(ByVal pCodEmpresa As String)
      mCodEmpresa = pCodEmpresa
    End Set
  End Property

  Public WriteOnly Property CR_NomeTrabalhador() As String
    Set(ByVal pNome As String)
      mNomeTrabalhador = pNome
    End Set
  End Property

  Public WriteOnly Property CR_NroFilial() As Short
    Set(ByVal pNroFilial As Short)
      mNroFilial = pNroFilial
    End Set
  End Property

  Public WriteOnly Property CR_Competencia() As Integer
    Set(ByVal pCompetencia As Integer)
      mCompetencia = pCompetencia
    End Set
  End Property

  Public WriteOnly Property CR_NroRecibo() As String
    Set(ByVal pNro As String)
      mNroRecibo = pNro
    End Set
  End Property

  Public WriteOnly Property CR_chvSegmento() As String
    Set(ByVal pchvSegmento As String)
      mchvSegmento = pchvSegmento
    End Set
  End Property

  Public WriteOnly Property CR_CodPessoa() As Integer
    Set(ByVal piCodPessoa As Integer)
      mCodPessoa = piCodPessoa
    End Set
  End Property

  Public WriteOnly Property CR_NroMatricula() As String
    Set(ByVal pNroMatric As String)
      mNroMatricula = pNroMatric
    End Set
  End Property

  Private Sub cmdPensao_Click() Handles cmdPensao.Click
    On Error Resume Next

    f77ESOS1210PagtoRendTrabPensao.CR_DataGeracao = mDataGeracao
    f77ESOS1210PagtoRendTrabPensao.CR_HoraGeracao = mHoraGeracao
    f77ESOS1210PagtoRendTrabPensao.CR_CodEmpresa = mCodEmpresa

    f77ESOS1210PagtoRendTrabPensao.CR_Competencia = mCompetencia
    f77ESOS1210PagtoRendTrabPensao.CR_CPF = mCPF
    f77ESOS1210PagtoRendTrabPensao.CR_CodPessoa = mCodPessoa

    f77ESOS1210PagtoRendTrabPensao.CR_chvSegmento = mchvSegmento
    ' The rubric code comes from column 0 of the selected grid row. Under On Error Resume Next, a
    ' cell that CShort cannot convert skips this assignment and the pension form still opens.
    f77ESOS1210PagtoRendTrabPensao.CR_CodRubrica = CShort(grCot.TextMatrix(grCot.RowSel, 0))
    f77ESOS1210PagtoRendTrabPensao.CR_NroMatricula = mNroMatricula
    f77ESOS1210PagtoRendTrabPensao.CR_NomeTrabalhador = mNomeTrabalhador
    f77ESOS1210PagtoRendTrabPensao.CR_NroRecibo = mNroRecibo

    ' Style 1 shows the pension form modally, so this handler waits until that form closes.
    f77ESOS1210PagtoRendTrabPensao.Show(1, Nothing)

  End Sub

  Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
    On Error GoTo Trata_Erro

    ' Only the "SAI" key closes the form. Any other key falls through to the label, which resets
    ' the mouse pointer.
    Select Case Button.Key

      Case "SAI"
        Me.Close()
        Exit Sub
      Case Else

    End Select

Sai_Clicado:
    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Exit Sub
Trata_Erro:
    Dim lRetorno As Short
    lRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Operação", 0)
    Resume Sai_Clicado

  End Sub

  Private Sub Form_Load() Handles MyBase.Load
		Dim sGrupo As String = ""

    Me.Icon = CR77LibView.FMDI.Icon

    CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
    CRTBAR1.CR_SetBarra("0000000")

    With oEsoS1210RendTrabPagIt

			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse

		End With

    lsUsrPrivInd = ""

    CR77LibView.CR_s76CenterForm(Me)

    'mostra Mat. e Idori em stBar
    stBar_Panel1.Text = "Matr.: " & mNroMatricula
    stBar_Panel2.Text = mNomeTrabalhador
    stBar_Panel3.Text = mNroRecibo

    'Carrega o vetor com os tipos de inscrição
    ReDim vtESTipoInscricao(10)
    vtESTipoInscricao(1).CodTipo = 1
    vtESTipoInscricao(1).DenTipo = "1-CNPJ"
    vtESTipoInscricao(2).CodTipo = 2
    vtESTipoInscricao(2).DenTipo = "2-CPF"
    vtESTipoInscricao(3).CodTipo = 3
    vtESTipoInscricao(3).DenTipo = "3-CAEPF"
    vtESTipoInscricao(4).CodTipo = 4
    vtESTipoInscricao(4).DenTipo = "4-CNO"

    'Pega o código do grupamento das Rubricas de Pensão Alimentícia - Estrutura de Dados S-1.0
    CR77Lib.oFAD.CR_fGetOpcaoModulo(6, 34, sGrupo)
    ' Val of a blank or non-numeric option yields 0, which becomes the group code that
    ' fVerifRubrGrupo searches for.
    iGrpRubPensao = CShort(Val(Trim(sGrupo)))

    grCot.Cols = 6
    ' The row count depends on the grid height: a height of 2300 gives 10 rows. sMostraGrid
    ' recomputes it with a divisor of 235.
    grCot.Rows = Me.grCot.Height / 230

    'Alinhamento
    grCot.FixedAlignment(0) = 5
    grCot.FixedAlignment(1) = 5
    grCot.FixedAlignment(2) = 5
    grCot.FixedAlignment(3) = 5
    grCot.FixedAlignment(4) = 5
    grCot.FixedAlignment(5) = 5

    'Largura
    grCot.ColWidth(0) = 1100
    grCot.ColWidth(1) = 4400

    grCot.ColWidth(2) = 1300
    grCot.ColWidth(3) = 1300
    grCot.ColWidth(4) = 1300
    grCot.ColWidth(5) = 1700


    'Legenda
    grCot.Row = 0
    grCot.Col = 0
    grCot.Text = "Cód.Rubrica"

    grCot.Col = 1
    grCot.Text = "Denominação Rubrica"

    grCot.Col = 2
    grCot.Text = "Quantidade"

    grCot.Col = 3
    grCot.Text = "Fator"

    grCot.Col = 4
    grCot.Text = "Valor Unitário"

    grCot.Col = 5
    grCot.Text = "Valor Rubrica"

    'Popula o  grid
    sMostraGrid()

  End Sub

  Private Sub sMostraGrid()
    Dim lRetorno As Short

    Dim iLinA As Short
    Dim iLinF As Short


    On Error GoTo Trata_Erro

    Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

    With grCot
      ' Setting Rows to 1 first removes any earlier data rows, keeping only the header, before the
      ' grid is resized to fit its height.
      .Rows = 1
      .Rows = Me.grCot.Height / 235
    End With

    With Me.oEsoS1210RendTrabPagIt
      .DataGeracao = mDataGeracao
      .HoraGeracao = mHoraGeracao
      .CodEmpresa = mCodEmpresa
      .Competencia = mCompetencia
      .cpfTrab = mCPF
      .chvIdentificacao = mCodPessoa
      .chvSegmento = mchvSegmento
      ' All filter values must be assigned before MontaSet, which builds the record set that the
      ' loop below reads.
      .TotalSet = True
      .MontaSet()
    End With

    'A flag de retorno (Retorno) será zero (local da propriedade fInter)
    '  se conseguir ler algum registro.


    iLinA = 1
    ' iLinF tracks the last row index that currently exists in the grid.
    iLinF = grCot.Rows - 1

    With oEsoS1210RendTrabPagIt

      Do While .Retorno = 0

        grCot.Row = iLinA

        grCot.Col = 0
        grCot.ColAlignment(0) = 5
        grCot.Text = .codRubr

        grCot.Col = 1
        grCot.ColAlignment(1) = 2
        ' The rubric name is looked up with the fixed first argument "000" and the code converted
        ' to Short.
        grCot.Text = CR77Lib.oModObj.CR_fGetRubNome("000", CShort(.codRubr))

        grCot.Col = 2
        grCot.ColAlignment(2) = 7
        grCot.Text = VB6Methods.Format6(.qtdRubr, "#,##0.00", 0, 0)

        grCot.Col = 3
        grCot.ColAlignment(3) = 7
        grCot.Text = VB6Methods.Format6(.fatorRubr, "#,##0.00", 0, 0)

        grCot.Col = 4
        grCot.ColAlignment(4) = 7
        grCot.Text = VB6Methods.Format6(.vrUnit, "#,##0.00", 0, 0)

        grCot.Col = 5
        grCot.ColAlignment(5) = 7
        grCot.Text = VB6Methods.Format6(.vrRubr, "#,##0.00", 0, 0)


        'Lê o próximo registro
        iLinA = iLinA + 1
        ' The grid grows one row at a time once the data passes the visible rows. With 10 rows
        ' (indexes 0 to 9), filling row 9 makes iLinA 10, so iLinF becomes 10 and Rows becomes 11.
        If iLinA > iLinF Then
          iLinF = iLinA
          grCot.Rows = iLinF + 1
        End If

        .LeProximo()

      Loop

    End With

Sai_Carrega:
    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Exit Sub
Trata_Erro:
    lRetorno = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "CarregaItensDemonstrativos")
    ' For return code 5, execution resumes at the statement after the one that failed. Any other
    ' code resets the pointer here and leaves the sub.
    If lRetorno = 5 Then 'Dados inexistentes
      Resume Next
    End If

    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

  End Sub

  Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

  End Sub

  Private Sub grCot_Click() Handles grCot.Click
    On Error Resume Next

    'O botão deve estar habilitado novamente caso o evento de clique
    'seja executado com o foco em alguma linha que esteja com as colunas
    'de denominação de rubrica e valor vazias (nas linhas que não possuem rubrica)
    With grCot
      ' An empty name column marks a filler row with no rubric, so the button stays disabled for
      ' it.
      If .TextMatrix(grCot.RowSel, 1) = "" Then
        cmdPensao.Enabled = False
      Else
        cmdPensao.Enabled = True
        grCot.Col = 0


        ' The rubric code is taken from column 0 of the current row, and the button is enabled
        ' only if that rubric is in the pension group read at load.
        If fVerifRubrGrupo(iGrpRubPensao, Val(grCot.Text)) Then
          cmdPensao.Enabled = True
        Else
          cmdPensao.Enabled = False
        End If

        ' The selection is extended across every column so the whole row appears selected.
        grCot.Col = 0
        grCot.ColSel = grCot.Cols - 1


      End If
    End With

  End Sub

End Class
