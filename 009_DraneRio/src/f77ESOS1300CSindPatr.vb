' Generates, lists, edits, deletes and exports the eSocial S-1300 union contribution records of
' the current company, one competence at a time (yyyymm, or yyyy13 for the 13th salary).
' Generation copies the responsible branch's rows from ESO_CONTR_SIND_PATRONAL into
' ESO_S1300_CONTR_SIND_PATRON and stamps each run with a DataGeracao and HoraGeracao pair.
' sCarregaLista shows those runs in lstLista as "date - time - branch" text, and CmdBusca_Click
' fills the 28-column GridHeader from the run that is picked there. The grid rows feed the edit
' fields, the toolbar save and delete, the S-3000 exclusion generation and the signed XML export.
' All of these go through the one shared oEsoS1300 record object, and each handler sets its key
' fields before calling it. Changing the competence always clears the grid, and for a valid
' six-digit value it also rebuilds the list, so a run must be picked again before export.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports VBLibrary.MSMask
Imports VBLibrary.MSFlexGridLib
Imports VBLibrary.MSFlexGridLib.AlignmentSettings
Imports VBLibrary.MSFlexGridLib.ScrollBarsSettings
Imports VBLibrary
Imports ADODB

Friend Class f77ESOS1300CSindPatr
    Inherits VBLibrary.VB6Form
    '---------------------------------------------------------------------------------------
    ' Module    : f77ESOS1300CSindPatr
    ' DateTime  : 30/06/2016 16:26
    ' Purpose   : Contribuição sindical patronal
    '---------------------------------------------------------------------------------------

    Private midEvento As String = ""
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    ''' <summary>
    ''' One record object shared by every handler. Each caller sets DataGeracao, HoraGeracao,
    ''' CodEmpresa, Competencia and NroFilial before MontaSet, BuscaChave, Salva or Exclui. Any
    ''' property a caller does not set keeps whatever the previous handler left in it.
    ''' </summary>
    Private oEsoS1300 As New o77EsoS1300CSindPatr
    ''' <summary>
    ''' Created fresh at the start of each generation run, shown at its end and then set to Nothing.
    ''' It is Nothing between runs.
    ''' </summary>
    Private oResumo As CRResMgr80.CRGerenciadorResumos

    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas

    ''' <summary>
    ''' oFilial, oParFil and oExclEventos get their connection in Form_Load and must not be used
    ''' before it.
    ''' </summary>
    Private oFilial As New o76Filial
    Private oParFil As New o77ParametroFilialEsocial
    Private oExclEventos As New o77EsoExclEventos

    ''' <summary>
    ''' Privilege key loaded in Form_Load. Every include check passes it to CR_f76ChecaUsrPriv, and
    ''' so does the toolbar delete check.
    ''' </summary>
    Private lsUsrPrivInd As String = ""
    ''' <summary>
    ''' Filled from the company lookup during generation. Val of 1 takes the CNPJ path (tpInscricao
    ''' 1); any other value uses the branch CPF unchanged.
    ''' </summary>
    Private sTipoEmpresa As String = ""
    Private sNrInEmpresa As String = ""

    Private vtESIndCom() As TD_ESIndCom

    ''' <summary>
    ''' Branch number read from company eSocial parameter 1. Generation stops with a message when it
    ''' is 0, and export reads it again on its own.
    ''' </summary>
    Private iFilialResp As Short
    Private X As Short

    ''' <summary>
    ''' True while GridHeader column 0 (the check mark column) is visible. cmdExcluiEvento toggles
    ''' it, lstLista_Click resets it, and GridHeader_Click only toggles marks while it is set.
    ''' </summary>
    Private idEvExcl As Boolean
    ''' <summary>
    ''' Set only by lstLista_Click. When true, EXCLUI deletes the whole generation picked in the
    ''' list. EDITA, a grid double click, sCarregaLista and every delete attempt reset it.
    ''' </summary>
    Private iExclGeracao As Boolean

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
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_001, txCampo_000, txCampo_002, txCampo_003})
        opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_001, opRet_000})
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_000})
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Runs psSql on the shared connection, binding each value in psValores to the next ?
    ''' placeholder in order, and returns the open recordset to the caller. Every value is sent as
    ''' adVarChar text, so numeric columns rely on the database converting it.
    ''' </summary>
    Private Function fAbreConsulta(ByVal psSql As String, ByVal ParamArray psValores() As String) As ADODB.Recordset
        Dim loCmd As New ADODB.Command
        Dim liInd As Integer

        loCmd.ActiveConnection = HSIS.BDConexao
        loCmd.CommandText = psSql
        loCmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        ' With no values passed, UBound of the empty ParamArray is -1 and the loop adds no
        ' parameters.
        For liInd = 0 To UBound(psValores)
            ' Parameter size is the value length with a floor of 1, so an empty string still gets
            ' a positive varchar size. For example, "12" gets size 2 and "" gets size 1.
            loCmd.Parameters.Append(loCmd.CreateParameter("p" & liInd, ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(psValores(liInd))), psValores(liInd)))
        Next
        fAbreConsulta = loCmd.Execute()
    End Function

    ''' <summary>
    ''' Runs on every activation, not only the first, so returning to the form while midEvento is
    ''' set reselects its generation again.
    ''' </summary>
    Private Sub Form_Activate() Handles MyBase.Activate
        If midEvento <> "" Then
            sCarregaTelaId()
        End If
    End Sub
    ''' <summary>
    ''' Loads the S-1300 row for midEvento and selects every list entry whose date, time and branch
    ''' match that row. No match leaves the list untouched.
    ''' </summary>
    Private Sub sCarregaTelaId()
        Dim lsSql As String
        Dim lrAux As ADODB.Recordset

        lsSql = ""
        lsSql = lsSql & " SELECT *"
        lsSql = lsSql & " FROM ESO_S1300_CONTR_SIND_PATRON"
        lsSql = lsSql & " WHERE IdEvento = ?"
        lrAux = fAbreConsulta(lsSql, midEvento)

        If Not lrAux.EOF Then
            ' Setting the competence raises txeCompet_Change, which rebuilds lstLista for that
            ' competence. That is why the loop below can search the list without reloading it
            ' here.
            txeCompet.Text = lrAux!Competencia

            '--- Carrega lista 
            With lstLista
                Dim iAuxX As Integer
                For iAuxX = 0 To .ListCount - 1
                    ' List entries are "dd/mm/yyyy - hh:mm:ss - 0005" as built in sCarregaLista.
                    ' Characters 1-10 hold the date, 14-21 the time and 25-28 the zero-padded
                    ' branch, which Val turns back into 5.
                    If CDate(VB.Left(.List(iAuxX), 10)) = lrAux!DataGeracao AndAlso Mid(.List(iAuxX), 14, 8) = lrAux!HoraGeracao AndAlso Val(Mid(.List(iAuxX), 25, 4)) = lrAux!NroFilial Then
                        .Selected(iAuxX) = True
                    End If
                Next
            End With
        End If

    End Sub
    ''' <summary>
    ''' Generation run. After the checks, it deletes the competence's rows that are not exported,
    ''' copies the source contributions for the responsible branch under a new date and time stamp,
    ''' logs a summary and reloads the list. Every path after the summary is created ends at Prox,
    ''' which closes the progress bar and shows the summary.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        On Error GoTo TrataErro

        Dim lsSql As String
        Dim lrAux As ADODB.Recordset
        Dim liCont As Integer
        Dim lDblTempo As Double
        Dim ldtDataGer As Date
        Dim lhorGer As String
        Dim liCodEmp As Integer
        Dim liTotReg As Integer
        Dim liAnoAux As Integer
        Dim lsCompetAux As String
        Dim lsDataRef As String
        Dim lsNumFil As String
        Dim lsCNPJFil As String
        Dim lsRecAnt As String
        Dim lsTpAmb As String
        Dim lvNarquivoLog As Short

        If Not (CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivInclui, 0)) Then
            Exit Sub
        End If

        ' Stops without generating.
        If oModObj.CR_f77CtrGerEventoPrevio("S-1300") Then
            Exit Sub
        End If

        If lvNarquivoLog <> 0 Then
            FileClose(lvNarquivoLog)
        End If
        oResumo = Nothing

        ' The summary log is named "Log_S1300_" plus the four-digit station number. Station 7, for
        ' example, gives Log_S1300_0007.txt in the temp directory, matching the text written
        ' below.
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1300_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crRESNomeComNroEstacao
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1300"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            .CR_GravaTexto("Arquivo: " & (HSIS.DiretorioTemp & "Log_S1300_" & VB.Right("0000" & CStr(HSIS.NroEstacao), 4)) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' ClipText holds only the six mask digits, e.g. "202405", so Left 4 plus Right 2 rebuilds
        ' "202405" for the validator.
        lsCompetAux = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)

        ' Month 13 is not a calendar month, so it skips CR_fValidaCompetencia. Other months must
        ' pass it or the run stops at Prox.
        If VB.Right(txeCompet.ClipText, 2) <> "13" And oLib.CR_fValidaCompetencia(lsCompetAux) <> 0 Then
            Call oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo Prox
        End If

        ' From here the competence is the raw six-digit ClipText. It is used in the delete filter,
        ' the source query and each saved row.
        lsCompetAux = txeCompet.ClipText

        Dim lsTpApur As Short
        lsTpApur = 1
        ' perApuracao text: "202405" becomes "2024-05" with indApuracao 1, and "202413" becomes
        ' "2024-13" with indApuracao 2.
        lsDataRef = VB.Left(txeCompet.ClipText, 4) & "-" & VB.Right(txeCompet.ClipText, 2)
        If VB.Right(lsDataRef, 2) = "13" Then
            lsTpApur = 2
        End If

        ' Implicit string-to-integer conversion under Option Strict Off. For example, "202405"
        ' becomes 202405, which is then placed unquoted in the SQL.
        liAnoAux = lsCompetAux
        ' Waits one second before the generation time is read to the second.
        ' DataGeracao plus HoraGeracao identify a generation, so a run started right after another
        ' one still gets its own timestamp.
        System.Threading.Thread.Sleep(1000)

        ' Formatting Today to dd/mm/yyyy and back through CDate keeps only the date part. The time
        ' goes separately into lhorGer as hh:mm:ss text.
        ldtDataGer = CDate(VB6Methods.Format6(Today, "dd/mm/yyyy"))
        lhorGer = VB6Methods.Format6(TimeOfDay, "hh:mm:ss")
        liTotReg = 0

        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Contribuição Sindical Patronal (S-1300)"
            .CR_iTituloProcesso = "Processando..."
            Call .CR_SetProgresso("", 0)
        End With

        ' Company lookup only supplies the inscription type. A non-zero CR_Retorno ends the run
        ' with nothing deleted or written.
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno <> 0 Then
                GoTo Prox
            End If

            sTipoEmpresa = .CR_TipoEmpresa
        End With

        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        If iFilialResp = 0 Then
            MsgBox("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            GoTo Prox
        End If

        ' Reads the responsible branch's document. Type 1 takes CGCCompleto and other types take
        ' CPFNumero. If the branch is not found, lsCNPJFil stays empty.
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                If Val(sTipoEmpresa) = 1 Then
                    lsCNPJFil = .CGCCompleto
                Else
                    lsCNPJFil = .CPFNumero
                End If
            End If
        End With

        ' Branch parameter 20 selects how much of the CNPJ becomes nrInscricao in the Select Case
        ' blocks below.
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20
            .MontaSet()
            If .Retorno = 0 Then
                lsNumFil = .FilConteudoParam
            End If
        End With

        ' Branch parameter 630 becomes tpAmb on every row. It is mandatory: without it the run
        ' stops before anything is deleted.
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno = 0 Then
                lsTpAmb = .FilConteudoParam
            Else
                MsgBox("Informe o parametro de Filial nº 630", MsgBoxStyle.Information)
                GoTo Prox
            End If
        End With

        ' First pass only counts the records the branch query returns, so the progress bar can
        ' advance by equal steps.
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()
            liTotReg = 0

            While (.Retorno = 0)
                liTotReg = liTotReg + 1
                .LeProximo()
            End While

            If liTotReg <> 0 Then
                ' Progress step per branch. With 4 records, each pass adds 25, so the bar shows
                ' 25, 50, 75 and 100.
                lDblTempo = 100 / (liTotReg)
                liCont = 0
            End If

            ' The count loop consumed the set, so the same query is opened again before the real
            ' pass.
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()

            '--- DELETA GERAÇÃO ANTERIOR
            lsSql = " DELETE FROM ESO_S1300_CONTR_SIND_PATRON "
            ' Rows already exported ('S') or marked for exclusion ('E') survive regeneration.
            ' Other rows of this company and competence are removed before the new copy is
            ' written.
            lsSql = lsSql & " WHERE (exportado <> 'S' AND exportado <> 'E') "
            lsSql = lsSql & " AND competencia = " & CStr(liAnoAux)
            lsSql = lsSql & " AND CodEmpresa = ?"
            lrAux = fAbreConsulta(lsSql, HSIS.CodEmpresa)

            ' One pass per branch record. A branch with no source rows writes nothing, but it
            ' still advances the progress bar.
            Do While .Retorno = 0
                ' The source rows are read in cnpjSindic order, which is also the order the export
                ' later uses for the contribSind list.
                lsSql = "SELECT * FROM ESO_CONTR_SIND_PATRONAL "
                lsSql = lsSql & " WHERE CodEmpresa = ?"
                lsSql = lsSql & " AND NroFilial = " & (.NroFilial)
                lsSql = lsSql & " AND Competencia = " & (liAnoAux)
                lsSql = lsSql & " ORDER BY Cnpjsindic"

                lrAux = fAbreConsulta(lsSql, .CodEmpresa)
                If lrAux.EOF Then
                Else
                    '--- IDENTIFICA TIPO DE INSCRICAO
                    oEsoS1300.tpInscricao = Val(sTipoEmpresa)
                    ' The inscription number is worked out once per branch, so the event id below
                    ' is computed once per branch. All rows of that branch then share one
                    ' idEvento, which the export relies on to build a single event.
                    If oEsoS1300.tpInscricao = 1 Then
                        '--- JURIDICA
                        Select Case lsNumFil
                            Case 1015, 1040, 1074, 1163
                                '--- ROTINA PARA FILIAIS QUE POSSUEM CNPJ COM MAIS DE 8 DIGITOS NA RAIZ
                                oEsoS1300.nrInscricao = lsCNPJFil
                            Case Else
                                '--- PADRAO
                                oEsoS1300.nrInscricao = VB.Left(lsCNPJFil, 8)
                        End Select
                    Else
                        ' For a CPF employer the whole number is kept.
                        oEsoS1300.nrInscricao = lsCNPJFil
                    End If

                    '--- CALCULA IDENTIFICADOR DE EVENTO
                    oEsoS1300.idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), oEsoS1300.nrInscricao, "S-1300")

                    ' Each source row becomes one S-1300 row under the same date, time, branch and
                    ' event id. Only cnpjSindic, tpContribSind and vlrContribSind vary between the
                    ' rows.
                    While Not lrAux.EOF
                        With oEsoS1300
                            .DataGeracao = ldtDataGer
                            .HoraGeracao = lhorGer
                            .CodEmpresa = oFilial.CodEmpresa
                            .NroFilial = oFilial.NroFilial
                            .Competencia = txeCompet.ClipText
                            .indApuracao = lsTpApur
                            .perApuracao = lsDataRef
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = "S-1300"
                            .nrRecibo = ""

                            ' With the first opRet option checked, an earlier receipt found by
                            ' VerifExistenciaRecAnterior makes the row a retification
                            ' (indRetificacao 2) carrying that receipt. With no receipt found, or
                            ' the other option checked, the row is an original (indRetificacao 1)
                            ' with an empty receipt.
                            If opRet.Item(0).Value Then
                                '---BUSCA EVENTO ANTERIOR
                                .VerifExistenciaRecAnterior(lsRecAnt)

                                If lsRecAnt <> "" Then
                                    .indRetificacao = 2
                                    .nrRecibo = lsRecAnt
                                Else
                                    .indRetificacao = 1
                                    .nrRecibo = ""
                                End If
                            Else
                                .indRetificacao = 1
                                .nrRecibo = ""
                            End If

                            .tpInscricao = Val(sTipoEmpresa)
                            ' Same inscription rule as above, applied to the row's own copy. A
                            ' full CNPJ such as "12345678000190" becomes "12345678" on the default
                            ' path.
                            If .tpInscricao = 1 Then
                                '--- JURIDICA
                                Select Case lsNumFil
                                    Case 1015, 1040, 1074, 1163
                                        '--- ROTINA PARA FILIAIS QUE POSSUEM MAIS DE 8 DIGITOS NA RAIZ
                                        .nrInscricao = lsCNPJFil
                                    Case Else
                                        '--- PADRAO
                                        .nrInscricao = VB.Left(lsCNPJFil, 8)
                                End Select

                            Else
                                .nrInscricao = lsCNPJFil
                            End If

                            .tpAmb = lsTpAmb
                            .procEmi = 1
                            .verProc = "Mitadex_" & HSIS.VERSAO
                            .cnpjSindic = lrAux!cnpjSindic
                            .tpContribSind = lrAux!tpContribSind
                            .vlrContribSind = lrAux!vlrContribSind
                            .nrReciboRetorno = ""

                            .TotalSet = False

                            ' BuscaChave decides between insert (Salva(1)) and update (Salva(2)).
                            ' Only inserts increase liCodEmp, so the summary total counts new
                            ' rows, not updated ones.
                            If Not .BuscaChave Then
                                liCodEmp += 1
                                .Salva(1)
                            Else
                                .Salva(2)
                            End If

                        End With
                        lrAux.MoveNext()
                    End While
                End If

                ' DoEvents after each branch lets the progress window repaint during a long run.
                liCont = liCont + 1
                oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & CStr(oFilial.NroFilial)
                oProgresso.CR_SetProgresso("Contribuição Sindical Patronal (S-1300)...", liCont * lDblTempo)
                .LeProximo()
                DoEvents()

            Loop
            oProgresso.CR_iTituloProcesso = "Aguarde finalizando processo..."
            oProgresso.CR_SetProgresso("Contribuição Sindical Patronal (S-1300)...", 100)
            ' Reloads the list so the new generation appears at the top (newest first).
            sCarregaLista()
        End With

' Reached on success, on any early stop and after an error. This is why the summary is always
' shown once it exists.
Prox:
        oProgresso.CR_Termina()
        Me.MousePointer = 0

        ' Integer used as a condition: the generation stamp is logged only when at least one row
        ' was inserted.
        If liCodEmp Then
            oResumo.CR_GravaTexto("Geração " & ldtDataGer & " - " & lhorGer)
            oResumo.CR_GravaTexto(" ")
        End If

        oResumo.CR_GravaTexto("Total Registros Processados...........: " & liCodEmp)
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)

        oResumo.CR_ExibeResumo(True)
        If lvNarquivoLog <> 0 Then
            FileClose(lvNarquivoLog)
        End If
        oResumo = Nothing

        Exit Sub

' Shows the error, then resumes at Prox so the progress bar and summary are still closed out.
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1300 Contribuição Sindical Patronal ", 0)
        Resume Prox

    End Sub
    ''' <summary>
    ''' Fills the grid with the S-1300 rows of the generation whose text is picked in lstLista, for
    ''' the current company and competence, and narrowed to midEvento when one was handed in. Export
    ''' is enabled only when at least one row is found.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        On Error GoTo ErrorHandler

        Dim llCont As Short
        Dim lsTpApur As String
        Dim lsTpValor As String
        Dim lsContrSind As String
        Dim lsMascTela As String
        Dim lsMascValor As String
        Dim lsMascTpInsc As String
        Dim lsMascInsc As String
        Dim lsCompet As String

        Dim i As Short

        ' Any incomplete competence leaves the grid and export button untouched.
        If Len(txeCompet.ClipText) <> 6 Then
            Exit Sub
        End If

        cmdExportacao.Enabled = False

        lsCompet = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)

        If VB.Right(txeCompet.ClipText, 2) <> "13" And oLib.CR_fValidaCompetencia(lsCompet) <> 0 Then
            X = oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo fim
        End If

        ' Edit masks 4, 5 and 20 must all load. lsMascInsc from mask 4 formats both the employer
        ' and the union inscription in the grid.
        If oModObj.CR_fGetMascEdicao(4, "global", lsMascTpInsc, lsMascInsc) > 0 Then
            X = oErr.CR_Msg(30, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        If oModObj.CR_fGetMascEdicao(5, "global", lsTpApur, lsTpValor) > 0 Then
            X = oErr.CR_Msg(31, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        If oModObj.CR_fGetMascEdicao(20, "global", lsMascTela, lsMascValor) > 0 Then
            X = oErr.CR_Msg(32, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        ' Clears the grid and resets its headers before any rows are added, so a failed MontaSet
        ' below leaves an empty grid.
        sMontaGrid()

        llCont = 0

        With oEsoS1300
            ' Date and time come from the list entry text (characters 1-10 and 14-21). Searching
            ' with no list entry picked therefore finds nothing.
            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .Competencia = txeCompet.ClipText

            If midEvento <> "" Then
                .idEvento = midEvento
            End If

            ' TotalSet True makes MontaSet open a multi-row set that is walked with LeProximo. A
            ' non-zero Retorno means no rows.
            .TotalSet = True
            .MontaSet()
            If .Retorno Then
                GoTo fim
            End If

            GridHeader.Rows = 1
            Do While .Retorno = 0
                llCont = llCont + 1
                ' Each row's 28 tab-separated cells follow the sMontaGrid columns. Other handlers
                ' rely on these positions: 1 date, 2 time, 3 company, 4 competence as "2024/05", 5
                ' branch, 8 Exportado, 11 idEvento and 27 nrReciboRetorno. Empty Exportado and
                ' nrRecibo are written as one space.
                lsContrSind = ""

                '--- HEADER
                If .tpContribSind = 1 Then
                    ' tpContribSind values 1 to 4 get a labelled text; any other value shows a
                    ' blank cell.
                    lsContrSind = "1-Contribuição Sindical Compulsória"
                ElseIf .tpContribSind = 2 Then
                    lsContrSind = "2-Contribuição Associativa"
                ElseIf .tpContribSind = 3 Then
                    lsContrSind = "3-Contribuição Assistencial"
                ElseIf .tpContribSind = 4 Then
                    lsContrSind = "4-Contribuição Confederativa"
                Else
                    lsContrSind = ""
                End If

                '--- DETAIL
                GridHeader.AddItem(" " & vbTab & _
                                   .DataGeracao & vbTab & _
                                   .HoraGeracao & vbTab & _
                                   .CodEmpresa & vbTab & _
                                   VB.Format(.Competencia, "0000/00") & vbTab & _
                                   .NroFilial & vbTab & _
                                   oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & _
                                   .IndExportacao & vbTab & _
                                   If(.Exportado = "", " ", .Exportado) & vbTab & _
                                   .Evento & vbTab & _
                                   "" & vbTab & _
                                   .idEvento & vbTab & _
                                   If(.indApuracao = 2, "2-13º Salário", "1-Folha Mensal") & vbTab & _
                                   .perApuracao & vbTab & _
                                   If(.indRetificacao = 1, "1-Não", "2-Sim") & vbTab & _
                                   If(.nrRecibo = "", " ", .nrRecibo) & vbTab & _
                                   .tpAmb & vbTab & _
                                   .procEmi & vbTab & _
                                   "" & vbTab & _
                                   .verProc & vbTab & _
                                   .tpInscricao & vbTab & _
                                   VB.Format(.nrInscricao, lsMascInsc) & vbTab & _
                                   VB.Format(.cnpjSindic, lsMascInsc) & vbTab & _
                                   lsContrSind & vbTab & _
                                   "" & vbTab & _
                                   VB.Format(.vlrContribSind, "#,##0.00") & vbTab & _
                                   "" & vbTab & _
                                   .nrReciboRetorno)

                ' Advances the shared set. The loop ends when Retorno turns non-zero.
                .LeProximo()

            Loop
        End With
        '-----------------------------------------------------------------
        If llCont < 14 Then
            ' With fewer than 14 data rows, the row count is reset to what fits the grid height at
            ' 230 per row. For example, 3450/230 gives 15 rows, so short results fill the visible
            ' area.
            GridHeader.Rows = (GridHeader.Height / 230)
        End If

        ' Thirty trailing blank rows. Their empty column 1 is how the click and selection handlers
        ' recognise a row with no data.
        For i = 1 To 30
            GridHeader.AddItem(" ")
        Next

        If llCont > 0 Then
            cmdExportacao.Enabled = True
        Else
            cmdExportacao.Enabled = False
        End If

fim:
        Me.MousePointer = 0
        Exit Sub

ErrorHandler:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume fim
    End Sub
    ''' <summary>
    ''' Clears the mark in column 0 of every row that has data in column 1. Blank padding rows are
    ''' skipped.
    ''' </summary>
    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim i As Short

        With GridHeader
            For i = 1 To .Rows - 1
                .Row = i
                .Col = 1
                If .Text = "" Then
                Else
                    .Col = 0
                    .CellPicture = LoadPicture()
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Toggles exclusion selection mode. Showing column 0 at width 500 reveals the marks and
    ''' enables the select, clear and generate buttons; width 0 hides them and turns the buttons
    ''' off.
    ''' </summary>
    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
        If idEvExcl Then

            With GridHeader
                .ColWidth(0) = 0
                .ScrollBars = flexScrollBarBoth
                cmdSelecionaTodos.Enabled = False
                cmdDesmarcaTodos.Enabled = False
                cmdGeraExclEvento.Enabled = False
            End With
            idEvExcl = False

        Else

            With GridHeader
                .ColWidth(0) = 500
                .ScrollBars = flexScrollBarBoth
                cmdSelecionaTodos.Enabled = True
                cmdDesmarcaTodos.Enabled = True
                cmdGeraExclEvento.Enabled = True
            End With
            idEvExcl = True

        End If
    End Sub
    ''' <summary>
    ''' The export is run only for users who hold the include privilege. pGeraXML1300 repeats the
    ''' same check itself.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivInclui, 0) Then
            Call pGeraXML1300()
        End If
    End Sub
    ''' <summary>
    ''' Builds one eSocial evtContrSindPatr XML from the generation picked in lstLista and signs it
    ''' with the configured certificate. On success it marks the exported rows with 'S'. The event
    ''' header is taken from the first row, and every row adds one contribSind entry.
    ''' </summary>
    Private Sub pGeraXML1300()

        On Error GoTo TrataErro

        Dim lsSql As String
        Dim lrSql As ADODB.Recordset
        Dim loXml As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
        Dim loXmlAss As New HAssinaXML.ClsAssinaXML

        Dim loEvt As Object
        Dim lisAmb12 As HGeraXML.NS_evtContrSindPatr.EvtContrSindPatrContribSind()
        Dim liCodErro12 As Short
        Dim liCodErroAss As Short
        Dim lsMsgErroXML As String
        Dim liRegistros As Integer
        Dim lldTempo As Double
        Dim lblGeraXML As Boolean
        Dim liCont As Short

        Dim lliCodEmp As Integer

        Dim lsNumFil As String

        lsMsgErroXML = ""

        If Not (CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivInclui, 0)) Then
            Exit Sub
        End If

        ' Refreshes the responsible branch here instead of relying on a value left by an earlier
        ' generation run.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        ' Branch parameter 630 is read into lsNumFil, with "0" when it is missing. It is passed to
        ' the row count, and "1" adds the not-yet-exported filter below.
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno = 0 Then
                lsNumFil = .FilConteudoParam
            Else
                lsNumFil = "0"
            End If

        End With

        '--- DEFINE NUMERO DE REGISTROS PARA AVANCO DE REGUA
        lliCodEmp = ESO_ContaReg(VB.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S1300_CONTR_SIND_PATRON", lsNumFil)

        ' For example, 4 rows give a step of 25, so the bar reads 25, 50, 75 and 100 while the
        ' contribSind entries are built.
        If lliCodEmp Then
            lldTempo = 100 / (lliCodEmp)
        End If

        '----------------------------------------------------------

        lsSql = ""
        ' The query is written with @ and $[ ] markers. It runs only if oSQL.CR_Traduz accepts it,
        ' and what executes is the text in CR_SQLGerado.
        lsSql = lsSql & " SELECT * FROM ESO_S1300_CONTR_SIND_PATRON "
        lsSql = lsSql & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
        lsSql = lsSql & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        lsSql = lsSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        lsSql = lsSql & " AND Evento = $[S-1300]"
        If lsNumFil = "1" Then
            lsSql = lsSql & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If
        lsSql = lsSql & " ORDER BY cnpjSindic "


        If oSQL.CR_Traduz(lsSql, False) Then
            lrSql = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
        Else
            liCodErro12 = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' An empty result leaves lblGeraXML False, so the user gets the "no XML generated" message
        ' and nothing is updated.
        If Not lrSql.EOF Then
            lblGeraXML = True

            liCont = 0

            ' The header fields are read once from the first row. All rows are assumed to share
            ' its idEvento and other header values, which generation assigns per branch.
            loEvt = New HGeraXML.NS_evtContrSindPatr.eSocial

            loEvt.EvtContrSindPatr.Id = If(IsNull(lrSql!idEvento), "", lrSql!idEvento)

            'evtContrSindPatr.ideEvento
            loEvt.EvtContrSindPatr.ideEvento.indRetif = If(IsNull(lrSql!indRetificacao), 0, lrSql!indRetificacao)

            ' A receipt is written only for a retification (indRetificacao 2). Originals get the
            ' Empty variant, whatever is stored in the row.
            If Not IsNull(lrSql!indRetificacao) AndAlso lrSql!indRetificacao = 2 Then
                loEvt.evtContrSindPatr.ideEvento.nrRecibo = If(IsNull(lrSql!nrRecibo), VBLibrary.VB6VariantMethods.Empty6, lrSql!nrRecibo)
            Else
                loEvt.evtContrSindPatr.ideEvento.nrRecibo = VBLibrary.VB6VariantMethods.Empty6
            End If

            'EvtContrSindPatr.ideEvento 
            loEvt.EvtContrSindPatr.ideEvento.indApuracao = If(IsNull(lrSql!indApuracao), 0, lrSql!indApuracao)
            loEvt.EvtContrSindPatr.ideEvento.perApur = If(IsNull(lrSql!perApuracao), "", lrSql!perApuracao)
            loEvt.EvtContrSindPatr.ideEvento.tpAmb = If(IsNull(lrSql!tpAmb), 0, lrSql!tpAmb)
            loEvt.EvtContrSindPatr.ideEvento.procEmi = If(IsNull(lrSql!procEmi), 0, lrSql!procEmi)
            loEvt.EvtContrSindPatr.ideEvento.verProc = If(IsNull(lrSql!verProc), "", lrSql!verProc)

            'EvtContrSindPatr.ideEmpregador 
            loEvt.EvtContrSindPatr.ideEmpregador.tpInsc = If(IsNull(lrSql!tpInscricao), 0, lrSql!tpInscricao)
            loEvt.EvtContrSindPatr.ideEmpregador.nrInsc = If(IsNull(lrSql!nrInscricao), "", lrSql!nrInscricao)

            'EvtContrSindPatr.ContribSind
            ReDim lisAmb12(-1)

            ' lisAmb12 starts as an empty array with upper bound -1. Each row grows it by one, so
            ' the first row lands in index 0 and the third in index 2.
            Do While Not lrSql.EOF
                liCont = liCont + 1
                ReDim Preserve lisAmb12(UBound(lisAmb12) + 1)
                lisAmb12(UBound(lisAmb12)) = New HGeraXML.NS_evtContrSindPatr.EvtContrSindPatrContribSind
                lisAmb12(UBound(lisAmb12)).cnpjSindic = (If(IsNull(lrSql!cnpjSindic), "", lrSql!cnpjSindic))
                lisAmb12(UBound(lisAmb12)).tpContribSind = (If(IsNull(lrSql!tpContribSind), 0, lrSql!tpContribSind))
                ' A null value becomes 0. Other values pass through ESO_Valida_Valor with 2
                ' decimals before going into the XML.
                lisAmb12(UBound(lisAmb12)).vlrContribSind = (If(IsNull(lrSql!vlrContribSind), 0, ESO_Valida_Valor(lrSql!vlrContribSind, 2)))

                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", liCont * lldTempo)

                lrSql.MoveNext()
            Loop

            loEvt.EvtContrSindPatr.contribSind = lisAmb12

            ' The output folder comes from company parameter 4. Without it the export stops before
            ' writing anything and nothing is marked exported.
            If gCaminhoGeraXMLeSocial = "" Then
                MsgBox("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
                oProgresso.CR_Termina()
                Exit Sub
            End If

            '--- Cria caminho dos arquivos gerados caso não exista
            If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then MkDir(gCaminhoGeraXMLeSocial)

            ' The folder is created when Dir6 cannot find it. GerarArquivo is then called, and
            ' signing reads the file path & "S1300_" & Id & ".xml".
            loXml.CaminhoArquivo = gCaminhoGeraXMLeSocial
            liCodErro12 = loXml.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.TAXSDNome_eSocial_EvtContrSindPatr, loEvt)

            '--- ASSINATURA XML
            If liCodErro12 = 0 Then
                ' Signing runs only after a clean generation. When generation fails, liCodErroAss
                ' stays 0 and the generation code is reported instead.
                liCodErroAss = loXmlAss.AssinarArquivo(gCaminhoGeraXMLeSocial & "S1300_" & loEvt.EvtContrSindPatr.id & ".xml", vSerialCertificado, vCaminhoCertificado)
            End If

            ' Either error code is appended to the message as the event id plus HGERA or HASSINA
            ' and the code. The exported flag is then left unchanged.
            If (liCodErro12 <> 0) Then
                lblGeraXML = False
                lsMsgErroXML = lsMsgErroXML & " " & loEvt.evtContrSindPatr.id & " - HGERA " & liCodErro12
            ElseIf (liCodErroAss <> 0) Then
                lblGeraXML = False
                lsMsgErroXML = lsMsgErroXML & " " & loEvt.evtContrSindPatr.id & " - HASSINA " & liCodErroAss
            Else
                '--- SOMENTE REGISTROS EXPORTADOS ANTERIORMENTE VÃO TER EVENTO EXCLUIDO
                '--- atualiza flg de exportado
                lsSql = ""
                ' Marks every row of this generation that carries the exported event's id as
                ' exported. From then on regeneration keeps them, and they become selectable for
                ' exclusion once they also have a return receipt.
                lsSql = lsSql & " UPDATE ESO_S1300_CONTR_SIND_PATRON SET "
                lsSql = lsSql & " Exportado = $[S] "
                lsSql = lsSql & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
                lsSql = lsSql & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                lsSql = lsSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                lsSql = lsSql & " AND Evento = $[S-1300]"
                lsSql = lsSql & " AND idEvento = $[" & loEvt.EvtContrSindPatr.Id & "]"

                If oSQL.CR_Traduz(lsSql, False) Then
                    Call HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
                Else
                    liCodErro12 = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If
            End If

        End If

        '--- FINALIZA BARRA DE PROGRESSO...
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        ' The progress bar is closed before the result message so the message box is not hidden
        ' behind it.
        oProgresso.CR_Termina()
        DoEvents()

        If lblGeraXML Then
            MsgBox("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)
            ' Records that S-1300 was exported, using the same event code that generation checks
            ' with CR_f77CtrGerEventoPrevio.
            oModObj.CR_f77CtrGerEventoSet("S-1300")
        Else
            MsgBox("ATENÇÃO - Não houve geração de arquivos XML!" & lsMsgErroXML, MsgBoxStyle.Exclamation)
        End If

        lrSql = Nothing
        Exit Sub

' Shows the error and closes the progress bar. Unlike the other handlers, it does not resume to a
' common exit.
TrataErro:
        liCodErro12 = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & CStr(Erl()), 0)
        oProgresso.CR_Termina()


    End Sub

    ''' <summary>
    ''' For each marked grid row, loads the matching S-1300 set and writes an S-3000 exclusion
    ''' header for it, unless one already exists. Every row of that set is then flagged 'E'. The
    ''' exclusion itself is sent from the S-3000 screen, as the final message says.
    ''' </summary>
    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
        Dim liCont As Short
        Dim lDblTempo As Double
        Dim ldtDataGer As Date
        Dim liBusca As Boolean
        Dim lhorGer As String
        Dim liCodEmp As Short

        If Not (CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivInclui, 0)) Then
            Exit Sub
        End If

        ' The one-second wait gives this run's DataGeracao and HoraGeracao, which become the key
        ' of each S-3000 header saved below, a different second from any run just before it.
        System.Threading.Thread.Sleep(1000)

        ldtDataGer = CDate(VB6Methods.Format6(Today, "dd/mm/yyyy"))
        lhorGer = VB6Methods.Format6(TimeOfDay, "hh:mm:ss")
        liCodEmp = 0
        liBusca = False

        With GridHeader
            For liCont = 1 To .Rows - 1
                .Row = liCont
                .Col = 0
                ' Only rows whose column 0 holds the picOk picture count as selected. liCodEmp
                ' counts these marked rows for the "nothing selected" check.
                If .CellPicture Is picOk.Picture Then
                    liCodEmp = liCodEmp + 1
                    With oEsoS1300
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2)
                        .NroFilial = Val(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                        .TotalSet = True
                        .MontaSet()
                        ' No S-1300 set for the row means no exclusion header is written for it,
                        ' and the loop moves on through the prox label.
                        If .Retorno Then
                            GoTo prox
                        End If
                        ' The S-3000 header copies the S-1300 identification. nrReciboEvento takes
                        ' the return receipt of the event being excluded, which is why only rows
                        ' with a receipt can be marked.
                        With oExclEventos
                            '--- POPULA CAMPO DE HEADER (FUNDAMENTAIS!)
                            .DataGeracao = ldtDataGer
                            ' Every header written in this click shares the one date and time
                            ' taken before the loop.
                            .HoraGeracao = lhorGer
                            .CodEmpresa = oEsoS1300.CodEmpresa
                            .NroFilial = oEsoS1300.NroFilial
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = oEsoS1300.Evento
                            .versao = oEsoS1300.verProc
                            .tpAmb = oEsoS1300.tpAmb
                            .procEmi = oEsoS1300.procEmi
                            .verProc = oEsoS1300.verProc
                            .tpInscricao = oEsoS1300.tpInscricao
                            .nrInscricao = oEsoS1300.nrInscricao
                            .nrReciboEvento = oEsoS1300.nrReciboRetorno
                            .cpfTrab = ""
                            .nisTrab = ""
                            .indApuracao = 0
                            .perApuracao = oEsoS1300.perApuracao
                            .nrReciboRetorno = ""
                            '--- CHECA SE EVENTO DE EXCLUSÃO JÁ FOI GERADO PARA ESTE S-1300
                            If Not .BuscaChave Then
                                '--- CALCULA IDENTIFICADOR DE EVENTO
                                .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                ' New header only when BuscaChave finds none. liBusca records that
                                ' at least one was written, which drives the S-3000 message.
                                .Salva(1)
                                liBusca = True
                            End If
                        End With

                        ' Every row of the loaded S-1300 set is reloaded and saved with Exportado
                        ' 'E'. The regeneration delete skips these rows, so they keep their data.
                        Do While .Retorno = 0
                            .BuscaChave()
                            .Exportado = "E"
                            .Salva(2)
                            .LeProximo()
                        Loop

                    End With

                End If
prox:
            Next
        End With

        ' This message can appear before the "nothing selected" check. When no header was written
        ' it is simply skipped.
        If liBusca Then
            MsgBox("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
        End If

        If liCodEmp = 0 Then
            MsgBox("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' Refreshes the grid so the 'E' flags show. It is skipped when nothing was marked.
        CmdBusca_Click()


    End Sub
    ''' <summary>
    ''' Marks every data row that is already exported ('S' in column 8) and has a return receipt in
    ''' column 27. Other data rows stay unmarked, and the warning is shown only once per click
    ''' through liContador.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
        Dim llRow As Short
        Dim i As Short
        Dim liContador As Boolean
        llRow = GridHeader.Rows - 1
        liContador = False
        With GridHeader
            For i = 1 To llRow
                .Row = i
                If Trim$(.TextMatrix(.Row, 1)) = "" Then
                Else
                    If .TextMatrix(.Row, 8) <> "S" Or .TextMatrix(.Row, 27) = "" Then
                        If Not liContador Then
                            MsgBox("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                            liContador = True
                        End If
                    Else
                        .Col = 0
                        .CellPicture = picOk.Picture
                    End If
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Toolbar actions. SALVA writes the four edit fields onto the selected row. EXCLUI deletes by
    ''' the selected row's key, or after a list click by the picked generation's.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        ' Any error shows a message and resumes at fim, which restores the mouse pointer.
        On Error GoTo Err_Processa

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            ' Unlocks the four edit fields. The later delete then works on the grid row, not on a
            ' whole generation.
            Case "EDITA"
                Call sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211360")
                iExclGeracao = False

            ' Clears and relocks the edit fields.
            Case "CANCELA"
                Call sLimpaCampos()

                Call sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("2222200")
            Case "SALVA"

                If Not (CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivInclui, 0)) Then
                    Exit Sub
                End If

                'edita Header 
                With oEsoS1300
                    ' The row key is read from the grid's selected row. Competence comes back from
                    ' the "2024/05" cell as "2024" & "05" = "202405".
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2)
                    .NroFilial = Val(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                    ' The edit fields' text goes straight into the record. indRetificacao takes a
                    ' one-character string converted under Option Strict Off.
                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .indRetificacao = txCampo(2).Text
                    .nrRecibo = txCampo(3).Text

                    ' BuscaChave positions the record on this key before Salva(2) updates it. A
                    ' non-zero Retorno skips the audit and refresh.
                    .BuscaChave()

                    .Salva(2)
                    If .Retorno = 0 Then
                        ' After a successful update, the change is audited with the company and
                        ' branch, and the grid is reloaded from the list entry.
                        Call oAudit.CR_Registra("S1300 Contribuição Sindical Patronal/Edita/Empresa " & .CodEmpresa & " /Filial " & .NroFilial)
                        Call CmdBusca_Click()
                        Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBARBTBusca)
                    End If
                End With

            Case "EXCLUI"

                ' Deleting needs the exclude privilege, not the include privilege checked by save
                ' and generation.
                If Not (CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExclui, 0)) Then

                    Exit Sub
                End If

                ' Set by lstLista_Click. It changes which confirmation is asked, and the delete
                ' below then uses the list entry's key instead of the selected row's.
                If iExclGeracao Then
                    If MsgBox(" Você confirma a exclusão de toda geração Data: " & VB.Left(lstLista.Text, 10) & "  " & "Hora: " & Mid(lstLista.Text, 14, 8), (MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2), "Exclusão") = MsgBoxResult.Yes Then
                    Else
                        Exit Select
                    End If
                Else
                    ' Per-row deletes use the shared confirmation message. Any answer other than
                    ' yes leaves the Select without deleting.
                    If oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then
                        Exit Select
                    End If
                End If

                ' The hourglass is shown during the delete. fim, or the error path through it,
                ' restores the pointer.
                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                With oEsoS1300
                    If iExclGeracao Then
                        ' The generation picked in the list, "date - time - branch" as
                        ' sCarregaTelaId reads it.
                        .DataGeracao = VB.Left(lstLista.Text, 10)
                        ' Same offsets as the list text built in sCarregaLista: time at characters
                        ' 14-21 and branch at 25-28.
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = txeCompet.ClipText
                        .NroFilial = Val(Mid(lstLista.Text, 25, 4))
                    Else
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2)
                        .NroFilial = Val(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                    End If

                    ' With a list-driven key, Exclui removes the rows of that generation and
                    ' branch. With a grid key it uses the selected row's five values.
                    .Exclui()

                    ' On success, the delete is audited, a search is triggered, and the edit
                    ' fields and grid are cleared.
                    If .Retorno = 0 Then
                        Call oAudit.CR_Registra("S1300 Contribuição Sindical Patronal/Exclui/Empresa " & .CodEmpresa & " /Filial " & .NroFilial)
                        Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBARBTBusca)

                        Call sLimpaCampos()
                        Call sMontaGrid()
                    End If

                    ' Reset whether or not the delete worked, so the next EXCLUI without a new
                    ' list click targets a grid row.
                    iExclGeracao = False

                    Call sCarregaLista()

                End With
        End Select

