' Keeps S-1295 requests in ESO_S1295_SOL_TOT_PAG, grouped into generations that each share a date
' and time. Changing the competence fills lstLista with its generations. Clicking a line of the
' list fills GridHeader with that generation's requests, and clicking a grid row loads the six
' editable fields. cmdAtualizacao_Click writes a new request and cmdExportacao turns a generation
' into signed XML files, marking each one it writes. A single oEsoS1295 serves every operation, so
' each routine sets its own key before it reads, saves or deletes. iFilialResp must be set before
' fParamFilial is called.
Imports VBLibrary
Imports HGeraXML.NS_ClsGeraXML
Imports HAssinaXML

''' <summary>
''' S-1295 Solicitação de Totalização para Pagamento em Contingência, in the pattern of the S-1298
''' and S-1299 screens: cmdAtualizacao writes one request of the competence for the responsible
''' branch (ESO_S1295_SOL_TOT_PAG), the toolbar edits or deletes it and cmdExportacao writes and
''' signs its XML. The responsible person (ideRespInf) comes from the branch's contact parameters
''' 210, 220, 230 and 260, as in S-1000, and can be edited before the export.
''' </summary>
Partial Friend Class F77ESOS1295SolTotPagCont
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Set by the communication panel through CR_IdEvento. While it is not empty, every Activate
    ''' selects that event's generation again. Form_Unload clears it.
    ''' </summary>
    Private midEvento As String = "" 'Declaração do ID do Evento
    ''' <summary>
    ''' Shared by generation, search, grid click, save and delete. It holds whatever the last of
    ''' these loaded, so each one fills the key fields first.
    ''' </summary>
    Private oEsoS1295 As New o77EsoS1295SlTtPg
    ''' <summary>
    ''' Created for each generation run and shown and released at Final. It is Nothing at any other
    ''' time.
    ''' </summary>
    Private oResumo As CRResMgr80.CRGerenciadorResumos
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas()

    Private oFilial As New o76Filial
    Private oParFil As New o77ParametroFilialEsocial

    Private lsUsrPrivInd As String = "" ' Privilegio do Usuario
    Private sTipoEmpresa As String = "" ' 0 = CPF ; 1 = CNPJ

    ''' <summary>
    ''' The responsible branch, from company eSocial parameter 1. fParamFilial reads its parameters,
    ''' so cmdAtualizacao_Click and pGeraXML1295 both set it before their first fParamFilial call.
    ''' </summary>
    Dim iFilialResp As Short
    Dim X As Short           ' usado para guardar codigo de retorno do objeto Erro

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        opTpApur = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpApur_002, opTpApur_003})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_000, txCampo_001, txCampo_002, txCampo_003, txCampo_004, txCampo_005})
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_000})
        Me.ObjectIsInitializing = False
    End Sub

    ' The communication panel sets the event before showing the screen.
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    Private Sub Form_Activate() Handles MyBase.Activate
        If midEvento <> "" Then
            sCarregaTelaId()
        End If
    End Sub

    ' Selects the competence and the generation of the event the panel named.
    Private Sub sCarregaTelaId()
        Dim rs As ADODB.Recordset
        Dim i As Integer

        rs = fConsulta("SELECT * FROM ESO_S1295_SOL_TOT_PAG WHERE IdEvento = ?", midEvento)
        If Not rs.EOF Then
            txeCompet.Text = rs.Fields("Competencia").Value
            ' List lines read "dd/mm/yyyy - hh:mm:ss - 000#". Characters 1-10 are the date, 14-21
            ' the time and 25-28 the branch, so "dd/mm/yyyy - 14:22:07 - 0003" matches a row with
            ' HoraGeracao "14:22:07" and NroFilial 3.
            For i = 0 To lstLista.ListCount - 1
                If (VB6Methods.CDate6(Strings.Left(lstLista.List(i), 10)) = rs.Fields("DataGeracao").Value) _
                AndAlso (Mid(lstLista.List(i), 14, 8) = rs.Fields("HoraGeracao").Value) _
                AndAlso (Val(Mid(lstLista.List(i), 25, 4)) = rs.Fields("NroFilial").Value) Then
                    lstLista.Selected(i) = True
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' The steps run in this order: privilege, event-control check, summary header, competence
    ''' check, one-second wait, company, responsible branch, parameters, removal of unexported
    ''' requests, save, and reload of the list. Exits through GoTo Final still write and show the
    ''' summary.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        On Error GoTo Erro

        Dim dDataGeracao As Date
        Dim sHoraGeracao As String = ""
        Dim sPerApuracao As String = ""
        Dim sNrInsc As String = ""
        Dim sNatJuridica As String = ""
        Dim sTpAmb As String = ""
        Dim iNroReg1295 As Integer = 0

        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crSegRelatorio, 0) Then
            Exit Sub
        End If

        ' A True result stops the run before the summary is created and before anything is
        ' written.
        If oModObj.CR_f77CtrGerEventoPrevio("S-1295") Then Exit Sub

        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1295_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.CRResArqNroEst
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1295"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The station number is padded to four digits, so station 7 gives
            ' ...Log_S1295_0007.txt.
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1295_" & Strings.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' Month 13 (13º salário) is exempt from the calendar-month check.
        sPerApuracao = txeCompet.ClipText
        ' ClipText is the competence as "yyyymm". Any nonzero result from CR_fValidaCompetencia
        ' rejects it with message 535.
        If (Strings.Right(sPerApuracao, 2) <> "13") And (oLib.CR_fValidaCompetencia(sPerApuracao) <> 0) Then
            oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        ' A second generation in the same second would repeat the key: wait one second.
        Dim lTiPValDtApur As Double
        lTiPValDtApur = VB6Methods.Timer6()
        ' Timer6 counts seconds since midnight. The second condition ends the wait if the timer
        ' wraps past midnight and drops below the starting value.
        While VB6Methods.Timer6() <= lTiPValDtApur + 1 AndAlso VB6Methods.Timer6() >= lTiPValDtApur
            System.Threading.Thread.Sleep(50)
        End While

        dDataGeracao = VB6Methods.Format6(Today, "dd/mm/yyyy")
        ' This time string, with the date, forms the generation key that the list, the grid and
        ' the export compare as text.
        sHoraGeracao = VB6Methods.Format6(TimeOfDay, "hh:mm:ss")

        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno <> 0 Then GoTo Final
            sTipoEmpresa = .CR_TipoEmpresa
        End With

        ' Val of an empty or unset parameter is 0, which stops the run with the message below.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        If iFilialResp = 0 Then
            VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            GoTo Final
        End If

        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                ' sTipoEmpresa "1" takes the full CNPJ and anything else the CPF. If the branch is
                ' not found, sNrInsc stays "".
                If Val(sTipoEmpresa) = 1 Then 'CNPJ
                    sNrInsc = .CGCCompleto
                Else ' CPF
                    sNrInsc = .CPFNumero
                End If
            End If
        End With

        ' Branch parameter 630 gives tpAmb; generation stops without it, as in S-1298.
        sTpAmb = fParamFilial(630)
        If sTpAmb = "" Then
            VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information)
            GoTo Final
        End If
        ' Parameter 20 is compared with the numeric codes of the Select Case below. Option Strict
        ' is off, so an empty or non-numeric value raises a conversion error that goes to Erro.
        sNatJuridica = fParamFilial(20)

        ' Requests of the competence not yet exported give way to the new one.
        fConsulta("DELETE FROM ESO_S1295_SOL_TOT_PAG WHERE (Exportado IS NULL OR (Exportado <> 'S' AND Exportado <> 'E')) AND CodEmpresa = ? AND Competencia = ?",
                                              HSIS.CodEmpresa, CInt(sPerApuracao))

        With oEsoS1295
            .DataGeracao = dDataGeracao
            .HoraGeracao = sHoraGeracao
            .CodEmpresa = oFilial.CodEmpresa
            .NroFilial = iFilialResp
            .Competencia = CInt(sPerApuracao)
            ' Month 13 is the 13th salary (2); any other month the monthly payroll (1).
            .indApuracao = If(Strings.Right(sPerApuracao, 2) = "13", 2, 1)
            ' With ClipText "yyyy13" the period is "yyyy". With "yyyy05" it is "yyyy-05".
            .perApuracao = If(.indApuracao = 2, Strings.Left(sPerApuracao, 4), Strings.Left(sPerApuracao, 4) & "-" & Strings.Right(sPerApuracao, 2))
            .IndExportacao = "S"
            .Exportado = ""
            .Evento = "S-1295"
            .tpInscricao = Val(sTipoEmpresa)
            If .tpInscricao = 1 Then
                Select Case sNatJuridica
                    ' For these four codes the full inscription is sent. For any other code it is
                    ' cut to the first 8 characters, the CNPJ root.
                    Case 1015, 1040, 1074, 1163
                        .nrInscricao = sNrInsc
                    Case Else
                        .nrInscricao = Strings.Left(sNrInsc, 8)
                End Select
            Else
                .nrInscricao = sNrInsc
            End If
            .tpAmb = Val(sTpAmb)
            .procEmi = 1
            .verProc = "Mitadex_" & HSIS.VERSAO
            .nmResp = ESO_Valida_Texto(fParamFilial(210), 70)
            .cpfResp = ESO_Valida_Texto(fParamFilial(220), 11)
            .telefone = ESO_Valida_Texto(fParamFilial(230), 13)
            .email = ESO_Valida_Texto(fParamFilial(260), 60)
            .nrReciboRetorno = ""
            ' The Id is built from the inscription, so it is computed only after nrInscricao is
            ' final. Salva mode 1 is used here for a new request and mode 2 in the toolbar's
            ' SALVA.
            .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
            .BuscaChave()
            .Salva(1)
            ' One request per run, so the summary's total is 0 or 1.
            If .Retorno = 0 Then iNroReg1295 = iNroReg1295 + 1
        End With

        ' The new generation appears first because the list is ordered newest first. It appears
        ' only if its tpAmb, from parameter 630, equals the current environment filtered in
        ' sCarregaLista.
        sCarregaLista()

