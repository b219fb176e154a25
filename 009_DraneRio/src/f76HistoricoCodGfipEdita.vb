' Windows form that creates or edits one GFIP history record for the person in P_hcgCodPessoa,
' keyed by that person and the date in P_hcgDataCodigo, through the shared oHstGfip data object.
' Form_Load binds oHstGfip to the login connection, then calls sMostraTela with 1 to clear the
' fields for a new record or with 0 to load the stored one through MontaSet. Code fields are typed
' in or chosen from the PL1 picklist: cmdPlst_Click configures PL1 with an index, and PL1_Change
' uses that same index to write the chosen code and description back. The toolbar's SALVA
' validates the fields, copies them into oHstGfip, saves using lfModoEdicao, and reloads the
' record. lfLoading keeps fills made from code from switching the toolbar to its edited state,
' which every field's Change handler otherwise does.
Imports VBLibrary
Imports Dranerio.L_LIB

Friend Class f76HistoricoCodGfipEdita
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Shared by loading (MontaSet) and saving (BuscaChave, Salva); CodPessoa and DataCodigo are
    ''' set as its key before each of those calls.
    ''' </summary>
    Dim oHstGfip As New o76HistoricoCodGfip

    ''' <summary>
    ''' Set to 1 only by sMostraTela(1) when a blank record is prepared, and back to 0 after a
    ''' cancel or a successful save; Salva receives it as the save mode.
    ''' </summary>
    Dim lfModoEdicao As Short
    ''' <summary>
    ''' While True, the field Change handlers leave the toolbar as it is, so values written by code
    ''' are not treated as user edits.
    ''' </summary>
    Dim lfLoading As Boolean
    Dim llHelpContextID As Integer

    ''' <summary>
    ''' SALVA focuses the button whose number matches the picklist case for the missing field: 1
    ''' categoria, 0 ocorrência, 2 GPS, 5 empresa, 6 filial.
    ''' </summary>
    Public cmdPLst As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        cmdPLst = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPLst_009, cmdPLst_006, cmdPLst_005, cmdPLst_008, cmdPLst_007, cmdPLst_001, cmdPLst_000, cmdPLst_002})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' The value is kept in llHelpContextID and also forwarded to the base form's HelpContextID.
    ''' </summary>
    Public WriteOnly Property HelpID() As Integer
        Set(ByVal Value As Integer)
            llHelpContextID = Value
            MyBase.HelpContextID = llHelpContextID
        End Set
    End Property

    ''' <summary>
    ''' Only pOper 1 is tested, so any other value (0 from Form_Load and CANCELA, 3 after a save)
    ''' takes the same path and reloads the record for P_hcgCodPessoa and P_hcgDataCodigo.
    ''' </summary>
    Private Sub sMostraTela(ByVal pOper As Short)
        On Error GoTo L1

        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        With Me

            Select Case pOper
                Case 1
                    lfModoEdicao = 1
                    ' lfLoading stays True on this early exit; Form_Load sets it back to False
                    ' once the call returns.
                    lfLoading = True
                    txeDataCodigo.Text = ""
                    txCategoria.Text = ""
                    lblCategoria.Caption = ""
                    txClasseContrib.Text = ""
                    txOcorrencia.Text = ""
                    lblOcorrencia.Caption = ""
                    txCodGPS.Text = ""
                    lblGps.Caption = ""
                    txESCodCateg.Text = ""
                    lblESCodCateg.Caption = ""
                    txESGrauExp.Text = ""
                    lblESGrauExp.Caption = ""
                    ' A new record is prefilled with the company from the login session and with
                    ' branch, matrícula and registration looked up for P_hcgCodPessoa.
                    txCodEmpresa.Text = CR77LibLogin.HSIS.CodEmpresa
                    txNroFilial.Text = oModObj.CR_fGetFilialPessoa(P_hcgCodPessoa)
                    txNroMatric.Text = oModObj.CR_fGetMatrExterna(P_hcgCodPessoa)
                    txNroRegistro.Text = oModObj.CR_fGetNroRegistro(P_hcgCodPessoa)
                    txNumeroDocumento.Text = ""
                    txTipoMovimento.Text = ""
                    lblTipoMovimento.Caption = ""
                    txeDataDocumento.Text = ""
                    txtObservacaoDoc.Text = ""
                    ' Only a new record gets an editable date, because DataCodigo is part of the
                    ' key; after a successful load the field is disabled.
                    .txeDataCodigo.Enabled = True
                    .txeDataCodigo.SetFocus()

                    MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
            End Select

            lfLoading = True
            With oHstGfip
                .CodPessoa = P_hcgCodPessoa
                .DataCodigo = P_hcgDataCodigo
                .TotalSet = False
                .MontaSet()

                ' Retorno 0 means a record for this person and date was read into oHstGfip.
                If .Retorno = 0 Then
                    txeDataCodigo.Text = .DataCodigo
                    txCategoria.Text = .CategTrab
                    ' Each code is shown beside a description looked up by table code; the same
                    ' codes serve as the picklist Sql values in cmdPlst_Click.
                    lblCategoria.Caption = oModObj.CR_fGetDescrCarac("CATEGTRA", .CategTrab)
                    txClasseContrib.Text = .ClasseContrib
                    txOcorrencia.Text = .Ocorrencia
                    lblOcorrencia.Caption = oModObj.CR_fGetDescrCarac("TABOCOR", .Ocorrencia)
                    txCodGPS.Text = .Reserva
                    ' `0 & .Reserva` prefixes the character "0" as text, so a Reserva of 2100
                    ' reaches the lookup as "02100".
                    lblGps.Caption = oModObj.CR_fGetNomeGPS(.CodEmpresa, 0 & .Reserva)
                    txESCodCateg.Text = .ESCodCateg
                    lblESCodCateg.Caption = oModObj.CR_fGetDescrCarac("CATTRAES", .ESCodCateg)
                    ' A stored 0 is shown blank, so the fill-in step below treats it as unset and
                    ' derives it from the ocorrência.
                    txESGrauExp.Text = If(.ESGrauExp = 0, "", .ESGrauExp)
                    lblESGrauExp.Caption = oModObj.CR_fGetDescrCarac("TABOCESO", .ESGrauExp)

                    txCodEmpresa.Text = .CodEmpresa
                    txNroFilial.Text = .NroFilial
                    txNroMatric.Text = .NroMatrExterno
                    txNroRegistro.Text = .NroRegistro

                    ' The document fields apply only when CustomID is "CST0139"; If(x, "") turns
                    ' Nothing into empty text.
                    If CR77LibLogin.HSIS.CustomID = "CST0139" Then
                        txNumeroDocumento.Text = If(.NroDocumento, "")
                        txTipoMovimento.Text = If(.TipoMovimento, "")
                        lblTipoMovimento.Caption = If(oModObj.CR_fGetDescrCarac("TPMOTMOV", .TipoMovimento), "")
                        txeDataDocumento.Text = If(.DataDocumento, "")
                        txeDataRetroativa.Text = If(.DataRetroatDocumento, "")
                        txtObservacaoDoc.Text = If(.ObservacaoDocumento, "")
                    End If
                Else
                    ' On any nonzero Retorno the fields keep their previous content. lfLoading
                    ' is cleared here, so later edits switch the toolbar.
                    lfLoading = False
                    GoTo L0
                End If
            End With

            .txeDataCodigo.Enabled = False
            lfLoading = False

            ' A blank eSocial category is filled with the code CR_fGetCodPteCarac returns for the
            ' categoria in CATEGTRA. Because lfLoading is already False, this write can raise the
            ' Change handler and put the toolbar in its edited state.
            If txESCodCateg.Text = "" Then
                txESCodCateg.Text = oModObj.CR_fGetCodPteCarac("CATEGTRA", txCategoria.Text, 0)
                lblESCodCateg.Caption = oModObj.CR_fGetDescrCarac("CATTRAES", txESCodCateg.Text)
            End If

            ' Same rule for the eSocial exposure grade, which is taken from the ocorrência in
            ' TABOCOR.
            If txESGrauExp.Text = "" Then
                txESGrauExp.Text = oModObj.CR_fGetCodPteCarac("TABOCOR", txOcorrencia.Text, 0)
                lblESGrauExp.Caption = oModObj.CR_fGetDescrCarac("TABOCESO", txESGrauExp.Text)
            End If

        End With

L0:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        ' Any error is reported, then Resume L0 restores the cursor and leaves.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Exibição da Tela", 0)
        Resume L0

    End Sub

    ''' <summary>
    ''' Configures the shared PL1 and opens it with Ativa; the Index saved in Indice comes back in
    ''' PL1_Change to pick the target field. ATRIBUTOS lists take a table code in Sql, while
    ''' REGISTROS lists take a table and filter, with Campo1 as the code column and Campo2 as the
    ''' description column.
    ''' </summary>
    Private Sub cmdPlst_Click(ByRef Index As Short)

        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        With PL1
            .DBClasse = CR77LibLogin.HSIS.BDClasse
            .DBConexao = CR77LibLogin.HSIS.BDConexao
            .Indice = Index

            Select Case Index
                Case 0
                    .Tipo = CRPLst80.crEnumTipoPickList.ATRIBUTOS
                    .Titulo = "Ocorrências"
                    .Sql = "TABOCOR"
                Case 1
                    .Tipo = CRPLst80.crEnumTipoPickList.ATRIBUTOS
                    .Titulo = "Categorias"
                    .Sql = "CATEGTRA"
                Case 2
                    .Tipo = CRPLst80.crEnumTipoPickList.REGISTROS
                    .Titulo = "Grps"
                    .Campo1 = "grpCodGRPS"
                    .Campo2 = "grpDenominacao"
                    ' Single quotes in the company code are doubled, so A'B becomes 'A''B' inside
                    ' the SQL literal; only rows with grpHabilitado 0 or Null are listed.
                    .Sql = "GPRS WHERE grpCodEmpresa='" & Replace(txCodEmpresa.Text, "'", "''") & "' AND " & "(grpHabilitado = 0 OR grpHabilitado Is Null)"
                    .SqlOrdCod = "ORDER BY grpCodGRPS ASC"
                    .SqlOrdAlfa = "ORDER BY grpDenominacao ASC"
                Case 5      'empresa
                    .Tipo = CRPLst80.crEnumTipoPickList.REGISTROS
                    .Titulo = "Empresas"
                    .Campo1 = "empCodEmpresa"
                    .Campo2 = "empRazaoSocial"
                    .Sql = "EMPRESA"
                    .SqlOrdCod = "ORDER BY empCodEmpresa ASC"

                Case 6      'Filial
                    .Tipo = CRPLst80.crEnumTipoPickList.REGISTROS
                    .Titulo = "Filiais"
                    .Campo1 = "filNroFilial"
                    .Campo2 = "filNomeFilial"
                    .Sql = "FILIAL WHERE filCodEmpresa='" & Replace(txCodEmpresa.Text, "'", "''") & "' AND " & "(filHabilitado Is Null OR " & "filHabilitado = 0)"
                    .SqlOrdCod = "ORDER BY filNroFilial ASC"

                Case 7
                    .Tipo = CRPLst80.crEnumTipoPickList.ATRIBUTOS
                    .Titulo = "Categorias eSocial"
                    .Sql = "CATTRAES"

                Case 8
                    .Tipo = CRPLst80.crEnumTipoPickList.ATRIBUTOS
                    .Titulo = "Grau de Exposição - eSocial"
                    .Sql = "TABOCESO"

                Case 9          'Tipo de Movimento
                    .Sql = "TPMOTMOV"
                    .Titulo = "Tipos de Motivo de Movimento"

            End Select

            ' The selection arrives later through PL1_Change, not as a value returned here.
            .Ativa()

        End With

    End Sub


    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo L3

        Select Case button.Key

            Case "SAI"
                MousePointer = VBRUN.MousePointerConstants.vbDefault
                Me.Close()
                ' P_CodRetorno is set to -1 only here; SALVA leaves it unchanged.
                P_CodRetorno = -1

            Case "CANCELA"
                ' On a new record the mode drops to 0 and the cancel button is issued again
                ' through the toolbar; if that raises Clicado again, the Else branch runs.
                If lfModoEdicao = 1 Then
                    lfModoEdicao = 0
                    CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.BOTAOCANCELA)
                    Exit Sub
                Else
                    ' On an existing record the toolbar is reset and the stored record for
                    ' P_hcgDataCodigo is reloaded, discarding the edits.
                    CRTBAR1.CR_SetBarra("00022")
                    sMostraTela(0)
                    lfModoEdicao = 0
                End If

            Case "SALVA"
                ' Verifica se os campos obrigatorios foram informados

                If Not VB6Methods.IsDate6(Trim(txeDataCodigo.FormattedText)) Then
                    Call oErr.CR_Msg(24, 64, "Crítica")
                    txeDataCodigo.SetFocus()
                    Exit Sub
                End If

                If Trim(txCategoria.Text) = "" Then
                    Call oErr.CR_Msg(24, 16, "Crítica")
                    cmdPLst(1).SetFocus()
                    Exit Sub
                End If

                If Trim(txOcorrencia.Text) = "" Then
                    Call oErr.CR_Msg(24, 16, "Crítica")
                    cmdPLst(0).SetFocus()
                    Exit Sub
                End If

                If Trim(txCodGPS.Text) = "" Then
                    Call oErr.CR_Msg(24, 16, "Crítica")
                    cmdPLst(2).SetFocus()
                    Exit Sub
                End If

                ' Preechimento do Cod. Empresa 
                If Trim(txCodEmpresa.Text) = "" Then
                    Call oErr.CR_Msg(24, 64, "Crítica")
                    cmdPLst(5).SetFocus()
                    Exit Sub
                End If

                ' Preechimento do Nro. Filial 
                If Trim(txNroFilial.Text) = "" Then
                    Call oErr.CR_Msg(24, 64, "Crítica")
                    cmdPLst(6).SetFocus()

                    Exit Sub
                End If

                ' Preechimento do Nro. Matrícula 
                If (Not VB6Methods.IsNumeric6(txNroMatric.Text)) Or (Val(txNroMatric.Text) = 0) Then
                    Call oErr.CR_Msg(24, 64, "Crítica")
                    txNroMatric.SetFocus()
                    Exit Sub
                End If

                ' Preechimento do Nro. Registro 
                If (Not VB6Methods.IsNumeric6(txNroRegistro.Text)) Or (Val(txNroRegistro.Text) = 0) Then
                    Call oErr.CR_Msg(24, 64, "Crítica")
                    txNroRegistro.SetFocus()
                    Exit Sub
                End If

                ' The document date is optional: blank ClipText passes, but any typed content must
                ' form a valid date.
                If Not VB6Methods.IsDate6(txeDataDocumento.FormattedText) And Trim(txeDataDocumento.ClipText) <> "" Then
                    VB6Methods.MsgBox6("Data do Documento incorreta!", MsgBoxStyle.Critical, "Aviso")
                    txeDataDocumento.SetFocus()
                    Exit Sub

                End If


                MousePointer = VBRUN.MousePointerConstants.vbHourglass

                With oHstGfip

                    .CodPessoa = P_hcgCodPessoa
                    .DataCodigo = txeDataCodigo.FormattedText
                    ' The global key is updated too, so the reload after the save and any later
                    ' CANCELA read the record just written.
                    P_hcgDataCodigo = txeDataCodigo.FormattedText
                    .CategTrab = txCategoria.Text
                    .ClasseContrib = txClasseContrib.Text
                    .Ocorrencia = txOcorrencia.Text
                    .Reserva = txCodGPS.Text

                    .ESCodCateg = txESCodCateg.Text
                    .ESGrauExp = txESGrauExp.Text

                    .CodEmpresa = txCodEmpresa.Text
                    .NroFilial = txNroFilial.Text
                    .NroMatrExterno = txNroMatric.Text
                    .NroRegistro = txNroRegistro.Text

                    If CR77LibLogin.HSIS.CustomID = "CST0139" Then
                        .NroDocumento = If(txNumeroDocumento.Text, "")
                        .TipoMovimento = If(txTipoMovimento.Text, "")
                        .DataDocumento = If(txeDataDocumento.FormattedText, "")
                        .DataRetroatDocumento = If(txeDataRetroativa.FormattedText, "")
                        .ObservacaoDocumento = If(txtObservacaoDoc.Text, "")
                    End If

                    ' BuscaChave runs on the filled key before Salva, which receives lfModoEdicao
                    ' as the mode.
                    .BuscaChave()
                    .Salva(lfModoEdicao)

                    ' Codes above 2 are shown as messages; 1 and 2 give no message and, since they
                    ' are not 0, skip the audit and the reload, so the form stays in its edited
                    ' state.
                    If .Retorno > 2 Then
                        Call oErr.CR_Msg(.Retorno, vbCritical, "Salva")
                    End If

                    If .Retorno = 0 Then
                        ' The audit entry records the matrícula from P_hcgNroMatricula, not the
                        ' value in txNroMatric.
                        oAudit.CR_Registra("Hist. GFIP/Manutenção/Matr.: " & P_hcgNroMatricula)
                        lfModoEdicao = 0
                        Call sMostraTela(3)
                        CRTBAR1.CR_SetBarra("00022")
                    End If

                End With

                MousePointer = VBRUN.MousePointerConstants.vbDefault
' L2 and L3 sit inside the SALVA case but are the targets for the On Error of the whole handler.
L2:
                Exit Sub
L3:
                Call oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Operação", 0)

                Resume L2

        End Select

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        On Error GoTo L0

        Call CR77LibView.CR_s76CenterForm(Me)

        CRTBAR1.CR_SetBarra("00022")

        With oHstGfip
            ' The connection must be bound to oHstGfip before sMostraTela calls MontaSet below.
            CR77LibLogin.SetaConexao(.BD)
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With

        lblCategoria.Caption = ""
        lblOcorrencia.Caption = ""
        lblGps.Caption = ""
        lblESCodCateg.Caption = ""
        lblESGrauExp.Caption = ""

        ' For installations other than CST0139, the form is narrowed to 6435.
        If CR77LibLogin.HSIS.CustomID <> "CST0139" Then
            Me.Width = 6435
        End If

        ' lfLoading covers the whole initial display; the sMostraTela(1) path returns with it
        ' still True, so it is cleared here.
        lfLoading = True
        If P_ModoOperacao = 1 Then
            sMostraTela(1)
        Else
            Call sMostraTela(0)
        End If
        lfLoading = False

        Exit Sub

L0:
        ' A failure while opening is reported and the form closes.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Abertura", 0)

        Me.Close()

    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Errors are ignored so that nothing can stop the unload; the handler only switches the
        ' cursor.
        On Error Resume Next


        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Indice is the value cmdPlst_Click stored in PL1.Indice; when Status is False, no field is
    ''' written.
    ''' </summary>
    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change

        If Status = False Then
            MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Select Case Indice

            Case 0
                txOcorrencia.Text = PL1.Retorno1
                lblOcorrencia.Caption = PL1.Retorno2

            Case 1
                txCategoria.Text = PL1.Retorno1
                lblCategoria.Caption = PL1.Retorno2

            Case 2
                txCodGPS.Text = PL1.Retorno1
                lblGps.Caption = PL1.Retorno2

            ' Company and branch receive only the code; no description caption is updated for
            ' them.
            Case 5
                txCodEmpresa.Text = PL1.Retorno1

            Case 6      'Filial
                txNroFilial.Text = PL1.Retorno1

            Case 7
                txESCodCateg.Text = PL1.Retorno1
                lblESCodCateg.Caption = PL1.Retorno2

            Case 8
                txESGrauExp.Text = PL1.Retorno1
                lblESGrauExp.Caption = PL1.Retorno2

            Case 9      'Tipo de Movimento
                txTipoMovimento.Text = PL1.Retorno1
                lblTipoMovimento.Caption = PL1.Retorno2

        End Select

        MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Picklist errors go to the common handler with the "Picklist" context.
    ''' </summary>
    Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError
        Call oErr.CR_TrataErros(CodErro, Descricao, MsgBoxStyle.Critical, "Picklist")
    End Sub

    ''' <summary>
    ''' Every field's Change handler follows this pattern: once loading is over, any change switches
    ''' the toolbar to "00011", while "00022" is set after a load, cancel or save.
    ''' </summary>
    Private Sub txCategoria_Change() Handles txCategoria.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("00011")
    End Sub

    Private Sub txClasseContrib_Change() Handles txClasseContrib.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("00011")
    End Sub

    Private Sub txCodEmpresa_Change() Handles txCodEmpresa.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("00011")
    End Sub

    Private Sub txCodGPS_Change() Handles txCodGPS.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("00011")
    End Sub

    Private Sub txeDataCodigo_Change() Handles txeDataCodigo.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("00011")
    End Sub

    Private Sub txeDataDocumento_Change() Handles txeDataDocumento.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("00011")
    End Sub

    Private Sub txeDataRetroativa_Change() Handles txeDataRetroativa.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("00011")
    End Sub

    Private Sub txESCodCateg_Change() Handles txESCodCateg.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("00011")
    End Sub

    Private Sub txESGrauExp_Change() Handles txESGrauExp.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("00011")
    End Sub

    Private Sub txNroFilial_Change() Handles txNroFilial.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("00011")
    End Sub

    Private Sub txNroMatric_Change() Handles txNroMatric.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("00011")
    End Sub

    Private Sub txNroRegistro_Change() Handles txNroRegistro.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("00011")
    End Sub

    Private Sub txNumeroDocumento_Change() Handles txNumeroDocumento.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("00011")
    End Sub

    Private Sub txOcorrencia_Change() Handles txOcorrencia.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("00011")
    End Sub

    Private Sub txTipoMovimento_Change() Handles txTipoMovimento.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("00011")
    End Sub

    Private Sub txtObservacaoDoc_Change() Handles txtObservacaoDoc.Change
        If lfLoading = False Then CRTBAR1.CR_SetBarra("00011")
    End Sub

End Class
