' Regenerates S-1050 working-schedule events in bulk for one earlier generation batch, and
' prepares the form's fields and grid header. fSalvaColetivoEventosTabela reads every
' ESO_S1050_TAB_HORARIO row stamped with a given generation date and time. If the batch's
' operation differs from the one typed in txCampo(5), it re-saves each row through the shared
' oEsoS1050 object with the current date and time, the typed operation and the four validity dates
' from txeCampo. It then writes one audit line, reloads the list and clears the inputs.
' sLimpaCampos and sMontaGrid also serve the rest of the form.
Imports ADODB
Imports VBLibrary
Imports CR77Lib
Imports CR77LibLogin

Partial Friend Class f77ESOS1050TabHorarios
    Inherits VBLibrary.VB6Form

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Control arrays are filled in InitializeComponents from the designer controls, so they are
    ''' Nothing until the constructor has run.
    ''' </summary>
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public optAlteracao As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public txeCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)
    Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)


    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        'This call is required by the designer.
        Me.InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Me.InitializeComponent()
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {Me.txcampo_013, Me.txcampo_012, _
         Me.txcampo_014, Me.txcampo_005, Me.txcampo_006, Me.txcampo_007, Me.txcampo_000, Me.txcampo_001, Me.txcampo_002, Me.txcampo_003, Me.txcampo_008, Me.txcampo_009, Me.txcampo_011, Me.txcampo_010, Me.txcampo_004})
        optAlteracao = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {Me.optAlteracao_001, Me.optAlteracao_000})
        txeCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)(New VBLibrary.VB6MaskEdBox() {Me.txeCampo_002, Me.txeCampo_003, Me.txeCampo_000, Me.txeCampo_001})
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Me.Label1_007, Me.Label1_008, Me.Label1_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The components container is disposed only on an explicit dispose; the base form is
            ' disposed even if that throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private midEvento As String = ""
    ''' <summary>
    ''' One shared S-1050 object is reused for every row in the bulk save, so its values carry over
    ''' from one row to the next.
    ''' </summary>
    Private oEsoS1050 As New o77ESOS1050Horario
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas

    Private oParFil As New o77ParametroFilialEsocial
    Private oFilial As New o76Filial
    Private oHorar As New o76Horarios
    Private oHorarDia As New o76HorarioDia
    Private lsUsrPrivInd As String = ""
    Private sTipoEmpresa As String = ""
    ''' <summary>
    ''' The H-prefixed fields below hold entry, exit and interval times as strings, one start/end
    ''' pair for the main interval and for each of the eight additional ones, matching grid columns
    ''' 30 to 63.
    ''' </summary>
    Private dtIniValidade As Object
    Private HhoraEntrada As String = ""
    Private HhoraSaida As String = ""
    Private HinicioIntervalo As String = ""
    Private HterminoIntervalo As String = ""
    Private HperHorFlexivel As String = ""
    Private HinicioIntervaloAd1 As String = ""
    Private HterminoIntervaloAd1 As String = ""
    Private HinicioIntervaloAd2 As String = ""
    Private HterminoIntervaloAd2 As String = ""
    Private HinicioIntervaloAd3 As String = ""
    Private HterminoIntervaloAd3 As String = ""
    Private HinicioIntervaloAd4 As String = ""
    Private HterminoIntervaloAd4 As String = ""
    Private HinicioIntervaloAd5 As String = ""
    Private HterminoIntervaloAd5 As String = ""
    Private HinicioIntervaloAd6 As String = ""
    Private HterminoIntervaloAd6 As String = ""
    Private HinicioIntervaloAd7 As String = ""
    Private HterminoIntervaloAd7 As String = ""
    Private HinicioIntervaloAd8 As String = ""
    Private HterminoIntervaloAd8 As String = ""

    ''' <summary>
    ''' Only some text fields get a length limit here; the others keep whatever the designer set.
    ''' </summary>
    Public Sub sDefineTamCampo()
        Me.txCampo(5).MaxLength = 1
        Me.txCampo(6).MaxLength = 1
        Me.txCampo(7).MaxLength = 1
        Me.txCampo(10).MaxLength = 1
        Me.txCampo(11).MaxLength = 14
        Me.txCampo(12).MaxLength = 0
        Me.txCampo(13).MaxLength = 0
        Me.txCampo(14).MaxLength = 40
    End Sub

    ''' <summary>
    ''' Resets all 15 text fields and all 4 masked fields, and selects the first alteration option
    ''' so a mode is always chosen after a save.
    ''' </summary>
    Private Sub sLimpaCampos()
        Dim iFor As Short
        For iFor = 0 To 14
            Me.txCampo(iFor).Text = ""
        Next
        For iFor = 0 To 3
            Me.txeCampo(iFor).Text = ""
        Next iFor
        Me.optAlteracao(0).Value = True
    End Sub

    Public Sub sMontaGrid()
        Dim iLinha As Short

        With Me.GridHeader
            .Clear()
            ' utiliza cabeçalho congelado
            .Rows = Me.GridHeader.Height / 230.0F
            iLinha = 0

            .Row = iLinha
            ' Column positions 0 to 67 are fixed here, and code that fills or reads the grid by
            ' column number depends on this order.
            .Col = 0 : .Text = "Data"
            .Col = 1 : .Text = "Hora"
            .Col = 2 : .Text = "Cód.Emp."
            .Col = 3 : .Text = "Nro.Filial"
            .Col = 4 : .Text = "Nome Filial"
            .Col = 5 : .Text = "Cód.Jornada"
            .Col = 6 : .Text = "Descrição Jornada"
            .Col = 7 : .Text = "Operação"
            .Col = 8 : .Text = "Selec."
            .Col = 9 : .Text = "Exportado"
            .Col = 10 : .Text = "Evento"
            .Col = 11 : .Text = ""
            .Col = 12 : .Text = "Id.Evento"
            .Col = 13 : .Text = "Id.Ambiente"
            .Col = 14 : .Text = "Proc.Emissão"
            .Col = 15 : .Text = "Id.Segmento"
            .Col = 16 : .Text = "Versão Proc.Emissão"
            .Col = 17 : .Text = "Tp.Inscr."
            .Col = 18 : .Text = "Nr.Inscrição"
            .Col = 19 : .Text = "Início Validade"
            .Col = 20 : .Text = "Fim Validade"
            .Col = 21 : .Text = "Cod.Horário"
            .Col = 22 : .Text = "Descrição Horário"
            .Col = 23 : .Text = "Hr.Entrada"
            .Col = 24 : .Text = "Hr.Saída"
            .Col = 25 : .Text = "Dur.Jornada"
            .Col = 26 : .Text = "Flexibilidade"
            .Col = 27 : .Text = ""
            .Col = 28 : .Text = "Tipo Intervalo"
            .Col = 29 : .Text = "Dur.Intervalo"
            .Col = 30 : .Text = "Início Intervalo"
            .Col = 31 : .Text = "Term. Intervalo"
            .Col = 32 : .Text = "Tipo Interv.Ad1"
            .Col = 33 : .Text = "Dur.Interv.Ad1"
            .Col = 34 : .Text = "Inic.Interv.Ad1"
            .Col = 35 : .Text = "Term.Interv.Ad1"
            .Col = 36 : .Text = "Tipo Interv.Ad2"
            .Col = 37 : .Text = "Dur.Interv.Ad2"
            .Col = 38 : .Text = "Inic.Interv.Ad2"
            .Col = 39 : .Text = "Term.Interv.Ad2"
            .Col = 40 : .Text = "Tipo Interv.Ad3"
            .Col = 41 : .Text = "Dur.Interv.Ad3"
            .Col = 42 : .Text = "Inic.Interv.Ad3"
            .Col = 43 : .Text = "Term.Interv.Ad3"
            .Col = 44 : .Text = "Tipo Interv.Ad4"
            .Col = 45 : .Text = "Dur.Interv.Ad4"
            .Col = 46 : .Text = "Inic.Interv.Ad4"
            .Col = 47 : .Text = "Term.Interv.Ad4"
            .Col = 48 : .Text = "Tipo Interv.Ad5"
            .Col = 49 : .Text = "Dur.Interv.Ad5"
            .Col = 50 : .Text = "Inic.Interv.Ad5"
            .Col = 51 : .Text = "Term.Interv.Ad5"
            .Col = 52 : .Text = "Tipo Interv.Ad6"
            .Col = 53 : .Text = "Dur.Interv.Ad6"
            .Col = 54 : .Text = "Inic.Interv.Ad6"
            .Col = 55 : .Text = "Term.Interv.Ad6"
            .Col = 56 : .Text = "Tipo Interv.Ad7"
            .Col = 57 : .Text = "Dur.Interv.Ad7"
            .Col = 58 : .Text = "Inic.Interv.Ad7"
            .Col = 59 : .Text = "Term.Interv.Ad7"
            .Col = 60 : .Text = "Tipo Interv.Ad8"
            .Col = 61 : .Text = "Dur.Interv.Ad8"
            .Col = 62 : .Text = "Inic.Interv.Ad8"
            .Col = 63 : .Text = "Term.Interv.Ad8"
            .Col = 64 : .Text = "Nro. Recibo"
            .Col = 65 : .Text = "Alt.In.Validade"
            .Col = 66 : .Text = "Alt.Fim Validade"
            .Col = 67 : .Text = ""
        End With
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Clears the current event id and drops the company manager reference when the form
        ' closes.
        Me.midEvento = ""
        Me.oEmp = Nothing
    End Sub

    Private Function fSalvaColetivoEventosTabela(ByRef DataGeracao As String, ByRef HoraGeracao As String)

        Dim sSQL As String = ""
        Dim bTemDados As Boolean
        Dim oRs As Recordset
        ' Today's date is formatted and converted back to a Date, so it carries no time part; the
        ' time is kept separately as hh:mm:ss text.
        Dim dtAtual As Date = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        Dim sHoraAtual As String = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
        Dim sTextoA As String = ""

        sSQL = sSQL & " SELECT * FROM ESO_S1050_TAB_HORARIO"
        ' Every character other than digits, '/', ':', '.', space and '-' is removed from the date
        ' and time before they are placed in the SQL text; the @ and $[ ] markers are left for
        ' oSQL.CR_Traduz to turn into the final statement.
        sSQL = sSQL & " WHERE DataGeracao = @" & System.Text.RegularExpressions.Regex.Replace(DataGeracao & "", "[^0-9/:. -]", "")
        sSQL = sSQL & " AND HoraGeracao = $[" & System.Text.RegularExpressions.Regex.Replace(HoraGeracao & "", "[^0-9/:. -]", "") & "]"

        If oSQL.CR_Traduz(sSQL, False) Then
            oRs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            ' If translation fails, error 1019 is shown together with the generated SQL, and the
            ' function leaves before any row is read or saved.
            Call oErr.CR_ExibeErros(1019, _
                                    oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, _
                                    16, _
                                    "Método: MontaSet", _
                                    0)
            Exit Function
        End If

        If oRs.EOF = False Then
            With Me.oEsoS1050
                ' Only the first row's operation is compared. If it equals the typed operation, no
                ' row is saved and no audit is written, but the list is still reloaded and the
                ' fields are cleared.
                If oRs.Fields("Operacao").Value <> Me.txCampo(5).Text Then
                    Do While oRs.EOF = False

                        .idEvento = oRs.Fields("idEvento").Value
                        ' MontaSetID is called while idEvento still holds the row's own id, before
                        ' the generation fields are overwritten.
                        .MontaSetID()

                        ' The generation stamp is reset to now, and the receipt number and
                        ' exported flag are blanked, so each row is saved as a new,
                        ' not-yet-exported generation.
                        .DataGeracao = dtAtual
                        .HoraGeracao = sHoraAtual
                        .nroRecibo = ""
                        .Exportado = ""
                        .Operacao = Me.txCampo(5).Text  'operação digitada para gerar o coletivo

                        .dtIniValidade = Me.txeCampo(0).FormattedText
                        .dtFimValidade = Me.txeCampo(1).FormattedText

                        .dtIniNovaValidadeAlt = Me.txeCampo(2).FormattedText
                        .dtFimNovaValidadeAlt = Me.txeCampo(3).FormattedText

                        ' The id is replaced only after MontaSetID has used the row's id. The new
                        ' id is built from the inscription type and number together with the row's
                        ' Evento value.
                        .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, VB6SpecialMethods.ByVal6(oRs.Fields("Evento").Value))

                        ' Salva runs once per row; a failure on one row leaves earlier rows
                        ' already saved.
                        .Salva(1)
                        oRs.MoveNext()
                    Loop

                    ' The audit text is built once, from the values left on the shared object
                    ' after the last row. Each date is appended only when its masked field was not
                    ' empty.
                    sTextoA = ""
                    sTextoA = sTextoA & "S1050 "
                    sTextoA = sTextoA & "Alteração Coletiva "
                    sTextoA = sTextoA & .DataGeracao & " - " & .HoraGeracao & " Operação: " & .Operacao

                    If .dtIniValidade <> "" Then
                        sTextoA = sTextoA & " dtIniValidade: " & .dtIniValidade
                    End If
                    If .dtFimValidade <> "" Then
                        sTextoA = sTextoA & " dtFimValidade: " & .dtFimValidade
                    End If

                    If .dtIniNovaValidadeAlt <> "" Then
                        sTextoA = sTextoA & " dtIniNovaValidadeAlt: " & .dtIniNovaValidadeAlt
                    End If
                    If .dtFimNovaValidadeAlt <> "" Then
                        sTextoA = sTextoA & " dtFimNovaValidadeAlt: " & .dtFimNovaValidadeAlt
                    End If

                    Call oAudit.CR_Registra(sTextoA)

                End If

            End With

            ' The list is refreshed and the inputs cleared only when the batch query returned
            ' rows.
            Call sCarregaLista()
            Call sLimpaCampos()

        End If

        ' The recordset is closed on both the empty and non-empty paths, but only after the query
        ' has actually run.
        oRs.Close()

    End Function

End Class
