' A form that prints a Crystal-style report of the ESO_S2299_REMUN rows for the company and the
' competence typed in txeCompet. The toolbar's IMPRIME button calls sImprime, which, unless the
' individual option is chosen, first walks every exported row of that competence and rewrites the
' UltEvtCompet flag for each CPF before building the report filter. Report1 is created in
' Form_Load and sCodCPF is filled by the CRMATR1 selection event, so the form must be loaded and,
' for individual printing, a person chosen before printing.
Partial Friend Class f77ESOS2299Impressao
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Created in Form_Load; sImprime calls it directly, so printing relies on Form_Load having run
    ''' first.
    ''' </summary>
    Dim Report1 As CRRelMgr80.CRGerenciadorRelatorios
    ''' <summary>
    ''' Set only by CRMATR1_Resposta and read only by the individual-print filter in sImprime.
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
        optOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optOpc_001, optOpc_000, optOpc_002})
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Recomputes the UltEvtCompet flags when needed, then filters and runs the rr2299 report;
    ''' errors go to Trata_Erro, which closes the progress window and restores the cursor.
    ''' </summary>
    Private Sub sImprime()

        On Error GoTo Trata_Erro

        Dim sFiltro As String = ""

        Dim rs As ADODB.Recordset
        Dim sSQL As String = ""

        Dim dOpcoes As Double
        Dim nCont As Integer

        Dim sNumCPFAnterior As String = ""

        ' The UltEvtCompet column is needed by both the flag updates and the report filter, so the
        ' method stops before any change when it is absent.
        If Not CR77Lib.oModObj.CR_f77ExisteColunaTabela("ESO_S2299_REMUN", "UltEvtCompet") Then
            VBLibrary.VB6Methods.MsgBox6("Para utilizar esta funcionalidade, por favor, execute o serviço de atualização 766", vbCritical, "Crítica")
            Exit Sub
        End If

        ' The message is shown when the competence does not end in "13" and CR_fValidaCompetencia
        ' returns True for it.
        If Strings.Right(Me.txeCompet.ClipText, 2) <> "13" And CR77Lib.oLib.CR_fValidaCompetencia(Me.txeCompet.ClipText) Then
            CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
            Me.txeCompet.SetFocus()
            Exit Sub
        End If

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Option index 2 is individual printing, which filters by CPF and does not read
        ' UltEvtCompet, so the recalculation is skipped.
        If Me.optOpc(2).Value <> True Then
            With CR77Lib.oProgresso
                .CR_iAtivaGlobal = False
                .CR_iPermiteInterromper = False
                .CR_iTituloJanela = "Relatórios Remuneração Trabalhador"
                .CR_iTituloProcesso = "Processando..."
            End With

            ' The count is used only to scale the progress bar in the loop below.
            sSQL = "SELECT COUNT(cpfTrab) AS TtCpf FROM ESO_S2299_REMUN"
            sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
            sSQL = sSQL & " AND Competencia = " & Me.txeCompet.ClipText
            sSQL = sSQL & " AND Exportado = 'S'"
            sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial

            rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

            ' Leaves through Sai without calling CR_Termina.
            If rs.EOF Then
                GoTo Sai
            End If

            If (rs("TtCpf").Value = 0) Then
                VBLibrary.VB6Methods.MsgBox6("Competência sem eventos!", vbCritical, "crítica")
                CR77Lib.oProgresso.CR_Termina()
                GoTo Sai
            End If

            ' COUNT(cpfTrab) counts rows, and nCont also grows once per row, so the bar ends at
            ' 100; with 40 rows each step adds 2.5.
            dOpcoes = (100) / (rs("TtCpf").Value)

            sSQL = "SELECT * FROM ESO_S2299_REMUN"
            sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
            sSQL = sSQL & " AND Competencia = " & Me.txeCompet.ClipText
            sSQL = sSQL & " AND Exportado = 'S'"
            sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial
            ' Sorting newest first within each CPF makes the first row seen for a CPF its most
            ' recent generation.
            sSQL = sSQL & " ORDER BY cpfTrab ASC, DataGeracao DESC, HoraGeracao DESC"

            rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

            nCont = 0

            sNumCPFAnterior = ""

            Do While Not rs.EOF
                ' Only the first, newest row of each CPF triggers updates; the remaining rows of
                ' that CPF only advance the progress bar.
                If rs("cpfTrab").Value <> sNumCPFAnterior Then

                    ' Clears the flag on every row of this CPF in the competence and environment,
                    ' without filtering on Exportado, before the newest row is marked.
                    sSQL = "UPDATE ESO_S2299_REMUN SET "
                    sSQL = sSQL & "UltEvtCompet = 0"
                    sSQL = sSQL & " WHERE "
                    sSQL = sSQL & " CodEmpresa =" & "'" & Replace(rs("CodEmpresa").Value & "", "'", "''") & "'"
                    sSQL = sSQL & " AND Competencia = " & rs("Competencia").Value
                    sSQL = sSQL & " AND cpfTrab =" & "'" & Replace(rs("cpfTrab").Value & "", "'", "''") & "'"
                    sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial

                    CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , ADODB.CommandTypeEnum.adCmdUnspecified)

                    ' The newest row gets 2 when it has a non-blank return receipt and 1
                    ' otherwise; a CPF whose latest row has nrReciboRetorno blank ends with all
                    ' rows at 0 except that one at 1.
                    If Not VBLibrary.VB6VariantMethods.IsNull6(rs("nrReciboRetorno").Value) AndAlso Trim(rs("nrReciboRetorno").Value) <> "" Then

                        sSQL = "UPDATE ESO_S2299_REMUN SET "
                        sSQL = sSQL & "UltEvtCompet = 2"
                        sSQL = sSQL & " WHERE "
                        ' DataGeracao and HoraGeracao, together with company, competence, CPF and
                        ' environment, pick out the single newest row found in the loop.
                        sSQL = sSQL & " DataGeracao = " & CR77Lib.oLib.CR_FormatData(rs("DataGeracao").Value, CR77LibLogin.HSIS.BDClasse)
                        sSQL = sSQL & " AND HoraGeracao =" & "'" & Replace(rs("HoraGeracao").Value & "", "'", "''") & "'"
                        sSQL = sSQL & " AND CodEmpresa =" & "'" & Replace(rs("CodEmpresa").Value & "", "'", "''") & "'"
                        sSQL = sSQL & " AND Competencia = " & rs("Competencia").Value
                        sSQL = sSQL & " AND cpfTrab =" & "'" & Replace(rs("cpfTrab").Value & "", "'", "''") & "'"
                        sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial

                        CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , ADODB.CommandTypeEnum.adCmdUnspecified)
                    Else
                        sSQL = "UPDATE ESO_S2299_REMUN SET "
                        sSQL = sSQL & "UltEvtCompet = 1"
                        sSQL = sSQL & " WHERE "
                        sSQL = sSQL & " DataGeracao = " & CR77Lib.oLib.CR_FormatData(rs("DataGeracao").Value, CR77LibLogin.HSIS.BDClasse)
                        sSQL = sSQL & " AND HoraGeracao =" & "'" & Replace(rs("HoraGeracao").Value & "", "'", "''") & "'"
                        sSQL = sSQL & " AND CodEmpresa =" & "'" & Replace(rs("CodEmpresa").Value & "", "'", "''") & "'"
                        sSQL = sSQL & " AND Competencia = " & rs("Competencia").Value
                        sSQL = sSQL & " AND cpfTrab =" & "'" & Replace(rs("cpfTrab").Value & "", "'", "''") & "'"
                        sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial

                        CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , ADODB.CommandTypeEnum.adCmdUnspecified)
                    End If

                    ' Remembering the CPF stops its older rows from re-running the updates.
                    sNumCPFAnterior = rs("cpfTrab").Value

                End If

                nCont = nCont + 1

                CR77Lib.oProgresso.CR_SetProgresso("Relatórios Remuneração Trabalhador", nCont * dOpcoes)

                rs.MoveNext()

            Loop

            CR77Lib.oProgresso.CR_Termina()

        End If

        ' Connects the report with the stored data source and credentials before the filter and
        ' formulas are applied.
        Report1.LogOnServer(CR77Lib.CR_oRegConexao.FonteDados, CR77Lib.CR_oRegConexao.UserID, CR77Lib.CR_oRegConexao.UserPWD)

        ' Company and competence apply to all three options; the clauses added below narrow the
        ' rows per option.
        sFiltro = "{ESO_S2299_REMUN.CodEmpresa} = '" & CR77LibLogin.HSIS.CodEmpresa & "'"
        sFiltro = sFiltro & " AND {ESO_S2299_REMUN.Competencia} = " & Me.txeCompet.ClipText

        Report1.SetFormula("NomEmpr= '" & Replace(CR77LibLogin.HSIS.NomeEmpresa & "", "'", "''") & "'", 0)

        ' Index 0 lists newest exported rows that had a return receipt (flag 2); index 1 lists
        ' those without one (flag 1).
        If Me.optOpc(0).Value = True Then

            sFiltro = sFiltro & " AND {ESO_S2299_REMUN.UltEvtCompet} = 2"
            sFiltro = sFiltro & " AND {ESO_S2299_REMUN.tpAmb} = " & gTipoAmbAtualeSocial
            sFiltro = sFiltro & " AND {ESO_S2299_REMUN.Exportado} = 'S'"

            Report1.SetFormula("Titulo= 'Eventos de Remuneração (S-2299)'", 1)
            Report1.SetFormula("SubTitulo= 'Exportações com Sucesso'", 2)

        ElseIf Me.optOpc(1).Value = True Then
            sFiltro = sFiltro & " AND {ESO_S2299_REMUN.UltEvtCompet} = 1"
            sFiltro = sFiltro & " AND {ESO_S2299_REMUN.tpAmb} = " & gTipoAmbAtualeSocial
            sFiltro = sFiltro & " AND {ESO_S2299_REMUN.Exportado} = 'S'"

            Report1.SetFormula("Titulo= 'Eventos de Remuneração (S-2299)'", 1)
            Report1.SetFormula("SubTitulo= 'Exportações sem Recibo de Retorno'", 2)

        Else
            ' The individual option filters only by CPF, with no flag, environment or export test,
            ' so every row of that person in the competence is listed; a blank sCodCPF compares
            ' against an empty string.
            sFiltro = sFiltro & " AND {ESO_S2299_REMUN.cpfTrab} = '" & sCodCPF & "'"
            Report1.SetFormula("Titulo= 'Eventos de Remuneração (S-2299)'", 1)
            Report1.SetFormula("SubTitulo= 'Emissão Individual'", 2)
        End If

        Report1.SelectionFormula = sFiltro

        ' Builds the report file path from the base name "rr2299" through CR_f76MontaNomeExterno.
        Report1.ReportFileName = CR77Lib.CR_f76MontaNomeExterno("rr2299", False, 0)

        ' When Action(1) does not return True, the report's own error code and message are shown.
        If Report1.Action(1) <> True Then
            CR77Lib.oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Impressão", 0)
        End If

