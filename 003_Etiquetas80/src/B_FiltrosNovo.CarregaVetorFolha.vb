Imports ADODB
Imports CR77Lib
Imports CR77LibLogin
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary

Partial Module B_FiltrosNovo

	''' <summary>
	''' Scans grid rows from 1, skipping row 0, and copies only rows whose column 7 shows the picOk
	''' picture. It leaves the grid's Row and Col moved.
	''' </summary>
	Sub sCarregaVetorFolha(ByRef pFrm As Object)
		'------------------------------------------------------------------------------------
		'   OBJETIVO: Carrega em vetor folhas selecionadas para serem geradas as etiquetas
		'------------------------------------------------------------------------------------
		On Error GoTo L_Erro
		Dim i As Short
		Dim xNroFolhas As Short
		' Starting at 0 with a one-element array means UBound(vFolha) is 0 when no row is ready.
		xNroFolhas = 0
		'---
		ReDim vFolha(xNroFolhas)
		'---
		'UPGRADE_WARNING: Couldn't resolve default property of object pFrm.msfFolha.Rows. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		For i = 1 To pFrm.msfFolha.Rows - 1
            '---
			'UPGRADE_WARNING: Couldn't resolve default property of object pFrm.msfFolha.Row. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			pFrm.msfFolha.Row = i
            '---
			'UPGRADE_WARNING: Couldn't resolve default property of object pFrm.msfFolha.Col. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			pFrm.msfFolha.Col = 7
			'--- COLOCA APENAS AS FOLHAS "OK"
			'UPGRADE_WARNING: Couldn't resolve default property of object pFrm.msfFolha.CellPicture. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			'UPGRADE_WARNING: Couldn't resolve default property of object pFrm.picOk.Picture. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			If pFrm.msfFolha.CellPicture = pFrm.picOk.Picture Then
				' The nth ready row in grid order becomes vFolha(n). Its competence text has the
				' slashes removed before CInt, so "12/34" gives 1234.
				xNroFolhas = xNroFolhas + 1
				'---
				ReDim Preserve vFolha(xNroFolhas)
				'UPGRADE_WARNING: Couldn't resolve default property of object pFrm.msfFolha.Col. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				pFrm.msfFolha.Col = 0
				'UPGRADE_WARNING: Couldn't resolve default property of object pFrm.msfFolha. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				vFolha(xNroFolhas).CodEmpresa = pFrm.msfFolha
				'UPGRADE_WARNING: Couldn't resolve default property of object pFrm.msfFolha.Col. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				pFrm.msfFolha.Col = 1
				'UPGRADE_WARNING: Couldn't resolve default property of object pFrm.msfFolha. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				vFolha(xNroFolhas).TipoFolhaSecund = Replace(pFrm.msfFolha, ".", "")
				'UPGRADE_WARNING: Couldn't resolve default property of object pFrm.msfFolha.Col. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				pFrm.msfFolha.Col = 3
				'UPGRADE_WARNING: Couldn't resolve default property of object pFrm.msfFolha. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				vFolha(xNroFolhas).DataCompet = CInt(Replace(pFrm.msfFolha, "/", ""))
				'UPGRADE_WARNING: Couldn't resolve default property of object pFrm.msfFolha.Col. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				pFrm.msfFolha.Col = 4
				'UPGRADE_WARNING: Couldn't resolve default property of object pFrm.msfFolha. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				vFolha(xNroFolhas).DtInicVigencia = pFrm.msfFolha
				'UPGRADE_WARNING: Couldn't resolve default property of object pFrm.msfFolha.Col. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				pFrm.msfFolha.Col = 5
				'UPGRADE_WARNING: Couldn't resolve default property of object pFrm.msfFolha. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				vFolha(xNroFolhas).DtFimVigencia = pFrm.msfFolha
				'UPGRADE_WARNING: Couldn't resolve default property of object pFrm.msfFolha.Col. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				pFrm.msfFolha.Col = 6
				' TipoFolha has to be set here, before the next line passes it to
				' CR_fCaracFolhaNum along with column 6.
				vFolha(xNroFolhas).TipoFolha = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, Trim(vFolha(xNroFolhas).TipoFolhaSecund))
				'UPGRADE_WARNING: Couldn't resolve default property of object pFrm.msfFolha. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				vFolha(xNroFolhas).CaracFolha = CR_fCaracFolhaNum(pFrm.msfFolha, vFolha(xNroFolhas).TipoFolha)
			End If
		Next i
		'---
L_FIM: 
		' Keeps normal flow out of the handler. There, a result of 5 from CR_TrataErros resumes at
		' the statement after the failure, and any other result ends the routine.
		Exit Sub
		'---
L_Erro: 
		'UPGRADE_WARNING: Verdadeiro pode ter um comportamento novo. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		Select Case oErr.CR_TrataErros(Err.Number, Err.Description, 0, "sCarregaVetorFolha - Linha: " & CStr(Erl()))
			'UPGRADE_WARNING: Couldn't resolve Next Statement. Clique para obter mais informações: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
			Case 5 : Resume Next
		End Select
		'UPGRADE_WARNING: Resume foi atualizado para Resume L_FIM. Clique aqui para obter mais: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
		Resume L_FIM
	End Sub

    ''' <summary>
    ''' Removes the restriction rows for the current company and this workstation's number only.
    ''' </summary>
    Sub sLimpa_Restricao_EFL()
        On Error GoTo L_Erro
        '----
        Dim lcmdExec As String
        Dim lCmd As ADODB.Command

        lcmdExec = "DELETE FROM SIS_RESTRICAO_EFL_USR"
        lcmdExec = lcmdExec & " WHERE "
        lcmdExec = lcmdExec & "SIS_RESTRICAO_EFL_USR.CodEmpresaLocal = ?"
        lcmdExec = lcmdExec & " AND "
        ' The station number goes straight into the SQL text, while the company code is passed
        ' through the parameter below.
        lcmdExec = lcmdExec & "SIS_RESTRICAO_EFL_USR.NroEstacaoLocal = " & HSIS.NroEstacao

        lCmd = New ADODB.Command
        lCmd.ActiveConnection = HSIS.BDConexao
        lCmd.CommandText = lcmdExec
        ' The size is at least 1, so an empty company code still creates a parameter with a
        ' nonzero size.
        lCmd.Parameters.Append(lCmd.CreateParameter("CodEmpresaLocal", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(HSIS.CodEmpresa)), CStr(HSIS.CodEmpresa)))
        lCmd.Execute()
        '---
L_FIM:
        Exit Sub
        '---
L_Erro:
        ' A result of 5 continues after the failing statement. Anything else leaves through L_FIM
        ' without deleting.
        Select Case oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "sLimpa_Restricao_EFL - Linha: " & CStr(Erl()), 0)
            Case 5 : Resume Next
        End Select
        Resume L_FIM
    End Sub

    Sub sMarcaDesmarcaTodos(ByRef pLst As VB6.VB6CheckedListBox, ByRef pSel As Boolean)
        ' A Short index limits the loop to 32767 items.
        Dim i As Short
        '---
        pLst.Visible = False
        '---
        For i = 0 To pLst.ListCount - 1
            '---
            pLst.Selected(i) = pSel
        Next
        '---
        pLst.Visible = True
        ' Skipped on an empty list, where index 0 does not exist. Otherwise the cursor always
        ' returns to the first item.
        If pLst.ListCount > 0 Then
            pLst.ListIndex = 0
        End If
    End Sub

End Module
