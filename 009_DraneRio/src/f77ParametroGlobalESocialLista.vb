' Lists four eSocial global parameters in a two-column flex grid and, when a numbered row is
' clicked, stores that row's number in L_LIB.P_ListNrPrGlo and closes. Form_Load sets up the grid
' headers and fills two parallel arrays, then sMostraGrid copies them into the grid rows.
Imports VBLibrary

Friend Class f77ParametroGlobalESocialLista
  ''' <summary>
  ''' Parallel arrays are used from index 1; index 0 and entries 5 to 50 stay empty.
  ''' </summary>
  Dim vtNrPrGlo(50) As String
  Dim vtNmPrGlo(50) As String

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
  
  Private Sub Form_Load() Handles MyBase.Load
    Me.Icon = FMDI.Icon
    CR_s76CenterForm(Me)

    grCot.Cols = 2
    ' Row count follows the grid height, e.g. height 2300 gives 2300 / 230 = 10 rows.
    grCot.Rows = Me.grCot.Height / 230

    grCot.FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
    grCot.FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

    grCot.ColWidth(0) = 1000
    grCot.ColWidth(1) = 3750

    grCot.Row = 0
    
    grCot.Col = 0
    grCot.Text = "#"
    grCot.Col = 1
    grCot.Text = "Nome do Parâmetro"
    
    vtNrPrGlo(1) = "1"
    vtNrPrGlo(2) = "2"
    vtNrPrGlo(3) = "3"
    vtNrPrGlo(4) = "4"

    vtNmPrGlo(1) = "eSocial(Tipo Matrícula Utilizada)"
    vtNmPrGlo(2) = "eSocial(Origem das Lotações Tributárias)"
    vtNmPrGlo(3) = "eSocial(Matrícula Numérica Sequencial)"
    vtNmPrGlo(4) = "eSocial(Criar lote com ID xml já enviado)"


    Call sMostraGrid

  End Sub

  Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    'Descarrega os vetores da memória
    On Error Resume Next
    VB6ArrayMethods.ClearArray6(vtNrPrGlo)
    VB6ArrayMethods.ClearArray6(vtNmPrGlo)
  End Sub

  Private Sub grCot_Click() Handles grCot.Click
      
      grCot.Col = 0
      
      ' Blank rows do nothing, so the form stays open.
      If Trim(grCot.Text) <> "" Then
          L_LIB.P_ListNrPrGlo = CShort(grCot.Text)
          Me.Close()
      End If
      
  End Sub

  Private Sub sMostraGrid()

      Dim wLin, wNumRows As Short
      Dim Errou As Short

      With Me.grCot
     
          ' Dropping to one row clears any earlier data rows before resizing.
          .Rows = 1
          .Rows = Me.grCot.Height / 235

      End With

      On Error GoTo L0
      Me.MousePointer = 11

      wLin = 1
      wNumRows = CShort(Me.grCot.Rows - 1)

      ' The loop runs to the array bound of 50, so empty entries also get rows and the grid grows
      ' to 51 rows if its height gives fewer.
      For wLin = 1 To VB6ArrayMethods.UBound6(vtNmPrGlo, 1)

          If wLin > wNumRows Then
              wNumRows = wLin
              Me.grCot.Rows = wNumRows + 1
          End If

          Me.grCot.Row = CInt(wLin)

          Me.grCot.Col = 0
          Me.grCot.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
          Me.grCot.Text = vtNrPrGlo(wLin)

          Me.grCot.Col = 1
          Me.grCot.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
          Me.grCot.Text = vtNmPrGlo(wLin)

      Next

      Me.MousePointer = 0

      Exit Sub

L0:
      Errou = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Lista Parâmetros Empresa")

      ' Only result 5 resumes filling; any other result stops and restores the pointer.
      If Errou = 5 Then
          Resume Next
      End If

      Me.MousePointer = 0

  End Sub
End Class
