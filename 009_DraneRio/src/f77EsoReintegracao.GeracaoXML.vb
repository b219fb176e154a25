' Generates and signs one eSocial S-2298 XML file per reinstatement row of the batch selected in
' lstLista, and turns checked grid rows into exclusion records. pGeraXML2298 reads the
' ESO_REINTEGRACAO rows for the batch's date, time and company. It maps each row onto a new event
' object, has HGeraXML write the file and HAssinaXML sign it, then sets Exportado to S on that
' row. cmdGeraExclEvento marks each checked, found record with Exportado E and saves a matching
' S-3000 record through oExclEventos, to be sent from the S-3000 screen.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77EsoReintegracao
	Inherits VBLibrary.VB6Form
	'---------------------------------------------------------------------------------------
	' Module    : f77EsoReintegracao
	' DateTime  : 09/01/2014 08:16
	' Purpose   : Reintegração através de Decisão Judicial ou por Acordo
	'---------------------------------------------------------------------------------------


	'---------------------------------------------------------------------------------------
	' Procedure : pGeraXML2298
	' DateTime  : 10/01/2014 15:59
	' Purpose   : Rotina para geração de arquivo XML para enviar ao eSocial
	'---------------------------------------------------------------------------------------
	Private Sub pGeraXML2298()
		'VARIAVEIS ADICIONAIS PARA GERAR E ASSINAR O XML
		Dim lsSQL As String = ""
		Dim oRs As ADODB.Recordset
		Dim oTrab As Object = Nothing
		Dim oGeraXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
		Dim oAssinaXML As New HAssinaXML.ClsAssinaXML

		Dim iRetGeraXML As Short
		Dim iRetAssinaXML As Short

		Dim dPercentMedidor As Double

		Dim iTrab As Integer
		Dim lbGerouXML As Boolean
		Dim sMsgErroAssina As String = ""

		Dim iTemAmbiente As Short

		Dim sControlaGeracao As String = ""

		On Error GoTo Erro_Rotina

		' Without read privilege the routine returns silently, before any parameter is read or
		' progress is shown.
		If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrivRead, 0) Then Exit Sub

		'Verificar qual a filial responsável pelas demais filiais
		iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

		'Pesquisa parametro de filila responsável
		oParFil.FilCodEmpresa = HSIS.CodEmpresa
		' Parameter 630 is read from the responsible branch rather than the current one; if the
		' lookup fails, "0" is used, which leaves out the not-yet-exported filter below.
		oParFil.FilNroFilial = iFilialResp
		oParFil.FilNroSequencial = 630
		oParFil.MontaSet()
		If oParFil.Retorno = 0 Then
			sControlaGeracao = oParFil.FilConteudoParam
		Else
			sControlaGeracao = "0"
		End If

		' lstLista.Text holds the batch date in its first 10 characters and the time in characters
		' 14 to 21, with three characters between them; the same slices build every query here.
		iTrab = ESO_ContaReg(Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_REINTEGRACAO", sControlaGeracao)

		If iTrab <> 0 Then
			' Progress step per row: 4 rows give 25, so the bar reads 25, 50, 75 and 100. With a
			' count of zero the step stays 0.
			dPercentMedidor = 100 / iTrab
		End If

		lsSQL = ""
		lsSQL = lsSQL & " SELECT * FROM ESO_REINTEGRACAO "
		lsSQL = lsSQL & " WHERE DataGeracao = @" & Left(lstLista.Text, 10)
		lsSQL = lsSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
		lsSQL = lsSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
		lsSQL = lsSQL & " AND Evento = $[S-2298]"
        ' With the parameter set to "1", rows already marked S are skipped, so running again only
        ' picks up rows that are still pending or failed.
        If sControlaGeracao = "1" Then
            lsSQL = lsSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

		' CR_Traduz turns the statement into CR_SQLGerado; if translation fails, the error is
		' shown and nothing is generated.
		If Not oSQL.CR_Traduz(lsSQL, False) Then
			iRetGeraXML = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
			Exit Sub
		Else
			oRs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
		End If

		If Not oRs.EOF Then
			' Set True once rows exist; any failed row sets it back to False, so the success
			' message needs every row generated and signed. An empty result keeps it False.
			lbGerouXML = True

			iTemAmbiente = 0

			Do While Not oRs.EOF

                ' A fresh event object per row keeps fields from the previous row out of this one.
                oTrab = New HGeraXML.NS_evtReintegr.eSocial
                ' Counts the rows handled so far; it drives the progress bar, not the XML.
                iTemAmbiente = iTemAmbiente + 1

				With oTrab.EvtReintegr
                    .Id = If(IsNull6(oRs("idEvento").Value), "", oRs("idEvento").Value)

					With .ideEvento
                        .indRetif = If(IsNull6(oRs("indRetificacao").Value), 0, oRs("indRetificacao").Value)
                        ' The receipt number is sent only for indRetificacao 2; any other value,
                        ' or null, leaves it Empty6.
                        If (Not IsNull6(oRs("indRetificacao").Value)) AndAlso (oRs("indRetificacao").Value = 2) Then
                            .nrRecibo = If(IsNull6(oRs("nrRecibo").Value), "", oRs("nrRecibo").Value)
                        Else
                            .nrRecibo = Empty6
                        End If
                        .tpAmb = If(IsNull6(oRs("tpAmb").Value), 0, oRs("tpAmb").Value)
                        .procEmi = If(IsNull6(oRs("procEmi").Value), 0, oRs("procEmi").Value)
                        .verProc = If(IsNull6(oRs("verProc").Value), "", oRs("verProc").Value)
                    End With

                    'Identifica o empregador
                    With .ideEmpregador
                        .tpInsc = If(IsNull6(oRs("tpInscricao").Value), 0, oRs("tpInscricao").Value)
                        .nrInsc = If(IsNull6(oRs("nrInscricao").Value), "", oRs("nrInscricao").Value)
                    End With

                    'Identificação do vínculo com o empregador
                    With .ideVinculo
                        .cpfTrab = If(IsNull6(oRs("cpfTrab").Value), "", oRs("cpfTrab").Value)
                        .nisTrab = If(IsNull6(oRs("nisTrab").Value), "", oRs("nisTrab").Value)
                        .matricula = If(IsNull6(oRs("matricula").Value), "", oRs("matricula").Value)
                    End With

                    'INFORMAÇÕES DO RETORNO AO TRABALHO ORIGINAL
                    With .infoReintegr
                        .tpReint = If(IsNull6(oRs("tpReintegracao").Value), 0, oRs("tpReintegracao").Value)
                        ' A null or empty process number becomes Empty6 instead of an empty
                        ' string.
                        .nrProcJud = If(IsNull6(oRs("nrProcJud").Value), Empty6, If(oRs("nrProcJud").Value = "", Empty6, oRs("nrProcJud").Value))
                        ' For the amnesty law number, null, "0" and "" all become Empty6.
                        .nrLeiAnistia = If(IsNull6(oRs("nrLeiAnistia").Value), Empty6, If(oRs("nrLeiAnistia").Value = "0", Empty6, If(oRs("nrLeiAnistia").Value = "", Empty6, oRs("nrLeiAnistia").Value)))
                        ' Dates are passed through ESO_Valida_Data only when present; a null date
                        ' gives Empty6.
                        .dtEfetRetorno = If(IsNull6(oRs("dtEfetRetorno").Value), Empty6, ESO_Valida_Data(oRs("dtEfetRetorno").Value))
                        .dtEfeito = If(IsNull6(oRs("dtEfeito").Value), Empty6, ESO_Valida_Data(oRs("dtEfeito").Value))
                        ' Any value other than "S" is sent as "N".
                        .indPagtoJuizo = If(oRs("indPagtoJuizo").Value = "S", "S", "N")
                    End With
                End With
                'DENTRO DO WHILE PASSAR TODAS AS VAIRAVEIS CONFORME FOR PEGANDO DADOS DO RECORD SET
				'TERMINA O PROCESSO DE MONTAR O TRABALHADOR PARA ENVIAR AO XML

				'INICIO DO PROCESSO DE XML
                If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
                    ' A blank output folder stops the whole routine at this row; a folder that
                    ' does not exist is created instead.
                    MsgBox6("Informe o parâmetro de empresa nº 4", vbInformation, Nothing)
                    Exit Sub
                ElseIf Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                    MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
                End If

                'CAMINHO PARA GERAR XML
                oGeraXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial
                'ESTADO DO ARQUIVO (HOMOLOGAÇÃO OU PRODUÇÃO) VERIFICAR UM JEITO DE PASSAR DIRETO PELO XML
                'COM AS INFORMAÇÕES CONTIDAS NO track ID DO CARA

                'MOTHOD PARA GERAR XML
                iRetGeraXML = oGeraXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.hS2298, oTrab)

                'METHOD PARA ASSINAR O XML SOMENTE SE NÃO HOUVER ERRO NO RETORNO
                If iRetGeraXML = 0 Then
                    ' The signer gets the folder plus "S2298_" plus idEvento plus ".xml"; idEvento
                    ' ID1 gives S2298_ID1.xml in that folder. It uses the stored certificate
                    ' serial and path.
                    iRetAssinaXML = oAssinaXML.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S2298_" & If(IsNull6(oRs("idEvento").Value), "", oRs("idEvento").Value) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)
                End If

                ' The row is marked Exportado = S only after its XML was generated and signed.
                If iRetGeraXML = 0 AndAlso iRetAssinaXML = 0 Then
                    ' The idEvento condition limits the update to the current row inside the
                    ' batch.
                    lsSQL = ""
                    lsSQL = lsSQL & " UPDATE ESO_REINTEGRACAO SET "
                    lsSQL = lsSQL & " Exportado = $[S] "
                    lsSQL = lsSQL & " WHERE DataGeracao = @" & Left(lstLista.Text, 10)
                    lsSQL = lsSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                    lsSQL = lsSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    lsSQL = lsSQL & " AND Evento = $[S-2298]"
                    lsSQL = lsSQL & " AND idEvento = $[" & oRs("idEvento").Value & "]"

                    If Not oSQL.CR_Traduz(lsSQL, False) Then
                        ' A failed translation here ends the routine mid-loop. Rows already marked
                        ' stay marked, and the progress window and final message are skipped.
                        iRetGeraXML = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                        Exit Sub
                    Else
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                    End If
                End If

                'BARRA DE PROGRESSO
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
				' The bar moves to the count of rows handled times the step, so it rises row by
				' row.
				oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iTemAmbiente * dPercentMedidor)

				'LIMPA VARIAVEIS
				'TRATAMENTO DE ERRO PARA VARIÁVEL DE MENSAGENS
				'VARIAVEL COM MENSAGEM DE ERRO AO TÉRMINO DO PROCESSO
				If iRetGeraXML <> 0 Then
					lbGerouXML = False
					' Failures build one text shown at the end. A generator code 3 on event ID1
					' adds " ID1 - HGERA 3". A generator error is reported before a signer error.
					sMsgErroAssina = sMsgErroAssina & " " & oRs("idEvento").Value & " - HGERA " & iRetGeraXML
				ElseIf iRetAssinaXML <> 0 Then
					lbGerouXML = False
					sMsgErroAssina = sMsgErroAssina & " " & oRs("idEvento").Value & " - HASSINA " & iRetAssinaXML
				End If

				oRs.MoveNext()
			Loop
		End If

		' The bar is set to 100 and closed even when no row was found.
		oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
		oProgresso.CR_Termina()

		DoEvents6()

		If lbGerouXML = True Then
			MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", vbInformation, Nothing)
            ' The event's generation control is updated only when every row succeeded.
            oModObj.CR_f77CtrGerEventoSet("S-2298")
        Else
			MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgErroAssina, vbExclamation, Nothing)
		End If

		oRs = Nothing
		Exit Sub

