Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77Gfip8
	Inherits VBLibrary.VB6Form

	''' <summary>
	''' Generates the SEFIP file of the competence (SefipGeracao). Phase 1 puts the chosen employees
	''' (also by the GPS groups marked) in REMAG_TRAB with the GPS group of their payroll
	''' (fBuscaGpsOrig); phase 2 reads them back per branch and tomador.
	''' </summary>
	Private Sub cmdGeraSefip_Click() Handles cmdGeraSefip.Click
		Dim oGera As New SefipGeracao(Me, "REMAG_TRAB", "Geração Sefip", "SEFIP")
		oGera.Seleciona = AddressOf sSelGrpsSefip
		oGera.Prepara = AddressOf fPreparaSefip
		oGera.Fase1 = Function(rs As Recordset)
						  dsetmte = rs
						  Return fGravaRemagTrab()
					  End Function
		oGera.sGera()
	End Sub

	''' <summary>The GPS groups marked on their tab (vtGRPS, from index 1).</summary>
	Private Sub sSelGrpsSefip()
		Dim i As Short
		ReDim vtGRPS(0)
		For i = 0 To LstGRPS.ListCount - 1
			If LstGRPS.Selected(i) Then
				ReDim Preserve vtGRPS(VB6ArrayMethods.UBound6(vtGRPS, 1) + 1)
				vtGRPS(VB6ArrayMethods.UBound6(vtGRPS, 1)) = CInt(Val(VB.Left(LstGRPS.List(i), 17)))
			End If
		Next i
	End Sub

	''' <summary>The unified processing when asked, and REMAG_TRAB emptied for the company.</summary>
	Private Function fPreparaSefip() As Short
		If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbChecked Then
			If fMontaProcUnif() = -1 Then Return -1
		End If
		fExecutaSql("DELETE FROM REMAG_TRAB WHERE rmtCodEmpresa = ?", sCodEmp)
		Return 0
	End Function

	''' <summary>
	''' Phase 1 for the employee on the current dsetmte row (one of the selection, not dismissed
	''' before the competence): keeps it when it had started by the competence and its branch,
	''' lotação and GPS group are in the selection (an empty list takes all), then adds the
	''' REMAG_TRAB row with the GPS group and the tomador of its payroll. Without payroll in the
	''' competence it is left out. Returns 0, or -1 on failure.
	''' </summary>
	Private Function fGravaRemagTrab() As Short
		Dim i As Short
		Dim bAchou As Boolean
		Dim iTpTom As Short
		Dim sInscrTom As String
		Dim sSql As String

		fGravaRemagTrab = 0
		If Year(dsetmte.Fields("pfuDtInicioContrato").Value) * 100 + Month(dsetmte.Fields("pfuDtInicioContrato").Value) > llCompetencia Then Exit Function

		Select Case fBuscaGpsOrig(dsetmte.Fields("mteCodPessoa").Value)
			Case -1
				Return -1
			Case -2
				Exit Function
		End Select

		bAchou = False
		For i = 1 To VB6ArrayMethods.UBound6(vFilial, 1)
			If vFilial(i) = gpaNroFilial Then bAchou = True
		Next i
		If Not bAchou Then Exit Function
		If VB6ArrayMethods.UBound6(vLotacao, 1) > 0 Then
			bAchou = False
			For i = 1 To VB6ArrayMethods.UBound6(vLotacao, 1)
				If Trim(vLotacao(i)) = Trim(gpaCodLotacao) Then bAchou = True
			Next i
			If Not bAchou Then Exit Function
		End If
		If VB6ArrayMethods.UBound6(vtGRPS, 1) > 0 Then
			bAchou = False
			For i = 1 To VB6ArrayMethods.UBound6(vtGRPS, 1)
				If vtGRPS(i) = gpaCodGrps Then bAchou = True
			Next i
			If Not bAchou Then Exit Function
		End If

		' Only collections for a tomador (types 2 and 3) carry its inscription: CNPJ for type 1,
		' CEI otherwise.
		iTpTom = 0
		sInscrTom = VB6Methods.String6(14, "0")
		If gpaTipoRecolhimento = 2 Or gpaTipoRecolhimento = 3 Then
			iTpTom = gpaTipoEmpresaTomador
			If iTpTom = 1 Then
				sInscrTom = VB.Right("00000000000000" & gpaCodCgcTomador, 14)
			Else
				sInscrTom = VB.Right("00000000000000" & gpaCodCeiTomador, 14)
			End If
		End If

		sSql = "INSERT INTO REMAG_TRAB (rmtCodEmpresa, rmtCodPessoa, rmtNroFilial, rmtCodGrps, rmtTpInscrEmpr,"
		sSql = sSql & " rmtInscrEmpr, rmtTpInscrTom, rmtInscrTom, rmtInscrColab, rmtDtAdmissao)"
		sSql = sSql & " VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
		fExecutaSql(sSql, sCodEmp, dsetmte.Fields("mteCodPessoa").Value, gpaNroFilial, gpaCodGrps, CShort(Val(tipo_inscr)), _
			inscr_empr_resp, iTpTom, sInscrTom, "" & dsetmte.Fields("pfiPISNumeroDigito").Value, dsetmte.Fields("pfuDtInicioContrato").Value)
	End Function

	''' <summary>Runs a statement whose "?" markers take pValores in order.</summary>
	Private Sub fExecutaSql(ByVal pSql As String, ByVal ParamArray pValores() As Object)
		SefipGeracao.fAbreSql(pSql, pValores)
	End Sub

End Class
