' Builds the alteration records for one employee in the Sefip export (the error tag says "Geração
' Sefip - Reg.13I"). It compares current values read from dsetrmo and dsetpff with the previously
' logged values in dsetrml. For each field that differs, it sets an alteration code and new
' content in Reg13, records an occurrence with fGravaOccor(3), and writes the record through
' fGeraReg13T. It then fills oRmgLog with the current values and saves it. Returns 0 on success or
' early exit, -1 on any failure.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Partial Friend Class f77Gfip8
	Inherits VBLibrary.VB6Form
    Private Function fGeraReg13I() As Short
        Dim lResult As Short
        Dim rua As String
        Dim CodCargo As String
        Dim vrCodCBO_Old As String
        Dim vrCodCBO As String
        On Error GoTo TrataErro

        rua = ""
        CodCargo = ""
        vrCodCBO_Old = ""
        vrCodCBO = ""

        contSens = 0

        'ALTERAÇÃO
        'Recolher apenas salario 13º
        ' em 26/06/08
        'Caso seja Rec. 13º Sal. eliminar reg. 13I
        If chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ' When the 13th-salary-only option is checked, nothing is compared or logged and the
            ' function reports success.
            fGeraReg13I = 0
            Exit Function
        End If

        'Gera 13I somente para categ.grupo 1
        Select Case Trim(CategTrab)
            ' Categories "11" through "26" leave with 0 before any comparison or log write; any
            ' other trimmed value, blank included, goes on.
            Case "11", "12", "13", "14", "15", "16", "17", "18", "19", _
                 "20", "21", "22", "23", "24", "25", "26"
                fGeraReg13I = 0
                Exit Function
        End Select
        'END ALTERAÇÃO.

        If Not dsetpff.EOF Then
            If Not VB6VariantMethods.IsNull6(dsetpff.Fields("pffCodCargo").Value) Then
                CodCargo = dsetpff.Fields("pffCodCargo").Value
            Else
                ' CodCargo is a String, so this stores "0", and that is the cargo code passed to
                ' CR_f76GetCodCBO when there is no pff row or the value is Null.
                CodCargo = 0
            End If
        Else
            CodCargo = 0
        End If

        ' Computed before the branch below so that both the 427 comparison and the CodCBO written
        ' to the log have it, even when comparisons are skipped.
        vrCodCBO = oModObj.CR_f76GetCodCBO(sCodEmp, CodCargo, "0")

        'Obtém CBO das linhas 05 e 07

        If chkGrAlt.Value = 0 Then
            'Nessa opção, gera somente as linhas 1/3/9
            GoTo GeraReg9
        Else
            ' With chkGrAlt checked but vrDespr_hre equal to 1, comparisons are also skipped and
            ' only the log write runs.
            If vrDespr_hre = 1 Then
                GoTo GeraReg9
            End If
        End If

        ' Each block below follows the same pattern: compare trimmed current against trimmed
        ' logged values, set code and new content, log the occurrence, emit the record. Records
        ' come out in the order 403, 404, 405, 406, 408, 427, 428. An fGravaOccor failure returns
        ' -1 at once; an fGeraReg13T failure jumps to GeraReg13Err and the log is not saved.
        If Trim(dsetrmo.Fields("pfiCTPSNumero").Value) <> Trim(dsetrml.Fields("rmlCTPSNumero").Value) _
           Or Trim(dsetrmo.Fields("pfiCTPSSerie").Value) <> Trim(dsetrml.Fields("rmlCTPSSerie").Value) Then
            Reg13.sfp13CdAlt = "403"
            ' Number is padded or cut to its last 7 characters and series to its last 5, e.g.
            ' number "1234" and series "12" give "0001234" & "00012" = "000123400012".
            Reg13.sfp13NvCon = Strings.Right("0000000" & dsetrmo.Fields("pfiCTPSNumero").Value, 7) & Strings.Right("0000000" & dsetrmo.Fields("pfiCTPSSerie").Value, 5)
            vrOcorrencia = "Alteração nro./série cart. trabalho"
            lResult = fGravaOccor(3)
            If lResult = -1 Then
                fGeraReg13I = -1
                Exit Function
            End If
            lResult = fGeraReg13T
            If lResult = -1 Then GoTo GeraReg13Err
        End If

        ' The current name goes through the same accent removal used for NomeColab below before
        ' comparing, so accents alone do not count as a change.
        If oLib.CR_fEliminaAcentos(Trim(dsetrmo.Fields("pesNomeExtenso").Value), True) <> Trim(dsetrml.Fields("rmlNomeColab").Value) Then
            Reg13.sfp13CdAlt = "404"
            ' The new content is built with fElimMaiEsp, a different conversion from the one used
            ' in the comparison.
            Reg13.sfp13NvCon = fElimMaiEsp(dsetrmo.Fields("pesNomeExtenso").Value)
            vrOcorrencia = "Alteração do nome do colaborador"
            lResult = fGravaOccor(3)
            If lResult = -1 Then
                fGeraReg13I = -1
                Exit Function
            End If
            lResult = fGeraReg13T
            If lResult = -1 Then GoTo GeraReg13Err
        End If

        If Trim(dsetrmo.Fields("pfiPISNumeroDigito").Value) <> Trim(dsetrml.Fields("rmlPIS").Value) Then
            Reg13.sfp13CdAlt = "405"
            ' "@" placeholders in VB Format right-align the value in 11 characters, left-padding
            ' with spaces, e.g. "123" becomes eight spaces then "123".
            Reg13.sfp13NvCon = VB6Methods.Format6(dsetrmo.Fields("pfiPISNumeroDigito").Value, "@@@@@@@@@@@", 0, 0)
            vrOcorrencia = "Alteração do código do PIS"
            lResult = fGravaOccor(3)
            If lResult = -1 Then
                fGeraReg13I = -1
                Exit Function
            End If
            lResult = fGeraReg13T
            If lResult = -1 Then GoTo GeraReg13Err
        End If

        If Not dsetpff.EOF Then
            ' Code 406 is only possible when a pff row exists and its register number is not Null;
            ' a missing current value never raises it.
            If Not VB6VariantMethods.IsNull6(dsetpff.Fields("pffNroRegistro").Value) Then
                If Trim(dsetpff.Fields("pffNroRegistro").Value) <> Trim(dsetrml.Fields("rmlNroRegistro").Value) Then
                    Reg13.sfp13CdAlt = "406"
                    Reg13.sfp13NvCon = VB6Methods.Format6(dsetpff.Fields("pffNroRegistro").Value, "@@@@@@@@@@@", 0, 0)
                    vrOcorrencia = "Alteração do nro. do registro do colaborador"
                    lResult = fGravaOccor(3)
                    If lResult = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                    lResult = fGeraReg13T
                    If lResult = -1 Then GoTo GeraReg13Err
                End If
            End If
        End If

        ' The test compares the trimmed text of the two values, so the same date held in different
        ' text forms also counts as a change.
        If Trim(dsetrmo.Fields("pfuDtInicioContrato").Value) <> Trim(dsetrml.Fields("rmlDtAdmissao").Value) Then
            Reg13.sfp13CdAlt = "408"
            ' The new content is ddmmyyyy, e.g. 5 March 2007 gives "05" & "03" & "2007" =
            ' "05032007".
            dd = VB6Methods.Format6(Day(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
            mm = VB6Methods.Format6(Month(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
            aa = Year(dsetrmo.Fields("pfuDtInicioContrato").Value)
            Reg13.sfp13NvCon = dd & mm & aa
            vrOcorrencia = "Alteração da data de admissão"
            lResult = fGravaOccor(3)
            If lResult = -1 Then
                fGeraReg13I = -1
                Exit Function
            End If
            lResult = fGeraReg13T
            If lResult = -1 Then GoTo GeraReg13Err
        End If

        ' A Null logged CBO becomes "", so any non-blank current CBO then produces a 427 record.
        vrCodCBO_Old = If(VB6VariantMethods.IsNull6(dsetrml.Fields("rmlCodCBO").Value), "", dsetrml.Fields("rmlCodCBO").Value)

        If Trim(vrCodCBO) <> Trim(vrCodCBO_Old) Then
            Reg13.sfp13CdAlt = "427"
            ' New content is "0" plus the first four characters of the CBO, e.g. "252105" gives
            ' "02521".
            Reg13.sfp13NvCon = "0" & Strings.Left(Trim(vrCodCBO), 4)
            vrOcorrencia = "Alteração do Cód. CBO"
            lResult = fGravaOccor(3)
            If lResult = -1 Then
                fGeraReg13I = -1
                Exit Function
            End If
            lResult = fGeraReg13T
            If lResult = -1 Then GoTo GeraReg13Err
        End If

        If Trim(dsetrmo.Fields("pfiDataNascim").Value) <> Trim(dsetrml.Fields("rmlDtNascim").Value) Then
            Reg13.sfp13CdAlt = "428"
            dd = VB6Methods.Format6(Day(dsetrmo.Fields("pfiDataNascim").Value), "0#", 0, 0)
            mm = VB6Methods.Format6(Month(dsetrmo.Fields("pfiDataNascim").Value), "0#", 0, 0)
            aa = Year(dsetrmo.Fields("pfiDataNascim").Value)
            Reg13.sfp13NvCon = dd & mm & aa
            vrOcorrencia = "Alteração da data de nascimento"
            lResult = fGravaOccor(3)
            If lResult = -1 Then
                fGeraReg13I = -1
                Exit Function
            End If
            lResult = fGeraReg13T
            If lResult = -1 Then GoTo GeraReg13Err
        End If


' Reached by falling through the comparisons or by the jumps that skip them; either way the log
' row gets the current values.
GeraReg9:
        With oRmgLog
            .CodPessoa = dsetrmo.Fields("rmtCodPessoa").Value
            .DataCompet = llCompetencia
            ' Prefixing "" turns a Null field into an empty string.
            .CTPSNumero = "" & dsetrmo.Fields("pfiCTPSNumero").Value
            .CTPSSerie = "" & dsetrmo.Fields("pfiCTPSSerie").Value
            .NomeColab = oLib.CR_fEliminaAcentos(dsetrmo.Fields("pesNomeExtenso").Value, True)
            .PIS = "" & dsetrmo.Fields("pfiPISNumeroDigito").Value
            If Not dsetpff.EOF Then
                If VB6VariantMethods.IsNull6(dsetpff.Fields("pffNroRegistro").Value) Then
                    .NroRegistro = ""
                Else
                    .NroRegistro = dsetpff.Fields("pffNroRegistro").Value
                End If
            Else
                .NroRegistro = ""
            End If
            .DtAdmissao = dsetrmo.Fields("pfuDtInicioContrato").Value
            If Not dsetpff.EOF Then
                If VB6VariantMethods.IsNull6(dsetpff.Fields("pffFGTSDtOpcao").Value) Then
                    .DtOpcao = ""
                Else
                    .DtOpcao = dsetpff.Fields("pffFGTSDtOpcao").Value
                End If
            Else
                .DtOpcao = ""
            End If
            .DtNascim = dsetrmo.Fields("pfiDataNascim").Value
            .UnidTrab = dsetrmo.Fields("pfuCodLotacao").Value
            .CPF = "" & dsetrmo.Fields("pfiCPFNumeroDigito").Value

            ' Street line is the logradouro-type text, street, number and complement joined by
            ' single spaces, with accents removed.
            rua = oLib.CR_fEliminaAcentos(oModObj.CR_fGetCodPteCarac("TPLOGRAD", dsetrmo.Fields("PESESEndTpLogradouro"), 0) & " " & _
                                      dsetrmo.Fields("pesEndRua").Value & " " & _
                                      dsetrmo.Fields("pesEndNumero").Value & " " & _
                                      dsetrmo.Fields("pesEndComplem").Value, True)

            ' Longer lines are cut to 50 characters and an occurrence is recorded, but processing
            ' continues unless fGravaOccor fails.
            If VB6Methods.Len6(rua) > 50 Then
                .EndLograd = Strings.Left(rua, 50)
                vrOcorrencia = "Ender. (rua + nro. + complem.) excede 48 posições"
                lResult = fGravaOccor(3)
                If lResult = -1 Then
                    fGeraReg13I = -1
                    Exit Function
                End If
            Else
                .EndLograd = rua
            End If
            .EndBairro = oLib.CR_fEliminaAcentos(dsetrmo.Fields("pesEndBairro").Value, True) & ""
            .EndCidade = oLib.CR_fEliminaAcentos(dsetrmo.Fields("pesEndCidade").Value, True) & ""
            .EndEstado = "" & dsetrmo.Fields("pesEndEstado").Value
            .EndCEP = "" & dsetrmo.Fields("pesEndCEP").Value
            ' Appending "" makes a Null or empty CBO both end up as "".
            If vrCodCBO & "" = "" Then
                .CodCBO = ""
            Else
                .CodCBO = vrCodCBO
            End If
            .Salva()
            ' A non-zero Retorno from Salva is treated as failure and returns -1.
            If .Retorno <> 0 Then
                lResult = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg.13I")
                fGeraReg13I = -1
                Exit Function
            End If
        End With

        fGeraReg13I = 0
Sair:
        Exit Function
' CR_TrataErros decides recovery: 4 retries the failing statement, 5 skips to the next one, and
' any other result returns -1 through Sair.
TrataErro:
        lResult = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg.13I")
        Select Case lResult
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraReg13I = -1
        Resume Sair
' Reached only when fGeraReg13T fails; returns -1 without writing the log row.
GeraReg13Err:
        fGeraReg13I = -1
    End Function
End Class
