' Turns one stored batch of ESO_S1010_TAB_RUBRICA rows into signed S-1010 XML files in the folder
' named by company parameter 4. The form's shared helpers carry the work: oModObj reads company
' parameters and checks columns, oParFil loads branch parameter 630, oSQL translates placeholder
' SQL, HSIS.BDConexao runs it, ClsGeraXML writes each file, ClsAssinaXML signs it, and oProgresso
' and oErr report to the user. Parameter 630 must be loaded before the count and the SELECT, since
' both take it. Option Strict Off lets the late-bound event object take untyped field values
' without casts.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports HGeraXML.NS_evtTabRubrica
Imports HGeraXML.NS_ClsGeraXML
Imports HAssinaXML

Partial Friend Class f77ESOS1010TabRubricas
    Inherits VB6Form

    ''' <summary>
    ''' Exports one batch of payroll item events. The batch comes from the text of the selected
    ''' lstLista entry. For each row it builds an inclusion, change or deletion event with its
    ''' legal case lists, writes the XML, signs it, marks the row exported when both succeed,
    ''' and gathers per-event failures into a single closing message.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click

        ' Any runtime error from here on jumps to TrataErro. That covers ADO errors, a missing
        ' column and a Short overflow. TrataErro reports the error, releases the recordset and
        ' ends the progress display.
        On Error GoTo TrataErro

        ' The pointer is set to the default arrow, so no busy cursor shows while the export runs.
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        '--Verifica se usuário tem privilégio de Gerar eSocial
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivGerar, 0) Then
            Exit Sub
        End If

        ' Company parameter 1 names the responsible branch. Val turns its text into a number,
        ' giving 0 for empty or non-numeric text. That branch is then used to read parameter 630.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        ' --- Carrega Parâmetro conteúdo n°630 - ESocialGeraXMLMesmaDataEvento
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        ' Parameter 630 is looked up for this company and branch. MontaSet loads it into oParFil,
        ' and Retorno reports whether it was found.
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()

        Dim sParam630 As String
        ' Retorno 0 means the parameter exists, so its content is used. Any other result falls
        ' back to "0", which keeps rows already marked exported in the batch.
        If oParFil.Retorno = 0 Then
            sParam630 = oParFil.FilConteudoParam
        Else
            sParam630 = "0"
        End If

        Dim nRegistro As Integer
        ' The batch key comes from fixed positions in the selected list text. Characters 1 to 10
        ' are the generation date and characters 14 to 21 the generation time. The SELECT and the
        ' UPDATE use the same slices, so the list text must keep that layout. ESO_ContaReg also
        ' receives sParam630, the value the SELECT uses for its filter.
        nRegistro = ESO_ContaReg(Strings.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S1010_TAB_RUBRICA", sParam630)
        Dim vPercentual As Double
        ' vPercentual is the share of the bar one row is worth: with 4 rows it is 25, so after row
        ' 3 the bar shows 75. With a count of 0 the division is skipped and it stays 0, so the bar
        ' sits at 0 until the final jump to 100.
        If nRegistro <> 0 Then
            vPercentual = 100 / nRegistro
        End If

        ' *********** Selecao *******************
        Dim sSQL As String = ""
        ' The SQL uses the markers "@" before the date and "$[...]" around text values.
        ' oSQL.CR_Traduz rewrites these and exposes the result in CR_SQLGerado.
        sSQL = sSQL & " SELECT * FROM ESO_S1010_TAB_RUBRICA "
        sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        ' With parameter 630 at "1", only rows whose Exportado is null or differs from "S" are
        ' selected. With any other value, every row of the batch is exported again, including rows
        ' already marked.
        If sParam630 = "1" Then
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        Dim tRst As ADODB.Recordset
        Dim iRetGeraXML As Short
        ' If translation fails, the error is shown with code 1019 together with the message and
        ' the generated SQL. The handler then stops before any file is written.
        If oSQL.CR_Traduz(sSQL, False) Then
            ' The returned recordset is the only source of row data for the loop below.
            tRst = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            iRetGeraXML = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' Declared as Object, the event is bound at run time. Nested members such as
        ' EvtTabRubrica.ideEvento are resolved only when assigned, so a wrong member name fails in
        ' TrataErro rather than at compile time.
        Dim objEvtTabRubrica As Object = Nothing
        Dim objIncRubica As EvtTabRubricaInfoRubricaInclusao
        Dim objAltRubica As EvtTabRubricaInfoRubricaAlteracao
        Dim objExcRubica As EvtTabRubricaInfoRubricaExclusao
        Dim objizGeraXML As New ClsGeraXML
        Dim objAssinaXML As New HAssinaXML.ClsAssinaXML
        ' The four process lists are rebuilt for each row. Each starts with only slot 0, which is
        ' left unused, and every process found is appended at the top. UBound6 therefore equals
        ' the number of entries.
        Dim arrProc As TDadosRubricaIdeProcessoCP()
        Dim arrProcIR As TDadosRubricaIdeProcessoIRRF()
        Dim arrProcFG As TDadosRubricaIdeProcessoFGTS()
        Dim arrProcSi As TDadosRubricaIdeProcessoSIND()

        ' sMsgErro gathers one fragment per failed row, either " id - HGERA n" or " id - HASSINA
        ' n". bMsgOK drops to False at the first failure and never returns to True.
        Dim sMsgErro As String = ""
        Dim iRetAssina As Short
        Dim bMsgOK As Boolean
        Dim iContReg As Short

        ' bMsgOK is set True only when the batch has rows. An empty result leaves it False, so the
        ' closing message says no XML was generated, with an empty error list.
        If Not tRst.EOF Then
            bMsgOK = True
            iContReg = 0
            While Not tRst.EOF
                ' Fresh objects for every row keep the previous row's values out of this one. All
                ' three payload objects are created, but only the one matching Operacao is
                ' attached.
                objEvtTabRubrica = New eSocial
                objIncRubica = New EvtTabRubricaInfoRubricaInclusao
                objAltRubica = New EvtTabRubricaInfoRubricaAlteracao
                objExcRubica = New EvtTabRubricaInfoRubricaExclusao
                ' iContReg drives the progress percentage. As a Short it holds up to 32767; a
                ' larger batch raises an overflow that is handled in TrataErro.
                iContReg = iContReg + 1
                ' EVTTABRUBRICA -------------------------------------------------------------
                objEvtTabRubrica.EvtTabRubrica.Id = If(IsNull6(tRst.Fields("idEvento").Value), "", tRst.Fields("idEvento").Value)
                objEvtTabRubrica.EvtTabRubrica.ideEvento.tpAmb = If(IsNull6(tRst.Fields("tpAmb").Value), 0, tRst.Fields("tpAmb").Value)

                objEvtTabRubrica.EvtTabRubrica.ideEvento.procEmi = If(IsNull6(tRst.Fields("procEmi").Value), 0, tRst.Fields("procEmi").Value)
                objEvtTabRubrica.EvtTabRubrica.ideEvento.verProc = If(IsNull6(tRst.Fields("verProc").Value), "", tRst.Fields("verProc").Value)

                ' EVTTABRUBRICA/IDEEMPREGADOR -------------------------------------------------------------
                objEvtTabRubrica.EvtTabRubrica.ideEmpregador.tpInsc = If(IsNull6(tRst.Fields("tpInscricao").Value), 0, tRst.Fields("tpInscricao").Value)
                objEvtTabRubrica.EvtTabRubrica.ideEmpregador.nrInsc = If(IsNull6(tRst.Fields("nrInscricao").Value), "", tRst.Fields("nrInscricao").Value)

                '******************************************************************
                Redim6(arrProc, 0, 0)
                ' A set is used only when its process number is neither null nor an empty string.
                ' The other columns of a skipped set are never read.
                If Not IsNull6(tRst.Fields("nrProcessoCP0").Value) AndAlso tRst.Fields("nrProcessoCP0").Value <> "" Then
                    RedimPreserve6(arrProc, 0, UBound6(arrProc, 1) + 1)
                    ' For tpProc, null gives 0, "A" gives 1, and any other letter gives 2, so "J"
                    ' and "X" both become 2.
                    arrProc(UBound6(arrProc, 1)).tpProc = If(IsNull6(tRst.Fields("tpProcessoCP0").Value), 0, If(tRst.Fields("tpProcessoCP0").Value = "A", 1, 2))
                    arrProc(UBound6(arrProc, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoCP0").Value), "", tRst.Fields("nrProcessoCP0").Value)
                    arrProc(UBound6(arrProc, 1)).extDecisao = If(IsNull6(tRst.Fields("extDecisaoCP0").Value), 0, tRst.Fields("extDecisaoCP0").Value)
                    ' A null suspension code becomes 0. Any other value, 0 included, passes
                    ' through as stored.
                    arrProc(UBound6(arrProc, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspCP0").Value), 0, If(tRst.Fields("codSuspCP0").Value = 0, 0, tRst.Fields("codSuspCP0").Value))
                End If

                ' Sets CP1 to CP7 repeat the CP0 mapping. Entries appear in column-number order,
                ' whichever sets are empty.
                If Not IsNull6(tRst.Fields("nrProcessoCP1").Value) AndAlso tRst.Fields("nrProcessoCP1").Value <> "" Then
                    RedimPreserve6(arrProc, 0, UBound6(arrProc, 1) + 1)
                    arrProc(UBound6(arrProc, 1)).tpProc = If(IsNull6(tRst.Fields("tpProcessoCP1").Value), 0, If(tRst.Fields("tpProcessoCP1").Value = "A", 1, 2))
                    arrProc(UBound6(arrProc, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoCP1").Value), "", tRst.Fields("nrProcessoCP1").Value)
                    arrProc(UBound6(arrProc, 1)).extDecisao = If(IsNull6(tRst.Fields("extDecisaoCP1").Value), 0, tRst.Fields("extDecisaoCP1").Value)
                    arrProc(UBound6(arrProc, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspCP1").Value), 0, If(tRst.Fields("codSuspCP1").Value = 0, 0, tRst.Fields("codSuspCP1").Value))
                End If

                If Not IsNull6(tRst.Fields("nrProcessoCP2").Value) AndAlso tRst.Fields("nrProcessoCP2").Value <> "" Then
                    RedimPreserve6(arrProc, 0, UBound6(arrProc, 1) + 1)
                    arrProc(UBound6(arrProc, 1)).tpProc = If(IsNull6(tRst.Fields("tpProcessoCP2").Value), 0, If(tRst.Fields("tpProcessoCP2").Value = "A", 1, 2))
                    arrProc(UBound6(arrProc, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoCP2").Value), "", tRst.Fields("nrProcessoCP2").Value)
                    arrProc(UBound6(arrProc, 1)).extDecisao = If(IsNull6(tRst.Fields("extDecisaoCP2").Value), 0, tRst.Fields("extDecisaoCP2").Value)
                    arrProc(UBound6(arrProc, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspCP2").Value), 0, If(tRst.Fields("codSuspCP2").Value = 0, 0, tRst.Fields("codSuspCP2").Value))
                End If

                If Not IsNull6(tRst.Fields("nrProcessoCP3").Value) AndAlso tRst.Fields("nrProcessoCP3").Value <> "" Then
                    RedimPreserve6(arrProc, 0, UBound6(arrProc, 1) + 1)
                    arrProc(UBound6(arrProc, 1)).tpProc = If(IsNull6(tRst.Fields("tpProcessoCP3").Value), 0, If(tRst.Fields("tpProcessoCP3").Value = "A", 1, 2))
                    arrProc(UBound6(arrProc, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoCP3").Value), "", tRst.Fields("nrProcessoCP3").Value)
                    arrProc(UBound6(arrProc, 1)).extDecisao = If(IsNull6(tRst.Fields("extDecisaoCP3").Value), 0, tRst.Fields("extDecisaoCP3").Value)
                    arrProc(UBound6(arrProc, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspCP3").Value), 0, If(tRst.Fields("codSuspCP3").Value = 0, 0, tRst.Fields("codSuspCP3").Value))
                End If

                If Not IsNull6(tRst.Fields("nrProcessoCP4").Value) AndAlso tRst.Fields("nrProcessoCP4").Value <> "" Then
                    RedimPreserve6(arrProc, 0, UBound6(arrProc, 1) + 1)
                    arrProc(UBound6(arrProc, 1)).tpProc = If(IsNull6(tRst.Fields("tpProcessoCP4").Value), 0, If(tRst.Fields("tpProcessoCP4").Value = "A", 1, 2))
                    arrProc(UBound6(arrProc, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoCP4").Value), "", tRst.Fields("nrProcessoCP4").Value)
                    arrProc(UBound6(arrProc, 1)).extDecisao = If(IsNull6(tRst.Fields("extDecisaoCP4").Value), 0, tRst.Fields("extDecisaoCP4").Value)
                    arrProc(UBound6(arrProc, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspCP4").Value), 0, If(tRst.Fields("codSuspCP4").Value = 0, 0, tRst.Fields("codSuspCP4").Value))
                End If

                If Not IsNull6(tRst.Fields("nrProcessoCP5").Value) AndAlso tRst.Fields("nrProcessoCP5").Value <> "" Then
                    RedimPreserve6(arrProc, 0, UBound6(arrProc, 1) + 1)
                    arrProc(UBound6(arrProc, 1)).tpProc = If(IsNull6(tRst.Fields("tpProcessoCP5").Value), 0, If(tRst.Fields("tpProcessoCP5").Value = "A", 1, 2))
                    arrProc(UBound6(arrProc, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoCP5").Value), "", tRst.Fields("nrProcessoCP5").Value)
                    arrProc(UBound6(arrProc, 1)).extDecisao = If(IsNull6(tRst.Fields("extDecisaoCP5").Value), 0, tRst.Fields("extDecisaoCP5").Value)
                    arrProc(UBound6(arrProc, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspCP5").Value), 0, If(tRst.Fields("codSuspCP5").Value = 0, 0, tRst.Fields("codSuspCP5").Value))
                End If

                If Not IsNull6(tRst.Fields("nrProcessoCP6").Value) AndAlso tRst.Fields("nrProcessoCP6").Value <> "" Then
                    RedimPreserve6(arrProc, 0, UBound6(arrProc, 1) + 1)
                    arrProc(UBound6(arrProc, 1)).tpProc = If(IsNull6(tRst.Fields("tpProcessoCP6").Value), 0, If(tRst.Fields("tpProcessoCP6").Value = "A", 1, 2))
                    arrProc(UBound6(arrProc, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoCP6").Value), "", tRst.Fields("nrProcessoCP6").Value)
                    ' Only set CP6 turns a stored extDecisao of 0 into Empty6. Every other CP set
                    ' keeps a 0 as 0.
                    arrProc(UBound6(arrProc, 1)).extDecisao = If(IsNull6(tRst.Fields("extDecisaoCP6").Value), 0, If(tRst.Fields("extDecisaoCP6").Value = 0, Empty6, tRst.Fields("extDecisaoCP6").Value))
                    arrProc(UBound6(arrProc, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspCP6").Value), 0, If(tRst.Fields("codSuspCP6").Value = 0, 0, tRst.Fields("codSuspCP6").Value))
                End If

                If Not IsNull6(tRst.Fields("nrProcessoCP7").Value) AndAlso tRst.Fields("nrProcessoCP7").Value <> "" Then
                    RedimPreserve6(arrProc, 0, UBound6(arrProc, 1) + 1)
                    arrProc(UBound6(arrProc, 1)).tpProc = If(IsNull6(tRst.Fields("tpProcessoCP7").Value), 0, If(tRst.Fields("tpProcessoCP7").Value = "A", 1, 2))
                    arrProc(UBound6(arrProc, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoCP7").Value), "", tRst.Fields("nrProcessoCP7").Value)
                    arrProc(UBound6(arrProc, 1)).extDecisao = If(IsNull6(tRst.Fields("extDecisaoCP7").Value), 0, tRst.Fields("extDecisaoCP7").Value)
                    arrProc(UBound6(arrProc, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspCP7").Value), 0, If(tRst.Fields("codSuspCP7").Value = 0, 0, tRst.Fields("codSuspCP7").Value))
                End If


                ' Sets CP8 to CP15 are read only when the table has the column extDecisaoCP8,
                ' because ADO raises an error for a field name the recordset lacks. Without that
                ' column the CP list holds at most 8 entries. The column test runs again for every
                ' row.
                If oModObj.CR_f77ExisteColunaTabela("ESO_S1010_TAB_RUBRICA", "extDecisaoCP8") Then
                    If Not IsNull6(tRst.Fields("nrProcessoCP8").Value) AndAlso tRst.Fields("nrProcessoCP8").Value <> "" Then
                        RedimPreserve6(arrProc, 0, UBound6(arrProc, 1) + 1)
                        arrProc(UBound6(arrProc, 1)).tpProc = If(IsNull6(tRst.Fields("tpProcessoCP8").Value), 0, If(tRst.Fields("tpProcessoCP8").Value = "A", 1, 2))
                        arrProc(UBound6(arrProc, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoCP8").Value), "", tRst.Fields("nrProcessoCP8").Value)
                        arrProc(UBound6(arrProc, 1)).extDecisao = If(IsNull6(tRst.Fields("extDecisaoCP8").Value), 0, tRst.Fields("extDecisaoCP8").Value)
                        arrProc(UBound6(arrProc, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspCP8").Value), 0, If(tRst.Fields("codSuspCP8").Value = 0, 0, tRst.Fields("codSuspCP8").Value))
                    End If

                    ' CP9 to CP15 follow the same mapping as CP0 and sit inside the same column
                    ' guard, so they are read only together with CP8.
                    If Not IsNull6(tRst.Fields("nrProcessoCP9").Value) AndAlso tRst.Fields("nrProcessoCP9").Value <> "" Then
                        RedimPreserve6(arrProc, 0, UBound6(arrProc, 1) + 1)
                        arrProc(UBound6(arrProc, 1)).tpProc = If(IsNull6(tRst.Fields("tpProcessoCP9").Value), 0, If(tRst.Fields("tpProcessoCP9").Value = "A", 1, 2))
                        arrProc(UBound6(arrProc, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoCP9").Value), "", tRst.Fields("nrProcessoCP9").Value)
                        arrProc(UBound6(arrProc, 1)).extDecisao = If(IsNull6(tRst.Fields("extDecisaoCP9").Value), 0, tRst.Fields("extDecisaoCP9").Value)
                        arrProc(UBound6(arrProc, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspCP9").Value), 0, If(tRst.Fields("codSuspCP9").Value = 0, 0, tRst.Fields("codSuspCP9").Value))
                    End If

                    If Not IsNull6(tRst.Fields("nrProcessoCP10").Value) AndAlso tRst.Fields("nrProcessoCP10").Value <> "" Then
                        RedimPreserve6(arrProc, 0, UBound6(arrProc, 1) + 1)
                        arrProc(UBound6(arrProc, 1)).tpProc = If(IsNull6(tRst.Fields("tpProcessoCP10").Value), 0, If(tRst.Fields("tpProcessoCP10").Value = "A", 1, 2))
                        arrProc(UBound6(arrProc, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoCP10").Value), "", tRst.Fields("nrProcessoCP10").Value)
                        arrProc(UBound6(arrProc, 1)).extDecisao = If(IsNull6(tRst.Fields("extDecisaoCP10").Value), 0, tRst.Fields("extDecisaoCP10").Value)
                        arrProc(UBound6(arrProc, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspCP10").Value), 0, If(tRst.Fields("codSuspCP10").Value = 0, 0, tRst.Fields("codSuspCP10").Value))
                    End If

                    If Not IsNull6(tRst.Fields("nrProcessoCP11").Value) AndAlso tRst.Fields("nrProcessoCP11").Value <> "" Then
                        RedimPreserve6(arrProc, 0, UBound6(arrProc, 1) + 1)
                        arrProc(UBound6(arrProc, 1)).tpProc = If(IsNull6(tRst.Fields("tpProcessoCP11").Value), 0, If(tRst.Fields("tpProcessoCP11").Value = "A", 1, 2))
                        arrProc(UBound6(arrProc, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoCP11").Value), "", tRst.Fields("nrProcessoCP11").Value)
                        arrProc(UBound6(arrProc, 1)).extDecisao = If(IsNull6(tRst.Fields("extDecisaoCP11").Value), 0, tRst.Fields("extDecisaoCP11").Value)
                        arrProc(UBound6(arrProc, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspCP11").Value), 0, If(tRst.Fields("codSuspCP11").Value = 0, 0, tRst.Fields("codSuspCP11").Value))
                    End If

                    If Not IsNull6(tRst.Fields("nrProcessoCP12").Value) AndAlso tRst.Fields("nrProcessoCP12").Value <> "" Then
                        RedimPreserve6(arrProc, 0, UBound6(arrProc, 1) + 1)
                        arrProc(UBound6(arrProc, 1)).tpProc = If(IsNull6(tRst.Fields("tpProcessoCP12").Value), 0, If(tRst.Fields("tpProcessoCP12").Value = "A", 1, 2))
                        arrProc(UBound6(arrProc, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoCP12").Value), "", tRst.Fields("nrProcessoCP12").Value)
                        arrProc(UBound6(arrProc, 1)).extDecisao = If(IsNull6(tRst.Fields("extDecisaoCP12").Value), 0, tRst.Fields("extDecisaoCP12").Value)
                        arrProc(UBound6(arrProc, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspCP12").Value), 0, If(tRst.Fields("codSuspCP12").Value = 0, 0, tRst.Fields("codSuspCP12").Value))
                    End If

                    If Not IsNull6(tRst.Fields("nrProcessoCP13").Value) AndAlso tRst.Fields("nrProcessoCP13").Value <> "" Then
                        RedimPreserve6(arrProc, 0, UBound6(arrProc, 1) + 1)
                        arrProc(UBound6(arrProc, 1)).tpProc = If(IsNull6(tRst.Fields("tpProcessoCP13").Value), 0, If(tRst.Fields("tpProcessoCP13").Value = "A", 1, 2))
                        arrProc(UBound6(arrProc, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoCP13").Value), "", tRst.Fields("nrProcessoCP13").Value)
                        arrProc(UBound6(arrProc, 1)).extDecisao = If(IsNull6(tRst.Fields("extDecisaoCP13").Value), 0, tRst.Fields("extDecisaoCP13").Value)
                        arrProc(UBound6(arrProc, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspCP13").Value), 0, If(tRst.Fields("codSuspCP13").Value = 0, 0, tRst.Fields("codSuspCP13").Value))
                    End If

                    If Not IsNull6(tRst.Fields("nrProcessoCP14").Value) AndAlso tRst.Fields("nrProcessoCP14").Value <> "" Then
                        RedimPreserve6(arrProc, 0, UBound6(arrProc, 1) + 1)
                        arrProc(UBound6(arrProc, 1)).tpProc = If(IsNull6(tRst.Fields("tpProcessoCP14").Value), 0, If(tRst.Fields("tpProcessoCP14").Value = "A", 1, 2))
                        arrProc(UBound6(arrProc, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoCP14").Value), "", tRst.Fields("nrProcessoCP14").Value)
                        arrProc(UBound6(arrProc, 1)).extDecisao = If(IsNull6(tRst.Fields("extDecisaoCP14").Value), 0, tRst.Fields("extDecisaoCP14").Value)
                        arrProc(UBound6(arrProc, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspCP14").Value), 0, If(tRst.Fields("codSuspCP14").Value = 0, 0, tRst.Fields("codSuspCP14").Value))
                    End If

                    If Not IsNull6(tRst.Fields("nrProcessoCP15").Value) AndAlso tRst.Fields("nrProcessoCP15").Value <> "" Then
                        RedimPreserve6(arrProc, 0, UBound6(arrProc, 1) + 1)
                        arrProc(UBound6(arrProc, 1)).tpProc = If(IsNull6(tRst.Fields("tpProcessoCP15").Value), 0, If(tRst.Fields("tpProcessoCP15").Value = "A", 1, 2))
                        arrProc(UBound6(arrProc, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoCP15").Value), "", tRst.Fields("nrProcessoCP15").Value)
                        arrProc(UBound6(arrProc, 1)).extDecisao = If(IsNull6(tRst.Fields("extDecisaoCP15").Value), 0, tRst.Fields("extDecisaoCP15").Value)
                        arrProc(UBound6(arrProc, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspCP15").Value), 0, If(tRst.Fields("codSuspCP15").Value = 0, 0, tRst.Fields("codSuspCP15").Value))
                    End If
                End If

                '******************************************************************
                Redim6(arrProcIR, 0, 0)
                ' The IRRF list was reset to slot 0 just above. Sets 0 to 9 carry only a process
                ' number and a suspension code, so a row with sets IRRF2 and IRRF5 ends with
                ' UBound6 = 2.
                If Not IsNull6(tRst.Fields("nrProcessoIRRF0").Value) AndAlso tRst.Fields("nrProcessoIRRF0").Value <> "" Then
                    RedimPreserve6(arrProcIR, 0, UBound6(arrProcIR, 1) + 1)
                    arrProcIR(UBound6(arrProcIR, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoIRRF0").Value), "", tRst.Fields("nrProcessoIRRF0").Value)
                    arrProcIR(UBound6(arrProcIR, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspIRRF0").Value), 0, If(tRst.Fields("codSuspIRRF0").Value = 0, 0, tRst.Fields("codSuspIRRF0").Value))
                End If

                If Not IsNull6(tRst.Fields("nrProcessoIRRF1").Value) AndAlso tRst.Fields("nrProcessoIRRF1").Value <> "" Then
                    RedimPreserve6(arrProcIR, 0, UBound6(arrProcIR, 1) + 1)
                    arrProcIR(UBound6(arrProcIR, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoIRRF1").Value), "", tRst.Fields("nrProcessoIRRF1").Value)
                    arrProcIR(UBound6(arrProcIR, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspIRRF1").Value), 0, If(tRst.Fields("codSuspIRRF1").Value = 0, 0, tRst.Fields("codSuspIRRF1").Value))
                End If
                If Not IsNull6(tRst.Fields("nrProcessoIRRF2").Value) AndAlso tRst.Fields("nrProcessoIRRF2").Value <> "" Then
                    RedimPreserve6(arrProcIR, 0, UBound6(arrProcIR, 1) + 1)
                    arrProcIR(UBound6(arrProcIR, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoIRRF2").Value), "", tRst.Fields("nrProcessoIRRF2").Value)
                    arrProcIR(UBound6(arrProcIR, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspIRRF2").Value), 0, If(tRst.Fields("codSuspIRRF2").Value = 0, 0, tRst.Fields("codSuspIRRF2").Value))
                End If
                If Not IsNull6(tRst.Fields("nrProcessoIRRF3").Value) AndAlso tRst.Fields("nrProcessoIRRF3").Value <> "" Then
                    RedimPreserve6(arrProcIR, 0, UBound6(arrProcIR, 1) + 1)
                    arrProcIR(UBound6(arrProcIR, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoIRRF3").Value), "", tRst.Fields("nrProcessoIRRF3").Value)
                    arrProcIR(UBound6(arrProcIR, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspIRRF3").Value), 0, If(tRst.Fields("codSuspIRRF3").Value = 0, 0, tRst.Fields("codSuspIRRF3").Value))
                End If
                If Not IsNull6(tRst.Fields("nrProcessoIRRF4").Value) AndAlso tRst.Fields("nrProcessoIRRF4").Value <> "" Then
                    RedimPreserve6(arrProcIR, 0, UBound6(arrProcIR, 1) + 1)
                    arrProcIR(UBound6(arrProcIR, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoIRRF4").Value), "", tRst.Fields("nrProcessoIRRF4").Value)
                    arrProcIR(UBound6(arrProcIR, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspIRRF4").Value), 0, If(tRst.Fields("codSuspIRRF4").Value = 0, 0, tRst.Fields("codSuspIRRF4").Value))
                End If
                If Not IsNull6(tRst.Fields("nrProcessoIRRF5").Value) AndAlso tRst.Fields("nrProcessoIRRF5").Value <> "" Then
                    RedimPreserve6(arrProcIR, 0, UBound6(arrProcIR, 1) + 1)
                    arrProcIR(UBound6(arrProcIR, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoIRRF5").Value), "", tRst.Fields("nrProcessoIRRF5").Value)
                    arrProcIR(UBound6(arrProcIR, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspIRRF5").Value), 0, If(tRst.Fields("codSuspIRRF5").Value = 0, 0, tRst.Fields("codSuspIRRF5").Value))
                End If
                If Not IsNull6(tRst.Fields("nrProcessoIRRF6").Value) AndAlso tRst.Fields("nrProcessoIRRF6").Value <> "" Then
                    RedimPreserve6(arrProcIR, 0, UBound6(arrProcIR, 1) + 1)
                    arrProcIR(UBound6(arrProcIR, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoIRRF6").Value), "", tRst.Fields("nrProcessoIRRF6").Value)
                    arrProcIR(UBound6(arrProcIR, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspIRRF6").Value), 0, If(tRst.Fields("codSuspIRRF6").Value = 0, 0, tRst.Fields("codSuspIRRF6").Value))
                End If
                If Not IsNull6(tRst.Fields("nrProcessoIRRF7").Value) AndAlso tRst.Fields("nrProcessoIRRF7").Value <> "" Then
                    RedimPreserve6(arrProcIR, 0, UBound6(arrProcIR, 1) + 1)
                    arrProcIR(UBound6(arrProcIR, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoIRRF7").Value), "", tRst.Fields("nrProcessoIRRF7").Value)
                    arrProcIR(UBound6(arrProcIR, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspIRRF7").Value), 0, If(tRst.Fields("codSuspIRRF7").Value = 0, 0, tRst.Fields("codSuspIRRF7").Value))
                End If
                If Not IsNull6(tRst.Fields("nrProcessoIRRF8").Value) AndAlso tRst.Fields("nrProcessoIRRF8").Value <> "" Then
                    RedimPreserve6(arrProcIR, 0, UBound6(arrProcIR, 1) + 1)
                    arrProcIR(UBound6(arrProcIR, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoIRRF8").Value), "", tRst.Fields("nrProcessoIRRF8").Value)
                    arrProcIR(UBound6(arrProcIR, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspIRRF8").Value), 0, If(tRst.Fields("codSuspIRRF8").Value = 0, 0, tRst.Fields("codSuspIRRF8").Value))
                End If
                If Not IsNull6(tRst.Fields("nrProcessoIRRF9").Value) AndAlso tRst.Fields("nrProcessoIRRF9").Value <> "" Then
                    RedimPreserve6(arrProcIR, 0, UBound6(arrProcIR, 1) + 1)
                    arrProcIR(UBound6(arrProcIR, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoIRRF9").Value), "", tRst.Fields("nrProcessoIRRF9").Value)
                    arrProcIR(UBound6(arrProcIR, 1)).codSusp = If(IsNull6(tRst.Fields("codSuspIRRF9").Value), 0, If(tRst.Fields("codSuspIRRF9").Value = 0, 0, tRst.Fields("codSuspIRRF9").Value))
                End If

                '******************************************************************
                Redim6(arrProcFG, 0, 0)
                ' FGTS sets 0 to 9 carry only the process number. The same slot-0 start makes
                ' UBound6 the count of filled sets.
                If Not IsNull6(tRst.Fields("nrProcessoFGTS0").Value) AndAlso tRst.Fields("nrProcessoFGTS0").Value <> "" Then
                    RedimPreserve6(arrProcFG, 0, UBound6(arrProcFG, 1) + 1)
                    arrProcFG(UBound6(arrProcFG, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoFGTS0").Value), "", tRst.Fields("nrProcessoFGTS0").Value)
                End If

                If Not IsNull6(tRst.Fields("nrProcessoFGTS1").Value) AndAlso tRst.Fields("nrProcessoFGTS1").Value <> "" Then
                    RedimPreserve6(arrProcFG, 0, UBound6(arrProcFG, 1) + 1)
                    arrProcFG(UBound6(arrProcFG, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoFGTS1").Value), "", tRst.Fields("nrProcessoFGTS1").Value)
                End If

                If Not IsNull6(tRst.Fields("nrProcessoFGTS2").Value) AndAlso tRst.Fields("nrProcessoFGTS2").Value <> "" Then
                    RedimPreserve6(arrProcFG, 0, UBound6(arrProcFG, 1) + 1)
                    arrProcFG(UBound6(arrProcFG, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoFGTS2").Value), "", tRst.Fields("nrProcessoFGTS2").Value)
                End If

                If Not IsNull6(tRst.Fields("nrProcessoFGTS3").Value) AndAlso tRst.Fields("nrProcessoFGTS3").Value <> "" Then
                    RedimPreserve6(arrProcFG, 0, UBound6(arrProcFG, 1) + 1)
                    arrProcFG(UBound6(arrProcFG, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoFGTS3").Value), "", tRst.Fields("nrProcessoFGTS3").Value)
                End If

                If Not IsNull6(tRst.Fields("nrProcessoFGTS4").Value) AndAlso tRst.Fields("nrProcessoFGTS4").Value <> "" Then
                    RedimPreserve6(arrProcFG, 0, UBound6(arrProcFG, 1) + 1)
                    arrProcFG(UBound6(arrProcFG, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoFGTS4").Value), "", tRst.Fields("nrProcessoFGTS4").Value)
                End If

                If Not IsNull6(tRst.Fields("nrProcessoFGTS5").Value) AndAlso tRst.Fields("nrProcessoFGTS5").Value <> "" Then
                    RedimPreserve6(arrProcFG, 0, UBound6(arrProcFG, 1) + 1)
                    arrProcFG(UBound6(arrProcFG, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoFGTS5").Value), "", tRst.Fields("nrProcessoFGTS5").Value)
                End If

                If Not IsNull6(tRst.Fields("nrProcessoFGTS6").Value) AndAlso tRst.Fields("nrProcessoFGTS6").Value <> "" Then
                    RedimPreserve6(arrProcFG, 0, UBound6(arrProcFG, 1) + 1)
                    arrProcFG(UBound6(arrProcFG, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoFGTS6").Value), "", tRst.Fields("nrProcessoFGTS6").Value)
                End If
                If Not IsNull6(tRst.Fields("nrProcessoFGTS7").Value) AndAlso tRst.Fields("nrProcessoFGTS7").Value <> "" Then
                    RedimPreserve6(arrProcFG, 0, UBound6(arrProcFG, 1) + 1)
                    arrProcFG(UBound6(arrProcFG, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoFGTS7").Value), "", tRst.Fields("nrProcessoFGTS7").Value)
                End If
                If Not IsNull6(tRst.Fields("nrProcessoFGTS8").Value) AndAlso tRst.Fields("nrProcessoFGTS8").Value <> "" Then
                    RedimPreserve6(arrProcFG, 0, UBound6(arrProcFG, 1) + 1)
                    arrProcFG(UBound6(arrProcFG, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoFGTS8").Value), "", tRst.Fields("nrProcessoFGTS8").Value)
                End If
                If Not IsNull6(tRst.Fields("nrProcessoFGTS9").Value) AndAlso tRst.Fields("nrProcessoFGTS9").Value <> "" Then
                    RedimPreserve6(arrProcFG, 0, UBound6(arrProcFG, 1) + 1)
                    arrProcFG(UBound6(arrProcFG, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoFGTS9").Value), "", tRst.Fields("nrProcessoFGTS9").Value)
                End If

                '******************************************************************
                Redim6(arrProcSi, 0, 0)
                ' SIND sets 0 to 9 follow the FGTS pattern, with one entry per non-empty process
                ' number.
                If Not IsNull6(tRst.Fields("nrProcessoSIND0").Value) AndAlso tRst.Fields("nrProcessoSIND0").Value <> "" Then
                    RedimPreserve6(arrProcSi, 0, UBound6(arrProcSi, 1) + 1)
                    arrProcSi(UBound6(arrProcSi, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoSIND0").Value), "", tRst.Fields("nrProcessoSIND0").Value)
                End If

                If Not IsNull6(tRst.Fields("nrProcessoSIND1").Value) AndAlso tRst.Fields("nrProcessoSIND1").Value <> "" Then
                    RedimPreserve6(arrProcSi, 0, UBound6(arrProcSi, 1) + 1)
                    arrProcSi(UBound6(arrProcSi, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoSIND1").Value), "", tRst.Fields("nrProcessoSIND1").Value)
                End If

                If Not IsNull6(tRst.Fields("nrProcessoSIND2").Value) AndAlso tRst.Fields("nrProcessoSIND2").Value <> "" Then
                    RedimPreserve6(arrProcSi, 0, UBound6(arrProcSi, 1) + 1)
                    arrProcSi(UBound6(arrProcSi, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoSIND2").Value), "", tRst.Fields("nrProcessoSIND2").Value)
                End If

                If Not IsNull6(tRst.Fields("nrProcessoSIND3").Value) AndAlso tRst.Fields("nrProcessoSIND3").Value <> "" Then
                    RedimPreserve6(arrProcSi, 0, UBound6(arrProcSi, 1) + 1)
                    arrProcSi(UBound6(arrProcSi, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoSIND3").Value), "", tRst.Fields("nrProcessoSIND3").Value)
                End If

                If Not IsNull6(tRst.Fields("nrProcessoSIND4").Value) AndAlso tRst.Fields("nrProcessoSIND4").Value <> "" Then
                    RedimPreserve6(arrProcSi, 0, UBound6(arrProcSi, 1) + 1)
                    arrProcSi(UBound6(arrProcSi, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoSIND4").Value), "", tRst.Fields("nrProcessoSIND4").Value)
                End If

                If Not IsNull6(tRst.Fields("nrProcessoSIND5").Value) AndAlso tRst.Fields("nrProcessoSIND5").Value <> "" Then
                    RedimPreserve6(arrProcSi, 0, UBound6(arrProcSi, 1) + 1)
                    arrProcSi(UBound6(arrProcSi, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoSIND5").Value), "", tRst.Fields("nrProcessoSIND5").Value)
                End If

                If Not IsNull6(tRst.Fields("nrProcessoSIND6").Value) AndAlso tRst.Fields("nrProcessoSIND6").Value <> "" Then
                    RedimPreserve6(arrProcSi, 0, UBound6(arrProcSi, 1) + 1)
                    arrProcSi(UBound6(arrProcSi, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoSIND6").Value), "", tRst.Fields("nrProcessoSIND6").Value)
                End If

                If Not IsNull6(tRst.Fields("nrProcessoSIND7").Value) AndAlso tRst.Fields("nrProcessoSIND7").Value <> "" Then
                    RedimPreserve6(arrProcSi, 0, UBound6(arrProcSi, 1) + 1)
                    arrProcSi(UBound6(arrProcSi, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoSIND7").Value), "", tRst.Fields("nrProcessoSIND7").Value)
                End If

                If Not IsNull6(tRst.Fields("nrProcessoSIND8").Value) AndAlso tRst.Fields("nrProcessoSIND8").Value <> "" Then
                    RedimPreserve6(arrProcSi, 0, UBound6(arrProcSi, 1) + 1)
                    arrProcSi(UBound6(arrProcSi, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoSIND8").Value), "", tRst.Fields("nrProcessoSIND8").Value)
                End If

                If Not IsNull6(tRst.Fields("nrProcessoSIND9").Value) AndAlso tRst.Fields("nrProcessoSIND9").Value <> "" Then
                    RedimPreserve6(arrProcSi, 0, UBound6(arrProcSi, 1) + 1)
                    arrProcSi(UBound6(arrProcSi, 1)).nrProc = If(IsNull6(tRst.Fields("nrProcessoSIND9").Value), "", tRst.Fields("nrProcessoSIND9").Value)
                End If

                ' Operacao selects the payload: "I" builds an inclusion, "A" an alteration and "E"
                ' an exclusion. With any other value no payload is attached, and the event reaches
                ' the XML writer with infoRubrica.Item unset.
                If tRst.Fields("Operacao").Value = "I" Then
                    objIncRubica.ideRubrica.codRubr = If(IsNull6(tRst.Fields("CodRubrica").Value), "", tRst.Fields("CodRubrica").Value)
                    ' The table identifier is always the fixed text "HUMARUBR" in all three
                    ' operations; it is not taken from a column.
                    objIncRubica.ideRubrica.ideTabRubr = "HUMARUBR"
                    objIncRubica.ideRubrica.iniValid = If(IsNull6(tRst.Fields("dtIniValidade").Value), "", tRst.Fields("dtIniValidade").Value)
                    ' An end of validity that is null or an empty string becomes Empty6, while a
                    ' null start of validity becomes "".
                    objIncRubica.ideRubrica.fimValid = If(IsNull6(tRst.Fields("dtFimValidade").Value), Empty6, If(tRst.Fields("dtFimValidade").Value = "", Empty6, tRst.Fields("dtFimValidade").Value))
                    ' Fim da TabRubrica/infoRubrica/IdeRubrica/ *************************************************

                    objIncRubica.dadosRubrica.dscRubr = If(IsNull6(tRst.Fields("descRubrica").Value), "", tRst.Fields("descRubrica").Value)
                    objIncRubica.dadosRubrica.natRubr = If(IsNull6(tRst.Fields("natRubrica").Value), 0, tRst.Fields("natRubrica").Value)
                    objIncRubica.dadosRubrica.tpRubr = If(IsNull6(tRst.Fields("indProvDesc").Value), 0, tRst.Fields("indProvDesc").Value)

                    ' Incidence codes are padded to two characters by prefixing "0" and keeping
                    ' the right two. So 1 becomes "01", 11 becomes "11" (from "011"), and 123
                    ' would become "23". A null code stays "".
                    objIncRubica.dadosRubrica.codIncCP = If(IsNull6(tRst.Fields("codIncidCP").Value), "", Strings.Right("0" & tRst.Fields("codIncidCP").Value, 2))
                    objIncRubica.dadosRubrica.codIncIRRF = If(IsNull6(tRst.Fields("codIncidIRRF").Value), "", Strings.Right("0" & tRst.Fields("codIncidIRRF").Value, 2))
                    objIncRubica.dadosRubrica.codIncFGTS = If(IsNull6(tRst.Fields("codIncidFGTS").Value), "", Strings.Right("0" & tRst.Fields("codIncidFGTS").Value, 2))

                    objIncRubica.dadosRubrica.codIncSIND = If(IsNull6(tRst.Fields("codIncidSIND").Value), "", Strings.Right("0" & tRst.Fields("codIncidSIND").Value, 2))

                    ' A null or empty remark becomes Empty6, the same rule as the end of validity.
                    objIncRubica.dadosRubrica.observacao = If(IsNull6(tRst.Fields("Observacao").Value), Empty6, If(tRst.Fields("Observacao").Value = "", Empty6, tRst.Fields("Observacao").Value))
                    ' Fim da TabRubrica/infoRubrica/IncluiAlteraRubrica/dadosRubrica/ *************************************************

                    If UBound6(arrProc, 1) <> 0 Then
                        objIncRubica.dadosRubrica.ideProcessoCP = CloneArray6(arrProc, False)
                    End If

                    If UBound6(arrProcIR, 1) <> 0 Then
                        objIncRubica.dadosRubrica.ideProcessoIRRF = CloneArray6(arrProcIR, False)
                    End If

                    If UBound6(arrProcFG, 1) <> 0 Then
                        objIncRubica.dadosRubrica.ideProcessoFGTS = CloneArray6(arrProcFG, False)
                    End If

                    If UBound6(arrProcSi, 1) <> 0 Then
                        objIncRubica.dadosRubrica.ideProcessoSIND = CloneArray6(arrProcSi, False)
                    End If

                    ' infoRubrica.Item accepts whichever payload object is assigned, so the
                    ' payload's own type decides which operation the event carries.
                    objEvtTabRubrica.EvtTabRubrica.infoRubrica.Item = objIncRubica

                ElseIf tRst.Fields("Operacao").Value = "A" Then

                    ' The alteration fills the same identification and data members as the
                    ' inclusion, from the same columns and with the same null rules.
                    objAltRubica.ideRubrica.codRubr = If(IsNull6(tRst.Fields("CodRubrica").Value), "", tRst.Fields("CodRubrica").Value)

                    objAltRubica.ideRubrica.ideTabRubr = "HUMARUBR"
                    objAltRubica.ideRubrica.iniValid = If(IsNull6(tRst.Fields("dtIniValidade").Value), "", tRst.Fields("dtIniValidade").Value)
                    objAltRubica.ideRubrica.fimValid = If(IsNull6(tRst.Fields("dtFimValidade").Value), Empty6, If(tRst.Fields("dtFimValidade").Value = "", Empty6, tRst.Fields("dtFimValidade").Value))
                    ' Fim da TabRubrica/infoRubrica/AlteraRubrica/ideRubrica/ *************************************************
                    objAltRubica.dadosRubrica.dscRubr = If(IsNull6(tRst.Fields("descRubrica").Value), "", tRst.Fields("descRubrica").Value)
                    objAltRubica.dadosRubrica.natRubr = If(IsNull6(tRst.Fields("natRubrica").Value), 0, tRst.Fields("natRubrica").Value)
                    objAltRubica.dadosRubrica.tpRubr = If(IsNull6(tRst.Fields("indProvDesc").Value), 0, tRst.Fields("indProvDesc").Value)
                    objAltRubica.dadosRubrica.codIncCP = If(IsNull6(tRst.Fields("codIncidCP").Value), "", Strings.Right("0" & tRst.Fields("codIncidCP").Value, 2))
                    objAltRubica.dadosRubrica.codIncIRRF = If(IsNull6(tRst.Fields("codIncidIRRF").Value), "", Strings.Right("0" & tRst.Fields("codIncidIRRF").Value, 2))
                    objAltRubica.dadosRubrica.codIncFGTS = If(IsNull6(tRst.Fields("codIncidFGTS").Value), "", Strings.Right("0" & tRst.Fields("codIncidFGTS").Value, 2))
                    objAltRubica.dadosRubrica.codIncSIND = If(IsNull6(tRst.Fields("codIncidSIND").Value), "", Strings.Right("0" & tRst.Fields("codIncidSIND").Value, 2))
                    objAltRubica.dadosRubrica.observacao = If(IsNull6(tRst.Fields("Observacao").Value), Empty6, If(tRst.Fields("Observacao").Value = "", Empty6, tRst.Fields("Observacao").Value))
                    ' Fim da TabRubrica/infoRubrica/AlteraRubrica/dadosRubrica/ *************************************************

                    If UBound6(arrProc, 1) <> 0 Then
                        objAltRubica.dadosRubrica.ideProcessoCP = CloneArray6(arrProc, False)
                    End If

                    If UBound6(arrProcIR, 1) <> 0 Then
                        objAltRubica.dadosRubrica.ideProcessoIRRF = CloneArray6(arrProcIR, False)
                    End If

                    If UBound6(arrProcFG, 1) <> 0 Then
                        objAltRubica.dadosRubrica.ideProcessoFGTS = CloneArray6(arrProcFG, False)
                    End If

                    If UBound6(arrProcSi, 1) <> 0 Then
                        objAltRubica.dadosRubrica.ideProcessoSIND = CloneArray6(arrProcSi, False)
                    End If


                    ' Only an alteration carries novaValidade, filled from its own pair of
                    ' columns. A null or empty new end becomes Empty6, and a null new start
                    ' becomes "".
                    objAltRubica.novaValidade.iniValid = If(IsNull6(tRst.Fields("dtIniNovaValidadeAlt").Value), "", tRst.Fields("dtIniNovaValidadeAlt").Value)
                    objAltRubica.novaValidade.fimValid = If(IsNull6(tRst.Fields("dtFimNovaValidadeAlt").Value), Empty6, If(tRst.Fields("dtFimNovaValidadeAlt").Value = "", Empty6, tRst.Fields("dtFimNovaValidadeAlt").Value))

                    objEvtTabRubrica.EvtTabRubrica.infoRubrica.Item = objAltRubica
                ElseIf tRst.Fields("Operacao").Value = "E" Then
                    ' An exclusion carries only the identification block. The process lists built
                    ' for this row go unused.
                    objExcRubica.ideRubrica.codRubr = If(IsNull6(tRst.Fields("CodRubrica").Value), "", tRst.Fields("CodRubrica").Value)
                    objExcRubica.ideRubrica.ideTabRubr = "HUMARUBR"
                    objExcRubica.ideRubrica.iniValid = If(IsNull6(tRst.Fields("dtIniValidade").Value), "", tRst.Fields("dtIniValidade").Value)
                    objExcRubica.ideRubrica.fimValid = If(IsNull6(tRst.Fields("dtFimValidade").Value), Empty6, If(tRst.Fields("dtFimValidade").Value = "", Empty6, tRst.Fields("dtFimValidade").Value))
                    objEvtTabRubrica.EvtTabRubrica.infoRubrica.Item = objExcRubica
                End If

                ' Parameter 4 is the output folder. It is checked per row, so stopping here skips
                ' the closing message.
                If oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4) = "" Then
                    ' This stop leaves the current row unmarked. Rows marked earlier in the loop
                    ' stay marked.
                    MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
                    tRst.Close()
                    oProgresso.CR_Termina()
                    Exit Sub
                End If

                ' Dir6 with the Directory attribute returns "" when the folder is missing, and
                ' MkDir then creates it before the writer needs it.
                If Dir6(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4), FileAttribute.Directory) = "" Then
                    MkDir(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4))
                End If

                ' Parameter 4 is read again and handed to the writer for every row.
                objizGeraXML.CaminhoArquivo = oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4)
                ' GerarArquivo is treated as successful when it returns 0, and signing runs only
                ' in that case.
                iRetGeraXML = objizGeraXML.GerarArquivo(ClsGeraXML.hTipoArquivoXSD.hTipoArquivoESoc_S1010, objEvtTabRubrica)
                If iRetGeraXML = 0 Then
                    ' The signer gets the folder text joined directly to "S1010_", the event id
                    ' and ".xml", with no separator added. Parameter 4 must therefore end with one
                    ' for the name to point inside the folder. The certificate serial and path
                    ' come from CR77LibWS_eSocial.
                    iRetAssina = objAssinaXML.AssinarArquivo(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4) & "S1010_" & If(IsNull6(tRst.Fields("idEvento").Value), "", tRst.Fields("idEvento").Value) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)
                End If

                ' iRetAssina is not reset per row, so after a failed generation it may still hold
                ' an earlier row's code. AndAlso stops before reading it then, and the failure
                ' branch below tests iRetGeraXML first.
                If iRetGeraXML = 0 AndAlso iRetAssina = 0 Then
                    ' *********** Update *******************
                    sSQL = ""
                    ' The row is marked exported only after its XML was built and signed, so
                    ' with parameter 630 at "1" a rerun picks up a row that failed.
                    sSQL = sSQL & " UPDATE ESO_S1010_TAB_RUBRICA SET "
                    sSQL = sSQL & " Exportado = $[S] "
                    sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
                    sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                    sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    ' The idEvento condition limits the update to the current row. Without it, one
                    ' success would mark every row of the batch.
                    sSQL = sSQL & " AND idEvento = $[" & tRst.Fields("idEvento").Value & "]"

                    If oSQL.CR_Traduz(sSQL, False) Then
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                    Else
                        ' If the UPDATE cannot be translated, the export ends at once without the
                        ' closing message. Files already written and rows already marked stay as
                        ' they are.
                        iRetGeraXML = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                        tRst.Close()
                        oProgresso.CR_Termina()
                        Exit Sub
                    End If
                End If

                ' The progress titles are set again on every row before the bar moves.
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"

                ' The bar value is iContReg times vPercentual, converted by CShort. With 3 rows,
                ' row 2 gives 66.67, which CShort rounds to 67.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(iContReg * vPercentual))

                ' Generation is checked first, so a row reports at most one fragment. For event id
                ' E1 and generator code 3 it appends " E1 - HGERA 3".
                If iRetGeraXML <> 0 Then
                    bMsgOK = False
                    sMsgErro = sMsgErro & " " & tRst.Fields("idEvento").Value & " - HGERA " & iRetGeraXML
                ElseIf iRetAssina <> 0 Then
                    bMsgOK = False
                    sMsgErro = sMsgErro & " " & tRst.Fields("idEvento").Value & " - HASSINA " & iRetAssina
                End If

                ' MoveNext comes last, so every field read above, including idEvento for the
                ' message and the UPDATE, belongs to the current row.
                tRst.MoveNext()

            End While
        End If

        ' The bar is forced to 100 whatever value the per-row steps reached.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(100))
        oProgresso.CR_Termina()

        ' DoEvents6 lets pending window messages run after the progress display closes and before
        ' the modal message box.
        DoEvents6()

        ' bMsgOK is True only when rows were read and none of them failed generation or signing.
        If bMsgOK Then
            MsgBox6("Arquivos XML gerados com sucesso em " & oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4) & " ", MsgBoxStyle.Information)
            ' The event control for "S-1010" is updated only on full success; any failed row
            ' leaves it untouched.
            oModObj.CR_f77CtrGerEventoSet("S-1010")
        Else
            ' The warning carries the collected fragments. It also appears when the batch selected
            ' no rows, and then nothing is appended.
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgErro, MsgBoxStyle.Exclamation)
        End If

        ' This close covers the normal path; the early exits inside the loop close the recordset
        ' themselves.
        tRst.Close()
        tRst = Nothing

        Exit Sub

TrataErro:
        ' The error number and description are shown, with the Erl value in the caption.
        ' iRetGeraXML here only receives the return value.
        iRetGeraXML = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Exportação XML ambiente eSocial Lin.: " & Erl, 0)
        ' tRst may still be Nothing at this point if the error came before the SELECT ran.
        FechaRecordset(tRst)
        oProgresso.CR_Termina()
        Exit Sub

        Resume
    End Sub
End Class
