' Loads the list box with the distinct generation batches (date, time and branch) from the
' ESO_S1060_TAB_AMB_TRABALHO table for the competence typed as year then month. The competence is
' validated first, then turned into the month's first and last day. The query keeps rows for the
' current company and environment type generated up to the month end, newest first. Errors are
' shown in a message and then leave through the same cleanup label.
Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Class f77ESOS1060AmbTrabalho
	Inherits VBLibrary.VB6Form

	' Type Declarations
	Dim iExclGeracao As Boolean

	Private Sub sCarregaLista()
		On Error GoTo TrataErro

		Dim T As ADODB.Recordset
		Dim sSQL As String
		Dim iDia As Short
		Dim Ger As String
		Dim cab As Short
		Dim iMes As Short
		Dim iAno As Short
		Dim dIniComp As Object
		Dim dFinComp As Object

		cmdExportacao.Enabled = False
		iExclGeracao = False

		If Len6(txeCompet.ClipText) = 6 Then
			Ger = Microsoft.VisualBasic.Left(txeCompet.ClipText, 4) & Microsoft.VisualBasic.Right(txeCompet.ClipText, 2)

			If oLib.CR_fValidaCompetencia(Ger) <> CR_VAL_COMPETENCIA_OK Then
				X = oErr.CR_Msg(535, 16, "Crítica")
				txeCompet.SetFocus()
				GoTo Sai
			Else
				iAno = CShort(Microsoft.VisualBasic.Left(txeCompet.ClipText, 4))
				iMes = CShort(Microsoft.VisualBasic.Right(txeCompet.ClipText, 2))
				' For month 2 and year 2024 this builds "01/02/2024".
				dIniComp = Format6("01/" & Format6(iMes, "0#") & "/" & CStr(iAno), "dd/mm/yyyy")
				iDia = oLib.CR_fUltimoDiaMes(iMes, iAno)
				dFinComp = Format6(iDia & "/" & Format6(iMes, "0#") & "/" & CStr(iAno), "dd/mm/yyyy")

				lstLista.Clear()
				sSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
				sSQL = sSQL & " FROM ESO_S1060_TAB_AMB_TRABALHO"
				sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
				' Only the upper bound is filtered here; the loop below stops at rows older than
				' the month start.
				sSQL = sSQL & " AND DataGeracao  <= " & oLib.CR_FormatData(CStr(dFinComp), HSIS.BDClasse)
				sSQL = sSQL & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial

				sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

				T = HSIS.BDConexao.Execute(sSQL)

				If T.EOF = False Then
					cab = 0

					Do While T.EOF = False
						lstLista.AddItem(T.Fields("DataGeracao").Value & " - " & T.Fields("HoraGeracao").Value & " - " & Format6(T.Fields("NroFilial").Value, "000#"))
						' With rows newest first, the first row older than the month start is
						' still added before the loop ends.
						If VB6VariantMethods.DateDiff6("d", T.Fields("DataGeracao").Value, dIniComp) > 0 Then
							Exit Do
						End If
						T.MoveNext()
						cab = cab + 1
					Loop

				End If
			End If

		End If

Sai:
		' Reached by normal exit, the validation failure jump and Resume from the handler.
		FechaRecordset(T)
		MousePointer = 0
		Exit Sub

TrataErro:
		X = oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Competência", 0)
		Resume Sai

	End Sub

End Class
