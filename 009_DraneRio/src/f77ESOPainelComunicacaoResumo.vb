' Shows a summary of one eSocial event's transmission, for the event id passed in through
' CR_IdEvento, and lets the user open the related XML files or print the summary. Each time the
' form activates, pChamaDados reads the newest protocol row for that event and its occurrence
' rows. It fills the txCampo boxes and builds the two file paths mLote and mXML. The button
' handlers open those paths, and sImprime passes the box texts, the paths and vImprime to a report
' as formulas. The id must be set before the form first activates, and unloading clears it.
Imports ADODB
Imports VBLibrary

Partial Friend Class f77ESOPainelComunicacaoResumo
    Inherits VB6Form
    '= = = = = = = = = = = = = = = = = = = = = = =
    'Chamada: DraneRio.EXE - R075 / s75_f026 (s3PLstRTF)
    '                      R076 / s76_f333_pl    (s3PLst)
    ' Função: Detalhes da Comunicação com eSocial
    '--------------------------------------------
    '= = = = = = = = = = = = = = = = = = = = = = =

    '--- - - - - - - -  Declarações iniciais  - - - - - - - - - --------------------
    Dim Report1 As CRRelMgr80.CRGerenciadorRelatorios
    ''' <summary>
    ''' Event key set by the caller and used in both queries in pChamaDados; while it is empty,
    ''' pChamaDados loads nothing and both open buttons stay disabled.
    ''' </summary>
    Dim midEvento As String = ""
    ''' <summary>
    ''' Path of the returned lote file, built in pChamaDados and used by cmdOpenLote_Click and by
    ''' the printed report.
    ''' </summary>
    Dim mLote As String = ""
    ''' <summary>
    ''' Path of the event XML file, built in pChamaDados and used by cmdOpenXML_Click and by the
    ''' printed report.
    ''' </summary>
    Dim mXML As String = ""
    ''' <summary>
    ''' Holds the event response text with its *** markers but without the occurrence lines;
    ''' sImprime prints it as the desc formula.
    ''' </summary>
    Dim vImprime As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    '- - #Propriedades de Retorno
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            ' This setter is the only way in, and Form_Activate reads the value, so it must be
            ' assigned before the form is shown.
            midEvento = Value
        End Set
    End Property
    '
    Private Sub cmdOpenLote_Click() Handles cmdOpenLote.Click
        cmdOpenLote.Enabled = True
        ' The file is opened with its associated program only when Dir6 finds it; if the file has
        ' vanished since loading, the button is disabled so it cannot be clicked again.
        If Dir6(mLote) <> "" Then
            Call ShellExecute(Me.hWnd, "open", mLote, vbNullString, vbNullString, SW_SHOWNORMAL)
            DoEvents6()
        Else
            cmdOpenLote.Enabled = False
        End If
    End Sub
    '
    Private Sub cmdOpenXML_Click() Handles cmdOpenXML.Click
        ' Same check as for the lote file, but the button stays enabled when the file is missing.
        If Dir6(mXML) <> "" Then
            Call ShellExecute(Me.hWnd, "open", mXML, vbNullString, vbNullString, SW_SHOWNORMAL)
            DoEvents6()
        End If
    End Sub
    '--- - - - - - - -  Tratamento dos botões do toolbar  - - - - - - - - - ------------
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        ' Errors raised while printing are shown through oErr, then execution resumes at sai so
        ' the mouse pointer is reset.
        On Error GoTo Trata_Erro

        Select Case Button.Key
            Case "IMPRIME"
                sImprime()
                DoEvents6()
            Case "SAI"
                Me.Close()
                ' Leaves at once because the form is closing, so the pointer reset under sai is
                ' skipped.
                Exit Sub
        End Select
sai:
        MousePointer = vbDefault
        Exit Sub
        '--------------------------------------------------------------------
