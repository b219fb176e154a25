' Runs the main MDI window of the module: loading it, switching the active company, locking the
' module, and closing it. MDIForm_Load runs the startup steps in order, and any failing step jumps
' to Saida, which sets fErroCargaMDI and closes the form. cbEmpresa_Click loads the chosen
' company's eSocial settings, meaning the parameters, certificate path and serial, the
' environment, and the caption suffix. Several values that the rest of the module reads are shared
' this way: gTipoAmbAtualeSocial, the XML and lot paths, vSerialCertificado, fModuloBloqueado and
' fErroCargaMDI. sSetStatus enables or disables the main menus and every toolbar button, and runs
' before and after each access check.
Imports VB = Microsoft.VisualBasic
Imports VB6 = DraneRio.VisualBasic6_Support
Imports System.Xml.XmlDocument
Imports System.IO.Directory
Imports System.Runtime.InteropServices.Marshal
Imports System.Security.Permissions
Imports System.Security.Cryptography.X509Certificates
Imports HAssinaXML
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN

Partial Class MDIObteLorial
    Inherits VBLibrary.VB6MdiForm

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below can bind to them; picSelEmp is the panel
    ''' shown when choosing a company, and cbEmpresa is its list.
    ''' </summary>
    Public WithEvents picSelEmp As VBLibrary.VB6PictureBox
    Public WithEvents cbEmpresa As VBLibrary.VB6ComboBox
    Public WithEvents Toolbar As VBLibrary.VB6Toolbar
    Public WithEvents mnuCadastros As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_010 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuCadOpc_011 As VBLibrary.VB6Menu
    Public WithEvents mnueSocial As VBLibrary.VB6Menu

    Private Sub cbEmpresa_Click() Handles cbEmpresa.Click

        Dim OassinaXml As New ClsAssinaXML
        Dim nRetorno As Short

        ' Syncs ListIndex with SelectedIndex so code that reads ListIndex sees the item just
        ' clicked.
        cbEmpresa.ListIndex = cbEmpresa.SelectedIndex
        ' Clears the status panel first, so it stays blank if the company fails to initialize.
        stBar_Panel2.Text = ""
        ' The list text is expected as "code-name", split at the first hyphen; for example, "001 -
        ' Centro" gives code "001" and name "Centro".
        HSIS.CodEmpresa = Trim(VB.Left(cbEmpresa.Text, InStr(cbEmpresa.Text, "-") - 1))
        HSIS.NomeEmpresa = Trim(Mid(cbEmpresa.Text, InStr(cbEmpresa.Text, "-") + 1))

        ' Everything below runs only when the company initializes; otherwise the panel stays open
        ' for another choice.
        If CR_f77IniciaEmpresa() Then
            stBar_Panel2.Text = HSIS.CodEmpresa & "-" & HSIS.NomeEmpresa

            ' Reads branch parameter 630, the eSocial environment. The branch number comes from
            ' company eSocial parameter 1, and a non-zero Retorno falls back to "0".
            oParFil.BD = HSIS.BDConexao
            oParFil.TipoBanco = HSIS.BDClasse
            oParFil.FilCodEmpresa = HSIS.CodEmpresa
            oParFil.FilNroFilial = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
            oParFil.FilNroSequencial = 630
            oParFil.MontaSet()
            If oParFil.Retorno = 0 Then
                gTipoAmbAtualeSocial = oParFil.FilConteudoParam()
            Else
                gTipoAmbAtualeSocial = "0"
            End If

            ' Company eSocial parameters 4 and 5 hold the output folders for generated XML files
            ' and for lots.
            gCaminhoGeraXMLeSocial = oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4)
            gCaminhoGeraLOTEeSocial = oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 5)

            '29/08/2018 - Alterado caminho certificado para local de filial
            oParFil.BD = HSIS.BDConexao
            ' The same oParFil object is reset field by field before each MontaSet, because it
            ' keeps the previous query's settings. Parameter 900 holds the certificate path, and
            ' it is blank when missing.
            oParFil.TipoBanco = HSIS.BDClasse
            oParFil.FilCodEmpresa = HSIS.CodEmpresa
            oParFil.FilNroFilial = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
            oParFil.FilNroSequencial = 900
            oParFil.MontaSet()
            If oParFil.Retorno = 0 Then
                vCaminhoCertificado = oParFil.FilConteudoParam
            Else
                vCaminhoCertificado = ""
            End If

            ' The certificate serial is looked up for the same company and branch pair used for
            ' the parameters.
            vSerialCertificado = BuscaSerialCertificado(HSIS.CodEmpresa, Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)))

            'aqui mudou ****17/08/2017****OK****
            Caption = Replace(Caption, " (Produção)", "")
            ' Both suffixes are removed before one is appended, so switching companies never
            ' stacks labels. Only the value 1 gives "(Produção)"; any other value, including the
            ' "0" fallback, gives the restricted/homologation label.
            Caption = Replace(Caption, " (Produção restrita/Homologação)", "")
            Caption = Caption & If(gTipoAmbAtualeSocial = 1, " (Produção)", " (Produção restrita/Homologação)")

            With oRegistry
                ' Stores the last selected company under HKLM\SOFTWARE, in a subkey per version.
                .CR_HKEY = CRRegMgr80.crEnumTipoHKEY.crHKLM
                .CR_PermanentKey = "SOFTWARE"
                .CR_SubKey = "Mitadex\" & HSIS.VERSAO
                nRetorno = .CR_GravaValor("UltimaSelecao", "Empresa", HSIS.CodEmpresa)
            End With
            With oModObj
                ' Points the module object, restrictions and audit at the new company before the
                ' access checks that depend on them.
                .CR_NroWSAtual = HSIS.NroEstacao
                .CR_CodEmpresa = HSIS.CodEmpresa
                .CR_TipoRestricao = oSegMgr.CR_TipoRestricao(HSIS.CodEmpresa)
            End With
            oAudit.CR_aCodEmpresa = HSIS.CodEmpresa

            ' Enables everything first, then disables it again if the user lacks access to this
            ' company.
            Call sSetStatus(-1)

            If Not L_fVerificaAcesso() Then
                Call sSetStatus(0)
            End If

            ' SE HÁ ALGUMA ATIVIDADE PREVISTA E NÃO CONCLUIDA, EMITIR AVISO
            If Not oModObj.CR_f77VerifAtivExecCompet(HSIS.CodEmpresa, 0) Then
                ' A failed check for overdue planned activities is both shown to the user and
                ' written to the audit log.
                MsgBox6("Existem atividades previstas para dias anteriores não realizadas! Verifique.", MsgBoxStyle.Critical, "Controle de Atividades")
                oAudit.CR_Registra("Aviso - Atividades previstas para dias anteriores não realizadas")
            End If

            ' Parameter 630 is read again after the access and activity checks, and the caption is
            ' rebuilt from it.
            oParFil.BD = HSIS.BDConexao
            oParFil.TipoBanco = HSIS.BDClasse
            oParFil.FilCodEmpresa = HSIS.CodEmpresa
            oParFil.FilNroFilial = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
            oParFil.FilNroSequencial = 630
            oParFil.MontaSet()
            If oParFil.Retorno = 0 Then
                gTipoAmbAtualeSocial = oParFil.FilConteudoParam()
            Else
                gTipoAmbAtualeSocial = "0"
            End If

            Caption = Replace(Caption, " (Produção)", "")
            Caption = Replace(Caption, " (Produção restrita/Homologação)", "")
            Caption = Caption & If(gTipoAmbAtualeSocial = 1, " (Produção)", " (Produção restrita/Homologação)")

            Call fVerificaChaveCripto()

            ' The panel is hidden only after the whole company setup has finished.
            picSelEmp.Visible = False
        End If

    End Sub

    Private Sub cmdFechaPic_Click() Handles cmdFechaPic.Click
        picSelEmp.Visible = False
    End Sub

    ''' <summary>
    ''' Loads the window by running the startup steps in a fixed order. Any failed step or runtime
    ''' error reaches Saida, which marks the load as failed and closes the form.
    ''' </summary>
    Private Sub MDIForm_Load() Handles MyBase.Load

        On Error GoTo Erro_Load
        Dim nRetorno As Short
        Dim sCpoRet As String = ""
        Dim CRABSWS As String = ""
        Dim sConfCertificado As String = ""

        CR_s76SetMDI(Me)
        fErroCargaMDI = False

        picSelEmp.Visible = False

        mnuArqOpc(4).Checked = HSIS.MostraTituloTBar
        ' The result is tested with a bitwise Not, so loading continues only on -1 (True); zero
        ' and other values go to Saida.
        nRetorno = CR_f77Inicializa(App6.PrevInstance, VB.Command, 0)
        If Not nRetorno Then GoTo Saida

        nRetorno = CR_f77VerificaAtualizacao
        ' Only update check results 0 and 1 let the load continue.
        If nRetorno < 0 Or nRetorno > 1 Then GoTo Saida

        I_sPrivilegiosCustom = VB.Command
        If Not CR_f76CarregaEmpresasUsuario() Then GoTo Saida
        Call fBuscaChaveClienteNaMitadex
        stBar_Panel4.Text = "Versão: " & gVersaoLicenca

        nRetorno = CR_f77CarregaCustomizacoes
        App6.HelpFile = CR_f76SetCaminhoAjuda("CRPsf77.chm")

        oCadPes = New CRCadPes80.CRCadastroDePessoal

        With oCadPes
            .CR_iDBClasse = HSIS.BDClasse
            .CR_iDBConectStr = HSIS.BDCnxString
            .CR_Conecta()
        End With

        With oOpcMgr
            .CR_Conexao = HSIS.BDConexao
            .CR_NroModulo = HSIS.NroModulo
            .CR_ClasseBD = HSIS.BDClasse
            .CR_UserNivel = HSIS.UsrNivel
            .CR_MostraTitulo = HSIS.MostraTituloTBar
            .CR_NomeModulo = HSIS.CustomID
            ' The option manager needs the connection, module, database class and user level
            ' before CR_Inicializa; a False result aborts the load.
            If Not .CR_Inicializa() Then GoTo Saida
        End With

        Call L_sCarregaOpcoes()
        Call PS_sCarregaOpcoes()

        Dim objMatrESocial As String
        objMatrESocial = oModObj.CR_fGetParamGlobalESocial(3)

        ' A blank global eSocial parameter 3 defaults the matriculation type to 1.
        If Trim(objMatrESocial) = "" Then
            I_TpMatrESocial = 1
        Else
            I_TpMatrESocial = Val(objMatrESocial)
        End If

        nRetorno = oFAD.CR_fGetOpcaoModulo(6, 26, sCpoRet)
        Dim TpTransServMil As Integer = Val(Trim(sCpoRet))

        ' Menu items are hidden when the database lacks the table or column they need. A missing
        ' pffCAGEDSegDesemprego column also disables the CAGED toolbar button.
        If Not oModObj.CR_f77ExisteColunaTabela("REMAG_TRAB_RATEIO", "*") Then
            mnuOperOpc(6).Visible = False
            mnuOperOpc(7).Visible = False
        End If
        If Not oModObj.CR_f77ExisteColunaTabela("PESSOA_FIS_FUNC", "pffCAGEDSegDesemprego") Then
            mnuOperOpc(0).Visible = False
            Toolbar.Buttons("CAGED").Enabled = False
        Else
            mnuOperOpc(0).Visible = True
        End If

        fModuloBloqueado = False
        stBar_Panel3.Text = "ATIVO"
        mnuArqOpc(3).Tag = "D"
        Me.MousePointer = MousePointerConstants.vbDefault
        '29/08/2018 - alterado certificado na abertura do formulário para local de filiais
        vSerialCertificado = BuscaSerialCertificado(HSIS.CodEmpresa, Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)))
        ' Warns about the certificate expiry for the startup company and branch.
        msgCertificado(HSIS.CodEmpresa, Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)))

        ' Keeps both XML text boxes 5850 units from the right edge; MDIForm_Resize repeats this.
        ' For example, a width of 15000 gives Left = 9150.
        txtXML.Left = Width - 5850
        txtXMLauto.Left = Width - 5850

        gCaminhoGeraXMLeSocial = oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4)
        gCaminhoGeraLOTEeSocial = oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 5)

        ' Global parameter 1 must be "4"; with any other value the eSocial menu is disabled until
        ' the module is restarted.
        If oModObj.CR_fGetParamGlobalESocial(1) <> "4" Then
            MsgBox6("ATENÇÃO - O conteúdo do parâmetro global nº 1 deve ser alterado para 4, depois de alterado, reinicie o módulo!", MsgBoxStyle.Information)
            mnueSocial.Enabled = False
        Else
            ' For matriculation type 1, the user is warned when the company has no employee with a
            ' non-zero eSocial matriculation.
            If I_TpMatrESocial = 1 Then
                Dim sSQLConta As String
                Dim rsConta As ADODB.Recordset

                sSQLConta = ""
                sSQLConta = "SELECT * FROM MATRICULA_EXTERNA, PESSOA_FIS_FUNC WHERE " & _
                        " (pffESMatrESocial Is Not Null And pffESMatrESocial <> 0)" & _
                        " AND MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FIS_FUNC.pffCodPessoa"
                sSQLConta = sSQLConta & " AND MATRICULA_EXTERNA.mteCodEmpresa = ?"

                Dim cmdConta As New ADODB.Command
                cmdConta.ActiveConnection = HSIS.BDConexao
                cmdConta.CommandText = sSQLConta
                ' Math.Max keeps the parameter size at least 1, so an empty company code still
                ' forms a valid parameter.
                cmdConta.Parameters.Append(cmdConta.CreateParameter("CodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(HSIS.CodEmpresa)), HSIS.CodEmpresa & ""))
                rsConta = cmdConta.Execute()

                If rsConta.EOF Then
                    MsgBox6("ATENÇÃO - Execute a rotina de geração de matrículas do eSocial! Após, reinicie o módulo!", MsgBoxStyle.Exclamation)
                End If
                rsConta.Close()
            End If
        End If

        'INICIO Verificação para mensagem de validade do certificado digital
        vSerialCertificado = BuscaSerialCertificado(HSIS.CodEmpresa, Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)))
        'FIM Verificação para mensagem de validade do certificado digital

        If fSeJaExisteTabela("ESO_REG_PRELIMINAR") = False Then
            ' The two preliminary-registration menu entries appear only when the table
            ' ESO_REG_PRELIMINAR exists.
            mnuCadOpc_010.Visible = False
            mnuCadOpc_011.Visible = False
        Else
            mnuCadOpc_010.Visible = True
            mnuCadOpc_011.Visible = True
        End If

        ' Sets the environment and caption suffix for the startup company, using the same rules as
        ' cbEmpresa_Click.
        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            gTipoAmbAtualeSocial = oParFil.FilConteudoParam()
        Else
            gTipoAmbAtualeSocial = "0"
        End If

        'aqui mudou ****17/08/2017****
        Caption = Replace(Caption, " (Produção)", "")
        Caption = Replace(Caption, " (Produção restrita/Homologação)", "")
        Caption = Caption & If(gTipoAmbAtualeSocial = 1, " (Produção)", " (Produção restrita/Homologação)")

        Me.Show()
        Exit Sub