' Reached on success, on the GoTo exits and after errors. The summary is always closed with the
' total and shown, even when the total is 0.
Final:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        If Not oResumo Is Nothing Then
            If iNroReg1295 <> 0 Then
                oResumo.CR_GravaTexto("Geração " & dDataGeracao & " - " & sHoraGeracao)
                oResumo.CR_GravaTexto(" ")
            End If
            oResumo.CR_GravaTexto("Total Registros Processados...........: " & iNroReg1295)
            oResumo.CR_GravaTexto(" ")
            oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
            oResumo.CR_ExibeResumo()
            oResumo = Nothing
        End If
        Exit Sub

Erro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1295 Solicitação de Totalização para Pagamento em Contingência", 0)
        ' Resuming at Final makes an error still produce the summary.
        Resume Final
    End Sub

    ' The content of a parameter of the responsible branch ("" when it is not set).
    Private Function fParamFilial(ByVal pSequencial As Short) As String
        ' Reads iFilialResp, so the caller must have set it. Appending "" before Trim turns a Null
        ' content into "". For example, parameter 630 holding " 1" gives "1".
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = pSequencial
            .MontaSet()
            If .Retorno = 0 Then Return Trim(.FilConteudoParam & "")
        End With
        Return ""
    End Function

    ' Shows the requests of the generation selected in the list.
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        On Error GoTo Erro

        Dim i As Short
        Dim i1 As Short = 0

        ' Needs a full "yyyymm" competence and a selected list line, because the key comes from
        ' that line's text.
        If VB6Methods.Len6(txeCompet.ClipText) <> 6 Or lstLista.Text = "" Then
            Exit Sub
        End If
        cmdExportacao.Enabled = False
        sMontaGrid()

        With oEsoS1295
            ' The key comes from the list line: date from characters 1-10, time from 14-21, and
            ' branch from the last four characters, the same positions sCarregaTelaId reads.
            .DataGeracao = Strings.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .Competencia = txeCompet.ClipText
            .NroFilial = CShort(Strings.Right(lstLista.Text, 4))
            .TotalSet = False
            .MontaSet()
            If .Retorno <> 0 Then
                GoTo Final
            End If

            ' Keeps only the header row, so AddItem appends the requests directly below it.
            GridHeader.Rows = 1
            Do While .Retorno = 0
                i1 = i1 + 1
                ' Columns: 1 date, 2 time, 3 company, 4 "yyyy/MM", 5 branch, 7 selected, 8
                ' exported, 10 Id, 17 receipt; sMontaGrid names them all.
                GridHeader.AddItem(" " _
                & Chr(9) & .DataGeracao _
                & Chr(9) & .HoraGeracao _
                & Chr(9) & .CodEmpresa _
                & Chr(9) & VB6Methods.Format6(.Competencia, "0000/00") _
                & Chr(9) & .NroFilial _
                & Chr(9) & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) _
                & Chr(9) & .IndExportacao _
                & Chr(9) & If(.Exportado = "", " ", .Exportado) _
                & Chr(9) & .Evento _
                & Chr(9) & .idEvento _
                & Chr(9) & If(.indApuracao = 2, "2-13º Salário", "1-Folha Mensal") _
                & Chr(9) & .perApuracao _
                & Chr(9) & .tpAmb _
                & Chr(9) & .procEmi _
                & Chr(9) & .verProc _
                & Chr(9) & .nmResp _
                & Chr(9) & .nrReciboRetorno)
                .LeProximo()
            Loop

            ' Each row is taken as 230 high, as in sMontaGrid. With fewer than 14 requests the
            ' grid is filled to its height; for example, a height of 3450 gives 15 rows. Thirty
            ' blank rows are then always added.
            If i1 < 14 And GridHeader.Height / 230 > GridHeader.Rows Then
                GridHeader.Rows = GridHeader.Height / 230
            End If
            For i = 1 To 30
                GridHeader.AddItem(" ")
            Next i

            ' Export stays disabled unless at least one request was read.
            cmdExportacao.Enabled = (i1 > 0)
        End With

