' Windows form code that turns batches of eSocial worker records into signed XML files, turns
' returned events into exclusion records, and manages the form's selection lists. The module-level
' mTipoEvento picks which generator the export button runs, which title the spreadsheet export
' uses, and how the worker identifier is copied into exclusion records. The selected lstLista
' entry names the batch: its date and time feed both the row query and the later marking of
' exported rows. GridHeader rows are flagged by putting picOk's picture in column 0;
' cmdSelecionaTodos sets that flag and cmdGeraExclEvento reads it through the shared oEsoS2100 and
' oExclEventos records.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77ESOS2100CadInicialVinc
    Inherits VBLibrary.VB6Form
    'SUBROTINA DE EMISSÃO DOS ARQUIVOS XML'


    Private Sub pGeraXML2190()
        Dim oEventsoEsocial As Object = Nothing

        Dim nStatus As Short
        Dim vMensagemRet As String = ""


        Dim rs77 As ADODB.Recordset
        Dim sSql As String = ""
        Dim IsOk As Boolean

        Dim vObjXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML


        Dim vContReg As Integer
        Dim vBarraTitulo As Double
        Dim liRetAssXML As Short

        Dim vObjXMLAssin As New HAssinaXML.ClsAssinaXML
        Dim lsUnicFilial As String = ""

        On Error GoTo vError

        ' Leaves without any message when the user lacks the execute privilege, so nothing is
        ' counted, queried or shown.
        If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.CR_SEG_EXECUTA, 0) Then Exit Sub

        ' The responsible branch comes from company eSocial parameter 1; Val turns a blank or
        ' non-numeric value into branch 0.
        iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))

        oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        ' Branch parameter 630 sets the per-branch mode; if the lookup fails the mode falls back
        ' to "0", and only the value "1" adds the Exportado filter below.
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            lsUnicFilial = oParFil.FilConteudoParam
        Else
            lsUnicFilial = "0"
        End If

        ' The batch key is cut from the list text: the first 10 characters are the generation date
        ' and the 8 characters from position 14 are the time. The same two pieces are used again
        ' in the SELECT and UPDATE.
        vContReg = CR77Lib.ESO_ContaReg(VB.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), CR77LibLogin.HSIS.CodEmpresa, "ESO_CAD_TRABALHADOR", lsUnicFilial)
        ' Each row's share of the progress bar. With 4 rows the share is 25, so row 3 shows
        ' CShort(3 * 25) = 75. With a count of 0 the share stays 0 and the bar only jumps to 100
        ' at the end.
        If vContReg <> 0 Then
            vBarraTitulo = 100 / vContReg
        End If


        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_CAD_TRABALHADOR "
        sSql = sSql & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
        sSql = sSql & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        sSql = sSql & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
        sSql = sSql & " AND Evento = $[S-2190]"
        If lsUnicFilial = "1" Then
            sSql = sSql & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If
        ' The query uses the @ and $[...] markers and is run only if CR_Traduz accepts it; the
        ' text actually executed is CR_SQLGerado. On rejection error 1019 is shown and the method
        ' returns before any file is written.
        If CR77Lib.oSQL.CR_Traduz(sSql, False) Then
            rs77 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
        Else
            nStatus = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If
        ' An empty result leaves IsOk False, so the user gets the "no XML files" warning instead
        ' of the success message.
        If Not rs77.EOF Then
            IsOk = True

            Dim nCont As Short
            nCont = 0
            While Not rs77.EOF

                ' A new event object for each row, so no value from the previous worker can carry
                ' into this file.
                oEventsoEsocial = New HGeraXML.NS_evtAdmPrelim.eSocial()

                nCont = nCont + 1
                ' Null columns become "" or 0 so that no Null reaches the event object. Dates go
                ' through ESO_Valida_Data first.
                oEventsoEsocial.evtAdmPrelim.id = If(IsNull6(rs77.Fields("idEvento").Value), "", rs77.Fields("idEvento").Value)
                oEventsoEsocial.evtAdmPrelim.ideEvento.tpAmb = If(IsNull6(rs77.Fields("tpAmb").Value), 0, rs77.Fields("tpAmb").Value)
                oEventsoEsocial.evtAdmPrelim.ideEvento.procEmi = If(IsNull6(rs77.Fields("procEmi").Value), 0, rs77.Fields("procEmi").Value)
                oEventsoEsocial.evtAdmPrelim.ideEvento.verProc = If(IsNull6(rs77.Fields("verProc").Value), "", rs77.Fields("verProc").Value)

                oEventsoEsocial.evtAdmPrelim.ideEmpregador.tpInsc = If(IsNull6(rs77.Fields("tpInscricao").Value), 0, rs77.Fields("tpInscricao").Value)
                oEventsoEsocial.evtAdmPrelim.ideEmpregador.nrInsc = If(IsNull6(rs77.Fields("nrInscricao").Value), "", rs77.Fields("nrInscricao").Value)
                oEventsoEsocial.evtAdmPrelim.infoRegPrelim.cpfTrab = If(IsNull6(rs77.Fields("cpfTrab").Value), "", rs77.Fields("cpfTrab").Value)
                oEventsoEsocial.evtAdmPrelim.infoRegPrelim.dtNascto = If(IsNull6(rs77.Fields("dtNascto").Value), Empty6, CR77Lib.ESO_Valida_Data(rs77.Fields("dtNascto").Value))
                oEventsoEsocial.evtAdmPrelim.infoRegPrelim.dtAdm = If(IsNull6(rs77.Fields("DtAdmissao").Value), "", CR77Lib.ESO_Valida_Data(rs77.Fields("DtAdmissao").Value))

                ' The output folder is checked on every row. If the folder setting is empty, a
                ' message is shown and control jumps to vFecha, which closes the progress window
                ' and recordset without the final summary.
                If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
                    MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information) : GoTo vFecha
                Else
                    ' Creates the folder when Dir6 cannot find it, so GerarArquivo has a place to
                    ' write.
                    If Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
                    vObjXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial
                End If

                ' Signing runs only when generation returns 0. The signed file name is the folder
                ' followed directly by "S2190_", the idEvento and ".xml".
                nStatus = vObjXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.eXSD, oEventsoEsocial)

                If nStatus = 0 Then
                    liRetAssXML = vObjXMLAssin.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S2190_" & If(IsNull6(rs77.Fields("idEvento").Value), "", rs77.Fields("idEvento").Value) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)
                End If

                'barra de informações
                CR77Lib.oProgresso.CR_iTituloProcesso = "Processando... "
                CR77Lib.oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(nCont * vBarraTitulo))

                ' A failure from either step adds the idEvento and its code to vMensagemRet and
                ' clears IsOk. One failing row therefore makes the final message the warning, even
                ' when other rows succeeded.
                If nStatus <> 0 Then
                    IsOk = False
                    vMensagemRet = vMensagemRet & " " & rs77.Fields("idEvento").Value & " - HGERA " & nStatus
                ElseIf liRetAssXML Then
                    IsOk = False
                    vMensagemRet = vMensagemRet & " " & rs77.Fields("idEvento").Value & " - HASSINA " & liRetAssXML
                Else
                    ' The row is marked exported only after its XML is built and signed. With the
                    ' per-branch filter on, a marked row is left out of the next export of the same
                    ' batch.
                    sSql = ""
                    sSql = sSql & " UPDATE ESO_CAD_TRABALHADOR SET "
                    sSql = sSql & " Exportado = $[S] "
                    sSql = sSql & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
                    sSql = sSql & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                    sSql = sSql & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
                    sSql = sSql & " AND Evento = $[S-2190]"
                    sSql = sSql & " AND idEvento = $[" & rs77.Fields("idEvento").Value & "]"
                    If CR77Lib.oSQL.CR_Traduz(sSql, False) Then
                        CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado)
                    Else
                        nStatus = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        GoTo vFecha
                    End If
                End If

                rs77.MoveNext()
            End While
        End If

        ' Forces the bar to 100 in case rounding or a zero share left it short, then closes it
        ' before the summary message.
        CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        CR77Lib.oProgresso.CR_Termina()
        DoEvents6()
        If IsOk Then
            MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)
            ' The generation of S-2190 is registered only when every row was built and signed.
            CR77Lib.oModObj.CR_f77CtrGerEventoSet("S-2190")
        Else
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & vMensagemRet, MsgBoxStyle.Exclamation)
        End If
        rs77.Close()
        rs77 = Nothing

        Exit Sub