Erro_Rotina:
		' Any runtime error ends the routine here. Err number and description are shown with Erl()
		' in the caption.
		iRetGeraXML = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
	End Sub

    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
        Dim i As Short
        Dim n As Short
        Dim dt As Double

        ' Timer6 counts seconds since midnight. The Timer6() < dt test also ends the wait if the
        ' clock passes midnight and the value drops.
        dt = Timer6()
        ' Waits for just over one second before the exclusion time is taken, and the UI thread is
        ' blocked while it waits.
        Do While Not (Timer6() > dt + 1 OrElse Timer6() < dt)
            System.Threading.Thread.Sleep(50)
        Loop

        ' Converting the formatted text back to Date keeps only the day, with no time of day.
        Dim dDataExclusao As Date = CType(Format6(Today, "dd/mm/yyyy", 0, 0), Date)
        Dim sHoraExclusao As String = Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        Dim bGerou As Boolean = False
        'Verifica se há registros a serem exportados
        With GridHeader
            ' Row 0 is the header row, so rows start at 1.
            For i = 1 To .Rows - 1
                ' Onde o contador de linha "i" é alterado até atingir o total
                ' de linhas definido na instancia "vsConfirmados".
                .Row = i
                .Col = 0
                ' 0 é o número da coluna que contém o CheckBox.
                ' Testa se o CheckBox, deduzido pela proprieda "CellPicture" está
                ' setado, isto é, checado.
                If .CellPicture Is picOk.Picture Then
                    ' n counts checked rows; at zero the routine ends with the "no event selected"
                    ' message.
                    n = n + 1
                    With oEsoReintegracao
                        ' The record key comes from grid columns 1, 2, 3, 4 and 9 of the row given
                        ' by RowSel.
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)

                        .TotalSet = False
                        .MontaSet()
                        ' Retorno 0 means MontaSet found the record. A checked row whose record is
                        ' not found is counted in n but gets no exclusion.
                        If .Retorno = 0 Then
                            .BuscaChave()
                            ' The source row is marked E and saved with Salva(2). The new
                            ' exclusion row below is saved with Salva(1).
                            .Exportado = "E"
                            .Salva(2)

                            With oExclEventos
                                ' Every exclusion saved in one click shares the date and time
                                ' taken after the wait.
                                .DataGeracao = dDataExclusao
                                .HoraGeracao = sHoraExclusao
                                .CodEmpresa = oEsoReintegracao.CodEmpresa
                                .NroFilial = oEsoReintegracao.NroFilial
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = oEsoReintegracao.Evento
                                .versao = oEsoReintegracao.verProc
                                .tpAmb = oEsoReintegracao.tpAmb
                                .procEmi = oEsoReintegracao.procEmi
                                .verProc = oEsoReintegracao.verProc
                                .tpInscricao = oEsoReintegracao.tpInscricao
                                .nrInscricao = oEsoReintegracao.nrInscricao
                                ' The receipt of the event being excluded is copied from
                                ' nrReciboRetorno of the reinstatement record.
                                .nrReciboEvento = oEsoReintegracao.nrReciboRetorno
                                .cpfTrab = oEsoReintegracao.cpfTrab
                                .nisTrab = oEsoReintegracao.nisTrab
                                ' Period fields are blanked, because this exclusion refers to a
                                ' receipt rather than a period.
                                .indApuracao = 0
                                .perApuracao = ""
                                .BuscaChave()
                                ' A new event id is created for S-3000 from the employer's
                                ' inscription type and number.
                                .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                .nrReciboRetorno = ""
                                .Salva(1)
                                ' Set after the first saved exclusion, so the S-3000 reminder
                                ' shows once for any number of rows.
                                bGerou = True
                            End With
                        End If
                    End With
                End If
            Next
        End With

        If bGerou = True Then
            MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", vbInformation, Nothing)
        End If

        ' With no checked row, only the warning is shown. The S-3000 reminder above needs at least
        ' one saved row, so the two messages never both appear.
        If n = 0 Then
            MsgBox6("Não há nenhum evento selecionado para a exclusão!", vbCritical, "Crítica")
            Exit Sub
        End If

    End Sub
End Class
