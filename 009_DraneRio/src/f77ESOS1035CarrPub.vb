' Lists and inspects career records held in ESO_S1035_CARR_PUB. A competence typed into txeCompet
' drives sCarregaLista, which fills lstLista with "date - time - branch" entries for the chosen
' month. When a caller first sets CR_IdEvento, each activation of the form runs sCarregaTelaId
' instead, which shows and selects only that event's entry. sBuscaHistorico reads the newest
' exported, receipted record for a company, branch and career, copies its values into the
' H-prefixed fields and sets bHistAnterior. Pressing F4 either prints or exports GridHeader.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOS1035CarrPub
	Inherits VB6Form

	Private oResumo As CRResMgr80.CRGerenciadorResumos
	''' <summary>
	''' Receives the return values of the message and error dialogs shown by this form.
	''' </summary>
	Private X As Short
	
	Private iFilialResp As Short
	
	''' <summary>
	''' True only after sBuscaHistorico finds a newest record whose Operacao is neither "E" nor "A";
	''' only then do the H-prefixed fields hold that record's values.
	''' </summary>
	Private bHistAnterior As Boolean
	''' <summary>
	''' Reset to False on every call to sCarregaLista.
	''' </summary>
	Private iExclGeracao As Boolean
	
	Private dtIniValidade As Object
	
	''' <summary>
	''' Filled by sBuscaHistorico and blanked to "" at the start of each call, so they stay empty
	''' when no usable history is found.
	''' </summary>
	Private HdtIniValidade As Object
	Private HdtFimValidade As Object
	Private HdtLeiCarr As Object
	''' <summary>
	''' Set to 0 when there is no history or when sitCarr is Null.
	''' </summary>
	Private HsitCarr As Short

	Private components As System.ComponentModel.IContainer
	Public Label1 As VB6ControlArray(Of VB6Label)
	Public txCampo As VB6ControlArray(Of VB6TextBox)
	Public txeCampo As VB6ControlArray(Of VB6MaskEdBox)
	Public optAlteracao As VB6ControlArray(Of VB6OptionButton)
	
    ''' <summary>
    ''' Must be set before the form activates, because Form_Activate reads midEvento. An empty id
    ''' leaves the form in its normal competence-driven mode.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal value As String)
            midEvento = value
        End Set
    End Property

    ''' <summary>
    ''' Activate can fire more than once, so the single-event list is rebuilt on every activation
    ''' while midEvento is non-empty.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate
        'Se o formulário carregou o Evento aberto, então exibe o CARR.PÚB correspondente...
        If midEvento <> "" Then sCarregaTelaId()
    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown
        With GridHeader
            ' 115 is the F4 key code. If the current grid cell is blank, the code moves to column
            ' 0, row 1 and clicks the toolbar's print button; otherwise it passes the grid to
            ' GridToXcell tagged "S1035".
            If KeyCode = 115 Then
                If Trim(.Text) = "" Then
                    .Col = 0 : .Row = 1
                    CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbImprimir)
                Else
                    GridToXcell(GridHeader, "S1035")
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only the first matching row is used. If nothing matches, lstLista keeps its previous
    ''' contents. The entry format matches sCarregaLista's, with the branch padded by "000#", so
    ''' branch 7 becomes "0007".
    ''' </summary>
    Private Sub sCarregaTelaId()
        
        Dim sSql As String
        Dim rs As ADODB.Recordset
        
        sSql = ""
        sSql = sSql & " SELECT *"
        sSql = sSql & " FROM ESO_S1035_CARR_PUB"
        ' Doubling single quotes keeps the id inside the SQL literal, so O'X is sent as 'O''X'.
        sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)
        If Not rs.EOF Then
            lstLista.Clear()
            With oEsoS1035
                lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#"))
                lstLista.Selected(0) = True
            End With
        End If
        rs.Close()
        rs = Nothing
        
    End Sub

    Private Sub sBuscaHistorico(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pCodcargo As String)
        Dim sSql As String
        Dim rs As ADODB.Recordset

        ' Until TrataReturn, any runtime error jumps to TrataErro, and CR_TrataErros decides
        ' whether to retry, skip or clean up.
        On Error GoTo TrataErro

        ' Cleared first so values from an earlier call never survive a search that finds nothing.
        HdtIniValidade = ""
        HdtFimValidade = ""
        HdscCarreira = ""
        HleiCarr = ""
        HdtLeiCarr = ""
        HsitCarr = 0

        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_S1035_CARR_PUB"
        sSql = sSql & " WHERE CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        sSql = sSql & " AND NroFilial = " & pNroFilial
        sSql = sSql & " AND CodCarreira = '" & Replace(pCodcargo, "'", "''") & "'"
        ' Restricts the search to exported rows for the current environment that carry a receipt
        ' number.
        sSql = sSql & " AND Exportado = 'S'"
        sSql = sSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        sSql = sSql & " AND nroRecibo Is not Null"
        ' The empty-string test on nroRecibo is added only for connections other than Access. On
        ' Access, only the Null test applies.
        If HSIS.BDClasse <> CRCnxMgr80.crEnum_tpConexao.cr_Conn_Access Then
            sSql = sSql & " AND nroRecibo <> '' "
        End If
        ' Descending order puts the newest generation first, with ties broken by receipt number.
        ' Only this first row is examined below.
        sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nroRecibo DESC"

		rs = HSIS.BDConexao.Execute(sSql)

		If rs.EOF Then
			bHistAnterior = False
			GoTo TrataReturn
		Else
			' If the newest record has Operacao "E" or "A", it is treated as having no history,
			' and older rows are not consulted.
			If rs.Fields("Operacao").Value = "E" Or rs.Fields("Operacao").Value = "A" Then
				bHistAnterior = False
				GoTo TrataReturn
			Else
				bHistAnterior = True
                '
                If VB6VariantMethods.IsNull6(rs.Fields("dtIniValidade").Value) Then
                    HdtIniValidade = ""
                Else
                    HdtIniValidade = rs.Fields("dtIniValidade").Value
                End If
                If VB6VariantMethods.IsNull6(rs.Fields("dtFimValidade").Value) Then
                    HdtFimValidade = ""
                Else
                    HdtFimValidade = rs.Fields("dtFimValidade").Value
                End If
                If VB6VariantMethods.IsNull6(rs.Fields("dscCarreira").Value) Then
                    HdscCarreira = ""
                Else
                    HdscCarreira = rs.Fields("dscCarreira").Value
                End If
                If VB6VariantMethods.IsNull6(rs.Fields("leiCarr").Value) Then
                    HleiCarr = ""
                Else
                    HleiCarr = rs.Fields("leiCarr").Value
                End If
                If VB6VariantMethods.IsNull6(rs.Fields("dtLeiCarr").Value) Then
                    HdtLeiCarr = ""
                Else
                    HdtLeiCarr = rs.Fields("dtLeiCarr").Value
                End If
                If VB6VariantMethods.IsNull6(rs.Fields("sitCarr").Value) Then
					HsitCarr = 0
				Else
                    HsitCarr = rs.Fields("sitCarr").Value
				End If
			End If
		End If
		
