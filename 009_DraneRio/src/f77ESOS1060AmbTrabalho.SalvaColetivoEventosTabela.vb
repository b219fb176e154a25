' Builds the header row of a 34-column grid and re-saves, as one group, every S1060 row in
' ESO_S1060_TAB_AMB_TRABALHO that shares a given generation date and time. Each matching row is
' loaded into oEsoS1060, stamped with the current date and time, the operation in txCampo(5) and
' the four validity dates from the masked boxes, and saved again. An audit text for the whole
' group is then written. The list is reloaded and the fields are cleared. The constructor builds
' the control arrays that this code reads by index.
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6Constants
Imports System.Drawing.Size
Imports System.Drawing.Point
Imports System.Windows.Forms
Imports System.Diagnostics

Partial Friend Class f77ESOS1060AmbTrabalho
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Event id kept by the form, reset to empty when the form unloads.
    ''' </summary>
    Private midEvento As String = ""
    Private oEsoS1060 As New o77EsoS1060AmbTrab
    Private oEsoSLCRisco As New o77EsoSauLotCrgRisco
    Private oSauMpRsc As New o76SauMapaRiscoNew
    Private oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    Private oParFil As New o77ParametroFilialEsocial
    Private oFilial As New o76Filial
    Private oGRPS As New oGRPS
    Private lsUsrPrivInd As String = ""
    Private sTipoEmpresa As String = ""
    Private sNrInEmpresa As String = ""

    Private HnrInscAmbiente As String = ""
    Private HDescrAmbiente As String = ""
    Private HlstFatorRisco As String = ""
    Private iIdentifAmbiente As String = ""
    Private sNatJuridica As String = ""

    'Required by the Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Filled in InitializeComponents from three labels, so index 0 is Label1_007 and not
    ''' Label1_000.
    ''' </summary>
    Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)

    ''' <summary>
    ''' Writes the header texts into row 0, one column at a time, by moving Col and setting Text;
    ''' columns 9, 25, 32 and 33 get empty headers.
    ''' </summary>
    Sub sMontaGrid()

        ' Redraw is turned off while the cells are written and back on at the end, so the grid
        ' repaints once instead of after every cell.
        GridHeader.Redraw = False
        GridHeader.Clear()
        ' The row count comes from the control height divided by 230; a height of 2300 gives 10
        ' rows.
        GridHeader.Rows = Me.GridHeader.Height / 230
        GridHeader.Row = 0

        'Monta Header
        GridHeader.Col = 0
        GridHeader.Text = "Data"
        GridHeader.Col = 1
        GridHeader.Text = "Hora"
        GridHeader.Col = 2
        GridHeader.Text = "Cód.Emp."
        GridHeader.Col = 3
        GridHeader.Text = "Nro.Filial"
        GridHeader.Col = 4
        GridHeader.Text = "Nome Filial"
        GridHeader.Col = 5
        GridHeader.Text = "Operação"
        GridHeader.Col = 6
        GridHeader.Text = "Selec."
        GridHeader.Col = 7
        GridHeader.Text = "Exportado"
        GridHeader.Col = 8
        GridHeader.Text = "Evento"
        GridHeader.Col = 9
        GridHeader.Text = ""
        GridHeader.Col = 10
        GridHeader.Text = "Id.Evento"
        GridHeader.Col = 11
        GridHeader.Text = "Id.Ambiente"
        GridHeader.Col = 12
        GridHeader.Text = "Proc.Emissão"
        GridHeader.Col = 13
        GridHeader.Text = "Versão Proc.Emissão"
        GridHeader.Col = 14
        GridHeader.Text = "Tp.Inscr."
        GridHeader.Col = 15
        GridHeader.Text = "Nr.Inscrição"
        GridHeader.Col = 16
        GridHeader.Text = "Início Validade"
        GridHeader.Col = 17
        GridHeader.Text = "Fim Validade"
        GridHeader.Col = 18
        GridHeader.Text = "Código do Ambiente"
        GridHeader.Col = 19
        GridHeader.Text = "Tipo Inscr.Amb."
        GridHeader.Col = 20
        GridHeader.Text = "Inscr.Ambiente"
        GridHeader.Col = 21
        GridHeader.Text = "Local Ambiente"
        GridHeader.Col = 22
        GridHeader.Text = "Descrição Ambiente"
        GridHeader.Col = 23
        GridHeader.Text = "Fator Risco"
        GridHeader.Col = 24
        GridHeader.Text = "Descrição Fator de Risco"
        GridHeader.Col = 25
        GridHeader.Text = ""
        GridHeader.Col = 26
        GridHeader.Text = "Grupo Risco"
        GridHeader.Col = 27
        GridHeader.Text = "Cod.Risco"
        GridHeader.Col = 28
        GridHeader.Text = "Denominação Risco"
        GridHeader.Col = 29
        GridHeader.Text = "Alt.In.Validade"
        GridHeader.Col = 30
        GridHeader.Text = "Alt.Fim Validade"
        GridHeader.Col = 31
        GridHeader.Text = "Nro. Recibo"
        GridHeader.Col = 32
        GridHeader.Text = ""
        GridHeader.Col = 33
        GridHeader.Text = ""

        GridHeader.Redraw = True

    End Sub

    ''' <summary>
    ''' Clears the event id and drops the reference to the company manager when the form closes.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        midEvento = ""
        oEmp = Nothing
    End Sub

    ''' <summary>
    ''' Returns nothing on any path; callers act only on its side effects: the saved records, the
    ''' audit entry and the refreshed screen.
    ''' </summary>
    Private Function fSalvaColetivoEventosTabela(ByRef DataGeracao As String, ByRef HoraGeracao As String)
        Dim Data As String
        Dim oRS As Recordset
        ' Formatting Today and converting it back keeps the date only, so each re-saved row gets a
        ' time-free date, with the time stored apart in HoraAtual.
        Dim dataAtual As Date = CDate(VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0))
        Dim HoraAtual As String = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
        Dim sTexto As String = ""
        ' If either argument does not parse, no query runs and nothing is saved.
        If Not IsDate(DataGeracao) OrElse Not IsDate(HoraGeracao) Then
            Exit Function
        End If
        Dim sDataFiltro As String = VB6Methods.Format6(CDate(DataGeracao), "dd/mm/yyyy", 0, 0)
        Dim sHoraFiltro As String = VB6Methods.Format6(CDate(HoraGeracao), "hh:mm:ss", 0, 0)
        Data = ""
        Data = Data + " SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO"
        ' Both filter values are rebuilt from the parsed input, so the query always gets
        ' dd/mm/yyyy and hh:mm:ss text whatever form the caller passed.
        Data = Data + " WHERE DataGeracao = @" + sDataFiltro
        Data = Data + " AND HoraGeracao = $[" + sHoraFiltro + "]"

        ' If CR_Traduz returns False, the error and generated SQL are shown, and the method leaves
        ' before any recordset is opened.
        If Not (oSQL.CR_Traduz(Data, False)) Then
            Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf &
                                        oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Function
        End If

        oRS = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)

        If Not oRS.EOF Then 'foi incluido ou alterado....

            With oEsoS1060
                ' Only the first row's operation is compared. If it already equals txCampo(5), no
                ' row is saved and no audit is written, but the list is still reloaded and the
                ' fields cleared.
                If oRS.Fields("Operacao").Value <> txCampo(5).Text Then
                    While Not oRS.EOF
                        ' The row's id is set only so MontaSetID can run with it. Before Salva(1),
                        ' idEvento is replaced by the value from CR_f77GetIdEvento, built from the
                        ' object's inscription type and number and the row's Evento.
                        .idEvento = oRS.Fields("idEvento").Value
                        .MontaSetID()
                        .DataGeracao = dataAtual
                        .HoraGeracao = HoraAtual
                        .nroRecibo = ""
                        .Exportado = ""
                        .Operacao = txCampo(5).Text
                        .dtIniValidade = txeCampo(0).FormattedText
                        .dtFimValidade = txeCampo(1).FormattedText
                        .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                        .dtFimNovaValidadeAlt = txeCampo(3).FormattedText
                        .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, VB6SpecialMethods.ByVal6(oRS.Fields("Evento").Value))
                        .Salva(1)

                        oRS.MoveNext()
                    End While

                    '******************************Aqui para Auditar*********************

                    sTexto = ""
                    sTexto = sTexto + "S1060 "
                    sTexto = sTexto + "Alteração Coletiva "
                    ' The audit reads the values left on oEsoS1060 after the loop. Every row got
                    ' the same stamp, operation and dates, so one text describes the whole group,
                    ' and only non-empty dates are added.
                    sTexto &= .DataGeracao & " - " & .HoraGeracao & " Operação: " & .Operacao
                    If .dtIniValidade <> "" Then
                        sTexto = sTexto & " dtIniValidade: " & .dtIniValidade
                    End If
                    If .dtFimValidade <> "" Then
                        sTexto = sTexto & " dtFimValidade: " & .dtFimValidade
                    End If
                    If .dtIniNovaValidadeAlt <> "" Then
                        sTexto = sTexto & " dtIniNovaValidadeAlt: " & .dtIniNovaValidadeAlt
                    End If
                    If .dtFimNovaValidadeAlt <> "" Then
                        sTexto = sTexto & " dtFimNovaValidadeAlt: " & .dtFimNovaValidadeAlt
                    End If

                    oAudit.CR_Registra(sTexto)

                End If
            End With

            sCarregaLista()
            sLimpaCampos()

        End If
        ' Reached only after the query has run, so the recordset exists here even when no row
        ' matched.
        oRS.Close()
    End Function

    ''' <summary>
    ''' Construction runs InitializeComponents, which builds the control arrays in a fixed order. In
    ''' that order txCampo(5) is txcampo_000 and txeCampo(0) to (3) are txeCampo_002, 003, 000 and
    ''' 001. These are the controls the collective save reads.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optAlteracao = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optAlteracao_000, optAlteracao_001})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txcampo_020, txcampo_014, txcampo_005, txcampo_006, txcampo_007, txcampo_000, txcampo_001, txcampo_002, txcampo_003, txcampo_008, txcampo_018, txcampo_019, txcampo_017, txcampo_004})
        txeCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)(New VBLibrary.VB6MaskEdBox() {txeCampo_002, txeCampo_003, txeCampo_000, txeCampo_001})
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_007, Label1_008, Label1_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if disposing the designer
        ' components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
