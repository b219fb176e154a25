Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77Caged40
	Inherits VBLibrary.VB6Form

	''' <summary>
	''' Writes the CAGED file (ArqCAGED, opened by cmdGeraCaged) from the CAGED_APOIO rows that
	''' fGravaCAGED stored: the A header first, then each branch's B record followed by its C
	''' records. Returns 0 when written and -1 on a read or write failure.
	''' </summary>
	Private Function fGravaTxCAGED() As Short
		Dim iPasso As Short
		Dim iModo As Short
		Dim iNrLinha As Integer

		On Error GoTo TrataErros

		fGravaTxCAGED = 0
		' A global run keeps the rows of every company; a single run only those of sCodEmp.
		If chkGlobal.Value = VBRUN.CheckBoxConstants.vbChecked Then iModo = 1 Else iModo = 0

		' The set comes ordered by company, branch, type and sequence. The header is stored under
		' the logged-in company and branch 0, so the first pass writes it and the second pass
		' writes the B and C records.
		For iPasso = 1 To 2
			With oCagApoio
				.CodEmpresa = sCodEmp
				.MontaSet(iModo)
				Do While .Retorno = 0
					If (iPasso = 1) = (.TipoReg = "A") Then
						iNrLinha = iNrLinha + 1
						VB6FileMethods.FilePrintLine6(ArqCAGED, fMontaLinhaCAGED(.TipoReg, .Parte1, .Parte2, iNrLinha))
					End If
					.LeProximo()
				Loop
				If .Retorno = 2 Then
					fGravaTxCAGED = -1
					Exit Function
				End If
			End With
		Next

		Exit Function
TrataErros:
		Dim iResp As Short = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-Arquivo")
		Select Case iResp
			Case 4
				Resume
			Case 5
				Resume Next
		End Select
		fGravaTxCAGED = -1
	End Function

	''' <summary>
	''' Rebuilds one 240-column line from the two stored parts. fGravaCAGED leaves out columns
	''' 17-21 (the sequence, written here as the line number) and the blank or zero columns of
	''' fGeraRegB (filler 32-36, telephone 156-163) and fGeraRegC (filler 44-47 and
	''' 122-128); every other column comes from Parte1 and Parte2, and blanks end the line.
	''' </summary>
	Private Function fMontaLinhaCAGED(ByVal pTpReg As String, ByVal pParte1 As String, ByVal pParte2 As String, ByVal pNrLinha As Integer) As String
		Dim sLinha As String
		Dim sParte2 As String

		sParte2 = VB.Left(pParte2 & Space(129), 129)
		sLinha = VB.Left(pParte1 & Space(16), 16) & VB6Methods.Format6(pNrLinha, "00000", 0, 0)
		Select Case pTpReg
			Case "A"
				sLinha = sLinha & sParte2
			Case "B"
				sLinha = sLinha & VB.Left(sParte2, 10) & Space(5) & Mid(sParte2, 11, 119) & VB6Methods.String6(8, "0")
			Case "C"
				sLinha = sLinha & VB.Left(sParte2, 22) & Space(4) & Mid(sParte2, 23, 74) & Space(7) & Mid(sParte2, 97)
		End Select
		fMontaLinhaCAGED = VB.Left(sLinha & Space(240), 240)
	End Function

End Class