TrataReturn: 
		
		' rs is Nothing when an error occurs before Execute, so the recordset is closed only when
		' it exists.
		If Not rs Is Nothing Then rs.Close()
		rs = Nothing
		
		Exit Sub
		
TrataErro: 
		' A result of 4 retries the failing statement, 5 continues with the next one, and any
		' other value goes to cleanup.
		Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaHistorico")
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		Resume TrataReturn
		Resume
	End Sub
	
	''' <summary>
	''' Sets alignment for columns 0 to 27: columns 4 and 6 are left-aligned and all the others are
	''' centred, all at the bottom of the cell.
	''' </summary>
	Public Sub sAlinhaCamposDetalhe()
		
		Me.GridHeader.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
		Me.GridHeader.ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
		Me.GridHeader.ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(10) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(11) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(12) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(13) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(14) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(15) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(16) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(17) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(18) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(19) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(20) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(21) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(22) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(23) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(24) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(25) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(26) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		Me.GridHeader.ColAlignment(27) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		
	End Sub
	
	Private Sub sCarregaLista()
		On Error GoTo TrataErro

        Dim sSql As String
        Dim rs As ADODB.Recordset
        Dim iCont As Short
        Dim sCompet As String
		Dim dataFim As Short
		Dim MES As Short
		Dim Ano As Short
        Dim DataMin As Object
        Dim DataMax As Object

        ' The export button is disabled on every reload.
        cmdExportacao.Enabled = (False)
        iExclGeracao = False

        ' ClipText drops the mask literals, so a complete competence is six digits, year then
        ' month, such as "202402".
        If VB6Methods.Len6(txeCompet.ClipText) = 6 Then
            sCompet = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)
            ' A non-zero result rejects the competence: message 535 is shown, focus returns to the
            ' field and lstLista is left untouched.
            If oLib.CR_fValidaCompetencia(sCompet) <> 0 Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
            Else
                ' For "202402" this gives Ano 2024, MES 2 and DataMin "01/02/2024". If
                ' CR_fUltimoDiaMes returns 29, DataMax is "29/02/2024".
                Ano = VB.Left(txeCompet.ClipText, 4)
                MES = VB.Right(txeCompet.ClipText, 2)
                DataMin = VB6Methods.Format6("01/" & VB6Methods.Format6(MES, "0#") & "/" & CStr(Ano), "dd/mm/yyyy")
                dataFim = oLib.CR_fUltimoDiaMes(MES, Ano)
                DataMax = VB6Methods.Format6(dataFim & "/" & VB6Methods.Format6(MES, "0#") & "/" & Ano, "dd/mm/yyyy")

                Me.lstLista.Clear()
                sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
                sSql = sSql & " FROM ESO_S1035_CARR_PUB"
                sSql = sSql & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                ' There is no lower date bound in SQL; the loop below supplies the cut-off
                ' instead.
                sSql = sSql & " AND DataGeracao  <= " & oLib.CR_FormatData(CStr(DataMax), HSIS.BDClasse)
                sSql = sSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
                sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

                rs = HSIS.BDConexao.Execute(sSql)

                If Not rs.EOF Then

                    iCont = 0
                    Do While Not rs.EOF
                        Me.lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#"))
                        ' A positive DateDiff means the generation predates the month's first day.
                        ' That row has already been added, so the list holds every generation in
                        ' the month plus the newest earlier one. For example, with rows dated
                        ' 10/02, 03/02 and 20/01 and DataMin 01/02, all three appear and the loop
                        ' stops at 20/01.
                        If VB6VariantMethods.DateDiff6("d", rs.Fields("DataGeracao").Value, DataMin) > 0 Then
                            Exit Do
                        End If
                        rs.MoveNext()
                        iCont = iCont + 1
                    Loop

                End If
            End If
        End If

TrataReturn:
		' The mouse pointer is restored and the recordset is closed on both the normal path and
		' the error path.
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		If Not rs Is Nothing Then rs.Close()
		rs = Nothing
		Exit Sub
		
TrataErro: 
		' Any error shows its description under the title "Competência" and then goes to cleanup.
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Competência", 0)
		Resume TrataReturn
	End Sub
End Class
