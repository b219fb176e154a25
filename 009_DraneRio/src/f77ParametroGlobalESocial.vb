' Lists the global parameter records held by an o77ParametroGlobalESocial object in a grid and
' lets the user add, edit or delete them from a toolbar. Form_Load binds that object to the
' session's database and sizes two matching grids. sMostraGrid then fills grCot, and grCotAux is
' shown in its place while loading. Clicking a row copies its cells into the P_GloES* globals. The
' toolbar handler either opens the modal editor, which hands back its result through those same
' globals and P_CodRetorno, or deletes the selected key, then saves, audits and refreshes.
Partial Class f77ParametroGlobalESocial
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Shared data object: the toolbar, grid and refresh code all set its Glo* fields before
    ''' calling Salva, Exclui or MontaSet, and read Retorno afterwards.
    ''' </summary>
    Private oParGlo As New o77ParametroGlobalESocial
    ''' <summary>
    ''' Privilege indicator loaded in Form_Load and passed to every CR_f76ChecaUsrPriv check.
    ''' </summary>
    Private lsUsrPrivInd As String = ""
    Private Report1 As CRRelMgr80.CRGerenciadorRelatorios
#Region "Botoes Barra"
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L_Trata_Erro
        Dim erro As Short

        ' Insert and edit differ only in P_ModoOperacao, the Salva argument (1 or 2) and the audit
        ' text. A Retorno above 2 shows a message, 0 audits the change and presses the new button,
        ' and 1 or 2 does neither.
        Select Case button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "INCLUI"
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrivAltera, 0) = False Then Exit Sub
                P_ModoOperacao = 1
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                ' Shown modally, so the lines after it run only once the editor closes. By then it
                ' has set P_CodRetorno and the P_GloES* values read below.
                f77ParametroGlobalESocialEdita.Show(1, Nothing)
                VBLibrary.VB6Methods.DoEvents6()
                Refresh()
                If P_CodRetorno = 0 Then  'Cancelou;
                Else
                    With oParGlo
                        .GloNroSequencial = P_GloESNroSeql
                        .GloNomeParametro = P_GloESNomeParam
                        .GloConteudoParam = P_GloESContParam
                        .Salva(1)
                        If .Retorno > 2 Then
                            oErr.CR_Msg(.Retorno, 16, "Salva")
                        ElseIf .Retorno = 0 Then
                            oAudit.CR_Registra("Parametros Globais eSocial/Inclui/Nro:" & P_GloESNroSeql & "-" & P_GloESNomeParam & ": " & P_GloESContParam)
                            CRTBAR1.CR_ClicaBotao(crTBNovo)
                        End If
                    End With
                    ' Runs whenever the editor was not cancelled, whatever Salva returned.
                    oModObj.CR_f77CtrGerEventoAlt("S-1000")
                End If
            Case "EDITA"
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrivAltera, 0) = False Then Exit Sub
                CRTBAR1.CR_SetBarra("2112100")
                P_ModoOperacao = 0
                f77ParametroGlobalESocialEdita.Show(1, Nothing)
                VBLibrary.VB6Methods.DoEvents6()
                Refresh()
                If P_CodRetorno = 0 Then  'Cancelou;
                Else
                    With oParGlo
                        .GloNroSequencial = P_GloESNroSeql
                        .GloNomeParametro = P_GloESNomeParam
                        .GloConteudoParam = P_GloESContParam
                        .Salva(2)
                        If .Retorno > 2 Then
                            oErr.CR_Msg(.Retorno, 16, "Salva")
                        ElseIf .Retorno = 0 Then
                            oAudit.CR_Registra("Parametros Globais eSocial/Edita/Nro:" & P_GloESNroSeql & "-" & P_GloESNomeParam & ": " & P_GloESContParam)
                            CRTBAR1.CR_ClicaBotao(crTBNovo)
                        End If
                    End With
                    oModObj.CR_f77CtrGerEventoAlt("S-1000")
                End If
            Case "EXCLUI"
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrivExclui, 0) = False Then Exit Sub
                ' Deletion goes ahead only when this confirmation returns 6.
                Erro = oErr.CR_Msg(12, 292, "Exclusão")
                If Erro = 6 Then
                    Me.MousePointer = 11
                    ' The key is read again from column 0 of the current grid row, not from the
                    ' values left by an earlier click.
                    grCot.Col = 0
                    P_GloESNroSeql = grCot.Text
                    With oParGlo
                        .GloNroSequencial = P_GloESNroSeql
                        .Exclui()
                        If .Retorno = 0 Then
                            oAudit.CR_Registra("Parametros Globais eSocial/Exclui/Nro:" & P_GloESNroSeql)
                            CRTBAR1.CR_ClicaBotao(crTBNovo)
                            oModObj.CR_f77CtrGerEventoAlt("S-1000")
                        End If
                    End With
                    Me.MousePointer = 0
                End If
            Case "CANCELA"
                CRTBAR1.CR_SetBarra("1222200")
                P_ModoOperacao = 0
                txCampo.Text = ""
                sMostraGrid()
            Case "IMPRIME"
        End Select

' Every exit path, including the error handler through Resume, passes here so the hourglass
' pointer is always reset.
L_CRTBAR1_Clicado:
        Me.MousePointer = 0
        Exit Sub

L_Trata_Erro:
        erro = oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Operação", 0)
        Resume L_CRTBAR1_Clicado
    End Sub
#End Region
#Region "Form"
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = FMDI.Icon
        Me.Left = 45
        Me.Top = 45
        lsUsrPrivInd = P_Priv.CadParamES
        Report1 = New CRRelMgr80.CRGerenciadorRelatorios
        CR_s77SetRPreviewDim(Report1, Me.Caption)
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("1222200")
        oParGlo.BD = HSIS.BDConexao
        oParGlo.TipoBanco = HSIS.BDClasse
        With grCot
            .Cols = 3
            ' Row count follows the grid height, so a height of 2400 gives 10 rows. sMostraGrid
            ' adds rows when there are more records.
            .Rows = .Height / 240
            .FixedAlignment(0) = 2
            .FixedAlignment(1) = 2
            .FixedAlignment(2) = 2
            .ColWidth(0) = 750
            .ColWidth(1) = 4000
            .ColWidth(2) = 6000
        End With
        With grCotAux
            .Top = 1680
            .Cols = 3
            .Rows = 40
            .Rows = grCot.Height / 240
            .FixedAlignment(0) = 2
            .FixedAlignment(1) = 2
            .FixedAlignment(2) = 2
            .ColWidth(0) = 750
            .ColWidth(1) = 4000
            .ColWidth(2) = 6000
        End With

        sMostraGrid()
    End Sub
    ''' <summary>
    ''' Sets I_TpMatrESocial from global parameter 3 so other code sees the current value after this
    ''' form edits it.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Dim VlParG3$

        VlParG3$ = ""

        On Error Resume Next

        ' Under Resume Next a failing call leaves VlParG3$ empty, so the fallback of 1 below
        ' applies.
        VlParG3$ = oModObj.CR_fGetParamGlobalESocial(3)

        If Trim(VlParG3$) = "" Then
            I_TpMatrESocial = 1
        Else
            ' Val keeps only the leading number, so "2" and "2x" both give 2.
            I_TpMatrESocial = Val(VlParG3$)
        End If

        Me.MousePointer = 11

        On Error Resume Next
        Me.MousePointer = 0
    End Sub