fim:
        Me.MousePointer = 0
        Exit Sub

Err_Processa:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume fim

    End Sub
    ''' <summary>
    ''' Prepares the form. It loads the privilege key, gives each data object the shared connection
    ''' and database class, builds the empty grid, locks the edit fields and preloads the current
    ''' month as competence.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CR77LibView.FMDI.Icon
        Me.Top = 45
        Me.Left = 45
        lsUsrPrivInd = L_LIB.P_Priv.ContrSinPT

        Call CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222200")

        ' oParFil takes the same connection and class through BD and TipoBanco instead of
        ' BDConexao and BDClasse.
        With oEsoS1300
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

        Call sMontaGrid()
        Call sBloqueiaCampos(True)

        ' Field lengths are set before the competence is filled in. The next assignment (for
        ' example 2024 & "05" = "202405") raises txeCompet_Change, which picks the monthly option
        ' and loads the list.
        Call sDefineTamCampo()
        '--- REALCAR MES/ANO QUANDO CARREGAR A TELA
        txeCompet.Text = Year(Today) & VB.Format(Month(Today), "0#")

    End Sub
    ''' <summary>
    ''' Selecting a data row enables the exclusion button, toggles its mark in selection mode, and
    ''' loads that single record into the edit fields. Clicking a blank row instead disables
    ''' exclusion and presses the toolbar search button.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo TrataErro

        With GridHeader
            .Col = 1
            ' Column 1 (date) is empty only on the padding rows added by sMontaGrid and
            ' CmdBusca_Click.
            If Trim$(.Text) = "" Then
                cmdExcluiEvento.Enabled = False
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBARBTBusca)
                Exit Sub
            Else
                Call sLimpaCampos()
                cmdExcluiEvento.Enabled = True
            End If

            If idEvExcl And cmdExcluiEvento.Enabled Then
                GridHeader.Col = 1
                If GridHeader.Text = "" Then
                    Exit Sub
                End If
                ' Marks are allowed only on rows exported as 'S' that have a return receipt in
                ' column 27, the same rule cmdSelecionaTodos uses. An ineligible row has any mark
                ' removed.
                If GridHeader.TextMatrix(GridHeader.RowSel, 8) <> "S" Or GridHeader.TextMatrix(GridHeader.RowSel, 27) = "" Then
                    MsgBox("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                    GridHeader.Col = 0
                    GridHeader.CellPicture = LoadPicture()
                Else
                    GridHeader.Col = 0
                    ' Picture handles are compared to decide whether the row is already marked, so
                    ' a second click on the same row removes its mark.
                    If VBLibrary.VB6Support.GetPictureHandle6(GridHeader.CellPicture) = VBLibrary.VB6Support.GetPictureHandle6(picOk.Picture) Then
                        GridHeader.CellPicture = LoadPicture()
                    Else
                        GridHeader.CellPicture = picOk.Picture
                    End If
                End If
            End If

        End With

        ' Reloads the row's record by its five key cells with TotalSet False, i.e. a single
        ' record, so the edit fields show stored values rather than grid text.
        With oEsoS1300
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .Competencia = VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2)
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
            .TotalSet = False
            .MontaSet()

            ' On a failed read the edit fields stay empty and the toolbar keeps its previous
            ' state.
            If .Retorno Then
                Exit Sub
            End If

            '********************************
            '--- POPULA CAMPOS EDITAVEIS
            '********************************
            txCampo(0).Text = .IndExportacao
            ' Fields 0 to 3 map to IndExportacao, Exportado, indRetificacao and nrRecibo. SALVA
            ' writes them back in the same order.
            txCampo(1).Text = .Exportado
            txCampo(2).Text = .indRetificacao
            txCampo(3).Text = .nrRecibo
        End With

        '***********************************************************
        '--- ALTERA TOOLBAR
        '***********************************************************
        CRTBAR1.CR_SetBarra("2122200")

