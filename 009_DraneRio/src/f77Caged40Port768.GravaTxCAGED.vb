Option Strict Off
Option Explicit On

Partial Friend Class f77Caged40Port768

    ''' <summary>The CAGED file opened as ArqCAGED, from this screen's CAGED_APOIO rows (CagedTexto).</summary>
    Private Function fGravaTxCAGED() As Short
        fGravaTxCAGED = fGravaTxCAGEDArquivo(oCagApoio, ArqCAGED, chkGlobal.Value = CheckBoxConstants.vbChecked)
    End Function

    ''' <summary>
    ''' One CAGED file per establishment, named as the one chosen in the dialog with "Emp" and
    ''' "Filial" replaced by the company code and the branch number (CGED2024_01_3.M03). Each holds
    ''' the header A, with that file's totals, and the establishment's B and C lines.
    ''' 0 done, -1 failed (the error was shown).
    ''' </summary>
    Private Function fGravaTxCAGEDFilial() As Short
        Dim sTipo As New List(Of String)
        Dim sParte1 As New List(Of String)
        Dim sParte2 As New List(Of String)
        Dim sChave As New List(Of String)
        Dim sParte1A As String = ""
        Dim sParte2A As String = ""
        Dim sPasta As String
        Dim sNome As String
        Dim iArq As Short
        Dim i As Integer
        Dim j As Integer
        Dim iSeq As Integer
        Dim iTotC As Integer

        On Error GoTo fGravaTxCAGEDFilial_error
        fGravaTxCAGEDFilial = 0

        With oCagApoio
            .CodEmpresa = HSIS.CodEmpresa
            .MontaSet(If(chkGlobal.Value = CheckBoxConstants.vbChecked, 1, 0))
            If .Retorno = 2 Then GoTo fGravaTxCAGEDFilial_falha
            Do While .Retorno = 0
                If .TipoReg = "A" Then
                    sParte1A = .Parte1
                    sParte2A = .Parte2
                Else
                    sTipo.Add(.TipoReg)
                    sParte1.Add(.Parte1)
                    sParte2.Add(.Parte2)
                    sChave.Add(.CodEmpresa & "_" & .NroFilial)
                End If
                .LeProximo()
            Loop
        End With

        sPasta = System.IO.Path.GetDirectoryName(CMDialog1.FileName)
        sNome = System.IO.Path.GetFileName(CMDialog1.FileName)
        i = 0
        Do While i < sChave.Count
            ' Rows come by company and branch: i..j-1 are one establishment's.
            j = i
            iTotC = 0
            Do While j < sChave.Count AndAlso sChave(j) = sChave(i)
                If sTipo(j) = "C" Then iTotC = iTotC + 1
                j = j + 1
            Loop
            iArq = VB6FileMethods.FreeFile6(0)
            VB6FileMethods.FileOpen6(iArq, System.IO.Path.Combine(sPasta, Replace(sNome, "Emp_Filial", sChave(i))), OpenMode.Output, OpenAccess.Default, OpenShare.Default, 240)
            iSeq = 1
            VB6FileMethods.FilePrintLine6(iArq, fLinhaCAGED("A", sParte1A, fParte2AFilial(sParte2A, 1, iTotC), iSeq))
            Do While i < j
                iSeq = iSeq + 1
                VB6FileMethods.FilePrintLine6(iArq, fLinhaCAGED(sTipo(i), sParte1(i), sParte2(i), iSeq))
                i = i + 1
            Loop
            VB6FileMethods.FileClose6(iArq)
        Loop
        Exit Function

fGravaTxCAGEDFilial_error:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-Arquivo por Filial")
fGravaTxCAGEDFilial_falha:
        fGravaTxCAGEDFilial = -1
    End Function

End Class
