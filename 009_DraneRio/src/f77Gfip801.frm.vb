' Holds the state for a branch-based apportionment form: ADODB recordsets, report and helper
' objects, per-payroll date and type vectors, running money totals and company and branch tables,
' all as fields shared by its methods. fSelFilial turns the branches picked in lstFilial into the
' numeric vFilial array, so any step filtering by branch needs it run first to see the current
' selection.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77Gfip8Rateio
	Inherits VBLibrary.VB6Form
	
	Private Report1 As CRRelMgr80.CRGerenciadorRelatorios
	
	Private oRmgOcor As oRemagOcorr
	Private oRmgTrab As oRemagTrabRateio
	Private oRmgTrabLot As o77RemagTrabLotac
	Private oRmgLog As oRemagLog
	Private oSefip As oSefip
	
	Private dsetmteI As Recordset
	Private dsetmteG As Recordset
	Private dsetext As Recordset
	
	Private dsetrml As Recordset
	Private dsetrmo As Recordset
	Private dsetpff As Recordset
	
	' Vigencia dos Afastados
	Dim vtCodFolha() As String
	Dim vtCompetFolha() As Integer
	Dim vtDtInicVigencia() As Object
	Dim vtDtFimVigencia() As Object
	Dim vtTpFol() As Short
	Dim vtCaracFolha() As Short
	
	Dim vtCodFolha13() As String
	Dim vtCompetFolha13() As Integer
	Dim vtDtInicVigencia13() As Object
	Dim vtDtFimVigencia13() As Object
	Dim vtTpFol13() As Short
	Dim vtCaracFolha13() As Short
	
	Dim vtCodFolhaCp13() As String
	Dim vtCompetFolhaCp13() As Integer
	Dim vtDtInicVigenciaCp13() As Object
	Dim vtDtFimVigenciaCp13() As Object
	Dim vtTpFolCp13() As Short
	Dim vtCaracFolhaCp13() As Short
	
	Dim llCompetencia As Integer
	Dim llCompetencia13 As Integer
	
	Dim SalFam As Double
	Dim SalMat As Double
	Dim SalMat13 As Double
	Dim RemSem13 As Double
	Dim Rem13 As Double
	Dim BaseCalc13 As Double
	Dim MultVinc As Double
	Dim VlrCompensado As Double
	
	Dim TtSalFam As Double
	Dim TtSalMat As Double
	Dim TtSalMat13 As Double
	
	Dim AvPrevio As Double
	Dim AvPrevio13 As Double
	Dim NrReg13 As Short
	Dim NrReg32 As Short
	
	Dim vtFilial() As Object
	Dim vrFaseProc As Short
	Dim compet_ant As Integer
	Dim compet_post As Integer
	
	Dim DtInicio As Object
	Dim dtFim As Object
	Dim dd As Object
	Dim mm As Object
	Dim aa As Object
	
	Dim RecTomador As Boolean
	
	Dim contSens As Short
	Dim lgOcorr As Short
	Dim vrDespr_hre As Short
	Dim ArqSefip As Short
	
	Dim GrTp2021 As Boolean
	Dim GrTp1012 As Boolean
	
	Dim IdMovDef As Boolean
	
	Dim ContrDesc As Double
	Dim VlrDevPrev As Double
	Dim IdAfastAcidSM As Boolean
	Dim RemAfAcidSM As Double
	Dim RecComplFGTS As Double
	
	Dim BaseCalc13Cpl As Double
	Dim Rem13ObteLor As Double
	
	Dim tbEmpUnif() As String
	Dim tbEmp() As String
	Dim tbFil() As Short
	Dim tbFilUni() As Short
	Dim iIndEmp As Short
	Dim iNrEmpProc As Short
	
	Public opIndRecFgts As VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public opIndRecGrps As VB6ControlArray(Of VBLibrary.VB6OptionButton)
	
	Dim gpaCodGrps As Short
	Dim gpaTipoRecolhimento As Short
	Dim gpaTipoEmpresaTomador As Short
	Dim gpaNroFilial As Short
	
	Dim vtCdRec() As Object
	
	Dim FolhaAberta As Boolean
	
	
	Dim IdInicio As Short
	
	Dim vtColab() As Integer
	Dim fFolhasCarregadas As Boolean
	
	Dim vFilial() As Short
	Dim vLotacao() As String
	
	Dim iMetodoRateio As Short
	
	Private components As System.ComponentModel.IContainer
	
	Public cmdPLst As VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public opTpProc As VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public opFinalidade As VB6ControlArray(Of VBLibrary.VB6OptionButton)
	
	
	''' <summary>
	''' Rebuilds vFilial from the current list selection; the function never assigns a return value,
	''' so its result is Nothing and only the vFilial side effect matters.
	''' </summary>
	Private Function fSelFilial() As Object
		' Atualiza o vetor global com as filiais selecionadas
		Dim CtCol As Short
		Dim iCont As Short
		CtCol = 0
		' Shrinking to index 0 drops branches from any earlier call; filled entries start at 1, so
		' UBound(vFilial) equals the number selected, or 0 when none.
		ReDim Preserve vFilial(CtCol)
		' With nothing selected the loop is skipped and only slot 0 remains.
		If lstFilial.SelCount > 0 Then
			For iCont = 0 To lstFilial.ListCount - 1
				If lstFilial.Selected(iCont) Then
					CtCol = CtCol + 1
					ReDim Preserve vFilial(CtCol)
					' The branch number is the text before the first hyphen: "12-Centro" has the
					' hyphen at 3, Mid takes 2 characters, "12", giving 12; an entry with no
					' hyphen gives length -1 and raises an error.
					vFilial(CtCol) = CShort(Mid(lstFilial.List(iCont), 1, InStr(lstFilial.List(iCont), "-") - 1))
				End If
			Next 
		End If
		
	End Function
End Class
