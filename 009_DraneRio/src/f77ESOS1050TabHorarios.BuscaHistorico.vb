' Loads the most recent exported, receipted row for one company, branch and journey code from
' ESO_S1050_TAB_HORARIO into form-level fields prefixed H, and records in bHistAnterior whether
' such a previous record is usable. sBuscaHistorico first resets every H field to "" or 0. It then
' builds the query, reads only the first row of a newest-first ordering, and copies each column
' into its field, turning nulls into "" or 0. When no row matches, or the newest row's Operacao is
' E or A, the fields keep their reset values and bHistAnterior is False. The rest of the form can
' then read these fields after the call.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77ESOS1050TabHorarios
	Inherits VBLibrary.VB6Form

	''' <summary>
	''' Declared as Object so each one holds either "" (when the column is null or no history was
	''' found) or the column value exactly as ADO returns it; Option Strict Off lets both be
	''' assigned.
	''' </summary>
	Private HdtIniValidade As Object
	Private HdtFimValidade As Object

	''' <summary>
	''' Duration of additional interval 1, stored as Short. The database value is converted on
	''' assignment, so a value outside -32768..32767 raises an error that is routed to L1.
	''' </summary>
	Private HdurIntervaloAd1 As Short

	''' <summary>
	''' Each additional interval 2 to 8 has a type and a duration, both Short; 0 stands for a null
	''' column or for no history loaded.
	''' </summary>
	Private HtpIntervaloAd2 As Short
	Private HdurIntervaloAd2 As Short

	Private HtpIntervaloAd3 As Short
	Private HdurIntervaloAd3 As Short

	Private HtpIntervaloAd4 As Short
	Private HdurIntervaloAd4 As Short

	Private HtpIntervaloAd5 As Short
	Private HdurIntervaloAd5 As Short

	Private HtpIntervaloAd6 As Short
	Private HdurIntervaloAd6 As Short

	Private HtpIntervaloAd7 As Short
	Private HdurIntervaloAd7 As Short

	Private HtpIntervaloAd8 As Short
	Private HdurIntervaloAd8 As Short

	''' <summary>
	''' Fills the H fields from the latest exported row matching the three keys and sets
	''' bHistAnterior. The fields are reset on every call, so a missing row never leaves values from
	''' an earlier key behind.
	''' </summary>
	Private Sub sBuscaHistorico(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pCodJornada As String)
		Dim Ssql As String

		Dim Rch As ADODB.Recordset

		Ssql = ""

		On Error GoTo L1

		' Reset before querying. The early exits to L0 skip all the field assignments below, so
		' without this reset a call that finds no usable history would return stale data.
		HdtIniValidade = ""
		HdtFimValidade = ""
		HhoraEntrada = ""
		HhoraSaida = ""
		HtpIntervalo = 0
		HdurIntervalo = 0
		HinicioIntervalo = ""
		HterminoIntervalo = ""
		HdurJornada = 0
		HperHorFlexivel = ""

		HtpIntervalo = 0
		HtpIntervaloAd1 = 0
		HdurIntervaloAd1 = 0
		HinicioIntervaloAd1 = ""
		HterminoIntervaloAd1 = ""

		HtpIntervaloAd2 = 0
		HdurIntervaloAd2 = 0
		HinicioIntervaloAd2 = ""
		HterminoIntervaloAd2 = ""

		HtpIntervaloAd3 = 0
		HdurIntervaloAd3 = 0
		HinicioIntervaloAd3 = ""
		HterminoIntervaloAd3 = ""

		HtpIntervaloAd4 = 0
		HdurIntervaloAd4 = 0
		HinicioIntervaloAd4 = ""
		HterminoIntervaloAd4 = ""

		HtpIntervaloAd5 = 0
		HdurIntervaloAd5 = 0
		HinicioIntervaloAd5 = ""
		HterminoIntervaloAd5 = ""

		HtpIntervaloAd6 = 0
		HdurIntervaloAd6 = 0
		HinicioIntervaloAd6 = ""
		HterminoIntervaloAd6 = ""

		HtpIntervaloAd7 = 0
		HdurIntervaloAd7 = 0
		HinicioIntervaloAd7 = ""
		HterminoIntervaloAd7 = ""

		HtpIntervaloAd8 = 0
		HdurIntervaloAd8 = 0
		HinicioIntervaloAd8 = ""
		HterminoIntervaloAd8 = ""


		Ssql = "SELECT * FROM ESO_S1050_TAB_HORARIO"
		' Single quotes in the text keys are doubled, so a code such as O'X becomes 'O''X' inside
		' the literal. The numeric branch number is concatenated as is.
		Ssql = Ssql & " WHERE CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
		Ssql = Ssql & " AND NroFilial = " & pNroFilial
		Ssql = Ssql & " AND CodJornada = '" & Replace(pCodJornada, "'", "''") & "'"
		Ssql = Ssql & " AND Exportado = 'S'"
		' Limits the search to the eSocial environment currently selected in gTipoAmbAtualeSocial,
		' so rows sent to another environment are ignored.
		Ssql = Ssql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
		Ssql = Ssql & " AND nroRecibo Is not Null"

		' For databases of class eboutros, only the Is Not Null receipt test applies. For every
		' other class, rows with an empty-string receipt are excluded as well.
		If CR77LibLogin.HSIS.BDClasse <> CR77LibCnxMgr.eClasseBD.eboutros Then
			Ssql = Ssql & " AND nroRecibo <> '' "
		End If

		' Newest first by generation date, then time, with receipt number as the last tie-breaker.
		' Only the first row is ever read, so this order decides which record counts as history.
		Ssql = Ssql & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nroRecibo DESC "

		Rch = CR77LibLogin.HSIS.BDConexao.Execute(Ssql)

		With Rch
			' No matching row means no previous record. The jump to L0 closes the recordset with
			' all fields still at their reset values.
			If .EOF Then
				bHistAnterior = False
				GoTo L0
			Else
				' Only the newest row is checked. If its Operacao is E or A, older rows are not
				' consulted, and the method exits with bHistAnterior False and empty fields.
				If .Fields("Operacao").Value = "E" Or .Fields("Operacao").Value = "A" Then
					bHistAnterior = False
					GoTo L0
				Else
					bHistAnterior = True
				End If
			End If

			' Each column follows the same rule: a null becomes "" for text and date fields or 0
			' for numeric ones, and any other value is copied unchanged.
			If IsNull6(.Fields("dtIniValidade").Value) Then
				HdtIniValidade = ""
			Else
				HdtIniValidade = .Fields("dtIniValidade").Value
			End If

			If IsNull6(.Fields("dtFimValidade").Value) Then
				HdtFimValidade = ""
			Else
				HdtFimValidade = .Fields("dtFimValidade").Value
			End If

			If IsNull6(.Fields("horaEntrada").Value) Then
				HhoraEntrada = ""
			Else
				HhoraEntrada = .Fields("horaEntrada").Value
			End If

			If IsNull6(.Fields("horaSaida").Value) Then
				HhoraSaida = ""
			Else
				HhoraSaida = .Fields("horaSaida").Value
			End If

			If IsNull6(.Fields("tpIntervalo").Value) Then
				HtpIntervalo = 0
			Else
				HtpIntervalo = .Fields("tpIntervalo").Value
			End If

			If IsNull6(.Fields("durIntervalo").Value) Then
				HdurIntervalo = 0
			Else
				HdurIntervalo = .Fields("durIntervalo").Value
			End If

			If IsNull6(.Fields("InicioIntervalo").Value) Then
				HinicioIntervalo = ""
			Else
				HinicioIntervalo = .Fields("InicioIntervalo").Value
			End If

			If IsNull6(.Fields("terminoIntervalo").Value) Then
				HterminoIntervalo = ""
			Else
				HterminoIntervalo = .Fields("terminoIntervalo").Value
			End If

			If IsNull6(.Fields("durJornada").Value) Then
				HdurJornada = 0
			Else
				HdurJornada = .Fields("durJornada").Value
			End If

			If IsNull6(.Fields("perHorFlexivel").Value) Then
				HperHorFlexivel = ""
			Else
				HperHorFlexivel = .Fields("perHorFlexivel").Value
			End If

			' From here on, the additional-interval columns are copied into the Short fields. A
			' non-numeric or out-of-range value raises a conversion error that is handled at L1.
			If IsNull6(.Fields("tpIntervaloAd1").Value) Then
				HtpIntervaloAd1 = 0
			Else
				HtpIntervaloAd1 = .Fields("tpIntervaloAd1").Value
			End If
			If IsNull6(.Fields("durIntervaloAd1").Value) Then
				HdurIntervaloAd1 = 0
			Else
				HdurIntervaloAd1 = .Fields("durIntervaloAd1").Value
			End If
			If IsNull6(.Fields("inicioIntervaloAd1").Value) Then
				HinicioIntervaloAd1 = ""
			Else
				HinicioIntervaloAd1 = .Fields("inicioIntervaloAd1").Value
			End If
			If IsNull6(.Fields("terminoIntervaloAd1").Value) Then
				HterminoIntervaloAd1 = ""
			Else
				HterminoIntervaloAd1 = .Fields("terminoIntervaloAd1").Value
			End If

			If IsNull6(.Fields("tpIntervaloAd2").Value) Then
				HtpIntervaloAd2 = 0
			Else
				HtpIntervaloAd2 = .Fields("tpIntervaloAd2").Value
			End If
			If IsNull6(.Fields("durIntervaloAd2").Value) Then
				HdurIntervaloAd2 = 0
			Else
				HdurIntervaloAd2 = .Fields("durIntervaloAd2").Value
			End If
			If IsNull6(.Fields("inicioIntervaloAd2").Value) Then
				HinicioIntervaloAd2 = ""
			Else
				HinicioIntervaloAd2 = .Fields("inicioIntervaloAd2").Value
			End If
			If IsNull6(.Fields("terminoIntervaloAd2").Value) Then
				HterminoIntervaloAd2 = ""
			Else
				HterminoIntervaloAd2 = .Fields("terminoIntervaloAd2").Value
			End If

			If IsNull6(.Fields("tpIntervaloAd3").Value) Then
				HtpIntervaloAd3 = 0
			Else
				HtpIntervaloAd3 = .Fields("tpIntervaloAd3").Value
			End If
			If IsNull6(.Fields("durIntervaloAd3").Value) Then
				HdurIntervaloAd3 = 0
			Else
				HdurIntervaloAd3 = .Fields("durIntervaloAd3").Value
			End If
			If IsNull6(.Fields("inicioIntervaloAd3").Value) Then
				HinicioIntervaloAd3 = ""
			Else
				HinicioIntervaloAd3 = .Fields("inicioIntervaloAd3").Value
			End If
			If IsNull6(.Fields("terminoIntervaloAd3").Value) Then
				HterminoIntervaloAd3 = ""
			Else
				HterminoIntervaloAd3 = .Fields("terminoIntervaloAd3").Value
			End If

			If IsNull6(.Fields("tpIntervaloAd4").Value) Then
				HtpIntervaloAd4 = 0
			Else
				HtpIntervaloAd4 = .Fields("tpIntervaloAd4").Value
			End If
			If IsNull6(.Fields("durIntervaloAd4").Value) Then
				HdurIntervaloAd4 = 0
			Else
				HdurIntervaloAd4 = .Fields("durIntervaloAd4").Value
			End If
			If IsNull6(.Fields("inicioIntervaloAd4").Value) Then
				HinicioIntervaloAd4 = ""
			Else
				HinicioIntervaloAd4 = .Fields("inicioIntervaloAd4").Value
			End If
			If IsNull6(.Fields("terminoIntervaloAd4").Value) Then
				HterminoIntervaloAd4 = ""
			Else
				HterminoIntervaloAd4 = .Fields("terminoIntervaloAd4").Value
			End If

			If IsNull6(.Fields("tpIntervaloAd5").Value) Then
				HtpIntervaloAd5 = 0
			Else
				HtpIntervaloAd5 = .Fields("tpIntervaloAd5").Value
			End If
			If IsNull6(.Fields("durIntervaloAd5").Value) Then
				HdurIntervaloAd5 = 0
			Else
				HdurIntervaloAd5 = .Fields("durIntervaloAd5").Value
			End If
			If IsNull6(.Fields("inicioIntervaloAd5").Value) Then
				HinicioIntervaloAd5 = ""
			Else
				HinicioIntervaloAd5 = .Fields("inicioIntervaloAd5").Value
			End If
			If IsNull6(.Fields("terminoIntervaloAd5").Value) Then
				HterminoIntervaloAd5 = ""
			Else
				HterminoIntervaloAd5 = .Fields("terminoIntervaloAd5").Value
			End If

			If IsNull6(.Fields("tpIntervaloAd6").Value) Then
				HtpIntervaloAd6 = 0
			Else
				HtpIntervaloAd6 = .Fields("tpIntervaloAd6").Value
			End If
			If IsNull6(.Fields("durIntervaloAd6").Value) Then
				HdurIntervaloAd6 = 0
			Else
				HdurIntervaloAd6 = .Fields("durIntervaloAd6").Value
			End If
			If IsNull6(.Fields("inicioIntervaloAd6").Value) Then
				HinicioIntervaloAd6 = ""
			Else
				HinicioIntervaloAd6 = .Fields("inicioIntervaloAd6").Value
			End If
			If IsNull6(.Fields("terminoIntervaloAd6").Value) Then
				HterminoIntervaloAd6 = ""
			Else
				HterminoIntervaloAd6 = .Fields("terminoIntervaloAd6").Value
			End If

			If IsNull6(.Fields("tpIntervaloAd7").Value) Then
				HtpIntervaloAd7 = 0
			Else
				HtpIntervaloAd7 = .Fields("tpIntervaloAd7").Value
			End If
			If IsNull6(.Fields("durIntervaloAd7").Value) Then
				HdurIntervaloAd7 = 0
			Else
				HdurIntervaloAd7 = .Fields("durIntervaloAd7").Value
			End If
			If IsNull6(.Fields("inicioIntervaloAd7").Value) Then
				HinicioIntervaloAd7 = ""
			Else
				HinicioIntervaloAd7 = .Fields("inicioIntervaloAd7").Value
			End If
			If IsNull6(.Fields("terminoIntervaloAd7").Value) Then
				HterminoIntervaloAd7 = ""
			Else
				HterminoIntervaloAd7 = .Fields("terminoIntervaloAd7").Value
			End If

			If IsNull6(.Fields("tpIntervaloAd8").Value) Then
				HtpIntervaloAd8 = 0
			Else
				HtpIntervaloAd8 = .Fields("tpIntervaloAd8").Value
			End If
			If IsNull6(.Fields("durIntervaloAd8").Value) Then
				HdurIntervaloAd8 = 0
			Else
				HdurIntervaloAd8 = .Fields("durIntervaloAd8").Value
			End If
			If IsNull6(.Fields("inicioIntervaloAd8").Value) Then
				HinicioIntervaloAd8 = ""
			Else
				HinicioIntervaloAd8 = .Fields("inicioIntervaloAd8").Value
			End If
			If IsNull6(.Fields("terminoIntervaloAd8").Value) Then
				HterminoIntervaloAd8 = ""
			Else
				HterminoIntervaloAd8 = .Fields("terminoIntervaloAd8").Value
			End If

		End With

' Common exit for the normal path, the early exits and the error handler. If the error came before
' Execute returned, Rch is Nothing and Close is skipped.
L0:
		If Not Rch Is Nothing Then Rch.Close()
		Rch = Nothing
		Exit Sub

L1:
		' The handler's result picks how to continue: 4 retries the failing statement, 5 skips it,
		' and any other value exits through L0. For example, if converting durIntervaloAd3 fails
		' and 5 is returned, HdurIntervaloAd3 keeps its reset 0 and reading continues with
		' inicioIntervaloAd3.
		Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaHistorico")
			Case 4
				Resume
			Case 5
				Resume Next
			Case Else
				Resume L0
		End Select
		Resume

	End Sub

End Class
