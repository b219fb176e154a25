' Compares the software-house contact data held in the eSocial branch parameters with the rows
' already stored in ESO_S1000_TAB_EMPR_SHOUSE, and prepares this form's text fields.
' sComparaSHouseS1000 walks the parameter set and fills oEsoS1000SH from it, one group at a time.
' For each group it looks for an identical stored row, then checks that the number of groups it
' looked up equals the number of rows saved at the most recent generation date and time. Its
' return value and oEsoS1000SH.ChaveAlteracao ("1" or "0") report the outcome. sDefineTamCampo and
' sLimpaCampos index the txcampo and txeCampo control arrays built in InitializeComponents, so
' those arrays must exist before either is called.
Option Strict Off
Option Explicit On
Imports VBLibrary

Partial Friend Class f77ESOS1000TabInfEmpregador
	Inherits VBLibrary.VB6Form
	
    Dim midEvento As String = ""
    ''' <summary>
    ''' Supplies the DataGeracao and HoraGeracao copied onto each software-house group during the
    ''' comparison, so it must hold them before sComparaSHouseS1000 runs.
    ''' </summary>
    Dim oEsoS1000 As New o77ESOS1000EMPRESA
    ''' <summary>
    ''' Cursor over the branch parameters: MontaSet opens it, LeProximo advances it, and a Retorno
    ''' of zero means a record is current.
    ''' </summary>
    Dim oParFilSHouse As New o77ParEsoFilSHouse
    ''' <summary>
    ''' Receives one software-house group at a time from the parameters; its ChaveAlteracao ends up
    ''' "1" when a difference was found and "0" otherwise.
    ''' </summary>
    Dim oEsoS1000SH As New o77ESOS1000EmpSH
    Dim oFilial As New o76Filial
    ''' <summary>
    ''' Public so other code can reach it; the reference is released in Form_Unload.
    ''' </summary>
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    Dim oParFil As New o77ParametroFilialEsocial
    Dim lsUsrPrivInd As String = ""
    Dim sRazaoSocial As String = ""
    Dim sTipoEmpresa As String = ""
    Dim nrCertificado As String = ""
    Dim nrProtRenovacao As String = ""
    Dim nomeContato As String = ""
    Dim cpfContato As String = ""
    Dim foneFixoContato As String = ""
    Dim foneCelularContato As String = ""
    Dim emailContato As String = ""
    Dim indSocioOstensivo As String = ""
    Dim nrSiafi As String = ""
    Dim indRPPS As String = ""
    Dim ufEnteFed As String = ""
    Dim codMunic As String = ""

    Dim HnomeRazao As String = ""
    Dim HtpProcessoFap As String = ""
    Dim HnrProcessoFap As String = ""
    Dim HsiglaMin As String = ""
    Dim HnrCertificado As String = ""
    Dim HnrProtRenovacao As String = ""
    Dim HnomeContato As String = ""
    Dim HcpfContato As String = ""
    Dim HfoneFixoContato As String = ""
    Dim HfoneCelularContato As String = ""
    Dim HemailContato As String = ""
    Dim HindSocioOstensivo As String = ""
    Dim HnrSiafi As String = ""
    Dim HindRPPS As String = ""
    Dim HufEnteFed As String = ""
    Dim HcodMunic As String = ""
    Dim SHHoraGeracao As String = ""
    Dim SHCodEmpresa As String = ""
    Dim SHcnpjSoftwareHouse As String = ""
    Dim SHnomeRazaoSH As String = ""
    Dim SHnomeContatoSH As String = ""
    Dim SHtelefoneSH As String = ""
    Dim SHemailSH As String = ""
    Dim SHChaveAlteracao As String = ""


    Dim nmEnte As String = ""
    Dim cnpjEFR As String = ""
    Dim ideEFR As String = ""
    Dim ideMinLei As String = ""
    Dim nrRegEtt As String = ""
    Dim indEtt As String = ""
    Dim indEntEd As String = ""

    Dim HnmEnte As String = ""
    Dim HcnpjEFR As String = ""
    Dim HideEFR As String = ""
    Dim HideMinLei As String = ""
    Dim HnrRegEtt As String = ""
    Dim HindEtt As String = ""
    Dim HindEntEd As String = ""

#Region "Windows Form Designer generated code "
	''' <summary>
	''' The base constructor runs first, then InitializeComponents creates the controls and groups
	''' them into the txcampo, txeCampo and Label1 arrays that the other methods index.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
        InitializeComponents()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The Finally block makes the base class dispose even if disposing the component list
        ' throws.
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
	'Required by the Windows Form Designer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        txcampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {Me.txcampo_048, Me.txcampo_047, Me.txcampo_046, Me.txcampo_045, Me.txcampo_044, Me.txcampo_020, Me.txcampo_038, Me.txcampo_030, Me.txcampo_049, Me.txcampo_029, Me.txcampo_028, Me.txcampo_042, Me.txcampo_041, Me.txcampo_040, Me.txcampo_026, Me.txcampo_023, Me.txcampo_022, Me.txcampo_021, Me.txcampo_005, Me.txcampo_006, Me.txcampo_007, Me.txcampo_027, Me.txcampo_025, Me.txcampo_024, Me.txcampo_032, Me.txcampo_033, Me.txcampo_031, Me.txcampo_043, Me.txcampo_013, Me.txcampo_011, Me.txcampo_012, Me.txcampo_039, Me.txcampo_037, Me.txcampo_036, Me.txcampo_035, Me.txcampo_034, Me.txcampo_019, Me.txcampo_017, Me.txcampo_018, Me.txcampo_016, Me.txcampo_015, Me.txcampo_014, Me.txcampo_010, Me.txcampo_009, Me.txcampo_008, Me.txcampo_004, Me.txcampo_003, Me.txcampo_002, Me.txcampo_001, Me.txcampo_000})
        txeCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)(New VBLibrary.VB6MaskEdBox() {Me.txeCampo_006, Me.txeCampo_007, Me.txeCampo_004, Me.txeCampo_005, Me.txeCampo_002, Me.txeCampo_003, Me.txeCampo_000, Me.txeCampo_001})
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Me.Label1_002, Me.Label1_009, Me.Label1_001, Me.Label1_008, Me.Label1_007, Me.Label1_000})
        ObjectIsInitializing = False
    End Sub
