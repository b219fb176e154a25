' Re-saves every S-1080 port-operator table record sharing a given generation date and time under
' a new generation stamp, applying the operation and validity dates typed on the form. The form
' fields hold the loaded records and supporting objects that the save code works through. After
' saving, it writes one audit entry, reloads the list and clears the entry fields.
Partial Class f77ESOS1080TabOperPortuarios
    Inherits VBLibrary.VB6Form

    Dim midEvento As String = ""
    Dim oEsoS1080 As New o77ESOS1080OperPort
    Dim lsUsrPrivInd As String = ""
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    Dim oParFil As New o77ParametroFilialEsocial
    Dim oFilial As New o76Filial
    Dim oGRPS As New oGRPS
    Dim sTipoEmpresa As String = ""
    Dim sNrInEmpresa As String = ""
    Dim HnrInscOperPortuario As String = ""

    'Exigido pelo Windows Form Designer


    Private Function fSalvaColetivoEventosTabela(ByRef DataGeracao As String, ByRef HoraGeracao As String)

        Dim rs As ADODB.Recordset

        Dim sSql As String = ""
        ' The current date and time stamp every record written in this batch, so the rewritten set
        ' gets a generation key separate from the DataGeracao/HoraGeracao passed in.
        Dim data_geracao As Date = VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        Dim hora_geracao As String = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        Dim sAudita As String = ""

        sSql = sSql & " SELECT * FROM ESO_S1080_TAB_OPERPORTUARIO"
        sSql = sSql & " WHERE DataGeracao = @" & DataGeracao
        sSql = sSql & " AND HoraGeracao = $[" & HoraGeracao & "]"

        ' The @ and $[ ] markers are left for CR_Traduz to turn into real SQL. If translation
        ' fails, an error is shown and nothing is changed.
        If oSQL.CR_Traduz(sSql, False) Then
            rs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Function
        End If

        With rs

            ' With no matching rows, the recordset is closed and the list is neither reloaded nor
            ' cleared.
            If .EOF Then .Close() : Exit Function

            With oEsoS1080

                ' Only the first row's Operacao is compared. If it already equals the typed
                ' operation, nothing is saved or audited, but the list is still reloaded and the
                ' fields cleared.
                If rs.Fields("Operacao").Value <> txCampo(5).Text Then

                    Do While Not rs.EOF

                        ' idEvento is set to the row's id before MontaSetID is called. It is then
                        ' replaced by a fresh id from CR_f77GetIdEvento before Salva.
                        .idEvento = rs.Fields("idEvento").Value
                        Call .MontaSetID()
                        .DataGeracao = data_geracao
                        .HoraGeracao = hora_geracao
                        .nroRecibo = ""
                        .Exportado = ""
                        ' Because of the control-array order, txCampo(5) is txcampo_017, while
                        ' txeCampo indexes 0 to 3 map to txeCampo_002, _003, _000 and _001.
                        .Operacao = txCampo(5).Text
                        .dtIniValidade = txeCampo(0).FormattedText
                        .dtFimValidade = txeCampo(1).FormattedText
                        .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                        .dtFimNovaValidadeAlt = txeCampo(3).FormattedText

                        .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, VBLibrary.VB6SpecialMethods.ByVal6(rs.Fields("Evento").Value))
                        .Salva(1)

                        rs.MoveNext()

                    Loop

                    ' The audit text is built once after the loop, from values left on oEsoS1080
                    ' by the last row. Empty dates are omitted.
                    sAudita = ""
                    sAudita = sAudita & "S1080 "
                    sAudita = sAudita & "Alteração Coletiva "
                    sAudita = sAudita & .DataGeracao & " - " & .HoraGeracao & " Operação: " & .Operacao
                    If .dtIniValidade <> "" Then
                        sAudita = sAudita & " dtIniValidade: " & .dtIniValidade
                    End If
                    If .dtFimValidade <> "" Then
                        sAudita = sAudita & " dtFimValidade: " & .dtFimValidade
                    End If
                    If .dtIniNovaValidadeAlt <> "" Then
                        sAudita = sAudita & " dtIniNovaValidadeAlt: " & .dtIniNovaValidadeAlt
                    End If
                    If .dtFimNovaValidadeAlt <> "" Then
                        sAudita = sAudita & " dtFimNovaValidadeAlt: " & .dtFimNovaValidadeAlt
                    End If

                    Call oAudit.CR_Registra(sAudita)

                End If

            End With

            Call sCarregaLista()
            Call sLimpaCampos()

            .Close()

        End With

    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        'CR OBSERVAÇÃO:
        'A declaração a seguir sobre o ControlArray() fo usada para
        '  suportar o Anexo ControlArray.
        '  poderão não funcionar corretamente.
        '
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)( _
            New VBLibrary.VB6TextBox() {Me.txcampo_014, Me.txcampo_013, Me.txcampo_012, Me.txcampo_011, Me.txcampo_010, Me.txcampo_017, Me.txcampo_007, Me.txcampo_006, Me.txcampo_005, Me.txcampo_004, Me.txcampo_015, Me.txcampo_016, Me.txcampo_009, Me.txcampo_008, Me.txcampo_003, Me.txcampo_002, Me.txcampo_001, Me.txcampo_000})
        'CR OBSERVAÇÃO:
        'A declaração a seguir sobre o ControlArray() fo usada para
        '  suportar o Anexo ControlArray.
        '  poderão não funcionar corretamente.
        '
        optAlteracao = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)( _
            New VBLibrary.VB6OptionButton() {Me.optAlteracao_000, Me.optAlteracao_001})
        'CR OBSERVAÇÃO:
        'A declaração a seguir sobre o ControlArray() fo usada para
        '  suportar o Anexo ControlArray.
        '  poderão não funcionar corretamente.
        '
        txeCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)( _
            New VBLibrary.VB6MaskEdBox() {Me.txeCampo_002, Me.txeCampo_003, Me.txeCampo_000, Me.txeCampo_001})
        'CR OBSERVAÇÃO:
        'A declaração a seguir sobre o ControlArray() fo usada para
        '  suportar o Anexo ControlArray.
        '  poderão não funcionar corretamente.
        '
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)( _
            New VBLibrary.VB6Label() {Me.Label1_008, Me.Label1_007, Me.Label1_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Because this call sits in Finally, the base form is disposed even if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
