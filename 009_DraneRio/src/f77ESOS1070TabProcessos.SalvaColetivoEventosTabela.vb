' Applies the operation and validity dates typed on this form to every S-1070 process record
' generated at a given date and time. Each matching record is loaded, restamped and saved under a
' newly built id, then one audit line is written and the list is reloaded. The single oEsoS1070
' object is reused for every row, so values not set in the loop carry over from what it loads. The
' control arrays built in InitializeComponents map indexes to controls out of name order, so
' txCampo(5) is txcampo_010.
Imports VBLibrary
Imports ADODB

Partial Friend Class f77ESOS1070TabProcessos
    Inherits VBLibrary.VB6Form

    Dim midEvento As String = ""
    Dim oEsoS1070 As New o77ESOS1070Processo
    Dim oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    Dim oParFil As New o77ParametroFilialEsocial
    Dim oFilial As New o76Filial
    Dim oProcESoc As New o77EsoProcessoESocial

    Dim lsUsrPrivInd As String = ""
    Dim sTipoEmpresa As String = ""

    Dim HtpProcesso As String = ""
    Dim HnrProcesso As String = ""
    Dim hindSusp As String = ""
    Dim HufVara As String = ""
    Dim HcodMunicipio As String = ""
    Dim HidVara As String = ""
    Dim sNrInEmpresa As String = ""
    Dim HcodSusp As String = ""
    Dim Hobservacao As String = ""

    ''' <summary>
    ''' Resets all 17 text boxes and all 4 masked boxes and reselects option 0; it runs after a
    ''' collective save so the next batch starts empty.
    ''' </summary>
    Private Sub sLimpaCampos()
        Dim d As Short

        ' The bounds 0 to 16 and 0 to 3 match the sizes of the txCampo and txeCampo arrays built
        ' in InitializeComponents; a larger bound would index past them.
        For d = 0 To 16

            txCampo(d).Text = ""

        Next d

        For d = 0 To 3

            txeCampo(d).Text = ""

        Next d

        optAlteracao(0).Value = True

    End Sub

    Sub sMontaGrid()

        GridHeader.Clear()
        ' Row count comes from the control height divided by 230, with CInt rounding half to even:
        ' a height of 2415 gives 10.5, which becomes 10 rows.
        GridHeader.Rows = CInt(CType(GridHeader, VBLibrary.VB6Control).Height / 230.0F)

        ' Row 0 holds the captions, and each Col assignment moves the cursor before Text writes a
        ' cell, so each pair must stay in this order.
        GridHeader.Row = 0

        GridHeader.Col = 0 : GridHeader.Text = "Data"
        GridHeader.Col = 1 : GridHeader.Text = "Hora"
        GridHeader.Col = 2 : GridHeader.Text = "Cód.Emp."
        GridHeader.Col = 3 : GridHeader.Text = "Nro.Filial"
        GridHeader.Col = 4 : GridHeader.Text = "Nome Filial"
        GridHeader.Col = 5 : GridHeader.Text = "Operação"
        GridHeader.Col = 6 : GridHeader.Text = "Selec."
        GridHeader.Col = 7 : GridHeader.Text = "Exportado"
        GridHeader.Col = 8 : GridHeader.Text = "Evento"
        GridHeader.Col = 9 : GridHeader.Text = ""
        GridHeader.Col = 10 : GridHeader.Text = "Id.Evento"
        GridHeader.Col = 11 : GridHeader.Text = "Id.Ambiente"
        GridHeader.Col = 12 : GridHeader.Text = "Proc.Emissão"
        GridHeader.Col = 13 : GridHeader.Text = ""
        GridHeader.Col = 14 : GridHeader.Text = "Versão Proc.Emissão"
        GridHeader.Col = 15 : GridHeader.Text = "Tp.Inscr."
        GridHeader.Col = 16 : GridHeader.Text = "Nr.Inscrição"
        GridHeader.Col = 17 : GridHeader.Text = "Início Validade"
        GridHeader.Col = 18 : GridHeader.Text = "Fim Validade"
        GridHeader.Col = 19 : GridHeader.Text = "Tipo Processo"
        GridHeader.Col = 20 : GridHeader.Text = "Nro. Processo"
        GridHeader.Col = 21 : GridHeader.Text = "Ind. Suspensão"
        GridHeader.Col = 22 : GridHeader.Text = "Data Decisão"
        GridHeader.Col = 23 : GridHeader.Text = "Ind. Depósito"
        GridHeader.Col = 24 : GridHeader.Text = "UF Vara"
        GridHeader.Col = 25 : GridHeader.Text = "Cód. Município"
        GridHeader.Col = 26 : GridHeader.Text = "Vara"
        GridHeader.Col = 27 : GridHeader.Text = "Autoria"
        GridHeader.Col = 28 : GridHeader.Text = "Cód.Suspensão"
        GridHeader.Col = 29 : GridHeader.Text = "Ind.Matéria do Processo"
        GridHeader.Col = 30 : GridHeader.Text = "Observação"
        GridHeader.Col = 31 : GridHeader.Text = "Nro. Recibo"
        GridHeader.Col = 32 : GridHeader.Text = "Alt.In.Validade"
        GridHeader.Col = 33 : GridHeader.Text = "Alt.Fim Validade"
        GridHeader.Col = 34 : GridHeader.Text = ""
        GridHeader.Col = 35 : GridHeader.Text = ""

    End Sub

    ''' <summary>
    ''' Clears the event id and drops the company manager reference when the form unloads.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        midEvento = ""
        oEmp = Nothing

    End Sub

    ''' <summary>
    ''' Rows are matched on both generation date and time, and they are rewritten only when the
    ''' first row's Operacao differs from txCampo(5).
    ''' </summary>
    Private Function fSalvaColetivoEventosTabela(ByRef DataGeracao As String, ByRef HoraGeracao As String)

        Dim sSql As String = ""
        Dim SQLSelect As ADODB.Recordset
        ' Both stamps are taken once, before the loop, so every rewritten row shares the same date
        ' and time.
        Dim DataAtual As Date = VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        Dim HoraAtual As String = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
        Dim sIdEvento As String = ""

        sSql += " SELECT * FROM ESO_S1070_TAB_PROCESSO"
        ' The @ and $[ ] markers are left for oSQL.CR_Traduz, and the generated text it produces
        ' is what runs on HSIS.BDConexao.
        sSql += " WHERE DataGeracao = @" & DataGeracao
        sSql += " AND HoraGeracao = $[" & HoraGeracao & "]"

        ' When translation fails, the error is shown and the function exits before any recordset
        ' exists, so Close is never reached.
        If Not oSQL.CR_Traduz(sSql, False) Then

            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
            Exit Function
        Else
            SQLSelect = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        End If

        If SQLSelect.EOF = False Then
            With oEsoS1070
                ' Only the first row is compared; if it already has the chosen operation, no row
                ' is rewritten, yet the list is still reloaded and the fields cleared.
                If SQLSelect.Fields("Operacao").Value <> txCampo.Item(5).Text Then

                    Do Until SQLSelect.EOF = True

                        ' This loop never sets tpInscricao and nrInscricao, so the id built below
                        ' takes them from the object state after MontaSetID runs.
                        .idEvento = SQLSelect.Fields("idEvento").Value
                        .MontaSetID()
                        .DataGeracao = DataAtual
                        .HoraGeracao = HoraAtual
                        ' An empty receipt and an empty export flag leave the new row marked as
                        ' not yet sent.
                        .nroRecibo = ""
                        .Exportado = ""
                        .Operacao = txCampo.Item(5).Text

                        .dtIniValidade = txeCampo.Item(0).FormattedText
                        .dtFimValidade = txeCampo.Item(1).FormattedText
                        .dtIniNovaValidadeAlt = txeCampo.Item(2).FormattedText
                        .dtFimNovaValidadeAlt = txeCampo.Item(3).FormattedText

                        ' The id is rebuilt from the inscription and this row's Evento column,
                        ' replacing the id used to load the record, before Salva stores it.
                        .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, VBLibrary.VB6SpecialMethods.ByVal6(SQLSelect.Fields("Evento").Value))
                        .Salva(1)

                        SQLSelect.MoveNext()

                    Loop

                    ' The audit text uses the object's values from the last row. Empty date fields
                    ' are skipped, so if only the start date is filled, the text ends with "
                    ' dtIniValidade: " and that date.
                    sIdEvento = ""
                    sIdEvento &= "S1070 "

                    sIdEvento &= "Alteração Coletiva "

                    sIdEvento &= .DataGeracao & " - " & .HoraGeracao & " Operação: " & .Operacao

                    If .dtIniValidade <> "" Then
                        sIdEvento &= " dtIniValidade: " & .dtIniValidade
                    End If

                    If .dtFimValidade <> "" Then
                        sIdEvento &= " dtFimValidade: " & .dtFimValidade
                    End If

                    If .dtIniNovaValidadeAlt <> "" Then
                        sIdEvento &= " dtIniNovaValidadeAlt: " & .dtIniNovaValidadeAlt
                    End If

                    If .dtFimNovaValidadeAlt <> "" Then
                        sIdEvento &= " dtFimNovaValidadeAlt: " & .dtFimNovaValidadeAlt
                    End If

                    oAudit.CR_Registra(sIdEvento)

                End If
            End With

            ' Runs whenever at least one row matched, even if none was rewritten.
            sCarregaLista()
            sLimpaCampos()

        End If

        ' Close runs on both the empty and the non-empty path, so every recordset opened here is
        ' closed.
        SQLSelect.Close()

    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_000, Label1_008, Label1_007})
        optAlteracao = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optAlteracao_000, optAlteracao_001})
        txeCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)(New VBLibrary.VB6MaskEdBox() {txeCampo_002, txeCampo_003, txeCampo_000, txeCampo_001})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txcampo_016, txcampo_007, txcampo_006, txcampo_005, txcampo_004, txcampo_010, txcampo_011, txcampo_009, txcampo_008, txcampo_003, txcampo_002, txcampo_001, txcampo_000, txcampo_015, txcampo_014, txcampo_013, txcampo_012})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' The Finally block makes sure the base Dispose still runs if disposing the designer
    ''' components throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
