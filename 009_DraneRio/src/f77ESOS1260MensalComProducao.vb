' Generates the monthly eSocial S-1260 rows of rural production sales for a typed competence, and
' lets an event id preselect an earlier generation in the list. The generate handler runs a fixed
' sequence: privilege and prior-event checks, a log summary, competence validation and a date plus
' whole-second time stamp for the run. It then reads company, branch and parameter data and
' deletes the month's unexported rows. Next it walks each branch's enabled GPS codes and their
' sales records, writing one S-1260 row per record. Finally it totals the rows carrying that
' stamp, reloads the list and shows the summary; later failures leave through Saida.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Imports CR77Lib
Imports CR77LibLogin

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOS1260MensalComProducao
	Inherits VB6Form
	
	''' <summary>
	''' Log summary for one generation run; the click handler creates it anew on each run and
	''' releases it after showing it.
	''' </summary>
	Dim oResumo As CRResMgr80.CRGerenciadorResumos
	
	Dim vtESIndCom() As TD_ESIndCom
	
	''' <summary>
	''' Number of the branch named in eSocial company parameter 1; its CNPJ/CPF, parameter 20 and
	''' parameter 630 are used for every branch's rows.
	''' </summary>
	Dim iFilialResp As Short
	
	Dim X As Short
	Dim idEvExcl As Boolean
	Dim iExclGeracao As Boolean

    Private components As System.ComponentModel.IContainer
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
	
    ''' <summary>
    ''' Setting an event id here makes the next Activate select the matching generation in lstLista.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal value As String)
            midEvento = value
        End Set
    End Property

    ''' <summary>
    ''' Runs on every activation, so the list selection is reapplied each time while midEvento stays
    ''' non-empty.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate
        If midEvento <> "" Then
            sCarregaTelaId()
        End If

    End Sub

    ''' <summary>
    ''' Looks up the stored row for midEvento and selects each list entry whose date, time and
    ''' branch all match it; no match leaves the selection unchanged.
    ''' </summary>
    Private Sub sCarregaTelaId()
        Dim sSql As String
        Dim oRs As ADODB.Recordset
        Dim ii As Integer

        sSql = ""
        sSql = sSql & " SELECT *"
        sSql = sSql & " FROM ESO_S1260_MENSAL_COM_PRODUCAO"
        ' Doubling single quotes keeps an id containing a quote inside the string literal.
        sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        oRs = HSIS.BDConexao.Execute(sSql)
        ' Only the first returned row is used; its Competencia is copied into the competence box
        ' before the list is scanned.
        If Not oRs.EOF Then
            With oEsoS1260
                txeCompet.Text = oRs("Competencia").Value
                For ii = 0 To lstLista.ListCount - 1
                    ' List entries are read by position: characters 1 to 10 hold the date, 14 to
                    ' 21 the time and 25 to 28 the branch. An entry shaped like "05/03/2024 -
                    ' 14:22:09 - 0003" yields 05/03/2024, 14:22:09 and branch 3.
                    If VB6Methods.CDate6(VB.Left(lstLista.List(ii), 10)) = oRs("DataGeracao").Value Then
                        If Mid(lstLista.List(ii), 14, 8) = oRs("HoraGeracao").Value Then
                            ' Val turns the padded branch text "0003" into 3, so the comparison
                            ' with NroFilial is numeric.
                            If Val(Mid(lstLista.List(ii), 25, 4)) = oRs("NroFilial").Value Then
                                lstLista.Selected(ii) = True
                            End If
                        End If
                    End If
                Next
            End With
        End If

    End Sub

    ''' <summary>
    ''' Builds S-1260 rows for the typed competence across all branches and writes a summary of how
    ''' many new rows were inserted.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        On Error GoTo TrataErro

        Dim sSql As String
        Dim oRs As ADODB.Recordset
        Dim iNumReg As Integer
        Dim icount As Integer
        Dim ctrbase As Double
        Dim iTextoRes As Short
        Dim sCompet As String
        Dim iCompet As Integer
        Dim iTipoApur As Short
        Dim sPeriodoApuracao As String
        Dim sTpAmb As String
        Dim sNrInEmpresa As String
        Dim sNroInscrEmpresa As String
        Dim dTimer As Double
        Dim sNrRecibo As String
        Dim dDataGeracao As Date
        Dim sHoraGeracao As String
        Dim ii As Short

        ' Without the privilege the handler returns before anything is opened or written.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CType(2, CRSegMgr80.crEnumPrivilegios), 0) Then
            Exit Sub
        End If


        ' A true result from this control stops the run before the log, the deletion or any row is
        ' touched.
        If oModObj.CR_f77CtrGerEventoPrevio("S-1260") Then
            GoTo Saida
        End If

        If iTextoRes <> 0 Then
            VB6FileMethods.FileClose6(iTextoRes)
        End If

        oResumo = Nothing
        'Esta rotina inicializa o Gerenciador de Resumos
        oResumo = New CRResMgr80.CRGerenciadorResumos()
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1260_"
            .CR_Formato = CType(0, CRResMgr80.crEnumRESNomeArquivo)
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1260"
            Call .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            Call .CR_GravaTexto("Data Corrente: " & Today)
            Call .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The station number is left-padded to four digits, so station 7 reports the file as
            ' Log_S1260_0007.txt in the temp directory.
            Call .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1260_" & VB.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
            Call .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            Call .CR_GravaTexto(" ")
        End With

        'Testa a validade da Competência digitada
        sCompet = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)

        ' The first four and last two typed digits form the value checked here. An invalid
        ' competence exits directly, before the progress window is set up.
        If oLib.CR_fValidaCompetencia(sCompet) <> CRLib80.crEnumValCompetencia.crValCompOK Then
            oErr.CR_Msg(535, vbCritical, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        ' The raw digits, such as 202403, become iCompet through an implicit conversion, and
        ' sPeriodoApuracao becomes "2024-03".
        sCompet = txeCompet.ClipText
        iTipoApur = 1
        sPeriodoApuracao = VB.Left(txeCompet.ClipText, 4) & "-" & VB.Right(txeCompet.ClipText, 2)
        iCompet = sCompet

        ' Waits until the clock has moved on by more than one second, so that HoraGeracao
        ' (kept to whole seconds) cannot repeat the time of a run started within the same second.
        ' The second test ends the wait if Timer drops back to zero at midnight, which would
        ' otherwise never pass dTimer + 1.
        dTimer = VB6Methods.Timer6()
        Do Until VB6Methods.Timer6() > dTimer + 1 Or VB6Methods.Timer6() < dTimer
            System.Threading.Thread.Sleep(50)
        Loop

        ' The formatted text is converted back into a Date, so the stamp keeps only the day, with
        ' no time part.
        dDataGeracao = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        ' This whole-second text, together with dDataGeracao, identifies the run: it is written
        ' into every row and later used for the totals and the list.
        sHoraGeracao = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        iNumReg = 0

        ' Interruption is turned off, so the branch loop below always runs to its end or to an
        ' error.
        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Mensal Com. Produção (S-1260)"
            .CR_iTituloProcesso = "Processando..."
            ii = .CR_SetProgresso("", 0)
        End With

        ' A failed company lookup ends the run through Saida, before any deletion.
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False

            Call .CR_BuscaEmpresas()
            If .CR_Retorno <> 0 Then
                'Falha durante pesquisa #IdRotina# #Falha#
                GoTo Saida
            End If

            ' sTipoEmpresa drives both the inscription type of every row (1 means CNPJ) and which
            ' branch document is read below.
            sTipoEmpresa = .CR_TipoEmpresa

        End With

        ' Val gives 0 for an empty or non-numeric parameter, which is treated as "not defined" and
        ' stops the run.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        If iFilialResp = 0 Then
            VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            GoTo Saida
        End If

        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9

            .TotalSet = False
            .MontaSet()

            ' If the responsible branch is not found, sNroInscrEmpresa stays unset and every row
            ' gets an empty inscription number.
            If .Retorno = 0 Then
                If Val(sTipoEmpresa) = 1 Then
                    sNroInscrEmpresa = oFilial.CGCCompleto
                Else
                    sNroInscrEmpresa = oFilial.CPFNumero
                End If
            End If
        End With

        ' Parameter 20 selects how the CNPJ is cut below. Parameter 630 becomes tpAmb and is
        ' mandatory, so without it the run stops.
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20

            .MontaSet()

            If .Retorno = 0 Then
                sNrInEmpresa = .FilConteudoParam
            End If

            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630

            .MontaSet()

            If .Retorno = 0 Then
                sTpAmb = .FilConteudoParam
            Else
                VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
                GoTo Saida
            End If
        End With

        ' A first pass over the enabled branches only counts them, to size each step of the
        ' progress bar.
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .Habilitado = 9
            .TotalSet = True
            .MontaSet()

            icount = 0
            Do While .Retorno = 0
                icount = icount + 1
                Call .LeProximo()
            Loop

            If icount <> 0 Then
                ' With 4 branches each one advances the bar by 25. With none, ctrbase stays 0 and
                ' the loop below does no work.
                ctrbase = 100 / icount
                icount = 0
            End If
        End With

        'Rotina faz a exclusão dos registros não exportados
        sSql = " DELETE FROM ESO_S1260_MENSAL_COM_PRODUCAO "
        ' Rows marked S or E survive regeneration. Because "<>" never matches NULL in SQL, rows
        ' whose exportado is NULL are not deleted either.
        sSql = sSql & " WHERE (exportado <> 'S' AND exportado <> 'E') "
        sSql = sSql & " AND competencia = " & CStr(iCompet)
        sSql = sSql & " AND CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"

        oRs = HSIS.BDConexao.Execute(sSql)

        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .Habilitado = 9

            .TotalSet = True
            .MontaSet()

            Do While .Retorno = 0
                ' For each branch, only GPS codes whose enabled flag is 0 or NULL are processed,
                ' in code order.
                sSql = "SELECT * FROM GPRS WHERE grpCodEmpresa = '" & Replace(.CodEmpresa, "'", "''") & "'"
                sSql = sSql & " AND grpNroFilial = " & .NroFilial
                sSql = sSql & " AND (grpHabilitado = 0 OR grpHabilitado Is Null)"
                sSql = sSql & " ORDER BY grpCodGRPS"

                oRs = HSIS.BDConexao.Execute(sSql)

                If Not oRs.EOF Then
                    Do While Not oRs.EOF
                        With oEsoGpsCom
                            .CodEmpresa = HSIS.CodEmpresa
                            .Compet = iCompet
                            ' Prefixing "0" turns a NULL code into "0" instead of failing the
                            ' assignment.
                            .CodGPS = 0 & oRs.Fields("GrpCodGRPS").Value
                            .TotalSet = True

                            .MontaSet()

                            If .Retorno = 0 Then
                                ' Each sales record of this GPS code and competence produces one
                                ' S-1260 row for the current branch.
                                Do While oEsoGpsCom.Retorno = 0
                                    With oEsoS1260

                                        .DataGeracao = dDataGeracao
                                        .HoraGeracao = sHoraGeracao
                                        .CodEmpresa = oFilial.CodEmpresa
                                        .NroFilial = oFilial.NroFilial
                                        .Competencia = txeCompet.ClipText
                                        .indApuracao = iTipoApur
                                        .perApuracao = sPeriodoApuracao
                                        .IndExportacao = "S"
                                        .Exportado = ""
                                        .Evento = "S-1260"
                                        ' With the first option chosen, a receipt from an earlier
                                        ' delivered event makes this row a rectification (2)
                                        ' carrying that receipt. Otherwise, or with no receipt
                                        ' found, the row is an original (1).
                                        If opRet(0).Value = True Then
                                            Call .VerifExistenciaRecAnterior(sNrRecibo)
                                            If sNrRecibo <> "" Then
                                                .indRetificacao = 2
                                                .nrRecibo = sNrRecibo
                                            Else
                                                .indRetificacao = 1
                                                .nrRecibo = ""
                                            End If
                                        Else
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If


                                        .tpInscricao = Val(sTipoEmpresa)
                                        If .tpInscricao = 1 Then
                                            ' sNrInEmpresa is text compared with numbers, so
                                            ' "1040" matches Case 1040.
                                            Select Case sNrInEmpresa
                                                Case 1015, 1040, 1074, 1163
                                                    .nrInscricao = sNroInscrEmpresa
                                                Case Else
                                                    ' For any other parameter value, a 14-digit CNPJ
                                                    ' such as 12345678000199 is cut to its first 8
                                                    ' digits, 12345678.
                                                    .nrInscricao = VB.Left(sNroInscrEmpresa, 8)
                                            End Select
                                        Else
                                            .nrInscricao = sNroInscrEmpresa
                                        End If

                                        .tpAmb = sTpAmb
                                        .procEmi = 1
                                        .verProc = "Mitadex_" & HSIS.VERSAO

                                        ' The combined inscriptions are plain concatenations of
                                        ' type and number, such as "1" & "12345678".
                                        .InscricaoEmp = .tpInscricao & .nrInscricao
                                        .tpInscricaoProd = .tpInscricao
                                        ' The producer is identified by the current branch's
                                        ' CAEPF, while the employer inscription above comes from
                                        ' the responsible branch.
                                        .nrInscricaoProd = oFilial.CAEPFNumero
                                        .InscricaoProd = .tpInscricaoProd & .nrInscricaoProd

                                        .tpInscAdquirente = oEsoGpsCom.tpInscricao
                                        .nrInscAdquirente = oEsoGpsCom.nrInscricao
                                        .InscricaoAdquirente = oEsoGpsCom.tpInscricao & oEsoGpsCom.nrInscricao
                                        .nomeAdquirente = oEsoGpsCom.NmContratante
                                        .indComercializacao = oEsoGpsCom.indComercializacao
                                        .vlrTotalComercializacaoProd = 0
                                        .vlrComercializacao = 0
                                        .serieNF = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oEsoGpsCom.Serie), 5)
                                        .numDoctoNF = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oEsoGpsCom.NumDocto), 20)
                                        .dtEmissaoNF = oEsoGpsCom.dtEmissaoNF
                                        .vlrBruto = oEsoGpsCom.vlrBruto
                                        .vlrContribDescPR = oEsoGpsCom.vlrContribDescPR
                                        .vlrGilratDescPR = oEsoGpsCom.vlrGilratDescPR
                                        .vlrSenarDescPR = oEsoGpsCom.vlrSenarDescPR

                                        .tpProc = oEsoGpsCom.tpProc
                                        .nrProcJud = oEsoGpsCom.nrProcJud
                                        ' The suspension code is looked up from the company and
                                        ' the judicial process number taken from the sales record.
                                        .codSuspProcJud = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .nrProcJud)
                                        .vrCPSusp = oEsoGpsCom.vrCPSusp
                                        .vrRatSusp = oEsoGpsCom.vrRatSusp
                                        .vrSenarSusp = oEsoGpsCom.vrSenarSusp

                                        .nrReciboRetorno = ""

                                        ' The event id is derived from the inscription type, the
                                        ' possibly truncated inscription number and the event
                                        ' code.
                                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))

                                        .TotalSet = False
                                        ' Only rows whose key is not yet stored are counted in
                                        ' iNumReg and saved with mode 1. An existing key is saved
                                        ' with mode 2 and not counted.
                                        If .BuscaChave = False Then
                                            iNumReg = iNumReg + 1
                                            .Salva(1)
                                        Else
                                            .Salva(2)
                                        End If

                                    End With
                                    oEsoGpsCom.LeProximo()
                                Loop
                            End If
                        End With

                        oRs.MoveNext()
                    Loop
                End If

                oRs.Close()

                ' Progress is per branch: after the third branch with ctrbase 25 the bar shows 75.
                icount = icount + 1
                oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & CStr(oFilial.NroFilial)
                oProgresso.CR_SetProgresso("Mensal Com. Produção (S-1260)...", icount * ctrbase)
                oFilial.LeProximo()

                ' Lets the form repaint and process messages between branches.
                Call VB6Methods.DoEvents6()
            Loop

            oProgresso.CR_iTituloProcesso = "Aguarde finalizando processo..."
            oProgresso.CR_SetProgresso("Mensal Com. Produção (S-1260)...", 100)
        End With

        With oEsoS1260

            ' Totals are computed over the rows of this run's date, time, company and competence;
            ' SetTotalProd runs before SetTotal.
            .TotalSet = True
            .DataGeracao = dDataGeracao
            .HoraGeracao = sHoraGeracao
            .CodEmpresa = oFilial.CodEmpresa
            .Competencia = txeCompet.ClipText
            .SetTotalProd()
            .SetTotal()

            ' Reloading the list makes the new generation available for selection.
            Call sCarregaLista()
            ' The generation stamp is logged only when at least one new row was inserted, but the
            ' total line is always written.
            If iNumReg Then
                Call oResumo.CR_GravaTexto("Geração " & dDataGeracao & " - " & sHoraGeracao)
                Call oResumo.CR_GravaTexto(" ")
            End If

            Call oResumo.CR_GravaTexto("Total Registros Processados...........: " & CStr(iNumReg))
            Call oResumo.CR_GravaTexto(" ")
            Call oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
            Call oResumo.CR_ExibeResumo(True)

            If iTextoRes <> 0 Then
                VB6FileMethods.FileClose6(iTextoRes)
            End If
            oResumo = Nothing

        End With

Saida:
        ' Both normal ends and error paths close the progress window here and restore the mouse
        ' pointer.
        oProgresso.CR_Termina()

        Me.MousePointer = 0
        Exit Sub

TrataErro:
        ' After the error is shown, execution resumes at Saida, so cleanup still runs.
        ii = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1260 Mensal Com. Produção ", 0)
        Resume Saida
        Resume

    End Sub


End Class
