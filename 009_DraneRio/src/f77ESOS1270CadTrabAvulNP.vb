' Generates, lists, edits, deletes and exports S-1270 records in ESO_S1270_CAD_TRAB_AVUL_NP on a
' form driven by a yyyymm competence. cmdAtualizacao_Click copies each branch's rows from
' ESO_CAD_TRABALHADOR_AVULSO_NP under one generation date and time. sCarregaLista lists the
' generations in lstLista as "date - time - branch", and CmdBusca_Click loads the chosen one into
' GridHeader, whose 36 columns every grid reader indexes by number. pGeraXML1270 builds and signs
' one XML per idEvento and marks those rows Exportado 'S', while cmdGeraExclEvento_Click creates
' S-3000 exclusion records for marked rows and marks them 'E'. Form_Load must wire the data
' objects to the connection first, and iExclGeracao and idEvExcl decide whether delete and row
' clicks act on a whole generation, one row or a marked selection.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Support

Imports ADODB
Imports CRSegMgr80.crEnumPrivilegios

Partial Class f77ESOS1270CadTrabAvulNP
    Inherits VBLibrary.VB6Form

    '----------------------------------------------
    ' Rotina...: Contratação de Trabalhadores Avulso
    ' Evento...: S-1270 - Contratação de Trabalhadores Avulsos Não Portuários - Periodicidade Mensal
    '----------------------------------------------

    Private midEvento As String = ""

    '----------------------------------------------
    '   Objetos do Sistema
    '----------------------------------------------
    Private oEsoS1270 As New o77EsoS1270TrabAvlNP
    ''' <summary>
    ''' Summary log for one generation run: cmdAtualizacao_Click creates a new one on each click,
    ''' writes lines to it, shows it with CR_ExibeResumo at Sai_Geracao and then sets it to Nothing.
    ''' </summary>
    Private oResumo As CRResMgr80.CRGerenciadorResumos
    ''' <summary>
    ''' Company lookup used by cmdAtualizacao_Click only to read CR_TipoEmpresa; Form_Load gives it
    ''' the connection, class and temp path, and Form_Unload releases it.
    ''' </summary>
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    ''' <summary>
    ''' Branch reader reused three times per generation: for the responsible branch's registration
    ''' number, to count branches for the progress step, and to walk the branches whose rows are
    ''' copied.
    ''' </summary>
    Private oFilial As New o76Filial
    ''' <summary>
    ''' Branch parameter reader keyed by company, branch and FilNroSequencial; parameter 20 yields
    ''' sIdentificacao and parameter 630 the environment value, read by both generation and export.
    ''' </summary>
    Private oParFil As New o77ParametroFilialEsocial
    ''' <summary>
    ''' Receives the exclusion record written for each marked row in cmdGeraExclEvento_Click, which
    ''' requests its own idEvento for S-3000.
    ''' </summary>
    Private oExclEventos As New o77EsoExclEventos

    '----------------------------------------------
    '   Variaveis utilizadas
    '----------------------------------------------
    Private lsUsrPrivInd As String = ""

    ''' <summary>
    ''' Filled from oEmp.CR_TipoEmpresa; the code takes the branch's CGCCompleto when Val of it is 1
    ''' and CPFNumero for any other value, and also stores it as tpInscricao.
    ''' </summary>
    Private sTipoEmpresa As String = "" '1-CPF / 2-CNPJ
    Private sNrInEmpresa As String = ""

    ''' <summary>
    ''' Branch number from company eSocial parameter 1; zero stops generation, and both generation
    ''' and export use it as the branch for reading parameter 630.
    ''' </summary>
    Private iFilialResp As Short
    Private X As Short

    ''' <summary>
    ''' True while exclusion selection mode is on: column 0 is visible and row clicks toggle the
    ''' picOk mark. cmdExcluiEvento_Click toggles it and lstLista_Click switches it off.
    ''' </summary>
    Private idEvExcl As Boolean

    ''' <summary>
    ''' True right after a lstLista click, so EXCLUI deletes the whole listed generation; EDITA, a
    ''' double click, sCarregaLista and EXCLUI itself set it back to False so delete targets the
    ''' selected grid row.
    ''' </summary>
    Private iExclGeracao As Boolean


    '----------------------------------------------
    '   Propriedades de Entrada
    '----------------------------------------------
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            ' Kept for Form_Activate, which looks this event up and preselects its generation in
            ' lstLista; Form_Unload clears it.
            midEvento = Value
        End Set
    End Property

    '----------------------------------------------
    ' Rotina...: Form_Activate
    ' Objetivo.: Carrega e Prepara Tela para Usuario
    '----------------------------------------------
    Private Sub Form_Activate() Handles MyBase.Activate
        '-------------------------

        If midEvento <> "" Then
            ' Runs on every activation while an id is set, so coming back to the form selects the
            ' same generation again.
            sCarregaTelaId()
        End If

    End Sub

    '-------------------------------------------------------
    Private Sub sCarregaTelaId()
        '-------------------------------------------------------

        Dim sSql As String = ""

        ' Monta SQL
        sSql = ""
        sSql = sSql & " SELECT *"
        sSql = sSql & " FROM ESO_S1270_CAD_TRAB_AVUL_NP"
        sSql = sSql & " WHERE IdEvento = ?"
        ' fExecutaSQL binds midEvento to the single ? placeholder; only the first row returned is
        ' used.
        Dim oRs As Recordset = fExecutaSQL(sSql, midEvento)

        If Not oRs.EOF Then
            With oEsoS1270
                ' Setting the competence first matters: txeCompet_Change reloads lstLista through
                ' sCarregaLista for that competence, and the loop below scans the reloaded list
                ' for the row's generation.
                txeCompet.Text = oRs.Fields("Competencia").Value
                Dim iNx As Integer
                For iNx = 0 To lstLista.ListCount - 1
                    ' Each entry reads "date - time - branch": the first 10 characters are the
                    ' date, 8 characters from position 14 the time, and 4 characters from position
                    ' 25 the zero-padded branch, so "0003" gives 3. All three must equal the row's
                    ' DataGeracao, HoraGeracao and NroFilial for the entry to be selected.
                    If CDate6(Strings.Left(lstLista.List(CShort(iNx)), 10)) = oRs.Fields("DataGeracao").Value _
                    AndAlso Mid(lstLista.List(CShort(iNx)), 13 + 1, 8) = oRs.Fields("HoraGeracao").Value _
                    AndAlso Val(Mid(lstLista.List(CShort(iNx)), 24 + 1, 4)) = oRs.Fields("NroFilial").Value Then
                        lstLista.Selected(iNx) = True
                    End If
                Next
            End With
        End If

    End Sub
    '----------------------------------------------
    ' Rotina...: cmdAtualizacao_Click
    ' Objetivo.: Faz Atualizacao de Cadastro de Trab Avulsos
    '----------------------------------------------
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

        Dim X As Double
        Dim dFator As Double
        Dim iContFil As Integer
        Dim iTotFil As Integer
        Dim iFilRes As Short
        Dim iRc As Short
        Dim sSql As String = ""
        Dim oRs As Recordset
        Dim iRefRes As Integer
        Dim iCompet As String = ""
        Dim iIndApuracao As Short
        Dim sPerApuracao As String = ""
        Dim sAmbAtu As String = ""
        Dim sNrInscricao As String = ""
        Dim dData As Date
        Dim sHora As String = ""
        Dim iNro As Integer
        Dim sRetificacao As String = ""
        Dim sIdentificacao As String = ""

        ' Any runtime error jumps to Trata_Erro, which shows it and resumes at Sai_Geracao, so the
        ' progress window closes and the summary is still written and shown.
        On Error GoTo Trata_Erro

        ' Generation requires the update privilege from lsUsrPrivInd; without it the click does
        ' nothing.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, gAtualiza) Then
            Exit Sub
        End If

        ' Generation stops without a message whenever CR_f77CtrGerEventoPrevio returns True for
        ' S-1270.
        If CR77Lib.oModObj.CR_f77CtrGerEventoPrevio("S-1270") Then
            Exit Sub
        End If

        If iFilRes <> 0 Then
            Call FileClose6(iFilRes)
        End If
        oResumo = Nothing
        ' A fresh summary on each click; the early return on an invalid competence below leaves it
        ' written but not shown until the next run replaces it.
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1270_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crRESNome3CodEmp
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1270"
            Call .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            Call .CR_GravaTexto("Data Corrente: " & Today)
            Call .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The logged file name pads the station number to four digits with Right("0000" & n,
            ' 4), so station 7 gives Log_S1270_0007.txt in the temp folder.
            Call .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1270_" & Strings.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            Call .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            Call .CR_GravaTexto(" ")
        End With

        '------------------
        ' Valida Mes Ano
        '------------------
        iCompet = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)
        ' An invalid competence returns before any progress window or lookup, with focus back on
        ' the competence box.
        If oLib.CR_fValidaCompetencia(iCompet) <> CRLib80.crEnumValCompetencia.crValidou Then
            Call oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        ' From here iCompet is the raw 6-character yyyymm text; iRefRes holds it as a number to
        ' filter the source table by Competencia.
        iCompet = txeCompet.ClipText

        iIndApuracao = 1
        ' perApuracao is the first four characters, a hyphen and the last two, so yyyymm becomes
        ' yyyy-mm; indApuracao is fixed at 1 for every row of this run.
        sPerApuracao = Strings.Left(txeCompet.ClipText, 4) & "-" & Strings.Right(txeCompet.ClipText, 2)

        iRefRes = CInt(iCompet)

        ' Waits for more than one second before reading the clock. A generation is identified
        ' by DataGeracao plus HoraGeracao to the second, so a run started right after another
        ' would otherwise share its time and merge with it in the list and in keyed lookups.
        ' If the clock passes midnight the wait ends, since the date already differs.
        X = Timer6()
        Do While Timer6() <= X + 1 AndAlso Timer6() >= X
            System.Threading.Thread.Sleep(10)
        Loop

        ' Date and time are read once, after the wait, so every row saved in this run shares
        ' DataGeracao and HoraGeracao and appears as one generation per branch in lstLista.
        dData = CDate(Format6(Today, "dd/mm/yyyy"))
        sHora = Format6(TimeOfDay, "hh:mm:ss")

        ' Inicio montagem de Resumo
        iNro = 0

        ' The progress window cannot be interrupted, so a run always walks every branch unless an
        ' error or an early GoTo ends it.
        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Mensal Com. Produção (S-1260)"
            .CR_iTituloProcesso = "Processando..."
            iRc = .CR_SetProgresso("", 0)
        End With

        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            ' A failed company lookup skips to the summary with zero records processed.
            If .CR_Retorno <> 0 Then
                GoTo Sai_Geracao
            End If
            sTipoEmpresa = .CR_TipoEmpresa
        End With

        '----------------------------------------------
        'Filial Empregador ESocial
        '----------------------------------------------
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        ' Val returns 0 for an empty or non-numeric parameter too, so those cases also stop here
        ' with the message.
        If iFilialResp = 0 Then
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            GoTo Sai_Geracao
        End If

        ' The branch given by parameter 1 is looked up; only Retorno 0 fills sNrInscricao,
        ' otherwise it stays empty and every saved row gets an empty nrInscricao.
        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.NroFilial = iFilialResp
        oFilial.Habilitado = 9
        oFilial.TotalSet = False
        oFilial.MontaSet()
        'Caso o empregador seja CNPJ - Matriz

        If oFilial.Retorno = 0 Then
            ' Val of 1 takes the full CGC number of the branch; any other company type takes its
            ' CPF number.
            If Val(sTipoEmpresa) = 1 Then
                sNrInscricao = oFilial.CGCCompleto
            Else
                sNrInscricao = oFilial.CPFNumero
            End If
        End If

        'O tipo de inscrição depende do tipo de empregador (FIL_NroSequencial = 20)
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        ' Parameter 20 feeds the choice made per branch between the full registration number and
        ' its first 8 characters; if it is missing, sIdentificacao stays empty and the 8-character
        ' form is used.
        oParFil.FilNroSequencial = 20
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            sIdentificacao = oParFil.FilConteudoParam
        End If

        'Identificação de Ambiente:   FIL_NroSequencial = 630 - Filial Empregador
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        ' Parameter 630 is required: without it the run stops before touching any table, while
        ' export instead falls back to "0".
        If oParFil.Retorno = 0 Then
            sAmbAtu = oParFil.FilConteudoParam
        Else
            MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information)
            GoTo Sai_Geracao
        End If

        '-----------------------------------------------------------------
        ' Conta Registros p/ Incremento da Barra
        '-----------------------------------------------------------------
        With oFilial
            ' This pass only counts what MontaSet and LeProximo return, to size the progress step:
            ' with 4 branches dFator is 25, so the bar reads 25, 50, 75 and 100 after each branch.
            ' With none, dFator stays 0 and the walk below makes no progress.
            .CodEmpresa = HSIS.CodEmpresa
            .Habilitado = 9
            oParFil.FilNroFilial = iFilialResp
            .TotalSet = False
            .MontaSet()
            iTotFil = 0
            Do
                If .Retorno <> 0 Then
                    Exit Do
                End If
                iTotFil = iTotFil + 1
                .LeProximo()
            Loop
            If iTotFil <> 0 Then
                dFator = CDbl((100 / iTotFil))
                iContFil = 0
            End If
        End With

        '-----------------------------------------------------------------
        ' Seleciona Registros Origem
        '-----------------------------------------------------------------
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .Habilitado = 9
            ' TotalSet True here; this walk drives the per-branch copy and leaves Retorno nonzero
            ' when the branches run out.
            .TotalSet = True
            .MontaSet()

            ' Before copying, rows of this company and competence whose Exportado is neither 'S'
            ' (set by export) nor 'E' (set by exclusion) are removed, so regenerating replaces
            ' unsent rows but keeps sent and excluded ones. Rows saved below carry Exportado "",
            ' so a later run deletes them; a NULL Exportado fails both comparisons in SQL and is
            ' kept.
            sSql = " DELETE FROM ESO_S1270_CAD_TRAB_AVUL_NP "
            sSql = sSql & " WHERE (exportado <> 'S' AND exportado <> 'E') "
            sSql = sSql & " AND competencia = " & txeCompet.ClipText
            sSql = sSql & " AND CodEmpresa = ?"
            ' Only CodEmpresa goes through the ? parameter; the competence is joined into the text
            ' as typed.
            oRs = fExecutaSQL(sSql, HSIS.CodEmpresa)

            Do While .Retorno = 0
                sSql = "SELECT * FROM ESO_CAD_TRABALHADOR_AVULSO_NP "
                sSql = sSql & " WHERE CodEmpresa = ?"
                ' Source rows are read per branch and competence in NroSeq order, which is the
                ' order they are saved in.
                sSql = sSql & " AND NroFilial = " & oFilial.NroFilial
                sSql = sSql & " AND Competencia = " & iRefRes
                sSql = sSql & " ORDER BY NroSeq"
                oRs = fExecutaSQL(sSql, oFilial.CodEmpresa)
                If Not oRs.EOF Then
                    ' iNro counts branches that had source rows, not rows; it is the figure the
                    ' summary reports as records processed.
                    iNro = iNro + 1

                    oEsoS1270.tpInscricao = Val(sTipoEmpresa)
                    ' With tpInscricao 1, the four listed sIdentificacao codes keep the whole
                    ' number and any other value keeps its first 8 characters, so a 14-character
                    ' number becomes its leading 8.
                    If oEsoS1270.tpInscricao = 1 Then
                        Select Case sIdentificacao
                            Case "1015", "1040", "1074", "1163"
                                oEsoS1270.nrInscricao = sNrInscricao
                            Case Else
                                oEsoS1270.nrInscricao = Strings.Left(sNrInscricao, 8)
                        End Select
                    Else
                        oEsoS1270.nrInscricao = sNrInscricao
                    End If

                    ' One idEvento is requested per branch and reused for all of its rows, so
                    ' pGeraXML1270, which groups rows by idEvento, emits one event per branch and
                    ' generation.
                    oEsoS1270.idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), oEsoS1270.nrInscricao, "S-1270")

                    Do Until oRs.EOF
                        With oEsoS1270
                            .DataGeracao = dData
                            .HoraGeracao = sHora
                            .CodEmpresa = oFilial.CodEmpresa
                            .NroFilial = oFilial.NroFilial

                            .Competencia = txeCompet.ClipText
                            .indApuracao = iIndApuracao
                            .perApuracao = sPerApuracao
                            .IndExportacao = "S"
                            .Exportado = ""

                            .Evento = "S-1270"

                            .nrRecibo = ""
                            ' With opRet(0) chosen, VerifExistenciaRecAnterior fills sRetificacao;
                            ' a non-empty receipt makes the row a rectification (2) carrying that
                            ' receipt, otherwise the row is original (1) with no receipt, as it is
                            ' when opRet(0) is not chosen.
                            If opRet(0).Value Then
                                .VerifExistenciaRecAnterior(sRetificacao)
                                If sRetificacao <> "" Then
                                    .indRetificacao = 2
                                    .nrRecibo = sRetificacao
                                Else
                                    .indRetificacao = 1
                                    .nrRecibo = ""
                                End If
                            Else
                                .indRetificacao = 1
                                .nrRecibo = ""
                            End If

                            ' The employer fields are set again on the record for each row, using
                            ' the same rule as before the loop.
                            .tpInscricao = Val(sTipoEmpresa)
                            If .tpInscricao = 1 Then
                                Select Case sIdentificacao
                                    Case "1015", "1040", "1074", "1163"
                                        .nrInscricao = sNrInscricao
                                    Case Else
                                        .nrInscricao = Strings.Left(sNrInscricao, 8)
                                End Select
                            Else
                                .nrInscricao = sNrInscricao
                            End If

                            .tpAmb = sAmbAtu
                            .procEmi = 1
                            ' verProc joins a fixed prefix with HSIS.VERSAO, and procEmi is fixed
                            ' at 1 for every generated row.
                            .verProc = "Mitadex_" & HSIS.VERSAO

                            ' Contractor type, number and lotação come straight from the source
                            ' row, with "" turning a NULL lotação into empty text; each amount
                            ' passes through CR_fFormataValor before it is stored.
                            .tpInscContr = oRs.Fields("tpInsc").Value
                            .nrInscContr = oRs.Fields("nrInsc").Value
                            .codLotacaoContr = "" & oRs.Fields("CodLotacao").Value
                            .nrReciboRetorno = ""
                            .vrBcCp00 = oLib.CR_fFormataValor(oRs.Fields("vrBcCp00").Value)
                            .vrBcCp15 = oLib.CR_fFormataValor(oRs.Fields("vrBcCp15").Value)
                            .vrBcCp20 = oLib.CR_fFormataValor(oRs.Fields("vrBcCp20").Value)
                            .vrBcCp25 = oLib.CR_fFormataValor(oRs.Fields("vrBcCp25").Value)
                            .vrBcCp13 = oLib.CR_fFormataValor(oRs.Fields("vrBcCp13").Value)
                            .vrBcFgts = oLib.CR_fFormataValor(oRs.Fields("vrBcFgts").Value)
                            .vrDescCP = oLib.CR_fFormataValor(oRs.Fields("vrDescCP").Value)
                            .TotalSet = False
                            ' BuscaChave decides the save mode: Salva(1) when no record exists for
                            ' the key set above, Salva(2) when one does.
                            If Not .BuscaChave() Then
                                .Salva(1)
                            Else
                                .Salva(2)
                            End If

                        End With

                        oRs.MoveNext()

                    Loop

                End If

                ' The progress step advances once per branch, whether or not the branch had source
                ' rows.
                iContFil = iContFil + 1

                With oProgresso
                    .CR_iTituloProcesso = "Processando ...Filial: " & CStr(oFilial.NroFilial)
                    .CR_SetProgresso("Mensal Com. Produção (S-1270)...", iContFil * dFator)
                End With

                ' LeProximo moves to the next branch; DoEvents6 lets the progress window repaint
                ' between branches.
                .LeProximo()
                DoEvents6()

            Loop

            With oProgresso
                .CR_iTituloProcesso = "Aguarde finalizando processo..."
                .CR_SetProgresso("Mensal Com. Produção (S-1270)...", 100)
            End With

            ' Reloading the list makes the new generation appear first, since sCarregaLista orders
            ' by date and time descending; it also clears the grid.
            Call sCarregaLista()

        End With