Final:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume Final
    End Sub

    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, crSegRelatorio, 0) Then
            pGeraXML1295()
        End If
    End Sub

    ' Writes and signs S1295_<Id>.xml for each request of the selected generation, as
    ' pGeraXML1298 does.
    Private Sub pGeraXML1295()

        On Error GoTo Erro
        Dim rs As ADODB.Recordset
        Dim sSQL As String = ""
        Dim oGeraXML As New ClsGeraXML
        Dim oAssinaXML As New ClsAssinaXML
        Dim i As Short
        Dim j As Short
        Dim nrRegs As Integer
        Dim fPerc As Double
        Dim iCountLote As Short
        Dim bSalvoOK As Boolean
        Dim sMsgGeraXML As String = ""
        Dim sProcessoEmi As String = ""
        Dim dGeracao As Date
        Dim xmlEnvioESocial As Object

        ' Set again here because the export can run in a session that has not generated anything.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        sProcessoEmi = fParamFilial(630)
        ' Parameter 630 is the environment. When it is missing, "0" is used, both for counting and
        ' for the filter below.
        If sProcessoEmi = "" Then sProcessoEmi = "0"

        dGeracao = f77ESOS2100CadInicialVinc.fDataLista(lstLista.Text)
        nrRegs = ESO_ContaReg(Strings.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S1295_SOL_TOT_PAG", sProcessoEmi)
        If nrRegs <> 0 Then
            ' Each request advances the bar by the same share. With 4 requests that is 25 each,
            ' and when no rows are counted fPerc stays 0 and the bar stays at 0 until the final
            ' 100.
            fPerc = 100 / nrRegs
        End If

        ' Selects every request of the generation, whatever its branch.
        sSQL = "SELECT * FROM ESO_S1295_SOL_TOT_PAG WHERE DataGeracao = ? AND HoraGeracao = ? AND CodEmpresa = ? AND Evento = 'S-1295'"
        ' With the environment parameter "1", requests already exported are left out.
        If sProcessoEmi = "1" Then
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> 'S') "
        End If
        rs = fConsulta(sSQL, dGeracao, Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa)

        If Not rs.EOF Then
            ' With no rows bSalvoOK stays False, so the run ends with the message that no XML was
            ' generated.
            bSalvoOK = True
        End If

        Do While Not rs.EOF

            ' A new document for each request. Null columns become "" or 0 instead of raising an
            ' error.
            xmlEnvioESocial = New HGeraXML.NS_evtTotConting.eSocial
            xmlEnvioESocial.evtTotConting.Id = If(VB6VariantMethods.IsNull6(rs.Fields("idEvento").Value), "", rs.Fields("idEvento").Value)
            xmlEnvioESocial.evtTotConting.ideEvento.indApuracao = If(VB6VariantMethods.IsNull6(rs.Fields("indApuracao").Value), 0, rs.Fields("indApuracao").Value)
            xmlEnvioESocial.evtTotConting.ideEvento.perApur = If(VB6VariantMethods.IsNull6(rs.Fields("perApuracao").Value), "", rs.Fields("perApuracao").Value)
            xmlEnvioESocial.evtTotConting.ideEvento.tpAmb = If(VB6VariantMethods.IsNull6(rs.Fields("tpAmb").Value), 0, rs.Fields("tpAmb").Value)
            xmlEnvioESocial.evtTotConting.ideEvento.procEmi = If(VB6VariantMethods.IsNull6(rs.Fields("procEmi").Value), 0, rs.Fields("procEmi").Value)
            xmlEnvioESocial.evtTotConting.ideEvento.verProc = If(VB6VariantMethods.IsNull6(rs.Fields("verProc").Value), "", rs.Fields("verProc").Value)
            xmlEnvioESocial.evtTotConting.ideEmpregador.tpInsc = If(VB6VariantMethods.IsNull6(rs.Fields("tpInscricao").Value), 0, rs.Fields("tpInscricao").Value)
            xmlEnvioESocial.evtTotConting.ideEmpregador.nrInsc = If(VB6VariantMethods.IsNull6(rs.Fields("nrInscricao").Value), "", rs.Fields("nrInscricao").Value)
            xmlEnvioESocial.evtTotConting.ideRespInf.nmResp = If(VB6VariantMethods.IsNull6(rs.Fields("nmResp").Value), "", rs.Fields("nmResp").Value)
            xmlEnvioESocial.evtTotConting.ideRespInf.cpfResp = If(VB6VariantMethods.IsNull6(rs.Fields("cpfResp").Value), "", rs.Fields("cpfResp").Value)
            xmlEnvioESocial.evtTotConting.ideRespInf.telefone = If(VB6VariantMethods.IsNull6(rs.Fields("telefone").Value), "", rs.Fields("telefone").Value)
            xmlEnvioESocial.evtTotConting.ideRespInf.email = If(VB6VariantMethods.IsNull6(rs.Fields("email").Value), "", rs.Fields("email").Value)

            iCountLote = iCountLote + 1
            With oProgresso
                .CR_iTituloProcesso = "Processando... "
                .CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                .CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iCountLote * fPerc)
            End With

            ' A missing path stops the export here. Requests written in earlier passes of the loop
            ' are already marked.
            If gCaminhoGeraXMLeSocial = "" Then
                VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
                oProgresso.CR_Termina()
                Exit Sub
            End If
            If VB6Methods.Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                MkDir(gCaminhoGeraXMLeSocial)
            End If
            oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
            ' A nonzero i is the generator's error code. Signing runs only after a successful
            ' generation, on the file named S1295_<Id>.xml in the same folder.
            i = oGeraXML.GerarArquivo(ClsGeraXML.hTipoArquivoXSD.hS1295TotConting, xmlEnvioESocial)

            j = 0
            If i = 0 Then
                j = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial _
                & "S1295_" & If(VB6VariantMethods.IsNull6(rs.Fields("idEvento").Value), "", rs.Fields("idEvento").Value) & ".xml" _
                , vSerialCertificado, vCaminhoCertificado)
            End If

            ' Any failure makes the whole run report failure and appends "Id - HGERA code" or "Id
            ' - HASSINA code" to the message. Requests that succeeded are still marked 'S'.
            If i <> 0 Then
                bSalvoOK = False
                sMsgGeraXML = sMsgGeraXML & " " & rs.Fields("idEvento").Value & " - HGERA " & i
            ElseIf j <> 0 Then
                bSalvoOK = False
                sMsgGeraXML = sMsgGeraXML & " " & rs.Fields("idEvento").Value & " - HASSINA " & j
            Else
                ' Marks only this request, through its idEvento, so a later run with environment
                ' parameter "1" leaves it out.
                fConsulta("UPDATE ESO_S1295_SOL_TOT_PAG SET Exportado = 'S' WHERE DataGeracao = ? AND HoraGeracao = ? AND CodEmpresa = ? AND Evento = 'S-1295' AND idEvento = ?",
                                                      dGeracao, Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, rs.Fields("idEvento").Value)
            End If

            rs.MoveNext()
        Loop

        With oProgresso
            .CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
            .CR_Termina()
        End With

        VB6Methods.DoEvents6()

        If bSalvoOK Then
            VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)
            ' The event is recorded through CR_f77CtrGerEventoSet only when every request was
            ' generated and signed.
            oModObj.CR_f77CtrGerEventoSet("S-1295")
        Else
            VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgGeraXML, MsgBoxStyle.Exclamation)
        End If

        rs = Nothing
        ' Reloads the grid so the Exportado column shows the new marks.
        CmdBusca_Click()
        Exit Sub

