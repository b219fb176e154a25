Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77Gfip8Rateio
	Inherits VBLibrary.VB6Form

	''' <summary>
	''' Generates the SEFIP file of the competence with the payroll split by lotação (SefipGeracao).
	''' Phase 1 takes, for each branch and lotação of the chosen employees' allocation
	''' (RATEIO_LOTAC), the GPS group of the lotação (GPS_MAPA, or the group itself in the GPS
	''' method) and its tomador: REMAG_TRAB_LOTAC keeps the lotação's tomador and REMAG_TRAB_RATEIO
	''' one row per employee, branch and tomador, which phase 2 reads back per branch and tomador.
	''' </summary>
	Private Sub cmdGeraSefip_Click() Handles cmdGeraSefip.Click
		Dim oGera As New SefipGeracao(Me, "REMAG_TRAB_RATEIO", "Geração Sefip Rateio", "SEFIP Rateio")
		oGera.Confere = Function()
							If iMetodoRateio <> 1 And iMetodoRateio <> 2 Then
								VB6Methods.MsgBox6("O tipo de rateio ativado não se adequa a este tipo de Sefip Rateada. Método: (" & iMetodoRateio & ")", MsgBoxStyle.Critical, "Crítica")
								Return False
							End If
							Return True
						End Function
		' REMAG_TRAB_RATEIO and REMAG_TRAB_LOTAC emptied for the company
		oGera.Prepara = Function()
							oRmgTrab.CodEmpresa = sCodEmp
							oRmgTrab.Exclui(0)
							Return 0
						End Function
		oGera.Fase1 = Function(rs As Recordset)
						  dsetmteI = rs
						  Return fGravaRemagTrabRateio()
					  End Function
		oGera.sGera()
	End Sub

	''' <summary>
	''' Phase 1 for the employee on the current dsetmteI row (one of the selection, not dismissed
	''' before the competence): each branch and lotação of its allocation in the competence
	''' (selected branches and lotações only) gets its GPS group (dsetmteG) and tomador, a
	''' REMAG_TRAB_LOTAC row (dsetext) and, once per branch and tomador, a REMAG_TRAB_RATEIO row.
	''' A lotação without GPS gets an occurrence. Returns 0, or -1 on failure.
	''' </summary>
	Private Function fGravaRemagTrabRateio() As Short
		Dim rsLot As Recordset
		Dim i As Short
		Dim bAchou As Boolean
		Dim iTpTom As Short
		Dim sInscrTom As String
		Dim sSql As String

		fGravaRemagTrabRateio = 0

		sSql = "SELECT DISTINCT rtlNroFilial, rtlCodLotacao FROM RATEIO_LOTAC"
		sSql = sSql & " WHERE rtlCodEmpresa = ? AND rtlCodPessoa = ? AND rtlDataCompet = ?"
		sSql = sSql & " ORDER BY rtlNroFilial, rtlCodLotacao"
		rsLot = SefipGeracao.fAbreSql(sSql, sCodEmp, dsetmteI.Fields("mteCodPessoa").Value, llCompetencia)
		Do While Not rsLot.EOF
			bAchou = False
			For i = 1 To VB6ArrayMethods.UBound6(vFilial, 1)
				If vFilial(i) = rsLot.Fields("rtlNroFilial").Value Then bAchou = True
			Next i
			If bAchou And VB6ArrayMethods.UBound6(vLotacao, 1) > 0 Then
				bAchou = False
				For i = 1 To VB6ArrayMethods.UBound6(vLotacao, 1)
					If Trim(vLotacao(i)) = Trim(rsLot.Fields("rtlCodLotacao").Value) Then bAchou = True
				Next i
			End If

			If bAchou Then
				' Lotação method: the GPS mapped to the branch and lotação. GPS method: the
				' allocation key is the GPS group itself.
				If iMetodoRateio = 1 Then
					sSql = "SELECT GPRS.* FROM GPRS, GPS_MAPA WHERE GPS_MAPA.CodEmpresa = ? AND GPS_MAPA.NroFilial = ?"
					sSql = sSql & " AND GPS_MAPA.CodLotacao = ? AND grpCodEmpresa = GPS_MAPA.CodEmpresa AND grpCodGRPS = GPS_MAPA.CodGps"
					dsetmteG = SefipGeracao.fAbreSql(sSql, sCodEmp, rsLot.Fields("rtlNroFilial").Value, rsLot.Fields("rtlCodLotacao").Value)
				Else
					dsetmteG = SefipGeracao.fAbreSql("SELECT * FROM GPRS WHERE grpCodEmpresa = ? AND grpCodGRPS = ?", sCodEmp, CInt(Val(rsLot.Fields("rtlCodLotacao").Value)))
				End If
				If dsetmteG.EOF Then
					vrOcorrencia = "Mapa de GPS inexistente p/ lotação " & rsLot.Fields("rtlCodLotacao").Value
					If fGravaOccor(2) = -1 Then Return -1
				Else
					' Only collections for a tomador (types 2 and 3) carry its inscription: CNPJ
					' for type 1, CEI otherwise.
					iTpTom = 0
					sInscrTom = VB6Methods.String6(14, "0")
					If dsetmteG.Fields("grpTipoRecolhimento").Value = 2 Or dsetmteG.Fields("grpTipoRecolhimento").Value = 3 Then
						iTpTom = CShort(Val("" & dsetmteG.Fields("grpTipoEmpresaTomador").Value))
						If iTpTom = 1 Then
							sInscrTom = VB.Right("00000000000000" & dsetmteG.Fields("grpCodCgcTomador").Value, 14)
						Else
							sInscrTom = VB.Right("00000000000000" & dsetmteG.Fields("grpCodCeiTomador").Value, 14)
						End If
					End If

					With oRmgTrabLot
						.CodEmpresa = sCodEmp
						.CodPessoa = dsetmteI.Fields("mteCodPessoa").Value
						.NroFilial = rsLot.Fields("rtlNroFilial").Value
						.CodLotacao = rsLot.Fields("rtlCodLotacao").Value
						If Not .BuscaChave() Then
							.InscrTom = sInscrTom
							.Salva(1)
						End If
					End With
					sSql = "SELECT * FROM REMAG_TRAB_LOTAC WHERE rtlCodEmpresa = ? AND rtlCodPessoa = ?"
					sSql = sSql & " AND rtlNroFilial = ? AND rtlCodLotacao = ?"
					dsetext = SefipGeracao.fAbreSql(sSql, sCodEmp, dsetmteI.Fields("mteCodPessoa").Value, rsLot.Fields("rtlNroFilial").Value, rsLot.Fields("rtlCodLotacao").Value)
					If fBuscaGpsOrig(dsetmteI.Fields("mteCodPessoa").Value) = -1 Then Return -1

					With oRmgTrab
						.CodEmpresa = sCodEmp
						.CodPessoa = dsetmteI.Fields("mteCodPessoa").Value
						.NroFilial = gpaNroFilial
						.InscrTom = sInscrTom
						If Not .BuscaChave() Then
							.TpInscrEmpr = CShort(Val(tipo_inscr))
							.InscrEmpr = inscr_empr_resp
							.TpInscrTom = iTpTom
							.InscrColab = "" & dsetmteI.Fields("pfiPISNumeroDigito").Value
							.DtAdmissao = VB6Methods.Format6(dsetmteI.Fields("pfuDtInicioContrato").Value, "dd/mm/yyyy", 0, 0)
							.CodGRPS = gpaCodGrps
							.Reserva = ""
							.Salva()
						End If
					End With
				End If
			End If
			rsLot.MoveNext()
		Loop
	End Function

End Class