' Shared exit for normal end, early GoTo and errors: it closes progress, restores the cursor,
' finishes the summary and shows it.
Sai_Geracao:

        oProgresso.CR_Termina()
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' The generation stamp is written to the summary only when at least one branch produced
        ' rows.
        If iNro <> 0 Then
            Call oResumo.CR_GravaTexto("Geração " & dData & " - " & sHora)
            Call oResumo.CR_GravaTexto(" ")
        End If

        Call oResumo.CR_GravaTexto("Total Registros Processados...........: " & CStr(iNro))

        '-----------------------------------------------------------------
        'Resumo de Fim de Programacao
        '-----------------------------------------------------------------
        Call oResumo.CR_GravaTexto(" ")
        Call oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)

        ' Shows the summary, then the object is released so the next click starts a new log.
        Call oResumo.CR_ExibeResumo(True)
        If iFilRes <> 0 Then
            Call FileClose6(iFilRes)
        End If
        oResumo = Nothing
        Exit Sub

Trata_Erro:
        ' Shows the error under the S-1270 title and resumes at Sai_Geracao, so rows saved before
        ' the error stay in the table.
        iRc = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1270 Mensal Com. Produção ")
        Resume Sai_Geracao


    End Sub

    '----------------------------------------------
    ' Rotina...: CmdBusca_Click
    ' Objetivo.: Busca Dados Selecionados e Carrega GridHeader
    '----------------------------------------------
    Private Sub CmdBusca_Click() Handles CmdBusca.Click

        Dim iNx As Short
        Dim iCompet As String = ""
        Dim sIdEvento As String = ""
        Dim sMascEmp As String = ""
        Dim sCampoEmp As String = ""
        Dim sMascCnpj As String = ""
        Dim sCampoCnpj As String = ""
        Dim sMascCaepf As String = ""
        Dim sCampoCaepf As String = ""
        Dim sTipoInsc As String = ""
        Dim sNrInsc As String = ""

        On Error GoTo Trata_Erro

        ' A competence that is not 6 characters long is ignored without a message.
        If Len6(txeCompet.ClipText) <> 6 Then
            Exit Sub
        End If

        ' Export stays disabled unless the load below adds at least one row.
        cmdExportacao.Enabled = False

        '-----------------------------------
        ' Valida Compet
        '-----------------------------------

        iCompet = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)
        If oLib.CR_fValidaCompetencia(iCompet) <> CRLib80.crEnumValCompetencia.crValidou Then
            X = oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        ' The three edit masks are read before any row: mask 4 formats employer numbers and type-1
        ' contractors, mask 5 type-4 contractors and mask 20 type-3 contractors. Any positive
        ' return aborts with a message and resets the toolbar.
        If oModObj.CR_fGetMascEdicao(4, "global", sMascEmp, sCampoEmp) > 0 Then
            X = oErr.CR_Msg(30, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If
        If oModObj.CR_fGetMascEdicao(5, "global", sMascCnpj, sCampoCnpj) > 0 Then
            X = oErr.CR_Msg(31, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If
        If oModObj.CR_fGetMascEdicao(20, "global", sMascCaepf, sCampoCaepf) > 0 Then
            X = oErr.CR_Msg(32, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If
        ' Redraws headers and empty rows, so a load that finds nothing leaves an empty grid.
        Call sMontaGrid()

        iNx = 0
        With oEsoS1270
            ' Keys come from the list entry text: the date is the first 10 characters and the time
            ' 8 characters from position 14. When the form was opened for a specific event, its
            ' idEvento is set too.
            .DataGeracao = Strings.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 13 + 1, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .Competencia = txeCompet.ClipText
            If midEvento <> "" Then
                .idEvento = midEvento
            End If
            .TotalSet = True
            .MontaSet()
            ' No record for these keys leaves the grid as sMontaGrid drew it and export disabled.
            If .Retorno <> 0 Then
                GoTo Trata_Sai
            End If
            sIdEvento = .idEvento

            ' Keeping only the header row makes AddItem append data from row 1.
            GridHeader.Rows = 1
            Do Until .Retorno <> 0
                iNx = iNx + 1

                ' Contractor type picks the label and mask: 1 uses the employer mask, 3 the CAEPF
                ' mask, 4 the CNPJ mask; any other type gets an empty label.
                Select Case oEsoS1270.tpInscContr
                    Case 1
                        sTipoInsc = "1-CNPJ"
                        sNrInsc = Format6(oEsoS1270.nrInscContr, sCampoEmp)
                    Case 3
                        sTipoInsc = "3-CAEPF"
                        sNrInsc = Format6(oEsoS1270.nrInscContr, sCampoCaepf)
                    Case 4
                        sTipoInsc = "4-CNO"
                        sNrInsc = Format6(oEsoS1270.nrInscContr, sCampoCnpj)
                    Case Else
                        sTipoInsc = ""
                End Select

                ' The order of these 36 tab-separated values is the layout the rest of the form
                ' reads by number: 1-5 hold the record keys, 8 Exportado, 11 idEvento and 35
                ' nrReciboRetorno. Competence is shown as 0000/00, which readers turn back into
                ' yyyymm with Left 4 and Right 2.
                GridHeader.AddItem(" " & vbTab & oEsoS1270.DataGeracao & vbTab _
                         & oEsoS1270.HoraGeracao & vbTab _
                         & oEsoS1270.CodEmpresa & vbTab _
                         & Format6(oEsoS1270.Competencia, "0000/00") & vbTab _
                         & oEsoS1270.NroFilial & vbTab _
                         & oModObj.CR_f77GetNomeFilial(oEsoS1270.CodEmpresa, oEsoS1270.NroFilial) & vbTab _
                         & oEsoS1270.IndExportacao & vbTab _
                         & If(oEsoS1270.Exportado = "", " ", oEsoS1270.Exportado) & vbTab _
                         & oEsoS1270.Evento & vbTab _
                         & "" & vbTab _
                         & oEsoS1270.idEvento & vbTab _
                         & If(oEsoS1270.indApuracao = 2, "2-13º Salário", "1-Folha Mensal") & vbTab _
                         & oEsoS1270.perApuracao & vbTab _
                         & If(oEsoS1270.indRetificacao = 1, "1-Não", "2-Sim") & vbTab _
                         & If(oEsoS1270.nrRecibo = "", " ", oEsoS1270.nrRecibo) & vbTab _
                         & oEsoS1270.tpAmb & vbTab _
                         & oEsoS1270.procEmi & vbTab _
                         & "" & vbTab _
                         & oEsoS1270.verProc & vbTab _
                         & oEsoS1270.tpInscricao & vbTab _
                         & Format6(oEsoS1270.nrInscricao, sCampoEmp) & vbTab _
                         & sTipoInsc & vbTab _
                         & sNrInsc & vbTab _
                         & oEsoS1270.codLotacaoContr & vbTab _
                         & Format6(oEsoS1270.vrBcCp00, "#,##0.00") & vbTab _
                         & Format6(oEsoS1270.vrBcCp15, "#,##0.00") & vbTab _
                         & Format6(oEsoS1270.vrBcCp20, "#,##0.00") & vbTab _
                         & Format6(oEsoS1270.vrBcCp25, "#,##0.00") & vbTab _
                         & Format6(oEsoS1270.vrBcCp13, "#,##0.00") & vbTab _
                         & Format6(oEsoS1270.vrBcFgts, "#,##0.00") & vbTab _
                         & Format6(oEsoS1270.vrDescCP, "#,##0.00") & vbTab _
                         & oEsoS1270.tpInscContr & vbTab _
                         & oEsoS1270.nrInscContr & vbTab _
                         & oEsoS1270.codLotacaoContr & vbTab _
                         & oEsoS1270.nrReciboRetorno)


                oEsoS1270.LeProximo()
                ' When idEvento changes, a zero-height row separates the events: after the first
                ' record iNx is 1 and Rows 2; a new id makes iNx 2, Rows 3 and hides row 2, and
                ' the next record lands in row 3. iNx therefore counts spacer rows too.
                If sIdEvento <> oEsoS1270.idEvento Then
                    sIdEvento = oEsoS1270.idEvento
                    iNx = iNx + 1
                    If iNx = GridHeader.Rows Then
                        GridHeader.Rows = iNx + 1
                    End If
                    GridHeader.RowHeight(iNx) = 0
                End If

            Loop

            ' Define tamanho mínimo de altura do grid
            If iNx < 14 Then
                ' With fewer than 14 rows used, the row count is reset to fill the grid height at
                ' 230 per row, as sMontaGrid does; a height of 3450 gives 15 rows, the extra ones
                ' blank.
                GridHeader.Rows = CInt(GridHeader.Height / 230)
            End If

            ' Export is enabled only when at least one row was loaded.
            If iNx > 0 Then
                cmdExportacao.Enabled = True
            Else
                cmdExportacao.Enabled = False
            End If

        End With

Trata_Sai:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click")
        Resume Trata_Sai
        Resume

    End Sub


    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click

        Dim i As Short
        ' Clears the mark in column 0 on every row with a date in column 1, skipping header,
        ' spacer and filler rows.
        For i = 1 To GridHeader.Rows - 1
            GridHeader.Row = i
            GridHeader.Col = 1
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = LoadPicture6()
            End If
        Next

    End Sub

    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click

        ' Toggles selection mode: column 0 is shown at width 500 with the select-all, clear-all
        ' and generate-exclusion buttons enabled, or hidden again with those buttons disabled.
        If idEvExcl Then
            GridHeader.ColWidth(0) = 0

            GridHeader.ScrollBars = VBLibrary.MSFlexGridLib.ScrollBarsSettings.flexScrollBarBoth
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
            idEvExcl = False
        Else
            GridHeader.ColWidth(0) = 500
            GridHeader.ScrollBars = VBLibrary.MSFlexGridLib.ScrollBarsSettings.flexScrollBarBoth
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If

    End Sub


    '----------------------------------------------
    ' Rotina...: cmdExportacao_Click
    ' Objetivo.: Trata Envio do Evento ao Ambiente eSocial
    '----------------------------------------------
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click

        ' The privilege is checked here and again inside pGeraXML1270.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, gAtualiza) Then
            Exit Sub
        End If

        Call pGeraXML1270()

    End Sub

    ' ----------------------------------------------------
    Private Sub pGeraXML1270()
        ' ----------------------------------------------------

        Dim aRemunAvNP() As HGeraXML.NS_evtContratAvNP.EvtContratAvNPRemunAvNP
        Dim iRcAssina As Short
        Dim dVlrProgresso As Double
        Dim gravaXML As Boolean
        Dim sSql As String = ""
        Dim oRs As Recordset = Nothing
        Dim s1270 As Object = Nothing
        Dim oGeraXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
        Dim oAssinaXML As New HAssinaXML.ClsAssinaXML
        Dim iRc As Short = 0
        Dim sMensGeraXML As String = ""
        Dim iqdeRegs As Integer
        Dim Jx As Short
        Dim iQtdRemun As Integer
        Dim sAmbAtu As String = ""

        ' Errors are reported with Erl and close the progress window; rows already marked 'S' keep
        ' their mark.
        On Error GoTo Trata_Erro

        ' Valida Privilegio de Acesso
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, gAtualiza) Then
            Exit Sub
        End If

        ' *** CABEÇALHO XML ***
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        ' VERIFICA IDENTIFICAÇÃO DE AMBIENTE DA EMPRESA 
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            .MontaSet()
            ' A missing parameter 630 gives environment "0", which selects every row of the
            ' generation whether exported or not; only "1" leaves out rows already marked 'S'.
            If .Retorno = 0 Then
                sAmbAtu = .FilConteudoParam
            Else
                sAmbAtu = "0"
            End If
        End With

        ' ESO_ContaReg counts the rows to send for the generation named by the list entry; the
        ' count sizes the progress step, so 50 rows give 2 per row, and a zero count leaves the
        ' step at 0.
        iqdeRegs = ESO_ContaReg(Strings.Left(lstLista.Text, 10), Mid(lstLista.Text, 13 + 1, 8), _
                                     HSIS.CodEmpresa, "ESO_S1270_CAD_TRAB_AVUL_NP", sAmbAtu)

        If iqdeRegs Then
            dVlrProgresso = CDbl(100 / iqdeRegs)
        End If

        ' Monta SQL
        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_S1270_CAD_TRAB_AVUL_NP "
        ' The @ and $[...] markers are left in the text for oSQL.CR_Traduz, which produces the
        ' statement actually run; a failed translation shows the message and exits before any file
        ' is made.
        sSql = sSql & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
        sSql = sSql & " AND HoraGeracao = $[" & Mid(lstLista.Text, 13 + 1, 8) & "]"
        sSql = sSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        sSql = sSql & " AND Evento = $[S-1270]"
        If sAmbAtu = "1" Then
            sSql = sSql & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If
        ' Ordering by idEvento is what lets the loop below treat consecutive rows with the same
        ' idEvento as one event.
        sSql = sSql & " ORDER BY idEvento, nrInscContr"
        If oSQL.CR_Traduz(sSql) Then
            oRs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
        Else
            iRc = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet")
            Exit Sub
        End If

        ' Rows are grouped by idEvento, one S-1270 event per group. The header (id, rectification,
        ' period, environment, employer) is taken from the group's first row, and its rows,
        ' ordered by nrInscContr, fill remunAvNP.
        Jx = 0
        ' gravaXML starts False when nothing is selected, so an empty generation ends with the
        ' no-files message.
        gravaXML = Not oRs.EOF
        Do Until oRs.EOF
            s1270 = New HGeraXML.NS_evtContratAvNP.eSocial
            s1270.evtContratAvNP.id = If(IsNull6(oRs.Fields("idEvento").Value), "", oRs.Fields("idEvento").Value)
            ' NULL fields fall back to 0 or empty text throughout; the receipt is sent only when
            ' indRetificacao is 2 and is otherwise set to Empty6.
            s1270.evtContratAvNP.ideEvento.indRetif = If(IsNull6(oRs.Fields("indRetificacao").Value), 0, oRs.Fields("indRetificacao").Value)

            If Not IsNull6(oRs.Fields("indRetificacao").Value) AndAlso oRs.Fields("indRetificacao").Value = 2 Then
                s1270.evtContratAvNP.ideEvento.nrRecibo = If(IsNull6(oRs.Fields("nrRecibo").Value), "", oRs.Fields("nrRecibo").Value)
            Else
                s1270.evtContratAvNP.ideEvento.nrRecibo = Empty6
            End If

            s1270.evtContratAvNP.ideEvento.indApuracao = If(IsNull6(oRs.Fields("indApuracao").Value), 0, oRs.Fields("indApuracao").Value)
            s1270.evtContratAvNP.ideEvento.perApur = If(IsNull6(oRs.Fields("perApuracao").Value), "", oRs.Fields("perApuracao").Value)

            s1270.evtContratAvNP.ideEvento.tpAmb = If(IsNull6(oRs.Fields("tpAmb").Value), 0, oRs.Fields("tpAmb").Value)
            s1270.evtContratAvNP.ideEvento.procEmi = If(IsNull6(oRs.Fields("procEmi").Value), 0, oRs.Fields("procEmi").Value)
            s1270.evtContratAvNP.ideEvento.verProc = If(IsNull6(oRs.Fields("verProc").Value), "", oRs.Fields("verProc").Value)

            s1270.evtContratAvNP.ideEmpregador.tpInsc = If(IsNull6(oRs.Fields("tpInscricao").Value), 0, oRs.Fields("tpInscricao").Value)
            s1270.evtContratAvNP.ideEmpregador.nrInsc = If(IsNull6(oRs.Fields("nrInscricao").Value), "", oRs.Fields("nrInscricao").Value)

            ' The array restarts with a single element for each event, so remuneration rows never
            ' carry over from one event to the next.
            Redim6(aRemunAvNP, 0, 0)
            iQtdRemun = 0
            ' Stops at end of data or at the first row whose idEvento, with NULL read as empty
            ' text, differs from the header's id.
            Do Until oRs.EOF OrElse ("" & oRs.Fields("idEvento").Value) <> s1270.evtContratAvNP.id
                Jx = Jx + 1
                ' The first row fills element 0 and each further row appends one element at the
                ' end, so after n rows the upper bound is n - 1.
                If iQtdRemun > 0 Then
                    RedimPreserve6(aRemunAvNP, 0, UBound6(aRemunAvNP, 1) + 1)
                End If
                iQtdRemun = iQtdRemun + 1
                aRemunAvNP(UBound6(aRemunAvNP, 1)).tpInsc = If(IsNull6(oRs.Fields("tpInscContr").Value), 0, oRs.Fields("tpInscContr").Value)
                aRemunAvNP(UBound6(aRemunAvNP, 1)).nrInsc = If(IsNull6(oRs.Fields("nrInscContr").Value), "", oRs.Fields("nrInscContr").Value)
                aRemunAvNP(UBound6(aRemunAvNP, 1)).codLotacao = If(IsNull6(oRs.Fields("codLotacaoContr").Value), "", oRs.Fields("codLotacaoContr").Value)

                aRemunAvNP(UBound6(aRemunAvNP, 1)).vrBcCp00 = If(IsNull6(oRs.Fields("vrBcCp00").Value), 0, oRs.Fields("vrBcCp00").Value)
                aRemunAvNP(UBound6(aRemunAvNP, 1)).vrBcCp15 = If(IsNull6(oRs.Fields("vrBcCp15").Value), 0, oRs.Fields("vrBcCp15").Value)
                aRemunAvNP(UBound6(aRemunAvNP, 1)).vrBcCp20 = If(IsNull6(oRs.Fields("vrBcCp20").Value), 0, oRs.Fields("vrBcCp20").Value)
                aRemunAvNP(UBound6(aRemunAvNP, 1)).vrBcCp25 = If(IsNull6(oRs.Fields("vrBcCp25").Value), 0, oRs.Fields("vrBcCp25").Value)
                aRemunAvNP(UBound6(aRemunAvNP, 1)).vrBcCp13 = If(IsNull6(oRs.Fields("vrBcCp13").Value), 0, oRs.Fields("vrBcCp13").Value)
                aRemunAvNP(UBound6(aRemunAvNP, 1)).vrBcFgts = If(IsNull6(oRs.Fields("vrBcFgts").Value), 0, oRs.Fields("vrBcFgts").Value)
                aRemunAvNP(UBound6(aRemunAvNP, 1)).vrDescCP = If(IsNull6(oRs.Fields("vrDescCP").Value), 0, oRs.Fields("vrDescCP").Value)

                ' Jx counts rows across all events, so the bar advances continuously through the
                ' whole generation rather than restarting per event.
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CInt(Jx * dVlrProgresso))

                oRs.MoveNext()

            Loop
            s1270.evtContratAvNP.remunAvNP = aRemunAvNP

            ' The output folder must be set; without it the run stops after the first event is
            ' built and before any file or update.
            If gCaminhoGeraXMLeSocial = "" Then
                MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
                oProgresso.CR_Termina()
                Exit Sub
            End If

            ' The folder is created when Dir6 does not find it, before the first file is written.
            If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                MkDir(gCaminhoGeraXMLeSocial)
            End If

            ' Caminho que será gerado o arquivo xml
            oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial

            ' Efetua chamada de rotina para geração do XML
            iRc = oGeraXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.SAXCom, s1270)

            ' Signing runs only after a successful generation and receives the folder plus S1270_
            ' and the event id with .xml, together with the certificate serial and path.
            If iRc = 0 Then
                ' Rotina que assina o XML
                iRcAssina = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S1270_" & s1270.evtContratAvNP.id & ".xml", vSerialCertificado, vCaminhoCertificado)
            End If

            ' gravaXML stays True only when both generation and signing return 0 for every event.
            ' The message collects the event id with the HGERA or HASSINA return code.
            If iRc <> 0 Then
                gravaXML = False
                sMensGeraXML = sMensGeraXML & " " & s1270.evtContratAvNP.id & " - HGERA " & iRc
            ElseIf iRcAssina <> 0 Then
                gravaXML = False
                sMensGeraXML = sMensGeraXML & " " & s1270.evtContratAvNP.id & " - HASSINA " & iRcAssina
            Else
                ' atualiza status de todos os eventos selecionados para 'S'=status processando registro
                sSql = ""
                sSql = sSql & " UPDATE ESO_S1270_CAD_TRAB_AVUL_NP SET "
                sSql = sSql & " Exportado = $[S] "
                sSql = sSql & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
                sSql = sSql & " AND HoraGeracao = $[" & Mid(lstLista.Text, 13 + 1, 8) & "]"
                sSql = sSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                sSql = sSql & " AND Evento = $[S-1270]"
                ' Only rows carrying this event's idEvento are marked 'S'.
                sSql = sSql & " AND idEvento = $[" & s1270.evtContratAvNP.id & "]"

                ' A translation failure shows the error and ends the run; events handled earlier
                ' keep their 'S' mark while the current one does not.
                If oSQL.CR_Traduz(sSql) Then
                    HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , -1)
                Else
                    iRc = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet")
                    oProgresso.CR_Termina()
                    Exit Sub
                End If
            End If

        Loop

        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        DoEvents6()

        ' The success message and the CR_f77CtrGerEventoSet call happen once, after every event;
        ' otherwise the collected ids and codes are shown.
        If gravaXML Then
            MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)
            ' grava o ESO_Controle_Evento_Periodo
            oModObj.CR_f77CtrGerEventoSet("S-1270")
        Else
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMensGeraXML, MsgBoxStyle.Exclamation)
        End If

        oRs = Nothing
        Exit Sub

