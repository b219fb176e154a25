' Form for the rubric table that loads an existing record when an event id has been set through
' CR_IdEvento. Each time the form activates with a non-empty id, sCarregaTelaId reads the matching
' ESO_S1010_TAB_RUBRICA row and lists its generation date, hour and branch number as the selected
' entry. F4 on the header grid either starts a toolbar search from its first data cell or, if the
' current cell has text, sends the grid to GridToXcell with the S1010 tag.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77ESOS1010TabRubricas
	Inherits VBLibrary.VB6Form
'' ====================================================================================================
'' Programa    : f77ESOS1010TabRubrica
'' Sistema     : Gestão de Pessoal
'' Objetivo    : Tabela de Rubricas
'' ====================================================================================================

	Private oResumo As CRResMgr80.CRGerenciadorResumos
	Private X As Short
	' -----> Variaveis de historico
	
    Private oRub As o76Rubricas
    ''' <summary>
    ''' The fields down to iFilialResp hold the historic values the code marks as such.
    ''' </summary>
    Private bHistAnterior As Boolean
    Private iExclGeracao As Boolean
	Private vtESINSS() As TD_ESINSS
    Private vtESIRRF() As TD_ESIRRF
	Private vtESFGTS() As TD_ESFGTS
	Private vtESSIND() As TD_ESSIND
	''' <summary>
	''' In VB.NET the single As Object applies to all three names.
	''' </summary>
	Private dtIniValidade, HdtIniValidade, HdtFimValidade As Object
    Private HnatRubrica As Short
	Private HcodIncidCP, HcodIncidIRRF, HcodIncidFGTS, HcodIncidSIND As Short
	Private HextDecisaoCP0 As Short

	Private HextDecisaoCP1 As Short

	Private HextDecisaoCP2 As Short

	Private HextDecisaoCP3 As Short

	Private HextDecisaoCP4 As Short

	Private HextDecisaoCP5 As Short

	Private HextDecisaoCP6 As Short

	Private HextDecisaoCP7 As Short

	Private HextDecisaoCP8 As Short

	Private HextDecisaoCP9 As Short

	Private HextDecisaoCP10 As Short

	Private HextDecisaoCP11 As Short

	Private HextDecisaoCP12 As Short

	Private HextDecisaoCP13 As Short

	Private HextDecisaoCP14 As Short

	Private HextDecisaoCP15 As Short

	' aqui IRRF

	' aqui FGTS

	' aqui Sindicatos

	Private iFilialResp As Short
	' ------> Final variaveis historicas

#Region "Windows Form Designer generated code "
	Private components As System.ComponentModel.IContainer
	Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
	Public optAlteracao As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public txeCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)
	Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
#End Region 

    ''' <summary>
    ''' Write-only, so the id is set from outside before activation and only read back inside the
    ''' form.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(value As String)
            midEvento = value
        End Set
    End Property

    ''' <summary>
    ''' Runs on every activation, so the list is rebuilt each time while an id is set.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate

        If midEvento <> "" Then
            sCarregaTelaId()
        End If

    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown
        Dim Grid As VBLibrary.VB6MSFlexGrid
        Grid = GridHeader
        If KeyCode = vbKeyF4 Then
            ' An empty current cell means no data yet, so the cursor goes to row 1, column 0
            ' before the search button is triggered.
            If Trim(Grid.Text) = "" Then
                Grid.Col = 0
                Grid.Row = 1
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbBusca)
            Else
                CR77Lib.GridToXcell(GridHeader, "S1010")
            End If
        End If
        Grid = Nothing
    End Sub

    Private Sub sCarregaTelaId()

        Dim sSql As String
        Dim oRs As ADODB.Recordset

        sSql = ""
        sSql = sSql & " SELECT *"
        sSql = sSql & " FROM ESO_S1010_TAB_RUBRICA"
        ' Single quotes are doubled, so an id O'X is sent as 'O''X'.
        sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        oRs = HSIS.BDConexao.Execute(sSql)

        ' With no match the list keeps its current items.
        If Not oRs.EOF Then

            lstLista.Clear()

            With oEsoS1010
                lstLista.AddItem(oRs.Fields("DataGeracao").Value & " - " & oRs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(oRs.Fields("NroFilial").Value, "000#", 0, 0))
                ' Only one item is added, so index 0 is always the new entry.
                lstLista.Selected(0) = True
            End With

        End If

        oRs.Close()
        oRs = Nothing

    End Sub


End Class
