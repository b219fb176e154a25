' Loads blocks of people of one chosen type from a branch into lstPessoa, and deletes the people
' the user selects from many tables. o_CarregaMatriculas reads a block through oMte, starting
' either from a number that fSetMatriculas prepares or from a name argument. It keeps only records
' whose PESSOA_PESS type matches E_colTipoPessoa and writes fixed-width rows that end in the
' internal person code. The EXCLUI toolbar button reads that code from each selected row into
' E_colCodPessoa and calls sExclui, which runs a numbered chain of DELETE statements. Filter
' handlers reset or continue the start number and then reload, except while lfLoading is -1 during
' Form_Load.
Option Strict Off
Option Explicit On

Imports VBRUN = VBLibrary.VBRUN
Imports VBLibrary.VB6Methods

#Disable Warning BC42016 ' Conversão de "Double" para "Integer".
Partial Friend Class EXC_PessAcessoColet

    ''' <summary>
    ''' Reads the people of a block. o_CarregaMatriculas sets its company, branch, grouping, people
    ''' option and order, then opens a set with MontaSetNum or MontaSetAlfa. It then steps with
    ''' LeProximo for as long as Retorno stays 0, and NroMatrExterno, NomeExtenso and CodPessoa
    ''' describe the current record. Its BD connection is assigned in Form_Load.
    ''' </summary>
    Private oMte As New oMatrExterna
    ''' <summary>
    ''' Looks up the type picked in cbTpPess. After MontaSet with Retorno 0, its CodAgrupMatr,
    ''' CodTipoPessoa, TipoFisJur and PesFisCadastro are copied into the E_col values that drive the
    ''' search filter and the type test on each record. SetTotal is set to False before each lookup.
    ''' </summary>
    Private oTpPess As New oTipoPessoa
    ''' <summary>
    ''' Holds -1 while Form_Load runs and 0 afterwards. cbFilial_Click, cbTpPess_Click and
    ''' optPessExc_Click test it, so setting defaults and filling the combos during loading neither
    ''' resets the start number nor runs a search. cbTpPess_Click still copies the type values
    ''' before its test.
    ''' </summary>
    Private lfLoading As Short
    ''' <summary>
    ''' Set to -1 by sMostraTela in mode 2 and to 0 when sMostraTela shows a person.
    ''' </summary>
    Private lfTbVz As Short
    Private iOperIncl As Short
    ''' <summary>
    ''' Start-number mode from optBusca: 0 restarts at the first registration number, 1 continues
    ''' after llMatrF, and 2 keeps the typed number. fSetMatriculas uses it to prepare
    ''' txMatrInicial, and o_CarregaMatriculas passes it on to MontaSetNum.
    ''' </summary>
    Private liModoBusca As Short
    ''' <summary>
    ''' Highest registration number read in the current block, which the next block starts after.
    ''' </summary>
    Private llMatrF As Integer
    ''' <summary>
    ''' Holds 0 for a search by registration number and 1 for a search by name. SSTab1_Click sets it
    ''' from the selected tab and Form_Load starts it at 0. o_CarregaMatriculas uses it to choose
    ''' between MontaSetNum and MontaSetAlfa.
    ''' </summary>
    Private iTipoBusca As Short
    ''' <summary>
    ''' Holds 0 or 1 from optArgNome; o_CarregaMatriculas passes it unchanged to MontaSetAlfa
    ''' together with the name argument.
    ''' </summary>
    Private iModoNome As Short

    ''' <summary>
    ''' The six control arrays have no initializer. InitializeComponents builds them after
    ''' InitializeComponent, so they hold Nothing until the constructor has called it.
    ''' </summary>
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    ''' <summary>
    ''' Indexes follow the order of the list in InitializeComponents, not the suffix of the control
    ''' name: optPessExc(0) is optPessExc_003 and optPessExc(3) is optPessExc_000. optPessExc_Click
    ''' maps indexes 0 to 3 onto E_colCandidato 0 to 3.
    ''' </summary>
    Public optPessExc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    ''' <summary>
    ''' optBusca(0) is optBusca_002, optBusca(1) is optBusca_000 and optBusca(2) is optBusca_001.
    ''' optBusca_Click, cmdReset_Click and cmdProcura_Click all refer to these controls by index.
    ''' </summary>
    Public optBusca As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    ''' <summary>
    ''' optArgNome(0) is optArgNome_001; optArgNome_Click gives iModoNome 0 when that control is
    ''' checked.
    ''' </summary>
    Public optArgNome As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    ''' <summary>
    ''' opOrdem(0) is opOrdem_001; o_CarregaMatriculas sets OrdemSet to 1 when it is checked and to
    ''' 2 otherwise.
    ''' </summary>
    Public opOrdem As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_000})
        cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_000})
        optPessExc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optPessExc_003, optPessExc_002, optPessExc_001, optPessExc_000})
        optBusca = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optBusca_002, optBusca_000, optBusca_001})
        optArgNome = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optArgNome_001, optArgNome_000})
        opOrdem = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opOrdem_001, opOrdem_000})
        ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Fills lstPessoa with one block of people read through oMte. Only those whose PESSOA_PESS
    ''' type equals E_colTipoPessoa are kept, and llMatrF records the highest registration number
    ''' read, listed or not. txQuantos must hold a number no greater than 32767 because it goes through CShort;
    ''' the callers cap it at 30000. In registration mode txMatrInicial must be numeric: empty text
    ''' makes CType raise error 13, which goes to HandleError.
    ''' </summary>
    Private Sub o_CarregaMatriculas()
        ' 01000: Atributos
        On Error GoTo HandleError
        ' 01005:
        Dim fsOldIdx As String = ""
        ' Errors go to HandleError, which shows the error number and text. Only error 5 resumes at
        ' the next statement. Any other error restores the pointer and ends the load, keeping
        ' whatever rows were added up to that point.
        Dim fsMontaItem As String = ""
        ' 01010:
        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' 01015:
        lstPessoa.Clear()
        ' The list and this caption are cleared before the set is opened, so a search that finds
        ' nothing leaves them empty rather than showing the previous block.
        lblArgIni.Caption = ""
        ' 01020:
        With oMte
            ' 01025:
            .CodEmpresa = I_sCodEmp
            ' Val reads the leading digits of the branch combo text, so text such as "3 - X" gives
            ' 3, and text with no leading digits gives 0.
            .NroFilial = Val(cbFilial.Text)
            .CodAgrupMatr = E_colCodAgrupMatr
            .Candidato = E_colCandidato
            .OrdemSet = If(opOrdem(0).Value, 1, 2)
            ' 01030:
            If iTipoBusca = 0 Then
                ' 01035:
                .NroMatrExterno = CType(txMatrInicial.Text, Integer)
                ' 01040:
                .MontaSetNum(CShort(txQuantos.Text), liModoBusca)
                ' 01045:
            Else
                ' 01050:
                .MontaSetAlfa(CShort(txQuantos.Text), txArgumento.Text, iModoNome)
                ' 01055:
            End If
            ' 01060:
            If .Retorno <> 0 Then
                ' On a nonzero Retorno this early exit leaves llMatrF with its value from the
                ' previous block, because it is reset only below, after a successful open. A
                ' following next-block search therefore still continues from that number.
                MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' 01065:
                Exit Sub
                ' 01070:
            End If
            ' 01075:
            lblArgIni.Caption = Strings.Left(.NomeExtenso, 10) & " --> "
            ' 01080:
        End With
        ' 01085:
        fsOldIdx = ""
        ' 01090:
        llMatrF = 0
        ' 01095:
        Dim iBloco As Short = 0

        ' The loop handles the current record before advancing, and iBloco counts the advances.
        ' With txQuantos 3 it handles records 1, 2 and 3, calling LeProximo after each, and leaves
        ' when iBloco reaches 3. With txQuantos 0 it still handles the first record. A nonzero
        ' Retorno after LeProximo ends the loop earlier.
        Dim iCodPessoa As Integer
        ' 01105:
        Do While True
            ' Each record costs one extra query, because CR_fGetTipoPessoa reads PESSOA_PESS for
            ' this code. A record whose lookup fails or finds no row gets an empty type back.
            iCodPessoa = oMte.CodPessoa
            ' 01110:
            If CR_fGetTipoPessoa(iCodPessoa) = E_colTipoPessoa Then
                ' 01125:
                fsMontaItem = "P" & oMte.NroMatrExterno
                ' 01130:
                fsMontaItem = ""
                ' Columns 1–10 hold the registration number right-aligned, so 1500 becomes six
                ' spaces followed by 1500. cmdProcura_Click trims these ten columns to match a
                ' typed number.
                fsMontaItem = fsMontaItem & Strings.Right(Space(10) & CStr(oMte.NroMatrExterno), 10)
                ' 01135:
                fsMontaItem = fsMontaItem & Space(12 - Len6(fsMontaItem)) & oMte.NomeExtenso
                ' Columns 11–12 are blank and the name starts at column 13; padding to 70 puts the
                ' type text at column 71. A name longer than 58 characters makes the Space count
                ' negative, which raises error 5. HandleError then shows the message and resumes
                ' after this statement, so that row is listed without its type text.
                fsMontaItem = fsMontaItem & Space(70 - Len6(fsMontaItem)) & cbTpPess.Text
                ' Padding to 250 characters puts CodPessoa from column 251. Readers take Mid(row,
                ' 250, 10), which is one space plus up to nine digits, and Val turns it into the
                ' code. Deletion and lookup by number therefore depend on this layout staying
                ' fixed.
                fsMontaItem = fsMontaItem & Space(250 - Len6(fsMontaItem)) & CStr(oMte.CodPessoa)
                lstPessoa.AddItem(fsMontaItem)
                ' 01160:
            End If
            ' 01145:
            If oMte.NroMatrExterno > llMatrF Then
                ' 01150:
                llMatrF = oMte.NroMatrExterno
                ' 01155:
            End If
            ' 01165:
            oMte.LeProximo()
            ' 01170:
            If oMte.Retorno <> 0 Then
                ' No further record: the loop ends without counting, so the last record handled is
                ' the last one the set returned.
                Exit Do
                ' 01175:
            End If
            ' 01180:
            iBloco = iBloco + 1
            ' 01185:
            If iBloco >= CShort(txQuantos.Text) Then
                ' 01190:
                Exit Do
                ' 01195:
            End If
            ' 01200:
        Loop
        ' 01205:
        lblArgIni.Caption = lblArgIni.Caption & fsOldIdx
        ' 01210:
        lblFxMatr.Caption = Format6(txMatrInicial.Text, "000000000#") & " --> " & Format6(llMatrF, "000000000#")
        ' 01215:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' 01220:
        Exit Sub
        ' 01225:
HandleError:
        ' 01230:
        MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Monta Lista Matrículas")
        ' 01235:
        If Err.Number = 5 Then
            ' 01240:
            Resume Next
            ' 01245:
        End If
        ' 01250:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' 01255:
    End Sub
    ''' <summary>
    ''' Returns pesTipoPessoa for pCodPessoa from PESSOA_PESS. It returns an empty string when no
    ''' row exists or a step fails, because On Error Resume Next carries on past a failed Execute or
    ''' field read. The code is numeric and goes into the SQL as its digits. Each call runs one
    ''' query, and o_CarregaMatriculas calls this for every record it reads.
    ''' </summary>
    Public Function CR_fGetTipoPessoa(ByRef pCodPessoa As Integer) As String
        ' 02005:
        Dim rsTp As ADODB.Recordset
        Dim fsSQL As String = ""
        ' 02010:
        On Error Resume Next
        ' 02015:
        CR_fGetTipoPessoa = ""
        fsSQL = "SELECT * FROM PESSOA_PESS WHERE pesCodPessoa = " & CStr(pCodPessoa)
        rsTp = HDIC.Cnx.Execute(fsSQL, , 0)
        ' Concatenating with an empty string below turns a Null field into text instead of failing
        ' the assignment.
        If Not rsTp.EOF Then
            ' 02020:
            CR_fGetTipoPessoa = "" & rsTp.Fields("pesTipoPessoa").Value
            ' 02025:
        End If
        ' 02030:
        rsTp.Close()
        ' 02035:
        rsTp = Nothing
        ' 02040:
        fsSQL = ""
        ' 02045:
    End Function
    ' 03400: Atributos
    Public Sub sMostraTela(ByVal pModo As Short)
        ' 03405:
        On Error GoTo HandleError
        ' 03410:
        Dim fsSit As String = ""
        ' 03415:
        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' 03420:
        Select Case pModo
            ' Mode 2 clears the status panels and the person fields and returns at once. Any other
            ' mode copies branch, registration and name into E_col values and shows "Consulta". It
            ' looks up the person's situation only when E_colCandidato is 0. A non-numeric
            ' txMatric makes CInt fail and sends control to the handler, with E_colNroFilial
            ' already updated.
            Case 2
                ' 03430: Atualizacao
                stBar.Panels(1).Text = ""
                ' 03435:
                stBar.Panels(2).Text = ""
                ' 03440:
                cmdProcura.Enabled = True
                ' 03445:
                txMatric.Text = ""
                ' 03450:
                txNome.Enabled = False
                ' 03455:
                txNome.Text = ""
                ' 03460:
                lfTbVz = -1
                ' 03465:
                MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' 03470:
                Exit Sub
                ' 03475:
        End Select
        ' 03480:
        txNome.Enabled = False
        ' 03485:
        E_colNroFilial = CShort(Val(cbFilial.Text))
        ' 03490:
        E_colNroMatric = CInt(txMatric.Text)
        ' 03495:
        E_colNomePessoa = txNome.Text
        ' 03500:
        If E_colCandidato = 0 Then
            ' 03505:
            fsSit = CR_fGetSitFuncPessoa(E_colCodPessoa)
            ' 03510:
            If fsSit <> "" Then
                ' 03515:
                stBar.Panels(1).Text = "Situação: " & CR_fGetDescrCarac("SITUACAO", fsSit)
                ' 03520:
            Else
                ' 03525:
                stBar.Panels(1).Text = "Situação: ??"
                ' 03530:
            End If
            ' 03535:
        End If
        ' 03540:
        stBar.Panels(2).Text = "Consulta"
        ' 03545:
        lfTbVz = 0
        ' 03550:
        cmdProcura.Enabled = True
        ' 03555:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' 03560:
        Exit Sub
        ' 03565:
HandleError:
        ' 03570:
        MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Exibição da Tela")
        ' The error message is shown first and the pointer is restored afterwards. Values assigned
        ' before the failure are not reverted.
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' 03575:
    End Sub
    ''' <summary>
    ''' Outside Form_Load, a branch change stores the branch, puts the branch's first registration
    ''' number into txMatrInicial through cmdReset_Click, and reloads through cmdBusca_Click.
    ''' </summary>
    Private Sub cbFilial_Click() Handles cbFilial.Click
        ' 03200: Evento
        If lfLoading <> -1 Then
            ' 03205:
            E_colNroFilial = CShort(Val(cbFilial.Text))
            ' 03210:
            cmdReset_Click()
            ' 03215:
            cmdBusca_Click()
            ' 03220:
        End If
        ' 03225:
    End Sub
    ''' <summary>
    ''' Entering the branch combo clears the list and the person fields, so nothing from the
    ''' previous branch stays on screen for lookup or deletion while the choice is made.
    ''' </summary>
    Private Sub cbFilial_GotFocus() Handles cbFilial.GotFocus
        ' 03230: Evento
        lstPessoa.Clear()
        ' 03235:
        txMatric.Text = ""
        ' 03240:
        txNome.Text = ""
        ' 03245:
    End Sub
    ''' <summary>
    ''' The type code is the combo text before its first hyphen, so "12-ABC" gives "12"; the text
    ''' must contain a hyphen, because with none InStr gives 0 and Left is asked for -1 characters.
    ''' When TipoFisJur is 2, E_colPesFisCadastro becomes 2 whatever PesFisCadastro holds. All E_col
    ''' values are set even during Form_Load; only the reset and reload wait for lfLoading to clear.
    ''' </summary>
    Private Sub cbTpPess_Click() Handles cbTpPess.Click
        ' 02100: Evento
        Dim i As Short = InStr(cbTpPess.Text, "-")
        Dim fsCodTpPess As String = Strings.Left(cbTpPess.Text, i - 1)
        ' 02105:
        On Error GoTo HandleError
        ' 02110:
        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' 02120:
        oTpPess.SetTotal = False
        ' 02125:
        oTpPess.CodTipoPessoa = fsCodTpPess
        ' 02130:
        oTpPess.MontaSet()
        ' 02135:
        If oTpPess.Retorno <> 0 Then
            ' 02140:
            Call MsgBox6("Registro Inexistente", MsgBoxStyle.Critical, "Tipo de Pessoa")
            ' 02145:
            MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' 02150:
            Exit Sub
            ' 02155:
        End If
        ' 02160:
        E_colCodAgrupMatr = oTpPess.CodAgrupMatr
        ' 02165:
        E_colTipoPessoa = oTpPess.CodTipoPessoa
        ' 02170:
        E_colPesFisJur = oTpPess.TipoFisJur
        ' 02175:
        E_colPesFisCadastro = oTpPess.PesFisCadastro
        ' 02180:
        If E_colPesFisJur = 2 Then
            ' 02185:
            E_colPesFisCadastro = 2
            ' 02190:
        End If
        ' 02195:
        E_colTpPesExt = cbTpPess.Text
        ' 02205:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' 02210:
        If lfLoading = -1 Then
            ' 02215:
            Exit Sub
            ' 02220:
        End If
        ' 02225:
        cmdReset_Click()
        ' 02230:
        cmdBusca_Click()
        ' 02235:
        Exit Sub
        ' 02240:
HandleError:
        ' 02245:
        MsgBox6("(" & CStr(Err.Number) & ")-" & Err.Description, MsgBoxStyle.Critical, "Busca")
        ' Also reached for errors in cmdReset_Click or cmdBusca_Click, which have no handlers of
        ' their own. The E_col values already copied keep their new values.
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' 02250:
    End Sub
    ''' <summary>
    ''' Same clearing as cbFilial_GotFocus, here for the type combo.
    ''' </summary>
    Private Sub cbTpPess_GotFocus() Handles cbTpPess.GotFocus
        ' 02300: Evento
        lstPessoa.Clear()
        ' 02305:
        txMatric.Text = ""
        ' 02310:
        txNome.Text = ""
        ' 02315:
    End Sub
    ''' <summary>
    ''' fSetMatriculas has already replaced a non-numeric block size with 100, so after it only the
    ''' 30000 cap can change txQuantos. The cap keeps the later CShort conversions and the Short
    ''' counter in CRTBAR1_Clicado in range. Form_Activate also calls this handler, so the block is
    ''' reloaded on each activation. When fSetMatriculas returns False, nothing is loaded and the
    ''' old rows stay.
    ''' </summary>
    Private Sub cmdBusca_Click() Handles cmdBusca.Click
        ' 03100: Evento
        If fSetMatriculas(liModoBusca) Then
            ' 02020:
            If Not IsNumeric6(txQuantos.Text) Then
                ' 02025:
                txQuantos.Text = 30000
                ' 02030:
            ElseIf Val(txQuantos.Text) > 30000 Then
                ' 02035:
                txQuantos.Text = 30000
                ' 02040:
            End If
            ' 02045:
            Call o_CarregaMatriculas()
            ' 02050:
        End If
        ' 02055:
    End Sub
    ''' <summary>
    ''' A name search skips fSetMatriculas. o_CarregaMatriculas still overwrites llMatrF, so a later
    ''' next-block search starts after the highest number this name search read.
    ''' </summary>
    Private Sub cmdBuscaNome_Click() Handles cmdBuscaNome.Click
        ' 02400: Evento
        If Trim(txArgumento.Text) = "" Then
            ' 02405:
            MsgBox6("Falta o argumento", MsgBoxStyle.Information, "Crítica")
            ' 02410:
            txArgumento.SetFocus()
            ' 02415:
            Exit Sub
            ' 02420:
        End If
        ' 02425:
        If Not IsNumeric6(txQuantos.Text) Then
            ' 02430:
            txQuantos.Text = 30000
            ' 02435:
        ElseIf Val(txQuantos.Text) > 30000 Then
            ' 02440:
            txQuantos.Text = 30000
            ' 02445:
        End If
        ' 02450:
        Call o_CarregaMatriculas()
        ' 02455:
    End Sub
    ''' <summary>
    ''' Only a numeric, non-zero registration number found in the loaded block reaches sMostraTela,
    ''' with that row's name and CodPessoa. Error 35601 means the number is not in the block. On Yes the start is set to that number, a new
    ''' search runs and the lookup repeats, which can ask again. Any other error ends the click
    ''' without a message.
    ''' </summary>
    Private Sub cmdProcura_Click() Handles cmdProcura.Click
        ' 03000: Evento
        ' 03005:
        On Error GoTo HandleError
        ' 03010:
        If Not IsNumeric6(Trim(txMatric.Text)) Then
            ' 03020:
            MsgBox6("Matrícula inválida!", MsgBoxStyle.Critical, "Crítica")
            ' 03025:
            txMatric.SetFocus()
            ' 03030:
            Exit Sub
            ' 03035:
        End If
        ' 03040:
        If Val(txMatric.Text) = 0 Then
            ' 03045:
            MsgBox6("Matrícula inválida!", MsgBoxStyle.Critical, "Crítica")
            txMatric.SetFocus()
            Exit Sub
            ' 03050:
        End If
        ' 03055:
        Dim fsMatExt As String = "P" & Trim(txMatric.Text)
        ' The number is looked up in the loaded block, in columns 1–10 of each row. When it is not
        ' there, error 35601 is raised, as a keyed lookup would.
        Dim iItem As Integer
        ' A linear scan: the first row whose trimmed columns 1–10 equal the typed text wins. The
        ' comparison is textual, so a typed 0042 does not find a row numbered 42.
        For iItem = 0 To lstPessoa.ListCount - 1
            If "P" & Trim(Strings.Left(lstPessoa.List(iItem), 10)) = fsMatExt Then Exit For
        Next iItem
        ' Running off the end leaves iItem equal to ListCount. This includes an empty list, where
        ' both are 0. The raised 35601 leads to the offer to load a new block.
        If iItem = lstPessoa.ListCount Then Err.Raise(35601)
        ' Scrolls the found row to the top. The selection is left as it is, so finding a person
        ' does not mark them for deletion.
        lstPessoa.TopIndex = iItem
        ' Columns 250–259 hold a space and the person code, following the row layout built by
        ' o_CarregaMatriculas.
        E_colCodPessoa = Val(Mid(lstPessoa.List(iItem), 250, 10))
        ' Columns 13–70 hold the name padded with spaces; Trim removes the padding.
        txNome.Text = Trim(Mid(lstPessoa.List(iItem), 13, 58))
        ' 03060:
        Call sMostraTela(0)
        ' 03065:
        Exit Sub
        ' 03070:
HandleError:
        ' 03075:
        If Err.Number = 35601 Then
            ' 03080:
            If MsgBox6("Matrícula não existe neste bloco. Quer buscar um novo bloco?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Identificação") = MsgBoxResult.Yes Then
                ' 03085:
                optBusca(2).Value = True
                ' 03090:
                txMatrInicial.Text = txMatric.Text
                ' 03095:
                Call cmdBusca_Click()
                ' 03100:
                Call cmdProcura_Click()
                ' 03105:
            Else
                ' 03110:
                txMatric.SetFocus()
                ' 03115:
            End If
            ' 03120:
        End If
        ' 03125:
    End Sub
    ''' <summary>
    ''' Asks CR_fGetMatrInicial for the first registration number. The first branch argument is 0
    ''' when P_InsNumMatr is 1 and the selected branch otherwise. Only a positive result changes
    ''' txMatrInicial and checks optBusca(0). A result of 0 or below leaves the start and the mode
    ''' as they were.
    ''' </summary>
    Private Sub cmdReset_Click() Handles cmdReset.Click
        ' 02800: Evento
        Dim fiMatrInicial As Integer
        ' 02805:
        fiMatrInicial = CR_fGetMatrInicial(I_sCodEmp, CShort(If(P_InsNumMatr = 1, 0, Val(cbFilial.Text))), CShort(Val(cbFilial.Text)), E_colCodAgrupMatr, E_colCandidato, True)
        ' 02810:
        If fiMatrInicial > 0 Then
            ' 02815:
            txMatrInicial.Text = fiMatrInicial
            ' 02820:
            optBusca(0).Value = True
            ' 02825:
        End If
        ' 02830:
    End Sub
    ''' <summary>
    ''' pModo 0 restarts at the first number from CR_fGetMatrInicial, 1 continues at llMatrF + 1,
    ''' and 2 keeps the typed number. For example, a block that read up to 1500 makes the next
    ''' block start at 1501, even when it listed nobody of the chosen type. A non-numeric txQuantos
    ''' becomes 100 here, before the callers
    ''' apply their 30000 cap. Returns False when no first number is found (negative result) or the
    ''' typed start is non-numeric or too large.
    ''' </summary>
    Private Function fSetMatriculas(ByVal pModo As Short) As Boolean
        ' 02600: Função
        Dim fiMatrInicial As Integer
        ' 02605:
        If IsNumeric6(txQuantos.Text) = False Then
            ' 02615:
            txQuantos.Text = 100
            ' 02620:
        End If
        ' 02625:
        If txMatrInicial.Text = "" Then
            ' 02630:
            fiMatrInicial = CR_fGetMatrInicial(I_sCodEmp, CShort(If(P_InsNumMatr = 1, 0, Val(cbFilial.Text))), CShort(Val(cbFilial.Text)), E_colCodAgrupMatr, E_colCandidato, True)
            ' 02635:
            If fiMatrInicial < 0 Then
                ' 02640:
                fSetMatriculas = False
                ' 02645:
                Exit Function
                ' 02650:
            End If
            ' 02655:
            txMatrInicial.Text = fiMatrInicial
            ' 02660:
        End If
        ' Reached with either the typed start or the number just fetched. The bound 2147483640
        ' keeps the later CType to Integer below 2147483647. In mode 0 the first number is fetched
        ' again even if it was just fetched, which replaces any typed start. In mode 1, while
        ' llMatrF is still 0 because no block has loaded yet, the start becomes 1.
        If Not IsNumeric6(txMatrInicial.Text) Then
            ' 02665:
            MsgBox6("Deve ser um valor numérico!", MsgBoxStyle.Critical, "Crítica")
            ' 02670:
            fSetMatriculas = False
            ' 02675:
        ElseIf (Val(txMatrInicial.Text) > 2147483640) Then
            ' 02680:
            MsgBox6("Número de Matrícula deve estar no intervalo de 1 a 2.147.483.640!", MsgBoxStyle.Critical, "Crítica")
            ' 02685:
            fSetMatriculas = False
            ' 02690:
        Else
            ' 02695:
            If pModo = 0 Then
                ' 02700:
                fiMatrInicial = CR_fGetMatrInicial(I_sCodEmp, CShort(If(P_InsNumMatr = 1, 0, Val(cbFilial.Text))), CShort(Val(cbFilial.Text)), E_colCodAgrupMatr, E_colCandidato, True)
                ' 02705:
                If fiMatrInicial < 0 Then
                    ' 02710:
                    fSetMatriculas = False
                    ' 02715:
                    Exit Function
                    ' 02720:
                End If
                ' 02725:
                txMatrInicial.Text = fiMatrInicial
                ' 02730:
            ElseIf pModo = 1 Then
                ' 02735:
                txMatrInicial.Text = CStr(llMatrF + 1)
                ' 02740:
            End If
            ' 02745:
            fSetMatriculas = True
            ' 02750:
        End If
        ' 02755:
    End Function
    ''' <summary>
    ''' Index comes from the control array and is not used; every row is deselected.
    ''' </summary>
    Private Sub cmdTodDes_Click(ByRef Index As Short)
        ' 03600: Evento
        sMarcaDesmarcaTodos(lstPessoa, False)
        ' 03605:
    End Sub
    ''' <summary>
    ''' Index comes from the control array and is not used; every row is selected.
    ''' </summary>
    Private Sub cmdTodSel_Click(ByRef Index As Short)
        ' 03580: Evento
        sMarcaDesmarcaTodos(lstPessoa, True)
        ' 03585:
    End Sub
    ''' <summary>
    ''' Handles the toolbar keys. EXCLUI needs the deletion privilege and a Yes to a question whose
    ''' default button is No; SAI closes the form. Any other key ends at Finaliza. Errors are shown
    ''' through oErr and resume at Finaliza, so the form stays open after them.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        ' 31000
        On Error GoTo TrataErro
        ' 31005:
        Select Case Button.Key
            ' Each selected person goes through sExclui in a separate call with its own
            ' transaction. When one fails, sExclui shows the error and rolls that person back, and
            ' the loop goes on with the next row. The list is not reloaded afterwards, because the
            ' form is unloaded.
            Case "EXCLUI"
                ' 31010:
                If Not CR_f76ChecaUsrPriv(P_Priv.Exclusor, CRSegMgr80.crEnumPrivilegios.crPrivExclusao, 0) Then
                    ' 31015:
                    Exit Sub
                    ' 31020:
                End If
                ' 31025:
                If MsgBox6("Confirma a Exclusão?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then
                    ' 31030:
                    GoTo Finaliza
                    ' 31035:
                End If
                ' 31040:
                Dim flPercTot As Single
                ' flPercTot is the share of 100 for each person. With 4 selected it is 25, and the
                ' bar receives 25, 50, 75 and 100. The product goes into a Short parameter, so
                ' with 3 selected the values 33.33 and 66.67 arrive as 33 and 67.
                Dim flProgresso As Integer
                ' A Short counter is enough because the rows come from one block, and the search
                ' handlers cap the block size at 30000.
                Dim iCont As Short
                ' 31045:
                If lstPessoa.SelCount > 0 Then
                    ' 31050:
                    Call CR_fSetProgresso("Exclusão Coletiva...", 2, "Inicializando...")
                    ' 31055:
                    flPercTot = 100 / lstPessoa.SelCount
                    ' 31060:
                    flProgresso = 0
                    ' 31065:
                    E_colCodPessoa = 0
                    ' 31070:
                    For iCont = 0 To lstPessoa.ListCount - 1
                        ' 31080:
                        If lstPessoa.Selected(iCont) = True Then
                            ' 31085:
                            E_colCodPessoa = Val(Mid(lstPessoa.List(iCont), 250, 10))
                            ' 31090:
                            sExclui()
                            ' 31100:
                            flProgresso = flProgresso + 1
                            ' 31105:
                            Call CR_fSetProgresso("Exclusão Coletiva...", 1, "Processando...", , (flProgresso * flPercTot))
                            ' 31110:
                        End If
                        ' 31115:
                    Next iCont
                    ' 31120:
                End If
                ' 31125:
                MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' 31130:
                CRTBAR1.CR_ClicaBotao(CType(1, CRToolBar80.crEnumTBBotoes))
                ' 31135:
                Call CR_sResetProgresso()
                ' 31140:
                Unload6(Me)
                ' The form unloads after the run even when nothing was selected. Before that,
                ' toolbar button 1 is clicked and the progress window is closed.
                Exit Sub
                ' 31145:
            Case "SAI"
                ' 31150:
                Unload6(Me)
                Exit Sub
                ' 31155:
        End Select
        ' 31160:
Finaliza:
        ' Reached after a declined confirmation, after an unknown key and after an error. DoEvents
        ' lets pending window messages run before the handler returns.
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Libera processamento para tratar outras coisas do sistema
        DoEvents6()
        Exit Sub
        ' 31165:
TrataErro:
        ' 31170:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
        ' 31175:
        Resume Finaliza
    End Sub
    ''' <summary>
    ''' Closes the progress window opened through CR_fSetProgresso; a failure to close it is
    ''' ignored.
    ''' </summary>
    Public Sub CR_sResetProgresso()
        ' 10000:
        On Error Resume Next
        ' 10005:
        oProgresso.CR_Termina()
    End Sub
    ''' <summary>
    ''' pModo 0 or 2 sets the window and process titles and shows 0%, and 2 also sets
    ''' CR_iPermiteInterromper to False. Any other mode sets the titles and shows pPerc. pTitulo
    ''' defaults to empty, which is what the calls here leave it as. The result is whatever
    ''' CR_SetProgresso returns, or False when that step fails under Resume Next.
    ''' </summary>
    Public Function CR_fSetProgresso(ByRef pCap As String, ByRef pModo As Short, ByRef pProc As String, Optional ByRef pTitulo As String = "", Optional ByRef pPerc As Short = 0) As Boolean
        ' 10000:
        On Error Resume Next
        ' 10005:
        With oProgresso
            ' 10010:
            If pModo = 0 Or pModo = 2 Then
                ' 10015:
                .CR_iTituloJanela = pCap
                ' 10020:
                .CR_iTituloProcesso = pTitulo
                ' 10025:
                If pModo = 2 Then
                    ' 10030:
                    .CR_iPermiteInterromper = False
                    ' 10035:
                End If
                ' 10040:
                CR_fSetProgresso = .CR_SetProgresso(pProc, 0)
                ' 10045:
            Else
                ' 10050:
                .CR_iTituloJanela = pCap
                ' 10055:
                .CR_iTituloProcesso = pTitulo
                ' 10060:
                CR_fSetProgresso = .CR_SetProgresso(pProc, pPerc)
                ' 10065:
            End If
            ' 10070:
        End With
    End Function
    ''' <summary>
    ''' Deletes the rows of E_colCodPessoa from a fixed chain of tables, one DELETE FROM table WHERE
    ''' condition per step. Each labelled block sets fsSQLEx and fsSQLSel, pushes its own step
    ''' number and jumps through PULA_INSERT to Executa. Executa runs the statement and pops that
    ''' number, and the Select then jumps to the block for the next number. Step N thus leads to
    ''' block N+1, and step 176 leads to the commit. A transaction is opened unless HDIC.BDTipo is
    ''' 2.
    ''' </summary>
    Private Sub sExclui()
        ' 11000
        Dim Stack As New System.Collections.Generic.Stack(Of Integer)
        ' Each call also resizes the form, sets the toolbar to "00200" and shows "Excluindo..."
        ' before the first statement. From here on, a failing statement goes to HandleError.
        On Error GoTo HandleError
        ' 11020:
        Dim fsSQL As String = ""
        ' fsSQLEx is the table of the current step and fsSQLSel is its WHERE clause, while fsSQL
        ' stays "DELETE FROM ". HandleError checks fsSQLEx to decide whether to pass over a
        ' failure.
        Dim fsSQLEx As String = ""
        Dim fsSQLSel As String = ""
        ' 11035:
        Height = 6120
        ' 11040:
        CRTBAR1.CR_SetBarra("00200")
        ' 11045:
        If HDIC.BDTipo <> 2 Then
            ' 11050:
            I_Db.BeginTrans()
            ' 11055:
        End If
        ' 11065:
        Dim fiCont As Short = 0
        ' 11070:
        lblTitulo.Caption = "Excluindo..."
        ' 11075:
        fsSQL = "DELETE FROM "
Exclui_ALJ_VINC_ALOJAMENTO:
        ' Step 1. Every block makes the same three moves; the statement built here is DELETE FROM
        ' ALJ_VINC_ALOJAMENTO WHERE alvCodPessoa= followed by the person code.
        fsSQLEx = "ALJ_VINC_ALOJAMENTO"
        ' Each table names its person column in its own way: alvCodPessoa here, plain CodPessoa in
        ' several others. A wrong column name makes the DELETE fail on a table that exists, and
        ' HandleError treats that as fatal for the whole person.
        fsSQLSel = " WHERE alvCodPessoa=" & E_colCodPessoa
        ' The pushed number identifies this step; Executa pops it, and Case 1 sends control to
        ' Exclui_Aval.
        Stack.Push(1) ' ALJ_VINC_ALOJAMENTO
        GoTo PULA_INSERT

Exclui_Aval:
        ' Steps 2 to 5 cover the four AVD_ tables, all matched on a plain CodPessoa column.
        fsSQLEx = "AVD_AVALIADOR"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(2) ' AVD_AVALIADOR
        GoTo PULA_INSERT

Exclui_COLAB_NAO_AVALIADOS:
        fsSQLEx = "AVD_COLAB_NAO_AVALIADOS"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(3) ' AVD_COLAB_NAO_AVALIADOS
        GoTo PULA_INSERT

Exclui_FICHA_PESSOA:
        fsSQLEx = "AVD_FICHA_PESSOA"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(4) ' AVD_FICHA_PESSOA
        GoTo PULA_INSERT

Exclui_FICHA_PESSOA_HEADER:
        fsSQLEx = "AVD_FICHA_PESSOA_HEADER"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(5) ' AVD_FICHA_PESSOA_HEADER
        GoTo PULA_INSERT

Exclui_BENEF_COLAB:
        fsSQLEx = "BENEF_COLAB"
        fsSQLSel = " WHERE bncCodPessoa=" & E_colCodPessoa
        ' A5.00.00 - Crt=2034 - Colocar empresa de benef na condição de exclusão sob pena de ficar na tabela sem exclusão
        fsSQLSel = fsSQLSel & " AND bncCodEmpresa='" & Replace(P_EmpBenef, "'", "''") & "'"
        Stack.Push(6) ' BENEF_COLAB
        GoTo PULA_INSERT

Exclui_BNF_BENEF_ALTPROG:
        fsSQLEx = "BNF_BENEF_ALTPROG"
        fsSQLSel = " WHERE apbCodPessoa=" & E_colCodPessoa
        Stack.Push(7) ' BNF_BENEF_ALTPROG
        GoTo PULA_INSERT

Exclui_BNF_BENEFICIO_RESUMO:
        fsSQLEx = "BNF_BENEFICIO_RESUMO"
        fsSQLSel = " WHERE crrCodPessoa=" & E_colCodPessoa
        Stack.Push(8) ' BNF_BENEFICIO_RESUMO
        GoTo PULA_INSERT

Exclui_BNF_HIST_INDIV:
        fsSQLEx = "BNF_HIST_INDIV"
        fsSQLSel = " WHERE bhiCodPessoa=" & E_colCodPessoa
        Stack.Push(9) ' BNF_HIST_INDIV
        GoTo PULA_INSERT

Exclui_BNF_OPCAO_PESSOA:
        fsSQLEx = "BNF_OPCAO_PESSOA"
        fsSQLSel = " WHERE bopCodPessoa=" & E_colCodPessoa
        Stack.Push(10) ' BNF_OPCAO_PESSOA
        GoTo PULA_INSERT

Exclui_BXD_BAIXADA:
        fsSQLEx = "BXD_BAIXADA"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(11) ' BXD_BAIXADA
        ' Statements run strictly in step order, so BXD_BAIXADA goes before BXD_BAIXADA_DET. If
        ' the database enforces references between tables of the chain, this order decides which
        ' step fails and rolls the person back.
        GoTo PULA_INSERT

Exclui_BXD_BAIXADA_DET:
        fsSQLEx = "BXD_BAIXADA_DET"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(12) ' BXD_BAIXADA_DET
        GoTo PULA_INSERT

Exclui_BXD_HIST_BAIXADA:
        fsSQLEx = "BXD_HIST_BAIXADA"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(13) ' BXD_HIST_BAIXADA
        GoTo PULA_INSERT

Exclui_CAGED_ESPELHO:
        fsSQLEx = "CAGED_ESPELHO"
        fsSQLSel = " WHERE cgeCodPessoa=" & E_colCodPessoa
        ' CAGED_ESPELHO and CAGED_OCORR are limited to the logged company I_sCodEmp. CAGED_TRAB,
        ' two steps on, is not limited, so it loses the person's rows under every company.
        fsSQLSel = fsSQLSel & " AND cgeCodEmpresa='" & Replace(I_sCodEmp, "'", "''") & "'"
        Stack.Push(14) ' CAGED_ESPELHO
        GoTo PULA_INSERT

Exclui_CAGED_OCORR:
        fsSQLEx = "CAGED_OCORR"
        fsSQLSel = " WHERE cgdCodPessoa=" & E_colCodPessoa
        fsSQLSel = fsSQLSel & " AND cgdCodEmpresa='" & Replace(I_sCodEmp, "'", "''") & "'"
        Stack.Push(15) ' CAGED_OCORR
        GoTo PULA_INSERT

Exclui_CAGED_TRAB:
        fsSQLEx = "CAGED_TRAB"
        fsSQLSel = " WHERE cgtCodPessoa=" & E_colCodPessoa
        Stack.Push(16) ' CAGED_TRAB
        GoTo PULA_INSERT

Exclui_CAMPO_USUARIO:
        fsSQLEx = "CAMPO_USUARIO"
        fsSQLSel = " WHERE cusCodPessoa=" & E_colCodPessoa
        Stack.Push(17) ' CAMPO_USUARIO
        GoTo PULA_INSERT

Exclui_CART_VACINA:
        fsSQLEx = "CART_VACINA"
        fsSQLSel = " WHERE vacCodPessoa=" & E_colCodPessoa
        Stack.Push(18) ' CART_VACINA
        GoTo PULA_INSERT

Exclui_CES_FAIXAS_RTG:
        fsSQLEx = "CES_FAIXAS_RTG"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(19) ' CES_FAIXAS_RTG
        GoTo PULA_INSERT

Exclui_CES_LOG_REAJUSTE:
        fsSQLEx = "CES_LOG_REAJUSTE"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(20) ' CES_LOG_REAJUSTE
        GoTo PULA_INSERT

Exclui_CES_QL_APROVADOR:
        fsSQLEx = "CES_QL_APROVADOR"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(21) ' CES_QL_APROVADOR
        GoTo PULA_INSERT

Exclui_CES_QL_VAGA_OCUPACAO:
        fsSQLEx = "CES_QL_VAGA_OCUPACAO"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(22) ' CES_QL_VAGA_OCUPACAO
        GoTo PULA_INSERT

Exclui_CES_SALARIO_ALTPROG:
        fsSQLEx = "CES_SALARIO_ALTPROG"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(23) ' CES_SALARIO_ALTPROG
        GoTo PULA_INSERT

Exclui_CHEQUE_PAGTO:
        fsSQLEx = "CHEQUE_PAGTO"
        fsSQLSel = " WHERE chqCodPessoa=" & E_colCodPessoa
        Stack.Push(24) ' CHEQUE_PAGTO
        GoTo PULA_INSERT

Exclui_COMP_CED_BCOCX:
        fsSQLEx = "COMP_CED_BCOCX"
        fsSQLSel = " WHERE ccxCodPessoa=" & E_colCodPessoa
        Stack.Push(25) ' COMP_CED_BCOCX
        GoTo PULA_INSERT

Exclui_COMP_CED_INDIV:
        fsSQLEx = "COMP_CED_INDIV"
        fsSQLSel = " WHERE cciCodPessoa=" & E_colCodPessoa
        Stack.Push(26) ' COMP_CED_INDIV
        GoTo PULA_INSERT

Exclui_COMPR_REND_PAGOS:
        fsSQLEx = "COMPR_REND_PAGOS"
        fsSQLSel = " WHERE cprCodPessoa=" & E_colCodPessoa
        Stack.Push(27) ' COMPR_REND_PAGOS
        GoTo PULA_INSERT

Exclui_CONTABIL_TRAB:
        ' The three CONTABIL_TRAB tables all match on the cttCodPessoa column.
        fsSQLEx = "CONTABIL_TRAB"
        fsSQLSel = " WHERE cttCodPessoa=" & E_colCodPessoa
        Stack.Push(28) ' CONTABIL_TRAB
        GoTo PULA_INSERT

Exclui_CONTABIL_TRAB_PROJ_ATIV:
        fsSQLEx = "CONTABIL_TRAB_PROJ_ATIV"
        fsSQLSel = " WHERE cttCodPessoa=" & E_colCodPessoa
        Stack.Push(29) ' CONTABIL_TRAB_PROJ_ATIV
        GoTo PULA_INSERT

Exclui_CONTABIL_TRAB_PROJ_ATIV_CPAG:
        fsSQLEx = "CONTABIL_TRAB_PROJ_ATIV_CPAG"
        fsSQLSel = " WHERE cttCodPessoa=" & E_colCodPessoa
        Stack.Push(30) ' CONTABIL_TRAB_PROJ_ATIV_CPAG
        GoTo PULA_INSERT

Exclui_CPA_ESCALA_TURMA:
        fsSQLEx = "CPA_ESCALA_TURMA"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(31) ' CPA_ESCALA_TURMA
        GoTo PULA_INSERT

Exclui_CPA_IMAGEM_PONTO:
        fsSQLEx = "CPA_IMAGEM_PONTO"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(32) ' CPA_IMAGEM_PONTO
        GoTo PULA_INSERT

Exclui_CPA_MOVIMENTO_APURADO:
        fsSQLEx = "CPA_MOVIMENTO_APURADO"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(33) ' CPA_MOVIMENTO_APURADO
        GoTo PULA_INSERT

Exclui_CPA_OCORRENCIA_PONTO:
        fsSQLEx = "CPA_OCORRENCIA_PONTO"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(34) ' CPA_OCORRENCIA_PONTO
        GoTo PULA_INSERT

Exclui_CPA_PESSOA:
        fsSQLEx = "CPA_PESSOA"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(35) ' CPA_PESSOA
        GoTo PULA_INSERT

Exclui_CPA_PESSOA_LOCAL:
        fsSQLEx = "CPA_PESSOA_LOCAL"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(36) ' CPA_PESSOA_LOCAL
        GoTo PULA_INSERT

Exclui_CRL_CONHEC_ESPECIF:
        fsSQLEx = "CRL_CONHEC_ESPECIF"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(37) ' CRL_CONHEC_ESPECIF
        GoTo PULA_INSERT

Exclui_CRL_CURSO:
        fsSQLEx = "CRL_CURSO"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(38) ' CRL_CURSO
        GoTo PULA_INSERT

Exclui_CRL_ENTRADM_INDIV:
        fsSQLEx = "CRL_ENTRADM_INDIV"
        fsSQLSel = " WHERE einCodPessoa=" & E_colCodPessoa
        Stack.Push(39) ' CRL_ENTRADM_INDIV
        GoTo PULA_INSERT

Exclui_CRL_EXPERIENCIA:
        fsSQLEx = "CRL_EXPERIENCIA"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(40) ' CRL_EXPERIENCIA
        GoTo PULA_INSERT

Exclui_CRL_FORMACAO_ESCOLAR:
        fsSQLEx = "CRL_FORMACAO_ESCOLAR"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(41) ' CRL_FORMACAO_ESCOLAR
        GoTo PULA_INSERT

Exclui_CRL_HISTORICO_PESSOA_PERFIL:
        fsSQLEx = "CRL_HISTORICO_PESSOA_PERFIL"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(42) ' CRL_HISTORICO_PESSOA_PERFIL
        GoTo PULA_INSERT

Exclui_CRL_INTERESSE:
        fsSQLEx = "CRL_INTERESSE"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(43) ' CRL_INTERESSE
        GoTo PULA_INSERT

Exclui_CRL_OUTRA_EXPERIENCIA:
        fsSQLEx = "CRL_OUTRA_EXPERIENCIA"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(44) ' CRL_OUTRA_EXPERIENCIA
        GoTo PULA_INSERT

Exclui_CRL_PESSOA_PERFIL:
        fsSQLEx = "CRL_PESSOA_PERFIL"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(45) ' CRL_PESSOA_PERFIL
        GoTo PULA_INSERT

Exclui_CRL_PESSOA_PERFIL_HIST:
        fsSQLEx = "CRL_PESSOA_PERFIL_HIST"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(46) ' CRL_PESSOA_PERFIL_HIST
        GoTo PULA_INSERT

Exclui_CRL_REFERENCIA:
        fsSQLEx = "CRL_REFERENCIA"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(47) ' CRL_REFERENCIA
        GoTo PULA_INSERT

Exclui_CRL_TREINAMENTO:
        fsSQLEx = "CRL_TREINAMENTO"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(48) ' CRL_TREINAMENTO
        GoTo PULA_INSERT

Exclui_DEPENDENTE:
        fsSQLEx = "DEPENDENTE"
        fsSQLSel = " WHERE depCodPessoa=" & E_colCodPessoa
        Stack.Push(49) ' DEPENDENTE
        GoTo PULA_INSERT

Exclui_DEPENDENTE_SAL_FAMILIA:
        fsSQLEx = "DEPENDENTE_SAL_FAMILIA"
        fsSQLSel = " WHERE dsfCodPessoa=" & E_colCodPessoa
        Stack.Push(50) ' DEPENDENTE_SAL_FAMILIA
        GoTo PULA_INSERT

Exclui_DIR_SINDICAL:
        fsSQLEx = "DIR_SINDICAL"
        fsSQLSel = " WHERE disCodPessoa=" & E_colCodPessoa
        Stack.Push(51) ' DIR_SINDICAL
        GoTo PULA_INSERT

Exclui_DIRF:
        fsSQLEx = "DIRF"
        fsSQLSel = " WHERE drfCodPessoa=" & E_colCodPessoa
        Stack.Push(52) ' DIRF
        GoTo PULA_INSERT

Exclui_DIRF_OCORR:
        fsSQLEx = "DIRF_OCORR"
        fsSQLSel = " WHERE dfoCodPessoa=" & E_colCodPessoa
        Stack.Push(53) ' DIRF_OCORR
        GoTo PULA_INSERT

Exclui_EML_AVISO:
        fsSQLEx = "EML_AVISO"
        fsSQLSel = " WHERE emlCodPessoa=" & E_colCodPessoa
        Stack.Push(54) ' EML_AVISO
        GoTo PULA_INSERT

Exclui_EQUIPAMENTO_PESSOA:
        fsSQLEx = "EQUIPAMENTO_PESSOA"
        fsSQLSel = " WHERE eqpCodPessoa=" & E_colCodPessoa
        Stack.Push(55) ' EQUIPAMENTO_PESSOA
        GoTo PULA_INSERT

Exclui_EQUIP_VENC:
        fsSQLEx = "EQUIP_VENC"
        fsSQLSel = " WHERE eqvCodPessoa=" & E_colCodPessoa
        Stack.Push(56) ' EQUIP_VENC
        GoTo PULA_INSERT

Exclui_EXAME_MEDICO_PESSOA:
        fsSQLEx = "EXAME_MEDICO_PESSOA"
        fsSQLSel = " WHERE expCodPessoa=" & E_colCodPessoa
        Stack.Push(57) ' EXAME_MEDICO_PESSOA
        GoTo PULA_INSERT

Exclui_FICHAFINANC_DETALHE:
        fsSQLEx = "FICHAFINANC_DETALHE"
        ' FICHAFINANC_DETALHE and FICHAFINANC_DETALHE_BENEF both match on finCodPessoa, and the
        ' header table is deleted between them.
        fsSQLSel = " WHERE finCodPessoa=" & E_colCodPessoa
        Stack.Push(58) ' FICHAFINANC_DETALHE
        GoTo PULA_INSERT

Exclui_FICHAFINANC_HEADER:
        fsSQLEx = "FICHAFINANC_HEADER"
        fsSQLSel = " WHERE fihCodPessoa=" & E_colCodPessoa
        Stack.Push(59) ' FICHAFINANC_HEADER
        GoTo PULA_INSERT

Exclui_FICHAFINANC_DETALHE_BENEF:
        fsSQLEx = "FICHAFINANC_DETALHE_BENEF"
        fsSQLSel = " WHERE finCodPessoa=" & E_colCodPessoa
        Stack.Push(60) ' FICHAFINANC_DETALHE_BENEF
        GoTo PULA_INSERT

Exclui_GRATIF_PESSOA:
        fsSQLEx = "GRATIF_PESSOA"
        fsSQLSel = " WHERE gpsCodPessoa=" & E_colCodPessoa
        Stack.Push(61) ' GRATIF_PESSOA
        GoTo PULA_INSERT

Exclui_GRFP_FGTSANT:
        fsSQLEx = "GRFP_FGTSANT"
        fsSQLSel = " WHERE grfCodPessoa=" & E_colCodPessoa
        Stack.Push(62) ' GRFP_FGTSANT
        GoTo PULA_INSERT

Exclui_HEADCOUNT:
        fsSQLEx = "HEADCOUNT"
        fsSQLSel = " WHERE cghCodPessoa=" & E_colCodPessoa
        Stack.Push(63) ' HEADCOUNT
        GoTo PULA_INSERT

Exclui_HEADCOUNTCOMP:
        fsSQLEx = "HEADCOUNTCOMP"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(64) ' HEADCOUNTCOMP
        GoTo PULA_INSERT

Exclui_HIST_ACIDTRAB_DOENCA_OCUP:
        fsSQLEx = "HIST_ACIDTRAB_DOENCA_OCUP"
        fsSQLSel = " WHERE hacCodPessoa=" & E_colCodPessoa
        Stack.Push(65) ' HIST_ACIDTRAB_DOENCA_OCUP
        GoTo PULA_INSERT

Exclui_HIST_ACIDTRAB_DOENCA_P_ATING:
        fsSQLEx = "HIST_ACIDTRAB_DOENCA_P_ATING"
        fsSQLSel = " WHERE hapCodPessoa=" & E_colCodPessoa
        Stack.Push(66) ' HIST_ACIDTRAB_DOENCA_P_ATING
        GoTo PULA_INSERT

Exclui_HIST_AFASTAMENTO:
        fsSQLEx = "HIST_AFASTAMENTO"
        fsSQLSel = " WHERE hafCodPessoa=" & E_colCodPessoa
        Stack.Push(67) ' HIST_AFASTAMENTO
        GoTo PULA_INSERT

Exclui_HIST_COD_GFIP:
        fsSQLEx = "HIST_COD_GFIP"
        fsSQLSel = " WHERE hcgCodPessoa=" & E_colCodPessoa
        Stack.Push(68) ' HIST_COD_GFIP
        GoTo PULA_INSERT

Exclui_HIST_FERIAS_AQS:
        fsSQLEx = "HIST_FERIAS_AQS"
        fsSQLSel = " WHERE hfaCodPessoa=" & E_colCodPessoa
        Stack.Push(69) ' HIST_FERIAS_AQS
        GoTo PULA_INSERT

Exclui_HIST_FERIAS_GOZO:
        fsSQLEx = "HIST_FERIAS_GOZO"
        fsSQLSel = " WHERE hfgCodPessoa=" & E_colCodPessoa
        Stack.Push(70) ' HIST_FERIAS_GOZO
        GoTo PULA_INSERT

Exclui_HIST_LOTACAO:
        fsSQLEx = "HIST_LOTACAO"
        fsSQLSel = " WHERE hltCodPessoa=" & E_colCodPessoa
        Stack.Push(71) ' HIST_LOTACAO
        GoTo PULA_INSERT

Exclui_HIST_MOVIMENTACAO:
        fsSQLEx = "HIST_MOVIMENTACAO"
        fsSQLSel = " WHERE hmvCodPessoa=" & E_colCodPessoa
        Stack.Push(72) ' HIST_MOVIMENTACAO
        GoTo PULA_INSERT

Exclui_LINHA_INDIV_DATA:
        fsSQLEx = "LINHA_INDIV_DATA"
        fsSQLSel = " WHERE lidCodPessoa=" & E_colCodPessoa
        Stack.Push(73) ' LINHA_INDIV_DATA
        GoTo PULA_INSERT

Exclui_LOG_CALCULO:
        fsSQLEx = "LOG_CALCULO"
        fsSQLSel = " WHERE logCodPessoa=" & E_colCodPessoa
        ' LOG_CALCULO is limited to I_sCodEmp, like the CAGED_ESPELHO and CAGED_OCORR steps.
        fsSQLSel = fsSQLSel & " AND logCodEmpresa='" & Replace(I_sCodEmp, "'", "''") & "'"
        Stack.Push(74) ' LOG_CALCULO
        GoTo PULA_INSERT

Exclui_MATRICULA_EXTERNA:
        fsSQLEx = "MATRICULA_EXTERNA"
        fsSQLSel = " WHERE mteCodPessoa=" & E_colCodPessoa
        ' MATRICULA_EXTERNA rows are deleted only for company I_sCodEmp; the person's
        ' registrations under other companies stay.
        fsSQLSel = fsSQLSel & " AND mteCodEmpresa='" & Replace(I_sCodEmp, "'", "''") & "'"
        Stack.Push(75) ' MATRICULA_EXTERNA
        GoTo PULA_INSERT

Exclui_MEMORIA_CALCULO:
        fsSQLEx = "MEMORIA_CALCULO"
        fsSQLSel = " WHERE memCodPessoa=" & E_colCodPessoa
        Stack.Push(76) ' MEMORIA_CALCULO
        GoTo PULA_INSERT

Exclui_MOVIMENTO:
        fsSQLEx = "MOVIMENTO"
        fsSQLSel = " WHERE movCodPessoa=" & E_colCodPessoa
        Stack.Push(77) ' MOVIMENTO
        GoTo PULA_INSERT

Exclui_MULTI_CONTRATO:
        fsSQLEx = "MULTI_CONTRATO"
        ' MULTI_CONTRATO matches on mltCodPessoaInterno rather than on a column of the usual
        ' prefix-plus-CodPessoa form.
        fsSQLSel = " WHERE mltCodPessoaInterno=" & E_colCodPessoa
        Stack.Push(78) ' MULTI_CONTRATO
        GoTo PULA_INSERT

Exclui_PESQ_CAND:
        fsSQLEx = "PESQ_CAND"
        fsSQLSel = " WHERE psqCodPessoa=" & E_colCodPessoa
        ' PESQ_CAND is also limited to I_sCodEmp.
        fsSQLSel = fsSQLSel & " AND psqCodEmpresa='" & Replace(I_sCodEmp, "'", "''") & "'"
        Stack.Push(79) ' PESQ_CAND
        GoTo PULA_INSERT

Exclui_PESSOA_ACESSO:
        fsSQLEx = "PESSOA_ACESSO"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(80) ' PESSOA_ACESSO
        GoTo PULA_INSERT

Exclui_PESSOA_ASSINATURA:
        fsSQLEx = "PESSOA_ASSINATURA"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(81) ' PESSOA_ASSINATURA
        GoTo PULA_INSERT

Exclui_PESSOA_CANDIDATO:
        fsSQLEx = "PESSOA_CANDIDATO"
        fsSQLSel = " WHERE pcaCodPessoa=" & E_colCodPessoa
        Stack.Push(82) ' PESSOA_CANDIDATO
        GoTo PULA_INSERT

Exclui_PESSOA_CANDIDATO_HIST_SEL:
        fsSQLEx = "PESSOA_CANDIDATO_HIST_SEL"
        fsSQLSel = " WHERE pcpCodPessoa=" & E_colCodPessoa
        Stack.Push(83) ' PESSOA_CANDIDATO_HIST_SEL
        GoTo PULA_INSERT

Exclui_PESSOA_CANDIDATO_HIST_SIT:
        fsSQLEx = "PESSOA_CANDIDATO_HIST_SIT"
        fsSQLSel = " WHERE pchCodPessoa=" & E_colCodPessoa
        Stack.Push(84) ' PESSOA_CANDIDATO_HIST_SIT
        GoTo PULA_INSERT

Exclui_PESSOA_CANDIDATO_TREIN:
        fsSQLEx = "PESSOA_CANDIDATO_TREIN"
        fsSQLSel = " WHERE pctCodPessoa=" & E_colCodPessoa
        Stack.Push(85) ' PESSOA_CANDIDATO_TREIN
        GoTo PULA_INSERT

Exclui_PESSOA_DEFICIENTE:
        fsSQLEx = "PESSOA_DEFICIENTE"
        fsSQLSel = " WHERE pdfCodPessoa=" & E_colCodPessoa
        Stack.Push(86) ' PESSOA_DEFICIENTE
        GoTo PULA_INSERT

Exclui_PESSOA_FIS_FUNC:
        fsSQLEx = "PESSOA_FIS_FUNC"
        fsSQLSel = " WHERE pffCodPessoa=" & E_colCodPessoa
        Stack.Push(87) ' PESSOA_FIS_FUNC
        GoTo PULA_INSERT

Exclui_PESSOA_FISICA:
        fsSQLEx = "PESSOA_FISICA"
        fsSQLSel = " WHERE pfiCodPessoa=" & E_colCodPessoa
        Stack.Push(88) ' PESSOA_FISICA
        GoTo PULA_INSERT

Exclui_PESSOA_FOTO1:
        fsSQLEx = "PESSOA_FOTO1"
        ' PESSOA_FOTO1 uses pesCodPessoa, the same column name as PESSOA_PESS.
        fsSQLSel = " WHERE pesCodPessoa=" & E_colCodPessoa
        Stack.Push(89) ' PESSOA_FOTO1
        GoTo PULA_INSERT

Exclui_PESSOA_FUNC:
        fsSQLEx = "PESSOA_FUNC"
        fsSQLSel = " WHERE pfuCodPessoa=" & E_colCodPessoa
        Stack.Push(90) ' PESSOA_FUNC
        GoTo PULA_INSERT

Exclui_PESSOA_HIST_SENHA:
        fsSQLEx = "PESSOA_HIST_SENHA"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(91) ' PESSOA_HIST_SENHA
        GoTo PULA_INSERT

Exclui_PESSOA_JURIDICA:
        fsSQLEx = "PESSOA_JURIDICA"
        fsSQLSel = " WHERE pjuCodPessoa=" & E_colCodPessoa
        Stack.Push(92) ' PESSOA_JURIDICA
        GoTo PULA_INSERT

Exclui_PESSOA_PESS:
        ' After this step CR_fGetTipoPessoa finds no PESSOA_PESS row for the person, so a later
        ' block's type lookup for them comes back empty.
        fsSQLEx = "PESSOA_PESS"
        fsSQLSel = " WHERE pesCodPessoa=" & E_colCodPessoa
        Stack.Push(93) ' PESSOA_PESS
        GoTo PULA_INSERT

Exclui_PESSOA_PREFERENCIA:
        fsSQLEx = "PESSOA_PREFERENCIA"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(94) ' PESSOA_PREFERENCIA
        GoTo PULA_INSERT

Exclui_PESSOA_STATUS:
        fsSQLEx = "PESSOA_STATUS"
        fsSQLSel = " WHERE pstCodPessoa=" & E_colCodPessoa
        Stack.Push(95) ' PESSOA_STATUS
        GoTo PULA_INSERT

Exclui_PROGFER_CONSOL:
        fsSQLEx = "PROGFER_CONSOL"
        fsSQLSel = " WHERE cprCodPessoa=" & E_colCodPessoa
        Stack.Push(96) ' PROGFER_CONSOL
        GoTo PULA_INSERT

Exclui_PROGRAMACAO_FERIAS:
        fsSQLEx = "PROGRAMACAO_FERIAS"
        fsSQLSel = " WHERE prfCodPessoa=" & E_colCodPessoa
        Stack.Push(97) ' PROGRAMACAO_FERIAS
        GoTo PULA_INSERT

Exclui_PROJETO_PESSOA:
        ' The four PROJETO_PESSOA tables all match on pjpCodPessoa.
        fsSQLEx = "PROJETO_PESSOA"
        fsSQLSel = " WHERE pjpCodPessoa=" & E_colCodPessoa
        Stack.Push(98) ' PROJETO_PESSOA
        GoTo PULA_INSERT

Exclui_PROJETO_PESSOA_ATIV:
        fsSQLEx = "PROJETO_PESSOA_ATIV"
        fsSQLSel = " WHERE pjpCodPessoa=" & E_colCodPessoa
        Stack.Push(99) ' PROJETO_PESSOA_ATIV
        GoTo PULA_INSERT

Exclui_PROJETO_PESSOA_ATIV_HORAS:
        fsSQLEx = "PROJETO_PESSOA_ATIV_HORAS"
        fsSQLSel = " WHERE pjpCodPessoa=" & E_colCodPessoa
        Stack.Push(100) ' PROJETO_PESSOA_ATIV_HORAS
        GoTo PULA_INSERT

Exclui_PROJETO_PESSOA_ATIV_LOTAC:
        fsSQLEx = "PROJETO_PESSOA_ATIV_LOTAC"
        fsSQLSel = " WHERE pjpCodPessoa=" & E_colCodPessoa
        Stack.Push(101) ' PROJETO_PESSOA_ATIV_LOTAC
        GoTo PULA_INSERT

Exclui_RAIS:
        fsSQLEx = "RAIS"
        fsSQLSel = " WHERE raiCodPessoa=" & E_colCodPessoa
        Stack.Push(102) ' RAIS
        GoTo PULA_INSERT

Exclui_RAIS_TRAB:
        fsSQLEx = "RAIS_TRAB"
        fsSQLSel = " WHERE ratCodPessoa=" & E_colCodPessoa
        Stack.Push(103) ' RAIS_TRAB
        GoTo PULA_INSERT

Exclui_RATEIO_CCUSTO:
        fsSQLEx = "RATEIO_CCUSTO"
        fsSQLSel = " WHERE rtcCodPessoa=" & E_colCodPessoa
        ' RATEIO_CCUSTO is limited to the company in P_EmpCCusto and RATEIO_LOTAC to the one in
        ' P_EmpLotac. RATEIO_INDIVIDUAL, RATEIO_PERC and both RATEIO_PROJETO tables have no
        ' company condition.
        fsSQLSel = fsSQLSel & " AND rtcCodEmpresa='" & Replace(P_EmpCCusto, "'", "''") & "'"
        Stack.Push(104) ' RATEIO_CCUSTO
        GoTo PULA_INSERT

Exclui_RATEIO_INDIVIDUAL:
        fsSQLEx = "RATEIO_INDIVIDUAL"
        fsSQLSel = " WHERE rtiCodPessoa=" & E_colCodPessoa
        Stack.Push(105) ' RATEIO_INDIVIDUAL
        GoTo PULA_INSERT

Exclui_RATEIO_LOTAC:
        fsSQLEx = "RATEIO_LOTAC"
        fsSQLSel = " WHERE rtlCodPessoa=" & E_colCodPessoa
        fsSQLSel = fsSQLSel & " AND rtlCodEmpresa='" & Replace(P_EmpLotac, "'", "''") & "'"
        Stack.Push(106) ' RATEIO_LOTAC
        GoTo PULA_INSERT

Exclui_RATEIO_PERC:
        fsSQLEx = "RATEIO_PERC"
        fsSQLSel = " WHERE rapCodPessoa=" & E_colCodPessoa
        Stack.Push(107) ' RATEIO_PERC
        GoTo PULA_INSERT

Exclui_RATEIO_PROJETO:
        fsSQLEx = "RATEIO_PROJETO"
        fsSQLSel = " WHERE rtpCodPessoa=" & E_colCodPessoa
        Stack.Push(108) ' RATEIO_PROJETO
        GoTo PULA_INSERT

Exclui_RATEIO_PROJETO_ATIV:
        fsSQLEx = "RATEIO_PROJETO_ATIV"
        fsSQLSel = " WHERE rtpCodPessoa=" & E_colCodPessoa
        Stack.Push(109) ' RATEIO_PROJETO_ATIV
        GoTo PULA_INSERT

Exclui_REL_ADICIONAIS:
        fsSQLEx = "REL_ADICIONAIS"
        fsSQLSel = " WHERE radCodPessoa=" & E_colCodPessoa
        Stack.Push(110) ' REL_ADICIONAIS
        GoTo PULA_INSERT

Exclui_REL_SAL_CONTRIB:
        fsSQLEx = "REL_SAL_CONTRIB"
        fsSQLSel = " WHERE rscCodPessoa=" & E_colCodPessoa
        Stack.Push(111) ' REL_SAL_CONTRIB
        GoTo PULA_INSERT

Exclui_REM_LOG_DADOS:
        fsSQLEx = "REM_LOG_DADOS"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(112) ' REM_LOG_DADOS
        GoTo PULA_INSERT

Exclui_REMAG_LOG:
        fsSQLEx = "REMAG_LOG"
        fsSQLSel = " WHERE rmlCodPessoa=" & E_colCodPessoa
        Stack.Push(113) ' REMAG_LOG
        GoTo PULA_INSERT

Exclui_REMAG_OCORR:
        fsSQLEx = "REMAG_OCORR"
        fsSQLSel = " WHERE rmoCodPessoa=" & E_colCodPessoa
        ' REMAG_OCORR is limited to I_sCodEmp; REMAG_LOG and REMAG_TRAB are not.
        fsSQLSel = fsSQLSel & " AND rmoCodEmpresa='" & Replace(I_sCodEmp, "'", "''") & "'"
        Stack.Push(114) ' REMAG_OCORR
        GoTo PULA_INSERT

Exclui_REMAG_TRAB:
        fsSQLEx = "REMAG_TRAB"
        fsSQLSel = " WHERE rmtCodPessoa=" & E_colCodPessoa
        Stack.Push(115) ' REMAG_TRAB
        GoTo PULA_INSERT

Exclui_RES_ENTRDESL_INDIV:
        fsSQLEx = "RES_ENTRDESL_INDIV"
        ' RES_ENTRDESL_INDIV uses einCodPessoa, the same column name as CRL_ENTRADM_INDIV.
        fsSQLSel = " WHERE einCodPessoa=" & E_colCodPessoa
        Stack.Push(116) ' RES_ENTRDESL_INDIV
        GoTo PULA_INSERT

Exclui_RES_FASES_SELECAO:
        fsSQLEx = "RES_FASES_SELECAO"
        fsSQLSel = " WHERE fasCodPessoa=" & E_colCodPessoa
        Stack.Push(117) ' RES_FASES_SELECAO
        GoTo PULA_INSERT

Exclui_RES_PROC_CANDIDATO:
        fsSQLEx = "RES_PROC_CANDIDATO"
        fsSQLSel = " WHERE cnpCodPessoa=" & E_colCodPessoa
        Stack.Push(118) ' RES_PROC_CANDIDATO
        GoTo PULA_INSERT

Exclui_RES_RESULT_PESQ:
        fsSQLEx = "RES_RESULT_PESQ"
        fsSQLSel = " WHERE rrpCodPessoa=" & E_colCodPessoa
        Stack.Push(119) ' RES_RESULT_PESQ
        GoTo PULA_INSERT

Exclui_RGL_HISTORICO_DISCIPLINAR:
        fsSQLEx = "RGL_HISTORICO_DISCIPLINAR"
        fsSQLSel = " WHERE hdcCodPessoa=" & E_colCodPessoa
        Stack.Push(120) ' RGL_HISTORICO_DISCIPLINAR
        GoTo PULA_INSERT

Exclui_RGL_HISTORICO_GRATIFICACAO:
        fsSQLEx = "RGL_HISTORICO_GRATIFICACAO"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(121) ' RGL_HISTORICO_GRATIFICACAO
        GoTo PULA_INSERT

Exclui_RGL_HISTORICO_HORARIO:
        fsSQLEx = "RGL_HISTORICO_HORARIO"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(122) ' RGL_HISTORICO_HORARIO
        GoTo PULA_INSERT

Exclui_RGL_HISTORICO_SALARIAL:
        fsSQLEx = "RGL_HISTORICO_SALARIAL"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(123) ' RGL_HISTORICO_SALARIAL
        GoTo PULA_INSERT

Exclui_RGL_LOG_APROVACAO:
        fsSQLEx = "RGL_LOG_APROVACAO"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(124) ' RGL_LOG_APROVACAO
        GoTo PULA_INSERT

Exclui_RUBRICA_FIXA:
        ' Ajuste da exclusão: empresa de rubrica criada idêntica à empresa de entrada estava excluindo rubrica da nova empresa mas mantinha a da antiga
        fsSQLEx = "RUBRICA_FIXA"
        ' RUBRICA_FIXA is matched on rfxCriCodPessoa.
        fsSQLSel = " WHERE rfxCriCodPessoa=" & E_colCodPessoa
        fsSQLSel = fsSQLSel & " AND rfxCodEmpresa='" & Replace(p_EmpRubrica, "'", "''") & "'" ' O usuário deve orientar se mantém sempre ligado ou não
        ' Não excluir mesmo as empresas com rubrica, dado que pode ficar a única pessoa no processamento
        fsSQLSel = fsSQLSel & " AND (rfxCriCodEmpresa='000'"
        ' The full condition is rfxCriCodPessoa = person AND rfxCodEmpresa = p_EmpRubrica AND
        ' (rfxCriCodEmpresa = '000' OR rfxCodEmpresa = I_sCodEmp). When p_EmpRubrica equals
        ' I_sCodEmp, the part in parentheses always holds. Otherwise only rows whose
        ' rfxCriCodEmpresa is '000' are deleted.
        fsSQLSel = fsSQLSel & " OR  rfxCodEmpresa='" & Replace(I_sCodEmp, "'", "''") & "')"
        Stack.Push(125) ' RUBRICA_FIXA
        GoTo PULA_INSERT

Exclui_SAU_ASO:
        fsSQLEx = "SAU_ASO"
        fsSQLSel = " WHERE asoCodPessoa=" & E_colCodPessoa
        Stack.Push(126) ' SAU_ASO
        GoTo PULA_INSERT

Exclui_SAU_AVALIACAO:
        fsSQLEx = "SAU_AVALIACAO"
        fsSQLSel = " WHERE savCodPessoa=" & E_colCodPessoa
        Stack.Push(127) ' SAU_AVALIACAO
        GoTo PULA_INSERT

Exclui_SAU_AVALIACAO_QUISITOS:
        fsSQLEx = "SAU_AVALIACAO_QUISITOS"
        fsSQLSel = " WHERE saqCodPessoa=" & E_colCodPessoa
        Stack.Push(128) ' SAU_AVALIACAO_QUISITOS
        GoTo PULA_INSERT

Exclui_SAU_AVALIACAO_QUISITOS_COM:
        fsSQLEx = "SAU_AVALIACAO_QUISITOS_COM"
        fsSQLSel = " WHERE sacCodPessoa=" & E_colCodPessoa
        Stack.Push(129) ' SAU_AVALIACAO_QUISITOS_COM
        GoTo PULA_INSERT

Exclui_SAU_CIPA_MEMBRO:
        fsSQLEx = "SAU_CIPA_MEMBRO"
        fsSQLSel = " WHERE cipCodPessoa=" & E_colCodPessoa
        ' SAU_CIPA_MEMBRO is the only SAU_ table limited to I_sCodEmp.
        fsSQLSel = fsSQLSel & " AND cipCodEmpresa='" & Replace(I_sCodEmp, "'", "''") & "'"
        Stack.Push(130) ' SAU_CIPA_MEMBRO
        GoTo PULA_INSERT

Exclui_SAU_CONS_EXAMES:
        fsSQLEx = "SAU_CONS_EXAMES"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(131) ' SAU_CONS_EXAMES
        GoTo PULA_INSERT

Exclui_SAU_CONS_RISCOS:
        fsSQLEx = "SAU_CONS_RISCOS"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(132) ' SAU_CONS_RISCOS
        GoTo PULA_INSERT

Exclui_SAU_CONSULTA:
        fsSQLEx = "SAU_CONSULTA"
        fsSQLSel = " WHERE cslCodPessoa=" & E_colCodPessoa
        Stack.Push(133) ' SAU_CONSULTA
        GoTo PULA_INSERT

Exclui_SAU_CONSULTA_MEDICAMENTO:
        fsSQLEx = "SAU_CONSULTA_MEDICAMENTO"
        fsSQLSel = " WHERE scmCodPessoa=" & E_colCodPessoa
        Stack.Push(134) ' SAU_CONSULTA_MEDICAMENTO
        GoTo PULA_INSERT

Exclui_SAU_CONSULTA_PROVID:
        fsSQLEx = "SAU_CONSULTA_PROVID"
        fsSQLSel = " WHERE cspCodPessoa=" & E_colCodPessoa
        Stack.Push(135) ' SAU_CONSULTA_PROVID
        GoTo PULA_INSERT

Exclui_SAU_CONVOCACAO:
        fsSQLEx = "SAU_CONVOCACAO"
        fsSQLSel = " WHERE scnCodPessoa=" & E_colCodPessoa
        Stack.Push(136) ' SAU_CONVOCACAO
        GoTo PULA_INSERT

Exclui_SAU_CTL_EML_EXAME:
        fsSQLEx = "SAU_CTL_EML_EXAME"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(137) ' SAU_CTL_EML_EXAME
        GoTo PULA_INSERT

Exclui_SAU_DOENCA_PESSOA:
        fsSQLEx = "SAU_DOENCA_PESSOA"
        fsSQLSel = " WHERE sdpCodPessoa=" & E_colCodPessoa
        Stack.Push(138) ' SAU_DOENCA_PESSOA
        GoTo PULA_INSERT

Exclui_SAU_ESTATIS_MEDICA:
        fsSQLEx = "SAU_ESTATIS_MEDICA"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(139) ' SAU_ESTATIS_MEDICA
        GoTo PULA_INSERT

Exclui_SAU_EXAME_AUDIO_IMPRESSAO:
        fsSQLEx = "SAU_EXAME_AUDIO_IMPRESSAO"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(140) ' SAU_EXAME_AUDIO_IMPRESSAO
        GoTo PULA_INSERT

Exclui_SAU_EXAME_AUDIOMETRICO:
        fsSQLEx = "SAU_EXAME_AUDIOMETRICO"
        fsSQLSel = " WHERE seaCodPessoa=" & E_colCodPessoa
        Stack.Push(141) ' SAU_EXAME_AUDIOMETRICO
        GoTo PULA_INSERT

Exclui_SAU_EXAME_INDIV:
        fsSQLEx = "SAU_EXAME_INDIV"
        fsSQLSel = " WHERE seiCodPessoa=" & E_colCodPessoa
        Stack.Push(142) ' SAU_EXAME_INDIV
        GoTo PULA_INSERT

Exclui_SAU_EXAME_MEDICO_CUSTO_PESSOA:
        fsSQLEx = "SAU_EXAME_MEDICO_CUSTO_PESSOA"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(143) ' SAU_EXAME_MEDICO_CUSTO_PESSOA
        GoTo PULA_INSERT

Exclui_SAU_EXAME_PER_INDIV:
        fsSQLEx = "SAU_EXAME_PER_INDIV"
        fsSQLSel = " WHERE sepCodPessoa=" & E_colCodPessoa
        Stack.Push(144) ' SAU_EXAME_PER_INDIV
        GoTo PULA_INSERT

Exclui_SAU_FICHA_AVAL:
        fsSQLEx = "SAU_FICHA_AVAL"
        fsSQLSel = " WHERE sfaCodPessoa=" & E_colCodPessoa
        Stack.Push(145) ' SAU_FICHA_AVAL
        GoTo PULA_INSERT

Exclui_SAU_PERFIL_PROF:
        fsSQLEx = "SAU_PERFIL_PROF"
        fsSQLSel = " WHERE sppCodPessoa=" & E_colCodPessoa
        Stack.Push(146) ' SAU_PERFIL_PROF
        GoTo PULA_INSERT

Exclui_SAU_PERFIL_PROF_CARGOS:
        fsSQLEx = "SAU_PERFIL_PROF_CARGOS"
        fsSQLSel = " WHERE spfCodPessoa=" & E_colCodPessoa
        Stack.Push(147) ' SAU_PERFIL_PROF_CARGOS
        GoTo PULA_INSERT

Exclui_SAU_PERFIL_PROF_CAT:
        fsSQLEx = "SAU_PERFIL_PROF_CAT"
        fsSQLSel = " WHERE spcCodPessoa=" & E_colCodPessoa
        Stack.Push(148) ' SAU_PERFIL_PROF_CAT
        GoTo PULA_INSERT

Exclui_SAU_PERFIL_PROF_DESCR:
        fsSQLEx = "SAU_PERFIL_PROF_DESCR"
        fsSQLSel = " WHERE spdCodPessoa=" & E_colCodPessoa
        Stack.Push(149) ' SAU_PERFIL_PROF_DESCR
        GoTo PULA_INSERT

Exclui_SAU_PERFIL_PROF_EXAMES:
        fsSQLEx = "SAU_PERFIL_PROF_EXAMES"
        fsSQLSel = " WHERE spxCodPessoa=" & E_colCodPessoa
        Stack.Push(150) ' SAU_PERFIL_PROF_EXAMES
        GoTo PULA_INSERT

Exclui_SAU_PERFIL_PROF_EXPOS:
        fsSQLEx = "SAU_PERFIL_PROF_EXPOS"
        fsSQLSel = " WHERE speCodPessoa=" & E_colCodPessoa
        Stack.Push(151) ' SAU_PERFIL_PROF_EXPOS
        GoTo PULA_INSERT

Exclui_SAU_PERFIL_PROF_LOTAC:
        fsSQLEx = "SAU_PERFIL_PROF_LOTAC"
        fsSQLSel = " WHERE spgCodPessoa=" & E_colCodPessoa
        Stack.Push(152) ' SAU_PERFIL_PROF_LOTAC
        GoTo PULA_INSERT

Exclui_SAU_PERFIL_PROF_REQ:
        fsSQLEx = "SAU_PERFIL_PROF_REQ"
        fsSQLSel = " WHERE sprCodPessoa=" & E_colCodPessoa
        Stack.Push(153) ' SAU_PERFIL_PROF_REQ
        GoTo PULA_INSERT

Exclui_SEG_DESEMPR:
        fsSQLEx = "SEG_DESEMPR"
        fsSQLSel = " WHERE sdeCodPessoa=" & E_colCodPessoa
        Stack.Push(154) ' SEG_DESEMPR
        GoTo PULA_INSERT

Exclui_SELECAO_RESCISAO:
        fsSQLEx = "SELECAO_RESCISAO"
        ' SELECAO_RESCISAO uses rscCodPessoa, the same column name as REL_SAL_CONTRIB.
        fsSQLSel = " WHERE rscCodPessoa=" & E_colCodPessoa
        Stack.Push(155) ' SELECAO_RESCISAO
        GoTo PULA_INSERT

Exclui_SIS_COMUNICADO:
        fsSQLEx = "SIS_COMUNICADO"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(156) ' SIS_COMUNICADO
        GoTo PULA_INSERT

Exclui_SITUACAO_PESSOA:
        fsSQLEx = "SITUACAO_PESSOA"
        fsSQLSel = " WHERE sitCodPessoa=" & E_colCodPessoa
        Stack.Push(157) ' SITUACAO_PESSOA
        GoTo PULA_INSERT

Exclui_TERMO_RESC_DETALHE:
        fsSQLEx = "TERMO_RESC_DETALHE"
        fsSQLSel = " WHERE trdCodPessoa=" & E_colCodPessoa
        Stack.Push(158) ' TERMO_RESC_DETALHE
        GoTo PULA_INSERT

Exclui_TERMO_RESC_HEADER:
        fsSQLEx = "TERMO_RESC_HEADER"
        fsSQLSel = " WHERE trhCodPessoa=" & E_colCodPessoa
        Stack.Push(159) ' TERMO_RESC_HEADER
        GoTo PULA_INSERT

Exclui_TREINAM_NR:
        fsSQLEx = "TREINAM_NR"
        fsSQLSel = " WHERE tnrCodPessoa=" & E_colCodPessoa
        Stack.Push(160) ' TREINAM_NR
        GoTo PULA_INSERT

Exclui_TRN_AVAL_DESEMP:
        fsSQLEx = "TRN_AVAL_DESEMP"
        fsSQLSel = " WHERE avdCodPessoa=" & E_colCodPessoa
        Stack.Push(161) ' TRN_AVAL_DESEMP
        GoTo PULA_INSERT

Exclui_TRN_EVENTO_HABILIDADE:
        fsSQLEx = "TRN_EVENTO_HABILIDADE"
        fsSQLSel = " WHERE ehpCodPessoa=" & E_colCodPessoa
        Stack.Push(162) ' TRN_EVENTO_HABILIDADE
        GoTo PULA_INSERT

Exclui_TRN_EVENTO_PARTICIP:
        fsSQLEx = "TRN_EVENTO_PARTICIP"
        fsSQLSel = " WHERE evpCodPessoa=" & E_colCodPessoa
        Stack.Push(163) ' TRN_EVENTO_PARTICIP
        GoTo PULA_INSERT

Exclui_TRN_HIST_TREIN_TEMP:
        fsSQLEx = "TRN_HIST_TREIN_TEMP"
        fsSQLSel = " WHERE htrCodPessoa=" & E_colCodPessoa
        Stack.Push(164) ' TRN_HIST_TREIN_TEMP
        GoTo PULA_INSERT

Exclui_TRN_HIST_TREINAMENTO:
        fsSQLEx = "TRN_HIST_TREINAMENTO"
        ' TRN_HIST_TREIN_TEMP and TRN_HIST_TREINAMENTO both match on htrCodPessoa.
        fsSQLSel = " WHERE htrCodPessoa=" & E_colCodPessoa
        Stack.Push(165) ' TRN_HIST_TREINAMENTO
        GoTo PULA_INSERT

Exclui_TRN_IMPORT_PARTICIP:
        fsSQLEx = "TRN_IMPORT_PARTICIP"
        fsSQLSel = " WHERE ippCodPessoa=" & E_colCodPessoa
        Stack.Push(166) ' TRN_IMPORT_PARTICIP
        GoTo PULA_INSERT

Exclui_TRN_DISC_INSTRUTOR:
        fsSQLEx = "TRN_DISC_INSTRUTOR "
        ' Rows are found through the person's instructor codes in TRN_INSTRUTOR, so this step has
        ' to run before Exclui_TRN_INSTRUTOR deletes those rows. In the other order the subquery
        ' would find no codes and these rows would stay.
        fsSQLSel = " WHERE tidCodInstrutor IN (SELECT itrCodInstrutor "
        fsSQLSel = fsSQLSel & " FROM TRN_INSTRUTOR "
        fsSQLSel = fsSQLSel & " WHERE itrCodPessoa=" & E_colCodPessoa & ")"
        Stack.Push(167) ' TRN_DISC_INSTRUTOR
        GoTo PULA_INSERT

Exclui_TRN_INSTRUTOR:
        fsSQLEx = "TRN_INSTRUTOR"
        fsSQLSel = " WHERE itrCodPessoa=" & E_colCodPessoa
        Stack.Push(168) ' TRN_INSTRUTOR
        GoTo PULA_INSERT

Exclui_TRN_PLANOCAP_ACOMP:
        fsSQLEx = "TRN_PLANOCAP_ACOMP"
        ' TRN_PLANOCAP_ACOMP, TRN_PLANOCAP_DETALHE, TRN_RESULT_PSQATR and TRN_TEMP are limited to
        ' company P_EmpCurso.
        fsSQLSel = " WHERE pcaCodEmpresa='" & Replace(P_EmpCurso, "'", "''") & "'"
        fsSQLSel = fsSQLSel & " AND pcaCodPessoa=" & E_colCodPessoa
        Stack.Push(169) ' TRN_PLANOCAP_ACOMP
        GoTo PULA_INSERT

Exclui_TRN_PLANOCAP_DETALHE:
        fsSQLEx = "TRN_PLANOCAP_DETALHE"
        fsSQLSel = " WHERE pcdCodEmpresa='" & Replace(P_EmpCurso, "'", "''") & "'"
        fsSQLSel = fsSQLSel & " AND pcdCodPessoa=" & E_colCodPessoa
        Stack.Push(170) ' TRN_PLANOCAP_DETALHE
        GoTo PULA_INSERT

Exclui_TRN_RESULT_PSQATR:
        ' N: Foi colocada a seguinte condição junto a montagem do SQL, uma vez que, todos os outros ambientes do Mitadex
        ' não possuem essa tabela e aparecia uma exceção dizendo que a tabela TRN_RESULT_PSQATR não existe, com a chave
        ' da empresa junto dos outros ambientes não mais ocorrerá tal exceção
        fsSQLEx = "TRN_RESULT_PSQATR"
        fsSQLSel = " WHERE setCodEmpresa='" & Replace(P_EmpCurso, "'", "''") & "'"
        fsSQLSel = fsSQLSel & " AND setCodPessoa=" & E_colCodPessoa
        Stack.Push(171) ' TRN_RESULT_PSQATR
        GoTo PULA_INSERT

Exclui_TRN_TEMP:
        fsSQLEx = "TRN_TEMP"
        ' TRN_TEMP uses the column names CodEmp and mteCodPessoa.
        fsSQLSel = " WHERE CodEmp='" & Replace(P_EmpCurso, "'", "''") & "'"
        fsSQLSel = fsSQLSel & " AND mteCodPessoa=" & E_colCodPessoa
        Stack.Push(172) ' TRN_TEMP
        GoTo PULA_INSERT

Exclui_VALE_TRANSP_INDIV:
        fsSQLEx = "VALE_TRANSP_INDIV"
        fsSQLSel = " WHERE vtiCodPessoa=" & E_colCodPessoa
        Stack.Push(173) ' VALE_TRANSP_INDIV
        GoTo PULA_INSERT

Exclui_WEB_PESSOA_DADO:
        ' WEB_PESSOA_DADO and WEB_PESSOA_ENDERECO are the last unconditional steps; step 175 leads
        ' to the optional step below.
        fsSQLEx = "WEB_PESSOA_DADO"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(174) ' WEB_PESSOA_DADO
        GoTo PULA_INSERT

Exclui_WEB_PESSOA_ENDERECO:
        fsSQLEx = "WEB_PESSOA_ENDERECO"
        fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
        Stack.Push(175) ' WEB_PESSOA_ENDERECO
        GoTo PULA_INSERT

Exclui_CST_PESSOA_CPM:
        ' The last table is tried only when CR_fExisteTabela finds it. Otherwise control goes
        ' straight to GRAVA_SUSPENSO without pushing a number, so the commit and E_fHouveExclusao
        ' still follow.
        If CR_fExisteTabela("CST_PESSOA_CPM") Then
            fsSQLEx = "CST_PESSOA_CPM"
            fsSQLSel = " WHERE CodPessoa=" & E_colCodPessoa
            ' Number 176 sends control to GRAVA_SUSPENSO once this DELETE has run.
            Stack.Push(176) ' CST_PESSOA_CPM
        Else
            GoTo GRAVA_SUSPENSO
        End If

' Shared exit of every block. Executa sits after HandleError and is reached only through this
' jump, so the handler code is not run on the normal path.
PULA_INSERT:
        ' 11515:
        GoTo Executa
' Normal end of the chain. It commits when a transaction was opened, sets E_fHouveExclusao (which
' LWMatr_NodeClick reads to decide on a reload), and puts the toolbar back to "00200".
GRAVA_SUSPENSO:
        ' 11530:
        If HDIC.BDTipo <> 2 Then
            ' 11535:
            I_Db.CommitTrans()
            ' 11540:
        End If
        ' 11545:
        E_fHouveExclusao = True
        ' 11550:
        CRTBAR1.CR_SetBarra("00200")
        ' 11555:
        Exit Sub
        ' 11605:
HandleError:
        ' A DELETE on a table that this installation does not have is passed over, and the chain
        ' moves on to the next table. Any other error ends the chain for this person: the message
        ' below is shown and the transaction opened for this call is rolled back, so none of its
        ' deletions are committed.
        Dim fsErro As String = "(" & Err.Number & ")-" & Err.Description
        ' Resume Next continues with the statement after the failed Execute, so the counter,
        ' DoEvents and the jump to the next step still run and the chain goes on.
        If Not CR_fExisteTabela(fsSQLEx) Then
            Resume Next
        End If
        ' 11610:
        Call MsgBox6(fsErro, MsgBoxStyle.Critical, "Exclusão")
        ' 11615:
        If HDIC.BDTipo <> 2 Then
            ' Undoes every DELETE already run for this person in this call. With BDTipo 2 no
            ' transaction was opened here, so this code does not undo earlier statements for the
            ' person.
            I_Db.RollbackTrans()
        End If
        ' E_fHouveExclusao is not set on this path; CRTBAR1_Clicado goes on with the next selected
        ' person.
        Exit Sub
        ' 11560:
Executa:
        ' 11575:
        I_Db.Execute(fsSQL & fsSQLEx & fsSQLSel)
        ' 11580:
        fiCont = fiCont + 1
        ' 11585:
        DoEvents6()
        ' 11590:
        If Stack.Count = 0 Then
            ' Each block pushes one number before reaching Executa, and Executa pops one, so the
            ' stack holds exactly one entry at this test. An empty stack would go to HandleError
            ' as error 3. DoEvents above lets the window repaint between statements.
            Err.Raise(3)
        End If
        ' 11595:
        Select Case Stack.Pop()
            ' Each Case holds the number pushed by the block just run and names the block to run
            ' next. To add a table after step K, give its block a number used nowhere else and
            ' point Case K at the new label. Then add a Case for the new number that points at K's
            ' former successor. The numbers need not be consecutive.
            Case 1 : GoTo Exclui_Aval
            Case 2 : GoTo Exclui_COLAB_NAO_AVALIADOS
            Case 3 : GoTo Exclui_FICHA_PESSOA
            Case 4 : GoTo Exclui_FICHA_PESSOA_HEADER
            Case 5 : GoTo Exclui_BENEF_COLAB
            Case 6 : GoTo Exclui_BNF_BENEF_ALTPROG
            Case 7 : GoTo Exclui_BNF_BENEFICIO_RESUMO
            Case 8 : GoTo Exclui_BNF_HIST_INDIV
            Case 9 : GoTo Exclui_BNF_OPCAO_PESSOA
            Case 10 : GoTo Exclui_BXD_BAIXADA
            Case 11 : GoTo Exclui_BXD_BAIXADA_DET
            Case 12 : GoTo Exclui_BXD_HIST_BAIXADA
            Case 13 : GoTo Exclui_CAGED_ESPELHO
            Case 14 : GoTo Exclui_CAGED_OCORR
            Case 15 : GoTo Exclui_CAGED_TRAB
            Case 16 : GoTo Exclui_CAMPO_USUARIO
            Case 17 : GoTo Exclui_CART_VACINA
            Case 18 : GoTo Exclui_CES_FAIXAS_RTG
            Case 19 : GoTo Exclui_CES_LOG_REAJUSTE
            Case 20 : GoTo Exclui_CES_QL_APROVADOR
            Case 21 : GoTo Exclui_CES_QL_VAGA_OCUPACAO
            Case 22 : GoTo Exclui_CES_SALARIO_ALTPROG
            Case 23 : GoTo Exclui_CHEQUE_PAGTO
            Case 24 : GoTo Exclui_COMP_CED_BCOCX
            Case 25 : GoTo Exclui_COMP_CED_INDIV
            Case 26 : GoTo Exclui_COMPR_REND_PAGOS
            Case 27 : GoTo Exclui_CONTABIL_TRAB
            Case 28 : GoTo Exclui_CONTABIL_TRAB_PROJ_ATIV
            Case 29 : GoTo Exclui_CONTABIL_TRAB_PROJ_ATIV_CPAG
            Case 30 : GoTo Exclui_CPA_ESCALA_TURMA
            Case 31 : GoTo Exclui_CPA_IMAGEM_PONTO
            Case 32 : GoTo Exclui_CPA_MOVIMENTO_APURADO
            Case 33 : GoTo Exclui_CPA_OCORRENCIA_PONTO
            Case 34 : GoTo Exclui_CPA_PESSOA
            Case 35 : GoTo Exclui_CPA_PESSOA_LOCAL
            Case 36 : GoTo Exclui_CRL_CONHEC_ESPECIF
            Case 37 : GoTo Exclui_CRL_CURSO
            Case 38 : GoTo Exclui_CRL_ENTRADM_INDIV
            Case 39 : GoTo Exclui_CRL_EXPERIENCIA
            Case 40 : GoTo Exclui_CRL_FORMACAO_ESCOLAR
            Case 41 : GoTo Exclui_CRL_HISTORICO_PESSOA_PERFIL
            Case 42 : GoTo Exclui_CRL_INTERESSE
            Case 43 : GoTo Exclui_CRL_OUTRA_EXPERIENCIA
            Case 44 : GoTo Exclui_CRL_PESSOA_PERFIL
            Case 45 : GoTo Exclui_CRL_PESSOA_PERFIL_HIST
            Case 46 : GoTo Exclui_CRL_REFERENCIA
            Case 47 : GoTo Exclui_CRL_TREINAMENTO
            Case 48 : GoTo Exclui_DEPENDENTE
            Case 49 : GoTo Exclui_DEPENDENTE_SAL_FAMILIA
            Case 50 : GoTo Exclui_DIR_SINDICAL
            Case 51 : GoTo Exclui_DIRF
            Case 52 : GoTo Exclui_DIRF_OCORR
            Case 53 : GoTo Exclui_EML_AVISO
            Case 54 : GoTo Exclui_EQUIPAMENTO_PESSOA
            Case 55 : GoTo Exclui_EQUIP_VENC
            Case 56 : GoTo Exclui_EXAME_MEDICO_PESSOA
            Case 57 : GoTo Exclui_FICHAFINANC_DETALHE
            Case 58 : GoTo Exclui_FICHAFINANC_HEADER
            Case 59 : GoTo Exclui_FICHAFINANC_DETALHE_BENEF
            Case 60 : GoTo Exclui_GRATIF_PESSOA
            Case 61 : GoTo Exclui_GRFP_FGTSANT
            Case 62 : GoTo Exclui_HEADCOUNT
            Case 63 : GoTo Exclui_HEADCOUNTCOMP
            Case 64 : GoTo Exclui_HIST_ACIDTRAB_DOENCA_OCUP
            Case 65 : GoTo Exclui_HIST_ACIDTRAB_DOENCA_P_ATING
            Case 66 : GoTo Exclui_HIST_AFASTAMENTO
            Case 67 : GoTo Exclui_HIST_COD_GFIP
            Case 68 : GoTo Exclui_HIST_FERIAS_AQS
            Case 69 : GoTo Exclui_HIST_FERIAS_GOZO
            Case 70 : GoTo Exclui_HIST_LOTACAO
            Case 71 : GoTo Exclui_HIST_MOVIMENTACAO
            Case 72 : GoTo Exclui_LINHA_INDIV_DATA
            Case 73 : GoTo Exclui_LOG_CALCULO
            Case 74 : GoTo Exclui_MATRICULA_EXTERNA
            Case 75 : GoTo Exclui_MEMORIA_CALCULO
            Case 76 : GoTo Exclui_MOVIMENTO
            Case 77 : GoTo Exclui_MULTI_CONTRATO
            Case 78 : GoTo Exclui_PESQ_CAND
            Case 79 : GoTo Exclui_PESSOA_ACESSO
            Case 80 : GoTo Exclui_PESSOA_ASSINATURA
            Case 81 : GoTo Exclui_PESSOA_CANDIDATO
            Case 82 : GoTo Exclui_PESSOA_CANDIDATO_HIST_SEL
            Case 83 : GoTo Exclui_PESSOA_CANDIDATO_HIST_SIT
            Case 84 : GoTo Exclui_PESSOA_CANDIDATO_TREIN
            Case 85 : GoTo Exclui_PESSOA_DEFICIENTE
            Case 86 : GoTo Exclui_PESSOA_FIS_FUNC
            Case 87 : GoTo Exclui_PESSOA_FISICA
            Case 88 : GoTo Exclui_PESSOA_FOTO1
            Case 89 : GoTo Exclui_PESSOA_FUNC
            Case 90 : GoTo Exclui_PESSOA_HIST_SENHA
            Case 91 : GoTo Exclui_PESSOA_JURIDICA
            Case 92 : GoTo Exclui_PESSOA_PESS
            Case 93 : GoTo Exclui_PESSOA_PREFERENCIA
            Case 94 : GoTo Exclui_PESSOA_STATUS
            Case 95 : GoTo Exclui_PROGFER_CONSOL
            Case 96 : GoTo Exclui_PROGRAMACAO_FERIAS
            Case 97 : GoTo Exclui_PROJETO_PESSOA
            Case 98 : GoTo Exclui_PROJETO_PESSOA_ATIV
            Case 99 : GoTo Exclui_PROJETO_PESSOA_ATIV_HORAS
            Case 100 : GoTo Exclui_PROJETO_PESSOA_ATIV_LOTAC
            Case 101 : GoTo Exclui_RAIS
            Case 102 : GoTo Exclui_RAIS_TRAB
            Case 103 : GoTo Exclui_RATEIO_CCUSTO
            Case 104 : GoTo Exclui_RATEIO_INDIVIDUAL
            Case 105 : GoTo Exclui_RATEIO_LOTAC
            Case 106 : GoTo Exclui_RATEIO_PERC
            Case 107 : GoTo Exclui_RATEIO_PROJETO
            Case 108 : GoTo Exclui_RATEIO_PROJETO_ATIV
            Case 109 : GoTo Exclui_REL_ADICIONAIS
            Case 110 : GoTo Exclui_REL_SAL_CONTRIB
            Case 111 : GoTo Exclui_REM_LOG_DADOS
            Case 112 : GoTo Exclui_REMAG_LOG
            Case 113 : GoTo Exclui_REMAG_OCORR
            Case 114 : GoTo Exclui_REMAG_TRAB
            Case 115 : GoTo Exclui_RES_ENTRDESL_INDIV
            Case 116 : GoTo Exclui_RES_FASES_SELECAO
            Case 117 : GoTo Exclui_RES_PROC_CANDIDATO
            Case 118 : GoTo Exclui_RES_RESULT_PESQ
            Case 119 : GoTo Exclui_RGL_HISTORICO_DISCIPLINAR
            Case 120 : GoTo Exclui_RGL_HISTORICO_GRATIFICACAO
            Case 121 : GoTo Exclui_RGL_HISTORICO_HORARIO
            Case 122 : GoTo Exclui_RGL_HISTORICO_SALARIAL
            Case 123 : GoTo Exclui_RGL_LOG_APROVACAO
            ' Case 124 leads to RUBRICA_FIXA, whose company condition differs from that of every
            ' other step.
            Case 124 : GoTo Exclui_RUBRICA_FIXA
            Case 125 : GoTo Exclui_SAU_ASO
            Case 126 : GoTo Exclui_SAU_AVALIACAO
            Case 127 : GoTo Exclui_SAU_AVALIACAO_QUISITOS
            Case 128 : GoTo Exclui_SAU_AVALIACAO_QUISITOS_COM
            Case 129 : GoTo Exclui_SAU_CIPA_MEMBRO
            Case 130 : GoTo Exclui_SAU_CONS_EXAMES
            Case 131 : GoTo Exclui_SAU_CONS_RISCOS
            Case 132 : GoTo Exclui_SAU_CONSULTA
            Case 133 : GoTo Exclui_SAU_CONSULTA_MEDICAMENTO
            Case 134 : GoTo Exclui_SAU_CONSULTA_PROVID
            Case 135 : GoTo Exclui_SAU_CONVOCACAO
            Case 136 : GoTo Exclui_SAU_CTL_EML_EXAME
            Case 137 : GoTo Exclui_SAU_DOENCA_PESSOA
            Case 138 : GoTo Exclui_SAU_ESTATIS_MEDICA
            Case 139 : GoTo Exclui_SAU_EXAME_AUDIO_IMPRESSAO
            Case 140 : GoTo Exclui_SAU_EXAME_AUDIOMETRICO
            Case 141 : GoTo Exclui_SAU_EXAME_INDIV
            Case 142 : GoTo Exclui_SAU_EXAME_MEDICO_CUSTO_PESSOA
            Case 143 : GoTo Exclui_SAU_EXAME_PER_INDIV
            Case 144 : GoTo Exclui_SAU_FICHA_AVAL
            Case 145 : GoTo Exclui_SAU_PERFIL_PROF
            Case 146 : GoTo Exclui_SAU_PERFIL_PROF_CARGOS
            Case 147 : GoTo Exclui_SAU_PERFIL_PROF_CAT
            Case 148 : GoTo Exclui_SAU_PERFIL_PROF_DESCR
            Case 149 : GoTo Exclui_SAU_PERFIL_PROF_EXAMES
            Case 150 : GoTo Exclui_SAU_PERFIL_PROF_EXPOS
            Case 151 : GoTo Exclui_SAU_PERFIL_PROF_LOTAC
            Case 152 : GoTo Exclui_SAU_PERFIL_PROF_REQ
            Case 153 : GoTo Exclui_SEG_DESEMPR
            Case 154 : GoTo Exclui_SELECAO_RESCISAO
            Case 155 : GoTo Exclui_SIS_COMUNICADO
            Case 156 : GoTo Exclui_SITUACAO_PESSOA
            Case 157 : GoTo Exclui_TERMO_RESC_DETALHE
            Case 158 : GoTo Exclui_TERMO_RESC_HEADER
            Case 159 : GoTo Exclui_TREINAM_NR
            Case 160 : GoTo Exclui_TRN_AVAL_DESEMP
            Case 161 : GoTo Exclui_TRN_EVENTO_HABILIDADE
            Case 162 : GoTo Exclui_TRN_EVENTO_PARTICIP
            Case 163 : GoTo Exclui_TRN_HIST_TREIN_TEMP
            Case 164 : GoTo Exclui_TRN_HIST_TREINAMENTO
            Case 165 : GoTo Exclui_TRN_IMPORT_PARTICIP
            ' Case 166 leads to TRN_DISC_INSTRUTOR and Case 167 to TRN_INSTRUTOR; these two have
            ' to stay in this order.
            Case 166 : GoTo Exclui_TRN_DISC_INSTRUTOR
            Case 167 : GoTo Exclui_TRN_INSTRUTOR
            Case 168 : GoTo Exclui_TRN_PLANOCAP_ACOMP
            Case 169 : GoTo Exclui_TRN_PLANOCAP_DETALHE
            Case 170 : GoTo Exclui_TRN_RESULT_PSQATR
            Case 171 : GoTo Exclui_TRN_TEMP
            Case 172 : GoTo Exclui_VALE_TRANSP_INDIV
            Case 173 : GoTo Exclui_WEB_PESSOA_DADO
            Case 174 : GoTo Exclui_WEB_PESSOA_ENDERECO
            ' 175 is pushed by WEB_PESSOA_ENDERECO and leads to the optional CST_PESSOA_CPM step.
            Case 175 : GoTo Exclui_CST_PESSOA_CPM
            ' 176 is pushed only when CST_PESSOA_CPM exists, and it ends the chain with the
            ' commit.
            Case 176 : GoTo GRAVA_SUSPENSO
        End Select
        ' 11600:
    End Sub
    ''' <summary>
    ''' Each activation runs a search. Form_Load itself only sets defaults, and its handler calls
    ''' return before searching, so this is where the list is first filled.
    ''' </summary>
    Private Sub Form_Activate() Handles MyBase.Activate
        cmdBusca_Click()
    End Sub
    ''' <summary>
    ''' Positions the form, connects oMte and oTpPess to I_Db, sets the default options, reads the
    ''' block size from the registry and fills the branch and type combos, all with lfLoading at -1
    ''' so that no handler searches. It then shows the form, clears the person panel through
    ''' sMostraTela(2), clears lfLoading and records an audit entry. Any error shows a message and
    ''' unloads the form.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        ' 01005: Evento
        On Error GoTo HandleError
        ' 01010:
        Dim fsTamBloco As String = "     "
        ' 01015:
        Left = 45
        Top = 45
        Call CRTBAR1.CR_MostraTitulo(gfMostraTitulo)
        ' 01020:
        Call CRTBAR1.CR_SetBarra("002")
        ' 01125:
        oMte.BD = I_Db
        oTpPess.BD = I_Db
        ' From here until the form has been shown, lfLoading at -1 keeps the option and combo
        ' handlers from resetting or searching.
        lfLoading = -1
        ' 01030:
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' 01035:
        optPessExc(0).Value = True
        ' Position 0 is the first-number mode. liModoBusca itself starts at 0, and only
        ' optBusca_Click changes it.
        optBusca(0).Value = True
        optArgNome(0).Value = True
        iTipoBusca = 0
        lblArgIni.Caption = ""
        ' Called directly so that E_colCandidato and the title follow optPessExc(0). With
        ' lfLoading at -1 it returns after clearing the list, without searching.
        Call optPessExc_Click(0)
        ' Crt111 Carrega o tamanho do Bloco da Busca
        With oRegistry
            .CR_HKEY = CType(1, CRRegMgr80.crEnumTipoHKEY)
            .CR_PermanentKey = "SOFTWARE"
            ' The subkey is built from I_sVersao under HKEY type 1 and the SOFTWARE key.
            .CR_SubKey = "Mitadex\" & I_sVersao
            ' The block size comes from the registry value Opcoes\TamBlocoBusca under
            ' Mitadex\I_sVersao. Anything non-numeric falls back to 100. It is not capped here;
            ' the search handlers cap it at 30000.
            fsTamBloco = .CR_LeValor("Opcoes", "TamBlocoBusca")
            If Not IsNumeric6(fsTamBloco) Then
                fsTamBloco = "100"
            End If
            ' 01010:
            txQuantos.Text = Val(fsTamBloco)
            If Not IsNumeric6(txQuantos.Text) Then
                txQuantos.Text = 100
            End If
            ' 01010:
        End With
        ' If filling the combos raises their Click handlers, those handlers return before
        ' resetting or searching, but cbTpPess_Click still copies the type values into the E_col
        ' variables first.
        Call CR_sCarregaFiliais(cbFilial, 0)
        ' 01040:
        Call CR_sCarregaTpPess(cbTpPess, 2)
        ' 01045:
        Call Show()
        ' 01050:
        Me.Refresh()
        ' 01055:
        DoEvents6()
        ' 01060:
        Call sMostraTela(2)
        ' 01065:
        lfLoading = 0
        ' 01070:
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' 01075:
        Call oAudit.CR_Registra("Cadastro de Colaboradores e Candidatos - Exclusor")
        ' 01080:
        Exit Sub
        ' 01085:
HandleError:
        ' 01090:
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' 01095:
        Call MsgBox6("(" & CStr(Err.Number) & ")-" & Err.Description, MsgBoxStyle.Critical, "Busca")
        ' 01100:
        Call Unload6(Me)
        ' 01105:
    End Sub
    ''' <summary>
    ''' Also unloads EXC_Exclusao and clears both the I_Db reference and the EXC_PessAcesso default
    ''' instance. Resume Next lets each step run even when an earlier one fails.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next
        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' 01005:
        Call Unload6(My.Forms.EXC_Exclusao)
        ' 01010:
        I_Db = Nothing
        ' 01015:
        My.Forms.EXC_PessAcesso = Nothing
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' 01020:
    End Sub
    ''' <summary>
    ''' Only child nodes act. The node Tag becomes E_colCodPessoa, and the text is split at its
    ''' first hyphen, so "1500-NAME" gives 1500 and NAME. After the person is shown, EXC_Exclusao
    ''' opens modally. When it returns with E_fHouveExclusao True, the block is reloaded from the
    ''' same start. Under Resume Next a failing step is skipped instead of ending the handler.
    ''' </summary>
    Private Sub LWMatr_NodeClick(ByVal Node As VBLibrary.VB6Node)
        ' 00000
        On Error Resume Next
        ' 00005:
        If Node.Parent Is Nothing Then
            Exit Sub
        End If
        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        E_colCodPessoa = Node.Tag
        Dim j As Short = InStr(Node.Text, "-")
        txMatric.Text = Strings.Left(Node.Text, j - 1)
        txNome.Text = Mid(Node.Text, j + 1)
        E_colNroMatric = CInt(txMatric.Text)
        Call sMostraTela(0)
        ' 02010:
        My.Forms.EXC_Exclusao.Show(1)
        ' The same 30000 cap as the search buttons, applied before the possible reload so that the
        ' CShort conversion in o_CarregaMatriculas stays in range.
        If Not IsNumeric6(txQuantos.Text) Then
            ' 02025:
            txQuantos.Text = 30000
            ' 02030:
        ElseIf Val(txQuantos.Text) > 30000 Then
            ' 02035:
            txQuantos.Text = 30000
            ' 02040:
        End If
        ' 02045:
        If E_fHouveExclusao Then
            ' 02015:
            Call o_CarregaMatriculas()
            ' 02020:
        End If
        ' 02025:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
    ''' <summary>
    ''' Sets the toolbar pattern "001" while at least one row is selected and "002" otherwise, the
    ''' same "002" that Form_Load sets.
    ''' </summary>
    Private Sub lstPessoa_Click() Handles lstPessoa.Click
        If lstPessoa.SelCount > 0 Then
            CRTBAR1.CR_SetBarra("001")
        Else
            CRTBAR1.CR_SetBarra("002")
        End If
    End Sub

    ''' <summary>
    ''' Changing the order reloads with the current start mode. In mode 1 this moves on to the block
    ''' after llMatrF instead of reading the current block again in the new order.
    ''' </summary>
    Private Sub opOrdem_Click(ByRef Index As Short)
        ' 02500: Evento
        If fSetMatriculas(liModoBusca) Then
            ' 02505:
            If Not IsNumeric6(txQuantos.Text) Then
                ' 02510:
                txQuantos.Text = 30000
                ' 02515:
            ElseIf Val(txQuantos.Text) > 30000 Then
                ' 02520:
                txQuantos.Text = 30000
                ' 02525:
            End If
            ' 02530:
            Call o_CarregaMatriculas()
            ' 02535:
        End If
        ' 02540:
    End Sub
    ''' <summary>
    ''' The next name search passes this value to MontaSetAlfa; nothing is reloaded here.
    ''' </summary>
    Private Sub optArgNome_Click(ByRef Index As Short)
        ' 03925
        ' 03930:
        If optArgNome(0).Value Then
            ' 03935:
            iModoNome = 0
            ' 03940:
        Else
            ' 03945:
            iModoNome = 1
            ' 03950:
        End If
    End Sub
    ''' <summary>
    ''' Only records the mode for the next search; nothing is reloaded here.
    ''' </summary>
    Private Sub optBusca_Click(ByRef Index As Short)
        ' 01600: Evento
        If optBusca(0).Value Then
            ' 01605:
            liModoBusca = 0
            ' 01610:
        ElseIf optBusca(1).Value Then
            ' 01615:
            liModoBusca = 1
            ' 01620:
        Else
            ' 01625:
            liModoBusca = 2
            ' 01630:
        End If
        ' 01635:
    End Sub
    ''' <summary>
    ''' Sets E_colCandidato from 0 to 3 by the checked position, titles the form, and clears the
    ''' list and person fields. Outside Form_Load it then prepares the start number and reloads.
    ''' E_colCandidato 0 is also the only value for which sMostraTela looks up the person's
    ''' situation.
    ''' </summary>
    Private Sub optPessExc_Click(ByRef Index As Short)
        ' 03300: Evento
        If optPessExc(0).Value Then
            ' 03305:
            E_colCandidato = 0
            ' 03310:
            lblTitulo.Caption = "Cadastro de Colaboradores"
            ' 03315:
        ElseIf optPessExc(1).Value Then
            ' 03320:
            E_colCandidato = 1
            ' 03325:
            lblTitulo.Caption = "Cadastro de Candidatos"
            ' 03330:
        ElseIf optPessExc(2).Value Then
            ' 03335:
            E_colCandidato = 2
            ' 03340:
            lblTitulo.Caption = "Cadastro de Colaboradores em Aprovação"
            ' 03345:
        ElseIf optPessExc(3).Value Then
            ' 03350:
            E_colCandidato = 3
            ' 03355:
            lblTitulo.Caption = "Cadastro de Colaboradores Reprovados"
            ' 03360:
        End If
        ' 03365:
        lstPessoa.Clear()
        ' 03370:
        txMatric.Text = ""
        ' 03375:
        txNome.Text = ""
        ' 03380:
        If lfLoading = -1 Then
            ' 03385:
            Exit Sub
            ' 03390:
        End If
        ' 03395:
        If fSetMatriculas(liModoBusca) Then
            ' 03400:
            If Not IsNumeric6(txQuantos.Text) Then
                ' 03405:
                txQuantos.Text = 30000
                ' 03410:
            ElseIf Val(txQuantos.Text) > 30000 Then
                ' 03415:
                txQuantos.Text = 30000
                ' 03420:
            End If
            ' 03425:
            Call o_CarregaMatriculas()
            ' 03430:
        End If
        ' 03435:
    End Sub
    ''' <summary>
    ''' Tab 1 selects search by registration number and tab 2 search by name; tab 0 leaves
    ''' iTipoBusca unchanged.
    ''' </summary>
    Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
        ' 01500: Evento
        If SSTab1.Tab = 1 Then
            ' 01505:
            iTipoBusca = 0
            ' 01510:
        ElseIf SSTab1.Tab = 2 Then
            iTipoBusca = 1
            ' 01520:
        End If
        ' 01525:
    End Sub
    ''' <summary>
    ''' Setting KeyAscii to 0 discards the key, so none of these nine characters is typed into the
    ''' name argument.
    ''' </summary>
    Private Sub txArgumento_KeyPress(ByRef KeyAscii As Short) Handles txArgumento.KeyPress
        Dim ls_Char As Object
        ls_Char = VBLibrary.VB6VariantMethods.Chr6(KeyAscii)
        If ls_Char = "," OrElse ls_Char = ";" OrElse ls_Char = "*" OrElse ls_Char = "%" OrElse ls_Char = "\" OrElse ls_Char = "|" OrElse ls_Char = "#" OrElse ls_Char = "_" OrElse ls_Char = "&" Then
            ' Two beeps mark the rejected key.
            Beep()
            ' 02370:
            Beep()
            ' 02375:
            KeyAscii = 0
            ' 02380:
        End If
        ' 02385:
    End Sub
    Private Sub txQuantos_Change() Handles txQuantos.Change
        ' 01000: Evento
        Dim fsTemp As String

        On Error Resume Next
        ' 01005:
        fsTemp = txQuantos.Text
    End Sub
    ''' <summary>
    ''' Hiding the list while every row changes avoids a repaint for each row. On an empty list the
    ''' loop does nothing and ListIndex is left alone.
    ''' </summary>
    Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6ListBox, ByRef pSel As Boolean)
        ' (a) Descrição: Marca/Desmarca todos itens da Listbox - é usada quando do click do mouse no botão de "marcar/desmarcar todos"
        ' (e) Entrada  : pList
        ' (e)            pSel - se .T., marca; se .F., desmarca
        ' (s) Saída    : N/A
        ' (r) Uso      : CR_EXC_PessAcesso, CR_EMA_AvisoEmail
        ' 01000:
        pList.Visible = False
        ' 01005:
        Dim fiCont As Short
        ' 01010:
        For fiCont = 0 To pList.ListCount - 1
            ' 01015:
            pList.Selected(fiCont) = pSel
            ' 01020:
        Next fiCont
        ' 01025:
        pList.Visible = True
        ' 01030:
        ' Faz com que seja exibido o selecionado para o scroll ir até o seleção na List
        ' 01035:
        If pList.ListCount > 0 Then
            ' 01040:
            pList.ListIndex = 0
            ' 01045:
        End If
        ' 01050:
    End Sub
End Class
#Enable Warning BC42016 ' Conversão de "Double" para "Integer".