Erro:
        ' The error message is shown and the routine ends without reloading the grid.
        i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo Erro

        Select Case Button.Key

            Case "SAI"
                Me.Close()
                Exit Sub

            Case "EDITA"
                ' Unlocks the six fields so they can be edited.
                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211360")

            Case "CANCELA"
                sLimpaCampos()
                sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("2222200")

            Case "SALVA"
                ' Reloads the request by the key of the selected row and overwrites only the six
                ' editable fields, cut to the same lengths as when the request was generated,
                ' before Salva mode 2.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crSegRelatorio, 0) Then
                    Exit Sub
                End If

                With oEsoS1295
                    sChaveGrid()
                    .TotalSet = False
                    .MontaSet()
                    If .Retorno <> 0 Then GoTo Final
                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .nmResp = ESO_Valida_Texto(txCampo(2).Text, 70)
                    .cpfResp = ESO_Valida_Texto(txCampo(3).Text, 11)
                    .telefone = ESO_Valida_Texto(txCampo(4).Text, 13)
                    .email = ESO_Valida_Texto(txCampo(5).Text, 60)
                    .BuscaChave()
                    .Salva(2)
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S1295 Solicitação de Totalização/Edita/Empresa " & .CodEmpresa & " /Filial " & .NroFilial)
                        CmdBusca_Click()
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbFirst)
                    End If
                End With

            Case "EXCLUI"
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crSegExclusao, 0) Then
                    Exit Sub
                End If

                ' Deletes only when CR_Msg returns vbYes.
                If oErr.CR_Msg(12, 292, "Exclusão") = vbYes Then
                    Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    With oEsoS1295
                        sChaveGrid()
                        .Exclui()
                        If .Retorno = 0 Then
                            oAudit.CR_Registra("S1295 Solicitação de Totalização/Exclui/Empresa " & .CodEmpresa & " /Filial " & .NroFilial)
                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbFirst)
                            sLimpaCampos()
                            sMontaGrid()
                        End If
                    End With
                    ' Reloads the list because deleting the last request of a generation removes
                    ' that generation from the list.
                    sCarregaLista()
                End If

        End Select

