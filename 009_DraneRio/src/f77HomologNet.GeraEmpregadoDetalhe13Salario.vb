' Writes one employee's 13th-salary history and movement/leave history as tagged detail records,
' each built in the shared oHmlgDet with start and end tags from TbHmlg and saved by
' GravaRegDetalhe. The 13th-salary routine emits a block per year, with a sub-block per month, and
' a status per past year taken from fBusca13Anteriores. The movement routine gathers movements and
' leaves from the last 84 months, sorts them by date and writes one block each. Both read the
' current employee from dsetgro and the competence from llCompetencia. Each returns False as soon
' as any write or lookup fails.
Imports ADODB
Imports VBLibrary

Partial Friend Class f77HomologNet
	Inherits VB6Form

    '
    Private Function fGeraEmpregadoDetalhe13Salario() As Boolean
        '
        Dim FIFO As New Stack(Of Integer)
        '
        Dim SqlCmd As String
        Dim cod_erro As Short
        ' llCompe1 is the first year reported: five years back, raised to the contract start year.
        ' llComp10 is the last full past year, one before the competence year.
        Dim llCompe1, llComp10 As Short
        Dim AnoCompMov As String
        Dim AnoComp, AA1 As Short
        Dim MesComp As Short
        Dim InicioAno, FimAno As Integer
        Dim ii As Integer
        Dim llRet13 As Boolean
        Dim I As Integer
        '
        On Error GoTo TrataErro
        '
        AnoCompMov = oLib.CR_fExtendCompetencia(CStr(llCompetencia))
        ' Year and month come from the competence expanded to a date; a competence in March 2023
        ' gives AnoComp 2023 and MesComp 3.
        AnoComp = Year(CDate(AnoCompMov))
        MesComp = Month(CDate(AnoCompMov))
        '
        llCompe1 = AnoComp - 5
        ' When the contract started in the competence year there is no past year to report. One
        ' block covering January through the competence month is written, then the function
        ' returns before the main loop, so tags 60 to 63 are never written on this path.
        If Year(dsetgro!pfuDtInicioContrato) = AnoComp Then
            '
            ' Grava 13o no ano corrente
            '
            oHmlgDet.TagInicio = TbHmlg(51).TagInicio
            ' An empty Informacao writes just the tag pair, which opens or closes a group; tags
            ' 51, 52 and 53 open the nested groups in that order.
            oHmlgDet.TagFim = TbHmlg(51).TagFim
            oHmlgDet.Informacao = ""
            If GravaRegDetalhe() = False Then Exit Function
            '
            oHmlgDet.TagInicio = TbHmlg(52).TagInicio
            oHmlgDet.TagFim = TbHmlg(52).TagFim
            oHmlgDet.Informacao = ""
            If GravaRegDetalhe() = False Then Exit Function
            '
            oHmlgDet.TagInicio = TbHmlg(53).TagInicio
            oHmlgDet.TagFim = TbHmlg(53).TagFim
            oHmlgDet.Informacao = ""
            If GravaRegDetalhe() = False Then Exit Function
            '
            InicioAno = CInt(CStr(AnoComp) & "01")
            ' Periods are yyyymm integers; for 2023 and month 3 this gives 202301 and 202303.
            ' Because the month is padded to two digits, the loop runs 202301, 202302, 202303, one
            ' pass per month, and never crosses a year boundary.
            FimAno = CInt(CStr(AnoComp) & VB6Methods.Format6(MesComp, "0#", 0, 0))

            ' Each month writes four records: tag 54 opens, tag 55 carries the period, tag 56
            ' carries a fixed "0", and tag 57 closes.
            For ii = InicioAno To FimAno
                oHmlgDet.TagInicio = TbHmlg(54).TagInicio
                oHmlgDet.TagFim = TbHmlg(54).TagFim
                oHmlgDet.Informacao = ""
                If GravaRegDetalhe() = False Then Exit Function
                '
                oHmlgDet.TagInicio = TbHmlg(55).TagInicio
                oHmlgDet.TagFim = TbHmlg(55).TagFim
                oHmlgDet.Informacao = CStr(ii)
                If GravaRegDetalhe() = False Then Exit Function
                '
                oHmlgDet.TagInicio = TbHmlg(56).TagInicio
                oHmlgDet.TagFim = TbHmlg(56).TagFim
                oHmlgDet.Informacao = "0"
                If GravaRegDetalhe() = False Then Exit Function
                '
                oHmlgDet.TagInicio = TbHmlg(57).TagInicio
                oHmlgDet.TagFim = TbHmlg(57).TagFim
                oHmlgDet.Informacao = ""
                If GravaRegDetalhe() = False Then Exit Function

            Next
            '
            oHmlgDet.TagInicio = TbHmlg(58).TagInicio
            ' Tags 58 and 59 close the groups opened by 53 and 52, and tag 64 closes the one
            ' opened by 51, keeping the nesting balanced.
            oHmlgDet.TagFim = TbHmlg(58).TagFim
            oHmlgDet.Informacao = ""
            If GravaRegDetalhe() = False Then Exit Function
            oHmlgDet.TagInicio = TbHmlg(59).TagInicio
            oHmlgDet.TagFim = TbHmlg(59).TagFim
            oHmlgDet.Informacao = ""
            If GravaRegDetalhe() = False Then Exit Function
            '
            oHmlgDet.TagInicio = TbHmlg(64).TagInicio
            oHmlgDet.TagFim = TbHmlg(64).TagFim
            oHmlgDet.Informacao = ""
            If GravaRegDetalhe() = False Then Exit Function


            '
            fGeraEmpregadoDetalhe13Salario = True
            Exit Function
            '
        End If
        '
        '
        If llCompe1 < Year(dsetgro!pfuDtInicioContrato) Then llCompe1 = Year(dsetgro!pfuDtInicioContrato)
        '
        '
        'Restaurando dados da chave
        '
        llComp10 = AnoComp - 1
        ' The key fields of oHmlgDet are set again before any write, because the records below
        ' depend on them. The year range has already been settled: with competence 2023 and a 2020
        ' contract start, llCompe1 is 2020 and llComp10 is 2022.
        With oHmlgDet
            .CodEmpresa = sCodEmp
            .DataGeracao = DataChave
            .HoraGeracao = HoraChave
            .NroFilial = dsetgro!grtNroFilial
            .CodPessoa = dsetgro!grtCodPessoa
            .Competencia = llCompetencia
            .TipoRescisao = iTipoRescisao
            '
            '*** GERA O ARQUIVO DO DETALHE DO EMPREGADO PARA 13 salario ***
            '
            For I = 1 To 200
                ' Tags are loaded for every index 1 to 200, but only indexes 51, 60 and 64 write
                ' anything. The output is therefore the year/month group, then the per-year status
                ' group, then the closing tag 64.
                .TagInicio = TbHmlg(I).TagInicio
                .TagFim = TbHmlg(I).TagFim
                '
                Select Case I
                    '
                    Case 51
                        ' Tag 51 opens the year/month group once; the years inside it follow.
                        .Informacao = ""
                        If GravaRegDetalhe() = False Then Exit Function
                        '
                        For AA1 = llCompe1 To AnoComp
                            ' Each year from llCompe1 through AnoComp is handled in turn; a past
                            ' year spans its full twelve periods, such as 202001 to 202012.
                            InicioAno = CInt(CStr(AA1) & "01")
                            FimAno = CInt(CStr(AA1) & "12")
                            If AA1 < AnoComp Then
                                ' A failed lookup stops the whole employee with False, leaving the
                                ' groups opened above unclosed.
                                llRet13 = fBusca13Anteriores(InicioAno, FimAno)
                                If llRet13 = False Then
                                    fGeraEmpregadoDetalhe13Salario = False
                                    Exit Function
                                End If
                                '
                                If Vlr13Salario = 0 Then
                                    oHmlgDet.TagInicio = TbHmlg(52).TagInicio
                                    oHmlgDet.TagFim = TbHmlg(52).TagFim
                                    oHmlgDet.Informacao = ""
                                    If GravaRegDetalhe() = False Then Exit Function
                                    '
                                    oHmlgDet.TagInicio = TbHmlg(53).TagInicio
                                    oHmlgDet.TagFim = TbHmlg(53).TagFim
                                    oHmlgDet.Informacao = ""
                                    If GravaRegDetalhe() = False Then Exit Function
                                    '
                                    For ii = InicioAno To FimAno
                                        ' A full past year writes twelve month entries with the
                                        ' same four-record layout as the current year.
                                        oHmlgDet.TagInicio = TbHmlg(54).TagInicio
                                        oHmlgDet.TagFim = TbHmlg(54).TagFim
                                        oHmlgDet.Informacao = ""
                                        If GravaRegDetalhe() = False Then Exit Function
                                        '
                                        oHmlgDet.TagInicio = TbHmlg(55).TagInicio
                                        oHmlgDet.TagFim = TbHmlg(55).TagFim
                                        oHmlgDet.Informacao = CStr(ii)
                                        If GravaRegDetalhe() = False Then Exit Function
                                        '
                                        oHmlgDet.TagInicio = TbHmlg(56).TagInicio
                                        oHmlgDet.TagFim = TbHmlg(56).TagFim
                                        oHmlgDet.Informacao = "0"
                                        If GravaRegDetalhe() = False Then Exit Function
                                        '
                                        oHmlgDet.TagInicio = TbHmlg(57).TagInicio
                                        oHmlgDet.TagFim = TbHmlg(57).TagFim
                                        oHmlgDet.Informacao = ""
                                        If GravaRegDetalhe() = False Then Exit Function
                                    Next
                                    '
                                    oHmlgDet.TagInicio = TbHmlg(58).TagInicio
                                    oHmlgDet.TagFim = TbHmlg(58).TagFim
                                    oHmlgDet.Informacao = ""
                                    If GravaRegDetalhe() = False Then Exit Function
                                    oHmlgDet.TagInicio = TbHmlg(59).TagInicio
                                    oHmlgDet.TagFim = TbHmlg(59).TagFim
                                    oHmlgDet.Informacao = ""
                                    If GravaRegDetalhe() = False Then Exit Function
                                End If
                                '
                            ElseIf AA1 = AnoComp Then
                                ' The competence year is always written, whatever the value, and
                                ' covers January through MesComp only.
                                InicioAno = CInt(CStr(AA1) & "01")
                                FimAno = CInt(CStr(AA1) & VB6Methods.Format6(MesComp, "0#", 0, 0))
                                oHmlgDet.TagInicio = TbHmlg(52).TagInicio
                                oHmlgDet.TagFim = TbHmlg(52).TagFim
                                oHmlgDet.Informacao = ""
                                If GravaRegDetalhe() = False Then Exit Function
                                '
                                oHmlgDet.TagInicio = TbHmlg(53).TagInicio
                                oHmlgDet.TagFim = TbHmlg(53).TagFim
                                oHmlgDet.Informacao = ""
                                If GravaRegDetalhe() = False Then Exit Function
                                '
                                For ii = InicioAno To FimAno
                                    oHmlgDet.TagInicio = TbHmlg(54).TagInicio
                                    oHmlgDet.TagFim = TbHmlg(54).TagFim
                                    oHmlgDet.Informacao = ""
                                    If GravaRegDetalhe() = False Then Exit Function
                                    '
                                    oHmlgDet.TagInicio = TbHmlg(55).TagInicio
                                    oHmlgDet.TagFim = TbHmlg(55).TagFim
                                    oHmlgDet.Informacao = CStr(ii)
                                    If GravaRegDetalhe() = False Then Exit Function
                                    '
                                    oHmlgDet.TagInicio = TbHmlg(56).TagInicio
                                    oHmlgDet.TagFim = TbHmlg(56).TagFim
                                    oHmlgDet.Informacao = "0"
                                    If GravaRegDetalhe() = False Then Exit Function
                                    '
                                    oHmlgDet.TagInicio = TbHmlg(57).TagInicio
                                    oHmlgDet.TagFim = TbHmlg(57).TagFim
                                    oHmlgDet.Informacao = ""
                                    If GravaRegDetalhe() = False Then Exit Function
                                Next
                                '
                                oHmlgDet.TagInicio = TbHmlg(58).TagInicio
                                oHmlgDet.TagFim = TbHmlg(58).TagFim
                                oHmlgDet.Informacao = ""
                                If GravaRegDetalhe() = False Then Exit Function
                                oHmlgDet.TagInicio = TbHmlg(59).TagInicio
                                oHmlgDet.TagFim = TbHmlg(59).TagFim
                                oHmlgDet.Informacao = ""
                                If GravaRegDetalhe() = False Then Exit Function
                            End If
                            '
                        Next
                        '
                    Case 60
                        ' Case 60 writes one status group per past year, llCompe1 through
                        ' llComp10; the competence year is left out. Each group holds tag 60 to
                        ' open, tag 61 with the year, tag 62 with a status code, and tag 63 to
                        ' close.
                        For AA1 = llCompe1 To llComp10
                            oHmlgDet.TagInicio = TbHmlg(60).TagInicio
                            oHmlgDet.TagFim = TbHmlg(60).TagFim
                            oHmlgDet.Informacao = ""
                            If GravaRegDetalhe() = False Then Exit Function
                            '
                            oHmlgDet.TagInicio = TbHmlg(61).TagInicio
                            oHmlgDet.TagFim = TbHmlg(61).TagFim
                            oHmlgDet.Informacao = CStr(AA1)
                            If GravaRegDetalhe() = False Then Exit Function
                            '
                            InicioAno = CInt(CStr(AA1) & "01")
                            FimAno = CInt(CStr(AA1) & "12")
                            ' The lookup is run again for each year, so the values tested below
                            ' belong to that year.
                            llRet13 = fBusca13Anteriores(InicioAno, FimAno)
                            If llRet13 = False Then
                                fGeraEmpregadoDetalhe13Salario = False
                                Exit Function
                            End If
                            oHmlgDet.TagInicio = TbHmlg(62).TagInicio
                            oHmlgDet.TagFim = TbHmlg(62).TagFim
                            ' Status 1 means a 13th-salary value exists, 3 means only an advance
                            ' exists, and 2 means neither. For example, zero salary with an
                            ' advance of 500 gives "3".
                            If Vlr13Salario <> 0 Then
                                oHmlgDet.Informacao = "1"
                            ElseIf VlrAdto13Sal <> 0 Then
                                oHmlgDet.Informacao = "3"
                            Else
                                oHmlgDet.Informacao = "2"
                            End If
                            If GravaRegDetalhe() = False Then Exit Function

                            ' The advance amount, under tag 140, is written only for status 3,
                            ' between the status record and the closing tag 63.
                            If Vlr13Salario = 0 And VlrAdto13Sal <> 0 Then
                                oHmlgDet.TagInicio = TbHmlg(140).TagInicio
                                oHmlgDet.TagFim = TbHmlg(140).TagFim
                                oHmlgDet.Informacao = VB6Methods.Format6(VlrAdto13Sal, "0.00", 0, 0)
                                ' The amount is formatted with two decimals, and any comma becomes
                                ' a dot so the decimal separator is fixed; an advance of 1234.5
                                ' under a comma locale gives "1234,50", which becomes "1234.50".
                                oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
                                If GravaRegDetalhe() = False Then Exit Function
                            End If

                            oHmlgDet.TagInicio = TbHmlg(63).TagInicio
                            oHmlgDet.TagFim = TbHmlg(63).TagFim
                            oHmlgDet.Informacao = ""
                            If GravaRegDetalhe() = False Then Exit Function
                        Next
                        '
                    Case 64
                        ' Tag 64 closes the group opened by tag 51 and is written after the status
                        ' groups.
                        .Informacao = ""
                        If GravaRegDetalhe() = False Then Exit Function
                        '
                End Select
                '
            Next
            '
        End With
        fGeraEmpregadoDetalhe13Salario = True
        '
