' Generates S-1250 monthly production-acquisition rows in ESO_S1250_MENSAL_AQS_PRODUCAO for one
' competence and reopens a saved generation by event id. Setting CR_IdEvento before the form
' activates makes Form_Activate call sCarregaTelaId, which fills the competence box and selects
' the matching generation in lstLista. cmdAtualizacao_Click validates the user and the input,
' reads company and responsible-filial parameters, and deletes the competence's unexported rows.
' It then walks every enabled filial, its GRPS codes and their acquisition records, and saves one
' row per record under a single date/time stamp. Finally it totals that stamp, refreshes the list
' and shows a summary log.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Declarations
Imports VBLibrary.VB6Methods

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOS1250MensalAqsProducao
	Inherits VBLibrary.VB6Form

	''' <summary>
	''' Summary log writer, recreated on every generation run and released at its end.
	''' </summary>
	Private oResumo As CRResMgr80.CRGerenciadorResumos

    Private X As Short
    Private vtESIndAqs() As TD_ESIndAqs
    ''' <summary>
    ''' Filial number read from company eSocial parameter 1; its registration supplies the employer
    ''' inscription and its filial parameters supply the codes 20 and 630 values used for every row.
    ''' </summary>
    Private iFilialResp As Short
    Private idEvExcl As Boolean
    Private iExclGeracao As Boolean

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
	''' <summary>
	''' Only opRet(0) is read: when selected, each row looks for an earlier receipt and becomes a
	''' rectification if one exists.
	''' </summary>
	Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)

	''' <summary>
	''' Write-only entry point; the value is kept until the next activation, so an empty string
	''' leaves the form in plain generation mode.
	''' </summary>
	Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
	End Property

	''' <summary>
	''' Runs on every activation, so a form with an id set reapplies the competence and list
	''' selection each time it regains focus.
	''' </summary>
	Private Sub Form_Activate() Handles Me.Activate
        If midEvento <> "" Then
            sCarregaTelaId()
        End If
    End Sub

	Private Sub sCarregaTelaId()
		Dim sSQL As String
		Dim iCont As Integer
		Dim rRS As ADODB.Recordset
		
        sSQL = ""
        sSQL = sSQL & " SELECT *"
		sSQL = sSQL & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        ' Single quotes are doubled so the id cannot end the SQL literal.
        sSQL = sSQL & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
		 
		rRS = HSIS.BDConexao.Execute(sSQL)

		' No matching row leaves the screen unchanged.
		If rRS.EOF = False Then
            With oEsoS1250
                txeCompet.Text = rRS.Fields("Competencia").Value
                For iCont = 0 To lstLista.ListCount - 1
                    ' Each list entry is parsed by position: characters 1-10 as a date, 14-21 as
                    ' the hh:mm:ss time and 25-28 as the filial number. All three must equal the
                    ' stored row for the entry to be selected, so several entries may end up
                    ' selected.
                    If CDate(VB.Left(lstLista.List(iCont), 10)) = rRS.Fields("DataGeracao").Value And Mid(lstLista.List(iCont), 14, 8) = rRS.Fields("HoraGeracao").Value And Val(Mid(lstLista.List(iCont), 25, 4)) = rRS.Fields("NroFilial").Value Then
                        lstLista.Selected(iCont) = True
                    End If
                Next
            End With
		End If
    End Sub
	
	Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        Dim iTot As Integer
        Dim dQtdeProp As Double

        Dim sSQL As String
        Dim lRet As Short
        Dim rRS As ADODB.Recordset

        Dim iCont As Integer
        Dim iProp As Integer

        Dim sCompet As String
        Dim dCompet As Double
        Dim iCompet As Integer
        Dim iIndApu As Short
        Dim sPerApu As String
        Dim sFilial As String
        Dim sAmb As String
        Dim sNrInEmpresa As String
        Dim sNrReciboAnt As String

        Dim dDataGeracao As Date
        Dim sHoraGeracao As String

        sSQL = ""

        ' Any run-time error jumps to Trata_Erro, which reports it and resumes at Trata_Saida so
        ' the progress window is closed.
        On Error GoTo Trata_Erro

        ' Returns before anything is written when the user lacks the save privilege.
        If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, crGravar, 0) Then
            Exit Sub
        End If

        ' A true result from the previous-event check aborts the run through Trata_Saida.
        If CR77Lib.oModObj.CR_f77CtrGerEventoPrevio("S-1250") Then
            GoTo Trata_Saida
        End If

        If lRet Then
            VB6FileMethods.FileClose6(lRet)
        End If

        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos

        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1250_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crNomEstacao
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1250"

            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & CStr(Today))
            .CR_GravaTexto("Hora Corrente: " & CStr(TimeOfDay))
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1250_" & VB.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")

        End With

        ' Builds a yyyymm key from the first four and last two characters of the mask's digits;
        ' for "202403" that is "202403". A true result from CR_fValidaCompetencia is treated as a
        ' rejection.
        sCompet = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)

        If CR77Lib.oLib.CR_fValidaCompetencia(sCompet) Then
            CR77Lib.oErr.CR_Msg(535, vbCritical, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        Else
            sCompet = txeCompet.ClipText
        End If

        iIndApu = 1
        ' For "202403" this gives period "2024-03" and numeric competence 202403.
        sPerApu = VB.Left(txeCompet.ClipText, 4) & "-" & VB.Right(txeCompet.ClipText, 2)
        iCompet = CInt(sCompet)

        ' Waits until the clock is more than one second past the click, so the hh:mm:ss stamp
        ' taken below differs from that of a run started in the same second.
        dCompet = Timer6()
        ' The second condition also ends the wait if the reading falls below the start value, as a
        ' seconds-since-midnight counter does at midnight.
        Do While Timer6() <= dCompet + 1 AndAlso Timer6() >= dCompet
            System.Threading.Thread.Sleep(50)
        Loop

        ' This date and time pair is written to every row of the run and is later the key for
        ' totals and for matching list entries.
        dDataGeracao = CDate(VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0))
        sHoraGeracao = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        iTot = 0

        With CR77Lib.oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Mensal Aqs. Produção (S-1250)"
            .CR_iTituloProcesso = "Processando..."
            Call .CR_SetProgresso("", 0)
        End With

        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            ' A non-zero return from the company lookup aborts before any data is changed.
            If .CR_Retorno <> 0 Then
                GoTo Trata_Saida
            Else
                sTipoEmpresa = .CR_TipoEmpresa
            End If
        End With

        iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        ' Without parameter 1 there is no inscription source, so the run stops here.
        If iFilialResp = 0 Then
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", vbCritical + vbOKOnly, "Crítica")
            GoTo Trata_Saida
        Else
            With oFilial
                .CodEmpresa = HSIS.CodEmpresa
                .NroFilial = iFilialResp
                .Habilitado = 9
                .TotalSet = False
                .MontaSet()

                If .Retorno = 0 Then
                    ' Company type 1 takes the full CGC of the responsible filial; any other type
                    ' takes its CPF.
                    If Val(sTipoEmpresa) = 1 Then
                        sNrInEmpresa = .CGCCompleto
                    Else
                        sNrInEmpresa = .CPFNumero
                    End If
                End If

                oParFil.FilCodEmpresa = HSIS.CodEmpresa
                oParFil.FilNroFilial = iFilialResp
                ' Filial parameter 20 is later compared with a fixed set of codes that keep the
                ' full inscription instead of its first eight characters.
                oParFil.FilNroSequencial = 20
                oParFil.MontaSet()

                If oParFil.Retorno = 0 Then
                    sFilial = oParFil.FilConteudoParam
                End If

                oParFil.FilCodEmpresa = HSIS.CodEmpresa
                oParFil.FilNroFilial = iFilialResp
                oParFil.FilNroSequencial = 630 'Parametro de Ambiente (630 como padrão de PS)
                oParFil.MontaSet()

                ' A missing parameter 630 stops the run before the delete, so existing rows
                ' survive.
                If oParFil.Retorno = 0 Then
                    sAmb = oParFil.FilConteudoParam
                Else
                    MsgBox6("Informe o parametro de Filial nº 630", vbInformation, Nothing)
                    GoTo Trata_Saida
                End If
                 
                ' Re-queries all filiais only to count them for the progress bar.
                .CodEmpresa = HSIS.CodEmpresa
                .Habilitado = 9
                .TotalSet = True
                .MontaSet()

                iProp = 0

                Do While .Retorno = 0
                    iProp = iProp + 1
                    .LeProximo()
                Loop

                ' With 4 filiais each step is 100/4 = 25, so after the third filial the bar reads
                ' 75. With none, the step stays 0.
                If iProp <> 0 Then
                    dQtdeProp = (100 / iProp)
                    iCont = 0
                End If

            End With

            ' Only rows whose exportado is neither 'S' nor 'E' are removed, so rows already sent
            ' survive regeneration. Rows whose key already exists are later updated instead of
            ' inserted.
            sSQL = " DELETE FROM ESO_S1250_MENSAL_AQS_PRODUCAO "
            sSQL = sSQL & " WHERE (exportado <> 'S' AND exportado <> 'E') "
            sSQL = sSQL & " AND competencia = " & txeCompet.ClipText
            sSQL = sSQL & " AND CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"

            rRS = HSIS.BDConexao.Execute(sSQL)

            With oFilial
                .CodEmpresa = HSIS.CodEmpresa
                .Habilitado = 9
                .TotalSet = True
                .MontaSet()

                Do While .Retorno = 0

                    ' Enabled GRPS codes of the current filial, where a null grpHabilitado counts
                    ' as enabled, read in code order.
                    sSQL = "SELECT * FROM GPRS WHERE grpCodEmpresa = '" & Replace(.CodEmpresa, "'", "''") & "'"
                    sSQL = sSQL & " AND grpNroFilial = " & .NroFilial
                    sSQL = sSQL & " AND (grpHabilitado = 0 OR grpHabilitado Is Null)"
                    sSQL = sSQL & " ORDER BY grpCodGRPS"

                    rRS = HSIS.BDConexao.Execute(sSQL)

                    If Not rRS.EOF Then
                        Do While Not rRS.EOF
                            ' Opens the acquisition records of this company, competence and GPS
                            ' code; the inner loop reads them until Retorno is non-zero.
                            With oEsoGpsAqs
                                .CodEmpresa = HSIS.CodEmpresa
                                .compet = iCompet
                                .codGPS = 0 & rRS.Fields("GrpCodGRPS").Value
                                .TotalSet = True
                                .MontaSet()
                            End With

                            Do While oEsoGpsAqs.Retorno = 0
                                With oEsoS1250
                                    .DataGeracao = dDataGeracao
                                    .HoraGeracao = sHoraGeracao
                                    .CodEmpresa = oFilial.CodEmpresa
                                    .NroFilial = oFilial.NroFilial
                                    .Competencia = CInt(txeCompet.ClipText)

                                    .indApuracao = iIndApu
                                    .perApuracao = sPerApu

                                    .IndExportacao = "S"
                                    .Exportado = ""
                                    .Evento = "S-1250"

                                    ' A found previous receipt gives indicator 2 with that
                                    ' receipt; otherwise, or when opRet(0) is off, the row is an
                                    ' original with indicator 1 and no receipt.
                                    If opRet(0).Value Then
                                        .VerifExistenciaRecAnterior(sNrReciboAnt)
                                        If sNrReciboAnt <> "" Then
                                            .indRetificacao = 2
                                            .nrRecibo = sNrReciboAnt
                                        Else
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                    Else
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If

                                    .tpInscricao = Val(sTipoEmpresa)
                                    ' For type 1 a 14-character CGC such as "12345678000199" is
                                    ' cut to "12345678" unless parameter 20 is one of the listed
                                    ' codes.
                                    If .tpInscricao = 1 Then
                                        Select Case sFilial
                                            Case "1015", "1040", "1074", "1163"
                                                .nrInscricao = sNrInEmpresa
                                            Case Else
                                                .nrInscricao = VB.Left(sNrInEmpresa, 8)
                                        End Select
                                    Else
                                        .nrInscricao = sNrInEmpresa
                                    End If

                                    ' Parameter 630 must be numeric; otherwise CShort raises an
                                    ' error and the run ends through Trata_Erro.
                                    .tpAmb = CShort(sAmb)
                                    .procEmi = 1 'PS
                                    .verProc = "Mitadex_" & HSIS.VERSAO
                                    ' The inscription keys prefix the type digit to the number,
                                    ' e.g. 1 and "12345678" give "112345678".
                                    .InscricaoEmp = CStr(.tpInscricao) + .nrInscricao

                                    .tpInscricaoAdq = .tpInscricao   'Tem adquirentes com CPF
                                    ' The acquirer is the filial being processed, not the
                                    ' responsible one: CGC for company type 1, CAEPF otherwise.
                                    If Val(sTipoEmpresa) = 1 Then
                                        .nrInscricaoAdq = oFilial.CGCCompleto
                                    Else
                                        .nrInscricaoAdq = oFilial.CAEPFNumero
                                    End If
                                    .InscricaoAdq = CStr(.tpInscricaoAdq) + .nrInscricaoAdq

                                    .tpInscProdutor = oEsoGpsAqs.tpInscricao
                                    .nrInscProdutor = oEsoGpsAqs.nrInscricao
                                    .InscricaoProdutor = CStr(oEsoGpsAqs.tpInscricao) + oEsoGpsAqs.nrInscricao

                                    .serieNF = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oEsoGpsAqs.Serie), 5)
                                    .numDoctoNF = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oEsoGpsAqs.NumDocto), 20)
                                    .dtEmissaoNF = oEsoGpsAqs.dtEmissaoNF
                                    .nrProcJud = Trim(oEsoGpsAqs.nrProcJud)

                                    .codSuspProcJud = CR77Lib.oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .nrProcJud)

                                    .nomeProdutor = oEsoGpsAqs.NmContratante
                                    .indAquisicao = oEsoGpsAqs.indAquisicao
                                    ' Producer-level totals start at zero on each row; only the
                                    ' per-record values below come from the acquisition record.
                                    .vlrTotalAquisicaoAdq = 0
                                    .vlrBrutoProd = 0

                                    .vlrContribDescPRProd = 0
                                    .vlrGilratDescPRProd = 0
                                    .vlrSenarDescPRProd = 0

                                    .vlrBruto = oEsoGpsAqs.vlrBruto
                                    .vlrContribDescPR = oEsoGpsAqs.vlrContribDescPR
                                    .vlrGilratDescPR = oEsoGpsAqs.vlrGilratDescPR
                                    .vlrSenarDescPR = oEsoGpsAqs.vlrSenarDescPR

                                    .vrCPNRet = oEsoGpsAqs.vrCPNRet
                                    .vrRatNRet = oEsoGpsAqs.vrRatNRet
                                    .vrSenarNRet = oEsoGpsAqs.vrSenarNRet

                                    .nrReciboRetorno = ""

                                    ' The event id depends on company type, the employer
                                    ' inscription and the event code, so it is computed after
                                    ' nrInscricao is final.
                                    .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))

                                    .TotalSet = False
                                    ' Only new keys increment iTot, so the summary count excludes
                                    ' rows that were updated.
                                    If Not .BuscaChave Then
                                        iTot = iTot + 1
                                        .Salva(1)
                                    Else
                                        .Salva(2)
                                    End If

                                End With
                                oEsoGpsAqs.LeProximo()

                            Loop
                            rRS.MoveNext()
                        Loop
                    End If
                    ' Closed once per filial, after its GRPS codes, including when the query
                    ' returned no rows.
                    rRS.Close()

                    ' Progress advances once per filial, whether or not it had data.
                    iCont = iCont + 1
                    CR77Lib.oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & .NroFilial
                    CR77Lib.oProgresso.CR_SetProgresso("Mensal Aqs. Produção (S-1250)...", iCont * dQtdeProp)

                    .LeProximo()

                    ' Lets the form repaint and process messages between filiais during a long
                    ' run.
                    VBLibrary.VB6Methods.DoEvents6()

                Loop

            End With

            CR77Lib.oProgresso.CR_iTituloProcesso = "Aguarde finalizando processo..."
            CR77Lib.oProgresso.CR_SetProgresso("Mensal Aqs. Produção (S-1250)...", 100)

            ' Totals are computed for the rows that carry this run's date, time, company and
            ' competence.
            With oEsoS1250
                .TotalSet = True
                .DataGeracao = dDataGeracao
                .HoraGeracao = sHoraGeracao
                .CodEmpresa = oFilial.CodEmpresa
                .Competencia = CInt(txeCompet.ClipText)
                .SetTotalAdq()
                .SetTotal()
            End With

            sCarregaLista()

            ' The generation stamp line is written only when at least one new row was inserted.
            If iTot Then
                oResumo.CR_GravaTexto("Geração " & dDataGeracao & " - " & sHoraGeracao)
                oResumo.CR_GravaTexto(" ")
            End If

            oResumo.CR_GravaTexto("Total de Registros Processados...........: " & iTot)
            oResumo.CR_GravaTexto(" ")
            oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)

            ' Shows the accumulated log before the writer is released.
            oResumo.CR_ExibeResumo(True)

            If lRet Then VB6FileMethods.FileClose6(lRet)

            oResumo = Nothing

        End If

' Shared exit for normal completion, early aborts and errors: closes the progress window and
' restores the mouse pointer.
Trata_Saida:
        CR77Lib.oProgresso.CR_Termina()

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' Error 16 is passed to CR_ExibeErros together with the error's number and text, and control
' resumes at Trata_Saida.
Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "S-1250 Mensal Aqs. Produção ", 0)
        Resume Trata_Saida
        Resume
    End Sub

End Class
