Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77Caged40Port768
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Writes the complete CAGED file (ArqCAGED, opened by cmdGeraCaged) from the CAGED_APOIO rows
    ''' stored by fGravaCAGED: the A header first, then each branch's B record followed by its C
    ''' records. Returns 0 when written and -1 on a read or write failure.
    ''' </summary>
    Private Function fGravaTxCAGED() As Short
        Dim sHeader() As String = Nothing
        Dim lstRegs As New List(Of String())
        Dim iNrLinha As Integer

        On Error GoTo TrataErros

        fGravaTxCAGED = fLeApoioCAGED(sHeader, lstRegs)
        If fGravaTxCAGED = -1 Then Exit Function

        If Not sHeader Is Nothing Then
            iNrLinha = iNrLinha + 1
            VB6FileMethods.FilePrintLine6(ArqCAGED, fMontaLinhaCAGED(sHeader(2), sHeader(3), sHeader(4), iNrLinha))
        End If
        For Each sReg As String() In lstRegs
            iNrLinha = iNrLinha + 1
            VB6FileMethods.FilePrintLine6(ArqCAGED, fMontaLinhaCAGED(sReg(2), sReg(3), sReg(4), iNrLinha))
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
    ''' Writes one CAGED file per company and branch. The name chosen in the dialog carries
    ''' "Emp_Filial", which becomes the company code and the branch number (CGED2024_001_2.M03).
    ''' Each file opens with the A header, whose B and C totals count that branch only, then the
    ''' branch's B record and its C records. Returns 0 when written and -1 on failure.
    ''' </summary>
    Private Function fGravaTxCAGEDFilial() As Short
        Dim sHeader() As String = Nothing
        Dim lstRegs As New List(Of String())
        Dim sNomeArq As String
        Dim sChave As String = ""
        Dim iArq As Short
        Dim iNrLinha As Integer
        Dim iTotC As Integer
        Dim ind As Integer
        Dim i As Integer
        Dim sLinhaA As String

        On Error GoTo TrataErros

        fGravaTxCAGEDFilial = fLeApoioCAGED(sHeader, lstRegs)
        If fGravaTxCAGEDFilial = -1 Or sHeader Is Nothing Then Exit Function

        ind = 0
        Do While ind < lstRegs.Count
            sChave = lstRegs(ind)(0) & "_" & lstRegs(ind)(1)
            iTotC = 0
            i = ind
            Do While i < lstRegs.Count
                If lstRegs(i)(0) & "_" & lstRegs(i)(1) <> sChave Then Exit Do
                If lstRegs(i)(2) = "C" Then iTotC = iTotC + 1
                i = i + 1
            Loop

            sNomeArq = CMDialog1.FileName
            If InStr(sNomeArq, "Emp_Filial") > 0 Then
                sNomeArq = Replace(sNomeArq, "Emp_Filial", sChave)
            Else
                sNomeArq = sNomeArq & "_" & sChave
            End If
            iArq = VB6FileMethods.FreeFile6(0)
            VB6FileMethods.FileOpen6(iArq, sNomeArq, OpenMode.Output, OpenAccess.Default, OpenShare.Default, 240)

            ' Header columns 139-143 and 144-148 hold the B and C totals (Parte2 positions 118-127).
            sLinhaA = VB.Left(sHeader(4) & Space(129), 129)
            sLinhaA = VB.Left(sLinhaA, 117) & VB6Methods.Format6(1, "00000", 0, 0) & VB6Methods.Format6(iTotC, "00000", 0, 0) & Mid(sLinhaA, 128)
            iNrLinha = 1
            VB6FileMethods.FilePrintLine6(iArq, fMontaLinhaCAGED("A", sHeader(3), sLinhaA, iNrLinha))
            Do While ind < i
                iNrLinha = iNrLinha + 1
                VB6FileMethods.FilePrintLine6(iArq, fMontaLinhaCAGED(lstRegs(ind)(2), lstRegs(ind)(3), lstRegs(ind)(4), iNrLinha))
                ind = ind + 1
            Loop
            VB6FileMethods.FileClose6(iArq)
        Loop

        Exit Function
TrataErros:
        Dim iResp As Short = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-Arquivo Filial")
        Select Case iResp
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGravaTxCAGEDFilial = -1
    End Function

    ''' <summary>
    ''' Reads CAGED_APOIO (all companies in a global run, else sCodEmp) ordered by company, branch,
    ''' type and sequence: the A header into pHeader and every B and C row into pRegs, each as
    ''' company, branch, type, Parte1, Parte2. Returns 0, or -1 when the read fails.
    ''' </summary>
    Private Function fLeApoioCAGED(ByRef pHeader() As String, ByVal pRegs As List(Of String())) As Short
        Dim iModo As Short

        If chkGlobal.Value = VBRUN.CheckBoxConstants.vbChecked Then iModo = 1 Else iModo = 0
        With oCagApoio
            .CodEmpresa = sCodEmp
            .MontaSet(iModo)
            Do While .Retorno = 0
                If .TipoReg = "A" Then
                    pHeader = New String() {.CodEmpresa, CStr(.NroFilial), .TipoReg, .Parte1, .Parte2}
                Else
                    pRegs.Add(New String() {.CodEmpresa, CStr(.NroFilial), .TipoReg, .Parte1, .Parte2})
                End If
                .LeProximo()
            Loop
            If .Retorno = 2 Then
                fLeApoioCAGED = -1
                Exit Function
            End If
        End With
        fLeApoioCAGED = 0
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

        sParte2 = VB.Left(pParte2 & Space(181), 181)
        sLinha = VB.Left(pParte1 & Space(16), 16) & VB6Methods.Format6(pNrLinha, "00000", 0, 0)
        Select Case pTpReg
            Case "A"
                sLinha = sLinha & VB.Left(sParte2, 129)
            Case "B"
                sLinha = sLinha & VB.Left(sParte2, 10) & Space(5) & Mid(sParte2, 11, 119) & VB6Methods.String6(8, "0")
            Case "C"
                sLinha = sLinha & VB.Left(sParte2, 22) & Space(4) & Mid(sParte2, 23, 74) & Space(7) & Mid(sParte2, 97)
        End Select
        fMontaLinhaCAGED = VB.Left(sLinha & Space(240), 240)
    End Function

End Class
