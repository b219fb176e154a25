Option Explicit On

Partial Friend Class MDIDicionario

    '
    'Entradas ... nenhuma
    'Saídas ..... nenhuma
    '------------------------------------------------------------------------------
    'Descrição .. conecta ao banco do dicionário, faz o login do supervisor (DIC_Login),
    '             registra a entrada da estação e libera os menus conforme os privilégios
    '------------------------------------------------------------------------------
    ''' <summary>
    ''' Login (Arquivo ▸ Login, toolbar LOGON): opens the dictionary database (fConectaDicionario:
    ''' the configured connection), checks that it holds the dictionary, and shows DIC_Login. That
    ''' form closes the connection unless the user logged in, so an open connection after it means
    ''' a login. Then the station limit and time restriction are checked, the entry is recorded,
    ''' and the menus follow the user's privileges (DC_fVerificaAcesso).
    ''' </summary>
    Private Sub sLogin()
        On Error GoTo Trata_Erro

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        If Not CRLibDicion.fConectaDicionario() Then
            Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The shared libraries (options, security, audit) read the same database.
        CRLibDicion.oFAD.CR_StrConexao = CRLibCnx.HDIC.BDCnxStr
        CRLibDicion.oFAD.CR_ClasseBD = CRLibCnx.HDIC.BDTipo
        CRLibDicion.oLgnMgr.CR_BDCnxStr = CRLibCnx.HDIC.BDCnxStr
        Call CRLibDicion.sSetBDDataFormat(CRLibCnx.HDIC.Cnx, CRLibCnx.HDIC.BDTipo)

        If Not CRLibDicion.fExisteDicionario(CRLibCnx.HDIC.Cnx) Then
            VBLibrary.VB6Methods.MsgBox6("O banco de dados selecionado não contém o Dicionário de Dados!", MsgBoxStyle.Critical, "Login")
            Call sFechaConexao()
            Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        DIC_Login.Show(1, Nothing)

        ' DIC_Login leaves the connection open only when the user logged in.
        If Not CRLibCnx.HDIC.BDAberto Or CRLibCnx.HDIC.Cnx Is Nothing Then
            Call sFechaConexao()
            Exit Sub
        End If
        If CRLibCnx.HDIC.Cnx.State <> ADODB.ObjectStateEnum.adStateOpen Then
            Call sFechaConexao()
            Exit Sub
        End If

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        sNomeComputador = CRLibCnx.I_sNomeEstacao
        If sNomeComputador = "" Then sNomeComputador = CRLibDicion.fGetNomeComputador()
        iNroModulo = CRLibDicion.oLgnMgr.CR_NroModulo

        ' Station limit of the module (option 9/5) and time restriction of the user's profiles.
        If Not CRLibDicion.DC_f77VerifEntradaEstacao(CRLibCnx.HDIC.Cnx, CRLibCnx.HDIC.UsrID, sNomeComputador) Then
            Call sFechaConexao()
            Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If CRLibDicion.DC_f77VerificaRestrHorario(CRLibCnx.HDIC.Cnx, UCase(CRLibCnx.HDIC.UsrID)) Then
            VBLibrary.VB6Methods.MsgBox6("Acesso não permitido neste horário!", MsgBoxStyle.Critical, "Login")
            Call sFechaConexao()
            Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        Call CRLibDicion.DC_f77SalvaEntradaModulo(CRLibCnx.HDIC.Cnx, CRLibCnx.HDIC.UsrID, sNomeComputador, iNroModulo)

        CRLibDicion.oAudit.CR_aUserID = CRLibCnx.HDIC.UsrID
        CRLibDicion.oAudit.CR_Registra("Entrada CR Dicionário de Dados V.7.7")

        stBar.Panels.Item(1).Text = sNomeComputador
        stBar.Panels.Item(2).Text = UCase(CRLibCnx.HDIC.UsrID)

        ' The menus follow the privileges of the user's resources; the password change shows.
        Call sLogSetBotoes(1)
        Call sSetStatus(True)
        If Not CRLibDicion.DC_fVerificaAcesso() Then Call sSetStatus(False)
        mnuArqOpc.Item(3).Visible = True

        ' The restriction is watched by Timer1 while the user has a restricted profile.
        CRLibDicion.I_RestricaoHorario = fTemRestricaoHorario(CRLibCnx.HDIC.UsrID)
        CRLibDicion.I_ModBloqInatRestAcesso = False
        If CRLibDicion.I_TempoMaxInatividade > 0 Or CRLibDicion.I_RestricaoHorario = 1 Then
            Timer1.Interval = 60000
            Timer1.Enabled = True
        End If

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        Call CRLibDicion.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Login", 0)
        Call sFechaConexao()
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>1 when a non-supervisor profile of the user has time restrictions (SIS_PERFIL_RESTRICAO).</summary>
    Private Function fTemRestricaoHorario(ByVal pUserID As String) As Short
        On Error GoTo Trata_Erro
        Dim oCmd As New ADODB.Command
        Dim oRs As ADODB.Recordset

        fTemRestricaoHorario = 0
        oCmd.ActiveConnection = CRLibCnx.HDIC.Cnx
        oCmd.CommandText = "SELECT COUNT(*) FROM SIS_PERFIL_RESTRICAO PR, SIS_USUARIO_PERFIL UP, SIS_PERFIL P WHERE UP.CodUsuario = ? AND UP.CodPerfil = PR.CodPerfil AND UP.CodPerfil = P.Codigo AND P.Supervisor = 0"
        oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 20, UCase(pUserID)))
        oRs = oCmd.Execute()
        If Not oRs.EOF Then
            If Val("" & oRs.Fields(0).Value) > 0 Then fTemRestricaoHorario = 1
        End If
        oRs.Close()
        Exit Function
Trata_Erro:
        fTemRestricaoHorario = 0
    End Function

End Class
