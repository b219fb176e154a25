' Loads and displays records of the ESO_S1030_TAB_CARGO table for this form. A caller sets
' CR_IdEvento, and each activation then lists the matching record. sBuscaHistorico finds the
' latest exported record for a company, branch and code in the current environment. It copies that
' record's columns into the H-prefixed fields and sets bHistAnterior, which tells the rest of the
' form whether those fields hold a usable earlier state. F4 on GridHeader either starts toolbar
' navigation or passes the grid to GridToXcell, and sAlinhaCamposDetalhe fixes the grid's column
' alignment.
Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77ESOS1030TabCargos
	Inherits VB6Form

	Private oResumo As CRResMgr80.CRGerenciadorResumos
	
	Private X As Short
	''' <summary>
	''' True only after sBuscaHistorico finds a latest exported record whose Operacao is neither E
	''' nor A; the H fields below describe that record only while this is True.
	''' </summary>
	Private bHistAnterior As Boolean
	Private iExclGeracao As Boolean

	Private dtIniValidade As Object
	
	'VARIÁVEIS DO HISTOORCO ANTERIOR
	Private HdtIniValidade As Object
    Private HdtFimValidade As Object
    Private iFilialResp As Short
    ''' <summary>
    ''' The Short history fields fall back to 0 when the column is null, while the Object ones fall
    ''' back to an empty string.
    ''' </summary>
    Private HacumCargo As Short
    Private HcontagemEsp As Short
    Private HdtLei As Object
    Private HsitCargo As Short	

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

    Public Label1 As VB6ControlArray(Of VB6Label)
    Public txCampo As VB6ControlArray(Of VB6TextBox)
    Public txeCampo As VB6ControlArray(Of VB6MaskEdBox)
    Public optAlteracao As VB6ControlArray(Of VB6OptionButton)

	''' <summary>
	''' Stores the event id in midEvento; it must be set before the form is activated, and an empty
	''' value makes activation load nothing.
	''' </summary>
	Public WriteOnly Property CR_IdEvento() As String
		Set(ByVal Value As String)
            midEvento = Value
		End Set
	End Property
	
	Private Sub Form_Activate() Handles Me.Activate
		' Activate fires each time the form becomes the active window, so the list is rebuilt on
		' every activation while an id is set.
		If midEvento <> "" Then
			Call sCarregaTelaId()
		End If
	End Sub
	
	Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown
		With GridHeader
			' With an empty grid, F4 sets the current cell to column 0, row 1 and presses the
			' toolbar's record-navigation button; with text present it hands the grid to
			' GridToXcell tagged "S1030".
			If KeyCode = System.Windows.Forms.Keys.F4 Then
				If Trim(.Text) = "" Then
					.Col = 0
					.Row = 1
					CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbNavegRegs)
					Exit Sub
				Else
					Call GridToXcell(GridHeader, "S1030")
				End If
			End If
		End With
		
	End Sub
	
	''' <summary>
	''' Fills lstLista with at most one entry for the record whose IdEvento equals midEvento; when
	''' no row matches, the list is left as it was.
	''' </summary>
	Private Sub sCarregaTelaId()
		Dim sSql As String
		Dim rs As Recordset
		
		sSql = ""
		sSql = sSql & " SELECT *"
		sSql = sSql & " FROM ESO_S1030_TAB_CARGO"
		' Doubling quotes keeps the id a literal, so O'X becomes 'O''X' in the WHERE clause.
		sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
		
		'ESTA CONSULTA NÃO PODE TER O NOLOCK ABAIXO PORQUE SENÃO DÁ ERRO.
		rs = HSIS.BDConexao.Execute(sSql)
		If rs.EOF = False Then
			lstLista.Clear()
			With oEsoS1030
				' Only the first row is read; the entry reads "date - time - branch", and the
				' "000#" mask pads branch 7 to 0007.
				lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & Format6(rs.Fields("NroFilial").Value, "000#"), True)
			End With
			lstLista.Selected(0) = True
		End If
		' The recordset is closed whether or not a row was found.
		rs.Close()
		rs = Nothing
	End Sub
	
	''' <summary>
	''' Looks up the newest exported record for the company, branch and code, and decides from its
	''' Operacao whether earlier values may be reused.
	''' </summary>
	Private Sub sBuscaHistorico(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pCodcargo As String)
		Dim sSql As String
		Dim rs As Recordset
		
		On Error GoTo Erro_BuscaHistorico
		
		' Only these four are cleared up front; the other H fields are assigned only when a
		' qualifying row is found, so callers must check bHistAnterior rather than trust their
		' contents.
		HdtIniValidade = ""
        HdtFimValidade = ""
        HdescCargo = ""
        HcodCBO = ""
		
		sSql = "SELECT * FROM ESO_S1030_TAB_CARGO"
		sSql = sSql & " WHERE CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
		sSql = sSql & " AND NroFilial = " & pNroFilial
		sSql = sSql & " AND CodCargo = '" & Replace(pCodcargo, "'", "''") & "'"
		' Only records already exported, in the current environment and with a receipt number
		' count as history.
		sSql = sSql & " AND Exportado = 'S'"
        sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial
        sSql = sSql & " AND nroRecibo Is not Null"

        ' When BDClasse is not 1, empty receipt strings are excluded as well as nulls.
        If HSIS.BDClasse <> 1 Then
            sSql = sSql & " AND nroRecibo <> '' "
        End If

        ' Newest first, so the recordset's current row is the latest record and the only one
        ' examined; receipt number breaks ties of equal date and time.
        sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nroRecibo DESC"
		
		'ESTA CONSULTA NÃO PODE TER O NOLOCK PORQUE A PRIMEIRA CHAMADA SOMENTE É FEITA EM "novoCadastro = True e  Loading = True"
		rs = HSIS.BDConexao.Execute(sSql)
		
		'Se tiver registro é operação de inclusão quando E ou Alteração quando A
		If rs.EOF Then
			bHistAnterior = False
			GoTo Exit_BuscaHistorico
			
			'Se a operação anterior foi de Exclusão, significa que ja foi inserido
			'pelo menos um registro na tabela e não pode ser alterado mais. Insere apenas um novo
			'Se a operação for diferente de E, significa que alguns dados podem ser alterados
		Else
			' Only the latest row decides: an earlier record with another operation is ignored if
			' the newest one is E or A.
			If rs.Fields("Operacao").Value = "E" Or rs.Fields("Operacao").Value = "A" Then
				bHistAnterior = False
				GoTo Exit_BuscaHistorico
			Else
				bHistAnterior = True
				' Each null column maps to "" or 0, so later code never receives a database null.
				If IsNull6(rs.Fields("dtIniValidade").Value) Then
                    HdtIniValidade = ""
				Else
                    HdtIniValidade = rs.Fields("dtIniValidade").Value
                End If

                If IsNull6(rs.Fields("dtFimValidade").Value) Then
                    HdtFimValidade = ""
                Else
                    HdtFimValidade = rs.Fields("dtFimValidade").Value
                End If

                If IsNull6(rs.Fields("descCargo").Value) Then
                    HdescCargo = ""
                Else
                    HdescCargo = rs.Fields("descCargo").Value
                End If

                If IsNull6(rs.Fields("CodCBO").Value) Then
                    HcodCBO = ""
                Else
                    HcodCBO = rs.Fields("CodCBO").Value
                End If

                If IsNull6(rs.Fields("dedicExcl").Value) Then
                    HdedicExcl = ""
                Else
                    HdedicExcl = rs.Fields("dedicExcl").Value
                End If

                If IsNull6(rs.Fields("dtLei").Value) Then
                    HdtLei = ""
                Else
                    HdtLei = rs.Fields("dtLei").Value
                End If

                If IsNull6(rs.Fields("NrLei").Value) Then
                    HnrLei = ""
                Else
                    HnrLei = rs.Fields("NrLei").Value
                End If

                If IsNull6(rs.Fields("acumCargo").Value) Then
                    HacumCargo = 0
                Else
                    HacumCargo = rs.Fields("acumCargo").Value
                End If

                If IsNull6(rs.Fields("contagemEsp").Value) Then
                    HcontagemEsp = 0
                Else
                    HcontagemEsp = rs.Fields("contagemEsp").Value
                End If

                If IsNull6(rs.Fields("sitCargo").Value) Then
                    HsitCargo = 0
                Else
                    HsitCargo = rs.Fields("sitCargo").Value
                End If

			End If
		End If
		
' rs stays Nothing if Execute failed, hence the check before closing.
Exit_BuscaHistorico: 
		If rs Is Nothing = False Then
			rs.Close()
		End If
		rs = Nothing
		
        Exit Sub

Erro_BuscaHistorico:

        ' CR_TrataErros decides the recovery: 4 retries the failing statement, 5 continues after
        ' it, and any other value leaves through the cleanup label.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "BuscaHistorico")
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        Resume Exit_BuscaHistorico
        Resume
		
	End Sub
	''' <summary>
	''' Aligns grid columns 0 to 31: columns 4 and 6 are left-aligned and all others centered, each
	''' vertically centered.
	''' </summary>
	Sub sAlinhaCamposDetalhe()
		With GridHeader
            .set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
            .set_ColAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
            .set_ColAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(8, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(9, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(10, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(11, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(12, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(13, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(14, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(15, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(16, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(17, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(18, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(19, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(20, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(21, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(22, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(23, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(24, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(25, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(26, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(27, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(28, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(29, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(30, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(31, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        End With
	End Sub
End Class
