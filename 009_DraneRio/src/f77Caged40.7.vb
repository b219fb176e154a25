Option Strict Off
Option Explicit On

Partial Friend Class f77Caged40

    ''' <summary>
    ''' Writes the CAGED file opened as ArqCAGED from the CAGED_APOIO rows (all companies' in a
    ''' global run, else the company's): the header A first, then each establishment B with its
    ''' movements C. 0 done, -1 failed (the error was shown).
    ''' </summary>
    Private Function fGravaTxCAGED() As Short
        Dim iSeq As Integer
        Dim iPassada As Short

        On Error GoTo fGravaTxCAGED_error
        fGravaTxCAGED = 0
        For iPassada = 1 To 2
            With oCagApoio
                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .MontaSet(If(chkGlobal.Value = VBRUN.CheckBoxConstants.vbChecked, 1, 0))
                If .Retorno = 2 Then GoTo fGravaTxCAGED_falha
                Do While .Retorno = 0
                    ' Pass 1 writes the header, pass 2 the rest in establishment order.
                    If (iPassada = 1) = (.TipoReg = "A") Then
                        iSeq = iSeq + 1
                        VB6FileMethods.FilePrintLine6(ArqCAGED, fLinhaCAGED(.TipoReg, .Parte1, .Parte2, iSeq))
                    End If
                    .LeProximo()
                Loop
            End With
        Next iPassada
        Exit Function

fGravaTxCAGED_error:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-Arquivo")
fGravaTxCAGED_falha:
        fGravaTxCAGED = -1
    End Function

End Class