#End Region
#Region "Grid"
    Private Sub grCot_Click() Handles grCot.Click
        With grCot
            .Col = 0
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(crTBNovo)
                Exit Sub
            Else
                P_GloESNroSeql = .Text
            End If
            .Col = 1
            P_GloESNomeParam = .Text
            .Col = 2
            ' Grid column 2 of parameter 1 shows the value plus a label, so only its first
            ' character is kept. "2 (Número de Registro)" gives "2".
            Select Case P_GloESNroSeql
                Case 1
                    P_GloESContParam = Microsoft.VisualBasic.Left(.Text, 1)
                Case Else
                    P_GloESContParam = .Text
            End Select
            .Col = 0
            CRTBAR1.CR_SetBarra("2112100")
            .ColSel = .Cols - 1
        End With
    End Sub

    Private Sub grCot_DblClick() Handles grCot.DblClick
        On Error GoTo L_Trata_Erro

        With grCot
            .Col = 0
            If Trim(.Text) = "" Then Exit Sub
            If CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrivAltera, 0) = False Then Exit Sub
            Me.MousePointer = 11
            P_GloESNroSeql = .Text
            .Col = 1
            P_GloESNomeParam = .Text
            .Col = 2
            Select Case P_GloESNroSeql
                Case 1
                    P_GloESContParam = Microsoft.VisualBasic.Left(.Text, 1)
                Case Else
                    P_GloESContParam = .Text
            End Select
            .Col = 0
            .ColSel = .Cols - 1
            ' Loads the same globals as a single click, then triggers the edit button so the edit
            ' path finds them filled.
            CRTBAR1.CR_ClicaBotao(crTBEdita)
        End With
L_grCot_DblClick:
        Me.MousePointer = 0
        Exit Sub

L_Trata_Erro:
        oErr.CR_TrataErros(Err().Number, ErrorToString(), 0, "Atualização")
        Resume L_grCot_DblClick
    End Sub