Exit_:
        Exit Function
TrataErro:
        ' CR_TrataErros picks the recovery. Code 4 retries the failing statement, code 5 resumes
        ' at the next one, and any other code returns False through Exit_.
        cod_erro = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "GeraEmprDetalhe13Salário - Matr: " & dsetgro!pesMatrExterna)
        Select Case cod_erro
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraEmpregadoDetalhe13Salario = False
        Resume Exit_
        '
    End Function

    ''' <summary>
    ''' Emits one detail group for each movement or leave event in the 84 months up to the
    ''' competence. The events are loaded by the CarregaMovimentos block, which acts as an in-method
    ''' subroutine, and they are written in ascending date order.
    ''' </summary>
    Private Function fGeraEmpregadoDetalheMovimentacao() As Boolean
        '
        Dim FIFO As New Stack(Of Integer)
        '
        Dim qtTMovim, Qt2Ord, II, JJ As Short
        Dim tpMov As Short
        Dim Opc As Short
        Dim llMenor As Integer
        Dim NovData As String
        Dim SqlCmd As String
        Dim cod_erro As Short
        Dim IndMenor As Short
        ' Both arrays are 1-based with slot 0 unused: TbHomTmp2 holds events in load order, and
        ' TbHomTmp holds them sorted by date.
        Dim TbHomTmp2() As TD_HomologNetEmpregadoMovim
        Dim TbHomTmp() As TD_HomologNetEmpregadoMovim
        Dim DtInicial, DtAnterior As String
        Dim StrSQL As String
        Dim TBAfast As Recordset

        Dim AnoCompMov As String
        Dim I As Integer

        On Error GoTo TrataErro


        ' Sizing both arrays to slot 0 keeps them valid even when no event is loaded.
        ReDim Preserve TbHomTmp2(0)
        ReDim Preserve TbHomTmp(0)
        '
        AnoCompMov = oLib.CR_fExtendCompetencia(CStr(llCompetencia))
        '
        DtInicial = VB6VariantMethods.DateAdd6("m", -84, AnoCompMov)
        '
        FIFO.Push(1)
        ' A return marker is pushed on the stack and control jumps to CarregaMovimentos. That
        ' block pops the marker and jumps back to Retorno1, so loading happens before any write.
        ' DtInicial, 84 months (seven years) before the competence, bounds the load.
        GoTo CarregaMovimentos
Retorno1:
        ' Having no events is a success, and nothing is written; the recordset was already closed
        ' by the load.
        If qtTMovim = 0 Then
            fGeraEmpregadoDetalheMovimentacao = True
            Exit Function
        End If
        '
        'Restaurando dados da chave
        '
        With oHmlgDet
            ' The key fields are restored as in the 13th-salary routine before writing.
            .CodEmpresa = sCodEmp
            .DataGeracao = DataChave
            .HoraGeracao = HoraChave
            .NroFilial = dsetgro!grtNroFilial
            .CodPessoa = CInt(dsetgro!grtCodPessoa)
            .Competencia = llCompetencia
            .TipoRescisao = iTipoRescisao
            '
            For I = 1 To 200
                ' Only indexes 65, 66 and 70 write: tag 65 opens the list, tags 66 to 69 form one
                ' group per event, and tag 70 closes the list.
                .TagInicio = TbHmlg(I).TagInicio
                .TagFim = TbHmlg(I).TagFim
                '
                Select Case I
                    '
                    Case 65
                        .Informacao = ""
                        If GravaRegDetalhe() = False Then Exit Function
                        '
                    Case 66
                        For II = 1 To qtTMovim
                            oHmlgDet.TagInicio = TbHmlg(66).TagInicio
                            oHmlgDet.TagFim = TbHmlg(66).TagFim
                            oHmlgDet.Informacao = ""
                            If GravaRegDetalhe() = False Then Exit Function
                            '
                            oHmlgDet.TagInicio = TbHmlg(67).TagInicio
                            oHmlgDet.TagFim = TbHmlg(67).TagFim
                            ' The event's code and its yyyymmdd date come from the sorted array,
                            ' so groups appear oldest first.
                            oHmlgDet.Informacao = TbHomTmp(II).Motivo
                            If GravaRegDetalhe() = False Then Exit Function
                            '
                            oHmlgDet.TagInicio = TbHmlg(68).TagInicio
                            oHmlgDet.TagFim = TbHmlg(68).TagFim
                            oHmlgDet.Informacao = TbHomTmp(II).Data
                            If GravaRegDetalhe() = False Then Exit Function
                            '
                            oHmlgDet.TagInicio = TbHmlg(69).TagInicio
                            oHmlgDet.TagFim = TbHmlg(69).TagFim
                            oHmlgDet.Informacao = ""
                            If GravaRegDetalhe() = False Then Exit Function
                        Next
                        '
                    Case 70
                        .Informacao = ""
                        If GravaRegDetalhe() = False Then Exit Function
                        '
                End Select
                '
            Next
            '
        End With
        fGeraEmpregadoDetalheMovimentacao = True

Exit_:
        ' Both the normal end and the error path reach Exit_, so the recordset is released either
        ' way.
        FechaRecordset(TBAfast)
        Exit Function
TrataErro:
        ' Errors are handled the same way as in the 13th-salary routine, with this routine's own
        ' label in the message.
        cod_erro = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "GeraEmprDetalheMovimentação - Matr: " & dsetgro!pesMatrExterna)
        Select Case cod_erro
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraEmpregadoDetalheMovimentacao = False
        Resume Exit_

CarregaMovimentos:
        '
        '*** VERIFICA MOVIMENTAÇÕES A PARTIR DE DtInicial ***
        '
        qtTMovim = 0

        ' Movement history rows of the four type codes CS, FS, IS and TS are loaded for this
        ' person, dated on or after DtInicial.
        StrSQL = "SELECT * FROM HIST_MOVIMENTACAO WHERE"
        StrSQL = StrSQL & " hmvCodPessoa=" & dsetgro!grtCodPessoa
        StrSQL = StrSQL & " AND (hmvTipoMovimentacao ='CS' OR hmvTipoMovimentacao ='FS'"
        StrSQL = StrSQL & " Or hmvTipoMovimentacao ='IS' OR hmvTipoMovimentacao ='TS')"

        ' The cutoff date is formatted by CR_FormatData for the database class in HSIS.BDClasse.
        StrSQL = StrSQL & " AND hmvDataMovimentacao >=" & oLib.CR_FormatData(DtInicial, HSIS.BDClasse)
        StrSQL = StrSQL & " ORDER BY hmvDataMovimentacao ASC"

        TBAfast = HSIS.BDConexao.Execute(StrSQL, , 0)
        Do While Not TBAfast.EOF
            qtTMovim = qtTMovim + 1
            ReDim Preserve TbHomTmp2(qtTMovim)
            ' Dates are rebuilt as fixed-width yyyymmdd text, so 5 March 2021 becomes "20210305".
            ' Because the width is fixed, string comparison in the sort matches date order.
            dd = VB6Methods.Format6(Day(TBAfast!hmvDataMovimentacao), "0#", 0, 0)
            mm = VB6Methods.Format6(Month(TBAfast!hmvDataMovimentacao), "0#", 0, 0)
            aa = CInt(Year(TBAfast!hmvDataMovimentacao))
            TbHomTmp2(qtTMovim).Data = CStr(aa) & VB6Methods.Format6(mm, "0#", 0, 0) & VB6Methods.Format6(dd, "0#", 0, 0)
            TbHomTmp2(qtTMovim).Motivo = TBAfast!hmvCodMovimREMAG
            ' Sit 0 marks an entry the sort has not placed yet.
            TbHomTmp2(qtTMovim).Sit = 0
            TBAfast.MoveNext()
        Loop
        TBAfast.Close()

        StrSQL = "SELECT * FROM HIST_AFASTAMENTO"
        StrSQL = StrSQL & " WHERE hafCodPessoa=" & dsetgro!grtCodPessoa
        ' Leaves are filtered by a type code below '20', using the database's comparison for that
        ' column.
        StrSQL = StrSQL & " AND hafTipoAfastamento<'20'"

        StrSQL = StrSQL & " AND hafDataInicioAfast >=" & oLib.CR_FormatData(DtInicial, HSIS.BDClasse)
        StrSQL = StrSQL & " ORDER BY hafDataInicioAfast ASC"

        TBAfast = HSIS.BDConexao.Execute(StrSQL, , 0)
        Do While Not TBAfast.EOF
            qtTMovim = qtTMovim + 1
            ReDim Preserve TbHomTmp2(qtTMovim)
            dd = VB6Methods.Format6(Day(TBAfast!hafDataInicioAfast), "0#", 0, 0)
            mm = VB6Methods.Format6(Month(TBAfast!hafDataInicioAfast), "0#", 0, 0)
            aa = CInt(Year(TBAfast!hafDataInicioAfast))
            TbHomTmp2(qtTMovim).Data = CStr(aa) & VB6Methods.Format6(mm, "0#", 0, 0) & VB6Methods.Format6(dd, "0#", 0, 0)
            ' A null leave code is stored as an empty string, so Motivo is never null when
            ' written.
            If Not VB6VariantMethods.IsNull6(TBAfast!hafCodAfastREMAG) Then
                TbHomTmp2(qtTMovim).Motivo = TBAfast!hafCodAfastREMAG
            Else
                TbHomTmp2(qtTMovim).Motivo = ""
            End If
            TbHomTmp2(qtTMovim).Sit = 0

            ' A leave with a valid return date adds a second event on that date, coded with
            ' hafCodAfastRetREMAG. A single leave can therefore produce two groups, start and
            ' return.
            If Not VB6VariantMethods.IsNull6(TBAfast!hafDataRetorno) Then
                If VB6Methods.IsDate6(TBAfast!hafDataRetorno) Then
                    qtTMovim = qtTMovim + 1
                    ReDim Preserve TbHomTmp2(qtTMovim)

                    dd = VB6Methods.Format6(Day(TBAfast!hafDataRetorno), "0#", 0, 0)
                    mm = VB6Methods.Format6(Month(TBAfast!hafDataRetorno), "0#", 0, 0)
                    aa = CInt(Year(TBAfast!hafDataRetorno))
                    TbHomTmp2(qtTMovim).Data = CStr(aa) & VB6Methods.Format6(mm, "0#", 0, 0) & VB6Methods.Format6(dd, "0#", 0, 0)
                    If Not VB6VariantMethods.IsNull6(TBAfast!hafCodAfastRetREMAG) Then
                        TbHomTmp2(qtTMovim).Motivo = TBAfast!hafCodAfastRetREMAG
                    Else
                        TbHomTmp2(qtTMovim).Motivo = ""
                    End If
                    TbHomTmp2(qtTMovim).Sit = 0

                End If
            End If
            TBAfast.MoveNext()
        Loop
        TBAfast.Close()

        ' A selection sort moves the entries from TbHomTmp2 into TbHomTmp, one smallest date per
        ' pass.
        If qtTMovim > 0 Then
            '
            '*** DETERMINA A ORDEM CRESCENTE DAS MOVIMENTAÇÕES NA TABELA ***
            '
            ReDim TbHomTmp(qtTMovim)
            '
            Qt2Ord = 0
            ' Each pass starts from the first unplaced entry, scans every unplaced entry for a
            ' strictly smaller date, copies the winner to the next sorted slot and marks it
            ' placed. Because the comparison is strict, ties keep load order: movements come
            ' before leaves, and a leave start before its return. For the dates "20210305",
            ' "20200110", "20210305" the result is entry 2, then 1, then 3.
            For II = 1 To qtTMovim
                If TbHomTmp2(II).Sit = 0 Then
                    NovData = TbHomTmp2(II).Data
                    IndMenor = II
                    For JJ = 1 To qtTMovim
                        If TbHomTmp2(JJ).Sit = 0 Then
                            If TbHomTmp2(JJ).Data < NovData Then
                                NovData = TbHomTmp2(JJ).Data
                                IndMenor = JJ
                            End If
                        End If
                    Next
                    Qt2Ord = Qt2Ord + 1
                    TbHomTmp(Qt2Ord).Data = TbHomTmp2(IndMenor).Data
                    TbHomTmp(Qt2Ord).Motivo = TbHomTmp2(IndMenor).Motivo
                    TbHomTmp(Qt2Ord).Sit = 0
                    TbHomTmp2(IndMenor).Sit = 1
                    ' Setting II to 0 makes the For restart at 1 after the increment, so each pass
                    ' rescans from the beginning. The loop ends once every entry has Sit 1.
                    II = 0
                End If
            Next
        End If

        ' An empty stack means the block was entered without a return marker. Raising error 3 then
        ' sends control to TrataErro instead of falling off the end.
        If FIFO.Count = 0 Then
            Err.Raise(3)
        End If

        ' The popped marker chooses the return point; marker 1 resumes at Retorno1, the only
        ' caller.
        Select Case FIFO.Pop()
            Case 1
                GoTo Retorno1
        End Select

    End Function
End Class