Trata_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Operação", 0)
        Resume sai
    End Sub

    Private Sub Form_Activate() Handles Me.Activate
        ' Runs on every activation, so the fields are reloaded from the database each time the
        ' form comes back to the front.
        Call pChamaDados()
        Me.BringToFront()
    End Sub
    '
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = FMDI.Icon
        ' Centres the form horizontally on MDIObteLorial and vertically with a 1000-unit downward
        ' offset.
        Me.Left = MDIObteLorial.ScaleWidth / 2 - Me.Width / 2
        Me.Top = MDIObteLorial.ScaleHeight / 2 - Me.Height / 2 + 1000

        Call CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        Call CRTBAR1.CR_SetBarra("0000001")

        ' This instance only carries the preview settings; sImprime replaces it with a fresh
        ' instance each time it prints.
        Report1 = New CRRelMgr80.CRGerenciadorRelatorios
        Call CR_s77SetRPreviewDim(Report1, "Resumo do Painel de Comunicação")

        ' Clears boxes 1 to 14; box 0 is filled by pChamaDados.
        txCampo(1).Text = ""
        txCampo(2).Text = ""
        txCampo(3).Text = ""
        txCampo(4).Text = ""
        txCampo(5).Text = ""
        txCampo(6).Text = ""
        txCampo(7).Text = ""
        txCampo(8).Text = ""
        txCampo(9).Text = ""
        txCampo(10).Text = ""
        txCampo(11).Text = ""
        txCampo(12).Text = ""
        txCampo(13).Text = ""
        txCampo(14).Text = ""
    End Sub
    '
    Private Sub pChamaDados()
        Dim sSql As String = ""
        Dim rs As Recordset
        Dim rsE As Recordset
        Dim vStatus As String = ""
        Dim wTexto As String = ""
        Dim vRespProc As String = ""

        ' Any runtime error jumps to sai and ends the load silently, leaving the boxes filled up
        ' to that point.
        On Error GoTo sai
        '
        cmdOpenLote.Enabled = False
        cmdOpenXML.Enabled = False

        If midEvento <> "" Then
            sSql = ""
            ' Joins the protocol control to its event rows and to the event control table to get
            ' the event code. The WHERE on the joined event table keeps only protocols that
            ' contain this event. codProtLote is aliased to codProtLote1 so the event row's value
            ' has a name of its own. Single quotes in the id are doubled so they stay inside the
            ' string literal.
            sSql = sSql & " SELECT DISTINCT "
            sSql = sSql & " ESO_PROT_CONT.*, ESO_PROT_CONT_EVT.codProtLote as codProtLote1 , ESO_PROT_CONT_EVT.*, ESO_EVENTO_CONTROLE.evento "
            sSql = sSql & " FROM ((ESO_PROT_CONT "
            sSql = sSql & " LEFT JOIN ESO_PROT_CONT_EVT ESO_PROT_CONT_EVT ON ESO_PROT_CONT_EVT.CodProtControle = ESO_PROT_CONT.CodProtControle) "
            sSql = sSql & " LEFT JOIN ESO_EVENTO_CONTROLE ESO_EVENTO_CONTROLE ON ESO_PROT_CONT_EVT.IdEvento = ESO_EVENTO_CONTROLE.IdChave) "
            sSql = sSql & " WHERE ESO_PROT_CONT_EVT.IdEvento = '" & Replace(midEvento, "'", "''") & "'"
            ' Newest reception first, so the single row read below is the latest transmission.
            sSql = sSql & " ORDER BY ESO_PROT_CONT.DataRecepcao DESC, ESO_PROT_CONT.HoraRecepcao DESC "
            rs = HSIS.BDConexao.Execute(sSql)
            ' No transmission exists for the event, so the user is told and the form closes.
            If rs.EOF Then
                MsgBox6("Não Existe Transmissão ao Ambiente do eSocial para o " & midEvento & " Selecionado!", MsgBoxStyle.Exclamation)
                Me.Close()
            Else
                ' Uses the event's lote protocol code when it is present and non-empty, and falls
                ' back to CodProtControle otherwise.
                If IsNull6(rs.Fields("codProtLote1").Value) OrElse rs.Fields("codProtLote1").Value = "" Then
                    txCampo(0).Text = If(IsNull6(rs.Fields("CodProtControle").Value) = True, "", rs.Fields("CodProtControle").Value)
                Else
                    txCampo(0).Text = If(IsNull6(rs.Fields("codProtLote1").Value) = True, "", rs.Fields("codProtLote1").Value)
                End If
                txCampo(1).Text = If(IsNull6(rs.Fields("DataRecepcao").Value) = True, "", rs.Fields("DataRecepcao").Value)
                txCampo(2).Text = If(IsNull6(rs.Fields("HoraRecepcao").Value) = True, "", rs.Fields("HoraRecepcao").Value)
                '
                If rs.Fields("StatusLote").Value = 1 Then vStatus = "Gerado"
                If rs.Fields("StatusLote").Value = 2 Then vStatus = "Enviado"
                If rs.Fields("StatusLote").Value = 3 Then vStatus = "Falha"
                If rs.Fields("StatusLote").Value = 4 Then vStatus = "Parcial"
                If rs.Fields("StatusLote").Value = 5 Then vStatus = "Oculto"
                If rs.Fields("StatusLote").Value = 9 Then vStatus = "OK"
                txCampo(3).Text = vStatus
                txCampo(4).Text = If(IsNull6(rs.Fields("nrRecibo").Value) = True, "", rs.Fields("nrRecibo").Value)
                txCampo(5).Text = midEvento
                txCampo(6).Text = If(IsNull6(rs.Fields("codRespostaEnvio").Value) = True, "", rs.Fields("codRespostaEnvio").Value)
                txCampo(7).Text = If(IsNull6(rs.Fields("versaoAplicrec").Value) = True, "", rs.Fields("versaoAplicrec").Value)
                '
                wTexto = ""
                wTexto = If(IsNull6(rs.Fields("DescRespEnvioA").Value) = True, "", rs.Fields("DescRespEnvioA").Value)
                wTexto = wTexto & If(IsNull6(rs.Fields("DescRespEnvioB").Value) = True, "", rs.Fields("DescRespEnvioB").Value)
                wTexto = wTexto & If(IsNull6(rs.Fields("DescRespEnvioC").Value) = True, "", rs.Fields("DescRespEnvioC").Value)
                wTexto = wTexto & If(IsNull6(rs.Fields("DescRespEnvioD").Value) = True, "", rs.Fields("DescRespEnvioD").Value)
                wTexto = wTexto & If(IsNull6(rs.Fields("DescRespEnvioE").Value) = True, "", rs.Fields("DescRespEnvioE").Value)
                wTexto = wTexto & If(IsNull6(rs.Fields("DescRespEnvioF").Value) = True, "", rs.Fields("DescRespEnvioF").Value)
                wTexto = wTexto & If(IsNull6(rs.Fields("DescRespEnvioG").Value) = True, "", rs.Fields("DescRespEnvioG").Value)
                wTexto = wTexto & If(IsNull6(rs.Fields("DescRespEnvioH").Value) = True, "", rs.Fields("DescRespEnvioH").Value)
                txCampo(8).Text = wTexto
                '
                wTexto = ""
                wTexto = If(IsNull6(rs.Fields("DescRespProcA").Value) = True, "", rs.Fields("DescRespProcA").Value)
                wTexto = wTexto & If(IsNull6(rs.Fields("DescRespProcB").Value) = True, "", rs.Fields("DescRespProcB").Value)
                wTexto = wTexto & If(IsNull6(rs.Fields("DescRespProcC").Value) = True, "", rs.Fields("DescRespProcC").Value)
                wTexto = wTexto & If(IsNull6(rs.Fields("DescRespProcD").Value) = True, "", rs.Fields("DescRespProcD").Value)
                wTexto = wTexto & If(IsNull6(rs.Fields("DescRespProcE").Value) = True, "", rs.Fields("DescRespProcE").Value)
                wTexto = wTexto & If(IsNull6(rs.Fields("DescRespProcF").Value) = True, "", rs.Fields("DescRespProcF").Value)
                wTexto = wTexto & If(IsNull6(rs.Fields("DescRespProcG").Value) = True, "", rs.Fields("DescRespProcG").Value)
                wTexto = wTexto & If(IsNull6(rs.Fields("DescRespProcH").Value) = True, "", rs.Fields("DescRespProcH").Value)
                txCampo(9).Text = wTexto
                '
                txCampo(10).Text = If(IsNull6(rs.Fields("versaoAplicProc").Value) = True, "", rs.Fields("versaoAplicProc").Value)
                txCampo(11).Text = If(IsNull6(rs.Fields("CodrespostaProc").Value) = True, "", rs.Fields("CodrespostaProc").Value)
                '-----
                vRespProc = ""
                vImprime = ""
                ' The text is wrapped in "*** " and " ***" only when the first part is non-empty.
                ' For example, A = "Erro" and B to H null gives "*** Erro ***".
                If IsNull6(rs.Fields("DescRespEventoA").Value) = False AndAlso rs.Fields("DescRespEventoA").Value <> "" Then
                    vRespProc = "*** "
                End If
                vRespProc = vRespProc & If(IsNull6(rs.Fields("DescRespEventoA").Value) = True, "", rs.Fields("DescRespEventoA").Value)
                vRespProc = vRespProc & If(IsNull6(rs.Fields("DescRespEventoB").Value) = True, "", rs.Fields("DescRespEventoB").Value)
                vRespProc = vRespProc & If(IsNull6(rs.Fields("DescRespEventoC").Value) = True, "", rs.Fields("DescRespEventoC").Value)
                vRespProc = vRespProc & If(IsNull6(rs.Fields("DescRespEventoD").Value) = True, "", rs.Fields("DescRespEventoD").Value)
                vRespProc = vRespProc & If(IsNull6(rs.Fields("DescRespEventoE").Value) = True, "", rs.Fields("DescRespEventoE").Value)
                vRespProc = vRespProc & If(IsNull6(rs.Fields("DescRespEventoF").Value) = True, "", rs.Fields("DescRespEventoF").Value)
                vRespProc = vRespProc & If(IsNull6(rs.Fields("DescRespEventoG").Value) = True, "", rs.Fields("DescRespEventoG").Value)
                vRespProc = vRespProc & If(IsNull6(rs.Fields("DescRespEventoH").Value) = True, "", rs.Fields("DescRespEventoH").Value)
                If IsNull6(rs.Fields("DescRespEventoA").Value) = False AndAlso rs.Fields("DescRespEventoA").Value <> "" Then
                    vRespProc = vRespProc & " ***"
                End If
                ' Takes a snapshot before the occurrence lines are appended, so the printed desc
                ' leaves out the occurrences that txCampo(12) shows.
                vImprime = ""
                vImprime = vRespProc
                '
                '-----
                sSql = ""
                ' Reads every occurrence row for the same event, in no particular order; each row
                ' becomes one or two extra lines.
                sSql = sSql & " SELECT * FROM ESO_PROT_CONT_OCR_EVT "
                sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
                rsE = HSIS.BDConexao.Execute(sSql)
                If rsE.EOF = False Then
                    Do While rsE.EOF = False
                        vRespProc = vRespProc & vbNewLine
                        ' Right-aligns the occurrence code in 10 characters. For example, code 123
                        ' becomes seven spaces, then "123 - ", then the description.
                        vRespProc = vRespProc & Strings.Right(Space(10) & rsE.Fields("CodOcorrencia").Value, 10) & " - "
                        vRespProc = vRespProc & If(IsNull6(rsE.Fields("DescOcrEvtA").Value) = True, "", rsE.Fields("DescOcrEvtA").Value)
                        vRespProc = vRespProc & If(IsNull6(rsE.Fields("DescOcrEvtB").Value) = True, "", rsE.Fields("DescOcrEvtB").Value)
                        vRespProc = vRespProc & If(IsNull6(rsE.Fields("DescOcrEvtC").Value) = True, "", rsE.Fields("DescOcrEvtC").Value)
                        vRespProc = vRespProc & If(IsNull6(rsE.Fields("DescOcrEvtD").Value) = True, "", rsE.Fields("DescOcrEvtD").Value)
                        vRespProc = vRespProc & If(IsNull6(rsE.Fields("DescOcrEvtE").Value) = True, "", rsE.Fields("DescOcrEvtE").Value)
                        vRespProc = vRespProc & If(IsNull6(rsE.Fields("DescOcrEvtF").Value) = True, "", rsE.Fields("DescOcrEvtF").Value)
                        vRespProc = vRespProc & If(IsNull6(rsE.Fields("DescOcrEvtG").Value) = True, "", rsE.Fields("DescOcrEvtG").Value)
                        vRespProc = vRespProc & If(IsNull6(rsE.Fields("DescOcrEvtH").Value) = True, "", rsE.Fields("DescOcrEvtH").Value)
                        ' A location line is added only when LocalEvtA has text. The 7-character
                        ' label "Local: " is right-aligned in 20 columns, so it follows 13 spaces.
                        If IsNull6(rsE.Fields("LocalEvtA").Value) = False AndAlso rsE.Fields("LocalEvtA").Value <> "" Then
                            vRespProc = vRespProc & vbNewLine
                            vRespProc = vRespProc & Strings.Right(Space(20) & "Local: ", 20)
                            vRespProc = vRespProc & If(IsNull6(rsE.Fields("LocalEvtA").Value) = True, "", rsE.Fields("LocalEvtA").Value)
                            vRespProc = vRespProc & If(IsNull6(rsE.Fields("LocalEvtB").Value) = True, "", rsE.Fields("LocalEvtB").Value)
                            vRespProc = vRespProc & If(IsNull6(rsE.Fields("LocalEvtC").Value) = True, "", rsE.Fields("LocalEvtC").Value)
                            vRespProc = vRespProc & If(IsNull6(rsE.Fields("LocalEvtD").Value) = True, "", rsE.Fields("LocalEvtD").Value)
                            vRespProc = vRespProc & If(IsNull6(rsE.Fields("LocalEvtE").Value) = True, "", rsE.Fields("LocalEvtE").Value)
                            vRespProc = vRespProc & If(IsNull6(rsE.Fields("LocalEvtF").Value) = True, "", rsE.Fields("LocalEvtF").Value)
                            vRespProc = vRespProc & If(IsNull6(rsE.Fields("LocalEvtG").Value) = True, "", rsE.Fields("LocalEvtG").Value)
                            vRespProc = vRespProc & If(IsNull6(rsE.Fields("LocalEvtH").Value) = True, "", rsE.Fields("LocalEvtH").Value)
                        End If
                        rsE.MoveNext()
                    Loop
                End If
                txCampo(12).Text = vRespProc
                '

                txCampo(13).Text = If(IsNull6(rs.Fields("versaoAplicEvento").Value) = True, "", rs.Fields("versaoAplicEvento").Value)
                txCampo(14).Text = If(IsNull6(rs.Fields("codRespostaEvento").Value) = True, "", rs.Fields("codRespostaEvento").Value)

                ' For example, CodProtControle 42 gives gCaminhoGeraLOTEeSocial &
                ' "Lotes\Recebidos\42_retProc.xml"; the event file name is the event code with
                ' dashes removed, such as X-1000 becoming X1000, then "_", the id and ".xml".
                mLote = gCaminhoGeraLOTEeSocial & "Lotes\Recebidos\" & rs.Fields("CodProtControle").Value & "_retProc.xml"
                mXML = gCaminhoGeraLOTEeSocial & Replace(rs.Fields("Evento").Value, "-", "") & "_" & midEvento & ".xml"
                '
                If Dir6(mLote) <> "" Then
                    cmdOpenLote.Enabled = True
                Else
                    cmdOpenLote.Enabled = False
                End If
                '
                If Dir6(mXML) <> "" Then
                    cmdOpenXML.Enabled = True
                Else
                    cmdOpenXML.Enabled = False
                End If
            End If
        End If
