' Maintains the software-house contact data (CNPJ, company name, contact, phone, e-mail) for the
' branch currently picked in the combo of f77ParametroFilialESocial. Each record is a detail
' number owning five parameter rows, sequences 10 to 50, one per field. The toolbar handler drives
' include, edit, save, delete and cancel through P_ModoOperacao and the shared oParFilSHouse
' object. sMostraGrid lists one grid row per detail, and a grid click loads that detail back into
' the text boxes, which EDITA then relies on. Form_Load must set the connection before the first
' listing, and it flags the parent form that this screen is open.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports CRToolBar80
Imports CrPLst80
Imports CRSegMgr80


Partial Friend Class f77ParametroFilESocialSHouse
    Inherits VB6Form

    ''' <summary>
    ''' Single data object shared by every handler; only the key properties a handler sets are
    ''' refreshed, so MontaSet, Salva and Exclui see whatever else the previous call left behind.
    ''' </summary>
    Dim oParFilSHouse As New o77ParEsoFilSHouse
    ''' <summary>
    ''' Privilege indicator filled in Form_Load and passed to CR_f76ChecaUsrPriv before include,
    ''' edit and delete.
    ''' </summary>
    Dim lsUsrPrivInd As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Dispatches by button Key; P_ModoOperacao set here (1 on include, 0 on edit or cancel)
    ''' decides whether SALVA inserts or updates. Any runtime error jumps to TrataErro, shows the
    ''' message and resumes at Fim, which restores the default pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErro
        Dim X As Integer
        Dim sNome As String = ""
        Dim sConteudo As String = ""

        Select Case button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            Case "INCLUI"
                ' Without the include privilege the handler returns before anything on screen
                ' changes.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, privInclui, 0) = False Then
                    Exit Sub
                End If
                CRTBAR1.CR_SetBarra("1222100")
                Me.frmDados.Enabled = True
                Me.frmDados.Caption = "Inclusão"

                LimpaTela()
                CRTBAR1.CR_SetBarra("2221200")
                txtRazao.SetFocus()
                P_ModoOperacao = 1
                ' The branch number is the numeric value of the first four characters of the
                ' parent combo, so text starting with "0003" gives branch 3; the new detail number
                ' is the next one free for that company and branch.
                txtNumero.Text = CStr(f77BuscaSequencia(HSIS.CodEmpresa, CInt(Val(Strings.Left(f77ParametroFilialESocial.cbFilial.Text, 4)))))
                ' The hourglass set here is only reset at Fim, after the Select ends.
                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                DoEvents6()
                Me.Refresh()

            Case "SALVA"
                ' All five fields must be filled, checked in screen order; the first blank one
                ' gets a message and the focus, and nothing is written.
                If txtRazao.Text = "" Then
                    MsgBox6("A Razão Social não foi informada!", vbInformation, Nothing)
                    txtRazao.SetFocus()
                    Exit Sub
                End If
                If txtCNPJ.Text = "" Then
                    MsgBox6("O CNPJ não foi informado!", vbInformation, Nothing)
                    txtCNPJ.SetFocus()
                    Exit Sub
                End If
                If txtContato.Text = "" Then
                    MsgBox6("O Contato não foi informado!", vbInformation, Nothing)
                    txtContato.SetFocus()
                    Exit Sub
                End If
                If txtTelefone.Text = "" Then
                    MsgBox6("O Telefone não foi informado!", vbInformation, Nothing)
                    txtTelefone.SetFocus()
                    Exit Sub
                End If
                If txtEmail.Text = "" Then
                    MsgBox6("O E-Mail não foi informado!", vbInformation, Nothing)
                    txtEmail.SetFocus()
                    Exit Sub
                End If
                With oParFilSHouse
                    ' Writes five rows under the same detail number, one per field. Each name
                    ' literal starts with its sequence: the first three characters trimmed give
                    ' "10" for the CNPJ row, and Mid from position 4 trimmed gives the stored name
                    ' "SoftwareHouse - CNPJ".
                    For X = 1 To 5
                        If X = 1 Then
                            'IDENTIFICACAO
                            sNome = "10 SoftwareHouse - CNPJ                   "
                            sConteudo = txtCNPJ.Text
                        End If
                        If X = 2 Then
                            'IDENTIFICACAO
                            sNome = "20 SoftwareHouse - Razão Social           "
                            sConteudo = txtRazao.Text
                        End If
                        If X = 3 Then
                            'IDENTIFICACAO
                            sNome = "30 SoftwareHouse - Nome do Contato        "
                            sConteudo = txtContato.Text
                        End If
                        If X = 4 Then
                            'IDENTIFICACAO
                            sNome = "40 SoftwareHouse - Telefone               "
                            sConteudo = txtTelefone.Text
                        End If
                        If X = 5 Then
                            'IDENTIFICACAO
                            sNome = "50 SoftwareHouse - Email                  "
                            sConteudo = txtEmail.Text
                        End If
                        .FilCodEmpresa = HSIS.CodEmpresa
                        .FilNroFilial = Val(Strings.Left(f77ParametroFilialESocial.cbFilial.Text, 4))
                        ' On include this is the number from f77BuscaSequencia; on edit it is the
                        ' one the grid click put in txtNumero, and an empty box gives detail 0.
                        .FilNroDetalhe = CShort(Val(txtNumero.Text))
                        .FilNroSequencial = Trim(Strings.Left(sNome, 3))
                        .FilNomeParametro = Trim(Mid(sNome, 4, 50))
                        .FilConteudoParam = sConteudo

                        ' BuscaChave runs before each save; its outcome is not checked here.
                        .BuscaChave()

                        ' Mode 1 calls Salva(1), mode 0 calls Salva(2). Retorno above 2 shows an
                        ' error, 0 writes the audit line, and 1 or 2 do neither; a failed row does
                        ' not stop the loop, so the remaining rows are still attempted.
                        If P_ModoOperacao = 1 Then
                            .Salva(1)
                            If .Retorno > 2 Then
                                oErr.CR_Msg(.Retorno, 16, "Salva")
                            ElseIf .Retorno = 0 Then
                                oAudit.CR_Registra("Parametros Filial eSocial Software House/Inclui/Nro (Filial " & CStr(Val(.FilNroFilial)) & "): " & CStr(.FilNroSequencial) & "-" & .FilNomeParametro & ": " & .FilConteudoParam)
                            End If
                        ElseIf P_ModoOperacao = 0 Then
                            .Salva(2)
                            If .Retorno > 2 Then
                                oErr.CR_Msg(.Retorno, 16, "Salva")
                            ElseIf .Retorno = 0 Then
                                oAudit.CR_Registra("Parametros Filial eSocial Software House/Edita/Nro (Filial " & CStr(Val(.FilNroFilial)) & "): " & CStr(.FilNroSequencial) & "-" & .FilNomeParametro & ": " & .FilConteudoParam)
                            End If
                        End If

                    Next
                    ' Runs once after all five rows whatever their individual results: the panel
                    ' is locked, cleared and the grid reloaded.
                    Me.frmDados.Enabled = False
                    LimpaTela()
                    sMostraGrid()
                    CRTBAR1.CR_SetBarra("1222200")
                End With

            Case "EDITA"
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrivAltera, 0) = False Then
                    Exit Sub
                End If
                ' Edit does not reread the record; it keeps the values a previous grid click
                ' loaded into the text boxes.
                P_ModoOperacao = 0
                Me.frmDados.Enabled = True
                Me.frmDados.Caption = "Edição"
                txtRazao.SetFocus()
                CRTBAR1.CR_SetBarra("2221100")
                DoEvents6()
                Me.Refresh()

            Case "EXCLUI"
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, privExclui, 0) = False Then
                    Exit Sub
                End If


                ' Only a vbYes answer deletes; the clearing and reload after End If run in either
                ' case.
                If oErr.CR_Msg(12, 292, "Exclusão") = vbYes Then
                    Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    ' Hidden column 6 of the current grid row holds the detail number written by
                    ' sMostraGrid; an empty cell makes CShort fail and sends control to TrataErro.
                    grCot.Col = 6
                    P_FilESNroSeql = CShort(grCot.Text)
                    With oParFilSHouse
                        .FilCodEmpresa = HSIS.CodEmpresa
                        .FilNroFilial = Val(Strings.Left(f77ParametroFilialESocial.cbFilial.Text, 4))
                        ' Only company, branch and detail are set before Exclui; the other
                        ' properties keep values left by earlier calls.
                        .FilNroDetalhe = P_FilESNroSeql

                        .Exclui()

                        If .Retorno = 0 Then
                            oAudit.CR_Registra("Parametros Filiais eSocial Software House/Exclui/Nro:" & CStr(P_FilESNroSeql))

                        End If
                    End With
                End If
                LimpaTela()
                sMostraGrid()
                CRTBAR1.CR_SetBarra("1222200")

            Case "CANCELA"
                CRTBAR1.CR_SetBarra("1222200")
                ' Cancel drops whatever was typed and returns to edit mode 0 with the panel
                ' locked.
                P_ModoOperacao = 0
                LimpaTela()
                Me.frmDados.Enabled = False
                Me.frmDados.Caption = "<>"
                sMostraGrid()
        End Select