Trata_Erro:
        iRc = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl())
        oProgresso.CR_Termina()

    End Sub

    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click

        Dim i As Short
        Dim X As Double
        ' Creating exclusions requires the update privilege from lsUsrPrivInd.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, gAtualiza) Then
            Exit Sub
        End If
        ' The same one-second wait as in cmdAtualizacao_Click gives these exclusion records a date
        ' and time distinct from a run just before.
        X = Timer6()
        Dim dData As Date
        Dim sHora As String = ""
        Do While Timer6() <= X + 1 AndAlso Timer6() >= X
            System.Threading.Thread.Sleep(10)
        Loop
        dData = CDate(Format6(Today, "dd/mm/yyyy"))
        sHora = Format6(TimeOfDay, "hh:mm:ss")

        Dim j As Short
        Dim gerouEvento As Boolean = False
        ' Only rows whose column 0 shows picOk.Picture count; i tallies them for the final message
        ' or refresh.
        For j = 1 To GridHeader.Rows - 1
            GridHeader.Row = j
            GridHeader.Col = 0
            If (GridHeader.CellPicture Is picOk.Picture) Then
                i = i + 1
                With oEsoS1270
                    ' The record keys are read from columns 1-5 of GridHeader.RowSel, with
                    ' competence turned from 0000/00 back into yyyymm.
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & Strings.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2)
                    .NroFilial = Val(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                    .TotalSet = True
                    .MontaSet()
                    If .Retorno = 0 Then
                        ' The exclusion copies environment, version, employer and period from the
                        ' S-1270 record and takes nrReciboRetorno as the receipt of the event to
                        ' exclude; it is saved only when BuscaChave finds none, after receiving
                        ' its own S-3000 idEvento.
                        With oExclEventos
                            .DataGeracao = dData
                            .HoraGeracao = sHora
                            .CodEmpresa = oEsoS1270.CodEmpresa
                            .NroFilial = oEsoS1270.NroFilial
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = oEsoS1270.Evento
                            .versao = oEsoS1270.verProc
                            .tpAmb = oEsoS1270.tpAmb
                            .procEmi = oEsoS1270.procEmi
                            .verProc = oEsoS1270.verProc
                            .tpInscricao = oEsoS1270.tpInscricao
                            .nrInscricao = oEsoS1270.nrInscricao
                            .nrReciboEvento = oEsoS1270.nrReciboRetorno
                            .cpfTrab = ""
                            .nisTrab = ""
                            .indApuracao = 0
                            .perApuracao = oEsoS1270.perApuracao
                            .nrReciboRetorno = ""
                            If Not .BuscaChave() Then
                                .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                .Salva(1)
                                gerouEvento = True
                            End If
                        End With
                        ' Every S-1270 record in the set is then marked Exportado 'E', which keeps
                        ' it out of the delete that cmdAtualizacao_Click runs before regenerating.
                        Do Until .Retorno <> 0
                            .BuscaChave()
                            .Exportado = "E"
                            .Salva(2)
                            .LeProximo()
                        Loop
                    End If
                End With
            End If
        Next j

        ' The message points to the S-3000 screen for sending, since this routine only writes the
        ' exclusion records.
        If gerouEvento = True Then
            MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
        End If

        If i = 0 Then
            MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
        Else
            ' With at least one marked row, the grid is reloaded so the 'E' marks show.
            CmdBusca_Click()
        End If

    End Sub

    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click


        Dim Ix As Short
        Dim mNumRecibo As Boolean = False

        ' Rows with an empty date column (header, spacer, filler) are passed over without a
        ' message.
        For Ix = 1 To GridHeader.Rows - 1
            GridHeader.Row = Ix

            If Trim(GridHeader.TextMatrix(GridHeader.Row, 1)) <> "" Then
                ' A row is marked only if Exportado in column 8 is 'S' and the return receipt in
                ' column 35 is filled; the first refusal shows one message and mNumRecibo
                ' suppresses the rest.
                If GridHeader.TextMatrix(GridHeader.Row, 8) <> "S" Or GridHeader.TextMatrix(GridHeader.Row, 35) = "" Then
                    If mNumRecibo = False Then
                        MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                        mNumRecibo = True
                    End If
                Else
                    GridHeader.Col = 0
                    GridHeader.CellPicture = picOk.Picture
                End If
            End If
        Next

    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        '-------------------------------------------------------------------------------------
        ' Rotina...: Trata Botoes do ToolBar
        '-------------------------------------------------------------------------------------

        On Error GoTo Trata_Erro

        ' Dispatches on Button.Key; any error in a branch is reported by Trata_Erro and ends at
        ' Trata_Sai.
        Select Case Button.Key

            Case "SAI"
                Me.Close()
                Exit Sub

            Case "EDITA"

                ' Editing unlocks the four boxes and clears iExclGeracao, so a later delete
                ' targets the selected grid row.
                Call sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211360")
                iExclGeracao = False

            Case "CANCELA"


                ' Cancel clears and locks the boxes and resets the toolbar state.
                Call sLimpaCampos()

                Call sBloqueiaCampos(True)

                CRTBAR1.CR_SetBarra("2222200")

            Case "SALVA"
                '-----------------------------------
                ' Valida Privilegio
                '-----------------------------------
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, gAtualiza) Then
                    Exit Sub
                End If

                ' The four edit boxes overwrite IndExportacao, Exportado, indRetificacao and
                ' nrRecibo of the record keyed by the selected row; a non-numeric retification box
                ' makes CShort fail and Trata_Erro report it.
                With oEsoS1270
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & Strings.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2)

                    .NroFilial = Val(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .indRetificacao = CShort(txCampo(2).Text)
                    .nrRecibo = txCampo(3).Text
                    .TotalSet = True
                    .BuscaChave()
                    .Salva(2)

                    ' On success the change is audited, the grid reloaded and the toolbar's
                    ' Incluir button clicked.
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S1260 Mensal Com. Produção/Edita/Empresa " & .CodEmpresa & " /Filial " & CStr(.NroFilial))
                        Call CmdBusca_Click()
                        Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crIncluir)
                    End If
                End With

            Case "EXCLUI"

                ' Deleting requires the exclusion privilege rather than the update privilege.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, gExclusao) Then
                    Exit Sub
                End If

                ' iExclGeracao is True after a list click, so the confirmation names the whole
                ' generation and Exclui gets the keys of the list entry, else of the selected row.
                If iExclGeracao Then
                    If MsgBox6(" Você confirma a exclusão de toda geração Data: " & Strings.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 13 + 1, 8), vbQuestion + vbYesNo + vbDefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then
                        Exit Select
                    End If
                Else
                    ' For a single row, the confirmation from CR_Msg must return Yes.
                    If oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then
                        Exit Select
                    End If
                End If
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                With oEsoS1270
                    If iExclGeracao Then
                        ' The generation picked in the list, "date - time - branch" as
                        ' sCarregaTelaId reads it.
                        .DataGeracao = Strings.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 13 + 1, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = txeCompet.ClipText
                        .NroFilial = Val(Mid(lstLista.Text, 24 + 1, 4))
                    Else
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & Strings.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2)

                        .NroFilial = Val(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                    End If
                    ' On success the deletion is audited, the boxes cleared and the grid redrawn
                    ' empty.
                    .Exclui()
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S1270 Mensal Com. Produção/Exclui/Empresa " & .CodEmpresa & " /Filial " & CStr(.NroFilial))
                        Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crIncluir)
                        Call sLimpaCampos()  'LIMPA CAMPOS
                        Call sMontaGrid()    'NOVO
                    End If
                End With
                ' The flag is reset and the list reloaded so a removed generation disappears from
                ' lstLista.
                iExclGeracao = False
                Call sCarregaLista()

        End Select