sai:
    End Sub
    '
    '
    ' - - - - - - - -  Tratamento do botão de fechar no canto superior direito  - - - - - - - - ------------
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        ' Clears the id, so a later activation without a new id loads nothing.
        midEvento = ""
        Me.BringToFront()
    End Sub
    '--- - - - - - - -  Impressão do form  - - - - - - - - - ------------------------
    Private Sub sImprime()
        ' Builds the summary report from the values already on screen instead of querying again,
        ' so what prints matches what the form shows.
        Dim sSql As String = ""
        Dim sReport As String = ""
        '
        On Error GoTo Trata_Erro
        '
        MousePointer = vbHourglass
        Report1 = New CRRelMgr80.CRGerenciadorRelatorios
        ' Logs the new report manager on with the registered connection's data source, user and
        ' password.
        Report1.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)
        '
        sReport = "eso_painel_resumo" 'Relatorio
        sSql = sSql & ""
        ' Formula slots 0 to 18 are filled in this order, each value wrapped in single quotes as
        ' displayed; the description slot uses vImprime, not txCampo(12).
        Report1.SetFormula("protocolo= '" & txCampo(0).Text & "'", 0)
        Report1.SetFormula("idevento= '" & txCampo(5).Text & "'", 1)
        Report1.SetFormula("datarecep= '" & txCampo(1).Text & "'", 2)
        Report1.SetFormula("horarecep= '" & txCampo(2).Text & "'", 3)
        Report1.SetFormula("status= '" & txCampo(3).Text & "'", 4)
        Report1.SetFormula("recibo= '" & txCampo(4).Text & "'", 5)
        Report1.SetFormula("codresp= '" & txCampo(14).Text & "'", 6)
        Report1.SetFormula("versao= '" & txCampo(13).Text & "'", 7)
        Report1.SetFormula("lotexml= '" & mLote & "'", 8)
        Report1.SetFormula("eventoxml= '" & mXML & "'", 9)
        Report1.SetFormula("desc= '" & vImprime & "'", 10)
        '
        Report1.SetFormula("envlotecodresp= '" & txCampo(6).Text & "'", 11)
        Report1.SetFormula("envloteversao= '" & txCampo(7).Text & "'", 12)
        Report1.SetFormula("envlotedesc= '" & txCampo(8).Text & "'", 13)
        '
        Report1.SetFormula("proclotecodresp= '" & txCampo(11).Text & "'", 14)
        Report1.SetFormula("procloteversao= '" & txCampo(10).Text & "'", 15)
        Report1.SetFormula("proclotedesc= '" & txCampo(9).Text & "'", 16)
        '
        Report1.SetFormula("CodEmpr= '" & HSIS.CodEmpresa & "'", 17)
        Report1.SetFormula("NomEmpr= '" & HSIS.NomeEmpresa & "'", 18)
        '
        Report1.SelectionFormula = sSql
        ' The file name comes from CR_f76MontaNomeExterno; when Action returns False, the
        ' manager's own error code and message are shown.
        Report1.ReportFileName = CR_f76MontaNomeExterno(sReport, False, 0)
        If Not Report1.Action(1) Then
            Call oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Impressão", 0)
        End If
        '
sai:
        MousePointer = vbDefault
        Exit Sub
Trata_Erro:
        ' Errors are reported under the "Impressão" caption, then execution resumes at sai so the
        ' hourglass pointer is reset.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Impressão", 0)
        Resume sai
        Resume
    End Sub


End Class
