' Maintains the eSocial parameters of one branch of the current company: a three-column grid lists
' each parameter's sequence number, name and content, and toolbar buttons insert, edit, delete,
' cancel, print or close. Most reads and writes go through the shared oParFil object, where
' callers set company, branch and sequence, then MontaSet opens a set, LeProximo advances and
' Retorno reports the outcome, zero meaning success. Inserts and edits go through a modal editor
' that exchanges values with this form through the P_ globals. A transport button copies the
' parameter set read from a picked company and branch into the selected branch, and parameter 120
' keeps parameter 110 in step.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports ADODB

Friend Class f77ParametroFilialESocial
	Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Shared by all handlers, so each use sets FilCodEmpresa, FilNroFilial and FilNroSequencial
    ''' again before MontaSet, Salva or Exclui; values left by an earlier handler would otherwise
    ''' stay in effect.
    ''' </summary>
    Dim oParFil As New o77ParametroFilialEsocial

    ''' <summary>
    ''' Privilege key loaded in Form_Load from P_Priv.CadParamES and passed to every
    ''' CR_f76ChecaUsrPriv check on this form.
    ''' </summary>
    Private lsUsrPrivInd As String = ""
	''' <summary>
	''' While True, Form_Unload cancels closing and the certificate and SHouse buttons open nothing;
	''' Form_Load clears it.
	''' </summary>
	Public vTelaAberta As Boolean
	''' <summary>
	''' Branch number taken from company eSocial parameter 1; Form_Load uses it to pick and lock the
	''' branch combo.
	''' </summary>
	Dim iFilialResp As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        cmdPList = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPList_000, cmdPList_003})
        Me.ObjectIsInitializing = False
    End Sub
	
	''' <summary>
	''' Clears the grid and writes the header row; resetting Rows to 40 gives sMostraGrid a known
	''' starting size that it enlarges as records arrive.
	''' </summary>
	Private Sub sMontaCabec()
        grCot.Clear()
        grCot.Row = 0 : grCot.Col = 0 : grCot.Text = "#"
        grCot.Col = 1 : grCot.Text = "Nome do Parâmetro"
        grCot.Col = 2 : grCot.Text = "Conteúdo do Parâmetro"

        grCot.Rows = 40

    End Sub
	
	''' <summary>
	''' Picking another branch reloads the grid for that branch.
	''' </summary>
	Private Sub cbFilial_Click() Handles cbFilial.Click
        sMostraGrid()
    End Sub
	
	Private Sub cmdAliquotaEnte_Click() Handles cmdAliquotaEnte.Click
        Exit Sub
    End Sub

    Private Sub cmdCertificado_Click() Handles cmdCertificado.Click
        If Not vTelaAberta Then
            f77ParametroFilESocialCertificado.Show()
        End If
    End Sub

	Private Sub cmdLimiteEnte_Click() Handles cmdLimiteEnte.Click
        Exit Sub
    End Sub

    ''' <summary>
    ''' Configures the shared picklist PL1 for the pressed button and opens it; the choice comes
    ''' back through PL1_Change with the Indice set here.
    ''' </summary>
    Private Sub cmdPlist_Click(ByRef Index As Short)
        ' 11 is the hourglass cursor and 0 the default; both exit paths of this method restore it.
        MousePointer = 11
        PL1.DBConexao = HSIS.BDConexao
        PL1.DBClasse = HSIS.BDClasse
        PL1.Indice = Index
        Select Case Index
            Case 0
                ' A branch list needs an origin company, so an empty company shows message 24 and
                ' moves focus to the company button at index 3.
                If Trim(txEmpresaOrigem.Text) = "" Then
                    oErr.CR_Msg(24, 16, "Crítica")
                    cmdPList(3).SetFocus()
                    MousePointer = 0
                    Exit Sub
                End If
                PL1.Tipo = CRPLst80.crEnumTipoPickList.crPLstSimples
                PL1.Titulo = "Filiais"
                PL1.Campo1 = "filNroFilial"
                PL1.Campo2 = "filNomeFilial"
                ' Quotes in the company code are doubled so they stay inside the SQL literal; only
                ' branches whose filHabilitado is null or zero are offered.
                PL1.Sql = "FILIAL" & " WHERE filCodEmpresa='" & Replace(txEmpresaOrigem.Text, "'", "''") & "' AND (filHabilitado Is Null OR filHabilitado = 0)"
                PL1.SqlOrdCod = "ORDER BY filNroFilial ASC"
                PL1.SqlOrdAlfa = "ORDER BY filNomeFilial ASC"

            Case 3 'Empresa Origem
                PL1.Tipo = CRPLst80.crEnumTipoPickList.crPLstSimples
                PL1.Titulo = "Empresas"
                PL1.Campo1 = "empCodEmpresa"
                PL1.Campo2 = "empRazaoSocial"
                PL1.Sql = "EMPRESA"
                PL1.SqlOrdCod = "ORDER BY empCodEmpresa ASC"
                PL1.SqlOrdAlfa = "ORDER BY empRazaoSocial ASC"
        End Select
        PL1.Ativa()
        MousePointer = 0
    End Sub

    Private Sub cmdSHouse_Click() Handles cmdSHouse.Click
        If Not vTelaAberta Then
            f77ParametroFilESocialSHouse.Show()
        End If
    End Sub

    ''' <summary>
    ''' Copies parameters from the origin company and branch into the branch selected in cbFilial of
    ''' the session company, after the privilege, field and confirmation checks pass.
    ''' </summary>
    Private Sub cmdTransporte_Click() Handles cmdTransporte.Click
        On Error GoTo Erro_Cmd_Transporte
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, Privilegios.Inclui, 0) Then Exit Sub
        If Trim(txEmpresaOrigem.Text) = "" Then
            oErr.CR_Msg(24, 16, "Crítica")
            cmdPList(3).SetFocus()
            Exit Sub
        End If
        If Trim(txFilialOrigem.Text) = "" Then
            oErr.CR_Msg(24, 16, "Crítica")
            cmdPList(0).SetFocus()
            Exit Sub
        End If
        If oErr.CR_ExibeErros(12, "", 292, "Confirmação", 1) = MsgBoxResult.No Then
            Exit Sub
        End If
        MousePointer = 11
        With oParFil
            .FilCodEmpresa = txEmpresaOrigem.Text
            ' CShort raises an error on non-numeric text, which jumps to Erro_Cmd_Transporte.
            .FilNroFilial = CShort(txFilialOrigem.Text)
            ' Sequence zero is the same value sMostraGrid uses when its filter box is empty,
            ' opening the whole set for that branch.
            .FilNroSequencial = 0
            .MontaSet()
            ' A non-zero Retorno here means nothing was read, so nothing is copied.
            If .Retorno <> 0 Then
                MousePointer = 0
                MsgBox6("Não há parâmetros nesta empresa/filial!", MsgBoxStyle.Critical, "Crítica")
                Exit Sub
            End If
            CR_sExibeMsg(0, "Aguarde! Transportando Parâmetros...")
            ' Each pass replaces only the key fields with the target company and branch, keeping
            ' the name and content just read, inserts with Salva(1), and audits only successful
            ' inserts; the loop ends on the Retorno of LeProximo, so one failed insert does not
            ' stop the copy.
            While .Retorno = 0
                .FilCodEmpresa = HSIS.CodEmpresa
                ' The branch number is the first four characters of the combo text; for example
                ' "0012 Branch" gives Left "0012" and Val 12.
                .FilNroFilial = CShort(Val(VB.Left(cbFilial.Text, 4)))
                .Salva(1)
                If .Retorno = 0 Then
                    oAudit.CR_Registra("Parametros Filial eSocial/Transporte/Inclui/Nro (Filial " & Val(VB.Left(cbFilial.Text, 4)) & "): " & .FilNroSequencial & "-" & .FilNomeParametro & ": " & .FilConteudoParam)
                End If
                .LeProximo()
            End While
        End With
        CR_sExibeMsg(1, "")
        sMostraGrid()
        MousePointer = 0
        Exit Sub