Trata_Sai:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Trata_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação")
        Resume Trata_Sai

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = FMDI.Icon
        Me.Top = 45
        Me.Left = 45

        ' All privilege checks on the form use this entry.
        lsUsrPrivInd = L_LIB.P_Priv.CtrTraAvNP

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)

        CRTBAR1.CR_SetBarra("2222200")

        ' Each data object gets the shared connection and class here, before any handler can use
        ' it.
        With oEsoS1270
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With

        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oExclEventos
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        ' Draws the empty grid, locks the four boxes and sets their lengths.
        Call sMontaGrid()

        Call sBloqueiaCampos(True)

        Call sDefineTamCampo()

        ' The default competence is the current year and zero-padded month; setting the text
        ' raises txeCompet_Change, which loads lstLista.
        txeCompet.Text = Year(Today) & Format6(Month(Today), "0#")

    End Sub

    Private Sub GridHeader_Click() Handles GridHeader.Click

        On Error GoTo Trata_Erro

        With GridHeader

            '-------------------------------------------------------
            '   CLICK DE OPCAO DE SELECAO
            '-------------------------------------------------------
            .Col = 1
            ' Column 1 is empty on header, spacer and filler rows; those disable the exclusion
            ' button and click Incluir instead of loading a record.
            If Trim(.Text) = "" Then
                cmdExcluiEvento.Enabled = False

                Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crIncluir)
                Exit Sub
            Else
                Call sLimpaCampos()
                cmdExcluiEvento.Enabled = True

                ' In selection mode the mark toggles by comparing picture handles, but only rows
                ' exported ('S' in column 8) with a return receipt in column 35 accept it; any
                ' other row is cleared and a message shown.
                If idEvExcl And cmdExcluiEvento.Enabled = True Then
                    GridHeader.Col = 1
                    If GridHeader.Text = "" Then Exit Sub
                    If GridHeader.TextMatrix(GridHeader.RowSel, 8) <> "S" Or GridHeader.TextMatrix(GridHeader.RowSel, 35) = "" Then
                        MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                        GridHeader.Col = 0
                        GridHeader.CellPicture = LoadPicture6()
                    Else
                        GridHeader.Col = 0
                        If GetPictureHandle6(GridHeader.CellPicture) = GetPictureHandle6(picOk.Picture) Then
                            GridHeader.CellPicture = LoadPicture6()
                        Else
                            GridHeader.CellPicture = picOk.Picture
                        End If
                    End If
                End If

            End If

        End With

        ' The selected row's keys load that single record into the four edit boxes; CShort on the
        ' branch column throws on non-numeric text, which Trata_Erro reports.
        With oEsoS1270
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .Competencia = Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & Strings.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2)
            .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
            .TotalSet = False
            Call .MontaSet()

            If .Retorno <> 0 Then
                Exit Sub
            End If

            txCampo(0).Text = .IndExportacao
            txCampo(1).Text = .Exportado
            txCampo(2).Text = .indRetificacao
            txCampo(3).Text = .nrRecibo

            CRTBAR1.CR_SetBarra("2122200")

        End With

