' Lists earlier S-2399 generations for a typed competence, fills the filter lists and drives the
' check, exclusion and export buttons of the form. sCarregaLista reads the masked competence as
' year plus month, where month 13 is allowed, and turns it into a YYYYMM number. It then queries
' ESO_S2399_REMUN for the distinct generations of the company, competence and current environment
' type and fills lstLista newest first. sCarregaDados fills one of the lstDados lists, picked by
' index. idEvExcl holds the exclusion-mode state that cmdExcluiEvento_Click flips, and export runs
' only after a privilege check.
Imports System.Xml
Imports CRSelMat80
Imports VBLibrary


Partial Friend Class f77ESOS2399Deslig ' XML S-2399
	Inherits VBLibrary.VB6Form
	
	' VARIÁVEIS PRIVADAS DO FORM

    Private Sub sCarregaLista()

        ' Any error jumps to L2, which shows it and resumes at L1, so the recordset is still
        ' closed and the pointer restored.
        On Error GoTo L2

		Dim lsSql As String
        Dim iAuxiliar As Short
        Dim lsPeriodoImposto As String
		Dim rsTMP As ADODB.Recordset
		Dim liIndex As Short
		Dim liMesI As Short
		Dim liAnoI As Short
		Dim ldDataRef As Object
		
		lsSql = ""
        ' Export and the exclusion flag are reset on every reload, before the competence is
        ' checked; nothing in this routine enables export again.
        cmdExportacao.Enabled = False
        iExclGeracao = False
        SSTab1.Tab = 0

        ' ClipText holds only the digits typed into the mask, so an incomplete competence skips
        ' the whole query and leaves lstLista as it was.
        If VB6Methods.Len6(txeCompet.ClipText) = 6 Then

            ' For "202403", Left 4 gives "2024" and Right 2 gives "03", so the value passed on is
            ' "202403".
            lsPeriodoImposto = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)

            ' VB's And evaluates both operands, so CR_fValidaCompetencia runs even for month 13;
            ' only a non-13 month with a nonzero result shows message 535 and returns focus.
            If Strings.Right(txeCompet.ClipText, 2) <> "13" And oLib.CR_fValidaCompetencia(lsPeriodoImposto) <> 0 Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                'UPGRADE_WARNING: Method 'SetFocus' was changed from a void to a Sub. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="FA1DFC82-C07F-41A3-A46D-A0EEA230D7EA"'
                txeCompet.SetFocus()
                GoTo L1
            End If

            ' For a regular month, builds the last day of that month: with 202402 and a returned
            ' last day of 29, ldDataRef becomes "29/02/2024".
            If CShort(Strings.Right(txeCompet.ClipText, 2)) <> 13 Then
                ' The digit strings are converted implicitly to Short.
                liAnoI = Strings.Left(txeCompet.ClipText, 4)
                liMesI = Strings.Right(txeCompet.ClipText, 2)
                VB6Methods.Format6("01/" & VB6Methods.Format6(liMesI, "0#", 0, 0) & "/" & liAnoI, "dd/mm/yyyy", 0, 0)
                iAuxiliar = oLib.CR_fUltimoDiaMes(liMesI, liAnoI)
                ldDataRef = VB6Methods.Format6((iAuxiliar & "/" & VB6Methods.Format6(liMesI, "0#", 0, 0) & "/" & CStr(liAnoI)), "dd/mm/yyyy", 0, 0)
            End If
		
            ' prespara pesquisar
            If CShort(Strings.Right(txeCompet.ClipText, 2)) <> 13 Then
                lsSql = lsSql & " AND Competencia = " & Year(ldDataRef) & VB6Methods.Format6(Month(ldDataRef), "0#", 0, 0)
            Else
                lsSql = lsSql & " AND Competencia = " & Strings.Left(txeCompet.ClipText, 4) & 13
            End If

            ' Patch 1.02 TRK-985
            sMontaGrid()

            lstLista.Clear()
            ' DISTINCT collapses the detail rows into one row per generation, identified by date,
            ' time and branch, for the logged-in company.
            lsSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
            lsSql = lsSql & " FROM ESO_S2399_REMUN"
            lsSql = lsSql & " WHERE CodEmpresa = '" & CR77LibLogin.HSIS.CodEmpresa & "'"

            ' Year and Month of ldDataRef give the YYYYMM number, for example 29/02/2024 becomes
            ' 2024 & "02" = 202402; month 13 is appended directly, giving 202413.
            If CShort(Strings.Right(txeCompet.ClipText, 2)) <> 13 Then
                lsSql = lsSql & " AND Competencia = " & Year(ldDataRef) & VB6Methods.Format6(Month(ldDataRef), "0#", 0, 0)
            Else
                lsSql = lsSql & " AND Competencia = " & Strings.Left(txeCompet.ClipText, 4) & 13
            End If

            ' Patch 1.06 204805 Verificar Ambiente
            lsSql = lsSql & " AND tpAmb = " & gTipoAmbAtualeSocial
            ' Newest generation first, so index 0 of lstLista is the latest one.
            lsSql = lsSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

            rsTMP = CR77LibLogin.HSIS.BDConexao.Execute(lsSql, , 0)

            ' With no rows the list stays empty after the Clear above.
            If rsTMP.EOF Then
                GoTo L1
            End If

            liIndex = 0

            While Not rsTMP.EOF

                ' Each entry reads "date - time - branch", with the branch zero-padded by "000#",
                ' so branch 7 shows as 0007.
                lstLista.AddItem(CStr(rsTMP.Fields("DataGeracao").Value & " - " & rsTMP.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rsTMP.Fields("NroFilial").Value, "000#", 0, 0)), -1)
                rsTMP.MoveNext()
                liIndex = liIndex + 1

            End While

        End If
		
