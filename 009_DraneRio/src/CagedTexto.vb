Option Strict Off
Option Explicit On

''' <summary>
''' The lines of the CAGED file (records A header, B establishment, C movement; 240 columns) from the
''' CAGED_APOIO rows the CAGED screens store. A row keeps the record without its sequence number
''' (columns 17-21) and, for B, without the blank columns 32-36 and, for C, without the blank
''' columns 44-47 and 122-128; the line puts them back, the sequence being the line's place in its
''' file.
''' </summary>
Friend Module CagedTexto

    Public Function fLinhaCAGED(ByVal pTipoReg As String, ByVal pParte1 As String, ByVal pParte2 As String, ByVal pSeq As Integer) As String
        Dim sLinha As String = Left(pParte1 & Space(16), 16) & Format(pSeq, "00000")
        Select Case pTipoReg
            Case "B"
                ' The stored part ends with the DDD (column 155); fGeraRegB zero-fills the telephone.
                sLinha = sLinha & Left(pParte2, 10) & Space(5) & Mid(pParte2, 11, 119) & New String("0"c, 8)
            Case "C"
                sLinha = sLinha & Left(pParte2, 22) & Space(4) & Mid(pParte2, 23, 74) & Space(7) & Mid(pParte2, 97)
            Case Else
                sLinha = sLinha & pParte2
        End Select
        Return Left(sLinha & Space(240), 240)
    End Function

    ''' <summary>
    ''' Writes the CAGED file open as pArq from the CAGED_APOIO rows of pCagApoio (all companies' in a
    ''' global run, else the company's): the header A first, then each establishment B with its
    ''' movements C. 0 done, -1 failed (the error was shown).
    ''' </summary>
    Public Function fGravaTxCAGEDArquivo(ByVal pCagApoio As oCagedApoio, ByVal pArq As Short, ByVal pGlobal As Boolean) As Short
        Dim iSeq As Integer
        Dim iPassada As Short

        On Error GoTo fGravaTxCAGED_error
        fGravaTxCAGEDArquivo = 0
        For iPassada = 1 To 2
            With pCagApoio
                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .MontaSet(If(pGlobal, 1, 0))
                If .Retorno = 2 Then GoTo fGravaTxCAGED_falha
                Do While .Retorno = 0
                    ' Pass 1 writes the header, pass 2 the rest in establishment order.
                    If (iPassada = 1) = (.TipoReg = "A") Then
                        iSeq = iSeq + 1
                        VBLibrary.VB6FileMethods.FilePrintLine6(pArq, fLinhaCAGED(.TipoReg, .Parte1, .Parte2, iSeq))
                    End If
                    .LeProximo()
                Loop
            End With
        Next iPassada
        Exit Function

fGravaTxCAGED_error:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-Arquivo")
fGravaTxCAGED_falha:
        fGravaTxCAGEDArquivo = -1
    End Function

    ''' <summary>
    ''' The header A of a file holding one establishment: its totals (columns 139-143 B lines,
    ''' 144-148 C lines, i.e. 118 and 123 of the stored part) become that file's.
    ''' </summary>
    Public Function fParte2AFilial(ByVal pParte2 As String, ByVal pTotB As Integer, ByVal pTotC As Integer) As String
        Dim s As String = Left(pParte2 & Space(129), 129)
        Return Left(s, 117) & Format(pTotB, "00000") & Format(pTotC, "00000") & Mid(s, 128)
    End Function

End Module