Fim:
        Me.MousePointer = 0
        Exit Sub

TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume Fim

    End Sub
    ''' <summary>
    ''' Opens the communication summary form for the row's event and puts the form into edit mode
    ''' for that row.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 1
            If Trim$(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBARBTBusca)
                Exit Sub
            End If
            ' Column 11 holds idEvento, which is handed to the summary form before it is shown.
            .Col = 11
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 1
            ' Show with 0 opens the summary without blocking, so the code below runs immediately.
            f77ESOPainelComunicacaoResumo.Show(0, Nothing)

        End With

        Call sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211360")
        iExclGeracao = False
    End Sub
    ''' <summary>
    ''' Picking a generation leaves exclusion mode, disables the selection and export buttons, and
    ''' reloads the grid for the picked entry. CmdBusca_Click enables export again only if it finds
    ''' rows.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        Call sLimpaCampos()
        idEvExcl = False
        cmdExcluiEvento.Enabled = False
        cmdSelecionaTodos.Enabled = False
        cmdDesmarcaTodos.Enabled = False
        cmdGeraExclEvento.Enabled = False
        cmdExportacao.Enabled = False

        If lstLista.ListCount > 0 Then
            CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212200")
            ' Set after CmdBusca_Click has run, so the next toolbar delete removes this whole
            ' generation.
            iExclGeracao = True
        End If
    End Sub
    ''' <summary>
    ''' Option 3 switches the competence to the 13th salary of the typed year; option 2 switches
    ''' back to the current calendar month of that year. For example, "202405" becomes "202413"
    ''' under option 3.
    ''' </summary>
    Private Sub opTpApur_Click(ByRef Index As Short)

        If Index = 3 Then
            '--- 13º SALARIO
            If txeCompet.Text <> "" Then
                ' Changing the text also raises txeCompet_Change, so the list is loaded there as
                ' well as by the call below.
                txeCompet.Text = VB.Left(txeCompet.ClipText, 4) & "13"

            End If
            '--- CARREGA A LISTA DE ARQUIVOS GERADOS
            Call sCarregaLista()

        ElseIf Index = 2 Then
            'FOLHA MENSAL
            If txeCompet.Text <> "" Then
                ' The year is kept and the month becomes the current one. For example, with today
                ' in May, "202413" becomes "202405".
                txeCompet.Text = VB.Left(txeCompet.ClipText, 4) & VB.Format(Month(Today), "0#")

            End If
            '--- CARREGA A LISTA DE ARQUIVOS GERADOS
            Call sCarregaLista()

        End If
    End Sub
    ''' <summary>
    ''' Keeps the apuração option in step with the typed competence: a final "13" selects the 13th
    ''' salary option and anything else the monthly option. The list is then rebuilt.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        '--- DOIS ULTIMOS DIGITOS É 13
        If VB.Right(txeCompet.Text, 2) = "13" Then
            opTpApur.Item(3).Value = True
        Else
            opTpApur.Item(2).Value = True
        End If

        Call sCarregaLista()
    End Sub
    ''' <summary>
    ''' Rebuilds lstLista with the distinct generations (date, time, branch) of the current company,
    ''' competence and current eSocial environment, newest first. Before that it clears the grid and
    ''' leaves export and whole-generation delete disabled.
    ''' </summary>
    Private Sub sCarregaLista()
        Dim llCont As Short
        Dim lsSql As String
        Dim lrAux As ADODB.Recordset

        On Error GoTo ErrorHandler

        Dim liUltDia As Short
        Dim liAno As Short
        Dim liMes As Short
        Dim ldtProcAux As Object
        Dim ldtDtAux As Object

        ' Runs before validation, so even an invalid competence leaves the grid empty and export
        ' disabled.
        cmdExportacao.Enabled = False
        iExclGeracao = False
        Call sMontaGrid()

        If Len(txeCompet.ClipText) <> 6 Then
            GoTo Fim
        End If

        Dim lsCompet As String
        lsCompet = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)

        If VB.Right(txeCompet.ClipText, 2) <> "13" And oLib.CR_fValidaCompetencia(lsCompet) <> 0 Then
            X = oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo Fim
        End If

        '------------------------------------------------------------------
        '-- CALCULA MES COMPETENCIA
        If CShort(VB.Right(txeCompet.ClipText, 2)) <> 13 Then
            ' For a monthly competence, the month's first and last days are built as dd/mm/yyyy
            ' text. For example, 202405 gives "01/05/2024" and "31/05/2024", using
            ' CR_fUltimoDiaMes for the last day.
            liAno = CShort(VB.Left(txeCompet.ClipText, 4))
            liMes = CShort(VB.Right(txeCompet.ClipText, 2))
            ldtProcAux = VB6Methods.Format6("01/" & VB.Format(liMes, "0#") & "/" & liAno, "dd/mm/yyyy")
            liUltDia = oLib.CR_fUltimoDiaMes(liMes, liAno)
            ldtDtAux = VB6Methods.Format6(liUltDia & "/" & VB.Format(liMes, "0#") & "/" & liAno, "dd/mm/yyyy")
        End If
        '-----------------------------------------------------------------

        lstLista.Clear()
        lsSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
        lsSql = lsSql & " FROM ESO_S1300_CONTR_SIND_PATRON"
        lsSql = lsSql & " WHERE CodEmpresa = ?"
        '--- N/13
        If CShort(VB.Right(txeCompet.ClipText, 2)) <> 13 Then
            ' Year and month of the last day rebuild the typed value, so 202405 filters on
            ' Competencia = 202405.
            lsSql = lsSql & " AND Competencia = " & CStr(Year(ldtDtAux)) & VB.Format(Month(ldtDtAux), "0#")
        Else
            '13o
            lsSql = lsSql & " AND Competencia = " & VB.Left(txeCompet.ClipText, 4) & "13"
        End If
        ' Only generations made for the environment in gTipoAmbAtualeSocial are listed.
        lsSql = lsSql & " AND tpAmb = " & gTipoAmbAtualeSocial
        lsSql = lsSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
        lrAux = fAbreConsulta(lsSql, HSIS.CodEmpresa)

        '--- DO LOOP
        If Not lrAux.EOF Then
            llCont = 0
            Do While Not lrAux.EOF
                ' Builds the entry as date, " - ", time, " - " and the branch padded to four
                ' digits. Other handlers read this text back by character position.
                lstLista.AddItem(lrAux!DataGeracao & " - " & lrAux!HoraGeracao & " - " & VB6Methods.Format6(lrAux!NroFilial, "000#"))
                ' The loop stops after the first entry generated before the competence month's
                ' first day. That entry is still added, so for 202405 a run dated 30/04/2024 shows
                ' and nothing older than it does.
                If DateDiff("d", lrAux!DataGeracao, ldtProcAux) > 0 Then
                    Exit Do
                End If
                lrAux.MoveNext()
                llCont = llCont + 1
            Loop
        End If
