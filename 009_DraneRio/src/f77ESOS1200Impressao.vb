' Form that prints the S-1200 remuneration report for one competence typed in txeCompet. For the
' two bulk options, sImprime first rewrites the UltEvtCompet marker on ESO_S1200_REMUN for every
' worker in that competence, and the report then filters on that marker. The individual option
' instead filters by the CPF that CRMATR1_Resposta stores in sCodCPF after a selection. Form_Load
' must create Report1 before the toolbar's IMPRIME key runs sImprime. txeCompet and the opTpApur
' buttons keep each other in step through the "13" suffix of the competence.
Partial Friend Class f77ESOS1200Impressao
    ''' <summary>
    ''' Created in Form_Load; sImprime dereferences it without checking, so it depends on the form
    ''' having loaded.
    ''' </summary>
    Dim Report1 As CRRelMgr80.CRGerenciadorRelatorios
    ''' <summary>
    ''' Filled by CRMATR1_Resposta and read only by the individual-emission branch of sImprime.
    ''' </summary>
    Dim sCodCPF As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        opTpApur = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpApur_003, opTpApur_002})
        optOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optOpc_001, optOpc_000, optOpc_002})
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Prints the report for the chosen option, first recomputing UltEvtCompet when a bulk option
    ''' is selected; every exit after the checks goes through FimImpressao so the recordset is
    ''' closed and the cursor restored.
    ''' </summary>
    Private Sub sImprime()
        On Error GoTo TrataErro

        Dim sComando As String = ""
        Dim sSQL As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim nPerc As Double = 0
        Dim nCont As Integer

        ' UltEvtCompet is both written below and used in the report filter, so the routine stops
        ' before touching anything when the column does not exist.
        If Not CR77Lib.oModObj.CR_f77ExisteColunaTabela("ESO_S1200_REMUN", "UltEvtCompet") Then
            VBLibrary.VB6Methods.MsgBox6("Para utilizar esta funcionalidade, por favor, execute o serviço de atualização 766", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' A competence ending in "13" skips the validation call entirely; otherwise message 535 is
        ' shown whenever CR_fValidaCompetencia returns True.
        If Microsoft.VisualBasic.Right(txeCompet.ClipText, 2) <> "13" And CR77Lib.oLib.CR_fValidaCompetencia(txeCompet.ClipText) Then
            CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
            Me.txeCompet.SetFocus()
            Exit Sub
        End If

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        'Apura qual opção é pela que foi escolhida
        If Not optOpc.Item(2).Value Then

            'seta o objeto que monitora a classe de progresso
            With CR77Lib.oProgresso
                'inicializa as variáveis
                .CR_iAtivaGlobal = False
                .CR_iPermiteInterromper = False
                .CR_iTituloJanela = "Relatórios Remuneração Trabalhador"
                .CR_iTituloProcesso = "Processando..."
            End With

            ' The count gives the number of rows the loop will visit, used both to stop on an
            ' empty competence and to size each progress step.
            sSQL = "SELECT COUNT(cpfTrab) AS TtCpf FROM ESO_S1200_REMUN"
            sSQL = sSQL & " WHERE CodEmpresa = '" & CR77LibLogin.HSIS.CodEmpresa & "'"
            sSQL = sSQL & " AND Competencia = " & txeCompet.ClipText
            sSQL = sSQL & " AND Exportado = 'S'"
            sSQL = sSQL & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial

            rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

            If Not rs.EOF Then

                If rs.Fields("TtCpf").Value = 0 Then
                    VBLibrary.VB6Methods.MsgBox6("Competência sem eventos!", MsgBoxStyle.Critical, "crítica")
                    CR77Lib.oProgresso.CR_Termina()
                    GoTo FimImpressao
                End If

                ' COUNT(cpfTrab) counts rows, not distinct workers, matching nCont, which grows
                ' per row: 3 rows for 2 workers give nPerc = 33.33, and after the third row the
                ' bar reaches about 100.
                nPerc = 100 / rs.Fields("TtCpf").Value

                sSQL = "SELECT * FROM ESO_S1200_REMUN"
                sSQL = sSQL & " WHERE CodEmpresa = '" & CR77LibLogin.HSIS.CodEmpresa & "'"
                sSQL = sSQL & " AND Competencia = " & txeCompet.ClipText
                sSQL = sSQL & " AND Exportado = 'S'"
                sSQL = sSQL & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
                ' Within each CPF the newest generation comes first, so the first row the loop
                ' meets for a worker is the one that gets marked.
                sSQL = sSQL & " ORDER BY cpfTrab ASC, DataGeracao DESC, HoraGeracao DESC"

                rs.Close()
                rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

                nCont = 0
                ' Holds the CPF last processed; later rows with the same CPF are skipped, which
                ' works only because the ORDER BY groups rows by cpfTrab.
                Dim cpfTrabValido As String = ""

                Do While Not rs.EOF

                    If rs.Fields("cpfTrab").Value <> cpfTrabValido Then
                        ' Resets every row of this worker in the competence to 0, with no
                        ' Exportado filter, so only the row marked next ends up non-zero.
                        sSQL = "UPDATE ESO_S1200_REMUN SET "
                        sSQL = sSQL & "UltEvtCompet = 0"
                        sSQL = sSQL & " WHERE "
                        sSQL = sSQL & " CodEmpresa ='" & rs.Fields("CodEmpresa").Value & "'"
                        sSQL = sSQL & " AND Competencia = " & rs.Fields("Competencia").Value
                        sSQL = sSQL & " AND cpfTrab ='" & rs.Fields("cpfTrab").Value & "'"
                        sSQL = sSQL & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial

                        CR77LibLogin.HSIS.BDConexao.Execute(sSQL)

                        ' A receipt number that is neither Null nor blank marks the newest row 2,
                        ' the value option 0 ("Exportações com Sucesso") selects.
                        If Not VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("nrReciboRetorno").Value) AndAlso Trim(rs.Fields("nrReciboRetorno").Value) <> "" Then
                            sSQL = "UPDATE ESO_S1200_REMUN SET "
                            sSQL = sSQL & "UltEvtCompet = 2"
                            sSQL = sSQL & " WHERE "
                            ' The newest row is identified by its generation date and time
                            ' together with the key fields; any rows sharing that same date and
                            ' time are marked too.
                            sSQL = sSQL & " DataGeracao = " & CR77Lib.oLib.CR_FormatData(rs.Fields("DataGeracao").Value, CR77LibLogin.HSIS.BDClasse)
                            sSQL = sSQL & " AND HoraGeracao ='" & rs.Fields("HoraGeracao").Value & "'"
                            sSQL = sSQL & " AND CodEmpresa ='" & rs.Fields("CodEmpresa").Value & "'"
                            sSQL = sSQL & " AND Competencia = " & rs.Fields("Competencia").Value
                            sSQL = sSQL & " AND cpfTrab ='" & rs.Fields("cpfTrab").Value & "'"
                            sSQL = sSQL & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
                            CR77LibLogin.HSIS.BDConexao.Execute(sSQL)
                        Else
                            ' Without a receipt the newest row is marked 1, the value option 1
                            ' ("Exportações sem Recibo de Retorno") selects.
                            sSQL = "UPDATE ESO_S1200_REMUN SET "
                            sSQL = sSQL & "UltEvtCompet = 1"
                            sSQL = sSQL & " WHERE "
                            sSQL = sSQL & " DataGeracao = " & CR77Lib.oLib.CR_FormatData(rs.Fields("DataGeracao").Value, CR77LibLogin.HSIS.BDClasse)
                            sSQL = sSQL & " AND HoraGeracao ='" & rs.Fields("HoraGeracao").Value & "'"
                            sSQL = sSQL & " AND CodEmpresa ='" & rs.Fields("CodEmpresa").Value & "'"
                            sSQL = sSQL & " AND Competencia = " & rs.Fields("Competencia").Value
                            sSQL = sSQL & " AND cpfTrab ='" & rs.Fields("cpfTrab").Value & "'"
                            sSQL = sSQL & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
                            CR77LibLogin.HSIS.BDConexao.Execute(sSQL)
                        End If

                        cpfTrabValido = rs.Fields("cpfTrab").Value

                    End If

                    ' Progress advances once per row, including skipped rows of an already
                    ' processed CPF.
                    nCont = nCont + 1
                    CR77Lib.oProgresso.CR_SetProgresso("Relatórios Remuneração Trabalhador", nPerc * nCont)
                    rs.MoveNext()
                Loop

                CR77Lib.oProgresso.CR_Termina()
            Else
                GoTo FimImpressao
            End If

        End If

        Report1.LogOnServer(CR77Lib.CR_oRegConexao.FonteDados, CR77Lib.CR_oRegConexao.UserID, CR77Lib.CR_oRegConexao.UserPWD)
        ' The selection formula starts with company and competence, and each option appends its
        ' own conditions.
        sComando = "{ESO_S1200_REMUN.CodEmpresa} = '" & CR77LibLogin.HSIS.CodEmpresa & "'"
        sComando = sComando & " AND {ESO_S1200_REMUN.Competencia} = " & txeCompet.ClipText

        Report1.SetFormula("NomEmpr= '" & CR77LibLogin.HSIS.NomeEmpresa & "'", 0)

        ' Options 0 and 1 restrict to the current eSocial environment, exported rows and the
        ' marker value set by the loop above.
        If optOpc.Item(0).Value Then
            sComando = sComando & " AND {ESO_S1200_REMUN.UltEvtCompet} = 2"
            sComando = sComando & " AND {ESO_S1200_REMUN.tpAmb} = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
            sComando = sComando & " AND {ESO_S1200_REMUN.Exportado} = 'S'"
            Report1.SetFormula("Titulo= 'Eventos de Remuneração (S-1200)'", 1)
            Report1.SetFormula("SubTitulo= 'Exportações com Sucesso'", 2)
        ElseIf optOpc.Item(1).Value Then
            'eSocial
            sComando = sComando & " AND {ESO_S1200_REMUN.UltEvtCompet} = 1"
            sComando = sComando & " AND {ESO_S1200_REMUN.tpAmb} = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
            sComando = sComando & " AND {ESO_S1200_REMUN.Exportado} = 'S'"
            Report1.SetFormula("Titulo= 'Eventos de Remuneração (S-1200)'", 1)
            Report1.SetFormula("SubTitulo= 'Exportações sem Recibo de Retorno'", 2)
        Else
            'eSocial
            sComando = sComando & " AND {ESO_S1200_REMUN.cpfTrab} = '" & sCodCPF & "'"
            Report1.SetFormula("Titulo= 'Eventos de Remuneração (S-1200)'", 1)
            Report1.SetFormula("SubTitulo= 'Emissão Individual'", 2)
        End If

        Report1.SelectionFormula = sComando

        Report1.ReportFileName = CR77Lib.CR_f76MontaNomeExterno("rr1200", False, 0)

        ' Action(1) returning False means the report failed; its own error code and message are
        ' shown instead of Err.
        If Not Report1.Action(1) Then
            CR77Lib.oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Impressão", 0)
        End If

