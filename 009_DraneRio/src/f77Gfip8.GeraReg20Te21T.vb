' Builds the fixed-width text lines for record types 20 and 21 from the Reg20 and Reg21 structures
' and saves each through oSefip. Both functions do nothing and return 0 when GrTp2021 is False,
' and fGeraReg21T acts only for eight codes in txCodRec. Errors go to CR77Lib.oErr.CR_TrataErros,
' whose answer decides whether to retry, skip or return -1.
Option Strict Off
Option Explicit On
Imports VBLibrary
Partial Friend Class f77Gfip8
    Inherits VB6Form

    Private Function fGeraReg20T() As Short

        On Error GoTo Trata_Erro

        If GrTp2021 = False Then
            fGeraReg20T = 0
            Exit Function
        End If

        ' Only when the box is unchecked is the amount rebuilt from TtSalFam. Otherwise the value
        ' already in sfp20SalFam is kept.
        If chkRec13Sal.Value = 0 Then
            ' Drops the decimal point from the 16-character mask result. For example, 1234.5 gives
            ' "0000000001234.50", and joining the left 13 and right 2 characters gives
            ' "000000000123450".
            Reg20.sfp20SalFam = Strings.Left(VB6Methods.Format6(TtSalFam, "0000000000000.00", 0, 0), 13) & Strings.Right(VB6Methods.Format6(TtSalFam, "0000000000000.00", 0, 0), 2)
        End If

        sAjustaRegFixo(Reg20)
        ' The order of concatenation sets each field's position in the line, so moving one field
        ' shifts every field after it.
        Reg20Tx = Reg20.sfp20TpReg & Reg20.sfp20TpInscr & Reg20.sfp20NrInscr
        Reg20Tx = Reg20Tx & Reg20.sfp20TpInscrTom & Reg20.sfp20NrInscrTom & Reg20.sfp20Fill1
        Reg20Tx = Reg20Tx & Reg20.sfp20NoEmpTom & Reg20.sfp20Lograd & Reg20.sfp20Bairro
        Reg20Tx = Reg20Tx & Reg20.sfp20CdCep & Reg20.sfp20Cidade & Reg20.sfp20UF
        Reg20Tx = Reg20Tx & Reg20.sfp20CodGPS
        Reg20Tx = Reg20Tx & Reg20.sfp20SalFam
        Reg20Tx = Reg20Tx & Reg20.sfp20ContrDesc & Reg20.sfp20IdVlrNP & Reg20.sfp20VlrDevPrev
        Reg20Tx = Reg20Tx & Reg20.sfp20VlrRetTom & Reg20.sfp20VlrFatTom & Reg20.sfp20Fill2
        Reg20Tx = Reg20Tx & Reg20.sfp20Fill3
        Reg20Tx = Reg20Tx & Reg20.sfp20FinalLin

        With oSefip
            .CodEmpresa = sCodEmp
            ' A non-numeric inscription type makes CType raise an error, which is handled at
            ' Trata_Erro.
            .TpEmp = CType(Reg20.sfp20TpInscr, Short)
            ' Pads inscr_empr with zeros to 14 characters, so "123" becomes "00000000000123".
            ' Longer values keep only their last 14 characters.
            .Inscr = Strings.Right("00000000000000" & inscr_empr, 14)
            .TpTom = CType(Reg20.sfp20TpInscrTom, Short)
            .AgrupReg = 0
            .InscrTom = Reg20.sfp20NrInscrTom
            .PisPasep = VB6Methods.String6(11, "0")
            .Admissao = VB6Methods.String6(10, "0")
            .CategTrab = "00"
            .TpReg = "20"
            .NrReg = "0"
            ' Characters 1 to 250 go to Parte1 and 251 to 360 to Parte2. Anything past 360 is not
            ' stored.
            .Parte1 = Strings.Left(Reg20Tx, 250)
            .Parte2 = Mid(Reg20Tx, 251, 110)
            .Salva()
            ' A failed save is still reported to the handler, but its answer is overwritten with
            ' -1.
            If .Retorno <> 0 Then
                fGeraReg20T = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sefip-Reg21T Nr:" & inscr_empr & "/" & Reg20.sfp20NrInscrTom)
                fGeraReg20T = -1
                Exit Function
            End If
        End With
        fGeraReg20T = 0

        Exit Function

Trata_Erro:

        fGeraReg20T = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sefip-Reg21T Nr:" & inscr_empr & "/" & Reg20.sfp20NrInscrTom)
        ' Answer 4 re-runs the failing statement and 5 continues after it. Any other answer
        ' returns -1.
        Select Case fGeraReg20T
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraReg20T = -1

    End Function

    Private Function fGeraReg21T() As Short

        On Error GoTo Trata_Erro

        Select Case txCodRec.Text
            ' Receipt codes outside this list skip the record and fall through to return 0.
            Case "130", "135", "150", "155", "211", "317", "337", "608"
                If GrTp2021 = False Then
                    fGeraReg21T = 0
                    Exit Function
                End If

                sAjustaRegFixo(Reg21)
                Reg21Tx = Reg21.sfp21TpReg & Reg21.sfp21TpInscr & Reg21.sfp21NrInscr
                Reg21Tx = Reg21Tx & Reg21.sfp21TpInscrTom & Reg21.sfp21NrInscrTom
                Reg21Tx = Reg21Tx & Reg21.sfp21Fill1
                Reg21Tx = Reg21Tx & Reg21.sfp21CompValor
                Reg21Tx = Reg21Tx & Reg21.sfp21CompPerIn & Reg21.sfp21CompPerFim & Reg21.sfp21RecCompAntSeg
                Reg21Tx = Reg21Tx & Reg21.sfp21RecCompAntOutr & Reg21.sfp21ParcelFGTSCatA
                Reg21Tx = Reg21Tx & Reg21.sfp21ParcelFGTSCatB & Reg21.sfp21ParcelFGTSRec
                Reg21Tx = Reg21Tx & Reg21.sfp21Fill2 & Reg21.sfp21FinalLin

                With oSefip
                    .CodEmpresa = sCodEmp
                    .TpEmp = CType(Reg21.sfp21TpInscr, Short)
                    .Inscr = Strings.Right("00000000000000" & inscr_empr, 14)
                    .TpTom = CType(Reg21.sfp21TpInscrTom, Short)
                    .InscrTom = Reg21.sfp21NrInscrTom
                    .AgrupReg = 0
                    .PisPasep = VB6Methods.String6(11, "0")
                    .Admissao = VB6Methods.String6(10, "0")
                    .CategTrab = "00"
                    .TpReg = "21"
                    .NrReg = "0"
                    .Parte1 = Strings.Left(Reg21Tx, 250)
                    .Parte2 = Mid(Reg21Tx, 251, 110)
                    .Salva()
                    If .Retorno <> 0 Then
                        fGeraReg21T = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sefip-Reg21T Nr:" & inscr_empr & "/" & Reg21.sfp21NrInscrTom)
                        fGeraReg21T = -1
                        Exit Function
                    End If
                End With
        End Select
        fGeraReg21T = 0

        Exit Function

Trata_Erro:

        fGeraReg21T = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sefip-Reg21T Nr:" & inscr_empr & "/" & Reg21.sfp21NrInscrTom)
        Select Case fGeraReg21T
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraReg21T = -1

    End Function

End Class