Erro_Cmd_Transporte:
        oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Transporte Parâmetros Filial eSocial")
        MousePointer = 0
        Exit Sub
    End Sub

    ''' <summary>
    ''' Dispatches toolbar buttons by key; every case that does not exit early falls through to
    ''' refresh vCaminhoCertificado from parameter 900, then leaves through Erro_Salva, which resets
    ''' the cursor.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Erro_Cmd
        Dim oRs As Recordset
        Dim sSql As String = ""
        Select Case button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            Case "INCLUI"
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, Privilegios.Inclui, 0) Then Exit Sub
                ' P_ModoOperacao and the P_FilES globals are the contract with the modal editor: 1
                ' here when inserting, 0 when editing; acceptance comes back in P_CodRetorno and
                ' the values in P_FilESNroSeql, P_FilESNomeParam and P_FilESContParam.
                P_ModoOperacao = 1
                MousePointer = 11
                ' Show(1) opens the editor modally, so the code below runs only after it closes.
                f77ParametroFilialESocialEdita.Show(1)
                DoEvents6()
                Me.Refresh()
                If P_CodRetorno Then
                    With oParFil
                        .FilCodEmpresa = HSIS.CodEmpresa
                        .FilNroFilial = CShort(Val(VB.Left(cbFilial.Text, 4)))
                        .FilNroSequencial = P_FilESNroSeql
                        .FilNomeParametro = P_FilESNomeParam
                        .FilConteudoParam = P_FilESContParam
                        .Salva(1)
                        ' A Retorno above 2 is shown as a message numbered by Retorno; 1 and 2
                        ' pass silently, and only 0 is audited and followed by a click on toolbar
                        ' button 7.
                        If .Retorno > 2 Then
                            oErr.CR_Msg(.Retorno, 16, "Salva")
                        Else
                            If .Retorno = 0 Then
                                oAudit.CR_Registra("Parametros Filial eSocial/Inclui/Nro (Filial " & Val(VB.Left(cbFilial.Text, 4)) & "): " & P_FilESNroSeql & "-" & P_FilESNomeParam & ": " & P_FilESContParam)
                                CRTBAR1.CR_ClicaBotao(7)
                            End If
                        End If
                        ' Parameter 120 holds a process number; when ESO_PROCESSO_ESOCIAL has that
                        ' process for the company, parameter 110 is deleted and re-inserted as "J"
                        ' when eprTpProcesso is 2 and "A" otherwise, so 110 follows 120 whenever
                        ' the process is found.
                        If P_FilESNroSeql = 120 Then
                            sSql = "SELECT eprTpProcesso FROM ESO_PROCESSO_ESOCIAL "
                            sSql = sSql + " WHERE eprCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                            sSql = sSql + " AND eprNrProcesso  = '" & Replace(P_FilESContParam, "'", "''") & "'"

                            oRs = HSIS.BDConexao.Execute(sSql)
                            If Not oRs.EOF Then
                                .FilCodEmpresa = HSIS.CodEmpresa
                                .FilNroFilial = CShort(Val(VB.Left(cbFilial.Text, 4)))
                                .FilNroSequencial = 110
                                .Exclui()

                                .FilNomeParametro = "FAP - Tipo Processo"
                                .FilConteudoParam = If(oRs.Fields("eprTpProcesso").Value = 2, "J", "A")
                                .Salva(1)
                            End If
                            oRs.Close()
                        End If
                    End With
                    ' Flags event S-1000 as changed after any accepted insert.
                    oModObj.CR_f77CtrGerEventoAlt("S-1000")
                End If
                sMostraGrid()
            Case "EDITA"
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, Privilegios.Inclui, 0) Then GoTo Erro_Salva
                P_ModoOperacao = 0
                ' P_FilESNroSeql still holds the row last picked in the grid; editing 110 is
                ' refused because its value is derived from 120.
                If P_FilESNroSeql = 110 Then
                    MsgBox6("O parâmetro nº 110 FAP - Tipo de Processo é preenchido automáticamente", MsgBoxStyle.Information)
                    MousePointer = 0
                    Exit Sub
                End If
                f77ParametroFilialESocialEdita.Show(1)
                DoEvents6()
                Me.Refresh()
                If P_CodRetorno Then
                    With oParFil
                        .FilCodEmpresa = HSIS.CodEmpresa
                        .FilNroFilial = CShort(Val(VB.Left(cbFilial.Text, 4)))
                        .FilNroSequencial = P_FilESNroSeql
                        .FilNomeParametro = P_FilESNomeParam
                        .FilConteudoParam = P_FilESContParam
                        .Salva(2)
                        If .Retorno > 2 Then
                            oErr.CR_Msg(.Retorno, 16, "Salva")
                        Else
                            If .Retorno = 0 Then
                                oAudit.CR_Registra("Parametros Filial eSocial/Edita/Nro (Filial " & Val(VB.Left(cbFilial.Text, 4)) & "): " & P_FilESNroSeql & "-" & P_FilESNomeParam & ": " & P_FilESContParam)
                                CRTBAR1.CR_ClicaBotao(7)
                            End If
                        End If
                        If P_FilESNroSeql = 120 Then
                            sSql = "SELECT eprTpProcesso FROM ESO_PROCESSO_ESOCIAL "
                            sSql = sSql + " WHERE eprCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                            sSql = sSql + " AND eprNrProcesso  = '" & Replace(P_FilESContParam, "'", "''") & "'"

                            oRs = HSIS.BDConexao.Execute(sSql)
                            If Not oRs.EOF Then
                                .FilCodEmpresa = HSIS.CodEmpresa
                                .FilNroFilial = CShort(Val(VB.Left(cbFilial.Text, 4)))
                                .FilNroSequencial = 110
                                .Exclui()

                                .FilNomeParametro = "FAP - Tipo Processo"
                                .FilConteudoParam = If(oRs.Fields("eprTpProcesso").Value = 2, "J", "A")
                                .Salva(1)
                            End If
                            oRs.Close()
                        End If
                    End With
                    oModObj.CR_f77CtrGerEventoAlt("S-1000")
                End If
                ' Parameter 630 holds the eSocial environment; it is re-read from the responsible
                ' branch (company eSocial parameter 1) into gTipoAmbAtualeSocial, which falls back
                ' to "0" when MontaSet finds nothing.
                If P_FilESNroSeql = 630 Then
                    oParFil.BD = HSIS.BDConexao
                    oParFil.TipoBanco = HSIS.BDClasse
                    oParFil.FilCodEmpresa = HSIS.CodEmpresa
                    oParFil.FilNroFilial = CShort(Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)))
                    oParFil.FilNroSequencial = 630
                    oParFil.MontaSet()
                    If oParFil.Retorno = 0 Then
                        gTipoAmbAtualeSocial = oParFil.FilConteudoParam
                    Else
                        gTipoAmbAtualeSocial = "0"
                    End If
                End If
                sMostraGrid()
                'Atualizando o caption do form
                MDIObteLorial.Caption = Replace(MDIObteLorial.Caption, " (Produção)", "")
                MDIObteLorial.Caption = Replace(MDIObteLorial.Caption, " (Produção restrita/Homologação)", "")
                MDIObteLorial.Caption += If(gTipoAmbAtualeSocial = 1, " (Produção)", " (Produção restrita/Homologação)")

            Case "EXCLUI"
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, Privilegios.Exclui, 0) Then Exit Sub
                ' Any answer other than Yes leaves the Select but still runs the parameter 900
                ' refresh below.
                If oErr.CR_Msg(12, 292, "Exclusão") <> MsgBoxResult.Yes Then Exit Select
                MousePointer = 11
                ' The sequence to delete comes from column 0 of the grid's current row.
                grCot.Col = 0
                P_FilESNroSeql = CShort(grCot.Text)
                With oParFil
                    .FilCodEmpresa = HSIS.CodEmpresa
                    .FilNroFilial = CShort(Val(VB.Left(cbFilial.Text, 4)))
                    .FilNroSequencial = P_FilESNroSeql
                    .Exclui()
                    ' Deleting 120 also deletes 110, and deleting 110 also deletes 120, keeping
                    ' the pair consistent.
                    If .FilNroSequencial = 120 Then
                        .FilNroSequencial = 110
                        .Exclui()
                    ElseIf .FilNroSequencial = 110 Then
                        .FilNroSequencial = 120
                        .Exclui()
                    End If
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("Parametros Filiais eSocial/Exclui/Nro:" & P_FilESNroSeql)
                        CRTBAR1.CR_ClicaBotao(7)
                    End If
                End With
                oModObj.CR_f77CtrGerEventoAlt("S-1000")

            Case "CANCELA"
                ' Restores the toolbar state set in Form_Load, clears the sequence filter and
                ' reloads the full list.
                CRTBAR1.CR_SetBarra("1222201")
                P_ModoOperacao = 0
                txCampo.Text = ""
                sMostraGrid()

            Case "IMPRIME"
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, Privilegios.Imprime, 0) Then Exit Sub
                MousePointer = 11
                ' The print form receives the branch number parsed from the combo text before it
                ' is shown.
                f77ParametroFilialESocialImprime.NroFilial = CShort(Val(VB.Left(cbFilial.Text, 4)))
                f77ParametroFilialESocialImprime.Show()
                DoEvents6()
                Me.Refresh()
                MousePointer = 0
        End Select

        ' Parameter 900 of the responsible branch is read into vCaminhoCertificado, which is
        ' cleared when MontaSet finds nothing.
        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = CShort(Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)))
            .FilNroSequencial = 900
            .MontaSet()
            If .Retorno = 0 Then
                vCaminhoCertificado = oParFil.FilConteudoParam
            Else
                vCaminhoCertificado = ""
            End If


        End With

