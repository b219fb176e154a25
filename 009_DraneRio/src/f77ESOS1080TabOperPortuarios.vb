' Maintains a table of port operator records, each tied to an event identifier, against the
' database connection in HSIS. Setting CR_IdEvento stores an id in midEvento, and each later
' activation shows that event's record as a single selected list entry. sBuscaHistorico looks up
' the newest exported, receipted record for a company, branch and operator identifier. It leaves
' the outcome in bHistAnterior and the H-prefixed fields for other code to compare against. F4
' either triggers the toolbar import or passes the grid to CR77Lib.GridToXcell, depending on
' whether the grid's current cell is blank.
Imports ADODB
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOS1080TabOperPortuarios
	Inherits VBLibrary.VB6Form
	
    Private oResumo As CRResMgr80.CRGerenciadorResumos
	Private X As Short
	''' <summary>
	''' Set only by sBuscaHistorico. It is True only when a matching exported record with a receipt
	''' exists and the newest one has an Operacao other than "E" or "A".
	''' </summary>
	Private bHistAnterior As Boolean
	Private iExclGeracao As Boolean
	
	' Variáveis para o dicionário 2010
    Private dtIniValidade As Object
	
	''' <summary>
	''' Declared as Object so they can hold either "" (no record, or a null column) or the raw value
	''' read from the database.
	''' </summary>
	Private HdtIniValidade As Object
	Private HdtFimValidade As Object
	
	''' <summary>
	''' Hold the previous record's rate values. They are reset to 0 at the start of each lookup and
	''' stay 0 when the column is null or no usable record is found.
	''' </summary>
	Private HaliqRat As Short
	Private Hfap As Double
	Private HaliqRatAjustada As Double
    Private iFilialResp As Short

    Private components As System.ComponentModel.IContainer
	
	Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
	Public txeCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)
	Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
	Public optAlteracao As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)

	''' <summary>
	''' The write-only setter just stores the id in midEvento, and Form_Activate later acts on that
	''' id.
	''' </summary>
	Public WriteOnly Property CR_IdEvento() As String
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property
	
    ''' <summary>
    ''' Activate runs on every activation, not only the first. The list is therefore rebuilt each
    ''' time the form regains focus while midEvento is non-empty.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate
        If midEvento <> "" Then
			sCarregaTelaId()
		End If
    End Sub
	
	Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown
		With GridHeader
			If KeyCode = Keys.F4 Then
				' A blank current cell moves the selection to row 1, column 0 and then clicks the
				' import toolbar button in code. A non-empty cell sends the grid out tagged
				' "S1080" instead.
				If Trim(.Text) = "" Then
					.Col = 0
					.Row = 1
					CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.ttbImportar)
				Else
                    CR77Lib.GridToXcell(GridHeader, "S1080")
				End If
			End If
		End With
	End Sub
	
	''' <summary>
	''' Reads the record whose IdEvento equals midEvento and uses only the first row returned. If no
	''' row matches, lstLista is left as it was rather than cleared.
	''' </summary>
	Private Sub sCarregaTelaId()
		
		Dim sSql As String
		Dim rsAux As Recordset
		
		sSql = ""
        sSql = sSql & " SELECT *"
        sSql = sSql & " FROM ESO_S1080_TAB_OPERPORTUARIO"
        ' Doubling apostrophes keeps an id that contains a quote inside the SQL string literal.
        sSql = sSql & " WHERE IdEvento = '" & Replace(Me.midEvento, "'", "''") & "'"

		rsAux = HSIS.BDConexao.Execute(sSql)

		If rsAux.EOF = False Then
			Me.lstLista.Clear()
            ' The entry is "date - time - branch", with the branch padded by the "000#" mask. For
            ' example, NroFilial 7 gives "0007".
            Me.lstLista.AddItem(rsAux.Fields("DataGeracao").Value & " - " & rsAux.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rsAux.Fields("NroFilial").Value, "000#", 0, 0))
            Me.lstLista.Selected(0) = True
        End If
		rsAux.Close()
		rsAux = Nothing
		
	End Sub
	
    ''' <summary>
    ''' Only the first row of the ordered query decides the result. Older rows are never examined,
    ''' even when the newest row is excluded by its Operacao value.
    ''' </summary>
    Private Sub sBuscaHistorico(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pIdentOperPortuario As String)
		Dim sSql As String
		Dim rsHist As Recordset
		
		On Error GoTo Erro_HisAnt
		
		' Clearing these first means an early exit or an error leaves empty or zero values, not
		' data from a previous call.
		HdtIniValidade = ""
		HdtFimValidade = ""
        HnrInscOperPortuario = ""
		
        HaliqRat = 0
        Hfap = 0
        HaliqRatAjustada = 0
		
        sSql = "SELECT * FROM ESO_S1080_TAB_OPERPORTUARIO"
        sSql = sSql & " WHERE CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        sSql = sSql & " AND NroFilial = " & CStr(pNroFilial)
        sSql = sSql & " AND IdentOperPortuario = '" & Replace(pIdentOperPortuario, "'", "''") & "'"
        ' Limits the lookup to records already exported, in the current environment type, that
        ' carry a receipt number.
        sSql = sSql & " AND Exportado = 'S'"
        sSql = sSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        sSql = sSql & " AND nroRecibo Is not Null"
        ' Oracle treats '' as NULL, so "<> ''" would match no rows there. The null check above
        ' already covers that case.
        If HSIS.BDClasse <> eBDClasse.ADOOracle Then
            sSql = sSql & " AND nroRecibo <> '' "
        End If
        ' Newest first, so the first row is the latest generation. Ties on date and time are
        ' broken by the highest receipt number.
        sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nroRecibo DESC"

        rsHist = HSIS.BDConexao.Execute(sSql)

        If rsHist.EOF Then
            bHistAnterior = False
            GoTo Fim_HisAnt
        End If

        ' Existe Informação para o Evento, verificar se foi excluído
        If (rsHist.Fields("Operacao").Value = "E") Or (rsHist.Fields("Operacao").Value = "A") Then
            bHistAnterior = False
            GoTo Fim_HisAnt
        End If

        bHistAnterior = True

        If VBLibrary.VB6VariantMethods.IsNull6(rsHist.Fields("dtIniValidade").Value) Then
            HdtIniValidade = ""
        Else
            HdtIniValidade = rsHist.Fields("dtIniValidade").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(rsHist.Fields("dtFimValidade").Value) Then
            HdtFimValidade = ""
        Else
            HdtFimValidade = rsHist.Fields("dtFimValidade").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(rsHist.Fields("nrInscOperPortuario").Value) Then
            HnrInscOperPortuario = ""
        Else
            HnrInscOperPortuario = CStr(rsHist.Fields("nrInscOperPortuario").Value)
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(rsHist.Fields("aliqRat").Value) Then
            HaliqRat = 0
        Else
            HaliqRat = CShort(rsHist.Fields("aliqRat").Value)
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(rsHist.Fields("fap").Value) Then
            Hfap = 0
        Else
            ' fap and aliqRatAjustada are read as text and converted through CR_fFormataValor
            ' before being stored as Double.
            Hfap = CR77Lib.oLib.CR_fFormataValor(CStr(rsHist.Fields("fap").Value))
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(rsHist.Fields("aliqRatAjustada").Value) Then
            HaliqRatAjustada = 0
        Else
            HaliqRatAjustada = CR77Lib.oLib.CR_fFormataValor(CStr(rsHist.Fields("aliqRatAjustada").Value))
        End If

' The recordset is checked for Nothing because an error before Execute returns lands here with no
' recordset.
Fim_HisAnt:
		If rsHist IsNot Nothing Then rsHist.Close()
		rsHist = Nothing
        Exit Sub
		
Erro_HisAnt: 
		' The handler's return code picks the recovery. 4 retries the failing statement, 5
		' continues with the next one, and anything else goes to cleanup.
		Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaHistorico")
			Case 4
				Resume 
            Case 5
                Resume Next
        End Select
        Resume Fim_HisAnt
		
	End Sub
	
	''' <summary>
	''' Sets alignment for grid columns 0 through 29. All are centred except columns 4 and 6, which
	''' are left-aligned.
	''' </summary>
	Public Sub sAlinhaCamposDetalhe()
		
		GridHeader.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		GridHeader.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		'CampoProc
		GridHeader.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		GridHeader.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		GridHeader.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
		'CampoComp
		GridHeader.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		GridHeader.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
		'TipoAlteração
        GridHeader.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter 'IdentOperPortuario
		GridHeader.ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		GridHeader.ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		GridHeader.ColAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(16) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(17) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(18) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(19) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(20) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(21) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(22) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(23) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(24) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		GridHeader.ColAlignment(25) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(26) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		GridHeader.ColAlignment(27) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		GridHeader.ColAlignment(28) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(29) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

	End Sub
End Class
