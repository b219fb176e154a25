' Builds one signed eSocial S-2260 XML file per row of ESO_S2260_CONVTRABINTERM for the generation
' date and time selected in lstLista. pGeraXML2260 checks the export privilege and reads branch
' parameter 630 to decide whether rows already marked exported are left out. It then counts the
' rows for the progress bar and walks the recordset. For each row it fills an evtConvInterm
' object, writes it with ClsGeraXML, signs it with ClsAssinaXML and marks that row Exportado = S.
' Per-row failures are gathered into one message, and only a fully successful run records the
' event through CR_f77CtrGerEventoSet.
Imports ADODB
Imports CRSql80.NS_CRSql80
Imports CRCnxMgr80.NS_CRCnxMgr80
Imports CRCalUnv80.NS_IdtCalUnv80
Imports CRErro80.NS_CRErro80
Imports CRAudit80.NS_CRAudit80
Imports CRCustom80.NS_CRCustom80
Imports CRProg80.NS_CRProg80
Imports CRToolBar80.NS_CRToolBar80
Imports CROpcMgr80.NS_CROpcMgr80
Imports CRCadPes80.NS_CRCadPes80
Imports CRLgnMgr80.NS_CRLgnMgr80
Imports CRLicMgr80.NS_CRLicMgr80
Imports CRSelMat80.NS_CRSelMat80
Imports CRRegMgr80.NS_CRRegMgr80
Imports CRCfgMgr80.NS_CRCfgMgr80
Imports CRResMgr80.NS_CRResMgr80
Imports CRRelMgr80.NS_CRRelMgr80
Imports CREmpMgr80.NS_CREmpMgr80
Imports CRPLst80.NS_CRPLst80
Imports CRLibFAD80.NS_CRLibFAD80
Imports CRSegMgr80.NS_CRSegMgr80
Imports System.Runtime.InteropServices
Imports CRChkVer80.NS_chkVer80
Imports HGeraXML
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77EsoS2260ConvTrabInterm
    Inherits VBLibrary.VB6Form