Fim:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Fim

    End Sub

    ''' <summary>
    ''' Turns Enter into Tab so the user can move through the fields with Enter.
    ''' </summary>
    Private Sub Form_KeyPress(ByRef KeyAscii As Short) Handles Me.KeyPress
        If KeyAscii = 13 Then
            My.Computer.Keyboard.SendKeys("{tab}", True)
        End If
    End Sub
    Private Sub Form_Load() Handles MyBase.Load

        ' The fixed Left and Top place the form at the same spot each time it opens.
        Me.Icon = FMDI.Icon
        Me.Left = 5000
        Me.Top = 2210

        'Segurança
        lsUsrPrivInd = P_Priv.CadParamES

        'Conexao
        oParFilSHouse.BDConexao = HSIS.BDConexao
        ' The connection must be copied before sMostraGrid below, which is the first database
        ' access.
        oParFilSHouse.BDClasse = HSIS.BDClasse

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("1222200")

        ' Seven columns: three visible, and columns 3 to 6 hidden with width 0, holding company,
        ' branch, sequence and detail for the grid click and the delete.
        grCot.Cols = 7
        ' Initial row count follows the grid height, e.g. a height of 2350 divided by 235 gives 10
        ' rows; sMostraGrid resets it.
        grCot.Rows = (grCot.Height / 235)
        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "Razão Social"
        grCot.Col = 1
        grCot.Text = "Contato"
        grCot.Col = 2
        grCot.Text = "Telefone"
        grCot.FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        grCot.FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        grCot.FixedAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        grCot.ColWidth(0) = 3850
        grCot.ColWidth(1) = 2500
        grCot.ColWidth(2) = 2300
        grCot.ColWidth(3) = 0
        grCot.ColWidth(4) = 0
        grCot.ColWidth(5) = 0
        grCot.ColWidth(6) = 0

        LimpaTela()
        sMostraGrid()

        ' Flag on the parent form marking this screen open; Form_Unload clears it.
        f77ParametroFilialESocial.vTelaAberta = True

    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        f77ParametroFilialESocial.vTelaAberta = False
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error Resume Next
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub
    ''' <summary>
    ''' Lists one grid row per detail of the current company and branch. A nonzero Retorno from
    ''' MontaSet leaves the grid empty; errors go to TrataErro.
    ''' </summary>
    Private Sub sMostraGrid()

        On Error GoTo TrataErro
        Dim lLinha As Short
        Dim lLinhaTot As Short
        Dim lQtdLinha As Integer

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Shrinking to the header row and growing again discards the data rows of the previous
        ' listing.
        grCot.Rows = 1
        grCot.Rows = 99

        With oParFilSHouse
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = Val(Strings.Left(f77ParametroFilialESocial.cbFilial.Text, 4))
            ' TotalSet True asks MontaSet for the whole company and branch set, unlike the
            ' single-detail read in grCot_Click.
            .TotalSet = True
            .MontaSet(False)
        End With

        If oParFilSHouse.Retorno <> 0 Then
            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        lLinha = 1
        lLinhaTot = grCot.Rows - 1

        With oParFilSHouse
            ' Only a record with sequence 20 starts a grid row; the inner loop then reads three
            ' records and writes each into the column matching its sequence, while the key columns
            ' are rewritten every pass. With rows arriving as 10, 20, 30, 40, 50, row 10 is
            ' skipped, 20 to 40 fill columns 0 to 2, and 50 is skipped by the Else branch.
            Do While .Retorno = 0
                grCot.Row = lLinha

                If .FilNroSequencial = 20 Then
                    For lQtdLinha = 1 To 3
                        grCot.Col = 0
                        grCot.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                        If .FilNroSequencial = 20 Then
                            grCot.Text = .FilConteudoParam
                        End If
                        grCot.Col = 1
                        grCot.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignLeftTop
                        If .FilNroSequencial = 30 Then
                            grCot.Text = .FilConteudoParam
                        End If
                        grCot.Col = 2
                        grCot.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignLeftTop
                        If .FilNroSequencial = 40 Then
                            grCot.Text = .FilConteudoParam
                        End If
                        grCot.Col = 3
                        grCot.Text = .FilCodEmpresa
                        grCot.Col = 4
                        grCot.Text = CStr(.FilNroFilial)
                        grCot.Col = 5
                        grCot.Text = CStr(.FilNroSequencial)
                        grCot.Col = 6
                        grCot.Text = CStr(.FilNroDetalhe)

                        .LeProximo()
                    Next
                    lLinha = lLinha + 1
                Else
                    .LeProximo()
                End If

                ' Adds one row whenever the next row index passes the last one, so listings longer
                ' than 98 details still fit.
                If lLinha > lLinhaTot Then
                    lLinhaTot = lLinha
                    grCot.Rows = lLinhaTot + 1
                End If

            Loop
        End With

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        Dim rc As Short
        ' A result of 5 resumes at the statement after the failing one; any other ends the listing
        ' with the default pointer.
        rc = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Exibição da Tela")
        If rc = 5 Then
            Resume Next
        End If

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
    ''' <summary>
    ''' Clears only the six text boxes; mode, panel state and toolbar are left as they are.
    ''' </summary>
    Private Sub LimpaTela()
        txtNumero.Text = ""
        txtCNPJ.Text = ""
        txtRazao.Text = ""
        txtContato.Text = ""
        txtTelefone.Text = ""
        txtEmail.Text = ""
    End Sub

    ''' <summary>
    ''' A click on a row with an empty column 0 resets the screen to idle. Otherwise the key comes
    ''' from hidden columns 3, 4 and 6, MontaSet with TotalSet False reads that detail, and its rows
    ''' fill the boxes while the panel stays locked until EDITA.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        Dim X As Integer
        With grCot
            .Col = 0
            If .Text = "" Then
                LimpaTela()
                CRTBAR1.CR_SetBarra("1222200")
                Me.frmDados.Caption = "<>"
                Me.frmDados.Enabled = False
                Exit Sub
            End If

            CRTBAR1.CR_SetBarra("2112100")
            Me.frmDados.Enabled = False
            Me.frmDados.Caption = "<>"
            .Col = 3
            oParFilSHouse.FilCodEmpresa = .Text
            .Col = 4
            oParFilSHouse.FilNroFilial = .Text
            .Col = 6
            oParFilSHouse.FilNroDetalhe = .Text
            oParFilSHouse.TotalSet = False
            oParFilSHouse.MontaSet(False)

            txtNumero.Text = CStr(oParFilSHouse.FilNroDetalhe)

            ' Reads exactly five records and places each by its sequence; since the boxes are not
            ' cleared first, a missing sequence leaves the value from an earlier click.
            For X = 1 To 5
                If oParFilSHouse.FilNroSequencial = 10 Then
                    txtCNPJ.Text = oParFilSHouse.FilConteudoParam
                End If
                If oParFilSHouse.FilNroSequencial = 20 Then
                    txtRazao.Text = oParFilSHouse.FilConteudoParam
                End If
                If oParFilSHouse.FilNroSequencial = 30 Then
                    txtContato.Text = oParFilSHouse.FilConteudoParam
                End If
                If oParFilSHouse.FilNroSequencial = 40 Then
                    txtTelefone.Text = oParFilSHouse.FilConteudoParam
                End If
                If oParFilSHouse.FilNroSequencial = 50 Then
                    txtEmail.Text = oParFilSHouse.FilConteudoParam
                End If
                oParFilSHouse.LeProximo()
            Next
        End With
    End Sub
    ''' <summary>
    ''' Returns the highest stored detail number plus one for the company and branch, e.g. 4 gives
    ''' 5, or 1 when MAX is null because none exist. On any error the message is shown and the
    ''' result stays 0.
    ''' </summary>
    Private Function f77BuscaSequencia(ByRef pCodEmpresa As String, ByRef pCodFilial As Integer) As Integer

        Dim rs As ADODB.Recordset
        Dim cmd As ADODB.Command

        Dim sSQL As String = ""
        On Error GoTo TrataErro

        f77BuscaSequencia = 0

        sSQL = ""
        sSQL = sSQL & " SELECT MAX(parFilNroDetalhe) as MaxCod "
        sSQL = sSQL & " FROM PARAMETRO_ESOCIAL_FIL_SHOUSE "
        sSQL = sSQL & " WHERE parFilCodEmpresa = ?"
        sSQL = sSQL & " AND parFilNroFilial = ?"

        cmd = New ADODB.Command
        cmd.ActiveConnection = HSIS.BDConexao
        cmd.CommandText = sSQL
        ' The varchar size follows the code length but never drops below 1.
        cmd.Parameters.Append(cmd.CreateParameter("pCodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(pCodEmpresa)), pCodEmpresa))
        cmd.Parameters.Append(cmd.CreateParameter("pCodFilial", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , pCodFilial))
        rs = cmd.Execute()

        f77BuscaSequencia = If(IsNull6(rs("MaxCod").Value) = False, rs("MaxCod").Value + 1, 1)

Fim:
        ' Fim runs on both the normal and error paths, so the recordset is always closed.
        FechaRecordset(rs)
        rs = Nothing
        Exit Function

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas BuscaSequencia", 0)
        Resume Fim

    End Function

    ''' <summary>
    ''' Selects the whole text on entry so typing replaces it; the other text boxes below do the
    ''' same.
    ''' </summary>
    Private Sub txtCNPJ_GotFocus() Handles txtCNPJ.GotFocus
        On Error GoTo TrataErro
        txtCNPJ.SelStart = 0
        txtCNPJ.SelLength = Len6(txtCNPJ.Text)

Fim:
        Exit Sub

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas txtCNPJ_GotFocus", 0)
        Resume Fim
    End Sub

    Private Sub txtCNPJ_KeyPress(ByRef KeyAscii As Short) Handles txtCNPJ.KeyPress
        If KeyAscii = 13 Then
            My.Computer.Keyboard.SendKeys("{tab}", True)
        End If
    End Sub
    Private Sub txtContato_GotFocus() Handles txtContato.GotFocus
        On Error GoTo TrataErro
        txtContato.SelStart = 0
        txtContato.SelLength = Len6(txtContato.Text)

Fim:
        Exit Sub

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas txtContato_GotFocus", 0)
        Resume Fim
    End Sub
    Private Sub txtContato_KeyPress(ByRef KeyAscii As Short) Handles txtContato.KeyPress
        If KeyAscii = 13 Then
            My.Computer.Keyboard.SendKeys("{tab}", True)
        End If
    End Sub
    Private Sub txtEmail_GotFocus() Handles txtEmail.GotFocus
        On Error GoTo TrataErro
        txtEmail.SelStart = 0
        txtEmail.SelLength = Len6(txtEmail.Text)

Fim:
        Exit Sub

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas txtEmail_GotFocus", 0)
        Resume Fim
    End Sub
    ''' <summary>
    ''' Enter in the last field fires toolbar button 6 through CR_ClicaBotao instead of moving on
    ''' like the other fields.
    ''' </summary>
    Private Sub txtEmail_KeyPress(ByRef KeyAscii As Short) Handles txtEmail.KeyPress
        If KeyAscii = 13 Then
            CRTBAR1.CR_ClicaBotao(6)
        End If
    End Sub
    Private Sub txtRazao_GotFocus() Handles txtRazao.GotFocus
        On Error GoTo TrataErro
        txtRazao.SelStart = 0
        txtRazao.SelLength = Len6(txtRazao.Text)

Fim:
        Exit Sub

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas txtRazao_GotFocus", 0)
        Resume Fim
    End Sub
    Private Sub txtRazao_KeyPress(ByRef KeyAscii As Short) Handles txtRazao.KeyPress
        If KeyAscii = 13 Then
            My.Computer.Keyboard.SendKeys("{tab}", True)
        End If
    End Sub
    Private Sub txtTelefone_GotFocus() Handles txtTelefone.GotFocus
        On Error GoTo TrataErro
        txtTelefone.SelStart = 0
        txtTelefone.SelLength = Len6(txtTelefone.Text)

Fim:
        Exit Sub

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas txtTelefone_GotFocus", 0)
        Resume Fim
    End Sub
    ''' <summary>
    ''' Same Enter-to-Tab behaviour as the other fields.
    ''' </summary>
    Private Sub txtTelefone_KeyPress(ByRef KeyAscii As Short) Handles txtTelefone.KeyPress
        If KeyAscii = 13 Then
            My.Computer.Keyboard.SendKeys("{tab}", True)
        End If
    End Sub
End Class