Final:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Final

    End Sub

    ' The key of the request on the selected grid row.
    Private Sub sChaveGrid()
        With oEsoS1295
            ' Reads the selected row. On a padding row every key field is empty and MontaSet finds
            ' nothing.
            .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
            ' Column 4 holds "yyyy/mm" as CmdBusca formatted it. Left 4 and Right 2 rebuild
            ' "yyyymm"; for example, "yyyy/05" gives "yyyy05".
            .Competencia = Strings.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 4) & Strings.Right(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 2)
            .NroFilial = Val(GridHeader.get_TextMatrix(GridHeader.RowSel, 5))
        End With
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        ' FMDI must already hold the main window, because Icon is read late-bound from it.
        Me.Icon = FMDI.Icon
        Me.Top = 45
        Me.Left = 45
        lsUsrPrivInd = P_Priv.SolicTot

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222200")

        ' The connections must be set before the competence is assigned below, because that
        ' assignment already queries the database.
        oEsoS1295.BDConexao = HSIS.BDConexao
        oEsoS1295.BDClasse = HSIS.BDClasse

        oEmp.CR_BDClasse = HSIS.BDClasse
        oEmp.CR_BDConexao = HSIS.BDConexao
        oEmp.CR_TempPath = HSIS.DiretorioTemp

        oFilial.BDConexao = HSIS.BDConexao
        oFilial.BDClasse = HSIS.BDClasse

        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse

        sMontaGrid()
        sBloqueiaCampos(True)
        sDefineTamCampo()

        ' Setting Text raises txeCompet_Change, which loads the list.
        txeCompet.Text = Year(Today) & VB6Methods.Format6(Month(Today), "0#")
    End Sub

    Private Sub GridHeader_Click() Handles GridHeader.Click

        On Error GoTo Erro

        ' An empty date in column 1 marks a padding row, which returns the toolbar to its first
        ' state and loads nothing.
        GridHeader.Col = 1
        If Trim(GridHeader.Text) = "" Then
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbFirst)
            Exit Sub
        End If
        sLimpaCampos()

        With oEsoS1295
            sChaveGrid()
            .TotalSet = False
            .MontaSet()
            If .Retorno <> 0 Then
                GoTo Final
            End If
            txCampo(0).Text = .IndExportacao
            txCampo(1).Text = .Exportado
            txCampo(2).Text = .nmResp
            txCampo(3).Text = .cpfResp
            txCampo(4).Text = .telefone
            txCampo(5).Text = .email
            ' Sets the toolbar to the state for a loaded request, from which EDITA and EXCLUI work
            ' on it.
            CRTBAR1.CR_SetBarra("2122200")
        End With

