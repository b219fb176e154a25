' Handles the buttons and toolbar of a panel that lists eSocial lots and events, reloading its
' grids and sending or removing lots through CR77LibWS_eSocial. Most refresh paths follow the same
' order: set the counters in txCampo(0), txCampo(1) and txCampo(3) to "0", rebuild the grid
' layouts with MontaGrids, then refill the lot grid with CarregaGridLote. Manual sending reads
' those counters, so txCampo(1) must hold a count other than "0" for anything to be sent. Toolbar
' clicks are routed by button key.
Imports VBLibrary.VB6Helpers

Partial Class f77ESOPainelComunicacaoeSocial
    Inherits VBLibrary.VB6Form

    Public WithEvents cboEvento As VBLibrary.VB6ComboBox
    Public WithEvents cmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents txeDataInicial As VBLibrary.VB6MaskEdBox
    Public WithEvents txeDataFinal As VBLibrary.VB6MaskEdBox
    Public WithEvents Label13 As VBLibrary.VB6Label
    Public WithEvents Label12 As VBLibrary.VB6Label
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents Frame21 As VBLibrary.VB6Frame
    Public WithEvents Frame22 As VBLibrary.VB6Frame
    Public WithEvents Frame19 As VBLibrary.VB6Frame
    Public WithEvents Frame20 As VBLibrary.VB6Frame
    Public WithEvents Frame25 As VBLibrary.VB6Frame
    Public WithEvents chkExibeSEMFalha As VBLibrary.VB6CheckBox
    Public WithEvents cmdBuscaEventos As VBLibrary.VB6CommandButton
    Public WithEvents chkExibeFalha As VBLibrary.VB6CheckBox
    Public WithEvents Frame23 As VBLibrary.VB6Frame
    Public WithEvents txeDataInicialHist As VBLibrary.VB6MaskEdBox
    Public WithEvents txeDataFinalHist As VBLibrary.VB6MaskEdBox
    Public WithEvents Label11 As VBLibrary.VB6Label
    Public WithEvents Label14 As VBLibrary.VB6Label
    Public WithEvents Label15 As VBLibrary.VB6Label
    Public WithEvents Frame24 As VBLibrary.VB6Frame
    Public WithEvents chkTodos As VBLibrary.VB6CheckBox
    Public WithEvents lstEventos As VBLibrary.VB6CheckedListBox
    Public WithEvents Frame32 As VBLibrary.VB6Frame
    Public WithEvents grdHistorico As VBLibrary.VB6MSFlexGrid
    Public WithEvents lblErrado As VBLibrary.VB6Label
    Public WithEvents lblCerto As VBLibrary.VB6Label
    Public WithEvents lblTotal As VBLibrary.VB6Label
    Public WithEvents CRMATR1 As CRSelMat80.CRMATR
    Public WithEvents SSTab1_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents Frame16 As VBLibrary.VB6Frame
    Public WithEvents Frame18 As VBLibrary.VB6Frame
    Public WithEvents Frame29 As VBLibrary.VB6Frame
    Public WithEvents grdNaoEnviado As VBLibrary.VB6MSFlexGrid
    Public WithEvents Frame28 As VBLibrary.VB6Frame
    Public WithEvents lstNaoEnviado As VBLibrary.VB6CheckedListBox
    Public WithEvents chkMarcaNaoEniado As VBLibrary.VB6CheckBox

    Private Sub chkMarcaNaoEniado_Click() Handles chkMarcaNaoEniado.Click
    End Sub

    ''' <summary>
    ''' Same refresh as cmdAtualiza, but here the counters are set to "0" after the grids are
    ''' reloaded, not before.
    ''' </summary>
    Private Sub chkRemovidos_Click() Handles chkRemovidos.Click
        MontaGrids()
        CarregaGridLote()
        txCampo(0).Text = "0"
        txCampo(1).Text = "0"
        txCampo(3).Text = "0"
    End Sub

    ''' <summary>
    ''' Checks or unchecks every entry of lstEventos to match chkTodos, where Value 1 means checked.
    ''' The list is hidden during the loop and shown again afterwards. The first entry is selected
    ''' only when the list has items.
    ''' </summary>
    Private Sub chkTodos_Click() Handles chkTodos.Click
        Dim X As Integer
        lstEventos.Visible = False
        For X = 0 To lstEventos.ListCount - 1
            If chkTodos.Value = 1 Then
                lstEventos.Selected(X) = True
            Else
                lstEventos.Selected(X) = False
            End If
        Next
        lstEventos.Visible = True
        If lstEventos.ListCount > 0 Then
            lstEventos.ListIndex = 0
        End If
    End Sub

    Private Sub cmdAtualiza_Click() Handles cmdAtualiza.Click
        txCampo(0).Text = "0"
        txCampo(1).Text = "0"
        txCampo(3).Text = "0"
        Call MontaGrids()
        Call CarregaGridLote()
    End Sub

    Private Sub CmdBusca_Click() Handles cmdBusca.Click
        ' Setting Rows to 1 drops every row below the header. Raising it back to 50 then gives 50
        ' empty rows, so old results are cleared before reloading. The lot grid is cut back to two
        ' rows in the same way.
        grdEventoProcessado.Rows = 1
        grdEventoProcessado.Rows = 50
        grdLoteProcessado.Rows = 2
        grdLoteProcessado.Rows = 50
        Call MontaGrids()
        Call CarregaGridLoteProcessado()
        Call CarregaGridLote()
    End Sub

    Private Sub Command2_Click()
        Call CarregaGridLoteProcessado()
    End Sub

    Private Sub cmdBuscaEventos_Click() Handles cmdBuscaEventos.Click
        Call CarregaGridHistorico()
    End Sub

    Private Sub cmdEnvioManual_Click() Handles cmdEnvioManual.Click
        ' A count of "0" means there is nothing to send, so the handler jumps to Cabou without
        ' building XML or reloading the grid.
        If txCampo(1).Text = "0" Then
            GoTo Cabou
        End If

        ' A value of 1 means production, which needs a Yes in the confirmation box. Answering No
        ' skips the send, but the lot grid is still reloaded.
        If gTipoAmbAtualeSocial = 1 Then
            If VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - Remessa em ambiente de PRODUÇÃO, confirma?", vbYesNo + vbQuestion, "AVISO") = vbYes Then
                ' Processing and error counts are recorded before the lot XML is built from the
                ' txCampo(1) count.
                Call ContaRegistrosProcessamento(txCampo(0).Text)
                Call ContaRegistrosErro(txCampo(3).Text)
                Call CR77LibWS_eSocial.CR_77GeraLoteXML(True, txCampo(1).Text)
            End If
        Else
            Call ContaRegistrosProcessamento(txCampo(0).Text)
            Call ContaRegistrosErro(txCampo(3).Text)
            Call CR77LibWS_eSocial.CR_77GeraLoteXML(True, txCampo(1)) 'Incluir
        End If
        Call CarregaGridLote()
Cabou:
    End Sub

    Private Sub cmdRemove_Click() Handles cmdRemove.Click
        ' The failed-lot removal runs first, then the counters and grids are reset as in
        ' cmdAtualiza.
        Call CR77LibWS_eSocial.CR_77RemoveLoteFalha()
        txCampo(0).Text = "0"
        txCampo(1).Text = "0"
        txCampo(3).Text = "0"
        Call MontaGrids()
        Call CarregaGridLote()
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        ' Any error in this handler is shown through oErr.CR_ExibeErros, and execution then
        ' resumes at Cabou.
        On Error GoTo RoTrPrErr

        Select Case button.Key
            Case "SAI"
                Me.MousePointer = vbDefault
                Me.Close()
            ' SALVA is passed on as a click on the toolbar's crTB_MATR_SALVAR button. SAI and
            ' CANCELA both close the form, and other keys do nothing.
            Case "SALVA"
                Call CRTBAR1.CR_ClicaBotao(crTB_MATR_SALVAR)
            Case "CANCELA"
                Me.MousePointer = vbDefault
                Me.Close()
        End Select

Cabou:
        Exit Sub

RoTrPrErr:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Cabou
    End Sub

End Class
