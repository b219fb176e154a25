' Shows a fixed list of company eSocial parameters in a two-column grid and returns the one the
' user picks. On load, the number and name arrays are filled from slot 1 upward and drawn by
' sMostraGrid. Clicking a numbered row stores that number in P_ListNrPrEmp and closes the form.
' Unloading clears both arrays.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class f77ParametroEmpresaESocialLista
	Inherits VB6Form

	''' <summary>
	''' Slot 0 stays empty, so index i maps directly to grid row i below the header row 0.
	''' </summary>
	Dim vtNrPrEmp(50) As String
	Dim vtNmPrEmp(50) As String

	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		MyBase.New()
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub

	Private Sub Form_Load() Handles MyBase.Load

		Icon = CR77LibView.FMDI.Icon
		Call CR_s76CenterForm(Me)

		grCot.Cols = 2
		' Fits the row count to the visible height; for example, a height of 2300 gives 10 rows.
		grCot.Rows = CInt(grCot.Height / 230)
		grCot.FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		grCot.FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		grCot.ColWidth(0) = 1000
		grCot.ColWidth(1) = 3750

		grCot.Row = 0
		grCot.Col = 0
		grCot.Text = "#"
		grCot.Col = 1
		grCot.Text = "Nome do Parâmetro"

		vtNrPrEmp(1) = "1"
		vtNmPrEmp(1) = "eSocial(Filial Responsável/Matriz/Empregador)"

		vtNrPrEmp(2) = "2"
		vtNmPrEmp(2) = "Primeira competência sem movimento"

		vtNrPrEmp(3) = "3"
		vtNmPrEmp(3) = "Repasse financeiro para os sócios no ano anterior"

		vtNrPrEmp(4) = "4"
		vtNmPrEmp(4) = "Caminho para geração do arquivo XML"

		vtNrPrEmp(5) = "5"
		vtNmPrEmp(5) = "Caminho para armazenamento do arquivo XML enviado"

		vtNrPrEmp(6) = "6"
		vtNmPrEmp(6) = "Envio automático de XML gerado ao ambiente do eSocial"

		vtNrPrEmp(7) = "7"
		vtNmPrEmp(7) = "Busca observação da tela dos Dados Funcionais"

		sMostraGrid()

	End Sub


	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		On Error Resume Next

		ClearArray6(vtNrPrEmp)
		ClearArray6(vtNmPrEmp)

	End Sub


	Private Sub grCot_Click() Handles grCot.Click

		' Blank rows after the seven entries have no number, so clicking them leaves the form
		' open.
		grCot.Col = 0
		If Trim(grCot.Text) <> "" Then
			P_ListNrPrEmp = CShort(grCot.Text)
			Me.Close()
		End If

	End Sub


	Private Sub sMostraGrid()

		Dim iRowMaior, i As Short
		Dim iRet As Short

		' Shrinking to the header row first drops the old cell contents before the grid is
		' resized.
		grCot.Rows = 1
		grCot.Rows = CInt(grCot.Height / 235)

		On Error GoTo Erro_sMostraGrid

		Me.MousePointer = 11

		i = 1
		iRowMaior = grCot.Rows - 1

		For i = 1 To UBound6(vtNmPrEmp, 1)
			' The grid only grows when the list has more entries than visible rows.
			If i > iRowMaior Then
				iRowMaior = i
				grCot.Rows = iRowMaior + 1
			End If
			grCot.Row = i
			grCot.Col = 0
			grCot.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
			grCot.Text = vtNrPrEmp(i)
			grCot.Col = 1
			grCot.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
			grCot.Text = vtNmPrEmp(i)
		Next i

		Me.MousePointer = 0
		Exit Sub

Erro_sMostraGrid: 
		iRet = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Lista Parâmetros Empresa")
		' A result of 5 resumes at the statement after the error. Any other result stops filling
		' and restores the cursor.
		If iRet = 5 Then
			Resume Next
		End If
		Me.MousePointer = 0

	End Sub
End Class
