' Declares part of a form class built on VB6Form, holding Short-typed state fields and public
' arrays of command and option buttons; Option Strict Off permits late binding and implicit
' narrowing conversions across the file.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports System.ComponentModel
Imports ADODB
Imports CRCnxMgr80.CRCNX
Imports CRAudit80.CAud
Imports CRCfgMgr80.CRCGF
Imports CRCalUnv80.CRCalUnv
Imports CRCustom80.CustomMsg
Imports CRLgnMgr80.LGMGR
Imports CRErro80.CERRO
Imports CRLicMgr80.CRLCM
Imports CRLib80.CROBJGER
Imports CROpcMgr80.COpc
Imports CRProg80.CRPG
Imports CRRegMgr80.CREG
Imports CRSegMgr80.CSM
Imports CRChkVer80

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77GRPSCadastro
	Inherits VB6Form

	Private lfModoEdicao As Short
	Private lfTbVz As Short
	Private lfLoading As Short
	Private ctltela As Short 'Quando 1 Veio do contrato 2 veio do tomador
	Private iCodGrps As Short
	''' <summary>
	''' Dim at class level gives private access, the same as the Private fields above.
	''' </summary>
	Dim Report1 As CRRelMgr80.CRGerenciadorRelatorios
	Dim iNroFilial As Short

	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' These arrays are Public, so code outside this class can reach their buttons directly.
	''' </summary>
	Public cmdPList As VB6ControlArray(Of VB6CommandButton)
	Public opTpRecolh As VB6ControlArray(Of VB6OptionButton)
	Public opTpEmp As VB6ControlArray(Of VB6OptionButton)
	Public opTpRecCEI As VB6ControlArray(Of VB6OptionButton)
	Public opTipoInscrProprietario As VB6ControlArray(Of VB6OptionButton)
	Public opTipoInscrContratante As VB6ControlArray(Of VB6OptionButton)
	Public opESTpEmpTom As VB6ControlArray(Of VB6OptionButton)
	Public opIdSubstContrPatrObra As VB6ControlArray(Of VB6OptionButton)
	Public OpTpCaepf As VB6ControlArray(Of VB6OptionButton)

End Class
