' Builds one fixed-width type 14 record with a worker's identity and address for the current
' employee and saves it through oSefip. It returns early when chkGrAlt is off, when chkRec13Sal is
' on, when the category is outside 01 to 07, or when the employee's address equals the address in
' dsetrml. Identity fields come from dsetrmo or dsetrml depending on vrDespr_hre, but the address
' always comes from dsetrmo. A save or runtime failure returns -1 and a success sets GrTp1012.
Imports VBLibrary.VB6Methods

Partial Class f77Gfip8Rateio
    Inherits VBLibrary.VB6Form

    'LINKAR OS ITENS DO ARRAY COM OS CONTROLES*********************************************


    Private Function fGeraReg14() As Short
        On Error GoTo Erro_Renamed
        Dim Cep As String
        Dim ErrResult As Short
        Cep = ""
        ' Early exits return 0, the Short default, just like a successful write, and leave
        ' GrTp1012 untouched; only -1 marks a failure.
        If chkGrAlt.Value = 0 Then Exit Function
        If chkRec13Sal.Value = 1 Then Exit Function
        Select Case Trim(CategTrab)
            Case "01", "02", "03", "04", "05", "06", "07"
            Case Else
                Exit Function
        End Select
        ' Despite its name, Cep holds the street line: street type, street, number and complement,
        ' with accents removed and cut to 50 characters, the width of sfp14Ender. For example,
        ' type "RUA", street "A", number "10" and an empty complement give "RUA A 10 " with its
        ' trailing space.
        Cep = Left(oLib.CR_fEliminaAcentos(oModObj.CR_fGetCodPteCarac("TPLOGRAD", dsetrmo.Fields("PESESEndTpLogradouro"), 0) & " " & dsetrmo.Fields("pesEndRua").Value & " " & dsetrmo.Fields("pesEndNumero").Value & " " & dsetrmo.Fields("pesEndComplem").Value, True), 50)
        'nao exporta para xml se endereco do acordo coletivo for o mesmo da filial
        If dsetrml.EOF = True Then
        Else 'O if abaixo vai mandar o end. da filial para o xml
            ' The record is skipped only when all five parts match exactly, and accents are
            ' removed only on the dsetrmo side. An empty dsetrml (EOF) never skips the record.
            If Cep = dsetrml.Fields("rmlEndLograd").Value Then
                If oLib.CR_fEliminaAcentos(dsetrmo.Fields("pesEndBairro").Value, True) = dsetrml.Fields("rmlEndBairro").Value Then
                    If oLib.CR_fEliminaAcentos(dsetrmo.Fields("pesEndCidade").Value, True) = dsetrml.Fields("rmlEndCidade").Value Then
                        If dsetrmo.Fields("pesEndEstado").Value = dsetrml.Fields("rmlEndEstado").Value Then
                            If dsetrmo.Fields("pesEndCEP").Value = dsetrml.Fields("rmlEndCEP").Value Then Exit Function
                        End If
                    End If
                End If
            End If
        End If
        ' Every field is blanked to its width first, so fields that a branch below leaves unset
        ' still keep the fixed layout.
        Reg14.sfp14TpReg = "14"
        If opTpProc(0).Value = True Then Reg14.sfp14TpInscr = tipo_inscr Else Reg14.sfp14TpInscr = tipoFilial
        ' Left-pads with zeros to 14 characters, so "123" becomes "00000000000123"; a longer value
        ' keeps its rightmost 14 characters.
        Reg14.sfp14NrInscr = Right("00000000000000" & inscr_empr, 14)
        Reg14.sfp14Fill1 = String6(36, "0")
        Reg14.sfp14NrFun = Space(11)
        Reg14.sfp14DtAdm = Space(8)
        Reg14.sfp14CatTrab = Space(2)
        Reg14.sfp14NoFun = Space(70)
        Reg14.sfp14NCart = Space(7)
        Reg14.sfp14SCart = Space(5)
        Reg14.sfp14Ender = Space(50)
        Reg14.sfp14Bairr = Space(20)
        Reg14.sfp14CdCep = Space(8)
        Reg14.sfp14Cidad = Space(20)
        Reg14.sfp14Estad = Space(2)
        Reg14.sfp14Fill2 = Space(103)
        Reg14.sfp14FinalLin = "*"
        Reg14.sfp14CatTrab = CategTrab
        ' When vrDespr_hre is 1, PIS, admission date, name and work card come from dsetrmo; any
        ' other value takes them from dsetrml.
        If vrDespr_hre = 1 Then
            Reg14.sfp14NrFun = Format6(dsetrmo.Fields("pfiPISNumeroDigito").Value, "@@@@@@@@@@@", 0, 0)
            'Data de Admissão
            Select Case Trim(CategTrab)
                Case "01", "03", "04", "05", "06", "07"
                    ' Builds ddmmyyyy, so 5 March 2021 gives "05" & "03" & "2021" = "05032021".
                    ' Category 02 keeps eight blanks.
                    dd = Format6(Microsoft.VisualBasic.DateAndTime.Day(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
                    mm = Format6(Microsoft.VisualBasic.DateAndTime.Month(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
                    aa = Microsoft.VisualBasic.DateAndTime.Year(dsetrmo.Fields("pfuDtInicioContrato").Value)
                    Reg14.sfp14DtAdm = dd & mm & aa
                Case Else
                    Reg14.sfp14DtAdm = Space(8)
            End Select
            Reg14.sfp14NoFun = fElimMaiEsp(dsetrmo.Fields("pesNomeExtenso").Value)
            Select Case Trim(CategTrab)
                Case "01", "02", "03", "04", "06", "07"
                    ' The number keeps 7 digits and the series keeps the rightmost 5 digits after
                    ' zero padding. Category 05 gets blanks instead.
                    Reg14.sfp14NCart = Right("0000000" & dsetrmo.Fields("pfiCTPSNumero").Value, 7)
                    Reg14.sfp14SCart = Right("0000000" & dsetrmo.Fields("pfiCTPSSerie").Value, 5)
                Case Else
                    Reg14.sfp14NCart = Space(7)
                    Reg14.sfp14SCart = Space(5)
            End Select
        Else
            Reg14.sfp14NrFun = Format6(dsetrml.Fields("rmlPIS").Value, "@@@@@@@@@@@", 0, 0)
            'Data de Admissão
            Select Case Trim(CategTrab)
                Case "01", "03", "04", "05", "06", "07"
                    dd = Format6(Microsoft.VisualBasic.DateAndTime.Day(dsetrml.Fields("rmlDtAdmissao").Value), "0#", 0, 0)
                    mm = Format6(Microsoft.VisualBasic.DateAndTime.Month(dsetrml.Fields("rmlDtAdmissao").Value), "0#", 0, 0)
                    aa = Microsoft.VisualBasic.DateAndTime.Year(dsetrml.Fields("rmlDtAdmissao").Value)
                    Reg14.sfp14DtAdm = dd & mm & aa
                Case Else
                    Reg14.sfp14DtAdm = Space(8)
            End Select
            Reg14.sfp14NoFun = fElimMaiEsp(dsetrml.Fields("rmlNomeColab").Value)
            Select Case Trim(CategTrab)
                Case "01", "02", "03", "04", "06", "07"
                    Reg14.sfp14NCart = Right("0000000" & dsetrml.Fields("rmlCTPSNumero").Value, 7)
                    Reg14.sfp14SCart = Right("0000000" & dsetrml.Fields("rmlCTPSSerie").Value, 5)
                Case Else
                    Reg14.sfp14NCart = Space(7)
                    Reg14.sfp14SCart = Space(5)
            End Select
        End If

        Reg14.sfp14Ender = fElimMaiEsp(Cep)
        Reg14.sfp14Bairr = fElimMaiEsp(dsetrmo.Fields("pesEndBairro").Value)
        Reg14.sfp14CdCep = dsetrmo.Fields("pesEndCEP").Value
        Reg14.sfp14Cidad = fElimMaiEsp(dsetrmo.Fields("pesEndCidade").Value)
        Reg14.sfp14Estad = dsetrmo.Fields("pesEndEstado").Value
        Reg14.sfp14Fill2 = Space(103)
        Reg14.sfp14FinalLin = "*"
        sAjustaRegFixo(Reg14)
        ' The concatenation order fixes the record layout, and Parte1 and Parte2 below split it at
        ' position 250.
        Reg14Tx = Reg14.sfp14TpReg & Reg14.sfp14TpInscr & Reg14.sfp14NrInscr
        Reg14Tx = Reg14Tx & Reg14.sfp14Fill1 & Reg14.sfp14NrFun & Reg14.sfp14DtAdm
        Reg14Tx = Reg14Tx & Reg14.sfp14CatTrab
        Reg14Tx = Reg14Tx & Reg14.sfp14NoFun & Reg14.sfp14NCart
        Reg14Tx = Reg14Tx & Reg14.sfp14SCart & Reg14.sfp14Ender & Reg14.sfp14Bairr
        Reg14Tx = Reg14Tx & Reg14.sfp14CdCep & Reg14.sfp14Cidad & Reg14.sfp14Estad
        Reg14Tx = Reg14Tx & Reg14.sfp14Fill2 & Reg14.sfp14FinalLin
        With oSefip
            .CodEmpresa = sCodEmp
            .TpEmp = CShort(Reg14.sfp14TpInscr)
            .Inscr = Right("00000000000000" & inscr_empr, 14)
            .TpTom = 0
            .InscrTom = String6(14, "0")
            .AgrupReg = 2
            .PisPasep = Reg14.sfp14NrFun
            ' Reorders ddmmyyyy into yyyymmdd, so "05032021" becomes "20210305"; a blank date
            ' stays eight spaces.
            .Admissao = Right(Reg14.sfp14DtAdm, 4) & Mid(Reg14.sfp14DtAdm, 3, 2) & Left(Reg14.sfp14DtAdm, 2)
            .CategTrab = Reg14.sfp14CatTrab
            .TpReg = "14"
            .NrReg = "0"
            ' Parte1 holds positions 1 to 250 and Parte2 holds positions 251 to 360.
            .Parte1 = Left(Reg14Tx, 250)
            .Parte2 = Mid(Reg14Tx, 251, 110)
            .Salva()
            ' A nonzero Retorno after Salva is logged and returns -1 without setting GrTp1012.
            If .Retorno <> 0 Then
                ErrResult = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip - Reg14 - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
                fGeraReg14 = -1
                Exit Function
            End If
        End With
        GrTp1012 = True
        Exit Function
Erro_Renamed:
        ErrResult = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip - Reg14 - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
        ' Result 4 retries the failing line and 5 continues after it; any other result falls
        ' through and returns -1.
        Select Case ErrResult
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraReg14 = -1
    End Function
    
End Class