#Region "Rotinas XML"


    ''' <summary>
    ''' Works on the form's shared objects (oSQL, oErr, oProgresso, oParFil, oModObj) and on the
    ''' output path and certificate values held outside this method, so those must be set before it
    ''' is called.
    ''' </summary>
    Private Sub pGeraXML2260()

        '------ Declaracao de Variaveis Locais
        Dim sSQL As String = ""

        Dim oRecDados As Recordset
        Dim oNodoEvento As Object = Nothing

        ' The generator and the signer are created once and reused for every row of the loop.
        Dim oXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
        Dim oAssinaCert As New HAssinaXML.ClsAssinaXML

        Dim iRetorno As Short
        ' iRetAssina is only set when generation succeeded, and the error log tests iRetorno
        ' first, so a value left over from an earlier row is never reported for a row whose
        ' generation failed.
        Dim iRetAssina As Short
        Dim sMsgErros As String = ""

        Dim lNumReg As Integer
        Dim dPercentual As Double
        ' Stays False unless the recordset has rows, and any failed row sets it back to False, so
        ' the success message needs at least one row and no failures.
        Dim bGerar As Boolean
        Dim iContador As Short
        Dim sGeraTodos As String = ""

        ' The handler at Trata_Erro reports Erl, so the numbered lines identify where a runtime
        ' error happened.
        On Error GoTo Trata_Erro

        ' Without the export privilege the method returns silently, before any query or file work.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExportacao, 0) = False Then Exit Sub

        '------ Inicializacao de Variaveis
        Const sEvento As String = "S-2260"

        ' Val turns a non-numeric parameter into 0, so a missing value gives branch 0 instead of
        ' an error.
        iFilialResp = CShort(Val(oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1)))

        oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        ' Parameter 630 holds the "generate" flag. If the lookup fails, "0" is used, so rows
        ' already exported are included again.
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            sGeraTodos = oParFil.FilConteudoParam
        Else
            sGeraTodos = "0"
        End If

        ' The list text carries the date in characters 1–10 and the time in characters 14–21. The
        ' same slices are rebuilt in the SELECT and in the UPDATE below.
        Dim sDataGera As String = Strings.Left(CType(lstLista, ListBox).Text, 10)
        Dim sHoraGera As String = Mid(CType(lstLista, ListBox).Text, 14, 8)

        lNumReg = ESO_ContaReg(sDataGera, sHoraGera, CR77LibLogin.HSIS.CodEmpresa, "ESO_S2260_CONVTRABINTERM", sGeraTodos)

        ' The result is the progress share of one row, for example 4 rows give 25 per row. With 0
        ' rows it stays 0, which avoids a division by zero.
        If lNumReg <> 0 Then dPercentual = 100 / lNumReg

        '------ Inicio dos Processamentos
        sSQL = ""
        ' The @ and $[ ] markers are not plain SQL; CR_Traduz turns sSQL into CR_SQLGerado, which
        ' is what gets executed.
        sSQL = sSQL & " SELECT * FROM ESO_S2260_CONVTRABINTERM "
        sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(CType(lstLista, ListBox).Text, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & Mid(CType(lstLista, ListBox).Text, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
        sSQL = sSQL & " AND Evento = $[" & sEvento & "]"
        ' With the flag at "1", only rows not yet marked S (including null) are selected.
        If sGeraTodos = "1" Then
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        If oSQL.CR_Traduz(sSQL, False) = True Then
            oRecDados = CR77LibLogin.HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            ' A translation failure shows error 1019 with the message and the generated SQL, and
            ' stops before any file is produced.
            iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' An empty result skips the loop, leaves bGerar False and ends with the "no files
        ' generated" warning.
        If oRecDados.EOF = False Then
            bGerar = True

            iContador = 0
            Do While oRecDados.EOF = False

                ' A fresh object per row keeps values set for the previous row, such as the
                ' address block, from leaking into this one.
                oNodoEvento = New HGeraXML.NS_evtConvInterm.eSocial
                iContador = iContador + 1

                oNodoEvento.evtConvInterm.id = If(IsNull6(oRecDados.Fields("idEvento").Value), "", oRecDados.Fields("idEvento").Value)
                ' A null indRetificacao becomes 0. The receipt number is only filled when the
                ' value is 2; otherwise nrRecibo is Empty6.
                oNodoEvento.evtConvInterm.ideEvento.indRetif = If(IsNull6(oRecDados.Fields("indRetificacao").Value), 0, oRecDados.Fields("indRetificacao").Value)
                If IsNull6(oRecDados.Fields("indRetificacao").Value) = False And oRecDados.Fields("indRetificacao").Value = 2 Then
                    oNodoEvento.evtConvInterm.ideEvento.nrRecibo = If(IsNull6(oRecDados.Fields("nrRecibo").Value), "", oRecDados.Fields("nrRecibo").Value)
                Else
                    oNodoEvento.evtConvInterm.ideEvento.nrRecibo = Empty6
                End If
                oNodoEvento.evtConvInterm.ideEvento.tpAmb = If(IsNull6(oRecDados.Fields("tpAmb").Value), 0, oRecDados.Fields("tpAmb").Value)
                oNodoEvento.evtConvInterm.ideEvento.procEmi = If(IsNull6(oRecDados.Fields("procEmi").Value), 0, oRecDados.Fields("procEmi").Value)
                oNodoEvento.evtConvInterm.ideEvento.verProc = If(IsNull6(oRecDados.Fields("verProc").Value), "", oRecDados.Fields("verProc").Value)

                oNodoEvento.evtConvInterm.ideEmpregador.tpInsc = If(IsNull6(oRecDados.Fields("tpInscricao").Value), 0, oRecDados.Fields("tpInscricao").Value)
                oNodoEvento.evtConvInterm.ideEmpregador.nrInsc = If(IsNull6(oRecDados.Fields("nrInscricao").Value), "", oRecDados.Fields("nrInscricao").Value)

                oNodoEvento.evtConvInterm.ideVinculo.cpfTrab = If(IsNull6(oRecDados.Fields("cpfTrab").Value), "", oRecDados.Fields("cpfTrab").Value)
                oNodoEvento.evtConvInterm.ideVinculo.nisTrab = If(IsNull6(oRecDados.Fields("nisTrab").Value), "", oRecDados.Fields("nisTrab").Value)
                oNodoEvento.evtConvInterm.ideVinculo.matricula = If(IsNull6(oRecDados.Fields("matricula").Value), "", oRecDados.Fields("matricula").Value)

                oNodoEvento.evtConvInterm.infoConvInterm.CodConv = If(IsNull6(oRecDados.Fields("CodConv").Value), "", oRecDados.Fields("CodConv").Value)
                ' Non-null dates go through ESO_Valida_Data as strings; null dates become "".
                oNodoEvento.evtConvInterm.infoConvInterm.DtInicio = If(IsNull6(oRecDados.Fields("DtInicio").Value), "", ESO_Valida_Data(CStr(oRecDados.Fields("DtInicio").Value)))
                oNodoEvento.evtConvInterm.infoConvInterm.dtFim = If(IsNull6(oRecDados.Fields("dtFim").Value), "", ESO_Valida_Data(CStr(oRecDados.Fields("dtFim").Value)))
                oNodoEvento.evtConvInterm.infoConvInterm.DtPrevPgto = If(IsNull6(oRecDados.Fields("DtPrevPgto").Value), "", ESO_Valida_Data(CStr(oRecDados.Fields("DtPrevPgto").Value)))

                ' Unlike most text fields, a null or empty code becomes Empty6 rather than "".
                oNodoEvento.evtConvInterm.infoConvInterm.jornada.CodHorContrat = If(IsNull6(oRecDados.Fields("CodHorContrat").Value), Empty6, If(oRecDados.Fields("CodHorContrat").Value = "", Empty6, oRecDados.Fields("CodHorContrat").Value))

                ' The journey text is built from four parts, but only when part 1 holds text;
                ' otherwise dscJornada is Empty6.
                If IsNull6(oRecDados.Fields("DscJornada1").Value) = False And oRecDados.Fields("DscJornada1").Value <> "" Then
                    oNodoEvento.evtConvInterm.infoConvInterm.jornada.dscJornada = oRecDados.Fields("DscJornada1").Value & "" _
                                                                                    & oRecDados.Fields("DscJornada2").Value & "" _
                                                                                    & oRecDados.Fields("DscJornada3").Value & "" _
                                                                                    & oRecDados.Fields("DscJornada4").Value
                Else
                    oNodoEvento.evtConvInterm.infoConvInterm.jornada.dscJornada = Empty6
                End If

                oNodoEvento.evtConvInterm.infoConvInterm.localTrab.indLocal = If(IsNull6(oRecDados.Fields("LocalTrabindLocal").Value), 0, oRecDados.Fields("LocalTrabindLocal").Value)

                ' The address block is filled only when indLocal is 1 and a street type is
                ' present. Every other case sets localTrabInterm to Nothing.
                If IsNull6(oRecDados.Fields("LocalTrabindLocal").Value) = False And oRecDados.Fields("LocalTrabindLocal").Value = 1 Then
                    If IsNull6(oRecDados.Fields("LocalTrabtpLograd").Value) = False And oRecDados.Fields("LocalTrabtpLograd").Value <> "" Then
                        oNodoEvento.evtConvInterm.infoConvInterm.localTrab.localTrabInterm.tpLograd = If(IsNull6(oRecDados.Fields("LocalTrabtpLograd").Value), "", oRecDados.Fields("LocalTrabtpLograd").Value)
                        oNodoEvento.evtConvInterm.infoConvInterm.localTrab.localTrabInterm.dscLograd = If(IsNull6(oRecDados.Fields("LocalTrabdscLograd").Value), "", oRecDados.Fields("LocalTrabdscLograd").Value)
                        oNodoEvento.evtConvInterm.infoConvInterm.localTrab.localTrabInterm.nrLograd = If(IsNull6(oRecDados.Fields("LocalTrabnrLograd").Value), "", oRecDados.Fields("LocalTrabnrLograd").Value)
                        oNodoEvento.evtConvInterm.infoConvInterm.localTrab.localTrabInterm.complem = If(IsNull6(oRecDados.Fields("LocalTrabcomplem").Value), Empty6, If(oRecDados.Fields("LocalTrabcomplem").Value = "", Empty6, oRecDados.Fields("LocalTrabcomplem").Value))
                        oNodoEvento.evtConvInterm.infoConvInterm.localTrab.localTrabInterm.bairro = If(IsNull6(oRecDados.Fields("LocalTrabbairro").Value), Empty6, If(oRecDados.Fields("LocalTrabbairro").Value = "", Empty6, oRecDados.Fields("LocalTrabbairro").Value))
                        oNodoEvento.evtConvInterm.infoConvInterm.localTrab.localTrabInterm.cep = If(IsNull6(oRecDados.Fields("LocalTrabcep").Value), "", oRecDados.Fields("LocalTrabcep").Value)
                        oNodoEvento.evtConvInterm.infoConvInterm.localTrab.localTrabInterm.codMunic = If(IsNull6(oRecDados.Fields("LocalTrabcodMunic").Value), 0, oRecDados.Fields("LocalTrabcodMunic").Value) ' numeric os dados devem ser int e não string!!!
                        ' The stored state value is passed through CR_f77GetUFeSocial before it is
                        ' placed in uf.
                        oNodoEvento.evtConvInterm.infoConvInterm.localTrab.localTrabInterm.uf = If(IsNull6(oRecDados.Fields("LocalTrabuf").Value), "", CR_f77GetUFeSocial("" & oRecDados.Fields("LocalTrabuf").Value))
                    Else
                        oNodoEvento.evtConvInterm.infoConvInterm.localTrab.localTrabInterm = Nothing
                    End If
                Else
                    oNodoEvento.evtConvInterm.infoConvInterm.localTrab.localTrabInterm = Nothing
                End If

                ' The path is checked inside the loop. If it is missing, the method exits before
                ' the current record is marked.
                If gCaminhoGeraXMLeSocial = "" Then
                    MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                    Exit Sub
                Else
                    ' The output folder is created on the first row if it does not exist.
                    If Dir6(gCaminhoGeraXMLeSocial, vbDirectory) = "" Then MkDir(gCaminhoGeraXMLeSocial)
                End If

                oXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
                ' A return of 0 means the file was written; any other code is logged as HGERA
                ' below.
                iRetorno = oXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.arquivoXML_S2260, oNodoEvento)

                If iRetorno = 0 Then
                    ' The signer opens the file by building the name path & "S2260_" & idEvento &
                    ' ".xml" with no separator added, so the path value must already end with one.
                    iRetAssina = oAssinaCert.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2260_" & If(IsNull6(oRecDados.Fields("idEvento").Value), "", oRecDados.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                End If

                If iRetorno = 0 AndAlso iRetAssina = 0 Then
                    '------ MARCAR OS REGISTROS DO PROCESSADOR COMO EXPORTADO = S
                    sSQL = ""
                    ' Each record is marked exported only after its file was built and signed.
                    sSQL = sSQL & " UPDATE ESO_S2260_CONVTRABINTERM SET "
                    sSQL = sSQL & " Exportado = $[S] "
                    sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(CType(lstLista, ListBox).Text, 10)
                    sSQL = sSQL & " AND HoraGeracao = $[" & Mid(CType(lstLista, ListBox).Text, 14, 8) & "]"
                    sSQL = sSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
                    sSQL = sSQL & " AND Evento = $[" & sEvento & "]"
                    ' Adding idEvento limits the update to the row just signed, so rows that
                    ' failed stay unmarked and are picked up again on a later run with flag "1".
                    sSQL &= " AND idEvento = $[" & oRecDados.Fields("idEvento").Value & "]"

                    If oSQL.CR_Traduz(sSQL, False) = True Then
                        CR77LibLogin.HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , -1)
                    Else
                        iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        Exit Sub
                    End If
                End If

                ' The progress value is the row count times the share, for example row 3 of 4
                ' gives 3 × 25 = 75.
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iContador * dPercentual)

                '------ Log de erros
                If iRetorno <> 0 Then
                    bGerar = False
                    sMsgErros = sMsgErros & " " & oRecDados.Fields("idEvento").Value & " - HGERA " & iRetorno
                ElseIf iRetAssina <> 0 Then
                    bGerar = False
                    sMsgErros = sMsgErros & " " & oRecDados.Fields("idEvento").Value & " - HASSINA " & iRetAssina
                End If

                ' The loop advances even after a failure, so one bad row does not stop the
                ' remaining files.
                oRecDados.MoveNext()
            Loop
        End If


        ' The bar is forced to 100 before closing, since the last row's value can fall short of
        ' 100 when 100/lNumReg does not divide evenly.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()

        DoEvents6()
        '------ Verificacao da geracao do texto
        If bGerar = True Then
            MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)

            '------ Atualizo o Controle de Geração dos Eventos que é exigido caso demita
            oModObj.CR_f77CtrGerEventoSet(sEvento)
        Else
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgErros, MsgBoxStyle.Exclamation, Nothing)
        End If

        oRecDados = Nothing

        Exit Sub

Trata_Erro:
        ' Any runtime error closes the progress window first, then shows the error with Erl and
        ' leaves the method.
        oProgresso.CR_Termina()
        iRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl, 0)
        Exit Sub
    End Sub

#End Region

End Class
