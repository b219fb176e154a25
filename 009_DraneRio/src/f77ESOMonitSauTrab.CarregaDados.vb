' Fills one of the lstDados list boxes from a database query chosen by index, and handles three
' grid buttons: clearing the pictures in column 0, toggling an exclusion mode, and starting the
' XML export. sCarregaDados sends both normal completion and errors to one cleanup label, which
' closes the recordset and restores the mouse pointer. cmdExcluiEvento flips idEvExcl and shows
' column 0, enabling the select, clear and exclusion buttons only while that flag is True.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class f77ESOMonitSauTrab
    Inherits VBLibrary.VB6Form

    '------------------------------------------------------------------
    'Funcao para buscar os dados para preencher os listbox
    '------------------------------------------------------------------
    Private Sub sCarregaDados(ByRef pIndex As Short) 'SOLIC-5652
		'--------------------------------------------------------
		Dim Sql As String
		Dim rsDados As ADODB.Recordset
		Dim liRetorno As Short
		
		On Error GoTo Err_Renamed
		
		Sql = ""
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		
		' Index 0 queries FILIAL, 1 LOTACAO and 2 TIPO_PESSOA; any other value builds no query and
		' falls straight through to cleanup.
		Select Case pIndex
			Case 0
				Sql = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
				Sql = Sql & " FROM " & "FILIAL"
				Sql = Sql & " WHERE "
				' Single quotes are doubled so the value stays inside the SQL string literal.
				Sql = Sql & "filCodEmpresa ='" & Replace(ZENTATRA.CodEmpresa, "'", "''") & "'"
                Sql = Sql & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
				Sql = Sql & " ORDER BY "
				Sql = Sql & "filCodEmpresa ASC, filNroFilial ASC"
				
				rsDados = ZENTATRA.BDConexao.Execute(Sql)
				
				lstDados(pIndex).Clear()
				Do While Not rsDados.EOF
					lstDados(pIndex).AddItem(oLib.CR_fAjustaDireita((rsDados.Fields("filNroFilial").Value), 4, "0") & " - " & rsDados.Fields("filNomeFilial").Value)
					' ItemData keeps the numeric filNroFilial of the item just added (NewIndex),
					' so a selection maps back to its code without parsing the display text.
					lstDados(pIndex).ItemData(lstDados(pIndex).NewIndex()) = CInt(rsDados.Fields("filNroFilial").Value)
					rsDados.MoveNext()
				Loop 
			Case 1
                Sql = "SELECT lotCodLotacao, lotDenominacao" 'SOLIC-5656
                Sql = Sql & " FROM " & "LOTACAO"
                Sql = Sql & " WHERE "
                Sql = Sql & "lotCodEmpresa = '" & Replace(P_EmpLotac, "'", "''") & "'"
                Sql = Sql & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
                Sql = Sql & " ORDER BY "
                Sql = Sql & "lotCodEmpresa ASC, lotCodLotacao ASC"

                rsDados = ZENTATRA.BDConexao.Execute(Sql)

                lstDados(pIndex).Clear()
                Do While Not rsDados.EOF
                    ' The code is padded with 17 spaces and cut to 17 characters, so "AB" becomes
                    ' "AB" plus 15 spaces and longer codes are truncated, keeping the " - "
                    ' separators aligned.
                    lstDados(pIndex).AddItem(VB.Left(rsDados.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & rsDados.Fields("lotDenominacao").Value)
					rsDados.MoveNext()
				Loop 
			Case 2
				Sql = "SELECT tppCodTipoPessoa, tppDenominacao"
				Sql = Sql & " FROM " & "TIPO_PESSOA"
				Sql = Sql & " WHERE "
				Sql = Sql & " tppESParticipaESocial = 1"
				Sql = Sql & " AND tppESTipoVinculo = 1"
				Sql = Sql & " ORDER BY "
				Sql = Sql & "tppCodTipoPessoa ASC"
				
				rsDados = ZENTATRA.BDConexao.Execute(Sql)
				
				lstDados(pIndex).Clear()
				Do While Not rsDados.EOF
					lstDados(pIndex).AddItem(rsDados.Fields("tppCodTipoPessoa").Value & " - " & rsDados.Fields("tppDenominacao").Value)
					rsDados.MoveNext()
				Loop 
		End Select
		
' Reached both after a normal run and through Resume Err_Carregar; Resume Next here stops a
' failing Close from re-entering the handler.
Err_Carregar: 
		On Error Resume Next
		If rsDados IsNot Nothing Then rsDados.Close()
		rsDados = Nothing
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
Err_Renamed: 
		
		liRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
		
		' A return of 5 from CR_TrataErros continues with the statement after the failing one; any
		' other value abandons the load and cleans up.
		If liRetorno = 5 Then Resume Next
		Resume Err_Carregar
	End Sub
	Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
		'--------------------------------------------------------------------------------------------
		Dim liLinha As Short 'SOLIC-5650
		
		'SOLIC-5650
		With GridHeader
			' Row 0 is the header, and rows whose column 1 is empty are left untouched.
			For liLinha = 1 To .Rows - 1
				.Row = liLinha
				.Col = 1
				If .Text <> "" Then
					.Col = 0
					' LoadPicture with no arguments gives an empty picture, clearing the mark in
					' column 0.
					.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
				End If
			Next 
		End With
	End Sub
	Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
        If idEvExcl = True Then
            ' Width 0 hides the selection column, while width 500 in the other branch shows it
            ' again.
            GridHeader.set_ColWidth(0, 0)
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
            idEvExcl = False
        Else
            GridHeader.set_ColWidth(0, 500)
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If

	End Sub
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        ' The export runs only when the privilege check returns True.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, crCL_NIVEL_ACESSO_CONSULTA, 0) = True Then
            pGeraXML2220()
        End If
    End Sub
End Class
