' Prints the S-2399 remuneration event reports for the competency typed in txeCompet, in one of
' three modes chosen by the option buttons. For the two batch modes, sImprime first rewrites the
' UltEvtCompet flag in ESO_S2399_REMUN for every worker of that competency, and the report then
' filters on that flag. For the individual mode, it filters on the CPF that CRMATR1_Resposta
' stored in sCodCPF after a registration was chosen in the selector. Form_Load must create Report1
' and start the selector before the toolbar's print button can reach sImprime.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class f77ESOS2399Impressao
	Inherits VBLibrary.VB6Form
    Private Report1 As CRRelMgr80.CRGerenciadorRelatorios

    Private sCodCPF As String = ""
    ''' <summary>
    ''' InitializeComponents fills this array in the order optOpc_001, optOpc_000, optOpc_002, so
    ''' index 0 is optOpc_001 and index 1 is optOpc_000; the indexes do not follow the control name
    ''' suffixes.
    ''' </summary>
    Public optOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optOpc_001, optOpc_000, optOpc_002})
        MyBase.ObjectIsInitializing = False
    End Sub

	Private Sub sImprime()

        On Error GoTo Erro

        Dim sSelFormula As String = ""
        Dim sSQL As String = ""
        Dim Tabela As ADODB.Recordset
        Dim Percent As Double
        Dim sCpfAux As String = ""

        ' The loop below writes UltEvtCompet and the report filters on it, so printing stops here
        ' if the table has no such column.
        If Not oModObj.CR_f77ExisteColunaTabela("ESO_S2399_REMUN", "UltEvtCompet") Then
            MsgBox6("Para utilizar esta funcionalidade, por favor, execute o serviço de atualização 766", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' A competency whose last two characters are "13" skips this check; any other value is
        ' rejected when CR_fValidaCompetencia returns True.
        If VB.Right(txeCompet.ClipText, 2) <> "13" And oLib.CR_fValidaCompetencia(txeCompet.ClipText) Then
            oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        ' 11 is the hourglass pointer; every exit path passes through label 1, which sets it back
        ' to 0.
        Me.MousePointer = 11

        ' Only the two batch options recompute the flags; the individual option goes straight to
        ' the report.
        If Not optOpc(2).Value Then

            With oProgresso
                .CR_iAtivaGlobal = False
                .CR_iPermiteInterromper = False
                .CR_iTituloJanela = "Relatórios Remuneração Trabalhador"
                .CR_iTituloProcesso = "Processando..."
            End With

            sSQL = "SELECT COUNT(cpfTrab) AS TtCpf FROM ESO_S2399_REMUN"
            sSQL = sSQL & " WHERE CodEmpresa = '" & HSIS.CodEmpresa & "'"
            sSQL = sSQL & " AND Competencia = " & txeCompet.ClipText
            sSQL = sSQL & " AND Exportado = 'S'"
            sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial

            Tabela = HSIS.BDConexao.Execute(sSQL, , 0)

            If Not Tabela.EOF Then

                ' With no rows, the progress window is closed and control jumps to label 1, so no
                ' report is produced.
                If Tabela.Fields("TtCpf").Value = 0 Then
                    MsgBox6("Competência sem eventos!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "crítica")
                    oProgresso.CR_Termina()
                    GoTo 1
                End If

                ' Progress advances by this amount per row, so 4 rows give 25, 50, 75 and 100.
                ' COUNT(cpfTrab) counts rows, not distinct CPFs, which matches iCont rising once
                ' per row.
                Percent = (100 / Tabela.Fields("TtCpf").Value)

                sSQL = "SELECT * FROM ESO_S2399_REMUN"
                sSQL = sSQL & " WHERE CodEmpresa = '" & HSIS.CodEmpresa & "'"
                sSQL = sSQL & " AND Competencia = " & txeCompet.ClipText
                sSQL = sSQL & " AND Exportado = 'S'"
                sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial
                ' Sorting by CPF and then newest generation first makes the first row of each CPF
                ' its latest event; the loop relies on this.
                sSQL = sSQL & " ORDER BY cpfTrab ASC, DataGeracao DESC, HoraGeracao DESC"

                Tabela = HSIS.BDConexao.Execute(sSQL, , 0)

                Dim iCont As Integer = 0
                Dim sCpfAtualAux As String = ""

                While Not Tabela.EOF

                    ' Only the first row of each CPF is acted on; later rows of the same CPF only
                    ' move the progress bar.
                    If Tabela.Fields("cpfTrab").Value <> sCpfAtualAux Then

                        ' Every row of this CPF in the competency and environment is reset to 0
                        ' first, whatever its Exportado value, so only the newest row ends up
                        ' flagged. For example, three events for one CPF with the newest lacking a
                        ' receipt leave that row at 1 and the other two at 0.
                        sSQL = "UPDATE ESO_S2399_REMUN SET "
                        sSQL = sSQL & "UltEvtCompet = 0"
                        sSQL = sSQL & " WHERE "
                        sSQL = sSQL & " CodEmpresa" & " ='" & Tabela.Fields("CodEmpresa").Value & "'"
                        sSQL = sSQL & " AND Competencia = " & Tabela.Fields("Competencia").Value
                        sSQL = sSQL & " AND cpfTrab" & " ='" & Tabela.Fields("cpfTrab").Value & "'"
                        sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial

                        HSIS.BDConexao.Execute(sSQL)

                        ' A non-null, non-blank nrReciboRetorno marks the newest row as 2;
                        ' otherwise it gets 1. Options 0 and 1 print these two groups.
                        If Not VBLibrary.VB6VariantMethods.IsNull6(Tabela.Fields("nrReciboRetorno").Value) AndAlso Trim(Tabela.Fields("nrReciboRetorno").Value) <> "" Then
                            sSQL = "UPDATE ESO_S2399_REMUN SET "
                            sSQL = sSQL & "UltEvtCompet = 2"
                            sSQL = sSQL & " WHERE "
                            ' The newest row is identified by its generation date and time, with
                            ' the date formatted for the database class in HSIS.BDClasse.
                            sSQL = sSQL & " DataGeracao" & " = " & oLib.CR_FormatData(Tabela.Fields("DataGeracao").Value, HSIS.BDClasse)
                            sSQL = sSQL & " AND HoraGeracao" & " ='" & Tabela.Fields("HoraGeracao").Value & "'"
                            sSQL = sSQL & " AND CodEmpresa" & " ='" & Tabela.Fields("CodEmpresa").Value & "'"
                            sSQL = sSQL & " AND Competencia = " & Tabela.Fields("Competencia").Value
                            sSQL = sSQL & " AND cpfTrab" & " ='" & Tabela.Fields("cpfTrab").Value & "'"
                            sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial

                            HSIS.BDConexao.Execute(sSQL)
                        Else

                            sSQL = "UPDATE ESO_S2399_REMUN SET "
                            sSQL = sSQL & "UltEvtCompet = 1"
                            sSQL = sSQL & " WHERE "
                            sSQL = sSQL & " DataGeracao" & " = " & oLib.CR_FormatData(Tabela.Fields("DataGeracao").Value, HSIS.BDClasse)
                            sSQL = sSQL & " AND HoraGeracao" & " ='" & Tabela.Fields("HoraGeracao").Value & "'"
                            sSQL = sSQL & " AND CodEmpresa" & " ='" & Tabela.Fields("CodEmpresa").Value & "'"
                            sSQL = sSQL & " AND Competencia = " & Tabela.Fields("Competencia").Value
                            sSQL = sSQL & " AND cpfTrab" & " ='" & Tabela.Fields("cpfTrab").Value & "'"
                            sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial

                            HSIS.BDConexao.Execute(sSQL)

                        End If

                        sCpfAtualAux = Tabela.Fields("cpfTrab").Value

                    End If

                    iCont = iCont + 1
                    oProgresso.CR_SetProgresso("Relatórios Remuneração Trabalhador", iCont * Percent)
                    Tabela.MoveNext()

                End While

                oProgresso.CR_Termina()

            Else

                GoTo 1

            End If

        End If

        Call Report1.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)

        sSelFormula = "{ESO_S2399_REMUN.CodEmpresa} = '" & HSIS.CodEmpresa & "'"
        sSelFormula = sSelFormula & " AND {ESO_S2399_REMUN.Competencia} = " & txeCompet.ClipText

        ' Apostrophes in the company name are doubled so they stay inside the quoted formula text.
        Report1.SetFormula("NomEmpr= '" & Replace(HSIS.NomeEmpresa & "", "'", "''") & "'", 0)

        If optOpc(0).Value = True Then

            sSelFormula = sSelFormula & " AND {ESO_S2399_REMUN.UltEvtCompet} = 2"
            sSelFormula = sSelFormula & " AND {ESO_S2399_REMUN.tpAmb} = " & gTipoAmbAtualeSocial
            sSelFormula = sSelFormula & " AND {ESO_S2399_REMUN.Exportado} = 'S'"

            Report1.SetFormula("Titulo= 'Eventos de Remuneração (S-2399)'", 1)
            Report1.SetFormula("SubTitulo= 'Exportações com Sucesso'", 2)

        ElseIf optOpc(1).Value = True Then

            sSelFormula = sSelFormula & " AND {ESO_S2399_REMUN.UltEvtCompet} = 1"
            sSelFormula = sSelFormula & " AND {ESO_S2399_REMUN.tpAmb} = " & gTipoAmbAtualeSocial
            sSelFormula = sSelFormula & " AND {ESO_S2399_REMUN.Exportado} = 'S'"

            Report1.SetFormula("Titulo= 'Eventos de Remuneração (S-2399)'", 1)
            Report1.SetFormula("SubTitulo= 'Exportações sem Recibo de Retorno'", 2)

        Else

            ' The individual mode adds no tpAmb, Exportado or UltEvtCompet filter and uses
            ' whatever CPF CRMATR1_Resposta last stored.
            sSelFormula = sSelFormula & " AND {ESO_S2399_REMUN.cpfTrab} = '" & sCodCPF & "'"

            Report1.SetFormula("Titulo= 'Eventos de Remuneração (S-2399)'", 1)
            Report1.SetFormula("SubTitulo= 'Emissão Individual'", 2)

        End If

        Report1.SelectionFormula = sSelFormula
        Report1.ReportFileName = CR_f76MontaNomeExterno("rr2399", False, 0)

        ' When Action(1) returns False, the report manager's own error code and message are shown.
        If Not Report1.Action(1) Then
            oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Impressão", 0)
        End If

1:

        Me.MousePointer = 0
        Exit Sub

' Any runtime error is shown, the progress window is closed even if it was never opened, and
' execution resumes at label 1 to restore the pointer.
Erro:

        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Impressão", 0)
        oProgresso.CR_Termina()
        Resume 1

    End Sub
	
	''' <summary>
	''' Passes a selector error to oErr under the registration-selection heading, forwarding the
	''' selector's Tipo value.
	''' </summary>
	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short)
		
		oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
		
	End Sub
	''' <summary>
	''' A positive response looks up the CPF for the chosen person code and, on success, switches to
	''' the individual option so the next print covers that worker.
	''' </summary>
	Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
		
		' If the CPF lookup fails, sCodCPF is left blank and the print option is not changed.
		On Error Resume Next
		
		DoEvents6()
		
		If Status Then
			With CRMATR1
                sCodCPF = ""
                Err.Clear()
                sCodCPF = oModObj.CR_fBuscaCPF(.CR_oCodPessoa)
                If Err.Number = 0 Then optOpc(2).Value = True
            End With
		End If
	End Sub

    ''' <summary>
    ''' SAI closes the form and IMPRIME runs sImprime; errors raised here resume at label 2, which
    ''' resets the pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo Erro

        Select Case Button.Key

            Case "SAI"
                Me.Close()
                Exit Sub

            Case "IMPRIME"
                Call sImprime()

        End Select

2:

        Me.MousePointer = 0
        Exit Sub

Erro:

        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume 2

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        CR_s76CenterForm(Me)
        ' Report1 is created only here, so sImprime depends on the form having loaded first.
        Report1 = New CRRelMgr80.CRGerenciadorRelatorios
        CR_s77SetRPreviewDim(Report1, "Remuneração do Trabalhador - RGPS")

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000001")

        ' Configures the selector before it starts, for active registrations, paid persons and all
        ' situations, with individual selection enabled.
        With MATRIC
            .Cadastro = CRSelMat80.crEnumTipoCadastro.crAtivo
            .Pessoa = CRSelMat80.crEnumTipoPessoa.crFsRemuneradas
            .Situacao = CRSelMat80.crEnumUltimaSituacao.crTodasSituacoes
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With

        Call CR_fStartMATRIC(CRMATR1)

    End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub
End Class
