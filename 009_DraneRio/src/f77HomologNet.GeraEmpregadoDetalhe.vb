' Builds the per-employee detail records of a termination export from the current dsetgro row.
' fGeraEmpregadoDetalhe first stamps the shared oHmlgDet object with company, generation date and
' time, branch, person, competence and termination type. It then walks indices 1 to 200, copying
' each index's start and end tags from TbHmlg, and for indices 1 to 42 it derives one value from
' row columns, code lookups or oEstCUs user-field lookups, handing each value off through
' GravaRegDetalhe. Several tags are optional and produce no record when their source is null,
' blank or not applicable. Errors go to CR77Lib.oErr.CR_TrataErros, whose answer decides between
' retrying, skipping or failing.
Option Strict Off
Option Explicit On
Partial Friend Class f77HomologNet
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Returns True only when the loop runs to its end; every early Exit Function, taken when
    ''' GravaRegDetalhe returns False, leaves the default False result.
    ''' </summary>
    Private Function fGeraEmpregadoDetalhe() As Boolean

        Dim Tst As New Stack(Of Integer)
        Dim iRet As Integer
        Dim nLen As Short
        Dim sBuffer, sCBO, sCodCargo, sPenAlim, sBuffer6 As String
        Dim Index As Integer
        Dim sInform As String
        Dim sData As String
        Dim sPrpNet As String
        Dim dataterm As String

        sCodCargo = "" : sCBO = "" : sPenAlim = "" : sBuffer6 = ""

        On Error GoTo Trata_Erro

        With oHmlgDet

            ' These header fields are set once, outside the loop, so every record for this
            ' employee shares them; only the tags and Informacao change per index.
            .CodEmpresa = sCodEmp
            .DataGeracao = DataChave
            .HoraGeracao = HoraChave
            .NroFilial = dsetgro!grtNroFilial.Value
            .CodPessoa = dsetgro!grtCodPessoa.Value
            .Competencia = llCompetencia
            .TipoRescisao = iTipoRescisao

            ' TbHmlg is read at every index from 1 to 200, including those past 42 that write
            ' nothing. GravaRegDetalhe takes no arguments and is only called after the tags and
            ' Informacao for the current index are set on oHmlgDet.
            For Index = 1 To 200

                .TagInicio = TbHmlg(Index).TagInicio
                .TagFim = TbHmlg(Index).TagFim

                ' Informacao is not reset between indices, so a case that skips writing leaves the
                ' previous value on oHmlgDet but makes no GravaRegDetalhe call.
                Select Case Index
                    Case 1
                        .Informacao = ""
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 2
                        ' Left-pads the PIS to 11 characters: a 10-digit value "1234567890"
                        ' becomes "01234567890", and a longer value keeps only its last 11
                        ' characters.
                        .Informacao = Microsoft.VisualBasic.Right("00000000000" & dsetgro!pfiPISNumeroDigito.Value, 11)
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 3
                        ' CPF is optional: a null or blank column produces no record for this tag
                        ' at all.
                        If Not VBLibrary.VB6VariantMethods.IsNull6(dsetgro!pfiCPFNumeroDigito.Value) AndAlso Trim(dsetgro!pfiCPFNumeroDigito.Value) <> "" Then
                            .Informacao = Microsoft.VisualBasic.Right("00000000000" & dsetgro!pfiCPFNumeroDigito.Value, 11)
                            If GravaRegDetalhe() = False Then
                                Exit Function
                            End If
                        End If

                    Case 4
                        .Informacao = CStr(dsetgro!pesNomeExtenso.Value)
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 5
                        ' dd, mm and aa are not declared in this method and are overwritten by
                        ' each date case. A day of 7 formats to "07" and a month of 3 to "03", so
                        ' the value is the four-digit year followed by "0307", eight digits in
                        ' year-month-day order.
                        dd = VBLibrary.VB6Methods.Format6(Day(dsetgro!pfiDataNascim.Value), "0#", 0, 0)
                        mm = VBLibrary.VB6Methods.Format6(Month(dsetgro!pfiDataNascim.Value), "0#", 0, 0)
                        aa = Year(dsetgro!pfiDataNascim.Value)
                        .Informacao = CInt(aa) & mm & dd

                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 6
                        If Not VBLibrary.VB6VariantMethods.IsNull6(dsetgro!pfiNomeMae.Value) AndAlso Trim(dsetgro!pfiNomeMae.Value) <> "" Then
                            .Informacao = "" & dsetgro!pfiNomeMae.Value
                            If GravaRegDetalhe() = False Then
                                Exit Function
                            End If
                        End If

                    Case 7
                        .Informacao = ""
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 8
                        .Informacao = "" & dsetgro!pesEndCEP.Value
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 9
                        ' Combines the street-type code, looked up under the "TPLOGRAD" key from
                        ' the stored type, with a space and the street name.
                        .Informacao = CR77Lib.oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & dsetgro!PESESEndTpLogradouro.Value, 0) & " " & dsetgro!pesEndRua.Value

                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 10
                        .Informacao = "" & dsetgro!pesEndNumero.Value
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 11
                        If Not VBLibrary.VB6VariantMethods.IsNull6(dsetgro!pesEndComplem.Value) AndAlso Trim(dsetgro!pesEndComplem.Value) <> "" Then
                            .Informacao = "" & dsetgro!pesEndComplem.Value
                            If GravaRegDetalhe() = False Then
                                Exit Function
                            End If
                        End If

                    Case 12
                        .Informacao = "" & dsetgro!pesEndBairro.Value
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 13
                        .Informacao = "" & dsetgro!pesEndCidade.Value
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 14
                        .Informacao = "" & dsetgro!pesEndEstado.Value
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 15
                        .Informacao = ""
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 16
                        ' CTPS number is left-padded with zeros and trimmed to its last 7
                        ' characters.
                        .Informacao = Microsoft.VisualBasic.Right("0000000" & dsetgro!pfiCTPSNumero.Value, 7) & ""

                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 17
                        ' Despite the seven-zero prefix, the series keeps only its rightmost 5
                        ' characters, so "12" becomes "00012".
                        .Informacao = Microsoft.VisualBasic.Right("0000000" & dsetgro!pfiCTPSSerie.Value, 5) & ""

                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 18
                        .Informacao = "" & dsetgro!pfiCTPSEstado.Value
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 19
                        .Informacao = ""
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 20
                        .Informacao = ""
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 21
                        ' A null job code falls back to "0" before the CBO lookup, so the lookup
                        ' is always given a code.
                        If Not VBLibrary.VB6VariantMethods.IsNull6(dsetgro!pffCodCargo.Value) Then
                            sCodCargo = dsetgro!pffCodCargo.Value
                        Else
                            sCodCargo = CStr(0)
                        End If

                        sCBO = CR77Lib.oModObj.CR_f76GetCodCBO(sCodEmp, CStr(sCodCargo), CStr(0))

                        ' The CBO is left-padded to 6 characters, so a five-digit code "12345"
                        ' becomes "012345".
                        .Informacao = Microsoft.VisualBasic.Right("000000" & CStr(sCBO), 6)

                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 22
                        ' Seven zeros are prefixed and the rightmost 14 characters kept, so a
                        ' 14-digit value passes unchanged and a 10-digit one gains four leading
                        ' zeros.
                        .Informacao = Microsoft.VisualBasic.Right("0000000" & dsetgro!sinCGCCompleto.Value, 14) & ""
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 23
                        ' Same pattern with 15 characters for the union code.
                        .Informacao = Microsoft.VisualBasic.Right("0000000" & dsetgro!sinCodigoSindical.Value, 15) & ""
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 24
                        ' Only month and day are sent, as mmdd: day 1 of month 5 gives "0501".
                        dd = VBLibrary.VB6Methods.Format6(Day(dsetgro!sinDataDissidio.Value), "0#", 0, 0)
                        mm = VBLibrary.VB6Methods.Format6(Month(dsetgro!sinDataDissidio.Value), "0#", 0, 0)
                        .Informacao = mm & dd

                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 25
                        dd = VBLibrary.VB6Methods.Format6(Day(dsetgro!pfuDtInicioContrato.Value), "0#", 0, 0)
                        mm = VBLibrary.VB6Methods.Format6(Month(dsetgro!pfuDtInicioContrato.Value), "0#", 0, 0)
                        aa = Year(dsetgro!pfuDtInicioContrato.Value)

                        .Informacao = CInt(aa) & mm & dd

                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 26

                        ' Weekly hours pass through CR_fFormataValor and are then formatted with
                        ' the two-digit "00" mask.
                        .Informacao = VBLibrary.VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(dsetgro!CHSemanal.Value), "00", 0, 0)

                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 27
                        sData = ""
                        ' The notice date is only written for the listed termination causes; for
                        ' any other cause, including an empty one, this tag produces no record.
                        Select Case "" & dsetgro!rscCausaRscHomologNet.Value
                            Case "SJ1", "SJ2", "JC2", "RA1", "RA2", "FE1", "FE2"
                                dd = VBLibrary.VB6Methods.Format6(Day(dsetgro!pffDtAvisoPrevio.Value), "0#", 0, 0)
                                mm = VBLibrary.VB6Methods.Format6(Month(dsetgro!pffDtAvisoPrevio.Value), "0#", 0, 0)
                                aa = Year(dsetgro!pffDtAvisoPrevio.Value)
                                .Informacao = CInt(aa) & mm & dd
                                If GravaRegDetalhe() = False Then
                                    Exit Function
                                End If
                        End Select

                    Case 28
                        dd = VBLibrary.VB6Methods.Format6(Day(dsetgro!pffDtRescisao.Value), "0#", 0, 0)
                        mm = VBLibrary.VB6Methods.Format6(Month(dsetgro!pffDtRescisao.Value), "0#", 0, 0)
                        aa = Year(dsetgro!pffDtRescisao.Value)
                        .Informacao = CInt(aa) & mm & dd

                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 29

                        ' Sends the termination cause code as stored; a null column becomes an
                        ' empty string.
                        .Informacao = "" & dsetgro!rscCausaRscHomologNet.Value

                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 30   'register 1210.
                        .Informacao = Trim("" & dsetgro!rscTipoContrTRCT.Value)
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 31   'register 1211.
                        ' Prefixing "0" turns a null into "0"; with Option Strict Off, "01"
                        ' compared with 1 converts to the number 1. So a stored 1 gives "1" and
                        ' anything else, null included, gives "2".
                        If (0 & dsetgro!rscComprovNovoEmpr.Value) = 1 Then
                            .Informacao = "1" 'sim
                        Else
                            .Informacao = "2" 'não
                        End If
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 32   'register 1212.
                        If (0 & dsetgro!rscDispCumprAvPrevio.Value) = 1 Then
                            .Informacao = "1" 'sim
                        Else
                            .Informacao = "2" 'não
                        End If
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 33
                        ' Global parameter 45 holds the number of a user field; the field is only
                        ' looked up when that parameter is numeric, and Val converts it for
                        ' BuscaValorCmpUsr.
                        sPrpNet = CR77Lib.oModObj.CR_fGetParamGlobal(45)
                        If VBLibrary.VB6Methods.IsNumeric6(Trim(sPrpNet)) = True Then
                            If oEstCUs.BuscaValorCmpUsr(dsetgro!grtCodPessoa.Value, Val(Trim(sPrpNet))) Then
                                ' Requires the user field's text to be exactly "V",
                                ' case-insensitive; any other text writes nothing for this tag.
                                If UCase(oEstCUs.VcuString) = "V" Then
                                    sPrpNet = CR77Lib.oModObj.CR_fGetParamGlobal(46)
                                    If VBLibrary.VB6Methods.IsNumeric6(Trim(sPrpNet)) = True Then
                                        If oEstCUs.BuscaValorCmpUsr(dsetgro!grtCodPessoa.Value, Val(Trim(sPrpNet))) Then
                                            ' The numeric fields are used as conditions, so a
                                            ' nonzero double wins over the integer. When both are
                                            ' zero, no record is written.
                                            If oEstCUs.VcuValorDbl Then
                                                .Informacao = VBLibrary.VB6Methods.Format6(oEstCUs.VcuValorDbl, "0.00", 0, 0)
                                                ' The comma-to-period replace makes the decimal
                                                ' separator a period whatever the locale: "1234,50"
                                                ' becomes "1234.50".
                                                .Informacao = Replace(.Informacao, ",", ".")
                                                If GravaRegDetalhe() = False Then
                                                    Exit Function
                                                End If
                                            ElseIf oEstCUs.VcuValorInt Then
                                                .Informacao = VBLibrary.VB6Methods.Format6(oEstCUs.VcuValorInt, "0.00", 0, 0)
                                                .Informacao = Replace(.Informacao, ",", ".")
                                                If GravaRegDetalhe() = False Then
                                                    Exit Function
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' When parameter 46 is not numeric, the value comes from
                                        ' PensaoAlimFicha instead of a user field, with the same
                                        ' two-decimal, period-separated format.
                                        .Informacao = VBLibrary.VB6Methods.Format6(PensaoAlimFicha, "0.00", 0, 0)
                                        .Informacao = Replace(.Informacao, ",", ".")
                                        If GravaRegDetalhe() = False Then
                                            Exit Function
                                        End If
                                    End If
                                End If
                            End If
                        End If

                    Case 34
                        sPrpNet = CR77Lib.oModObj.CR_fGetParamGlobal(45)
                        If VBLibrary.VB6Methods.IsNumeric6(Trim(sPrpNet)) = True Then
                            If oEstCUs.BuscaValorCmpUsr(dsetgro!grtCodPessoa.Value, Val(Trim(sPrpNet))) Then
                                ' Unlike the exact "V" match in case 33, any text containing "P"
                                ' after uppercasing qualifies, such as "p" or "VP".
                                If InStr(UCase(oEstCUs.VcuString), "P") Then
                                    ' Global parameter 10 names the user field whose value is sent
                                    ' here, with the same double-then-integer preference as case
                                    ' 33.
                                    sPrpNet = CR77Lib.oModObj.CR_fGetParamGlobal(10)
                                    If VBLibrary.VB6Methods.IsNumeric6(Trim(sPrpNet)) = True Then
                                        If oEstCUs.BuscaValorCmpUsr(dsetgro!grtCodPessoa.Value, Val(Trim(sPrpNet))) Then
                                            If oEstCUs.VcuValorDbl Then
                                                .Informacao = VBLibrary.VB6Methods.Format6(oEstCUs.VcuValorDbl, "0.00", 0, 0)
                                                .Informacao = Replace(.Informacao, ",", ".")
                                                If GravaRegDetalhe() = False Then
                                                    Exit Function
                                                End If
                                            ElseIf oEstCUs.VcuValorInt Then
                                                .Informacao = VBLibrary.VB6Methods.Format6(oEstCUs.VcuValorInt, "0.00", 0, 0)
                                                .Informacao = Replace(.Informacao, ",", ".")
                                                If GravaRegDetalhe() = False Then
                                                    Exit Function
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                    Case 35
                        ' Parameter 17 is not checked with IsNumeric6; Val of text with no leading
                        ' digits yields 0, and that 0 is passed to the lookup as the field number.
                        sPrpNet = CR77Lib.oModObj.CR_fGetParamGlobal(17)
                        If oEstCUs.BuscaValorCmpUsr(dsetgro!grtCodPessoa.Value, Val(Trim(sPrpNet))) Then
                            If oEstCUs.VcuValorDbl Then
                                .Informacao = VBLibrary.VB6Methods.Format6(oEstCUs.VcuValorDbl, "0.00", 0, 0)
                                .Informacao = Replace(.Informacao, ",", ".")
                                If GravaRegDetalhe() = False Then
                                    Exit Function
                                End If
                            ElseIf oEstCUs.VcuValorInt Then
                                .Informacao = VBLibrary.VB6Methods.Format6(oEstCUs.VcuValorInt, "0.00", 0, 0)
                                .Informacao = Replace(.Informacao, ",", ".")
                                If GravaRegDetalhe() = False Then
                                    Exit Function
                                End If
                            End If
                        End If

                    Case 36
                        ' The two-digit mask is applied to the category text, aiming at a
                        ' two-character code.
                        .Informacao = VBLibrary.VB6Methods.Format6("" & dsetgro!pfuCategTrab.Value, "00", 0, 0)
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 37
                        ' "##0" adds no padding: 0 gives "0" and 12 gives "12".
                        .Informacao = VBLibrary.VB6Methods.Format6(dsetgro!fihDepIRRF.Value, "##0", 0, 0)
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 38
                        .Informacao = VBLibrary.VB6Methods.Format6(dsetgro!fihDepSalFamilia.Value, "##0", 0, 0)
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 39
                        ' Contract-end dates are only written for TRCT contract types 2 and 3; the
                        ' trimmed text is compared with the numbers under Option Strict Off.
                        If (Trim("" & dsetgro!rscTipoContrTRCT.Value) = 2 Or Trim("" & dsetgro!rscTipoContrTRCT.Value) = 3) Then
                            dataterm = "" & dsetgro!pfuDtTerminoContrato.Value
                            If Not VBLibrary.VB6VariantMethods.IsNull6(dsetgro!pfuDtTerminoContrato.Value) AndAlso Trim(dsetgro!pfuDtTerminoContrato.Value) <> "" Then
                                ' Formatting both dates as yyyy/mm/dd makes the string comparison
                                ' chronological, because each part is fixed width with the year
                                ' first.
                                If VBLibrary.VB6Methods.Format6(dsetgro!pfuDtTerminoContrato.Value, "yyyy/mm/dd", 0, 0) < VBLibrary.VB6Methods.Format6(dsetgro!pffDtRescisao.Value, "yyyy/mm/dd", 0, 0) Then
                                    ' The extension end date replaces the contract end date only
                                    ' when the contract ended before the termination date and an
                                    ' extension date exists.
                                    If Not VBLibrary.VB6VariantMethods.IsNull6(dsetgro!pfuDtTermProrrogContr.Value) AndAlso Trim(dsetgro!pfuDtTermProrrogContr.Value) <> "" Then
                                        dataterm = "" & dsetgro!pfuDtTermProrrogContr.Value
                                    End If
                                End If
                            Else
                                ' With no contract end date, the extension end date is used if
                                ' present; otherwise dataterm stays empty.
                                If Not VBLibrary.VB6VariantMethods.IsNull6(dsetgro!pfuDtTermProrrogContr.Value) AndAlso Trim(dsetgro!pfuDtTermProrrogContr.Value) <> "" Then
                                    dataterm = "" & dsetgro!pfuDtTermProrrogContr.Value
                                End If
                            End If

                            ' The IsDate6 check skips the record when neither date yielded a
                            ' usable value, for example when dataterm is empty.
                            If VBLibrary.VB6Methods.IsDate6(dataterm) Then
                                dd = VBLibrary.VB6Methods.Format6(Day(dataterm), "0#", 0, 0)
                                mm = VBLibrary.VB6Methods.Format6(Month(dataterm), "0#", 0, 0)
                                aa = Year(dataterm)
                                .Informacao = CInt(aa) & mm & dd
                                If GravaRegDetalhe() = False Then
                                    Exit Function
                                End If
                            End If
                        End If

                    Case 40
                        ' Same null-safe "0" prefix test as case 31: a stored 1 gives "1",
                        ' anything else gives "2".
                        If (0 & dsetgro!rscContrTempoParcial.Value) = 1 Then
                            .Informacao = "1"
                        Else
                            .Informacao = "2"
                        End If
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 41
                        ' Urban or rural type uses the same 1 or 2 mapping as the flags above.
                        If (0 & dsetgro!rscTipoTrabUrbanoRural.Value) = 1 Then
                            .Informacao = "1"
                        Else
                            .Informacao = "2"
                        End If
                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    Case 42
                        ' Payment date uses the same eight-digit year-month-day layout as the
                        ' other full dates.
                        dd = VBLibrary.VB6Methods.Format6(Day(dsetgro!rscDataPagamento.Value), "0#", 0, 0)
                        mm = VBLibrary.VB6Methods.Format6(Month(dsetgro!rscDataPagamento.Value), "0#", 0, 0)
                        aa = Year(dsetgro!rscDataPagamento.Value)

                        .Informacao = CInt(aa) & mm & dd

                        If GravaRegDetalhe() = False Then
                            Exit Function
                        End If

                    ' Indices 43 to 200 still get their tags copied but write nothing.
                    Case Else


                End Select

            Next Index

        End With

        ' Only reached after every index from 1 to 200 has been processed without a failed write.
        fGeraEmpregadoDetalhe = True

Saida:

        Exit Function

Trata_Erro:

        ' The error message passed to the handler carries the employee's external registration
        ' number to identify the row.
        iRet = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "GeraEmprDetalhe - Matr: " & dsetgro!pesMatrExterna.Value)

        Select Case iRet
            Case R15TrtError.R15Abort ' abortar

            ' Resume runs the failing statement again.
            Case R15TrtError.R15Retry ' tentar outra vez
                Resume
            Case R15TrtError.R15Ignore ' ignorar
                ' Resume Next continues with the statement after the one that failed, so the rest
                ' of that case, including its GravaRegDetalhe call, still runs.
                Resume Next
        End Select

        ' Abort and any handler answer not listed above end here with a False result.
        fGeraEmpregadoDetalhe = False
        ' Resume Saida clears the error state before leaving through the normal exit.
        Resume Saida

    End Function


End Class