Final:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume Final

    End Sub

    Private Sub lstLista_Click() Handles lstLista.Click
        sLimpaCampos()
        cmdExportacao.Enabled = False
        ' An empty list leaves the grid cleared and export disabled.
        If lstLista.ListCount > 0 Then
            CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2222200")
        End If
    End Sub

    ''' <summary>
    ''' Index is 2 or 3, the suffixes of opTpApur_002 and opTpApur_003. Changing Text raises
    ''' txeCompet_Change, which also reloads the list, so the list is loaded twice.
    ''' </summary>
    Private Sub opTpApur_Click(ByRef Index As Short)
        ' Option 3 turns the month into 13, option 2 back into the current month.
        If txeCompet.Text <> "" Then
            If Index = 3 Then
                txeCompet.Text = Strings.Left(txeCompet.ClipText, 4) & 13
            Else
                txeCompet.Text = Strings.Left(txeCompet.ClipText, 4) & VB6Methods.Format6(Month(Today), "0#")
            End If
        End If
        sCarregaLista()
    End Sub

    Private Sub txeCompet_Change() Handles txeCompet.Change
        ' Keeps the options matching the month, so "yyyy13" selects option 3.
        If Strings.Right(txeCompet.Text, 2) = "13" Then
            opTpApur(3).Value = True
        Else
            opTpApur(2).Value = True
        End If
        sCarregaLista()
    End Sub

    ' The generations of the competence in the current environment, newest first, as
    ' "dd/mm/yyyy - hh:mm:ss - 000#" (the other routines read the text by position).
    Private Sub sCarregaLista()

        On Error GoTo Erro

        Dim rs As ADODB.Recordset

        cmdExportacao.Enabled = False
        sMontaGrid()
        lstLista.Clear()

        ' Anything shorter than "yyyymm" leaves the list empty.
        If VB6Methods.Len6(txeCompet.ClipText) <> 6 Then
            Exit Sub
        End If

        ' DISTINCT gives one line per generation and branch. Only requests of the current
        ' environment (gTipoAmbAtualeSocial) are listed.
        rs = fConsulta("SELECT DISTINCT DataGeracao, HoraGeracao, NroFilial FROM ESO_S1295_SOL_TOT_PAG WHERE CodEmpresa = ? AND Competencia = ? AND tpAmb = ? ORDER BY DataGeracao DESC, HoraGeracao DESC",
                                                   HSIS.CodEmpresa, CInt(txeCompet.ClipText), Val(gTipoAmbAtualeSocial))
        Do While Not rs.EOF
            lstLista.AddItem(VB6Methods.Format6(rs.Fields("DataGeracao").Value, "dd/mm/yyyy") & " - " _
            & rs.Fields("HoraGeracao").Value & " - " _
            & VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#"))
            rs.MoveNext()
        Loop

Final:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "sCarregaLista", 0)
        Resume Final

    End Sub

    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        ' Selects the whole competence on focus so that typing replaces it.
        txeCompet.SelStart = 0
        txeCompet.SelLength = 7
    End Sub

    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
        Dim i As Short
        For i = 0 To 5
            txCampo(i).Locked = pTipo
        Next
    End Sub

    Sub sDefineTamCampo()
        ' Fields 0 and 1 are one-character flags. Fields 2-5 match the lengths ESO_Valida_Texto
        ' applies to name, CPF, telephone and e-mail.
        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(2).MaxLength = 70
        txCampo(3).MaxLength = 11
        txCampo(4).MaxLength = 13
        txCampo(5).MaxLength = 60
    End Sub

    Private Sub sLimpaCampos()
        Dim i As Short
        For i = 0 To 5
            txCampo(i).Text = ""
        Next
    End Sub

    Sub sMontaGrid()
        Dim i As Short
        ' There are 18 titles, for columns 0-17, in the same order as CmdBusca's AddItem. Column 0
        ' is blank and has width 0.
        Dim vTitulos() As String = {"", "Data", "Hora", "Cód.Emp.", "Competência", "Nro.Filial", "Nome Filial", "Selec.", "Exportado", "Evento",
                                    "Id.Evento", "Ind.Apuração", "Período Apuração", "Id.Ambiente", "Proc.Emissão", "Versão Proc.Emissão", "Responsável", "Nro. Recibo Retorno"}
        Dim vLarguras() As Integer = {0, 1000, 1000, 1000, 1200, 1000, 4000, 800, 800, 800, 3500, 1600, 1500, 1200, 1200, 1800, 3000, 4000}

        With GridHeader
            .Clear()
            ' The row count fills the grid's height at 230 per row, as CmdBusca assumes.
            .Rows = .Height / 230
            .Row = 0
            .Cols = 18
            For i = 0 To 17
                .Col = i
                .set_ColWidth(i, vLarguras(i))
                .set_FixedAlignment(i, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
                ' Only the branch name (column 6) and the responsible person (column 16) are
                ' left-aligned.
                .set_ColAlignment(i, If(i = 6 Or i = 16, MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter))
                .Text = vTitulos(i)
                .set_MergeCol(i, False)
            Next
        End With
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Clears the event so the next showing of the window does not select it again.
        midEvento = ""
        oEmp = Nothing
    End Sub

End Class