' After the error is shown, execution falls through into Saida, so errors and failed steps end the
' same way.
Erro_Load:
        nRetorno = oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, 16, "Carga da MDI", 0)
Saida:
        ' With fErroCargaMDI set, QueryUnload closes the form without asking the user to confirm.
        fErroCargaMDI = True
        Me.MousePointer = MousePointerConstants.vbDefault
        Me.Close()

    End Sub

    ''' <summary>
    ''' Shows a notice when the company and branch certificate has a date validity within 30 days of
    ''' today, or already past it. For example, a date 10 days ahead gives 10 and a date expired 5
    ''' days ago gives -5, and both produce the message. If there is no row or no date, nothing is
    ''' shown.
    ''' </summary>
    Private Sub msgCertificado(ByRef pEmpresa As String, ByRef pFilial As Integer)
        Dim sSQL As String = ""

        On Error GoTo msgCertificado_Error
        sSQL = ""
        sSQL = sSQL & " SELECT * FROM ESO_CERTIFICADO_DIGITAL "
        sSQL = sSQL & " WHERE CodEmpresa = ?"
        ' The company code is bound as a parameter, while the integer branch number is
        ' concatenated into the SQL.
        sSQL = sSQL & " AND NroFilial = " & pFilial

        Dim rsMsgCert As ADODB.Recordset
        Dim cmdMsgCert As New ADODB.Command
        cmdMsgCert.ActiveConnection = HSIS.BDConexao
        cmdMsgCert.CommandText = sSQL
        cmdMsgCert.Parameters.Append(cmdMsgCert.CreateParameter("CodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(pEmpresa)), pEmpresa & ""))
        rsMsgCert = cmdMsgCert.Execute()

        'INICIO Verificação para mensagem de validade do certificado digital

        If rsMsgCert.EOF = False Then
            If IsDate6(rsMsgCert.Fields("Validade").Value) Then
                If DateDiff6("d", Today, rsMsgCert.Fields("Validade").Value) <= 30 Then
                    MsgBox6("ATENÇÃO - O certificado digital vencerá dia " & rsMsgCert.Fields("Validade").Value & "!", MsgBoxStyle.Information)
                End If
            End If
        End If

        'FIM Verificação para mensagem de validade do certificado digital
msgCertificado_Error:
        ' The error label sits after the normal path, so both the normal path and the error path
        ' close an open recordset.
        If Not rsMsgCert Is Nothing AndAlso rsMsgCert.State = ADODB.ObjectStateEnum.adStateOpen Then
            rsMsgCert.Close()
        End If

    End Sub

    ''' <summary>
    ''' Closing is refused while the module is locked. Otherwise the user is asked to confirm,
    ''' unless the load failed.
    ''' </summary>
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles Me.QueryUnload

        If fModuloBloqueado Then
            MsgBox6("Desbloqueie o Módulo para encerrar!", MsgBoxStyle.Critical, "Aviso")
            Cancel = 1
        Else
            If Not fErroCargaMDI Then
                Cancel = CR_f76ConfirmaEncerramento()
            End If
        End If

    End Sub

    Private Sub MDIForm_Resize() Handles Me.Resize
        txtXML.Left = Width - 5850
        txtXMLauto.Left = Width - 5850
    End Sub

    Private Sub MDIForm_Unload(ByRef Cancel As Short) Handles Me.Unload
        ' Errors are ignored, so a connection that is already closed does not stop the rest of the
        ' shutdown.
        On Error Resume Next
        Me.MousePointer = MousePointerConstants.vbHourglass
        Call CR_s77FechaCustomizacoes()
        HSIS.BDConexao.Close()
        HSIS.BDConexao = Nothing
    End Sub

    ''' <summary>
    ''' Index 0 opens the help file and index 2 shows the session info modally; every index first
    ''' hides the company panel.
    ''' </summary>
    Private Sub mnuAjuOpc_Click(ByRef Index As Short)
        On Error Resume Next
        picSelEmp.Visible = False
        Select Case Index
            Case 0
                Call CR_s77ObtemAjuda(App6.HelpFile)
            Case 2
                f77InfoSessao.Show(1)
            Case Else
                Exit Sub
        End Select
    End Sub

    Private Sub mnuArqOpc_Click(ByRef Index As Short)

        On Error Resume Next
        Dim Perfil As CRLgnMgr80.CRPerfil
        Dim nRetorno As Short
        Select Case Index
            Case 0
                ' A new company can be chosen only with no child form open; otherwise error 725 is
                ' shown. Menus stay disabled until cbEmpresa_Click re-enables them.
                If Not FMDI.ActiveForm Is Nothing Then
                    nRetorno = oErr.CR_ExibeErros(725, "", 16, "Seleção", 1)
                Else
                    picSelEmp.Visible = True
                    Call sSetStatus(0)
                End If
            Case 2
                Dim fRetorno As Boolean
                fRetorno = oLogin.CR_TrocaSenha(HSIS.UsrNome)
                If fRetorno Then
                    ' Only a successful password change is audited.
                    oAudit.CR_Registra("Troca de Senha")
                End If
            Case 3
                ' Tag "D" means unlocked and "B" means locked; the tag decides whether this item
                ' locks or unlocks the module.
                If FMDI.mnuArqOpc(3).Tag = "D" Then
                    If Not FMDI.ActiveForm Is Nothing Then
                        MsgBox6("Feche todas as telas para bloquear o Módulo!", MsgBoxStyle.Critical, "Seleção")
                    Else
                        ' sSetStatus(0) also disables item 3, so it is re-enabled after the call
                        ' to leave a way to unlock.
                        Call sSetStatus(0)
                        FMDI.mnuArqOpc(0).Enabled = False
                        FMDI.mnuArqOpc(2).Enabled = False
                        FMDI.mnuArqOpc(4).Enabled = False
                        FMDI.mnuArqOpc(3).Enabled = True
                        FMDI.mnuArqOpc(3).Caption = "&Desbloqueia Módulo..."
                        FMDI.mnuArqOpc(3).Tag = "B"
                        picSelEmp.Visible = False
                        Toolbar.Buttons("EMPRESA").Enabled = False
                        stBar_Panel3.Text = "BLOQUEADO"
                        fModuloBloqueado = True
                    End If
                Else
                    ' Unlocking needs an internal login that returns a profile with a non-empty
                    ' user ID; access is then checked again, as after a company selection.
                    Perfil = oLogin.CR_LoginInterno(HSIS.UsrNome)
                    If Not Perfil Is Nothing Then
                        If Perfil.CR_UserID <> "" Then
                            Call sSetStatus(-1)
                            If Not L_fVerificaAcesso() Then
                                Call sSetStatus(0)
                            End If

                            FMDI.mnuArqOpc(3).Caption = "&Bloqueia Módulo..."
                            FMDI.mnuArqOpc(3).Tag = "D"
                            FMDI.mnuArqOpc(0).Enabled = True
                            FMDI.mnuArqOpc(3).Enabled = True
                            FMDI.mnuArqOpc(2).Enabled = True
                            FMDI.mnuArqOpc(4).Enabled = True
                            fModuloBloqueado = False
                            stBar_Panel3.Text = "ATIVO"

                            picSelEmp.Visible = False
                            Toolbar.Buttons("EMPRESA").Enabled = True
                        End If
                    End If
                End If
            Case 4
                ' The toggle is stored in HSIS so that other screens use the same title setting.
                mnuArqOpc(4).Checked = Not mnuArqOpc(4).Checked
                HSIS.MostraTituloTBar = mnuArqOpc(4).Checked
            Case 6
                ' Closing goes through QueryUnload, so the lock and confirmation rules still
                ' apply.
                Me.Close()
            Case Else
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' pModo is converted to Boolean: -1 enables and 0 disables. Toolbar buttons are indexed from
    ''' 1, and errors are ignored for missing items.
    ''' </summary>
    Private Sub sSetStatus(ByVal pModo As Short)
        On Error Resume Next
        Dim Ctrl As Short
        Dim nCount As Short

        mnuArqOpc(2).Enabled = pModo
        mnuArqOpc(3).Enabled = pModo
        mnuArqOpc(5).Enabled = pModo
        mnuCadastros.Enabled = pModo
        mnuRelat.Enabled = pModo
        nCount = Toolbar.Buttons.Count
        For Ctrl = 1 To nCount
            Toolbar.Buttons(Ctrl).Enabled = pModo
        Next Ctrl

    End Sub

End Class