Fim:
        Me.MousePointer = 0
        Exit Sub

ErrorHandler:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaAdmissao", 0)
        Resume Fim
    End Sub
    ''' <summary>
    ''' Selects all seven characters of the masked competence on entry, so typing replaces the whole
    ''' value.
    ''' </summary>
    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        With txeCompet
            .SelStart = 0
            .SelLength = 7
        End With
    End Sub
    ''' <summary>
    ''' True locks the four edit fields (read-only), and False unlocks them for editing.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
        Dim liCount As Short

        For liCount = 0 To 3
            txCampo(liCount).Locked = pTipo
        Next
    End Sub
    ''' <summary>
    ''' The three flag fields take one character each; the receipt field takes up to 36.
    ''' </summary>
    Sub sDefineTamCampo()
        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(2).MaxLength = 1
        txCampo(3).MaxLength = 36
    End Sub
    Private Sub sLimpaCampos()
        Dim liCount As Short

        For liCount = 0 To 3
            txCampo(liCount).Text = ""
        Next
    End Sub
    ''' <summary>
    ''' Resets the grid to its 28-column layout with a header row. The column indices set here are
    ''' the positions every other handler reads through TextMatrix.
    ''' </summary>
    Sub sMontaGrid()
        With GridHeader
            .Clear()

            ' Row count is what fits the grid height at 230 per row. For example, 3450/230 gives
            ' 15 rows including the header.
            GridHeader.Rows = (GridHeader.Height / 230)
            GridHeader.Row = 0
            .Cols = 28

            'define colunas
            .Col = 0
            ' Column 0 starts hidden. It holds the check-mark pictures and is shown at width 500
            ' only in exclusion mode.
            .ColWidth(0) = 0
            .FixedAlignment(0) = flexAlignCenterCenter
            .ColAlignment(0) = flexAlignLeftBottom
            .Text = ""
            .MergeCol(0) = True

            .Col = 1
            .ColWidth(1) = 1000
            .FixedAlignment(1) = flexAlignCenterCenter
            .ColAlignment(1) = flexAlignCenterCenter
            .Text = "Data"
            .MergeCol(1) = True

            .Col = 2
            .ColWidth(2) = 1000
            .FixedAlignment(2) = flexAlignCenterCenter
            .ColAlignment(2) = flexAlignCenterCenter
            .Text = "Hora"
            .MergeCol(2) = True

            .Col = 3
            .ColWidth(3) = 1000
            .FixedAlignment(3) = flexAlignCenterCenter
            .ColAlignment(3) = flexAlignCenterCenter
            .Text = "Cód.Emp."
            .MergeCol(3) = True

            .Col = 4
            .ColWidth(4) = 1200
            .FixedAlignment(4) = flexAlignCenterCenter
            .ColAlignment(4) = flexAlignCenterCenter
            .Text = "Competência"
            .MergeCol(4) = True

            .Col = 5
            .ColWidth(5) = 1000
            .FixedAlignment(5) = flexAlignCenterCenter
            .ColAlignment(5) = flexAlignCenterCenter
            .Text = "Nro.Filial"
            .MergeCol(5) = True

            .Col = 6
            .ColWidth(6) = 4000
            .FixedAlignment(6) = flexAlignCenterCenter
            .ColAlignment(6) = flexAlignLeftCenter
            .Text = "Nome Filial"
            .MergeCol(6) = True

            .Col = 7
            .ColWidth(7) = 800
            .FixedAlignment(7) = flexAlignCenterCenter
            .ColAlignment(7) = flexAlignCenterCenter
            .Text = "Selec."
            .MergeCol(7) = True

            .Col = 8
            .ColWidth(8) = 800
            .FixedAlignment(8) = flexAlignCenterCenter
            .ColAlignment(8) = flexAlignCenterCenter
            .Text = "Exportado"
            .MergeCol(8) = True

            .Col = 9
            .ColWidth(9) = 800
            .FixedAlignment(9) = flexAlignCenterCenter
            .ColAlignment(9) = flexAlignCenterCenter
            .Text = "Evento"
            .MergeCol(9) = True

            .Col = 10
            ' Columns 10, 18, 24 and 26 have zero width and receive empty text from
            ' CmdBusca_Click. They only keep the later columns at their indices.
            .ColWidth(10) = 0
            .FixedAlignment(10) = flexAlignCenterCenter
            .ColAlignment(10) = flexAlignLeftCenter
            .Text = ""
            .MergeCol(10) = True

            .Col = 11
            .ColWidth(11) = 3500
            .FixedAlignment(11) = flexAlignCenterCenter
            .ColAlignment(11) = flexAlignCenterCenter
            .Text = "Id.Evento"
            .MergeCol(11) = True

            .Col = 12
            .ColWidth(12) = 1600
            .FixedAlignment(12) = flexAlignCenterCenter
            .ColAlignment(12) = flexAlignCenterCenter
            .Text = "Ind.Apuração"
            .MergeCol(12) = True

            .Col = 13
            .ColWidth(13) = 1500
            .FixedAlignment(13) = flexAlignCenterCenter
            .ColAlignment(13) = flexAlignCenterCenter
            .Text = "Período Apuração"
            .MergeCol(13) = True

            .Col = 14
            .ColWidth(14) = 1500
            .FixedAlignment(14) = flexAlignCenterCenter
            .ColAlignment(14) = flexAlignCenterCenter
            .Text = "Retificação"
            .MergeCol(14) = True

            .Col = 15
            .ColWidth(15) = 4000
            .FixedAlignment(15) = flexAlignCenterCenter
            .ColAlignment(15) = flexAlignCenterCenter
            .Text = "Nro.Recibo"
            .MergeCol(15) = True

            .Col = 16
            .ColWidth(16) = 1200
            .FixedAlignment(16) = flexAlignCenterCenter
            .ColAlignment(16) = flexAlignCenterCenter
            .Text = "Id.Ambiente"
            .MergeCol(16) = True

            .Col = 17
            .ColWidth(17) = 1200
            .FixedAlignment(17) = flexAlignCenterCenter
            .ColAlignment(17) = flexAlignCenterCenter
            .Text = "Proc.Emissão"
            .MergeCol(17) = True

            .Col = 18
            .ColWidth(18) = 0
            .FixedAlignment(18) = flexAlignCenterCenter
            .ColAlignment(18) = flexAlignLeftCenter
            .Text = ""
            .MergeCol(18) = True

            .Col = 19
            .ColWidth(19) = 1800
            .FixedAlignment(19) = flexAlignCenterCenter
            .ColAlignment(19) = flexAlignCenterCenter
            .Text = "Versão Proc.Emissão"
            .MergeCol(19) = True

            .Col = 20
            .ColWidth(20) = 1200
            .FixedAlignment(20) = flexAlignCenterCenter
            .ColAlignment(20) = flexAlignCenterCenter
            .Text = "Tp.Inscr."
            .MergeCol(20) = True

            .Col = 21
            .ColWidth(21) = 1600
            .FixedAlignment(21) = flexAlignCenterCenter
            .ColAlignment(21) = flexAlignLeftCenter
            .Text = "Nr.Inscrição"
            .MergeCol(21) = True

            .Col = 22
            .ColWidth(22) = 1600
            .FixedAlignment(22) = flexAlignCenterCenter
            .ColAlignment(22) = flexAlignCenterCenter
            .Text = "Ent.Sind.Benef."
            ' Columns 22 to 27 do not merge, so equal values in consecutive rows stay in separate
            ' cells.
            .MergeCol(22) = False

            .Col = 23
            .ColWidth(23) = 3500
            .FixedAlignment(23) = flexAlignCenterCenter
            .ColAlignment(23) = flexAlignLeftCenter
            .Text = "Tp Contrib. Sind."
            .MergeCol(23) = False

            .Col = 24
            .ColWidth(24) = 0
            .FixedAlignment(24) = flexAlignCenterCenter
            .ColAlignment(24) = flexAlignCenterCenter
            .Text = ""
            .MergeCol(24) = False

            .Col = 25
            .ColWidth(25) = 1800
            .FixedAlignment(25) = flexAlignCenterCenter
            .ColAlignment(25) = flexAlignRightCenter
            .Text = "Vlr Contrib.Sind."
            .MergeCol(25) = False

            .Col = 26
            .ColWidth(26) = 0
            .FixedAlignment(26) = flexAlignCenterCenter
            .ColAlignment(26) = flexAlignRightCenter
            .Text = ""
            .MergeCol(26) = False

            .Col = 27
            ' Column 27 holds the return receipt. Rows with it empty cannot be marked for
            ' exclusion.
            .ColWidth(27) = 4000
            .FixedAlignment(27) = flexAlignCenterCenter
            .ColAlignment(27) = flexAlignCenterCenter
            .Text = "Nro. Recibo Retorno"
            .MergeCol(27) = False


        End With

    End Sub

    ''' <summary>
    ''' Clearing midEvento stops a later activation of this form from reselecting the event handed
    ''' in for this visit.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        midEvento = ""
        oEmp = Nothing
    End Sub


End Class
