' Copies every stored S-1030 job-position event of one generation batch into a new batch stamped
' with the current date and time. The copies take the operation and validity dates currently typed
' on the form, and the change is written to the audit log. The list is then reloaded and the
' fields cleared. The constructor builds the control arrays whose index order the save routine
' depends on.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6SpecialMethods

Partial Class f77ESOS1030TabCargos
    Inherits VBLibrary.VB6Form

    Dim midEvento As String = ""
    Private oEsoS1030 As New o77ESOS1030Cargos
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    Private oParFil As New o77ParametroFilialEsocial
    Private oFilial As New o76Filial
    Private oCargo As New o76CadCargos
    Dim lsUsrPrivInd As String = ""
    Dim sTipoEmpresa As String = ""
    Dim HdescCargo As String = ""
    Dim HcodCBO As String = ""
    Dim HdedicExcl As String = ""
    Dim HnrLei As String = ""

    Private Function fSalvaColetivoEventosTabela(ByRef DataGeracao As String, ByRef HoraGeracao As String)

        Dim SQL As String = ""
        Dim rs As ADODB.Recordset

        Dim ldDataGeracao As Date = Format6(Today, "dd/mm/yyyy", 0, 0)
        Dim lsHoraGeracao As String = Format6(TimeOfDay, "hh:mm:ss", 0, 0)
        '-------------------------------------------
        Dim LOGTxt As String = ""

        SQL = SQL & " SELECT * FROM ESO_S1030_TAB_CARGO"
        SQL = SQL & " WHERE DataGeracao = @" & DataGeracao
        ' The marked placeholders are left for oSQL.CR_Traduz, which produces the statement
        ' actually run (CR_SQLGerado); if translation fails, error 1019 is shown and nothing is
        ' queried.
        SQL = SQL & " AND HoraGeracao = $[" & HoraGeracao & "]"

        If Not oSQL.CR_Traduz(SQL, False) Then
            Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16,
                     "Método: MontaSet", 0)
            Exit Function
        End If

        rs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)

        If (Not rs.EOF) Then

            With oEsoS1030

                ' Only the first row's Operacao is compared with the form; when it already
                ' matches, nothing is copied, but the list is still reloaded and the fields
                ' cleared.
                If rs.Fields("Operacao").Value <> txCampo(5).Text Then

                    Do While Not rs.EOF
                        .idEvento = rs.Fields("idEvento").Value
                        .MontaSetID()
                        ' Every copy gets the same new date and time, so the copies form one new
                        ' batch.
                        .DataGeracao = ldDataGeracao
                        .HoraGeracao = lsHoraGeracao

                        .nroRecibo = ""
                        .Exportado = ""
                        .Operacao = txCampo(5).Text
                        .dtIniValidade = txeCampo(0).FormattedText
                        .dtFimValidade = txeCampo(1).FormattedText
                        .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                        .dtFimNovaValidadeAlt = txeCampo(3).FormattedText

                        ' A fresh idEvento is derived from the inscription and the row's Evento,
                        ' so Salva(1) writes a new record under a new id.
                        .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, ByVal6(rs.Fields("Evento").Value))

                        .Salva(1)
                        rs.MoveNext()
                    Loop

                    '-- audit
                    LOGTxt = ""
                    LOGTxt = LOGTxt & "S1030 "
                    LOGTxt = LOGTxt & "Alteração Coletiva "
                    ' The values read here are those left from the last row saved; operation,
                    ' dates and batch stamp are the same for every row.
                    LOGTxt = LOGTxt & .DataGeracao & " - " & .HoraGeracao & " Operação: " & .Operacao
                    If .dtIniValidade <> "" Then LOGTxt = LOGTxt & " dtIniValidade: " & .dtIniValidade
                    If .dtFimValidade <> "" Then LOGTxt = LOGTxt & " dtFimValidade: " & .dtFimValidade
                    If .dtIniNovaValidadeAlt <> "" Then LOGTxt = LOGTxt & " dtIniNovaValidadeAlt: " & .dtIniNovaValidadeAlt
                    If .dtFimNovaValidadeAlt <> "" Then LOGTxt = LOGTxt & " dtFimNovaValidadeAlt: " & .dtFimNovaValidadeAlt

                    Call oAudit.CR_Registra(LOGTxt)
                    '---------------------------------------

                End If

            End With

            '---------------------------------------

            Call sCarregaLista()
            Call sLimpaCampos()

        End If

        rs.Close()

    End Function

    <DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_000, Label1_007, Label1_008})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_013, txCampo_012, txCampo_000, txCampo_001, txCampo_002, txCampo_003, txCampo_008, txCampo_009, txCampo_011, txCampo_010, txCampo_004, txCampo_005, txCampo_006, txCampo_007, txcampo_014})
        txeCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)(New VBLibrary.VB6MaskEdBox() {txeCampo_000, txeCampo_001, txeCampo_002, txeCampo_003})
        optAlteracao = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optAlteracao_001, optAlteracao_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if disposing components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
