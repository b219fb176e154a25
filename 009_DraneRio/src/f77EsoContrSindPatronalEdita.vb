' Edits one union employer-contribution record for eSocial, located by company, branch,
' competence, payment date and sequence number. The caller sets the CR_ properties before the form
' loads. Form_Load fills the contribution-type combo and reads the CNPJ mask, then either opens an
' empty record with the date editable (mode 1) or loads an existing one through sMostraTela. The
' lfLoading flag keeps programmatic fills from enabling Save. Saving validates the fields, uses
' BuscaChave to choose between insert and edit, writes an audit entry on success and passes the
' "S-1300" code to CR_f77CtrGerEventoAlt.
Imports VBLibrary.VB6Methods

Friend Class f77EsoContrSindPatronalEdita
	Inherits VBLibrary.VB6Form
    '---------------------------------------------------------------------------------------
    ' Form      : f77EsoContrSindPatronalEdita
    ' Data      : 08 de Março de 2013
    ' Propósito : Manutenção Imposto Sindical Patronal - eSocial
    '---------------------------------------------------------------------------------------

    '------------------------------------------------
    'Objetos de criticas e tratamentos referente às tabelas
    '------------------------------------------------
    Private oEsoContrSindPatr As o77EsoContrSindPatr = New o77EsoContrSindPatr
    '------------------------------------------------
    'Definição de variáveis locais
    '------------------------------------------------
    Private lfLoading As Boolean
    Private mCodGPS As Short
    Private mDenGps As String = ""
    ''' <summary>
    ''' Operation mode set by the caller: 1 opens a blank record with the payment date editable; any
    ''' other value loads the record given by the key fields below.
    ''' </summary>
    Private mModoOperacao As Short
    Private mtpInscricao As Short
    Private mnrInscricao As String = ""
    Private mSerie As String = ""
    Private mNumDocto As String = ""
    Private mNroFilial As Short
    ''' <summary>
    ''' Competence as an integer; Form_Load displays it with the "####\/##" pattern, so 123456 shows
    ''' as "1234/56".
    ''' </summary>
    Private mCompetencia As Integer
    Private mDtRecolhCS As String
    ''' <summary>
    ''' Sequence that, together with branch, competence and payment date, identifies the record read
    ''' by sMostraTela.
    ''' </summary>
    Private mNroSeq As Integer
    ''' <summary>
    ''' Display format for the CNPJ field, filled by CR_fGetMascEdicao in Form_Load and applied
    ''' whenever the field is not being edited.
    ''' </summary>
    Private CGCFormat As String = ""
    ''' <summary>
    ''' Edit mask for the CNPJ field, applied only while the field has focus.
    ''' </summary>
    Private CGCMask As String = ""

#Region "Coloca Set"

    ''' <summary>
    ''' These write-only setters only store values; they must be set before the form loads, because
    ''' Form_Load and sMostraTela read the stored fields.
    ''' </summary>
    Public WriteOnly Property CR_Competencia() As Integer
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property
    Public WriteOnly Property CR_DtRecolhCS() As String
        Set(ByVal Value As String)
            mDtRecolhCS = Value
        End Set
    End Property
    Public WriteOnly Property CR_NroFilial() As Short
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property
    Public WriteOnly Property CR_NroSeq() As Short
        Set(ByVal Value As Short)
            mNroSeq = Value
        End Set
    End Property
    Public WriteOnly Property CR_ModoOperacao() As Short
        Set(ByVal Value As Short)
            mModoOperacao = Value
        End Set
    End Property

#End Region

#Region "Métodos auxiliares"

    '---------------------------------------------------------------------------------------
    ' Procedimento : sMostraTela
    ' Data      : 08 de Março de 2013
    ' Propósito : Mostra na tela o conteúdo da tabela de Contribuição Sindical Patronal.
    '---------------------------------------------------------------------------------------
    '
    Private Sub sMostraTela()

        ' Raised so the Change events fired by filling the controls below do not switch the
        ' toolbar to its save state.
        lfLoading = True
        With oEsoContrSindPatr
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = mNroFilial
            .Competencia = mCompetencia
            .DtRecolhCS = mDtRecolhCS
            .NroSeq = mNroSeq
            ' MontaSet reads the record for the key set above. Controls are filled only when
            ' Retorno is 0; otherwise they keep the defaults from Form_Load.
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                txedtRecolhCS.Text = .DtRecolhCS
                txNroSeq.Text = .NroSeq
                ' The mask is cleared and the format restored before the text is assigned, so the
                ' stored CNPJ shows formatted and not inside the edit mask.
                txeCnpjSindic.Mask = ""
                txeCnpjSindic.Format = CGCFormat
                txeCnpjSindic.Text = .CnpjSindic
                txNomeSindic.Text = .NomeSindic
                ' Maps type codes 1 to 4 to list positions 0 to 3, matching the order in which
                ' Form_Load adds the items. Any other code leaves the combo on position 0.
                Select Case .TpContribSind
                    Case 1
                        cbTpContribSind.ListIndex = 0
                    Case 2
                        cbTpContribSind.ListIndex = 1
                    Case 3
                        cbTpContribSind.ListIndex = 2
                    Case 4
                        cbTpContribSind.ListIndex = 3
                End Select
                ' Format6 uses locale separators, so with a comma decimal separator 1234.5
                ' displays as "1.234,50".
                txVlrContribSind.Text = Format6(.VlrContribSind, "###,###,###,##0.00")
                txVlrEncContribSind.Text = Format6(.VlrEncContrSind, "###,###,###,##0.00")
            End If
        End With
        ' The payment date was used as part of the key to read the record, so it is locked once a
        ' record is shown.
        txedtRecolhCS.Enabled = False
        lfLoading = False

    End Sub

#End Region

#Region "Quando Usuário marca qualquer controle que deprecia o Salvar."

    ''' <summary>
    ''' Each Change handler below ignores changes while lfLoading is set. Only user edits move the
    ''' toolbar from the "000220" state set at load to "000110".
    ''' </summary>
    Private Sub cbTpContribSind_Change() Handles cbTpContribSind.Change
        If Not (lfLoading) Then
            Me.CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub
    Private Sub txeCnpjSindic_Change() Handles txeCnpjSindic.Change
        If Not (lfLoading) Then
            Me.CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub
    Private Sub txedtRecolhCS_Change() Handles txedtRecolhCS.Change
        If Not (lfLoading) Then
            Me.CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub
    Private Sub txNomeSindic_Change() Handles txNomeSindic.Change
        If Not (lfLoading) Then
            Me.CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub
    Private Sub txVlrContribSind_Change() Handles txVlrContribSind.Change
        If Not (lfLoading) Then
            Me.CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub
    Private Sub txVlrEncContribSind_Change() Handles txVlrEncContribSind.Change
        If Not (lfLoading) Then
            Me.CRTBAR1.CR_SetBarra("000110")
        End If
    End Sub
#End Region

#Region "CRTBAR1_Clicado "
    '---------------------------------------------------------------------------------------
    ' Procedimento : CRTBAR1_Clicado
    ' Data      : 08 de Março de 2013
    ' Propósito : Processa saída ou grava e sai.
    '---------------------------------------------------------------------------------------
    '
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        ' Any runtime error jumps to TrataErro, which shows it and resumes at TrataSaida to
        ' restore the mouse pointer.
        On Error GoTo TrataErro

        Select Case button.Key
            '---------------------------------------------------------------------------------------
            Case "SAI"
                Me.Close()
                Exit Sub
                '---------------------------------------------------------------------------------------
            Case "SALVA"

                ' Checks run in order: date, CNPJ, name, then both values. The first failure shows
                ' message 24, focuses the offending field and stops the save.
                If Not (IsDate6(txedtRecolhCS.FormattedText)) Then
                    oErr.CR_Msg(24, 64, "Crítica")
                    txedtRecolhCS.SetFocus()
                    Exit Sub
                End If

                ' ClipText excludes the mask literals, so a CNPJ holding only mask punctuation
                ' counts as empty.
                If txeCnpjSindic.ClipText = "" Then
                    oErr.CR_Msg(24, 64, "Crítica")
                    txeCnpjSindic.SetFocus()
                    Exit Sub
                End If

                If txNomeSindic.Text = "" Then
                    oErr.CR_Msg(24, 64, "Crítica")
                    txNomeSindic.SetFocus()
                    Exit Sub
                End If

                ' A blank value becomes "0", so zero amounts pass IsNumeric6 and CDbl below
                ' instead of being rejected.
                If txVlrContribSind.Text = "" Then
                    txVlrContribSind.Text = "0"
                End If
                If txVlrEncContribSind.Text = "" Then
                    txVlrEncContribSind.Text = "0"
                End If
                If Not (IsNumeric6(txVlrContribSind.Text)) Then
                    oErr.CR_Msg(24, 64, "Crítica")
                    txVlrContribSind.SetFocus()
                    Exit Sub
                End If

                If Not (IsNumeric6(txVlrEncContribSind.Text)) Then
                    oErr.CR_Msg(24, 64, "Crítica")
                    txVlrEncContribSind.SetFocus()
                    Exit Sub
                End If

                With oEsoContrSindPatr
                    .CodEmpresa = HSIS.CodEmpresa
                    ' Key fields come from the shared competence, the branch passed in, the date
                    ' typed and the sequence shown, which ProximoRegistro fills for new records.
                    .Competencia = L_LIB.P_grpCompet
                    .NroFilial = Val(mNroFilial)
                    .DtRecolhCS = txedtRecolhCS.FormattedText
                    .NroSeq = txNroSeq.Text
                    ' The CNPJ is copied to the object first; afterwards the mask is dropped and
                    ' the format restored, so the field shows formatted after the save.
                    .CnpjSindic = txeCnpjSindic.Text
                    txeCnpjSindic.Mask = ""
                    txeCnpjSindic.Format = CGCFormat
                    .NomeSindic = txNomeSindic.Text
                    ' ItemData holds the code 1 to 4 stored in Form_Load, not the list position.
                    .TpContribSind = cbTpContribSind.ItemData(cbTpContribSind.ListIndex)
                    .VlrContribSind = CDbl(txVlrContribSind.Text)
                    .VlrEncContrSind = CDbl(txVlrEncContribSind.Text)

                    Dim lsOper As String
                    ' If the key already exists, Salva(2) updates it; otherwise Salva(1) inserts
                    ' it. lsOper records which one ran, for the audit text.
                    If .BuscaChave() Then
                        lsOper = "Edita"
                        .Salva(2)
                    Else
                        lsOper = "Inclui"
                        .Salva(1)
                    End If
                    ' A Retorno above 2 is shown as an error message with that code. Only 0 writes
                    ' the audit entry; 1 and 2 do neither.
                    If .Retorno > 2 Then
                        oErr.CR_Msg(.Retorno, 16, "Salva")
                    ElseIf .Retorno = 0 Then
                        ' The audit line joins operation, branch, competence, payment date and
                        ' sequence, e.g. ".../Inclui/Filial: 3 Compet.: 123456 ..." for a new
                        ' record in branch 3.
                        oAudit.CR_Registra("Contribuição Sindical Patronal-eSocial/" & lsOper & "/" & _
                        "Filial: " & mNroFilial & " Compet.: " & L_LIB.P_grpCompet & " Data Pagto.: " & txedtRecolhCS.FormattedText & " Nro.Seq.:" & _
                        txNroSeq.Text)
                        ' After a successful save, this simulates a click on the crExclui toolbar
                        ' button.
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crExclui)
                    End If
                    ' Called after every save attempt that reaches this point, whatever Retorno
                    ' was.
                    oModObj.CR_f77CtrGerEventoAlt("S-1300")

                End With

                '---------------------------------------------------------------------------------------
            Case "CANCELA"
                '---------------------------------------------------------------------------------------
                CRTBAR1.CR_SetBarra("000220")

        End Select

' Common exit point; it also runs after TrataErro has shown an error.
TrataSaida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' Shows the error number and description, then resumes at TrataSaida.
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume TrataSaida
        Resume

    End Sub
#End Region

#Region "Form_Load"
    '---------------------------------------------------------------------------------------
    ' Procedimento : Form_Load
    ' Data      : 08 de Março de 2013
    ' Propósito : Levanta o CRToolbar
    '---------------------------------------------------------------------------------------
    '
    Private Sub Form_Load() Handles MyBase.Load
        'set no icone
        Me.Icon = FMDI.Icon
        'centraliza form
        CR_s76CenterForm(Me)
        ' Reposiciona objetos
        CRTBAR1.CR_ModeloNovo = True

        ' Initial toolbar state, the same one Cancel restores. lfLoading stays raised while the
        ' controls are set up below.
        CRTBAR1.CR_SetBarra("000220")
        lfLoading = True

        ' Shows the branch number followed by the branch name looked up for the current company.
        lblFilial.Caption = mNroFilial & " - " & oModObj.CR_f77GetNomeFilial(HSIS.CodEmpresa, mNroFilial)
        lblCompet.Caption = Format6(mCompetencia, "####\/##")

        ' The data object needs the connection before any read, including ProximoRegistro and
        ' MontaSet.
        oEsoContrSindPatr.BDConexao = HSIS.BDConexao
        oEsoContrSindPatr.BDClasse = HSIS.BDClasse
        'inicializa combo com a Contribuição Sindical Patronal
        cbTpContribSind.Clear()
        ' Each item's ItemData equals the digit in its caption. sMostraTela maps codes to
        ' positions by this order, and the save reads the code back from ItemData.
        cbTpContribSind.AddItem("1-Contribuição Sindical Compulsória")
        cbTpContribSind.ItemData(cbTpContribSind.NewIndex) = 1
        cbTpContribSind.AddItem("2-Contribuição Associativa")
        cbTpContribSind.ItemData(cbTpContribSind.NewIndex) = 2
        cbTpContribSind.AddItem("3-Contribuição Assistencial")
        cbTpContribSind.ItemData(cbTpContribSind.NewIndex) = 3
        cbTpContribSind.AddItem("4-Contribuição Confederativa")
        cbTpContribSind.ItemData(cbTpContribSind.NewIndex) = 4
        cbTpContribSind.ListIndex = 0

        ' A result above 0 means the CNPJ mask could not be read. The form shows message 30, sets
        ' the toolbar to "0" and stops, leaving lfLoading raised and no record loaded.
        If oModObj.CR_fGetMascEdicao(4, "global", CGCMask, CGCFormat) > 0 Then
            oErr.CR_Msg(30, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        ' The field starts out showing the display format; GotFocus swaps in the edit mask.
        txeCnpjSindic.Format = CGCFormat

        lfLoading = False
        ' lfLoading is cleared first, but sMostraTela raises it again while it fills the controls.
        If mModoOperacao <> 1 Then
            sMostraTela()
        Else
            txedtRecolhCS.Enabled = True
        End If
    End Sub
#End Region

#Region "Form_Unload"
    '---------------------------------------------------------------------------------------
    ' Procedimento : Form_unload
    ' Data      : 08 de Março de 2013
    ' Propósito : terminar o form
    '---------------------------------------------------------------------------------------
    '
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Errors are ignored so the toolbar cleanup below is still attempted.
        On Error Resume Next

        ' The hourglass is set and then immediately replaced by the toolbar's own pointer.
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        Me.MousePointer = CRTBAR1.CR_MousePointer

        ' Releases the toolbar before the form goes away.
        CRTBAR1.CR_Destroy()

    End Sub
#End Region

#Region "txeCnpjSindic"
    '---------------------------------------------------------------------------------------
    ' Procedimentos de controle do txeCnpjSindic . Cnpj do Sindicato
    ' Data      : 08 de Março de 2013
    '---------------------------------------------------------------------------------------
    '
    Private Sub txeCnpjSindic_GotFocus() Handles txeCnpjSindic.GotFocus
        '---------------------------------------------------------------------------------------
        ' Procedimento : Gotfocus
        ' Data      : 08 de Março de 2013
        '---------------------------------------------------------------------------------------
        '
        txeCnpjSindic.Mask = CGCMask
        ' While the field is edited, the mask is on and the format is off. sMostraTela and the
        ' save restore the format.
        txeCnpjSindic.Format = ""

    End Sub
#End Region

#Region "txedtRecolhCS"
    '---------------------------------------------------------------------------------------
    ' Procedimentos de controle do txedtRecolhCS . Data do Recolhimento
    ' Data      : 08 de Março de 2013
    '---------------------------------------------------------------------------------------
    '
    Private Sub txeDtRecolhCS_KeyPress(ByRef KeyAscii As Short) Handles txedtRecolhCS.KeyPress
        '---------------------------------------------------------------------------------------
        ' Procedimento : KeyPress
        ' Data      : 08 de Março de 2013
        ' Propósito : Verifica se é uma data válida
        '---------------------------------------------------------------------------------------
        '
        On Error Resume Next
        ' Enter validates the date and fills the next sequence for this company, branch,
        ' competence and date. LostFocus repeats the same steps, so the sequence is set however
        ' the user leaves the field.
        If KeyAscii = 13 Then
            If Not (IsDate6(txedtRecolhCS.FormattedText)) Then
                oErr.CR_Msg(24, 64, "Crítica")
                txedtRecolhCS.SetFocus()
                Exit Sub
            End If

            With oEsoContrSindPatr
                .CodEmpresa = HSIS.CodEmpresa
                .NroFilial = mNroFilial
                .Competencia = mCompetencia
                .DtRecolhCS = txedtRecolhCS.FormattedText
                ' Because of On Error Resume Next, a failure here leaves the previous sequence
                ' text in place.
                txNroSeq.Text = .ProximoRegistro
            End With

        End If

    End Sub

    Private Sub txeDtRecolhCS_LostFocus() Handles txedtRecolhCS.LostFocus
        '---------------------------------------------------------------------------------------
        ' Procedimento : Lostfocus
        ' Data      : 08 de Março de 2013
        ' Propósito : sai do form quando validada
        '---------------------------------------------------------------------------------------
        '
        On Error Resume Next
        ' An invalid date shows message 24 and takes focus back, so the user cannot leave the
        ' field until the date is valid.
        If Not (IsDate6(txedtRecolhCS.FormattedText)) Then
            oErr.CR_Msg(24, 64, "Crítica")
            txedtRecolhCS.SetFocus()
            Exit Sub
        End If

        With oEsoContrSindPatr
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = mNroFilial
            .Competencia = mCompetencia
            .DtRecolhCS = txedtRecolhCS.FormattedText
            txNroSeq.Text = .ProximoRegistro
        End With

    End Sub
#End Region

#Region "txVlrContribSind"
    '---------------------------------------------------------------------------------------
    ' Procedimentos de controle do txVlrContribSind . Valor da Contribuição Sindical
    ' Data      : 08 de Março de 2013
    '---------------------------------------------------------------------------------------
    '
    Private Sub txVlrContribSind_GotFocus() Handles txVlrContribSind.GotFocus
        '---------------------------------------------------------------------------------------
        ' Procedimento : GotFocus
        ' Data      : 08 de Março de 2013
        ' Propósito : seleciona o conteúdo do campo
        '---------------------------------------------------------------------------------------
        '
        txVlrContribSind.SelStart = 0
        ' Selects the whole text so typing replaces the current value.
        txVlrContribSind.SelLength = Len6(txVlrContribSind.Text)

    End Sub
    Private Sub txVlrContribSind_KeyPress(ByRef KeyAscii As Short) Handles txVlrContribSind.KeyPress
        '---------------------------------------------------------------------------------------
        ' Procedimento : Keypress
        ' Data      : 08 de Março de 2013
        ' Propósito : foca se for numérico
        '---------------------------------------------------------------------------------------
        '
        If KeyAscii = 46 Then KeyAscii = 44

        ' A typed dot has already been turned into a comma (46 to 44) for the comma decimal
        ' separator. Enter then formats the value, but only if it is numeric.
        If KeyAscii = 13 Then
            If IsNumeric6(txVlrContribSind.Text) Then
                txVlrContribSind.Text = Format6(txVlrContribSind.Text, "###,###,###,##0.00")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Formats on every exit, so the saved text carries group separators; IsNumeric6 and CDbl parse
    ''' it again under the same locale when saving.
    ''' </summary>
    Private Sub txVlrContribSind_LostFocus() Handles txVlrContribSind.LostFocus
        '---------------------------------------------------------------------------------------
        ' Procedimento : LostFocus
        ' Data      : 08 de Março de 2013
        ' Propósito : formata
        '---------------------------------------------------------------------------------------
        '
        txVlrContribSind.Text = Format6(txVlrContribSind.Text, "###,###,###,##0.00")

    End Sub

#End Region

#Region "txVlrEncContribSind"
    '---------------------------------------------------------------------------------------
    ' Procedimentos de controle do txVlrEncContribSind. Valor dos Encargos s/Contribuição Sindical
    ' Data      : 08 de Março de 2013
    '---------------------------------------------------------------------------------------
    '
    Private Sub txVlrEncContribSind_GotFocus() Handles txVlrEncContribSind.GotFocus
        '---------------------------------------------------------------------------------------
        ' Procedimento : GotFocus
        ' Data      : 08 de Março de 2013
        ' Propósito : seleciona o conteúdo do campo
        '---------------------------------------------------------------------------------------
        '
        txVlrEncContribSind.SelStart = 0
        ' Selects the whole text so typing replaces the current value.
        txVlrEncContribSind.SelLength = Len6(txVlrEncContribSind.Text)

    End Sub
    Private Sub txVlrEncContribSind_KeyPress(ByRef KeyAscii As Short) Handles txVlrEncContribSind.KeyPress
        '---------------------------------------------------------------------------------------
        ' Procedimento : Keypress
        ' Data      : 08 de Março de 2013
        ' Propósito : foca se for numérico
        '---------------------------------------------------------------------------------------
        '
        If KeyAscii = 46 Then KeyAscii = 44

        ' Same handling as the contribution value: the dot becomes a comma, and Enter formats the
        ' value only if it is numeric.
        If KeyAscii = 13 Then
            If IsNumeric6(txVlrEncContribSind.Text) Then
                txVlrEncContribSind.Text = Format6(txVlrEncContribSind.Text, "###,###,###,##0.00")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Formats on every exit, just as the contribution value field does.
    ''' </summary>
    Private Sub txVlrEncContribSind_LostFocus() Handles txVlrEncContribSind.LostFocus
        '---------------------------------------------------------------------------------------
        ' Procedimento : LostFocus
        ' Data      : 08 de Março de 2013
        ' Propósito : formata
        '---------------------------------------------------------------------------------------
        '
        txVlrEncContribSind.Text = Format6(txVlrEncContribSind.Text, "###,###,###,##0.00")

    End Sub

#End Region

End Class