' Target for the missing-folder and rejected-UPDATE exits: it closes progress and the recordset
' and shows no summary.
vFecha:
        CR77Lib.oProgresso.CR_Termina()
        rs77.Close()
        rs77 = Nothing
        Exit Sub
' Shows the runtime error with Erl in the context text. The recordset is closed only if it exists
' and is still open, because the error may occur before the query runs.
vError:
        nStatus = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl, 0)
        If Not rs77 Is Nothing Then
            If rs77.State <> ADODB.ObjectStateEnum.adStateClosed Then rs77.Close()
            rs77 = Nothing
        End If
        CR77Lib.oProgresso.CR_Termina()
    End Sub


    ''' <summary>
    ''' Types 1 and 2 both build S-2200 files, types 3 and 8 both build S-2300 files, and type 4
    ''' builds S-2190 files. Any other type does nothing.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        If mTipoEvento = 1 Then
            pGeraXML2200()
        ElseIf mTipoEvento = 2 Then
            pGeraXML2200()
        ElseIf mTipoEvento = 3 Then
            pGeraXML2300()
        ElseIf mTipoEvento = 4 Then
            pGeraXML2190()
        ElseIf mTipoEvento = 8 Then
            pGeraXML2300()
        End If

    End Sub

    ''' <summary>
    ''' Builds one exclusion record for each flagged grid row. Each source record is marked
    ''' Exportado "E" and a new S-3000 row is inserted that points to it.
    ''' </summary>
    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
        Dim iQtdNumReg As Short

        Dim iCountReg As Short
        ' Waits one second, so at least one second goes by
        ' before the time stamp below is taken. Two quick clicks therefore get different
        ' HoraGeracao values.
        System.Threading.Thread.Sleep(1000)
        Dim str01 As String = ""
        Dim bMensagemOri As Boolean = False

        Dim vdata As Date
        ' Date and time are taken once, so every exclusion record made by this click shares the
        ' same DataGeracao and HoraGeracao.
        vdata = Format6(Today, "dd/mm/yyyy")
        str01 = Format6(TimeOfDay, "hh:mm:ss")

        If mTipoEvento = 1 Then
            For iCountReg = 1 To GridHeader.Rows - 1
                GridHeader.Row = iCountReg
                GridHeader.Col = 0
                ' Only rows whose column 0 holds picOk's picture count; unflagged rows skip to the
                ' next loop step.
                If Not GridHeader.CellPicture Is picOk.Picture Then GoTo proximoRegistro
                iQtdNumReg = iQtdNumReg + 1
                With oEsoS2100
                    ' The source record is found through columns 1 to 4 and 9 of the grid's
                    ' RowSel. It is changed only if MontaSet finds it (Retorno 0).
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
                    .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                    .TotalSet = False
                    .MontaSet()
                    If .Retorno = 0 Then
                        .BuscaChave()
                        .Exportado = "E"
                        .Salva(EnumTipoSalvamento.CR_Modificando)


                        With oExclEventos
                            .DataGeracao = vdata
                            .HoraGeracao = str01
                            .CodEmpresa = oEsoS2100.CodEmpresa
                            .NroFilial = oEsoS2100.NroFilial
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = oEsoS2100.Evento
                            .versao = oEsoS2100.verProc
                            .tpAmb = oEsoS2100.tpAmb
                            .procEmi = oEsoS2100.procEmi
                            .verProc = oEsoS2100.verProc
                            .tpInscricao = oEsoS2100.tpInscricao
                            .nrInscricao = oEsoS2100.nrInscricao
                            ' The exclusion refers to the original event by the receipt number
                            ' that eSocial returned for it.
                            .nrReciboEvento = oEsoS2100.nrReciboRetorno
                            .cpfTrab = oEsoS2100.cpfTrab
                            If mTipoEvento = 4 Then
                                .nisTrab = ""
                            Else
                                .nisTrab = oEsoS2100.nisTrab
                            End If
                            .indApuracao = 0
                            .perApuracao = ""
                            .BuscaChave() 'Salva a chave'
                            ' The exclusion gets its own id, generated from the employer's
                            ' registration type and number for event S-3000. Its own return
                            ' receipt starts empty.
                            .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                            .nrReciboRetorno = ""
                            .Salva(EnumTipoSalvamento.CR_Incluindo)
                            bMensagemOri = True
                        End With
                    End If
                End With
proximoRegistro:
            Next
        Else
            For iCountReg = 1 To GridHeader.Rows - 1
                GridHeader.Row = iCountReg
                GridHeader.Col = 0
                If Not GridHeader.CellPicture Is picOk.Picture Then GoTo proximoRegistro2
                iQtdNumReg = iQtdNumReg + 1
                With oEsoS2100
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
                    .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                    .TotalSet = False
                    .MontaSet()
                    If .Retorno = 0 Then
                        .BuscaChave()
                        .Exportado = "E"
                        .Salva(EnumTipoSalvamento.CR_Modificando)

                        With oExclEventos
                            .DataGeracao = vdata
                            .HoraGeracao = str01
                            .CodEmpresa = oEsoS2100.CodEmpresa
                            .NroFilial = oEsoS2100.NroFilial
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = oEsoS2100.Evento
                            .versao = oEsoS2100.verProc
                            .tpAmb = oEsoS2100.tpAmb
                            .procEmi = oEsoS2100.procEmi
                            .verProc = oEsoS2100.verProc
                            .tpInscricao = oEsoS2100.tpInscricao
                            .nrInscricao = oEsoS2100.nrInscricao
                            .nrReciboEvento = oEsoS2100.nrReciboRetorno
                            .cpfTrab = oEsoS2100.cpfTrab
                            ' For type 4 the worker identifier is left blank; every other type
                            ' copies it from the source record.
                            If mTipoEvento = 4 Then
                                .nisTrab = ""
                            Else
                                .nisTrab = oEsoS2100.nisTrab
                            End If

                            .indApuracao = 0
                            .perApuracao = ""
                            .BuscaChave() 'Salva a chave'
                            .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                            .nrReciboRetorno = ""
                            .Salva(EnumTipoSalvamento.CR_Incluindo)
                            bMensagemOri = True
                        End With
                    End If
                End With
proximoRegistro2:
            Next
        End If

        ' Shown before the empty-selection check. When nothing is flagged, bMensagemOri stays
        ' False and only the critical message appears.
        If bMensagemOri Then
            MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
        End If

        If iQtdNumReg = 0 Then
            MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Flags every non-blank grid row that is in situation "S" (column 17) and has a value in
    ''' column 203. The warning appears at most once per click, because the Boolean is used as a
    ''' shown-once flag. Rows that fail are left as they were, not cleared.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
        Dim iQtdRegAcrescimo As Boolean
        Dim iNumReg As Short

        For iNumReg = 1 To GridHeader.Rows - 1
            GridHeader.Row = iNumReg
            If Trim(GridHeader.TextMatrix(GridHeader.Row, 1)) <> "" Then
                If Not GridHeader.TextMatrix(GridHeader.Row, 17) = "S" Or GridHeader.TextMatrix(GridHeader.Row, 203) = "" Then 'Situação do Evento = Recibo do Retorno
                    If Not iQtdRegAcrescimo Then
                        MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                        iQtdRegAcrescimo = True
                    End If
                Else
                    GridHeader.Col = 0
                    GridHeader.CellPicture = picOk.Picture
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Unchecks every item in the lstDados list picked by Index.
    ''' </summary>
    Private Sub cmdTodDes_Click(ByRef Index As Short)
        Dim lstLista As VBLibrary.VB6CheckedListBox
        Dim oSnSelecionado As Boolean
        lstLista = Me.lstDados(Index)
        oSnSelecionado = False
        sMarcaDesmarcaTodos(lstLista, oSnSelecionado)
    End Sub

    ''' <summary>
    ''' Checks every item in the lstDados list picked by Index.
    ''' </summary>
    Private Sub cmdTodSel_Click(ByRef Index As Short)
        Dim lstLista As VBLibrary.VB6CheckedListBox
        Dim oSnSelecionado As Boolean
        lstLista = Me.lstDados(Index)
        oSnSelecionado = True
        sMarcaDesmarcaTodos(lstLista, oSnSelecionado)
    End Sub
    ''' <summary>
    ''' Chooses the spreadsheet title from the event type. Any other type, including 8, exports with
    ''' an empty title.
    ''' </summary>
    Private Sub cmdXcell_Click()
        Dim Titulo As String = ""
        If mTipoEvento = 1 Then
            Titulo = "S2200"
        ElseIf mTipoEvento = 2 Then
            Titulo = "S2200"
        ElseIf mTipoEvento = 3 Then
            Titulo = "S2300"
        ElseIf mTipoEvento = 4 Then
            Titulo = "S2190"
        End If
        CR77Lib.GridToXcell(GridHeader, Titulo)
    End Sub
    ''' <summary>
    ''' Moves to the next stored position but never past iCtVet. With iCtVet 3 and PosVt 3, PosVt
    ''' becomes 4, is set back to 3, and the search runs again on the last entry.
    ''' </summary>
    Private Sub cmpProximo_Click() Handles cmpProximo.Click
        If lstLista.Text <> "" Then
            PosVt += 1

            If PosVt > iCtVet Then
                PosVt = iCtVet
            End If

            CmdBusca_Click()
        End If
    End Sub

    ''' <summary>
    ''' Forwards errors raised by the worker picker to the shared error display, labelled as coming
    ''' from registration-number selection.
    ''' </summary>
    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short)
        Dim nStatus As Short
        nStatus = CR77Lib.oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
    End Sub

    ''' <summary>
    ''' Adds the worker picked in CRMATR1 to lstDados(3) only if their person type is listed in
    ''' lstDados(2) and they are not already listed. Errors are ignored because of Resume Next.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        Dim iCtic As Short
        Dim IsOk As Boolean
        On Error Resume Next
        DoEvents6()
        If Status Then
            With CRMATR1
                IsOk = False
                For iCtic = 0 To lstDados(2).ListCount - 1
                    ' The enabled person-type code is the trimmed text before the first "-" of
                    ' each lstDados(2) item.
                    If .CR_oTpPessoaCodigo = Trim(VB.Left(lstDados(2).List(iCtic), InStr(lstDados(2).List(iCtic), "-") - 1)) Then
                        IsOk = True
                        Exit For
                    End If
                Next
                If Not IsOk Then
                    MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", MsgBoxStyle.Critical, "Crítica")
                    Exit Sub
                End If
                For iCtic = 0 To lstDados(3).ListCount - 1
                    ' Duplicates are found by the person code held in the last 10 characters of
                    ' each item.
                    If .CR_oCodPessoa = Val(VB.Right(lstDados(3).List(iCtic), 10)) Then Exit Sub
                Next
                ' The 200 spaces and the person code padded to width 10 keep that code in the
                ' item's last 10 characters. For example, code 57 is padded to 10 characters and
                ' read back as 57 by Val(Right(..., 10)).
                lstDados(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & VB.Space(200) & CR77Lib.oLib.CR_fAjustaDireita((.CR_oCodPessoa), 10, ""))
            End With
        End If
    End Sub
End Class