Trata_Sai:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:

        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click")
        Resume Trata_Sai
        Resume

    End Sub


    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick

        With GridHeader
            '-------------------------------------------------------
            '   CLICK DE OPCAO DE SELECAO
            '-------------------------------------------------------
            .Col = 1
            If Trim(.Text) = "" Then
                Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crIncluir)
                Exit Sub
            End If

            ' Column 11 holds idEvento, passed to f77ESOPainelComunicacaoResumo, which Show(1)
            ' opens modally; after it closes, the form enters edit mode as EDITA does.
            .Col = 11
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 1

            f77ESOPainelComunicacaoResumo.Show(1)
        End With

        Call sBloqueiaCampos(False)
        Call CRTBAR1.CR_SetBarra("2211360")
        iExclGeracao = False

    End Sub

    Private Sub lstLista_Click() Handles lstLista.Click

        ' A list click leaves selection mode and disables the row buttons, then loads the
        ' generation through CmdBusca_Click, which enables export when rows exist, and sets
        ' iExclGeracao so EXCLUI removes the whole generation.
        Call sLimpaCampos()
        idEvExcl = False
        cmdExcluiEvento.Enabled = False
        cmdSelecionaTodos.Enabled = False
        cmdDesmarcaTodos.Enabled = False
        cmdGeraExclEvento.Enabled = False
        cmdExportacao.Enabled = False

        'Se existe registro carregar grid
        If lstLista.ListCount > 0 Then
            Call CmdBusca_Click()
            Call CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If
    End Sub

    Private Sub txeCompet_Change() Handles txeCompet.Change
        ' Every edit of the competence reloads the list and clears the grid, so both refer to the
        ' competence typed.
        sCarregaLista()
    End Sub

    '-------------------------------------------------
    'Carrega Lista de Geracao
    '-------------------------------------------------
    Private Sub sCarregaLista()

        Dim sSQL As String = ""
        Dim pos As Short
        Dim iAno As Short
        Dim iMes As Short
        Dim sCompet As String = ""
        Dim iLimite As Short
        Dim odRs As ADODB.Recordset
        Dim dData As Object = Nothing

        On Error GoTo Trata_Erro
        ' inicializa
        cmdExportacao.Enabled = False
        ' Export and whole-generation delete are turned off and the grid cleared first; an
        ' incomplete or invalid competence then leaves an empty grid while lstLista keeps its
        ' earlier entries.
        iExclGeracao = False
        sMontaGrid()

        If Len6(txeCompet.ClipText) <> 6 Then
            GoTo Trata_Sai
        End If

        sCompet = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)
        If oLib.CR_fValidaCompetencia(sCompet) <> CRLib80.crEnumValCompetencia.crValidou Then
            X = oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo Trata_Sai
        End If

        iAno = Strings.Left(txeCompet.ClipText, 4)
        iMes = Strings.Right(txeCompet.ClipText, 2)
        ' dData ends as the last day of the month; only its year and zero-padded month reach the
        ' query, so it filters the same yyyymm as typed.
        dData = Format6("01" & "/" & Format6(iMes, "0#") & "/" & CStr(iAno), "dd/mm/yyyy")
        iLimite = oLib.CR_fUltimoDiaMes(iMes, iAno)
        dData = Format6(CStr(iLimite) & "/" & Format6(iMes, "0#") & "/" & CStr(iAno), "dd/mm/yyyy")

        lstLista.Clear()
        ' Distinct date, time and branch give one entry per branch per generation, newest first,
        ' limited to the environment in gTipoAmbAtualeSocial.
        sSQL = "SELECT" _
          & " distinct DataGeracao, HoraGeracao, NroFilial" _
          & " FROM ESO_S1270_CAD_TRAB_AVUL_NP" _
          & " WHERE CodEmpresa = ?" _
          & " AND Competencia = " & Year(dData) & Format6(Month(dData), "0#") _
          & " AND tpAmb = " & gTipoAmbAtualeSocial _
          & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
        odRs = fExecutaSQL(sSQL, HSIS.CodEmpresa)
        If odRs.EOF Then
            GoTo Trata_Sai
        End If
        pos = 0
        While Not odRs.EOF
            ' Entries read "date - time - branch" with the branch padded by 000#, so 3 becomes
            ' 0003; sCarregaTelaId, CmdBusca_Click, pGeraXML1270 and EXCLUI slice this text by
            ' position.
            lstLista.AddItem(odRs.Fields("DataGeracao").Value & " - " & _
                             odRs.Fields("HoraGeracao").Value & " - " & _
                             Format6(odRs.Fields("NroFilial").Value, "000#"))
            odRs.MoveNext()
            pos = pos + 1
        End While