L1: 
		' rsTMP is Nothing when the routine leaves before the query, so it is closed only if it
		' was opened.
		If Not rsTMP Is Nothing Then
			rsTMP.Close()
		End If
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
L2: 
		'UPGRADE_WARNING: Couldn't resolve default property of object oErr.CR_ExibeErros(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6DBD2C17-02B5-4E9D-B6EC-8359BC129944"'
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)
        Resume L1
		Resume 
		
	End Sub
	
	''' <summary>
	''' Sets Selected on every item to pSel, with the list hidden during the loop, then moves to the
	''' first item; an empty list runs no loop and keeps its ListIndex.
	''' </summary>
	Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByRef pSel As Boolean)
		
		Dim liIndex As Short
		
		'UPGRADE_WARNING: Form property pList.Visible was upgraded to pList.Visible which has additional behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		pList.Visible = False
		For liIndex = 0 To pList.ListCount - 1
			
			pList.Selected(liIndex) = pSel
			
		Next 
		'UPGRADE_WARNING: Form property pList.Visible was upgraded to pList.Visible which has additional behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		pList.Visible = True
		If pList.ListCount > 0 Then
			pList.ListIndex = 0
		End If
		
	End Sub
	
	''' <summary>
	''' Sets the alignment of columns 0 to 32: columns 6, 20, 23, 26, 28 and 32 are left-bottom and
	''' all others center-bottom.
	''' </summary>
	Public Sub sAlinhaCamposDetalhe()
		
		'Define o alinhamento dos campos no grid
        GridHeader.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(16) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(17) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(18) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(19) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(20) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(21) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(22) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(23) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(24) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(25) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(26) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(27) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(28) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(29) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(30) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(31) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(32) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom

    End Sub
	
	''' <summary>
	''' pIndex picks the list to fill: 0 branches, 1 lotações, 2 person types; any other value runs
	''' no query and leaves rs as Nothing.
	''' </summary>
	Private Sub sCarregaDados(ByRef pIndex As Short)
		
		'DESCRIÇÃO: 'Carrega dados nas listas
		'PARÂMETROS: pIndex (identifica o tipo de parâmetro a ser carregado)
		'CHAMADA: Sempre que necessário
		
		On Error GoTo L1
		
		Dim rs As ADODB.Recordset
		
		Dim iErro As Short
		Dim sSql As String
		
		sSql = ""
		
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		
		Select Case pIndex
			
			Case 0 ' Filial
				
				sSql = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
				sSql = sSql & " FROM " & "FILIAL"
				sSql = sSql & " WHERE "
				' Only branches of the logged-in company that are enabled, where 0 or Null both
				' count as enabled.
				sSql = sSql & "filCodEmpresa ='" & CR77LibLogin.HSIS.CodEmpresa & "'"
				' Inicio Trecho modificado Versao 1.59
				sSql = sSql & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
				' Fim Trecho modificado Versao 1.59
				sSql = sSql & " ORDER BY "
				sSql = sSql & "filCodEmpresa ASC, filNroFilial ASC"
				
				rs = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
				
				lstDados(pIndex).Clear()
				
				While Not rs.EOF
					
					lstDados(pIndex).AddItem(oLib.CR_fAjustaDireita(rs.Fields("filNroFilial").Value, 4, "0") & " - " & rs.Fields("filNomeFilial").Value, -1)
					' ItemData keeps the numeric branch number, so a selection can be mapped back
					' without parsing the displayed text.
					lstDados(pIndex).ItemData(lstDados(pIndex).NewIndex) = rs.Fields("filNroFilial").Value
					rs.MoveNext()
					
				End While
				
			Case 1 ' Lotacao
				
				sSql = "SELECT lotCodLotacao, lotDenominacao"
				sSql = sSql & " FROM " & "LOTACAO"
				sSql = sSql & " WHERE "
				' Lotações are filtered by P_EmpLotac rather than by the logged-in company code.
				sSql = sSql & "lotCodEmpresa = '" & P_EmpLotac & "'"
				' Inicio Trecho modificado Versao 1.59
				sSql = sSql & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
				' Fim Trecho modificado Versao 1.59
				sSql = sSql & " ORDER BY "
				sSql = sSql & "lotCodEmpresa ASC, lotCodLotacao ASC"
				
				rs = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
				
				lstDados(pIndex).Clear()
				
				While Not rs.EOF
					
					' The code is padded with spaces and cut to 17 characters so the " - "
					' separators line up; "A12" becomes "A12" followed by 14 spaces.
					lstDados(pIndex).AddItem(Strings.Left(rs.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & rs.Fields("lotDenominacao").Value, -1)
					rs.MoveNext()
					
				End While
				
				' Patch 1.7 TRK-985
			Case 2 ' Tipo de pessoa
				
				sSql = "SELECT tppCodTipoPessoa, tppDenominacao"
				sSql = sSql & " FROM " & "TIPO_PESSOA"
				sSql = sSql & " WHERE "
				' Only person types that take part in eSocial, with bond type 2 and regime 1, are
				' listed.
				sSql = sSql & " tppESParticipaESocial = 1"
				sSql = sSql & " AND tppESTipoVinculo = 2"
				sSql = sSql & " AND (tppESTpRegimePrev = 1)"
				sSql = sSql & " ORDER BY "
				sSql = sSql & "tppCodTipoPessoa ASC"
				
				rs = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
				
				lstDados(pIndex).Clear()
				
				While Not rs.EOF
					
					lstDados(pIndex).AddItem(rs.Fields("tppCodTipoPessoa").Value & " - " & rs.Fields("tppDenominacao").Value, -1)
					rs.MoveNext()
					
				End While
				
		End Select
		
L0: 
		' rs is set only when one of the three branches ran its query.
		If Not rs Is Nothing Then
			rs.Close()
		End If
		
		'UPGRADE_NOTE: Object rs may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rs = Nothing
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
L1: 
		'UPGRADE_WARNING: Couldn't resolve default property of object oErr.CR_TrataErros(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6DBD2C17-02B5-4E9D-B6EC-8359BC129944"'
		iErro = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
		
		' When CR_TrataErros returns 5, execution goes on after the failing statement; any other
		' result skips to cleanup at L0.
		If iErro = 5 Then
			Resume Next
		End If
		
		Resume L0
		
	End Sub
	
	Private Sub cmd5001_Click() Handles cmd5001.Click
		' Passes the S-2399 and S-5001 event codes, GridHeader and a fixed set of its column
		' numbers to pCarregaTempRetorno.
		pCarregaTempRetorno("S-2399", "S-5001", GridHeader, 32, 3, 4, 5, 7, 26, 21, 4, 24, 25)
	End Sub
	
	Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
		Dim i As Short
		
		' Starts at row 1, past the header row, and clears the column 0 picture only on rows whose
		' column 1 has text.
		For i = 1 To GridHeader.Rows - 1
			
			GridHeader.Row = i
			GridHeader.Col = 1
			
			If GridHeader.Text <> "" Then
				
				GridHeader.Col = 0
				'UPGRADE_WARNING: MSFlexGrid property GridHeader.CellPicture was upgraded to GridHeader.CellPicture which has additional behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
				
			End If
			
		Next 
	End Sub
	
	Private Sub CmdDesTodasFolhas_Click() Handles CmdDesTodasFolhas.Click
		Dim i As Short
		
		' In grCot the test is on column 0 and the picture cleared is in column 2.
		For i = 1 To grCot.Rows - 1
			
			grCot.Row = i
			grCot.Col = 0
			
			If grCot.Text <> "" Then
				
				grCot.Col = 2
				'UPGRADE_WARNING: MSFlexGrid property grCot.CellPicture was upgraded to grCot.CellPicture which has additional behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				grCot.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
				
			End If
			
		Next 
	End Sub
	
	Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
		' Each click flips idEvExcl: when on, column 0 is hidden by width 0 and the three
		' selection buttons are disabled; when off, the column shows at width 500 and the buttons
		' are enabled.
		If idEvExcl = True Then
			GridHeader.ColWidth(0) = 0
			cmdSelecionaTodos.Enabled = False
			cmdDesmarcaTodos.Enabled = False
			cmdGeraExclEvento.Enabled = False
			idEvExcl = False
        Else
            GridHeader.ColWidth(0) = 500
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If
	End Sub
	
	Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
		' XML generation runs only when CR_f76ChecaUsrPriv returns True for the consultation
		' privilege on lsUsrPrivInd; otherwise the click does nothing here.
		If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crConsulta, 0) = True Then
			pGeraXML2399()
		End If
	End Sub
	
End Class