Erro_Salva:
        MousePointer = 0
        Exit Sub

Erro_Cmd:
        ' After reporting the error, Resume jumps to Erro_Salva so the cursor is reset.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Erro_Salva

    End Sub

    ''' <summary>
    ''' Binds oParFil to the session connection, fills the origin company fields with the session
    ''' company, sizes the grid and loads the branch combo.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CR77LibView.FMDI.Icon
        Me.Left = 45
        Me.Top = 10

        lsUsrPrivInd = P_Priv.CadParamES

        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("1222201")
        txEmpresaOrigem.Text = HSIS.CodEmpresa
        lblEmpresaOrigem.Caption = HSIS.NomeEmpresa
        lblFilialOrigem.Caption = ""
        With grCot
            .Cols = 3
            ' One row per 235 height units, so the initial row count depends on the designed grid
            ' height; sMontaCabec later resets it to 40.
            .Rows = CInt(.Height / 235)
            .FixedAlignment(0) = 2
            .FixedAlignment(1) = 2
            .FixedAlignment(2) = 2
            .ColWidth(0) = 750
            .ColWidth(1) = 5200
            .ColWidth(2) = 5360
        End With
        oModObj.CR_sCarregaFiliais(cbFilial, 2)
        ' When a combo item's ItemData equals the responsible branch, that item is selected and
        ' the combo disabled, pinning the screen to that branch; with no match the combo stays
        ' free.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        For I As Short = 0 To cbFilial.ListCount - 1
            If cbFilial.ItemData(I) = iFilialResp Then
                cbFilial.ListIndex = I
                cbFilial.Enabled = False
                Exit For
            End If
        Next
        vTelaAberta = False

    End Sub

    ''' <summary>
    ''' Setting Cancel to 1 keeps the form open while vTelaAberta is True.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        If vTelaAberta Then
            Cancel = 1
            Exit Sub
        End If
        MousePointer = 11
        On Error Resume Next
        MousePointer = 0
    End Sub

	''' <summary>
	''' Copies the clicked row into the P_FilES globals so EDITA works on it; an empty sequence cell
	''' instead clicks toolbar button 7.
	''' </summary>
	Private Sub grCot_Click() Handles grCot.Click
		With grCot
			.Col = 0
			If Trim(grCot.Text) = "" Then
				CRTBAR1.CR_ClicaBotao(7)
				Exit Sub
			End If
			CRTBAR1.CR_SetBarra("2112101")
			P_FilESNroSeql = CShort(.Text)
			.Col = 1
			P_FilESNomeParam = .Text
			.Col = 2
			P_FilESContParam = .Text
			.Col = 0
			' Extending ColSel to the last column highlights the whole row.
			.ColSel = .Cols - 1
		End With
	End Sub
	
	''' <summary>
	''' Same row capture as grCot_Click, guarded by the insert privilege, followed by a click on
	''' toolbar button 4; errors are reported and the cursor reset at Fim_Linha.
	''' </summary>
	Private Sub grCot_DblClick() Handles grCot.DblClick
		On Error GoTo Erro_Linha
		With grCot
			.Col = 0
			If Trim(grCot.Text) = "" Then GoTo Fim_Linha
			If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, Privilegios.Inclui, 0) Then GoTo Fim_Linha
			MousePointer = 11
			P_FilESNroSeql = CShort(.Text)
			.Col = 1
			P_FilESNomeParam = .Text
			.Col = 2
			P_FilESContParam = .Text
			.Col = 0
			.ColSel = .Cols - 1
			CRTBAR1.CR_ClicaBotao(4)
		End With
		
Fim_Linha: 
		MousePointer = 0
		Exit Sub
		
Erro_Linha: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 0, "Atualização", 0)
		Resume Fim_Linha
		
	End Sub
	
	''' <summary>
	''' Rebuilds the grid from oParFil for the selected branch; Redraw stays off during the fill and
	''' is turned back on at each exit.
	''' </summary>
	Private Sub sMostraGrid()
        On Error GoTo Erro_Grid
        MousePointer = 11
        grCot.Redraw = False
        Call sMontaCabec()

        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = CShort(Val(VB.Left(cbFilial.Text, 4)))
            ' Prefixing 0 makes an empty filter read as "0", i.e. 0, and "15" as "015", i.e. 15;
            ' non-numeric text raises an error handled at Erro_Grid.
            .FilNroSequencial = CShort(0 & txCampo.Text)
            .MontaSet()
            'Executa a pesquisa
            If .Retorno Then
                ' A non-zero Retorno leaves only the header and empty rows.
                MousePointer = 0
                grCot.Redraw = True
                Exit Sub
            End If

            'Joga no grid
            Dim liCont As Short = 1
            ' Rows is 40 after sMontaCabec, so liMaxRows starts at 39; writing row 39 makes liCont
            ' 40, which raises Rows to 41, so a free row always waits for the next record.
            Dim liMaxRows As Short = grCot.Rows - 1
            While .Retorno = 0
                grCot.Row = liCont
                grCot.Col = 0
                grCot.ColAlignment(0) = 2
                grCot.Text = .FilNroSequencial
                grCot.Col = 1
                grCot.ColAlignment(1) = 0
                grCot.Text = .FilNomeParametro
                grCot.Col = 2
                grCot.ColAlignment(2) = 0
                grCot.Text = .FilConteudoParam

                liCont += 1
                If liCont > liMaxRows Then
                    liMaxRows = liCont
                    grCot.Rows = liMaxRows + 1
                End If
                .LeProximo()
            End While
        End With

        grCot.Redraw = True
        MousePointer = 0
        Exit Sub

Erro_Grid:
        Dim liReturn As Short = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Exibição da Tela")
        ' When the handler answers Ignore, Resume Next continues after the failing statement, so
        ' the fill can go on.
        If liReturn = vbIgnore Then
            Resume Next
        End If
        grCot.Redraw = True
        MousePointer = 0

    End Sub
	
	''' <summary>
	''' Index 0 is the branch picklist and any other the company picklist; a false Status clears the
	''' matching code and label.
	''' </summary>
	Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change
		If Status = True Then
			If Indice = 0 Then
				txFilialOrigem.Text = CStr(PL1.Retorno1)
				lblFilialOrigem.Caption = CStr(PL1.Retorno2)
			Else
				txEmpresaOrigem.Text = PL1.Retorno1
				lblEmpresaOrigem.Caption = PL1.Retorno2
			End If
		Else
			If Indice = 0 Then
				txFilialOrigem.Text = ""
				lblFilialOrigem.Caption = ""
			Else
				txEmpresaOrigem.Text = ""
				lblEmpresaOrigem.Caption = ""
			End If
		End If
		MousePointer = 0
	End Sub
	''' <summary>
	''' Picklist errors go to the common error handler, and the cursor set by cmdPlist_Click is
	''' reset.
	''' </summary>
	Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError

        Call oErr.CR_TrataErros(CodErro, Descricao, 16, "Picklist")
		MousePointer = 0
	End Sub
	
	''' <summary>
	''' Each change in the sequence filter reloads the grid.
	''' </summary>
	Private Sub txCampo_Change() Handles txCampo.Change
        sMostraGrid()
    End Sub

End Class