#End Region
#Region "Funcoes Forms"
    ''' <summary>
    ''' Clears and reloads grCot from the object, filtered by the number typed in txCampo, and keeps
    ''' grCotAux visible until loading ends.
    ''' </summary>
    Private Sub sMostraGrid()
        On Error GoTo L_Trata_Erro
        Dim cont As Short

        ' The auxiliary grid covers the empty main grid while it fills. On an empty result or an
        ' error, this swap is not reversed.
        grCot.Visible = False
        grCotAux.Visible = True

        Me.MousePointer = 11

        grCot.Clear()
        sMontaCabec()

        With oParGlo
            ' String concatenation keeps the value numeric when the box is empty: "" gives "0" and
            ' "12" gives "012".
            .GloNroSequencial = 0 & txCampo.Text
            .TotalSet = True
            .MontaSet()
            ' Any nonzero Retorno from MontaSet means nothing to show, so the toolbar is reset and
            ' the loop is skipped.
            If oParGlo.Retorno Then
                Me.MousePointer = 0
                CRTBAR1.CR_SetBarra("1222200")
                Exit Sub
            End If
            ' Data starts on row 1 because row 0 holds the headers written by sMontaCabec.
            cont = 1
            While oParGlo.Retorno = 0
                grCot.Row = cont
                grCot.Col = 0
                grCot.ColAlignment(0) = 2
                grCot.Text = oParGlo.GloNroSequencial

                grCot.Col = 1
                grCot.ColAlignment(1) = 0
                grCot.Text = oParGlo.GloNomeParametro

                grCot.Col = 2
                grCot.ColAlignment(2) = 0

                Select Case oParGlo.GloNroSequencial
                    Case 1
                        ' Only contents 1 to 4 get a label. Any other content of parameter 1
                        ' leaves the cell blank after Clear.
                        If Trim(oParGlo.GloConteudoParam) = 1 Then
                            grCot.Text = oParGlo.GloConteudoParam & " (Matrícula Mitadex)"
                        ElseIf Trim(oParGlo.GloConteudoParam) = 2 Then
                            grCot.Text = oParGlo.GloConteudoParam & " (Número de Registro)"
                        ElseIf Trim(oParGlo.GloConteudoParam) = 3 Then
                            grCot.Text = oParGlo.GloConteudoParam & " (Cód. Empresa + Código Interno)"
                        ElseIf Trim(oParGlo.GloConteudoParam) = 4 Then
                            grCot.Text = oParGlo.GloConteudoParam & " (Númeração de Matrícula Próprio)"
                        End If
                    Case Else
                        grCot.Text = oParGlo.GloConteudoParam
                End Select
                cont = cont + 1
                ' Grows the grid one row ahead. With 10 rows, after the ninth record cont is 10,
                ' which exceeds 9, so Rows becomes 11.
                If cont > grCot.Rows - 1 Then grCot.Rows = cont + 1
                ' Advances the cursor. The loop stops when Retorno becomes nonzero.
                oParGlo.LeProximo()
            End While
        End With
        grCot.Visible = True
        grCotAux.Visible = False
L_Final:
        Me.MousePointer = 0
        Exit Sub

L_Trata_Erro:
        oErr.CR_TrataErros(Err().Number, ErrorToString(), 0, "Exibição da Tela")
        Me.MousePointer = 0
    End Sub
    ''' <summary>
    ''' Writes the same three headers on both grids so the swap in sMostraGrid shows no visible
    ''' change.
    ''' </summary>
    Private Sub sMontaCabec()
        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "#"
        grCot.Col = 1
        grCot.Text = "Nome do Parâmetro"
        grCot.Col = 2
        grCot.Text = "Conteúdo do Parâmetro"

        grCotAux.Row = 0
        grCotAux.Col = 0
        grCotAux.Text = "#"
        grCotAux.Col = 1
        grCotAux.Text = "Nome do Parâmetro"
        grCotAux.Col = 2
        grCotAux.Text = "Conteúdo do Parâmetro"
        grCotAux.Rows = 40
    End Sub
    ''' <summary>
    ''' Every edit of the filter box reloads the grid straight away.
    ''' </summary>
    Private Sub txCampo_Change() Handles txCampo.Change
        sMostraGrid()
    End Sub
    Private Sub txCampo_KeyPress(ByRef KeyAscii As Short) Handles txCampo.KeyPress
        ' Accepts only the digits 0 to 9 (codes 48 to 57) and backspace (8). Setting KeyAscii to 0
        ' discards any other key, so the filter stays numeric.
        If (KeyAscii < 48 Or KeyAscii > 57) And KeyAscii <> 8 Then KeyAscii = 0
    End Sub
#End Region
End Class