Sai:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' Ends the progress window even if it was never started, then resumes at Sai so the cursor is
' reset.
Trata_Erro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Impressão", 0)
        CR77Lib.oProgresso.CR_Termina()
        Resume Sai
    End Sub

    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short)
        CR77Lib.oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
    End Sub

    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        ' If the CPF lookup fails, sCodCPF is left blank and the print option is not changed.
        On Error Resume Next

        VBLibrary.VB6Methods.DoEvents6()

        ' Only a successful selection triggers the lookup; otherwise sCodCPF keeps its earlier
        ' value.
        If Status = True Then
            With CRMATR1
                sCodCPF = ""
                ' Clearing first means Err.Number reflects only the CR_fBuscaCPF call under On
                ' Error Resume Next.
                Err.Clear()
                sCodCPF = CR77Lib.oModObj.CR_fBuscaCPF(.CR_oCodPessoa)
                If Err.Number = 0 Then Me.optOpc(2).Value = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' Only the SAI and IMPRIME keys act; any other key just resets the cursor.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo Trata_Erro

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "IMPRIME"
                sImprime()
        End Select

Sai:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Sai
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        CR77LibView.CR_s76CenterForm(Me)

        ' The manager object lives for the whole form and is reused by every print.
        Report1 = New CRRelMgr80.CRGerenciadorRelatorios
        CR77LibRelats.CR_s77SetRPreviewDim(Report1, "Remuneração do Trabalhador - RGPS")

        Me.CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        Me.CRTBAR1.CR_SetBarra("0000001")

        '-- Inicializa componente de selação de empregado
        With CRLibMatric.MATRIC
            .Cadastro = CRSelMat80.crEnumTipoCadastro.TD_NORMAIS
            .Pessoa = CRSelMat80.crEnumTipoPessoa.FISICA
            .Situacao = CRSelMat80.crEnumUltimaSituacao.PONTO
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With
        ' Started after the MATRIC settings are assigned, since those settings configure the
        ' CRMATR1 selector it starts.
        CRLibMatric.CR_fStartMATRIC(CRMATR1)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub
End Class