' Reached on success, on the early exits from the count query and from TrataErro, so cleanup runs
' on every path after the checks.
FimImpressao:
        If Not rs Is Nothing Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
            rs = Nothing
        End If
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' Closes the progress window, which may still be open if the failure happened inside the loop,
' then resumes at the cleanup label.
TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Impressão", 0)
        CR77Lib.oProgresso.CR_Termina()
        Resume FimImpressao
    End Sub


    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short)
        'faz o tratamento de erro padrão
        CR77Lib.oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
    End Sub

    ''' <summary>
    ''' On Error Resume Next means a failed CPF lookup leaves sCodCPF unchanged instead of raising
    ''' an error.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        On Error Resume Next
        VBLibrary.VB6Methods.DoEvents6()

        If Status Then
            'rotina de ordem de impressão
            With Me.CRMATR1

                'chama rotina que retorna o cpf em função do cód. pessoa
                sCodCPF = CR77Lib.oModObj.CR_fBuscaCPF(.CR_oCodPessoa)

                'passa para a rotina de impressão
                Me.optOpc.Item(2).Value = True

            End With
        End If
    End Sub

    '******************************************************************************
    'CLICADO NO TOOLBAR DE COMANDOS
    '******************************************************************************
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErro

        ' Only "SAI" and "IMPRIME" do anything; other keys fall through to resetting the mouse
        ' pointer.
        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            Case "IMPRIME"
                sImprime()

            Case Else

        End Select

FimClicado:
        'coloca a barra disponível
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume FimClicado
    End Sub
    Private Sub Form_Load() Handles MyBase.Load

        CR77LibView.CR_s76CenterForm(Me)


        ' Report1 has to exist before sImprime calls LogOnServer on it.
        Report1 = New CRRelMgr80.CRGerenciadorRelatorios
        CR77LibRelats.CR_s77SetRPreviewDim(Report1, "Remuneração do Trabalhador - RGPS")

        'apura se mostra título do toolbar ou não
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)

        'altera os itens visiveis do toolbar
        CRTBAR1.CR_SetBarra("0000001")

        'inicializa o objeto de seleção
        With CRLibMatric.MATRIC
            .Cadastro = 0
            .Pessoa = 0
            .Situacao = 0
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With

        'inicializa parâmetros do objeto de seleção de matrículas
        Call CRLibMatric.CR_fStartMATRIC(Me.CRMATR1)

    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub
    ''' <summary>
    ''' Index 3 rewrites the competence as its first four unmasked characters followed by 13; index
    ''' 2 uses the same four characters followed by the current month as two digits. An empty field
    ''' is left unchanged.
    ''' </summary>
    Private Sub opTpApur_Click(ByRef Index As Short)
        'posiciona em aplicação
        If Index = 3 Then
            If txeCompet.Text <> "" Then
                txeCompet.Text = Microsoft.VisualBasic.Left(txeCompet.ClipText, 4) & 13
            End If
        ElseIf Index = 2 Then
            If txeCompet.Text <> "" Then
                txeCompet.Text = Microsoft.VisualBasic.Left(txeCompet.ClipText, 4) & VBLibrary.VB6Methods.Format6(Month(Today), "0#", 0, 0)
            End If
        End If
    End Sub

    Private Sub txeCompet_Change() Handles txeCompet.Change
        ' Setting txeCompet.Text in opTpApur_Click fires this handler, which selects the same
        ' button again, so the two controls stay consistent.
        If Microsoft.VisualBasic.Right(txeCompet.Text, 2) = "13" Then
            opTpApur.Item(3).Value = True
        Else
            opTpApur.Item(2).Value = True
        End If
    End Sub

End Class
