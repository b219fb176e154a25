' Holds the designer-generated half of a VB6-style form and the state fields its members share.
' The constructor runs InitializeComponents, which groups separately named controls into indexed
' control arrays while the base class's ObjectIsInitializing flag is raised, and Dispose releases
' the designer container before the base form. The remaining fields are helper objects created
' with the form, unsized arrays, flags and strings that begin empty.
Option Strict Off
Option Explicit On

Imports VBLibrary

Imports System.XML
Imports HGeraXML2_4_02

Imports System.Security.Cryptography
Imports System.Xml.Serialization

Imports CRAudit80.CRAuditoria
Imports CRCadPes80.CRCadastroPessoal
Imports CRCustom80.CRCustomizacao
Imports CREmpMgr80.CRGerenciadorEmpresas
Imports CRErro80.CRMENSAGEM
Imports CRLgnMgr80.CRLogin
Imports CRPLst80.CRPainelLista
Imports CRProg80.CRProgramacao
Imports CRRelMgr80.CRGerenciadorRelatorios
Imports CRRegMgr80.CRGerenciadorRegistros
Imports CRSegMgr80.CRSeguranca
Imports CRToolBar80.CRTBAR


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOS1202RemunRPPS
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
	''' <summary>
	''' Calls the base constructor first, then InitializeComponents, so the control arrays exist
	''' before any other code on the form touches them.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		opTpApur = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpApur_002, opTpApur_003, opTpApur_000, opTpApur_001})
		txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_009, txCampo_008, txCampo_001, txCampo_000})
		opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_001, opRet_000})
		cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_000, cmdTodDes_001, cmdTodDes_002, cmdTodDes_003})
		cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_000, cmdTodSel_001, cmdTodSel_002, cmdTodSel_003})
		lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_000, lstDados_001, lstDados_002, lstDados_003})
		MyBase.ObjectIsInitializing = False
	End Sub

	''' <summary>
	''' The Finally ensures the base Dispose always runs, even if disposing the container throws.
	''' The container is disposed only when disposing is True and it was created.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' InitializeComponents builds this array from the controls in the order 002, 003, 000, 001,
    ''' which is not the order of their suffixes.
    ''' </summary>
    Public opTpApur As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
#End Region

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string comparisons and concatenation work
    ''' before a value is assigned.
    ''' </summary>
    Private midEvento As String = ""
	Private oParCalc As New o77ParametroCalculo
	
	'referência para a classe de resumos
	Private oResumo As CRResMgr80.CRGerenciadorResumos
	
	'referências às classes do programa,declaradas em tempo de execução em seus respectivos módulos,
	'de atributos,alimentados na inclusão. Esta referência é necessária para que seja possível
	'acessar a propriedade identificadora do registro daquela classe.
	Dim oEsoS1202Rem As New o77EsoS1202Rem
	Dim oEsoS1202RemPJ As New o77EsoS1202RemPJ
	Dim oEsoS1202RemRec As New o77EsoS1202RemRec
	Dim oEsoS1202RemRecIt As New o77EsoS1202RemRecIt
	Dim oEsoS1202RemRecPlSauOp As New o77EsoS1202RemRecPlSauOp
	Dim oEsoS1202RemRecPlSauOpDep As New o77EsoS1202RemRecPlSauOpDep
	Dim oEsoS1202RemRecPAnt As New o77EsoS1202RemRecPAnt
	Dim oEsoS1202RemRecItPAnt As New o77EsoS1202RemRecItPAnt
	Dim oEstCUs As New o76EstrutExtCadastro
	Dim oTpPess As New o77TipoPessoa
	Dim oDep As New o76Dependente

	''' <summary>
	''' These arrays are declared without bounds and stay Nothing until they are ReDim'd, so
	''' indexing or calling UBound on them before they are sized raises an error.
	''' </summary>
	Dim vtCodFolha() As String
	Dim vtCompetFolha() As Integer
	Dim vtDtInicVigencia() As Object
	Dim vtDtFimVigencia() As Object
	Dim vtTpFol() As Short
	Dim vtCaracFolha() As Short
	
	Dim iGrpRubMVinc As Short
	Dim iCmpUsrMVinc As Short
	
	Dim sParam As String = ""
    Dim iMetodoRateio As Short
	
    Dim FolhaAberta As Boolean
	
    Dim idUtlFichaRateio As Short
	
	Dim oExclEventos As New o77EsoExclEventos
	
	Dim lsUsrPrivInd As String = ""
	Dim X As Short
	Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    Private oParGlo As New o77ParametroGlobalESocial
    Private oParFil As New o77ParametroFilialEsocial
    Private oFilial As New o76Filial
    Private oSauASO As New oSauASO
    Dim iExclGeracao As Boolean
    Dim sTipoEmpresa As String = ""
    Dim sNrInEmpresa As String = ""
    Dim vtESTipoCategoria() As TD_ESTipoCategoria
    Dim vtESTipoVinculo() As TD_ESTipoVinculo
    Dim iFilialResp As Short
    Dim idEvExcl As Boolean
    Dim dtIniValidade As Object
    Dim iIdentifAmbiente As String = ""
    Dim sNatJuridica As String = ""
    Dim iTipoMatricula As Short
    Dim lCompetIniVal As Integer
End Class
