<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77Grrf
	Inherits VBLibrary.VB6Form

	Private Report1 As CRRelMgr80.CRGerenciadorRelatorios
	Private oGrrOcor As oGrrfOcorr
	Private oGrrTrab As oGrrfTrab
	Private oGrrf As oGrrf
	Private dsetmte As ADODB.Recordset
	Private dsetgrl As ADODB.Recordset
	Private dsetgro As ADODB.Recordset
	Private vtCodFolha() As String
	Private vtCompetFolha() As Integer
	Private vtDtInicVigencia() As String
	Private vtDtFimVigencia() As String
	Private vtTpFol() As Short
	Private vtCaracFolha() As Short
	Private vtCodArea() As String
	Private iMLen As Short
	Private llCompetencia As Integer
	Private RemSem13 As Double
	Private AvPrevio As Double
	Private vtFilial() As Short
	Private vrFaseProc As Short
	Private compet_ant As Integer
	Private datai As String
	Private dataf As String
	Private dd As String
	Private mm As String
	Private aa As String
	Private contSens As Short
	Private lgOcorr As Short
	Private Arqgrrf As Short
	Private Reg00 As TD_Grrf00
	Private Reg10 As TD_Grrf10
	Private Reg40 As TD_Grrf40
	Private Reg41 As TD_Grrf41
	Private Reg42 As TD_Grrf42
	Private Reg90 As TD_Grrf90
	Private GrTp1012 As Boolean
	Private iIndEmp As Short
	Private iNrEmpProc As Short
	Private IdInicio As Short
	Private vtColab() As Integer
	Private wgCodGrupo As Short
	Private RemSem13MesAnt As Double
	Private SGrupo50V As Double
	Private SGrupo51R As Double
	Private SGrupo51V As Double
	Private SGrupo52R As Double
	Private SGrupo52V As Double
	Private SGrupo53R As Double
	Private SGrupo53V As Double
	Private SGrupo54V As Double
	Private SGrupo55R As Double
	Private SGrupo55V As Double
	Private SGrupo56V As Double
	Private SGrupo57R As Double
	Private SGrupo57V As Double
	Private SGrupo58V As Double
	Private SGrupo59V As Double
	Private SGrupo60V As Double
	Private SGrupo61R As Double
	Private SGrupo61V As Double
	Private SGrupo62V As Double
	Private SGrupo63V As Double
	Private SGrupo64V As Double
	Private SGrupo65V As Double
	Private SGrupo66V As Double
	Private SGrupo67V As Double
	Private SGrupo68V As Double
	Private SGrupo69V As Double
	Private SGrupo70V As Double
	Private SGrupo71V As Double
	Private SGrupo72V As Double
	Private SGrupo73V As Double
	Private SGrupo74V As Double
	Private SGrupo75V As Double
	Private bVerificaCol As Boolean
	Private iAltGlobal As Short

#Region "Windows Form Designer generated code "
	Private components As System.ComponentModel.IContainer
	Public opTpProc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public cmdPLst As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public opGrupo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public opSitDecl As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public opNatDecl As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public opMgDest As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
#End Region
End Class