Trata_Sai:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaAdmissao")
        Resume Trata_Sai

    End Sub

    '----------------------------------------------
    'Executa comando SQL com um parametro texto
    '----------------------------------------------
    Private Function fExecutaSQL(ByVal sSql As String, ByVal sValor As String) As Recordset

        ' Binds sValor as the single adVarChar input parameter, and every caller here has exactly
        ' one ? placeholder. The size is Len but at least 1, so an empty value still creates a
        ' parameter, and "" & sValor turns Nothing into empty text.
        Dim oCmd As New ADODB.Command

        oCmd.ActiveConnection = HSIS.BDConexao
        oCmd.CommandType = CommandTypeEnum.adCmdText
        oCmd.CommandText = sSql
        oCmd.Parameters.Append(oCmd.CreateParameter("pValor", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Math.Max(Len(sValor), 1), "" & sValor))
        fExecutaSQL = oCmd.Execute()

    End Function

    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus

        ' Selects the first seven characters on focus so typing replaces the shown competence.
        txeCompet.SelStart = CInt(0)
        txeCompet.SelLength = CInt(7)

    End Sub

    '----------------------------------------------
    'Bloqueia / Desbloqueia Campos do Formulario
    '----------------------------------------------
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)

        Dim iNx As Short

        ' pTipo True locks all four edit boxes and False unlocks them; no other control is
        ' touched.
        For iNx = 0 To 3
            txCampo(iNx).Locked = pTipo
        Next

    End Sub

    '----------------------------------------------
    'Define Tamanho dos campos
    '----------------------------------------------
    Public Sub sDefineTamCampo()

        ' The first three boxes take one character each (export flag, exported flag,
        ' retification), and the receipt box takes up to 36.
        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(2).MaxLength = 1
        txCampo(3).MaxLength = 36

    End Sub

    '----------------------------------------------
    'Limpa Campos do Formulario
    '----------------------------------------------
    Private Sub sLimpaCampos()

        Dim iNx As Short
        For iNx = 0 To 3
            txCampo(iNx).Text = ""
        Next iNx

    End Sub

    '----------------------------------------------
    'Monta titulos do Grid
    '----------------------------------------------
    Public Sub sMontaGrid()

        With GridHeader
            .Clear()

            ' Rows fill the grid height at 230 per row; column 0 starts at width 0 and becomes
            ' visible only when cmdExcluiEvento_Click turns selection mode on.
            .Rows = CInt(GridHeader.Height / 230)
            .Row = CInt(0)
            ' The 36 columns match the 36 values CmdBusca_Click adds to each row.
            .Cols = 36

            ' Limpa Coluna 00
            .Col = 0
            .ColWidth(0) = 0
            .FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
            .Text = ""
            ' MergeCol is on for columns 0-21 and off for 22-35.
            .MergeCol(0) = True

            ' Coluna 01
            .Col = 1
            .ColWidth(1) = 1000
            .FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Data"
            .MergeCol(1) = True

            ' Coluna 02
            .Col = 2
            .ColWidth(2) = 1000
            .FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Hora"
            .MergeCol(2) = True

            ' Coluna 03
            .Col = 3
            .ColWidth(3) = 1000
            .FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Cód.Emp."
            .MergeCol(3) = True


            ' Coluna 04
            .Col = 4
            .ColWidth(4) = 1200
            .FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Competência"
            .MergeCol(4) = True

            ' Coluna 05
            .Col = 5
            .ColWidth(5) = 1000
            .FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Nro.Filial"
            .MergeCol(5) = True

            ' Coluna 06
            .Col = 6
            .ColWidth(6) = 4000
            .FixedAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Nome Filial"
            .MergeCol(6) = True

            ' Coluna 07
            .Col = 7
            .ColWidth(7) = 800
            .FixedAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Selec."
            .MergeCol(7) = True

            ' Coluna 08
            .Col = 8
            .ColWidth(8) = 800
            .FixedAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Exportado"
            .MergeCol(8) = True

            ' Coluna 09
            .Col = 9
            .ColWidth(9) = 800
            .FixedAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Evento"
            .MergeCol(9) = True

            ' Coluna 10
            .Col = 10
            .ColWidth(10) = 0
            .FixedAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = ""
            .MergeCol(10) = True

            ' Coluna 11
            .Col = 11
            .ColWidth(11) = 3500
            .FixedAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Id.Evento"
            .MergeCol(11) = True

            ' Coluna 12
            .Col = 12
            .ColWidth(12) = 1600
            .FixedAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Ind.Apuração"
            .MergeCol(12) = True

            ' Coluna 13
            .Col = 13
            .ColWidth(13) = 1500
            .FixedAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Período Apuração"
            .MergeCol(13) = True

            ' Coluna 14
            .Col = 14
            .ColWidth(14) = 1500
            .FixedAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Retificação"
            .MergeCol(14) = True

            ' Coluna 15
            .Col = 15
            .ColWidth(15) = 4000
            .FixedAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Nro.Recibo"
            .MergeCol(15) = True

            ' Coluna 16
            .Col = 16
            .ColWidth(16) = 1200
            .FixedAlignment(16) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(16) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Id.Ambiente"
            .MergeCol(16) = True

            ' Coluna 17
            .Col = 17
            .ColWidth(17) = 1200
            .FixedAlignment(17) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(17) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Proc.Emissão"
            .MergeCol(17) = True

            ' Coluna 18
            .Col = 18
            .ColWidth(18) = 0
            .FixedAlignment(18) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(18) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = ""
            .MergeCol(18) = True

            ' Coluna 19
            .Col = 19
            .ColWidth(19) = 1800
            .FixedAlignment(19) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(19) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Versão Proc.Emissão"
            .MergeCol(19) = True

            ' Coluna 20
            .Col = 20
            .ColWidth(20) = 1200
            .FixedAlignment(20) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(20) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Tp.Inscr."
            .MergeCol(20) = True

            ' Coluna 21
            .Col = 21
            .ColWidth(21) = 1400
            .FixedAlignment(21) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(21) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Nr.Inscrição"
            .MergeCol(21) = True

            ' Coluna 22
            .Col = 22
            .ColWidth(22) = 1400
            .FixedAlignment(22) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(22) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Tp.Inscr.Contr."
            .MergeCol(22) = False

            ' Coluna 23
            .Col = 23
            .ColWidth(23) = 1800
            .FixedAlignment(23) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(23) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Nr.Inscrição Contr."
            .MergeCol(23) = False

            ' Coluna 24
            .Col = 24
            .ColWidth(24) = 1800
            .FixedAlignment(24) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(24) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Cód. Lotação Contr."
            .MergeCol(24) = False

            ' Coluna 25
            .Col = 25
            .ColWidth(25) = 2000
            .FixedAlignment(25) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(25) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = "Base Cálc.Contr.Prev."
            .MergeCol(25) = False

            ' Coluna 26
            .Col = 26
            .ColWidth(26) = 2000
            .FixedAlignment(26) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(26) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = "Base Cálc.Contrb.Prev.15"
            .MergeCol(26) = False

            ' Coluna 27
            .Col = 27
            .ColWidth(27) = 2000
            .FixedAlignment(27) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(27) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = "Base Cálc.Contrb.Prev.20"
            .MergeCol(27) = False

            ' Coluna 28
            .Col = 28
            .ColWidth(28) = 2000
            .FixedAlignment(28) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(28) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = "Base Cálc.Contrb.Prev.25"
            .MergeCol(28) = False

            ' Coluna 29
            .Col = 29
            .ColWidth(29) = 2000
            .FixedAlignment(29) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(29) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = "Base Cálc.Contrb.Prev.13"
            .MergeCol(29) = False

            ' Coluna 30
            .Col = 30
            .ColWidth(30) = 2000
            .FixedAlignment(30) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(30) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = "Base Cálc.FGTS"
            .MergeCol(30) = False

            ' Coluna 31
            .Col = 31
            .ColWidth(31) = 2000
            .FixedAlignment(31) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(31) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = "Vlr.Contrib.Descontada"
            .MergeCol(31) = False

            ' Coluna 32
            .Col = 32
            ' Columns 32-34 are hidden with width 0 and receive the raw contractor type, number
            ' and lotação code; columns 10 and 18 are hidden the same way.
            .ColWidth(32) = 0
            .FixedAlignment(32) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(32) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = ""
            .MergeCol(32) = False
            ' Coluna 33
            .Col = 33
            .ColWidth(33) = 0
            .FixedAlignment(33) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(33) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = ""
            .MergeCol(33) = False
            ' Coluna 34
            .Col = 34
            .ColWidth(34) = 0
            .FixedAlignment(34) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(34) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = ""
            .MergeCol(34) = False
            ' Coluna 35
            .Col = 35
            ' Column 35 shows nrReciboRetorno, which the selection checks require before a row can
            ' be marked for exclusion.
            .ColWidth(35) = 4000
            .FixedAlignment(35) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(35) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Nro. Recibo Retorno"
            .MergeCol(35) = False
        End With

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' Clearing midEvento stops Form_Activate from reselecting the event the next time the form
        ' is shown.
        midEvento = ""
        oEmp = Nothing

    End Sub

End Class
