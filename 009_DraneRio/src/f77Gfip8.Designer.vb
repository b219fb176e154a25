<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77Gfip8
    Inherits VBLibrary.VB6Form

    Private oRmgOcor As oRemagOcorr
    Private oRmgTrab As oRemagTrab
    Private oRmgLog As oRemagLog
    Private oSefip As oSefip
    Private dsetmte As ADODB.Recordset
    Private dsetrml As ADODB.Recordset
    Private dsetrmo As ADODB.Recordset
    Private dsetpff As ADODB.Recordset
    Private vtCodFolha() As String
    Private vtCompetFolha() As Integer
    Private vtDtInicVigencia() As String
    Private vtDtFimVigencia() As String
    Private vtTpFol() As Short
    Private vtCaracFolha() As Short
    Private vtCodFolha13() As String
    Private vtCompetFolha13() As Integer
    Private vtDtInicVigencia13() As String
    Private vtDtFimVigencia13() As String
    Private vtTpFol13() As Short
    Private vtCaracFolha13() As Short
    Private vtCodFolhaCp13() As String
    Private vtCompetFolhaCp13() As Integer
    Private vtDtInicVigenciaCp13() As String
    Private vtDtFimVigenciaCp13() As String
    Private vtTpFolCp13() As Short
    Private vtCaracFolhaCp13() As Short
    Private llCompetencia As Integer
    Private llCompetencia13 As Integer
    Private SalFam As Double
    Private SalMat As Double
    Private SalMat13 As Double
    Private RemSem13 As Double
    Private Rem13 As Double
    Private BaseCalc13 As Double
    Private MultVinc As Double
    Private VlrCompensado As Double
    Private TtSalFam As Double
    Private TtSalMat As Double
    Private TtSalMat13 As Double
    Private AvPrevio As Double
    Private AvPrevio13 As Double
    Private NrReg13 As Short
    Private NrReg32 As Short
    Private vtFilial() As String
    Private vrFaseProc As Short
    Private compet_ant As Integer
    Private compet_post As Integer
    Private DtInicio As String
    Private dtFim As String
    Private dd As String
    Private mm As String
    Private aa As String
    Private RecTomador As Boolean
    Private contSens As Short
    Private lgOcorr As Short
    Private vrDespr_hre As Short
    Private ArqSefip As Short
    Private GrTp2021 As Boolean
    Private GrTp1012 As Boolean
    Private IdMovDef As Boolean
    Private ContrDesc As Double
    Private VlrDevPrev As Double
    Private IdAfastAcidSM As Boolean
    Private RemAfAcidSM As Double
    Private RecComplFGTS As Double
    Private BaseCalc13Cpl As Double
    Private Rem13ObteLor As Double
    Private tbEmpUnif() As String
    Private tbEmp() As String
    Private tbFil() As Short
    Private tbFilUni() As Short
    Private iIndEmp As Short
    Private iNrEmpProc As Short
    Private gpaCodGrps As Short
    Private gpaTipoRecolhimento As Short
    Private gpaTipoEmpresaTomador As Short
    Private gpaNroFilial As Short
    Private vtCdRec() As String
    Private FolhaAberta As Boolean
    Private IdInicio As Short
    Private vtColab() As Integer
    Private vtGRPS() As Integer
    Private fFolhasCarregadas As Boolean
    Private vFilial() As Short
    Private vLotacao() As String

#Region "Windows Form Designer generated code "
    Private components As System.ComponentModel.IContainer
    Public opIndRecFgts As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public opIndRecGrps As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdPLst As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public opTpProc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public opFinalidade As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
#End Region
End Class