#End Region

    ''' <summary>
    ''' Returns True when the parameters differ from what is stored. Once True it is never reset,
    ''' because each later assignment is guarded by a check for False. On a failed SQL translation
    ''' the function returns early with the value set so far.
    ''' </summary>
    Private Function sComparaSHouseS1000() As Boolean

        Dim sSql As String = ""
        Dim oRs As ADODB.Recordset
        Dim LeProx As Short
        Dim iLeitura As Integer
        Dim vDataGeracao As Object
        Dim vHoraGeracao As Object
        Dim iConta As Integer

        ' Any runtime error jumps to ErrorHandler, which may resume at the following statement.
        On Error GoTo ErrorHandler
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        sComparaSHouseS1000 = False

        With oParFilSHouse
            .FilCodEmpresa = HSIS.CodEmpresa
            ' The branch number is the numeric value of the company's first eSocial parameter; Val
            ' yields 0 when that text does not start with a number.
            .FilNroFilial = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
            .MontaSet(True)
            ' A non-zero Retorno from MontaSet means no parameter record could be positioned, so
            ' the function ends with False without querying the table.
            If .Retorno <> 0 Then
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If
            iConta = 0
            ' The inner loop of up to five reads only groups the records; the outer loop runs
            ' until Retorno turns non-zero, so each parameter record is read once. Sequence
            ' numbers 10 to 40 only stage values and 50 triggers the lookup. Sequence 50 must
            ' therefore come after the other four of its group, or the comparison uses values left
            ' from the previous group.
            Do While .Retorno = 0
                For iLeitura = 1 To 5
                    If .Retorno <> 0 Then Exit For
                    If .FilNroSequencial = 10 Then
                        oEsoS1000SH.cnpjSoftwareHouse = .FilConteudoParam
                    End If
                    If .FilNroSequencial = 20 Then
                        oEsoS1000SH.nomeRazaoSH = .FilConteudoParam
                    End If
                    If .FilNroSequencial = 30 Then
                        oEsoS1000SH.nomeContatoSH = .FilConteudoParam
                    End If
                    If .FilNroSequencial = 40 Then
                        oEsoS1000SH.telefoneSH = .FilConteudoParam
                    End If
                    If .FilNroSequencial = 50 Then
                        oEsoS1000SH.emailSH = .FilConteudoParam
                        ' Keys come from the current parameter record, while the generation date
                        ' and time come from oEsoS1000, not from the parameters.
                        oEsoS1000SH.CodEmpresa = .FilCodEmpresa
                        oEsoS1000SH.NroFilial = .FilNroFilial
                        oEsoS1000SH.NroOcorrencia = .FilNroDetalhe
                        oEsoS1000SH.DataGeracao = oEsoS1000.DataGeracao
                        oEsoS1000SH.HoraGeracao = oEsoS1000.HoraGeracao
                        ' The stored-row query runs only when BuscaChave returns False; groups for
                        ' which it returns True add nothing to iConta.
                        If Not oEsoS1000SH.BuscaChave Then
                            sSql = ""
                            ' Values are embedded with markers ($[...] around text, % before the
                            ' numeric keys) that CR_Traduz turns into the statement read back from
                            ' CR_SQLGerado. Every software-house column must match, so a change in
                            ' any one field makes the lookup return no row.
                            sSql = sSql & " SELECT * FROM ESO_S1000_TAB_EMPR_SHOUSE"
                            sSql = sSql & " WHERE "
                            sSql = sSql & " CodEmpresa = $[" & oEsoS1000SH.CodEmpresa & "]"
                            sSql = sSql & " AND NroFilial = %" & oEsoS1000SH.NroFilial
                            sSql = sSql & " AND NroOcorrencia = %" & oEsoS1000SH.NroOcorrencia
                            sSql = sSql & " AND cnpjSoftwareHouse = $[" & oEsoS1000SH.cnpjSoftwareHouse & "]"
                            sSql = sSql & " AND nomeRazaoSH = $[" & oEsoS1000SH.nomeRazaoSH & "]"
                            sSql = sSql & " AND nomeContatoSH = $[" & oEsoS1000SH.nomeContatoSH & "]"
                            sSql = sSql & " AND telefoneSH = $[" & oEsoS1000SH.telefoneSH & "]"
                            sSql = sSql & " AND emailSH = $[" & oEsoS1000SH.emailSH & "]"
                            With oSQL
                                If .CR_Traduz(sSql, False) Then
                                    oRs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                Else
                                    LeProx = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                    Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                    Exit Function
                                End If
                            End With

                            If sComparaSHouseS1000 = False Then
                                ' An empty result means no stored row has exactly these values;
                                ' for example, if only the e-mail changed, EOF is True and the
                                ' result becomes True with ChaveAlteracao "1".
                                If oRs.EOF Then
                                    sComparaSHouseS1000 = True
                                    oEsoS1000SH.ChaveAlteracao = "1"
                                Else
                                    sComparaSHouseS1000 = False
                                    oEsoS1000SH.ChaveAlteracao = "0"
                                End If
                            End If
                            oRs.Close()
                            ' Counts the groups looked up, for comparison with the stored row
                            ' count below.
                            iConta += 1
                        End If
                    End If
                    ' Advances on every pass, whether or not the sequence number matched, so
                    ' records with other sequence numbers are simply skipped.
                    .LeProximo()
                Next
            Loop
        End With

        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_S1000_TAB_EMPR_SHOUSE"
        ' Descending order puts the latest generation first; only that first row's date and time
        ' are kept.
        sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC  "
        With oSQL
            If .CR_Traduz(sSql, False) Then
                oRs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
            Else
                LeProx = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If
        End With
        vDataGeracao = VB6VariantMethods.Null6
        vHoraGeracao = VB6VariantMethods.Null6
        If oRs.EOF = False Then
            vDataGeracao = oRs.Fields("DataGeracao").Value
            vHoraGeracao = oRs.Fields("HoraGeracao").Value
        End If
        oRs.Close()

        ' An empty table leaves both values Null and skips the count check, so the result stays as
        ' the lookup loop left it.
        If Not VB6VariantMethods.IsNull6(vDataGeracao) And Not VB6VariantMethods.IsNull6(vHoraGeracao) Then
            sSql = ""
            sSql = sSql & " SELECT COUNT(DataGeracao) AS CAMPO FROM ESO_S1000_TAB_EMPR_SHOUSE "
            sSql = sSql & " WHERE "
            ' The date is embedded after the @ marker and the time as text, for CR_Traduz to
            ' translate like the queries above.
            sSql = sSql & " DataGeracao = @" & vDataGeracao
            sSql = sSql & " AND HoraGeracao =$[" & vHoraGeracao & "]"
            With oSQL
                If .CR_Traduz(sSql, False) Then
                    oRs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                Else
                    LeProx = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Function
                End If
            End With
            If sComparaSHouseS1000 = False Then
                If oRs.EOF = False Then
                    ' This catches groups removed from the parameters. For example, two groups
                    ' looked up but three rows saved at the latest date and time gives 2 <> 3, so
                    ' the result becomes True even though each lookup found its row.
                    If iConta <> oRs.Fields("campo").Value Then
                        sComparaSHouseS1000 = True
                        oEsoS1000SH.ChaveAlteracao = "1"
                    Else
                        sComparaSHouseS1000 = False
                        oEsoS1000SH.ChaveAlteracao = "0"
                    End If
                End If
            End If
            oRs.Close()
        End If

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Function
' CR_TrataErros decides the outcome: a return of 5 resumes at the statement after the failing one,
' and anything else restores the cursor and leaves with the value set so far.
ErrorHandler:
        'Resume vamos tratar e tentar resolver o problema!
        LeProx = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
        If LeProx = 5 Then
            Resume Next
        End If
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Function

    Private Sub txCampo_DblClick(ByRef Index As Short)

        ' Only field 10 reacts. Its trimmed text is passed as CR_IdEvento and the summary panel
        ' opens modeless (Show with 0), so this form stays usable.
        If Index = 10 Then
            If txcampo.Item(10).Text <> "" Then
                f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(txcampo.Item(10).Text)
                f77ESOPainelComunicacaoResumo.Show(0, Nothing)
            End If
        End If
    End Sub

    Private Sub txeCompet_Change() Handles txeCompet.Change
        ' Reloads the list on every change of the competence mask, including each keystroke.
        Call sCarregaLista()
    End Sub

    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        ' Selecting the first seven characters on entry lets typing overwrite the existing value.
        txeCompet.SelStart = 0
        txeCompet.SelLength = 7
    End Sub

    Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError
        ' Severity 16 and the "Picklist" origin label the error, and the cursor is reset to the
        ' default afterwards.
        CR77Lib.oErr.CR_TrataErros(CodErro, Descricao, 16, "Picklist")
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub


    ''' <summary>
    ''' Indexes not set here (0 to 4, 8, 20, 23 to 30, 38, 40 and 44 to 48) keep their designer
    ''' lengths. Field 10 allows 36 characters, the same field whose text the double-click handler
    ''' passes on.
    ''' </summary>
    Public Sub sDefineTamCampo()

        txcampo.Item(5).MaxLength = 1
        txcampo.Item(6).MaxLength = 1
        txcampo.Item(7).MaxLength = 1

        txcampo.Item(9).MaxLength = 11
        txcampo.Item(10).MaxLength = 36
        txcampo.Item(11).MaxLength = 1
        txcampo.Item(12).MaxLength = 1
        txcampo.Item(13).MaxLength = 1
        txcampo.Item(14).MaxLength = 20
        txcampo.Item(15).MaxLength = 1
        txcampo.Item(16).MaxLength = 14
        txcampo.Item(17).MaxLength = 80
        txcampo.Item(18).MaxLength = 2
        txcampo.Item(19).MaxLength = 4
        txcampo.Item(21).MaxLength = 1
        txcampo.Item(22).MaxLength = 1

        '--OCF - CONTÁBIL--'
        txcampo.Item(31).MaxLength = 40
        txcampo.Item(32).MaxLength = 40
        txcampo.Item(33).MaxLength = 5
        txcampo.Item(34).MaxLength = 80
        txcampo.Item(35).MaxLength = 11
        txcampo.Item(36).MaxLength = 12
        txcampo.Item(37).MaxLength = 12
        txcampo.Item(39).MaxLength = 60
        txcampo.Item(42).MaxLength = 1
        txcampo.Item(43).MaxLength = 40
        txcampo.Item(41).MaxLength = 1

        '--Qualificação de Pessoas Físicas--'
        txcampo.Item(49).MaxLength = 40


    End Sub

    Private Sub sLimpaCampos()

        Dim iConta As Short

        ' The bounds follow the array sizes: txcampo holds 50 controls (0 to 49) and txeCampo
        ' holds 8 (0 to 7), so the mask boxes are cleared in the same pass only while iConta is at
        ' most 7.
        For iConta = 0 To 49
            txcampo.Item(iConta).Text = ""
            txcampo.Item(iConta).BackColor = System.Drawing.SystemColors.Control
            txcampo.Item(iConta).FontBold = False
            If iConta <= 7 Then 'tab_indVigencia ate ocf_cbmed
                txeCampo.Item(iConta).Text = ""
                txeCampo.Item(iConta).BackColor = System.Drawing.SystemColors.Control
                txeCampo.Item(iConta).FontBold = False
            End If
        Next

        ' After everything is set to the Control colour, mask boxes 6 and 7 and text field 6 get
        ' the Window background instead, which sets them apart from the other fields.
        txeCampo.Item(6).BackColor = System.Drawing.SystemColors.Window
        txeCampo.Item(6).FontBold = False
        txeCampo.Item(7).BackColor = System.Drawing.SystemColors.Window
        txeCampo.Item(7).FontBold = False
        txcampo.Item(6).BackColor = System.Drawing.SystemColors.Window
        txcampo.Item(6).FontBold = False
        Me.frmSH.BackColor = System.Drawing.SystemColors.Control

    End Sub

    ''' <summary>
    ''' Clears the event id and drops the company manager reference when the form closes.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        midEvento = ""
        oEmp = Nothing
    End Sub

End Class
