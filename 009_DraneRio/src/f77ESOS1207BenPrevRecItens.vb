' Lists the items of one receipt for one worker in a grid, each with its establishment, rubric
' code, rubric name and value. The caller sets the CR_ properties before the form loads. Form_Load
' connects the data object to the shared database, fills the status bar, builds the
' inscription-type table and the grid headers, and then calls sMostraGrid. sMostraGrid passes the
' stored filters to the data object, opens the result with MontaSet and writes one grid row per
' record, calling LeProximo until Retorno is no longer zero.
Imports System.Math
Partial Class f77ESOS1207BenPrevRecItens
#Region "Declaracao de Objetos e Variaveis"
  ''' <summary>
  ''' Form_Load gives this object its connection and sMostraGrid gives it its filters, so the order
  ''' of those two steps matters.
  ''' </summary>
  Private oEsoS1207BnPrvRecI As New o77EsoS1207BnPrvRecI
  Private lsUsrPrivInd As String = ""
  Private mCodEmpresa As String = ""
  Private mCompetencia As Integer
  Private mNroFilial As Short
  ''' <summary>
  ''' Left untyped so any value the caller supplies reaches DataGeracao unchanged.
  ''' </summary>
  Private mDataGeracao As Object
  Private mHoraGeracao As String = ""
  Private mNomeTrabalhador As String = ""
  Private mNroMatricula As String = ""
  Private mnroRecibo As String = ""
  Private mCPF As String = ""
  Private mCodPessoa As Integer
  ''' <summary>
  ''' Maps each inscription type code to its display text, filled for indexes 1 to 4 in Form_Load.
  ''' </summary>
  Private vtESTipoInscricao() As TD_ESTipoInscricao


#End Region

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    InitializeComponents()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    MyBase.ObjectIsInitializing = False
  End Sub

#Region "Controle de Forms"
  Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
    ' Any error jumps to L1, which shows the message and then resumes at L0 to reset the pointer.
    On Error GoTo L1

    ' Only the "SAI" key closes the form; every other key is ignored.
    Select Case Button.Key
      Case "SAI" : Me.Close()
      Case Else
    End Select

L0: Me.MousePointer = 0
    Exit Sub
L1: oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
    Resume L0
  End Sub
  ''' <summary>
  ''' The CR_ setters only store values; Form_Load and sMostraGrid read them, so they must be set
  ''' before the form is shown.
  ''' </summary>
  Public WriteOnly Property CR_DataGeracao()
    Set(ByVal Val)
      mDataGeracao = Val
    End Set
  End Property
  Public WriteOnly Property CR_HoraGeracao() As String
    Set(ByVal Val As String)
      mHoraGeracao = Val
    End Set
  End Property
  Public WriteOnly Property CR_CPF() As String
    Set(ByVal Val As String)
      mCPF = Val
    End Set
  End Property
  Public WriteOnly Property CR_CodEmpresa() As String
    Set(ByVal Val As String)
      mCodEmpresa = Val
    End Set
  End Property
  Public WriteOnly Property CR_NomeTrabalhador() As String
    Set(ByVal Val As String)
      mNomeTrabalhador = Val
    End Set
  End Property
  Public WriteOnly Property CR_NroFilial() As Short
    Set(ByVal Val As Short)
      mNroFilial = Val
    End Set
  End Property
  Public WriteOnly Property CR_Competencia() As Integer
    Set(ByVal Val As Integer)
      mCompetencia = Val
    End Set
  End Property
  Public WriteOnly Property CR_NroRecibo() As String
    Set(ByVal Val As String)
      mnroRecibo = Val
    End Set
  End Property
  Public WriteOnly Property CR_CodPessoa() As Integer
    Set(ByVal Val As Integer)
      mCodPessoa = Val
    End Set
  End Property
  Public WriteOnly Property CR_NroMatricula() As String
    Set(ByVal Val As String)
      mNroMatricula = Val
    End Set
  End Property

#End Region

