' Handles the process edit screen's toolbar by the button's Key: it validates, copies the screen
' into the shared oProcESoc object, writes it, and then rebuilds the screen through sMostraTela.
' P_eprNroFilial, P_eprNrProcesso and the mode P_eprModoAbre are shared with the rest of the form
' and decide what sMostraTela shows afterwards. Any runtime error in the procedure ends in a
' single message and a reset of the pointer.
Imports VBLibrary

Partial Friend Class f77ProcessoCadastroEdita
    Inherits VB6Form

    ''' <summary>
    ''' The toolbar (joined in New): SALVA checks the screen and writes the process (insert for a
    ''' new number, update for a loaded one), audits it and marks S-1070 for generation; CANCELA
    ''' drops the typing (a blank screen again for a new record, the stored record otherwise);
    ''' SAI closes, which asks about unsaved changes.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button)
        Dim sObs As String

        ' Errors jump to TrataErro, which shows them and resumes at TrataSaida, so the hourglass
        ' set below is cleared.
        On Error GoTo TrataErro

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            Case "SALVA"
                ' The checks run in screen order and stop at the first failure, showing a message
                ' and moving the focus to that field; nothing is written.
                If cbFilial.ListIndex < 0 Then
                    oErr.CR_Msg(24, 64, "Crítica")
                    cbFilial.SetFocus()
                    Exit Sub
                End If
                If Trim(txNrProcesso.Text) = "" Then
                    oErr.CR_Msg(24, 64, "Crítica")
                    txNrProcesso.SetFocus()
                    Exit Sub
                End If
                ' ClipText is the typed text without the mask characters, so a date box left empty
                ' is allowed; only a filled one must hold a valid date.
                If txeDtInicio.ClipText <> "" And Not IsDate6(txeDtInicio.FormattedText) Then
                    oErr.CR_Msg(24, 64, "Crítica")
                    txeDtInicio.SetFocus()
                    Exit Sub
                End If
                If txeDtEncerramento.ClipText <> "" And Not IsDate6(txeDtEncerramento.FormattedText) Then
                    oErr.CR_Msg(24, 64, "Crítica")
                    txeDtEncerramento.SetFocus()
                    Exit Sub
                End If
                If txeDtDecisao.ClipText <> "" And Not IsDate6(txeDtDecisao.FormattedText) Then
                    oErr.CR_Msg(24, 64, "Crítica")
                    txeDtDecisao.SetFocus()
                    Exit Sub
                End If
                If cbIndDecisao.ListIndex < 0 Then
                    oErr.CR_Msg(24, 64, "Crítica")
                    cbIndDecisao.SetFocus()
                    Exit Sub
                End If

                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                With oProcESoc
                    .CodEmpresa = HSIS.CodEmpresa
                    .NroFilial = cbFilial.ItemData(cbFilial.ListIndex)
                    .nrProcesso = Trim(txNrProcesso.Text)
                    ' Option index to code: 1 gives 2, 2 gives 3, 3 gives 4, and option 0 or no
                    ' selection gives 1.
                    If opTpProcesso(1).Value Then
                        .tpProcesso = 2
                    ElseIf opTpProcesso(2).Value Then
                        .tpProcesso = 3
                    ElseIf opTpProcesso(3).Value Then
                        .tpProcesso = 4
                    Else
                        .tpProcesso = 1
                    End If
                    ' An empty mask is stored as "" rather than as the mask's formatted text.
                    .DtInicio = If(txeDtInicio.ClipText = "", "", txeDtInicio.FormattedText)
                    .DtEncerramento = If(txeDtEncerramento.ClipText = "", "", txeDtEncerramento.FormattedText)
                    .IndDecisao = cbIndDecisao.ItemData(cbIndDecisao.ListIndex)
                    .dtDecisao = If(txeDtDecisao.ClipText = "", "", txeDtDecisao.FormattedText)
                    .indDeposito = If(opIndDeposito(0).Value, 1, 2)
                    .UFVaraProcJud = Trim(txUFVaraProcJud.Text)
                    .CodMunicProcJud = Trim(txeCodMunicProcJud.ClipText)
                    .IdvaraProcJud = Trim(txIdVaraProcJud.Text)
                    .IndAutoriaProcJud = If(opIndAutoria(0).Value, 1, 2)
                    ' The screen's 500 characters are stored as two halves.
                    sObs = txObservacao.Text
                    ' Example: 300 typed characters put the first 250 in Observacao1 and the
                    ' remaining 50 in Observacao2; with 250 or fewer characters, Observacao2 is
                    ' empty.
                    .Observacao1 = Strings.Left(sObs, 250)
                    .Observacao2 = Mid(sObs, 251, 250)
                    .CodSusp = Trim(txCodSusp.Text)
                    ' With no subject selected, 0 is stored.
                    .IndMatProc = If(cboMateria.ListIndex < 0, 0, cboMateria.ItemData(cboMateria.ListIndex))
                    .Habilitado = chkDesabilitado.Value

                    ' Whether the key already exists picks the mode passed to Salva: 2 when it is
                    ' found, 1 when it is not.
                    If .BuscaChave() Then
                        .Salva(2)
                    Else
                        .Salva(1)
                    End If

                    ' A Retorno above 2 is shown as that message number. Retorno 1 and 2 get no
                    ' action here; only 0 audits and refreshes the screen.
                    If .Retorno > 2 Then
                        oErr.CR_Msg(.Retorno, 16, "Salva")
                    ElseIf .Retorno = 0 Then
                        ' The audit text names the action by lfModoEdicao: 1 gives Inclui, and any
                        ' other value gives Altera.
                        oAudit.CR_Registra("Processos eSocial/" & If(lfModoEdicao = 1, "Inclui", "Altera") & "/Filial: " & .NroFilial & " Processo: " & .nrProcesso)
                        oModObj.CR_f77CtrGerEventoAlt("S-1070")
                        ' The saved record is the one the screen shows from now on.
                        P_eprNroFilial = .NroFilial
                        P_eprNrProcesso = .nrProcesso
                        ' Mode 1 makes a later CANCELA reload this record instead of clearing the
                        ' screen.
                        P_eprModoAbre = 1
                        Call sMostraTela(4)
                    End If
                End With

            Case "CANCELA"
                If P_eprModoAbre = 0 Then
                    Call sMostraTela(1)
                Else
                    Call sMostraTela(3)
                End If

        End Select

' The validation failures and SAI return earlier, before the hourglass is set.
TrataSaida:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume TrataSaida

    End Sub

End Class
