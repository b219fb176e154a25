' Turns the S-1210 payment rows of one generation batch into signed eSocial XML files, one per
' header row. pGeraXML1210 reads the batch key from lstLista and walks the header rows. For each
' header it queries the payment groups, the detail rows of each group, the items of each detail
' row, and the pension or prior-period rows under them, filling a fresh NS_evtPgtos.eSocial tree
' through working arrays that are reset and attached at fixed points. Each finished tree goes to
' ClsGeraXML and the resulting file to ClsAssinaXML. Only a header whose file was both generated
' and signed gets Exportado set to S, and a closing message names every header that failed.
Imports HGeraXML
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77ESOS1210PagtoRendTrab
    Inherits VB6Form

    ''' <summary>
    ''' Builds one signed S-1210 file per header row of the batch chosen in lstLista. Each header is
    ''' marked exported once its file is built and signed.
    ''' </summary>
    Private Sub pGeraXML1210()
        ' Every runtime error below jumps to LocalErr, which reports it and leaves. Exportado
        ' updates already made for earlier headers stay in the database.
        On Error GoTo LocalErr

        ' rsTitulo walks the header rows and rsDet3 the payment groups. rsDet walks the detail
        ' rows of a group, rsDet1 the items or prior-period keys of a detail row, and rsDet2 the
        ' pension or IRRF rows under them. rsDet4 only probes for type 6 rows.
        Dim rsTitulo As ADODB.Recordset
        Dim rsDet As ADODB.Recordset
        Dim rsDet1 As ADODB.Recordset
        Dim rsDet2 As ADODB.Recordset
        Dim rsDet3 As ADODB.Recordset
        Dim rsDet4 As ADODB.Recordset
        Dim sSQL As String = ""
        ' Declared as Object, so every member reached through it (evtPgtos and everything below
        ' it) is bound at run time. A wrong member name fails only when that line runs, and then
        ' goes through LocalErr.
        Dim rsServidor As Object = Nothing
        ' The generator and the signer are each created once and reused for every header row of
        ' the batch.
        Dim clsGeraXML As New NS_ClsGeraXML.ClsGeraXML
        Dim clsAssinaXML As New HAssinaXML.ClsAssinaXML
        ' vIdePgtoExt is created anew for each detail row, and vInfoPgtoBenPr for each type 6
        ' detail row.
        Dim vInfoPgtoBenPr As New NS_evtPgtos.EvtPgtosIdeBenefInfoPgtoDetPgtoBenPr
        Dim vIdePgtoExt As Object = New Object
        ' vInfoPgto gets one entry per payment group of the current header. The other arrays are
        ' working buffers for the nested levels: RedimPreserve6 grows them one slot at a time, and
        ' CloneArray6 attaches them to the tree.
        Dim vInfoPgto() As NS_evtPgtos.EvtPgtosIdeBenefInfoPgto
        Dim vInfoPgtoFl() As NS_evtPgtos.EvtPgtosIdeBenefInfoPgtoDetPgtoFl
        Dim vInfoPgtoFlRetPgtoTot() As NS_evtPgtos.EvtPgtosIdeBenefInfoPgtoDetPgtoFlRetPgtoTot
        Dim vInfoPgtoFlRetPgtoTotPenAlim() As NS_evtPgtos.TPensaoAlim
        Dim vInfoPgtoRubrCaixa() As NS_evtPgtos.TRubrCaixa
        Dim vInfoPgtoFer() As NS_evtPgtos.EvtPgtosIdeBenefInfoPgtoDetPgtoFer
        Dim vInfoPgtoFerRubrFer() As NS_evtPgtos.EvtPgtosIdeBenefInfoPgtoDetPgtoFerDetRubrFer
        Dim vInfoPgtoFerRubrFerPenAlim() As NS_evtPgtos.TPensaoAlim
        Dim vInfoPgtoAnt() As NS_evtPgtos.EvtPgtosIdeBenefInfoPgtoDetPgtoAnt
        Dim vInfoPgtoAntInfoPgtoAnt() As NS_evtPgtos.EvtPgtosIdeBenefInfoPgtoDetPgtoAntInfoPgtoAnt
        ' viRet holds the generator's result, where 0 counts as success, and also receives the
        ' return of the error dialogs. viRetAssinatura holds the signer's result.
        Dim viRet As Short
        Dim viRetAssinatura As Short
        Dim vParamFil As String = ""
        ' iQtd is the number of headers counted for the batch, siPercentual the progress share of
        ' each one, and iCont the number of headers handled so far.
        Dim iQtd As Integer
        Dim iCont As Short
        Dim siPercentual As Double
        ' bGerouArquivo starts True once header rows exist and turns False at the first header
        ' that fails, so the success message needs every header to succeed. vCrase gathers the
        ' failure text shown in the warning otherwise.
        Dim bGerouArquivo As Boolean
        Dim vCrase As String = ""
        ' Per header, vPgtoDeduc records whether the worker has any type 6 detail row in the
        ' header's competence. The type 7 and type 9 branches read it to decide whether to clear
        ' detPgtoBenPr.
        Dim vPgtoDeduc As Boolean


        '' ****************************************************************************************
        '' Logica que verifica se o usuário possui privilégios para executar a função especificada
        '' ****************************************************************************************
        If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExecutar, CRSegMgr80.crTipoFuncao.crFUNC_NULA) Then
            ' Without the execute privilege the routine leaves at once, before any query runs and
            ' with no message from this code.
            Exit Sub
        End If


        '' *****************************************************************************
        '' Logica que pega o numero de filial de trabalho do programa de captação de XML
        '' *****************************************************************************
        iFilialResp = CShort(Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1)))

        ''*****************************************************************************
        '' Logica que filtra se o Evento XML sera EXPORTADO comparando para somente 'N'
        ''*****************************************************************************
        oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
        ' The branch taken from company parameter 1, where Val gives 0 for non-numeric text, is
        ' combined with sequence 630 to select the branch parameter that MontaSet loads. Its
        ' content decides the export filter below.
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()

        ' When the lookup does not return crOK, vParamFil falls back to "0". The header query then
        ' runs without the Exportado filter, so headers already exported are selected again.
        If oParFil.Retorno = CRLib80.RetornoFuncao.crOK Then
            vParamFil = oParFil.FilConteudoParam
        Else
            vParamFil = "0"
        End If

        ' lstLista.Text carries the batch key. Characters 1 to 10 are used as DataGeracao and
        ' characters 14 to 21 as HoraGeracao, here, in the header query and in the final UPDATE.
        ' The count is taken with the same vParamFil as the header query.
        iQtd = CR77Lib.ESO_ContaReg(Strings.Left(Me.lstLista.Text, 10), Mid(Me.lstLista.Text, 14, 8), CR77LibLogin.HSIS.CodEmpresa, "ESO_S1210_PAGTO_REND_TRAB", vParamFil)
        ' A nonzero count is True, giving each header an equal share of 100: with 4 headers
        ' siPercentual is 25. With a zero count the division is skipped and siPercentual stays 0.
        If iQtd Then siPercentual = 100 / iQtd

        ' ------------------------------------------
        ' VERIFICA QUAIS DADOS NÃO SERÃO PROCESSADOS
        ' ------------------------------------------
        sSQL = ""
        ' Every query in this routine is built as text with value markers. CR_Traduz turns that
        ' text into the SQL actually run, which is exposed as CR_SQLGerado.
        sSQL = sSQL & " SELECT * FROM ESO_S1210_PAGTO_REND_TRAB "
        sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(Me.lstLista.Text, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & Mid(Me.lstLista.Text, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
        sSQL = sSQL & " AND Evento = $[S-1210]"

        ' Only the parameter value 1 excludes headers already marked S. A null Exportado counts as
        ' not yet exported.
        If vParamFil = "1" Then
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        ' This translate-then-execute pattern repeats for every query. When translation fails, the
        ' error is shown and the routine leaves, skipping the progress shutdown and the closing
        ' message.
        If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
            rsTitulo = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
        Else
            viRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' With no header rows, bGerouArquivo stays False and the routine ends with the no-files
        ' warning and an empty failure list.
        If Not rsTitulo.EOF Then
            vPgtoDeduc = False
            bGerouArquivo = True
            iCont = 0
            Do While Not rsTitulo.EOF
                ' A fresh eSocial tree per header keeps the previous worker's values out of this
                ' file.
                rsServidor = New NS_evtPgtos.eSocial
                iCont = iCont + 1

                ' Null columns fall back to "" or 0 here, so a missing header value reaches the
                ' generator as an empty field instead of raising an error in this routine.
                rsServidor.evtPgtos.Id = If(IsNull6(rsTitulo.Fields("idEvento").Value), "", rsTitulo.Fields("idEvento").Value)
                rsServidor.evtPgtos.ideEvento.indRetif = If(IsNull6(rsTitulo.Fields("indRetificacao").Value), 0, rsTitulo.Fields("indRetificacao").Value)
                ' nrRecibo is read only when indRetificacao is 2. For a null indRetificacao or any
                ' other value, nrRecibo is set to Empty6.
                If Not IsNull6(rsTitulo.Fields("indRetificacao").Value) AndAlso rsTitulo.Fields("indRetificacao").Value = 2 Then
                    rsServidor.evtPgtos.ideEvento.nrRecibo = If(IsNull6(rsTitulo.Fields("nrRecibo").Value), "", rsTitulo.Fields("nrRecibo").Value)
                Else
                    rsServidor.evtPgtos.ideEvento.nrRecibo = Empty6
                End If
                ' indApuracao, tpAmb, procEmi, tpInsc and the header's numeric fields default to 0
                ' when null. perApur, verProc, nrInsc and cpfBenef default to an empty string.
                rsServidor.evtPgtos.ideEvento.indApuracao = If(IsNull6(rsTitulo.Fields("indApuracao").Value), 0, rsTitulo.Fields("indApuracao").Value)
                rsServidor.evtPgtos.ideEvento.perApur = If(IsNull6(rsTitulo.Fields("perApuracao").Value), "", rsTitulo.Fields("perApuracao").Value)
                rsServidor.evtPgtos.ideEvento.tpAmb = If(IsNull6(rsTitulo.Fields("tpAmb").Value), 0, rsTitulo.Fields("tpAmb").Value)
                rsServidor.evtPgtos.ideEvento.procEmi = If(IsNull6(rsTitulo.Fields("procEmi").Value), 0, rsTitulo.Fields("procEmi").Value)
                rsServidor.evtPgtos.ideEvento.verProc = If(IsNull6(rsTitulo.Fields("verProc").Value), "", rsTitulo.Fields("verProc").Value)
                rsServidor.evtPgtos.ideEmpregador.tpInsc = If(IsNull6(rsTitulo.Fields("tpInscricao").Value), 0, rsTitulo.Fields("tpInscricao").Value)
                rsServidor.evtPgtos.ideEmpregador.nrInsc = If(IsNull6(rsTitulo.Fields("nrInscricao").Value), "", rsTitulo.Fields("nrInscricao").Value)
                rsServidor.evtPgtos.ideBenef.cpfBenef = If(IsNull6(rsTitulo.Fields("cpfTrab").Value), "", rsTitulo.Fields("cpfTrab").Value)
                ' Money and quantity columns throughout the routine go through ESO_Valida_Valor
                ' with 2. This covers items, pensions and IRRF bases as well as VrDedDep.
                rsServidor.evtPgtos.ideBenef.deps.VrDedDep = If(IsNull6(rsTitulo.Fields("VrDedDep").Value), 0, CR77Lib.ESO_Valida_Valor(rsTitulo.Fields("VrDedDep").Value, 2))

                sSQL = ""
                ' This probe only checks whether the worker has type 6 rows in the header's
                ' competence. None of its rows are read.
                sSQL = sSQL & " SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAG "
                ' From here on, the keys come from the header row itself rather than from
                ' lstLista. Detail tables are matched on DataGeracao, HoraGeracao, CodEmpresa,
                ' cpfTrab and Competencia.
                sSQL = sSQL & " WHERE DataGeracao = @" & rsTitulo.Fields("DataGeracao").Value
                sSQL = sSQL & " AND HoraGeracao = $[" & rsTitulo.Fields("HoraGeracao").Value & "]"
                sSQL = sSQL & " AND CodEmpresa = $[" & rsTitulo.Fields("CodEmpresa").Value & "]"
                sSQL = sSQL & " AND cpfTrab = $[" & rsTitulo.Fields("cpfTrab").Value & "]"
                sSQL = sSQL & " AND Competencia = %" & rsTitulo.Fields("Competencia").Value
                sSQL = sSQL & " AND tpPgto = %6"

                If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                    rsDet4 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                Else
                    viRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If

                ' vPgtoDeduc is set afresh for each header, so one worker's type 6 rows do not
                ' affect the next worker.
                If rsDet4.EOF Then
                    vPgtoDeduc = False
                Else
                    vPgtoDeduc = True
                End If

                sSQL = ""
                ' Each distinct combination of dtPgto, tpPgto and indResBr becomes one payment
                ' group. The ORDER BY fixes the order of the infoPgto entries in the file.
                sSQL = sSQL & " SELECT distinct dtPgto, tpPgto, indResBr "
                sSQL = sSQL & " FROM ESO_S1210_PAGTO_REND_TRAB_PAG "
                sSQL = sSQL & " WHERE DataGeracao = @" & rsTitulo.Fields("DataGeracao").Value
                sSQL = sSQL & " AND HoraGeracao = $[" & rsTitulo.Fields("HoraGeracao").Value & "]"
                sSQL = sSQL & " AND CodEmpresa = $[" & rsTitulo.Fields("CodEmpresa").Value & "]"
                sSQL = sSQL & " AND cpfTrab = $[" & rsTitulo.Fields("cpfTrab").Value & "]"
                sSQL = sSQL & " AND Competencia = %" & rsTitulo.Fields("Competencia").Value
                sSQL = sSQL & " ORDER BY dtPgto ASC, tpPgto ASC, indResBr ASC"

                If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                    rsDet3 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                Else
                    viRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If

                ' After Redim6 with 0, 0 the upper bound is 0, and each RedimPreserve6 raises it
                ' by one. So the first group lands at index 1, and UBound6 points at the group
                ' being filled.
                Redim6(vInfoPgto, 0, 0)
                ' Prior-period entries are reset for each worker, and again for each payment
                ' group.
                Redim6(vInfoPgtoAnt, 0, 0)

                ' When the header has no payment groups, infoPgto on the tree is left untouched
                ' and the header still goes on to generation.
                If Not rsDet3.EOF Then
                    Do While Not rsDet3.EOF
                        RedimPreserve6(vInfoPgto, 0, UBound6(vInfoPgto, 1) + 1)
                        ' dtPgto goes through ESO_Valida_Data and then DoubleToDate6. A null date
                        ' hands Empty6 to DoubleToDate6 instead.
                        vInfoPgto(UBound6(vInfoPgto, 1)).dtPgto = DoubleToDate6(If(IsNull6(rsDet3.Fields("dtPgto").Value), Empty6, CR77Lib.ESO_Valida_Data(rsDet3.Fields("dtPgto").Value)))
                        vInfoPgto(UBound6(vInfoPgto, 1)).tpPgto = If(IsNull6(rsDet3.Fields("tpPgto").Value), "", rsDet3.Fields("tpPgto").Value)
                        ' indResBr is normalized: S stays S, any other non-null value becomes N,
                        ' and null becomes an empty string.
                        vInfoPgto(UBound6(vInfoPgto, 1)).indResBr = If(IsNull6(rsDet3.Fields("indResBr").Value), "", If(rsDet3.Fields("indResBr").Value = "S", "S", "N"))

                        sSQL = ""
                        sSQL = sSQL & " SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAG "
                        sSQL = sSQL & " WHERE DataGeracao = @" & rsTitulo.Fields("DataGeracao").Value
                        sSQL = sSQL & " AND HoraGeracao = $[" & rsTitulo.Fields("HoraGeracao").Value & "]"
                        sSQL = sSQL & " AND CodEmpresa = $[" & rsTitulo.Fields("CodEmpresa").Value & "]"
                        sSQL = sSQL & " AND cpfTrab = $[" & rsTitulo.Fields("cpfTrab").Value & "]"
                        sSQL = sSQL & " AND Competencia = %" & rsTitulo.Fields("Competencia").Value
                        ' The detail query reuses the group's raw dtPgto, tpPgto and indResBr
                        ' values, so every detail row read here belongs to that group. Ordering by
                        ' perRefFol fixes the order in which entries are appended.
                        sSQL = sSQL & " AND dtPgto = @" & rsDet3.Fields("dtPgto").Value
                        sSQL = sSQL & " AND tpPgto = %" & rsDet3.Fields("tpPgto").Value
                        sSQL = sSQL & " AND indResBr = $[" & rsDet3.Fields("indResBr").Value & "]"
                        sSQL = sSQL & " ORDER BY perRefFol ASC"

                        If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                            rsDet = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                        Else
                            viRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If

                        ' These are reset once per payment group, not per detail row. Entries
                        ' from all detail rows of the group pile up and are re-cloned onto the
                        ' same infoPgto entry after each row.
                        Redim6(vInfoPgtoFl, 0, 0)
                        Redim6(vInfoPgtoFer, 0, 0)
                        Redim6(vInfoPgtoAnt, 0, 0)

                        ' Each detail row of the group adds to the buffers of its branch and then
                        ' gets its idePgtoExt built at the end of the loop body.
                        If Not rsDet.EOF Then
                            Do While Not rsDet.EOF
                                ' The branch follows the group's tpPgto: 1, 2, 3 and 5 build
                                ' detPgtoFl, 6 builds detPgtoBenPr, 7 builds detPgtoFer and 9
                                ' builds detPgtoAnt. Any other value adds nothing to the entry but
                                ' still passes through the idePgtoExt step.
                                If rsDet3.Fields("tpPgto").Value = 1 Or rsDet3.Fields("tpPgto").Value = 2 Or rsDet3.Fields("tpPgto").Value = 3 Or rsDet3.Fields("tpPgto").Value = 5 Then
                                    RedimPreserve6(vInfoPgtoFl, 0, UBound6(vInfoPgtoFl, 1) + 1)
                                    ' perRef is filled only for types 1 and 5, and for types 2 and
                                    ' 3 it is Empty6. A null or empty perRefFol also gives Empty6.
                                    If rsDet3.Fields("tpPgto").Value = 1 Or rsDet3.Fields("tpPgto").Value = 5 Then
                                        vInfoPgtoFl(UBound6(vInfoPgtoFl, 1)).perRef = If(IsNull6(rsDet.Fields("perRefFol").Value), Empty6, If(rsDet.Fields("perRefFol").Value = "", Empty6, rsDet.Fields("perRefFol").Value))
                                    Else
                                        vInfoPgtoFl(UBound6(vInfoPgtoFl, 1)).perRef = Empty6
                                    End If
                                    ' ideDmDev and vrLiq are always set: ideDmDev defaults to an
                                    ' empty string and vrLiq to 0.
                                    vInfoPgtoFl(UBound6(vInfoPgtoFl, 1)).ideDmDev = If(IsNull6(rsDet.Fields("ideRecPgtoFol").Value), "", rsDet.Fields("ideRecPgtoFol").Value)
                                    ' indPgtoTt 1 maps to S and any other value to N. A null gives
                                    ' 0.
                                    vInfoPgtoFl(UBound6(vInfoPgtoFl, 1)).indPgtoTt = If(IsNull6(rsDet.Fields("indPgtoTt").Value), 0, If(rsDet.Fields("indPgtoTt").Value = 1, "S", "N"))
                                    vInfoPgtoFl(UBound6(vInfoPgtoFl, 1)).vrLiq = If(IsNull6(rsDet.Fields("vlrPgtoFol").Value), 0, CR77Lib.ESO_Valida_Valor(rsDet.Fields("vlrPgtoFol").Value, 2))
                                    ' rsDet's tpPgto equals the group's, because the detail query
                                    ' filters on it. nrRecArq is filled only for types 2 and 3,
                                    ' and an empty value becomes Empty6.
                                    If rsDet.Fields("tpPgto").Value = 2 Or rsDet.Fields("tpPgto").Value = 3 Then
                                        vInfoPgtoFl(UBound6(vInfoPgtoFl, 1)).nrRecArq = If(IsNull6(rsDet.Fields("nrReqArqRes").Value), Empty6, If(rsDet.Fields("nrReqArqRes").Value = "", Empty6, rsDet.Fields("nrReqArqRes").Value))
                                    Else
                                        vInfoPgtoFl(UBound6(vInfoPgtoFl, 1)).nrRecArq = Empty6
                                    End If

                                    sSQL = ""
                                    ' Items of the detail row are matched by its chvIdentificacao
                                    ' and chvSegmento together with the worker keys.
                                    sSQL = sSQL & " SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAGI "
                                    sSQL = sSQL & " WHERE DataGeracao = @" & rsDet.Fields("DataGeracao").Value
                                    sSQL = sSQL & " AND HoraGeracao = $[" & rsDet.Fields("HoraGeracao").Value & "]"
                                    sSQL = sSQL & " AND CodEmpresa = $[" & rsDet.Fields("CodEmpresa").Value & "]"
                                    sSQL = sSQL & " AND Competencia = %" & rsDet.Fields("Competencia").Value
                                    sSQL = sSQL & " AND cpfTrab = $[" & rsDet.Fields("cpfTrab").Value & "]"
                                    sSQL = sSQL & " AND chvIdentificacao = $[" & rsDet.Fields("chvIdentificacao").Value & "]"
                                    sSQL = sSQL & " AND chvSegmento = $[" & rsDet.Fields("chvSegmento").Value & "]"

                                    If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                                        rsDet1 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                    Else
                                        viRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                        Exit Sub
                                    End If

                                    ' The item buffer restarts for each detail row, so retPgtoTot
                                    ' holds only the items of this row.
                                    Redim6(vInfoPgtoFlRetPgtoTot, 0, 0)

                                    If Not rsDet1.EOF Then
                                        Do While Not rsDet1.EOF
                                            RedimPreserve6(vInfoPgtoFlRetPgtoTot, 0, UBound6(vInfoPgtoFlRetPgtoTot, 1) + 1)
                                            ' Each Specified flag uses the same test as its value
                                            ' below. A null or zero qtdRubr, fatorRubr or vrUnit
                                            ' gives False and Empty6; any other value gives True
                                            ' and the rounded value. For example, qtdRubr 0 gives
                                            ' qtdRubrSpecified False and qtdRubr Empty6.
                                            If Not IsNull6(rsDet1.Fields("qtdRubr").Value) AndAlso rsDet1.Fields("qtdRubr").Value <> 0 Then
                                                vInfoPgtoFlRetPgtoTot(UBound6(vInfoPgtoFlRetPgtoTot, 1)).qtdRubrSpecified = True
                                            Else
                                                vInfoPgtoFlRetPgtoTot(UBound6(vInfoPgtoFlRetPgtoTot, 1)).qtdRubrSpecified = False
                                            End If
                                            If Not IsNull6(rsDet1.Fields("fatorRubr").Value) AndAlso rsDet1.Fields("fatorRubr").Value <> 0 Then
                                                vInfoPgtoFlRetPgtoTot(UBound6(vInfoPgtoFlRetPgtoTot, 1)).fatorRubrSpecified = True
                                            Else
                                                vInfoPgtoFlRetPgtoTot(UBound6(vInfoPgtoFlRetPgtoTot, 1)).fatorRubrSpecified = False
                                            End If
                                            If Not IsNull6(rsDet1.Fields("vrUnit").Value) AndAlso rsDet1.Fields("vrUnit").Value <> 0 Then
                                                vInfoPgtoFlRetPgtoTot(UBound6(vInfoPgtoFlRetPgtoTot, 1)).vrUnitSpecified = True
                                            Else
                                                vInfoPgtoFlRetPgtoTot(UBound6(vInfoPgtoFlRetPgtoTot, 1)).vrUnitSpecified = False
                                            End If
                                            vInfoPgtoFlRetPgtoTot(UBound6(vInfoPgtoFlRetPgtoTot, 1)).codRubr = If(IsNull6(rsDet1.Fields("codRubr").Value), "", rsDet1.Fields("codRubr").Value)
                                            ' ideTabRubr is passed through unchanged, with null
                                            ' turned into an empty string.
                                            vInfoPgtoFlRetPgtoTot(UBound6(vInfoPgtoFlRetPgtoTot, 1)).ideTabRubr = If(IsNull6(rsDet1.Fields("ideTabRubr").Value), "", If(rsDet1.Fields("ideTabRubr").Value = "", "", rsDet1.Fields("ideTabRubr").Value))
                                            vInfoPgtoFlRetPgtoTot(UBound6(vInfoPgtoFlRetPgtoTot, 1)).qtdRubr = If(IsNull6(rsDet1.Fields("qtdRubr").Value), Empty6, If(rsDet1.Fields("qtdRubr").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(rsDet1.Fields("qtdRubr").Value, 2)))
                                            vInfoPgtoFlRetPgtoTot(UBound6(vInfoPgtoFlRetPgtoTot, 1)).fatorRubr = If(IsNull6(rsDet1.Fields("fatorRubr").Value), Empty6, If(rsDet1.Fields("fatorRubr").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(rsDet1.Fields("fatorRubr").Value, 2)))
                                            vInfoPgtoFlRetPgtoTot(UBound6(vInfoPgtoFlRetPgtoTot, 1)).vrUnit = If(IsNull6(rsDet1.Fields("vrUnit").Value), Empty6, If(rsDet1.Fields("vrUnit").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(rsDet1.Fields("vrUnit").Value, 2)))
                                            ' vrRubr is set for every item, and a null becomes 0
                                            ' rather than Empty6.
                                            vInfoPgtoFlRetPgtoTot(UBound6(vInfoPgtoFlRetPgtoTot, 1)).vrRubr = If(IsNull6(rsDet1.Fields("vrRubr").Value), 0, CR77Lib.ESO_Valida_Valor(rsDet1.Fields("vrRubr").Value, 2))

                                            sSQL = ""
                                            ' Pension rows are matched down to the item's codRubr,
                                            ' so each item receives only its own pension rows.
                                            sSQL = sSQL & " SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAGP "
                                            sSQL = sSQL & " WHERE DataGeracao = @" & rsDet1.Fields("DataGeracao").Value
                                            sSQL = sSQL & " AND HoraGeracao = $[" & rsDet1.Fields("HoraGeracao").Value & "]"
                                            sSQL = sSQL & " AND CodEmpresa = $[" & rsDet1.Fields("CodEmpresa").Value & "]"
                                            sSQL = sSQL & " AND Competencia = %" & rsDet1.Fields("Competencia").Value
                                            sSQL = sSQL & " AND cpfTrab = $[" & rsDet1.Fields("cpfTrab").Value & "]"
                                            sSQL = sSQL & " AND chvIdentificacao = $[" & rsDet1.Fields("chvIdentificacao").Value & "]"
                                            sSQL = sSQL & " AND chvSegmento = $[" & rsDet1.Fields("chvSegmento").Value & "]"
                                            sSQL = sSQL & " AND codRubr = $[" & rsDet1.Fields("codRubr").Value & "]"

                                            If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                                                rsDet2 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                            Else
                                                viRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                                Exit Sub
                                            End If

                                            ' The pension buffer restarts per item. penAlim is
                                            ' attached only when at least one pension row exists;
                                            ' otherwise the item's penAlim is left unset.
                                            Redim6(vInfoPgtoFlRetPgtoTotPenAlim, 0, 0)

                                            If Not rsDet2.EOF Then
                                                Do While Not rsDet2.EOF
                                                    RedimPreserve6(vInfoPgtoFlRetPgtoTotPenAlim, 0, UBound6(vInfoPgtoFlRetPgtoTotPenAlim, 1) + 1)
                                                    ' cpfBenef and nmBenefic default to an empty string
                                                    ' and vlrPensao to 0. dtNasctoBenef follows the same
                                                    ' conversion as dtPgto.
                                                    vInfoPgtoFlRetPgtoTotPenAlim(UBound6(vInfoPgtoFlRetPgtoTotPenAlim, 1)).cpfBenef = If(IsNull6(rsDet2.Fields("cpfBenef").Value), "", rsDet2.Fields("cpfBenef").Value)
                                                    vInfoPgtoFlRetPgtoTotPenAlim(UBound6(vInfoPgtoFlRetPgtoTotPenAlim, 1)).dtNasctoBenef = DoubleToDate6(If(IsNull6(rsDet2.Fields("dtNasctoBenef").Value), Empty6, CR77Lib.ESO_Valida_Data(rsDet2.Fields("dtNasctoBenef").Value)))
                                                    vInfoPgtoFlRetPgtoTotPenAlim(UBound6(vInfoPgtoFlRetPgtoTotPenAlim, 1)).nmBenefic = If(IsNull6(rsDet2.Fields("nmBenefic").Value), "", rsDet2.Fields("nmBenefic").Value)
                                                    vInfoPgtoFlRetPgtoTotPenAlim(UBound6(vInfoPgtoFlRetPgtoTotPenAlim, 1)).vlrPensao = If(IsNull6(rsDet2.Fields("vlrPensao").Value), 0, CR77Lib.ESO_Valida_Valor(rsDet2.Fields("vlrPensao").Value, 2))
                                                    rsDet2.MoveNext()
                                                Loop
                                                vInfoPgtoFlRetPgtoTot(UBound6(vInfoPgtoFlRetPgtoTot, 1)).penAlim = CloneArray6(vInfoPgtoFlRetPgtoTotPenAlim, False)
                                            End If
                                            rsDet1.MoveNext()
                                        Loop
                                    End If
                                    ' retPgtoTot is attached for every detail row of these types,
                                    ' whether or not items were found.
                                    vInfoPgtoFl(UBound6(vInfoPgtoFl, 1)).retPgtoTot = CloneArray6(vInfoPgtoFlRetPgtoTot, False)
                                    ' A group entry of type 1, 2, 3 or 5 never carries
                                    ' detPgtoBenPr. It is cleared here regardless of vPgtoDeduc.
                                    vInfoPgto(UBound6(vInfoPgto, 1)).detPgtoBenPr = Nothing
                                    ' A UBound6 above 0 means at least one entry was appended
                                    ' since the reset at the start of the group. Here that holds,
                                    ' because this branch has just appended one.
                                    If UBound6(vInfoPgtoFl, 1) <> 0 Then
                                        vInfoPgto(UBound6(vInfoPgto, 1)).detPgtoFl = CloneArray6(vInfoPgtoFl, False)
                                    End If

                                ElseIf rsDet3.Fields("tpPgto").Value = 6 Then
                                    ' detPgtoBenPr holds a single entry, so each type 6 detail row
                                    ' in the group replaces it. It is attached only
                                    ' when payment items exist for the row.
                                    vInfoPgtoBenPr = New NS_evtPgtos.EvtPgtosIdeBenefInfoPgtoDetPgtoBenPr
                                    ' In this branch a null perRef and a null indPgtoTt both fall
                                    ' back to an empty string, where the detPgtoFl branch uses
                                    ' Empty6 and 0.
                                    vInfoPgtoBenPr.perRef = If(IsNull6(rsDet.Fields("perRefFol").Value), "", rsDet.Fields("perRefFol").Value)
                                    vInfoPgtoBenPr.ideDmDev = If(IsNull6(rsDet.Fields("ideRecPgtoFol").Value), "", rsDet.Fields("ideRecPgtoFol").Value)
                                    vInfoPgtoBenPr.indPgtoTt = If(IsNull6(rsDet.Fields("indPgtoTt").Value), "", If(rsDet.Fields("indPgtoTt").Value = 1, "S", "N"))
                                    vInfoPgtoBenPr.vrLiq = If(IsNull6(rsDet.Fields("vlrPgtoFol").Value), 0, CR77Lib.ESO_Valida_Valor(rsDet.Fields("vlrPgtoFol").Value, 2))

                                    sSQL = ""
                                    sSQL = sSQL & " SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAGI "
                                    sSQL = sSQL & " WHERE DataGeracao = @" & rsDet.Fields("DataGeracao").Value
                                    sSQL = sSQL & " AND HoraGeracao = $[" & rsDet.Fields("HoraGeracao").Value & "]"
                                    sSQL = sSQL & " AND CodEmpresa = $[" & rsDet.Fields("CodEmpresa").Value & "]"
                                    sSQL = sSQL & " AND Competencia = %" & rsDet.Fields("Competencia").Value
                                    sSQL = sSQL & " AND cpfTrab = $[" & rsDet.Fields("cpfTrab").Value & "]"
                                    sSQL = sSQL & " AND chvIdentificacao = $[" & rsDet.Fields("chvIdentificacao").Value & "]"
                                    sSQL = sSQL & " AND chvSegmento = $[" & rsDet.Fields("chvSegmento").Value & "]"

                                    If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                                        rsDet1 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                    Else
                                        viRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                        Exit Sub
                                    End If

                                    ' The item buffer restarts per detail row. These items carry
                                    ' no pension rows, unlike the items of the other branches.
                                    Redim6(vInfoPgtoRubrCaixa, 0, 0)

                                    If Not rsDet1.EOF Then
                                        Do While Not rsDet1.EOF
                                            RedimPreserve6(vInfoPgtoRubrCaixa, 0, UBound6(vInfoPgtoRubrCaixa, 1) + 1)
                                            ' Same Specified rule as the detPgtoFl items: null or
                                            ' zero leaves the flag False and the value Empty6.
                                            If Not IsNull6(rsDet1.Fields("qtdRubr").Value) AndAlso rsDet1.Fields("qtdRubr").Value <> 0 Then
                                                vInfoPgtoRubrCaixa(UBound6(vInfoPgtoRubrCaixa, 1)).qtdRubrSpecified = True
                                            Else
                                                vInfoPgtoRubrCaixa(UBound6(vInfoPgtoRubrCaixa, 1)).qtdRubrSpecified = False
                                            End If
                                            If Not IsNull6(rsDet1.Fields("fatorRubr").Value) AndAlso rsDet1.Fields("fatorRubr").Value <> 0 Then
                                                vInfoPgtoRubrCaixa(UBound6(vInfoPgtoRubrCaixa, 1)).fatorRubrSpecified = True
                                            Else
                                                vInfoPgtoRubrCaixa(UBound6(vInfoPgtoRubrCaixa, 1)).fatorRubrSpecified = False
                                            End If
                                            If Not IsNull6(rsDet1.Fields("vrUnit").Value) AndAlso rsDet1.Fields("vrUnit").Value <> 0 Then
                                                vInfoPgtoRubrCaixa(UBound6(vInfoPgtoRubrCaixa, 1)).vrUnitSpecified = True
                                            Else
                                                vInfoPgtoRubrCaixa(UBound6(vInfoPgtoRubrCaixa, 1)).vrUnitSpecified = False
                                            End If
                                            vInfoPgtoRubrCaixa(UBound6(vInfoPgtoRubrCaixa, 1)).codRubr = If(IsNull6(rsDet1.Fields("codRubr").Value), "", rsDet1.Fields("codRubr").Value)
                                            vInfoPgtoRubrCaixa(UBound6(vInfoPgtoRubrCaixa, 1)).ideTabRubr = If(IsNull6(rsDet1.Fields("ideTabRubr").Value), "", If(rsDet1.Fields("ideTabRubr").Value = "", "", rsDet1.Fields("ideTabRubr").Value))
                                            vInfoPgtoRubrCaixa(UBound6(vInfoPgtoRubrCaixa, 1)).qtdRubr = If(IsNull6(rsDet1.Fields("qtdRubr").Value), Empty6, If(rsDet1.Fields("qtdRubr").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(rsDet1.Fields("qtdRubr").Value, 2)))
                                            vInfoPgtoRubrCaixa(UBound6(vInfoPgtoRubrCaixa, 1)).fatorRubr = If(IsNull6(rsDet1.Fields("fatorRubr").Value), Empty6, If(rsDet1.Fields("fatorRubr").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(rsDet1.Fields("fatorRubr").Value, 2)))
                                            vInfoPgtoRubrCaixa(UBound6(vInfoPgtoRubrCaixa, 1)).vrUnit = If(IsNull6(rsDet1.Fields("vrUnit").Value), Empty6, If(rsDet1.Fields("vrUnit").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(rsDet1.Fields("vrUnit").Value, 2)))
                                            vInfoPgtoRubrCaixa(UBound6(vInfoPgtoRubrCaixa, 1)).vrRubr = If(IsNull6(rsDet1.Fields("vrRubr").Value), 0, CR77Lib.ESO_Valida_Valor(rsDet1.Fields("vrRubr").Value, 2))
                                            rsDet1.MoveNext()
                                        Loop
                                        vInfoPgtoBenPr.retPgtoTot = CloneArray6(vInfoPgtoRubrCaixa, False)
                                        vInfoPgto(UBound6(vInfoPgto, 1)).detPgtoBenPr = vInfoPgtoBenPr
                                    End If

                                ElseIf rsDet3.Fields("tpPgto").Value = 7 Then
                                    ' Each type 7 detail row appends one vacation entry to the
                                    ' group's buffer. codCateg and qtDias fall back to 0 when
                                    ' null.
                                    RedimPreserve6(vInfoPgtoFer, 0, UBound6(vInfoPgtoFer, 1) + 1)
                                    vInfoPgtoFer(UBound6(vInfoPgtoFer, 1)).codCateg = If(IsNull6(rsDet.Fields("CodCategFer").Value), 0, rsDet.Fields("CodCategFer").Value)
                                    ' matricula becomes Empty6 when it is null, empty or the text
                                    ' 0. Any other value is passed through.
                                    vInfoPgtoFer(UBound6(vInfoPgtoFer, 1)).matricula = If(IsNull6(rsDet.Fields("matricula").Value), Empty6, If(rsDet.Fields("matricula").Value = "0", Empty6, If(rsDet.Fields("matricula").Value = "", Empty6, rsDet.Fields("matricula").Value)))
                                    ' dtIniGoz goes through the same ESO_Valida_Data and
                                    ' DoubleToDate6 conversion as dtPgto.
                                    vInfoPgtoFer(UBound6(vInfoPgtoFer, 1)).dtIniGoz = DoubleToDate6(If(IsNull6(rsDet.Fields("dtIniGozFer").Value), Empty6, CR77Lib.ESO_Valida_Data(rsDet.Fields("dtIniGozFer").Value)))
                                    vInfoPgtoFer(UBound6(vInfoPgtoFer, 1)).qtDias = If(IsNull6(rsDet.Fields("qtdiasFer").Value), 0, rsDet.Fields("qtdiasFer").Value)
                                    vInfoPgtoFer(UBound6(vInfoPgtoFer, 1)).vrLiq = If(IsNull6(rsDet.Fields("vlrPgtoFol").Value), 0, CR77Lib.ESO_Valida_Valor(rsDet.Fields("vlrPgtoFol").Value, 2))

                                    sSQL = ""
                                    sSQL = sSQL & " SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAGI "
                                    sSQL = sSQL & " WHERE DataGeracao = @" & rsDet.Fields("DataGeracao").Value
                                    sSQL = sSQL & " AND HoraGeracao = $[" & rsDet.Fields("HoraGeracao").Value & "]"
                                    sSQL = sSQL & " AND CodEmpresa = $[" & rsDet.Fields("CodEmpresa").Value & "]"
                                    sSQL = sSQL & " AND Competencia = %" & rsDet.Fields("Competencia").Value
                                    sSQL = sSQL & " AND cpfTrab = $[" & rsDet.Fields("cpfTrab").Value & "]"
                                    sSQL = sSQL & " AND chvIdentificacao = $[" & rsDet.Fields("chvIdentificacao").Value & "]"
                                    sSQL = sSQL & " AND chvSegmento = $[" & rsDet.Fields("chvSegmento").Value & "]"

                                    If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                                        rsDet1 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                    Else
                                        viRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                        Exit Sub
                                    End If

                                    ' Vacation items restart per detail row. Each of them may
                                    ' carry pension rows, looked up by codRubr as in the detPgtoFl
                                    ' branch.
                                    Redim6(vInfoPgtoFerRubrFer, 0, 0)

                                    If Not rsDet1.EOF Then
                                        Do While Not rsDet1.EOF
                                            RedimPreserve6(vInfoPgtoFerRubrFer, 0, UBound6(vInfoPgtoFerRubrFer, 1) + 1)
                                            If Not IsNull6(rsDet1.Fields("qtdRubr").Value) AndAlso rsDet1.Fields("qtdRubr").Value <> 0 Then
                                                vInfoPgtoFerRubrFer(UBound6(vInfoPgtoFerRubrFer, 1)).qtdRubrSpecified = True
                                            Else
                                                vInfoPgtoFerRubrFer(UBound6(vInfoPgtoFerRubrFer, 1)).qtdRubrSpecified = False
                                            End If
                                            If Not IsNull6(rsDet1.Fields("fatorRubr").Value) AndAlso rsDet1.Fields("fatorRubr").Value <> 0 Then
                                                vInfoPgtoFerRubrFer(UBound6(vInfoPgtoFerRubrFer, 1)).fatorRubrSpecified = True
                                            Else
                                                vInfoPgtoFerRubrFer(UBound6(vInfoPgtoFerRubrFer, 1)).fatorRubrSpecified = False
                                            End If
                                            If Not IsNull6(rsDet1.Fields("vrUnit").Value) AndAlso rsDet1.Fields("vrUnit").Value <> 0 Then
                                                vInfoPgtoFerRubrFer(UBound6(vInfoPgtoFerRubrFer, 1)).vrUnitSpecified = True
                                            Else
                                                vInfoPgtoFerRubrFer(UBound6(vInfoPgtoFerRubrFer, 1)).vrUnitSpecified = False
                                            End If
                                            vInfoPgtoFerRubrFer(UBound6(vInfoPgtoFerRubrFer, 1)).codRubr = If(IsNull6(rsDet1.Fields("codRubr").Value), "", rsDet1.Fields("codRubr").Value)
                                            vInfoPgtoFerRubrFer(UBound6(vInfoPgtoFerRubrFer, 1)).ideTabRubr = If(IsNull6(rsDet1.Fields("ideTabRubr").Value), "", If(rsDet1.Fields("ideTabRubr").Value = "", "", rsDet1.Fields("ideTabRubr").Value))
                                            vInfoPgtoFerRubrFer(UBound6(vInfoPgtoFerRubrFer, 1)).qtdRubr = If(IsNull6(rsDet1.Fields("qtdRubr").Value), Empty6, If(rsDet1.Fields("qtdRubr").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(rsDet1.Fields("qtdRubr").Value, 2)))
                                            vInfoPgtoFerRubrFer(UBound6(vInfoPgtoFerRubrFer, 1)).fatorRubr = If(IsNull6(rsDet1.Fields("fatorRubr").Value), Empty6, If(rsDet1.Fields("fatorRubr").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(rsDet1.Fields("fatorRubr").Value, 2)))
                                            vInfoPgtoFerRubrFer(UBound6(vInfoPgtoFerRubrFer, 1)).vrUnit = If(IsNull6(rsDet1.Fields("vrUnit").Value), Empty6, If(rsDet1.Fields("vrUnit").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(rsDet1.Fields("vrUnit").Value, 2)))
                                            vInfoPgtoFerRubrFer(UBound6(vInfoPgtoFerRubrFer, 1)).vrRubr = If(IsNull6(rsDet1.Fields("vrRubr").Value), 0, CR77Lib.ESO_Valida_Valor(rsDet1.Fields("vrRubr").Value, 2))

                                            sSQL = ""
                                            sSQL = sSQL & " SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAGP "
                                            sSQL = sSQL & " WHERE DataGeracao = @" & rsDet1.Fields("DataGeracao").Value
                                            sSQL = sSQL & " AND HoraGeracao = $[" & rsDet1.Fields("HoraGeracao").Value & "]"
                                            sSQL = sSQL & " AND CodEmpresa = $[" & rsDet1.Fields("CodEmpresa").Value & "]"
                                            sSQL = sSQL & " AND Competencia = %" & rsDet1.Fields("Competencia").Value
                                            sSQL = sSQL & " AND cpfTrab = $[" & rsDet1.Fields("cpfTrab").Value & "]"
                                            sSQL = sSQL & " AND chvIdentificacao = $[" & rsDet1.Fields("chvIdentificacao").Value & "]"
                                            sSQL = sSQL & " AND chvSegmento = $[" & rsDet1.Fields("chvSegmento").Value & "]"
                                            sSQL = sSQL & " AND codRubr = $[" & rsDet1.Fields("codRubr").Value & "]"

                                            If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                                                rsDet2 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                            Else
                                                viRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                                Exit Sub
                                            End If

                                            Redim6(vInfoPgtoFerRubrFerPenAlim, 0, 0)

                                            If Not rsDet2.EOF Then
                                                Do While Not rsDet2.EOF
                                                    RedimPreserve6(vInfoPgtoFerRubrFerPenAlim, 0, UBound6(vInfoPgtoFerRubrFerPenAlim, 1) + 1)
                                                    vInfoPgtoFerRubrFerPenAlim(UBound6(vInfoPgtoFerRubrFerPenAlim, 1)).cpfBenef = If(IsNull6(rsDet2.Fields("cpfBenef").Value), "", rsDet2.Fields("cpfBenef").Value)
                                                    vInfoPgtoFerRubrFerPenAlim(UBound6(vInfoPgtoFerRubrFerPenAlim, 1)).dtNasctoBenef = DoubleToDate6(If(IsNull6(rsDet2.Fields("dtNasctoBenef").Value), Empty6, CR77Lib.ESO_Valida_Data(rsDet2.Fields("dtNasctoBenef").Value)))
                                                    vInfoPgtoFerRubrFerPenAlim(UBound6(vInfoPgtoFerRubrFerPenAlim, 1)).nmBenefic = If(IsNull6(rsDet2.Fields("nmBenefic").Value), "", rsDet2.Fields("nmBenefic").Value)
                                                    vInfoPgtoFerRubrFerPenAlim(UBound6(vInfoPgtoFerRubrFerPenAlim, 1)).vlrPensao = If(IsNull6(rsDet2.Fields("vlrPensao").Value), 0, CR77Lib.ESO_Valida_Valor(rsDet2.Fields("vlrPensao").Value, 2))
                                                    rsDet2.MoveNext()
                                                Loop
                                                ' penAlim is set on the vacation item only when its
                                                ' pension query returned rows.
                                                vInfoPgtoFerRubrFer(UBound6(vInfoPgtoFerRubrFer, 1)).penAlim = CloneArray6(vInfoPgtoFerRubrFerPenAlim, False)
                                            End If
                                            rsDet1.MoveNext()
                                        Loop
                                        ' Everything below is attached only when this row has
                                        ' items. An entry appended for a row without items stays
                                        ' in vInfoPgtoFer and goes into the tree when a later row
                                        ' of the same group clones the buffer.
                                        vInfoPgtoFer(UBound6(vInfoPgtoFer, 1)).detRubrFer = CloneArray6(vInfoPgtoFerRubrFer, False)
                                        ' When the worker has no type 6 rows, detPgtoBenPr on this
                                        ' group entry is cleared. With vPgtoDeduc True it is left
                                        ' as it stands.
                                        If Not vPgtoDeduc Then
                                            vInfoPgto(UBound6(vInfoPgto, 1)).detPgtoBenPr = Nothing
                                        End If
                                        ' The UBound6 test passes here, since this row appended an
                                        ' entry to vInfoPgtoFer.
                                        If UBound6(vInfoPgtoFer, 1) <> 0 Then
                                            vInfoPgto(UBound6(vInfoPgto, 1)).detPgtoFer = CloneArray6(vInfoPgtoFer, False)
                                        End If
                                    End If

                                ElseIf rsDet3.Fields("tpPgto").Value = 9 Then
                                    sSQL = ""
                                    ' Each distinct pair of codCategAnt and perRef under the
                                    ' detail row's segment becomes one prior-period entry.
                                    ' vInfoPgtoAnt was reset at the start of the group, so entries
                                    ' from several type 9 rows of one group accumulate.
                                    sSQL = sSQL & " SELECT DISTINCT DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab, chvSegmento, codCategAnt, perRef"
                                    sSQL = sSQL & " FROM ESO_S1210_PAGTO_REND_TRAB_PAGR "
                                    sSQL = sSQL & " WHERE DataGeracao = @" & rsDet.Fields("DataGeracao").Value
                                    sSQL = sSQL & " AND HoraGeracao = $[" & rsDet.Fields("HoraGeracao").Value & "]"
                                    sSQL = sSQL & " AND CodEmpresa = $[" & rsDet.Fields("CodEmpresa").Value & "]"
                                    sSQL = sSQL & " AND Competencia = %" & rsDet.Fields("Competencia").Value
                                    sSQL = sSQL & " AND cpfTrab = $[" & rsDet.Fields("cpfTrab").Value & "]"
                                    sSQL = sSQL & " AND chvSegmento = $[" & rsDet.Fields("chvSegmento").Value & "]"
                                    sSQL = sSQL & " ORDER BY DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab, chvSegmento, codCategAnt, perRef"

                                    If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                                        rsDet1 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                    Else
                                        viRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                        Exit Sub
                                    End If

                                    If Not rsDet1.EOF Then
                                        Do While Not rsDet1.EOF
                                            ' codCateg defaults to 0 when codCategAnt is null.
                                            RedimPreserve6(vInfoPgtoAnt, 0, UBound6(vInfoPgtoAnt, 1) + 1)
                                            vInfoPgtoAnt(UBound6(vInfoPgtoAnt, 1)).codCateg = If(IsNull6(rsDet1.Fields("codCategAnt").Value), 0, rsDet1.Fields("codCategAnt").Value)

                                            sSQL = ""
                                            ' For each pair, the IRRF bases are summed per
                                            ' tpBcIRRF over the segment and perRef, in ascending
                                            ' tpBcIRRF order.
                                            sSQL = sSQL & " SELECT tpBcIRRF, Sum(vrBcIRRF) as VlrBcIRRF "
                                            sSQL = sSQL & " FROM ESO_S1210_PAGTO_REND_TRAB_PAGR"
                                            sSQL = sSQL & " WHERE DataGeracao = @" & rsDet1.Fields("DataGeracao").Value
                                            sSQL = sSQL & " AND HoraGeracao = $[" & rsDet1.Fields("HoraGeracao").Value & "]"
                                            sSQL = sSQL & " AND CodEmpresa = $[" & rsDet1.Fields("CodEmpresa").Value & "]"
                                            sSQL = sSQL & " AND Competencia = %" & rsDet1.Fields("Competencia").Value
                                            sSQL = sSQL & " AND cpfTrab = $[" & rsDet1.Fields("cpfTrab").Value & "]"
                                            sSQL = sSQL & " AND chvSegmento = $[" & rsDet1.Fields("chvSegmento").Value & "]"
                                            sSQL = sSQL & " AND perRef = $[" & rsDet1.Fields("perRef").Value & "]"
                                            sSQL = sSQL & " GROUP BY  tpBcIRRF"
                                            sSQL = sSQL & " ORDER BY  tpBcIRRF ASC"

                                            If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                                                rsDet2 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                            Else
                                                viRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                                Exit Sub
                                            End If

                                            If Not rsDet2.EOF Then
                                                ' The breakdown buffer restarts only when the pair
                                                ' has IRRF rows. For a pair without rows, nothing is
                                                ' attached to its entry inside the loop.
                                                Redim6(vInfoPgtoAntInfoPgtoAnt, 0, 0)
                                                Do While Not rsDet2.EOF
                                                    RedimPreserve6(vInfoPgtoAntInfoPgtoAnt, 0, UBound6(vInfoPgtoAntInfoPgtoAnt, 1) + 1)
                                                    ' tpBcIRRF is padded to two digits. For 9, Str6
                                                    ' gives " 9", Trim gives "9", prefixing gives "09",
                                                    ' and Right keeps "09". For 12, prefixing gives
                                                    ' "012" and Right keeps "12".
                                                    vInfoPgtoAntInfoPgtoAnt(UBound6(vInfoPgtoAntInfoPgtoAnt, 1)).tpBcIRRF = If(IsNull6(rsDet2.Fields("tpBcIRRF").Value), "", Strings.Right("0" & Trim(Str6(rsDet2.Fields("tpBcIRRF").Value)), 2))
                                                    ' The summed base is read from the VlrBcIRRF alias
                                                    ' and defaults to 0 when null.
                                                    vInfoPgtoAntInfoPgtoAnt(UBound6(vInfoPgtoAntInfoPgtoAnt, 1)).vrBcIRRF = If(IsNull6(rsDet2.Fields("VlrBcIRRF").Value), 0, CR77Lib.ESO_Valida_Valor(rsDet2.Fields("VlrBcIRRF").Value, 2))
                                                    rsDet2.MoveNext()
                                                Loop
                                                vInfoPgtoAnt(UBound6(vInfoPgtoAnt, 1)).infoPgtoAnt = CloneArray6(vInfoPgtoAntInfoPgtoAnt, False)
                                            End If
                                            rsDet1.MoveNext()
                                        Loop
                                        ' After the loop, the last prior-period entry receives the
                                        ' breakdown array that the inner loop built last.
                                        vInfoPgtoAnt(UBound6(vInfoPgtoAnt, 1)).infoPgtoAnt = CloneArray6(vInfoPgtoAntInfoPgtoAnt, False)
                                        ' As in the type 7 branch, detPgtoBenPr is cleared unless
                                        ' the worker has type 6 rows.
                                        If Not vPgtoDeduc Then
                                            vInfoPgto(UBound6(vInfoPgto, 1)).detPgtoBenPr = Nothing
                                        End If
                                        ' detPgtoAnt is attached only when at least one
                                        ' codCategAnt and perRef pair was found for this detail
                                        ' row.
                                        vInfoPgto(UBound6(vInfoPgto, 1)).detPgtoAnt = CloneArray6(vInfoPgtoAnt, False)
                                    End If
                                End If

                                ' idePgtoExt is rebuilt and reassigned for every detail row, so
                                ' the group entry ends with the one built from its last detail row
                                ' in perRefFol order.
                                vIdePgtoExt = New HGeraXML.NS_evtPgtos.EvtPgtosIdeBenefInfoPgtoIdePgtoExt
                                ' Foreign payment data is attached only when codPaisExt is
                                ' non-empty. indNIF defaults to 0, and an empty nifBenef becomes
                                ' Empty6.
                                If Not IsNull6(rsDet.Fields("codPaisExt").Value) AndAlso rsDet.Fields("codPaisExt").Value <> "" Then
                                    vIdePgtoExt.idePais.codPais = If(IsNull6(rsDet.Fields("codPaisExt").Value), "", rsDet.Fields("codPaisExt").Value)
                                    vIdePgtoExt.idePais.indNIF = If(IsNull6(rsDet.Fields("indNIFExt").Value), 0, rsDet.Fields("indNIFExt").Value)
                                    vIdePgtoExt.idePais.nifBenef = If(IsNull6(rsDet.Fields("nifBenefExt").Value), Empty6, If(rsDet.Fields("nifBenefExt").Value = "", Empty6, rsDet.Fields("nifBenefExt").Value))
                                    ' The address block is filled only when dscLogradExt is also
                                    ' non-empty. Empty optional parts such as nrLograd, complem,
                                    ' bairro and codPostal become Empty6; nmCid defaults to an
                                    ' empty string.
                                    If Not IsNull6(rsDet.Fields("dscLogradExt").Value) AndAlso rsDet.Fields("dscLogradExt").Value <> "" Then
                                        vIdePgtoExt.endExt.dscLograd = If(IsNull6(rsDet.Fields("dscLogradExt").Value), "", rsDet.Fields("dscLogradExt").Value)
                                        vIdePgtoExt.endExt.nrLograd = If(IsNull6(rsDet.Fields("nrLogradExt").Value), Empty6, If(rsDet.Fields("nrLogradExt").Value = "", Empty6, rsDet.Fields("nrLogradExt").Value))
                                        vIdePgtoExt.endExt.complem = If(IsNull6(rsDet.Fields("complemExt").Value), Empty6, If(rsDet.Fields("complemExt").Value = "", Empty6, rsDet.Fields("complemExt").Value))
                                        vIdePgtoExt.endExt.bairro = If(IsNull6(rsDet.Fields("bairroExt").Value), Empty6, If(rsDet.Fields("bairroExt").Value = "", Empty6, rsDet.Fields("bairroExt").Value))
                                        vIdePgtoExt.endExt.nmCid = If(IsNull6(rsDet.Fields("nmCidExt").Value), "", rsDet.Fields("nmCidExt").Value)
                                        vIdePgtoExt.endExt.codPostal = If(IsNull6(rsDet.Fields("codPostalExt").Value), Empty6, If(rsDet.Fields("codPostalExt").Value = "", Empty6, rsDet.Fields("codPostalExt").Value))
                                    Else
                                        vIdePgtoExt.endExt = Nothing
                                    End If
                                    vInfoPgto(UBound6(vInfoPgto, 1)).idePgtoExt = vIdePgtoExt
                                Else
                                    ' Without a country code, the group entry's idePgtoExt is set
                                    ' to Nothing, which replaces any value an earlier detail row
                                    ' of the group had set.
                                    vIdePgtoExt.endExt = Nothing
                                    vIdePgtoExt.idePais = Nothing
                                    vInfoPgto(UBound6(vInfoPgto, 1)).idePgtoExt = Nothing
                                End If
                                rsDet.MoveNext()
                            Loop
                        End If
                        ' Advancing the group recordset starts the next infoPgto entry on the next
                        ' pass.
                        rsDet3.MoveNext()
                    Loop
                    ' infoPgto is set on the tree only when the header has at least one payment
                    ' group.
                    rsServidor.evtPgtos.ideBenef.infoPgto = vInfoPgto
                End If

                ' This check runs inside the loop, before the current header is marked
                ' exported. Leaving here also skips the progress shutdown and the summary message
                ' at the end.
                If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
                    ' The message names the company parameter that supplies the output folder.
                    MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                    Exit Sub
                End If

                ' Dir6 with the Directory attribute returns an empty string when the folder does
                ' not exist, and MkDir then creates it before the first file is written.
                If Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                    MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
                End If

                ' The folder is set again for every header; its value does not change within the
                ' run.
                clsGeraXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial
                ' The generator receives the tree built above. A result of 0 is treated as
                ' success, and it is the only result that leads to signing.
                viRet = clsGeraXML.GerarArquivo(CType(24, NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD), rsServidor)
                If viRet = 0 Then
                    ' The signer is given the folder path joined directly to S1210_, the idEvento
                    ' and .xml, with no separator added. The folder setting therefore has to end
                    ' with a separator for that name to point inside it. The certificate serial
                    ' and path come from the eSocial settings.
                    viRetAssinatura = clsAssinaXML.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S1210_" & If(IsNull6(rsTitulo.Fields("idEvento").Value), "", rsTitulo.Fields("idEvento").Value) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)
                End If

                CR77Lib.oProgresso.CR_iTituloProcesso = "Processando... "
                CR77Lib.oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' Progress advances once per header, whether the header succeeded or failed.
                ' Header 3 of 4 reports CShort(3 × 25) = 75.
                CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(iCont * siPercentual))

                ' Generator failures are checked before signature failures, so viRetAssinatura is
                ' read only when it was just assigned for this header.
                If viRet <> 0 Then
                    bGerouArquivo = False
                    ' Each failure appends the idEvento, the failing stage and its code to vCrase,
                    ' which the closing warning shows.
                    vCrase &= " " & rsTitulo.Fields("idEvento").Value & " - HGERA " & viRet
                ElseIf viRetAssinatura <> 0 Then
                    bGerouArquivo = False
                    vCrase &= " " & rsTitulo.Fields("idEvento").Value & " - HASSINA " & viRetAssinatura
                Else
                    ' The header is marked exported only after its file was generated and signed.
                    sSQL = ""
                    ' The UPDATE is keyed by the lstLista batch together with the header's
                    ' idEvento, so it marks only this header of the batch.
                    sSQL = sSQL & " UPDATE ESO_S1210_PAGTO_REND_TRAB SET "
                    sSQL = sSQL & " Exportado = $[S] "
                    sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(Me.lstLista.Text, 10)
                    sSQL = sSQL & " AND HoraGeracao = $[" & Mid(Me.lstLista.Text, 14, 8) & "]"
                    sSQL = sSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
                    sSQL = sSQL & " AND Evento = $[S-1210]"
                    sSQL = sSQL & " AND idEvento = $[" & rsTitulo.Fields("idEvento").Value & "]"

                    If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                        ' The UPDATE runs directly on the connection, and its result is not read.
                        CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado)
                    Else
                        viRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        Exit Sub
                    End If
                End If

                ' Failed headers stay unmarked. When the branch parameter is 1, they are selected
                ' again on the next run for the same batch.
                rsTitulo.MoveNext()
            Loop
        End If

        ' Progress is forced to 100 and the window is closed, whatever the per-header shares added
        ' up to.
        CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        CR77Lib.oProgresso.CR_Termina()
        DoEvents6()

        ' The success message and CR_f77CtrGerEventoSet for S-1210 happen only when every header
        ' produced a signed file. After a single failure the warning is shown, even though the
        ' other headers were generated and marked.
        If bGerouArquivo Then
            MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
            CR77Lib.oModObj.CR_f77CtrGerEventoSet("S-1210")
        Else
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & vCrase, MsgBoxStyle.Exclamation, Nothing)
        End If

        rsTitulo = Nothing
        rsDet = Nothing
        Exit Sub

LocalErr:
        ' Any runtime error lands here. The handler shows the error number and description with
        ' Erl() in the caption and leaves, without closing the progress window and without the
        ' closing message.
        viRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
        Exit Sub
        Resume

    End Sub

End Class