#Region "Funcoes e Sub Padroes"
  Private Sub Form_Load() Handles MyBase.Load
    Me.Icon = CType(FMDI, VBLibrary.VB6Form).Icon
    Me.CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
    Me.CRTBAR1.CR_SetBarra("0000000")
    With oEsoS1207BnPrvRecI
      .BDConexao = HSIS.BDConexao
      .BDClasse = HSIS.BDClasse
    End With
    lsUsrPrivInd = ""
    CR_s76CenterForm(Me)
    stBar_Panel1.Text = "CPF: " + mCPF
    stBar_Panel2.Text = "Matr.: " + mNroMatricula
    stBar_Panel3.Text = mNomeTrabalhador
    stBar_Panel4.Text = mnroRecibo

    ' Bounds 0 to 10 match the 1 To 10 lookup loop in sMostraGrid; entries 5 to 10 are never
    ' filled.
    ReDim vtESTipoInscricao(10)
    vtESTipoInscricao(1).CodTipo = 1
    vtESTipoInscricao(1).DenTipo = "1-CNPJ"
    vtESTipoInscricao(2).CodTipo = 2
    vtESTipoInscricao(2).DenTipo = "2-CPF"
    vtESTipoInscricao(3).CodTipo = 3
    vtESTipoInscricao(3).DenTipo = "3-CAEPF"
    vtESTipoInscricao(4).CodTipo = 4
    vtESTipoInscricao(4).DenTipo = "4-CNO"


    With grCot
      .Cols = 9
      ' The row count follows the control height; for example, a height of 2300 gives 10 rows.
      .Rows = Me.grCot.Height / 230
      .FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
      .FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
      .FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
      .FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
      .FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
      .FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
      .FixedAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
      .FixedAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
      .FixedAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
      .ColWidth(0) = 1500    'Tp.Estab.
      .ColWidth(1) = 2300    'Nro. Inscr. Estab.
      ' Columns 2, 5, 6 and 7 have zero width, so they stay hidden and only ever receive empty
      ' text.
      .ColWidth(2) = 0
      .ColWidth(3) = 1500    'Cód.Rubrica
      .ColWidth(4) = 7250    'Denominação da Rubrica
      .ColWidth(5) = 0
      .ColWidth(6) = 0
      .ColWidth(7) = 0
      .ColWidth(8) = 1700    'Valor da Rubrica

      ' Row 0 holds the header captions.
      .Row = 0
      .Col = 0
      .Col = 0           'Tp.Estab.
      .Text = "Tp.Estab."
      .Col = 1
      .Text = "Nro. Inscr. Estab."
      .Col = 2
      .Text = ""
      .Col = 3           'Cód.Rubrica
      .Text = "Cód.Rubrica"
      .Col = 4           'Denominação da Rubrica
      .Text = "Denominação Rubrica"
      .Col = 5
      .Text = ""
      .Col = 6
      .Text = ""
      .Col = 7
      .Text = ""
      .Col = 8           'Valor da Rubrica
      .Text = "Valor Rubrica"
    End With

    sMostraGrid()
  End Sub

#End Region

#Region "Funcoes Locais"

  Private Sub sMostraGrid()
    Dim sCont As Short
    Dim sLinha, sUltimaLinha As Short

    On Error GoTo L0
    Me.MousePointer = 11

    With grCot
      ' Dropping to one row first clears earlier contents before the grid is sized to fill its
      ' visible area again.
      .Rows = 1
      .Rows = (Me.grCot.Height / 235)
    End With

    With oEsoS1207BnPrvRecI
      .DataGeracao = mDataGeracao
      .HoraGeracao = mHoraGeracao
      .CodEmpresa = mCodEmpresa
      .Competencia = mCompetencia
      .cpfTrab = mCPF
      .CodPessoa = mCodPessoa
      .ideRecPgto = mnroRecibo

      .TotalSet = True
      .MontaSet()
    End With

    sLinha = 1
    ' Starts as the last existing row index; when more records arrive, the grid grows by one row
    ' per record. With 10 rows, records fill rows 1 to 9, and the tenth record pushes sLinha to 10
    ' and Rows to 11.
    sUltimaLinha = grCot.Rows - 1
    With oEsoS1207BnPrvRecI
      ' After MontaSet and after each LeProximo, a Retorno of 0 means a current record is ready to
      ' read.
      Do While .Retorno = 0
        grCot.Row = sLinha
        grCot.Col = 0
        grCot.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        ' If no table entry matches the type code, the cell in column 0 is left as it was.
        For sCont = 1 To 10
          If .ideEstabLotTpInsc = vtESTipoInscricao(sCont).CodTipo Then
            grCot.Text = vtESTipoInscricao(sCont).DenTipo
            Exit For
          End If
        Next
        ' Columns 0 to 2 are marked mergeable so repeated establishment values in adjacent rows
        ' can show as one cell.
        grCot.MergeCol(0) = True
        grCot.Col = 1
        grCot.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = .ideEstabLotNrInsc
        grCot.MergeCol(1) = True
        grCot.Col = 2
        grCot.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = ""
        grCot.MergeCol(2) = True
        grCot.Col = 3
        grCot.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = .codRubr
        grCot.Col = 4
        grCot.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        grCot.Text = oModObj.CR_fGetRubNome("000", .codRubr)
        grCot.Col = 5
        grCot.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
        grCot.Text = ""
        grCot.Col = 6
        grCot.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
        grCot.Text = ""
        grCot.Col = 7
        grCot.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
        grCot.Text = ""
        grCot.Col = 8
        grCot.ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
        ' Shows the value with thousands separators and two decimals, so 1234.5 becomes
        ' "1,234.50".
        grCot.Text = VBLibrary.VB6Methods.Format6(.vrRubr, "#,##0.00", 0, 0)

        sLinha = sLinha + 1
        If sLinha > sUltimaLinha Then
          sUltimaLinha = sLinha
          grCot.Rows = sUltimaLinha + 1
        End If

        ' Moves to the next record; without this call the loop would never end.
        .LeProximo()
      Loop
    End With
    Me.MousePointer = 0
    Exit Sub
L0:
    ' A result of 5 resumes at the statement after the failing one; any other result stops loading
    ' and resets the pointer.
    sCont = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaItensDemonstrativos")
    If sCont = 5 Then Resume Next
    Me.MousePointer = 0
  End Sub

#End Region

  Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
  End Sub

  Private Sub grCot_Click() Handles grCot.Click
    ' Errors raised in the click handler are ignored.
    On Error Resume Next
    With grCot
      .Col = 1
      ' Clicking a row with no inscription number, such as an empty filler row, does nothing.
      If Trim(.Text) = "" Then Exit Sub
    End With
    grCot.Col = 0
    ' Extending the selection from column 0 to the last column highlights the whole clicked row.
    grCot.ColSel = grCot.Cols - 1
  End Sub

End Class
