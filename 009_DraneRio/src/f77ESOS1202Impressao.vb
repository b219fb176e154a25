' Prints the S-1202 remuneration report for the chosen competence, after re-marking which stored
' event is the newest for each worker. sImprime runs from the toolbar's print button. It counts
' and walks the exported rows of ESO_S1202_RMRPPS, sets UltEvtCompet for each worker, then passes
' a Crystal selection formula to the report manager created in Form_Load. The individual option
' instead filters by the CPF that the selector's response handler stores in sCodCPF. The
' competence field and the opTpApur options keep each other in step through the month part of the
' competence.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77ESOS1202Impressao

    ''' <summary>
    ''' Filled in InitializeComponents from the individual option buttons, after InitializeComponent
    ''' has created them.
    ''' </summary>
    Public opTpApur As VB6ControlArray(Of VB6OptionButton)
    Public optOpc As VB6ControlArray(Of VB6OptionButton)

	''' <summary>
	''' Created in Form_Load, so sImprime can only run once the form has loaded.
	''' </summary>
	Dim Report1 As CRRelMgr80.CRGerenciadorRelatorios
	''' <summary>
	''' CPF of the worker picked in the selector. It stays empty until CRMATR1_Resposta succeeds, so
	''' before that the individual report filters on an empty CPF.
	''' </summary>
	Dim sCodCPF As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        opTpApur = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opTpApur_003, opTpApur_002})
        optOpc = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {optOpc_001, optOpc_000, optOpc_002})
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Refreshes the UltEvtCompet marks when a bulk option is chosen, then builds the report filter
    ''' from the selected option and runs the report.
    ''' </summary>
    Private Sub sImprime()

        On Error GoTo L_Err_sImprime_Mensagem
        Dim sSelFormula As String = ""
        Dim rs As ADODB.Recordset
        Dim sSql As String = ""
        Dim dTTCPF As Double
        Dim nResp As Short
        Dim sCPF As String = ""
        Dim nCount As Integer

        ' Stops early if the table lacks UltEvtCompet, because the marking and the report filters
        ' below both use that column.
        If oModObj.CR_f77ExisteColunaTabela("ESO_S1202_RMRPPS", "UltEvtCompet") = False Then
            VB6Methods.MsgBox6("Para utilizar esta funcionalidade, por favor, execute o serviço de atualização 766", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' A month part of 13 skips the competence check, so a ClipText ending in 13 goes straight
        ' through. Any other value must pass CR_fValidaCompetencia.
        If VB.Right(txeCompet.ClipText, 2) <> "13" And oLib.CR_fValidaCompetencia(txeCompet.ClipText) <> 0 Then
            oErr.CR_Msg(535, 16, "Crítica")
            Me.txeCompet.SetFocus()
            Exit Sub
        End If

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Marking runs only for the two bulk options. The individual report filters by CPF
        ' instead, so it skips marking and rs stays Nothing.
        If Not optOpc(2).Value Then
            With oProgresso
                .CR_iAtivaGlobal = False
                .CR_iPermiteInterromper = False
                .CR_iTituloJanela = "Relatórios Remuneração Trabalhador"
                .CR_iTituloProcesso = "Processando..."
                sSql = "SELECT COUNT(cpfTrab) AS TtCpf FROM ESO_S1202_RMRPPS"
                sSql = sSql & " WHERE CodEmpresa = '" & fSqlTexto(HSIS.CodEmpresa) & "'"
                sSql = sSql & " AND Competencia = " & txeCompet.ClipText
                sSql = sSql & " AND Exportado = 'S'"
                sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial
                rs = HSIS.BDConexao.Execute(sSql, , 0)
                If rs.EOF Then GoTo L_Err_sImprime
                If rs.Fields.Item("TtCpf").Value = 0 Then
                    VB6Methods.MsgBox6("Competência sem eventos!", MsgBoxStyle.Critical, "crítica")
                    oProgresso.CR_Termina()
                    GoTo L_Err_sImprime
                End If
                ' Progress step per row. With 4 rows, each row adds 25 and the bar reaches 100 at
                ' the last row. It counts rows, not distinct CPFs, to match the loop, which
                ' advances once per row.
                dTTCPF = 100 / rs.Fields.Item("TtCpf").Value
            End With
            sSql = "SELECT * FROM ESO_S1202_RMRPPS"
            sSql = sSql & " WHERE CodEmpresa = '" & fSqlTexto(HSIS.CodEmpresa) & "'"
            sSql = sSql & " AND Competencia = " & txeCompet.ClipText
            sSql = sSql & " AND Exportado = 'S'"
            sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial
            ' This order puts each CPF's newest generation first, so the first row seen for a CPF
            ' is the one that gets marked.
            sSql = sSql & " ORDER BY cpfTrab ASC, DataGeracao DESC, HoraGeracao DESC"
            rs.Close()
            rs = HSIS.BDConexao.Execute(sSql, , 0)
            nCount = 0
            sCPF = ""

            Do While rs.EOF = False
                ' Only the first row of each CPF block enters here. Later rows of the same CPF
                ' only advance the progress bar.
                If rs.Fields.Item("cpfTrab").Value <> sCPF Then
                    ' Resets every row of this worker in the competence and environment, exported
                    ' or not, before the newest row is marked.
                    sSql = "UPDATE ESO_S1202_RMRPPS SET "
                    sSql = sSql & "UltEvtCompet = 0"
                    sSql = sSql & " WHERE "
                    sSql = sSql & " CodEmpresa ='" & fSqlTexto(rs.Fields.Item("CodEmpresa").Value) & "'"
                    sSql = sSql & " AND Competencia = " & rs.Fields.Item("Competencia").Value
                    sSql = sSql & " AND cpfTrab ='" & fSqlTexto(rs.Fields.Item("cpfTrab").Value) & "'"
                    sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial
                    HSIS.BDConexao.Execute(sSql)

                    ' The newest row gets 2 if it has a non-blank return receipt number, and 1 if
                    ' the number is null or blank. Date, time, company, competence and CPF
                    ' together pick out that single row.
                    If Not VB6VariantMethods.IsNull6(rs.Fields.Item("nrReciboRetorno").Value) AndAlso Trim(rs.Fields.Item("nrReciboRetorno").Value) <> "" Then
                        sSql = "UPDATE ESO_S1202_RMRPPS SET "
                        sSql = sSql & "UltEvtCompet = 2"
                        sSql = sSql & " WHERE "
                        sSql = sSql & " DataGeracao = " & oLib.CR_FormatData(rs.Fields.Item("DataGeracao").Value, HSIS.BDClasse)
                        sSql = sSql & " AND HoraGeracao ='" & fSqlTexto(rs.Fields.Item("HoraGeracao").Value) & "'"
                        sSql = sSql & " AND CodEmpresa ='" & fSqlTexto(rs.Fields.Item("CodEmpresa").Value) & "'"
                        sSql = sSql & " AND Competencia = " & rs.Fields.Item("Competencia").Value
                        sSql = sSql & " AND cpfTrab ='" & fSqlTexto(rs.Fields.Item("cpfTrab").Value) & "'"
                        sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial
                        HSIS.BDConexao.Execute(sSql)
                    Else
                        sSql = "UPDATE ESO_S1202_RMRPPS SET "
                        sSql = sSql & "UltEvtCompet = 1"
                        sSql = sSql & " WHERE "
                        sSql = sSql & " DataGeracao = " & oLib.CR_FormatData(rs.Fields.Item("DataGeracao").Value, HSIS.BDClasse)
                        sSql = sSql & " AND HoraGeracao ='" & fSqlTexto(rs.Fields.Item("HoraGeracao").Value) & "'"
                        sSql = sSql & " AND CodEmpresa ='" & fSqlTexto(rs.Fields.Item("CodEmpresa").Value) & "'"
                        sSql = sSql & " AND Competencia = " & rs.Fields.Item("Competencia").Value
                        sSql = sSql & " AND cpfTrab ='" & fSqlTexto(rs.Fields.Item("cpfTrab").Value) & "'"
                        sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial
                        HSIS.BDConexao.Execute(sSql)
                    End If
                    sCPF = rs.Fields.Item("cpfTrab").Value
                End If
                nCount = nCount + 1
                oProgresso.CR_SetProgresso("Relatórios Remuneração Trabalhador", nCount * dTTCPF)
                rs.MoveNext()
            Loop
            oProgresso.CR_Termina()
        End If
        ' For the bulk options, the report filters below read the UltEvtCompet values just
        ' written.
        Report1.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)

        sSelFormula = "{ESO_S1202_RMRPPS.CodEmpresa} = '" & HSIS.CodEmpresa & "'"
        sSelFormula = sSelFormula & " AND {ESO_S1202_RMRPPS.Competencia} = " & txeCompet.ClipText

        Report1.SetFormula("NomEmpr= '" & HSIS.NomeEmpresa & "'", RFormula.frNone)
        ' optOpc(0) lists the newest events marked 2 and optOpc(1) those marked 1. Any other
        ' choice filters only by sCodCPF, with no environment or export filter.
        If optOpc(0).Value = True Then
            sSelFormula = sSelFormula & " AND {ESO_S1202_RMRPPS.UltEvtCompet} = 2"
            sSelFormula = sSelFormula & " AND {ESO_S1202_RMRPPS.tpAmb} = " & gTipoAmbAtualeSocial
            sSelFormula = sSelFormula & " AND {ESO_S1202_RMRPPS.Exportado} = 'S'"
            Report1.SetFormula("Titulo= 'Eventos de Remuneração (S-1202)'", RFormula.frTitle)
            Report1.SetFormula("SubTitulo= 'Exportações com Sucesso'", RFormula.frSubTitle)
        ElseIf optOpc(1).Value = True Then
            sSelFormula = sSelFormula & " AND {ESO_S1202_RMRPPS.UltEvtCompet} = 1"
            sSelFormula = sSelFormula & " AND {ESO_S1202_RMRPPS.tpAmb} = " & gTipoAmbAtualeSocial
            sSelFormula = sSelFormula & " AND {ESO_S1202_RMRPPS.Exportado} = 'S'"
            Report1.SetFormula("Titulo= 'Eventos de Remuneração (S-1202)'", RFormula.frTitle)
            Report1.SetFormula("SubTitulo= 'Exportações sem Recibo de Retorno'", RFormula.frSubTitle)
        Else
            sSelFormula = sSelFormula & " AND {ESO_S1202_RMRPPS.cpfTrab} = '" & sCodCPF & "'"
            Report1.SetFormula("Titulo= 'Eventos de Remuneração (S-1202)'", RFormula.frTitle)
            Report1.SetFormula("SubTitulo= 'Emissão Individual'", RFormula.frSubTitle)
        End If
        Report1.SelectionFormula = sSelFormula
        Report1.ReportFileName = CR_f76MontaNomeExterno("rr1202", False, ReportFileNameConstants.ReportFileName)
        ' When Action(1) returns False, the manager's own error code and message are shown.
        If Not Report1.Action(1) Then
            nResp = oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Impressão", Nothing)
        End If
' Shared exit, reached normally, on an empty competence, or from the error handler. It closes rs
' only if it was opened and is still open, then restores the cursor.
L_Err_sImprime:
        On Error Resume Next
        If Not rs Is Nothing AndAlso rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' Shows the error, ends the progress display, and resumes at the shared exit so the cursor is
' reset.
L_Err_sImprime_Mensagem:
        nResp = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Impressão", Nothing)
        oProgresso.CR_Termina()
        Resume L_Err_sImprime

    End Sub

    ''' <summary>
    ''' Shows selector errors under the matriculation-selection title and passes the selector's
    ''' error type through.
    ''' </summary>
    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short)
        Dim nResp As Short

        nResp = oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)

    End Sub

    ''' <summary>
    ''' After a successful selection, stores the chosen person's CPF and switches to the individual
    ''' option so the next print filters by it. Errors here are ignored.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        On Error Resume Next

        VB6Methods.DoEvents6()

        If Status = True Then
            With Me.CRMATR1
                sCodCPF = oModObj.CR_fBuscaCPF(.CR_oCodPessoa)
                Me.optOpc(2).Value = True

            End With
        End If

    End Sub

    ''' <summary>
    ''' Dispatches toolbar buttons by key. Errors that escape sImprime are shown here and the cursor
    ''' is reset.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L_Err_CRTBAR1_Clicado_Mensagem

        Select Case Button.Key
            Case "SAI" : Me.Close() : Exit Sub

            Case "IMPRIME" : Call sImprime()

        End Select

L_Err_CRTBAR1_Clicado:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L_Err_CRTBAR1_Clicado_Mensagem:
        Dim nResp As Short
        nResp = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", Nothing)
        Resume L_Err_CRTBAR1_Clicado

    End Sub

    ''' <summary>
    ''' Creates the report manager and sets up the worker selector for employees, natural persons
    ''' and their last situation, then starts CRMATR1 with those settings.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        CR_s76CenterForm(Me)
        Dim sTitulo As String = "Remuneração do Trabalhador - RGPS"
        Report1 = New CRRelMgr80.CRGerenciadorRelatorios
        CR_s77SetRPreviewDim(Me.Report1, sTitulo)
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000001")

        With MATRIC
            .Cadastro = CRSelMat80.crEnumTipoCadastro.optFuncionario
            .Pessoa = CRSelMat80.crEnumTipoPessoa.optPessoaFisica
            .Situacao = CRSelMat80.crEnumUltimaSituacao.optSIT_Ultima
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With
        Call CR_fStartMATRIC(Me.CRMATR1)

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub

    ''' <summary>
    ''' Rewrites the competence month when the period option changes, keeping the first four
    ''' characters. Index 3 gives month 13 and index 2 gives the current month, so 202405 becomes
    ''' 202413, or 202407 in July. Empty text is left alone.
    ''' </summary>
    Private Sub opTpApur_Click(ByRef Index As Short)
        If Index = 3 Then
            If Me.txeCompet.Text <> "" Then
                Me.txeCompet.Text = VB.Left(Me.txeCompet.ClipText, 4) & 13
            End If
        ElseIf Index = 2 Then
            If Me.txeCompet.Text <> "" Then
                Me.txeCompet.Text = VB.Left(Me.txeCompet.ClipText, 4) & VB6Methods.Format6(Month(Today), "0#", 0, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the period option in step with typed text: a trailing 13 selects index 3, and anything
    ''' else selects index 2.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change

        If VB.Right(Me.txeCompet.Text, 2) = "13" Then
            Me.opTpApur(3).Value = True
        Else
            Me.opTpApur(2).Value = True
        End If

    End Sub

    ''' <summary>
    ''' Doubles single quotes so values fit inside quoted SQL literals; for example, a'b becomes
    ''' a''b. Joining with the empty string turns the value into text first.
    ''' </summary>
    Private Function fSqlTexto(ByVal vValor As Object) As String
        fSqlTexto = Replace("" & vValor, "'", "''")
    End Function
End Class
