Imports ADODB
Imports HGeraXML2._4._02
Imports scg = System.Collections.Generic
Imports HAssinaXML

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77ESOS1000TabInfEmpregador
    Inherits VBLibrary.VB6Form

    Private oResumo As CRResMgr80.CRGerenciadorResumos

    ''' <summary>
    ''' Short caps this row count at 32767; counting past that raises an OverflowException under the
    ''' default integer overflow checks.
    ''' </summary>
    Private X As Short 'conta linha

    'DADOS DO PARÂMETRO
    Private bHistAnterior As Boolean 'exibe o hist
    Private iExclGeracao As Boolean
    ''' <summary>
    ''' Dates are held as Object rather than Date so a field can also hold Nothing or a database
    ''' null; a Date variable is never null and would read as 01/01/0001 instead.
    ''' </summary>
    Private dtIniValidade As Object
    Private classTrib As Short
    Private natJuridica As Short
    Private indCooperativa As Short
    Private indConstrutora As Short
    Private dtEmissaoCertificado As Object
    Private dtVenctoCertificado As Object
    Private dtProtRenovacao As Object
    Private dtDou As Object
    Private pagDou As Short
    Private indAcordoIsencaoMulta As Short
    Private indSituacaoEspecial As Short
    Private indDesFolha As Short
    Private indOptRegEletron As Short
    Private indSitPF As Short
    Private tpAmb As Short

    'VARIÁVEIS PARA O HISTÓRICO
    ''' <summary>
    ''' History counterparts of the current-value fields, with the same names under an H prefix;
    ''' dates are Object here too, so an empty end of validity can stay Nothing.
    ''' </summary>
    Private HdtIniValidade As Object
    Private HdtFimValidade As Object
    Private HclassTrib As Short
    Private HnatJuridica As Short
    Private HindCooperativa As Short
    Private HindConstrutora As Short
    ''' <summary>
    ''' Hfap through HsiglaMin exist only on the history side; the current-value set declares no
    ''' matching fields.
    ''' </summary>
    Private Hfap As Double
    Private HdtEmissaoCertificado As Object
    Private HdtVenctoCertificado As Object
    Private HdtProtRenovacao As Object
    Private HdtDou As Object
    Private HpagDou As Short
    Private HindAcordoIsencaoMulta As Short
    Private HindSituacaoEspecial As Short
    Private iFilialResp As Short
    Private HindDesFolha As Short
    Private HindOptRegEletron As Short
    Private HindSitPF As Short
    Private HtpAmb As Short

    'VARIÁVEIS DA SOFTWARE HOUSE
    Private SHDataGeracao As Object
    Private SHNroFilial As Short
    Private SHNroOcorrencia As Short

    'VARIÁVEIS NOVAS VERSÃO 1.2
    Private vlrSubteto As Double
    Private subteto As Short

    'VARIÁVEIS DO HISTÓRICO DAS NOVAS VERSÃO 1.2
    Private HvlrSubteto As Double
    Private Hsubteto As Short

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Control arrays that reach the numbered controls by index; Public, so code outside the form
    ''' can read and change them.
    ''' </summary>
    Public txcampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public txeCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)
    Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)

End Class
