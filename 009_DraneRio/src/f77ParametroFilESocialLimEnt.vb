' Maintains the eSocial federative-entity limit parameters of one branch. Each entry is a detail
' number holding three parameter rows with sequence 10, 20 and 30: power type, subteto value and
' majority age. The toolbar handler drives include, edit, save, delete and cancel through the
' shared oParFilLimEnt object, and P_ModoOperacao tells SALVA whether to call Salva(1) or
' Salva(2). sMostraGrid folds each triplet of rows into one grid line, and grCot_Click loads a
' clicked line back into the editor. The branch number comes from the first four characters of
' cbFilial on f77ParametroFilialESocial.
Imports VB = Microsoft.VisualBasic
Imports CR77Tipos
Imports VBLibrary

Partial Friend Class f77ParametroFilESocialLimEnt
	Inherits VBLibrary.VB6Form
    '---------------------------------------------------------------------------------------
    ' Procedure : f77ParametroFilESocialLimEnt
    ' Objetivo  : Parâmetros eSocial Limite Ente Federativo
    '---------------------------------------------------------------------------------------
    '


    Dim oParFilLimEnt As New o77ParEsoFilLimEnt
    ''' <summary>
    ''' Holds the privilege code set in Form_Load from P_Priv.CadParamES; CR_f76ChecaUsrPriv checks
    ''' it before insert, edit and delete.
    ''' </summary>
    Dim lsUsrPrivInd As String = ""

    ''' <summary>
    ''' Enter in the power combo is turned into Tab so the user moves on to the next field.
    ''' </summary>
    Private Sub cboPoder_KeyPress(ByRef KeyAscii As Short) Handles cboPoder.KeyPress
        If KeyAscii = 13 Then My.Computer.Keyboard.SendKeys("{tab}", True)
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        ' Any runtime error jumps to L7, which shows it and resumes at L6, so the cursor is always
        ' restored before leaving.
        On Error GoTo L7
        Dim codInd As Integer
        Dim campomascara As String = ""
        Dim conteudomascara As String = ""
        Dim lnRow As Integer
        Dim csBotao As String = button.Key

		Select Case csBotao

			Case "SAI"
				Me.Close()
				Exit Sub

			Case "INCLUI"
				' When the privilege check fails, the handler returns before the toolbar, the mode
				' or the editor change.
				If CR_f76ChecaUsrPriv(lsUsrPrivInd, crinclusao, 0) = False Then
					Exit Sub
				End If
				Call CRTBAR1.CR_SetBarra("1222100")
				Me.frmDados.Enabled = True
				Me.frmDados.Caption = "Inclusão"

                Call LimpaTela()
				Call CRTBAR1.CR_SetBarra("2221200")
                Me.cboPoder.SetFocus()
                ' Mode 1 tells SALVA to run the duplicate scan and insert with Salva(1).
                P_ModoOperacao = 1

                ' The new detail number is the highest existing one plus one for this company and
                ' branch; if cbFilial begins with "0003", Val gives branch 3.
                txtNumero.Text = f77BuscaSequencia(HSIS.CodEmpresa, Val(Microsoft.VisualBasic.Left(f77ParametroFilialESocial.cbFilial.Text, 4)))


                ' 11 is the hourglass cursor; L6 sets it back to 0.
                MousePointer = 11
				VB6Methods.DoEvents6()
				Me.Refresh()

			Case "SALVA"
                If P_ModoOperacao = 1 Then

                    ' The duplicate scan runs only when inserting. It compares the full display
                    ' text in column 0 of every data row, starting at 1 to skip the header, with
                    ' the selected power.
                    For lnRow = 1 To grCot.Rows - 1
                        grCot.Row = lnRow
                        grCot.Col = 0
                        If Trim(grCot.Text) = Trim(cboPoder.Text) Then
                            VB6Methods.MsgBox6("ATENÇÃO - Já existe registro Cadastrado!", MsgBoxStyle.Information, Nothing)
                            cboPoder.SetFocus()
                            Exit Sub
                        End If
                    Next

                End If

                ' ListIndex -1 means no power was picked from the list.
                If cboPoder.ListIndex = -1 Then
                    VB6Methods.MsgBox6("O tipo de Poder não foi informado!", MsgBoxStyle.Information, Nothing)
                    cboPoder.SetFocus()
                    Exit Sub
                End If

                If Not VB6Methods.IsNumeric6(txtVlrSubteto.Text) Then
                    VB6Methods.MsgBox6("O Valor do Subteto não foi informado!", MsgBoxStyle.Information, Nothing)
                    txtVlrSubteto.SetFocus()
                    Exit Sub
                End If

                If Not VB6Methods.IsNumeric6(txtMaioridade.Text) Then
                    VB6Methods.MsgBox6("A Maioridade não foi informada!", MsgBoxStyle.Information, Nothing)
                    txtMaioridade.SetFocus()
                    Exit Sub
                End If

                With oParFilLimEnt

					' Each pass writes one of the three rows of the entry. campomascara carries
					' the sequence number in its first three characters and the parameter name
					' from the fourth onward.
					For codInd = 1 To 3 Step 1

                        If codInd = 1 Then
                            campomascara = "10 LimiteEnteFederativo - Tipo Poder         "
                            ' Only the leading digit of the combo item is stored, e.g. "2 - Poder
                            ' Legislativo" gives "2"; sMostraGrid and grCot_Click map it back by
                            ' that digit.
                            conteudomascara = Microsoft.VisualBasic.Left(cboPoder.Text, 1)
                        End If

                        If codInd = 2 Then
                            campomascara = "20 LimiteEnteFederativo - Valor do Subteto   "
                            conteudomascara = CDbl(txtVlrSubteto.Text)
                        End If

                        If codInd = 3 Then
                            campomascara = "30 LimiteEnteFederativo - Maioridade         "
                            ' Val keeps only the leading number, so "18 anos" would be stored as
                            ' 18.
                            conteudomascara = Val(txtMaioridade.Text)
                        End If

                        .FilCodEmpresa = HSIS.CodEmpresa
                        .FilNroFilial = Val(Microsoft.VisualBasic.Left(f77ParametroFilialESocial.cbFilial.Text, 4))
                        .FilNroDetalhe = Val(txtNumero.Text)
                        ' "10 LimiteEnteFederativo..." gives sequence "10" from Left(3) and, from
                        ' Mid(4, 50), the trimmed name "LimiteEnteFederativo - Tipo Poder".
                        .FilNroSequencial = Trim(Microsoft.VisualBasic.Left(campomascara, 3))
                        .FilNomeParametro = Trim(Mid(campomascara, 4, 50))
                        .FilConteudoParam = conteudomascara

                        .BuscaChave()

                        If P_ModoOperacao = 1 Then

                            .Salva(1)

                            ' A Retorno above 2 shows an error, and 0 writes the audit line; 1 or
                            ' 2 do neither. The loop goes on to the next row either way.
                            If .Retorno > 2 Then
                                oErr.CR_Msg(.Retorno, 16, "Salva")
                            ElseIf .Retorno = 0 Then
                                oAudit.CR_Registra("Parametros Filial eSocial Limite Ente Federativo/Inclui/Nro (Filial " & Val(.FilNroFilial) & "): " & .FilNroSequencial & "-" & .FilNomeParametro & ": " & .FilConteudoParam)
                            End If

                        ElseIf P_ModoOperacao = 0 Then

                            .Salva(2)

                            If .Retorno > 2 Then
                                oErr.CR_Msg(.Retorno, 16, "Salva")
                            ElseIf .Retorno = 0 Then
                                oAudit.CR_Registra("Parametros Filial eSocial Limite Ente Federativo/Edita/Nro (Filial " & Val(.FilNroFilial) & "): " & .FilNroSequencial & "-" & .FilNomeParametro & ": " & .FilConteudoParam)
                            End If

                        End If

                    Next codInd

                    ' After all three rows, the editor is locked and cleared and the grid is
                    ' reloaded.
                    Me.frmDados.Enabled = False
                    Me.frmDados.Caption = "<>"

                    Call LimpaTela()
                    Call sMostraGrid()

                    Call CRTBAR1.CR_SetBarra("1222200")

                End With

            Case "EDITA"
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrivAltera, 0) = False Then
                    Exit Sub
                End If
                ' Mode 0 makes SALVA call Salva(2) and skip the duplicate scan; the fields keep
                ' the values grCot_Click loaded.
                P_ModoOperacao = 0

                Me.frmDados.Enabled = True
                Me.frmDados.Caption = "Edição"

                cboPoder.SetFocus()

                Call CRTBAR1.CR_SetBarra("2221100")
                VB6Methods.DoEvents6()
                Me.Refresh()

            Case "EXCLUI"
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, crExclusao, 0) = False Then
                    Exit Sub
                End If
                ' Nothing is deleted unless the confirmation returns Yes.
                If oErr.CR_Msg(12, 292, "Exclusão") = System.Windows.Forms.DialogResult.Yes Then
                    MousePointer = 11
                    ' Hidden column 6 of the current grid row holds the detail number. Exclui gets
                    ' company, branch and that number, with no sequence set here.
                    grCot.Col = 6
                    P_FilESNroSeql = grCot.Text

                    With oParFilLimEnt
                        .FilCodEmpresa = HSIS.CodEmpresa
                        .FilNroFilial = Val(Microsoft.VisualBasic.Left(f77ParametroFilialESocial.cbFilial.Text, 4))
                        .FilNroDetalhe = P_FilESNroSeql
                        .Exclui()

                        If .Retorno = 0 Then
                            oAudit.CR_Registra("Parametros Filiais eSocial Limite Ente Federativo/Exclui/Nro:" & P_FilESNroSeql)
                        End If

                    End With

                End If

                ' The editor and grid are refreshed whether or not the user confirmed.
                Call LimpaTela()
                Call sMostraGrid()
                Call CRTBAR1.CR_SetBarra("1222200")

            Case "CANCELA"
                Call CRTBAR1.CR_SetBarra("1222200")
                P_ModoOperacao = 0
                Call LimpaTela()
                Me.frmDados.Enabled = False
                Me.frmDados.Caption = "<>"
                Call sMostraGrid()

        End Select

L6:
        MousePointer = 0
        Exit Sub

L7:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L6
    End Sub


    ''' <summary>
    ''' Same Enter-to-Tab handling as the combo, at form level.
    ''' </summary>
    Private Sub Form_KeyPress(ByRef KeyAscii As Short) Handles MyBase.KeyPress
        If KeyAscii = 13 Then My.Computer.Keyboard.SendKeys("{tab}", True)
    End Sub


    ''' <summary>
    ''' The connection must be copied into oParFilLimEnt before sMostraGrid calls MontaSet at the
    ''' end of the load.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = FMDI.Icon

        Me.Left = 5000
        Me.Top = 2210

        lsUsrPrivInd = P_Priv.CadParamES

        oParFilLimEnt.BDConexao = HSIS.BDConexao
        oParFilLimEnt.BDClasse = HSIS.BDClasse

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("1222200")

        ' Seven columns: three visible, plus columns 3 to 6 at width 0 that hold company, branch,
        ' sequence and detail number for grCot_Click and EXCLUI.
        grCot.Cols = 7
        ' The initial row count is the control height over 235 per row, e.g. 2350 gives 10 rows.
        grCot.Rows = CInt(CType(grCot, VB6Control).Height / 235)
        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "Tipo Poder"
        grCot.Col = 1
        grCot.Text = "Valor do Subteto"
        grCot.Col = 2
        grCot.Text = "Maioridade"

        grCot.set_FixedAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        grCot.set_FixedAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        grCot.set_FixedAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)

        grCot.set_ColWidth(0, 3850)
        grCot.set_ColWidth(1, 2500)
        grCot.set_ColWidth(2, 2300)
        grCot.set_ColWidth(3, 0)
        grCot.set_ColWidth(4, 0)
        grCot.set_ColWidth(5, 0)
        grCot.set_ColWidth(6, 0)

        Call LimpaTela()
        Call sMostraGrid()


        ' vTelaAberta on the branch form is set here and cleared in Form_Unload.
        f77ParametroFilialESocial.vTelaAberta = True


    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        f77ParametroFilialESocial.vTelaAberta = False

        MousePointer = 11

        ' Errors while releasing the reference below are ignored so the unload finishes.
        On Error Resume Next

        f77ParametroFilESocialSHouse = Nothing

        MousePointer = 0

    End Sub

    ''' <summary>
    ''' With TotalSet True, MontaSet(False) reads every row of the company and branch. Retorno stays
    ''' 0 while a current row exists, and LeProximo advances it.
    ''' </summary>
    Private Sub sMostraGrid()
        '---------------------------------------------------------------------------------------
        ' Procedure : sMostraGrid
        '---------------------------------------------------------------------------------------
        '
        On Error GoTo L0
        Dim linA As Short
        Dim linZ As Short
        Dim codInd As Integer

        MousePointer = 11

        ' limpa e redimensiona o grid
        grCot.Rows = 1
        ' Shrinking to 1 row and growing back to 99 clears every previous data cell.
        grCot.Rows = 99

        With oParFilLimEnt
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = Val(Microsoft.VisualBasic.Left(f77ParametroFilialESocial.cbFilial.Text, 4))
            .TotalSet = True
            .MontaSet(False)

            If .Retorno <> 0 Then
                MousePointer = 0
                Exit Sub
            End If

            linA = 1
            linZ = grCot.Rows - 1

            While .Retorno = 0
                grCot.Row = linA

                ' A grid line starts only on a sequence-10 row; rows met at any other point are
                ' skipped one at a time.
                If .FilNroSequencial = 10 Then

                    ' The three passes take that row and the next two. Each pass fills only the
                    ' visible column matching its sequence, plus the hidden key columns. For
                    ' example, rows 10 "1", 20 "5000" and 30 "18" give "1 - Poder Executivo", 5000
                    ' shown with two decimals and thousand grouping, and "18".
                    For codInd = 1 To 3 Step 1

                        grCot.Col = 0
                        grCot.set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)

                        If .FilNroSequencial = 10 Then
                            If .FilConteudoParam = "1" Then
                                grCot.Text = "1 - Poder Executivo"
                            End If
                            If .FilConteudoParam = "2" Then
                                grCot.Text = "2 - Poder Legislativo"
                            End If
                            If .FilConteudoParam = "3" Then
                                grCot.Text = "3 - Poder Judiciário"
                            End If
                            If .FilConteudoParam = "4" Then
                                grCot.Text = "4 - Todos os Poderes"
                            End If
                        End If


                        grCot.Col = 1
                        grCot.set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignLeftTop)

                        If .FilNroSequencial = 20 Then grCot.Text = VB6Methods.Format6(.FilConteudoParam, "#,##0.00", 0, 0)


                        grCot.Col = 2
                        grCot.set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignLeftTop)

                        If .FilNroSequencial = 30 Then grCot.Text = .FilConteudoParam

                        grCot.Col = 3
                        grCot.Text = .FilCodEmpresa
                        grCot.Col = 4
                        grCot.Text = .FilNroFilial
                        grCot.Col = 5
                        grCot.Text = .FilNroSequencial
                        grCot.Col = 6
                        grCot.Text = .FilNroDetalhe

                        .LeProximo()


                    Next codInd

                    linA = linA + 1

                Else
                    .LeProximo()
                End If

                ' When the next line would pass the last grid row, the grid grows by one row.
                If linA > linZ Then
                    linZ = linA
                    grCot.Rows = linZ + 1
                End If

            End While

        End With

        MousePointer = 0
        Exit Sub

L0:
        ' When CR_TrataErros returns 5, execution resumes at the next statement; any other result
        ' leaves with the cursor reset.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
            Case 5
                Resume Next
        End Select
        MousePointer = 0

    End Sub

    Private Sub LimpaTela()

        txtNumero.Text = ""

        ' ListIndex -1 leaves the combo with no selection, which SALVA rejects.
        cboPoder.ListIndex = -1
        txtVlrSubteto.Text = ""
        txtMaioridade.Text = ""

    End Sub


    ''' <summary>
    ''' An empty column 0 means a blank line was clicked, so the editor is reset. Otherwise the key
    ''' is taken from the hidden columns, and MontaSet with TotalSet False reads that detail's rows.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        Dim codInd As Integer

        With grCot

            .Col = 0

            If .Text = "" Then
                Call LimpaTela()
                CRTBAR1.CR_SetBarra("1222200")
                frmDados.Caption = "<>"
                Me.frmDados.Enabled = False
            Else
                CRTBAR1.CR_SetBarra("2112100")
                Me.frmDados.Enabled = False
                frmDados.Caption = "<>"

                .Col = 3
                oParFilLimEnt.FilCodEmpresa = .Text

                .Col = 4
                oParFilLimEnt.FilNroFilial = .Text

                .Col = 6

                oParFilLimEnt.FilNroDetalhe = .Text

                oParFilLimEnt.TotalSet = False

                oParFilLimEnt.MontaSet(False)
                txtNumero.Text = oParFilLimEnt.FilNroDetalhe

                ' Three reads are made, each assigning only the field that matches the current
                ' row's sequence.
                For codInd = 1 To 3
                    If oParFilLimEnt.FilNroSequencial = 10 Then

                        Dim idx As Integer
                        For idx = 0 To cboPoder.ListCount - 1
                            ' The combo item whose first character equals the stored digit is
                            ' selected; if none matches, the selection is left as it was.
                            If Microsoft.VisualBasic.Left(cboPoder.List(idx), 1) = oParFilLimEnt.FilConteudoParam Then
                                cboPoder.ListIndex = idx
                                Exit For
                            End If
                        Next idx

                    End If

                    If oParFilLimEnt.FilNroSequencial = 20 Then txtVlrSubteto.Text = VB6Methods.Format6(oParFilLimEnt.FilConteudoParam, "#,##0.00", 0, 0)

                    If oParFilLimEnt.FilNroSequencial = 30 Then txtMaioridade.Text = oParFilLimEnt.FilConteudoParam


                    oParFilLimEnt.LeProximo()

                Next codInd

            End If
        End With

    End Sub

    ''' <summary>
    ''' Returns MAX(parFilNroDetalhe) plus one for the company and branch, e.g. 4 gives 5. With no
    ''' rows MAX is NULL and 1 is returned. On error the message is shown and the 0 set at the start
    ''' is returned.
    ''' </summary>
    Private Function f77BuscaSequencia(ByRef pCodEmpresa As String, ByRef pCodFilial As Integer) As Integer
        Dim rsBusca As ADODB.Recordset
        Dim lsSQL As String = ""
        Dim cmdBusca As ADODB.Command
        On Error GoTo L1
        f77BuscaSequencia = 0

        lsSQL = ""
        lsSQL = lsSQL & " SELECT MAX(parFilNroDetalhe) as MaxCod "
        lsSQL = lsSQL & " FROM PARAMETRO_ESOCIAL_FIL_LIMENT "
        lsSQL = lsSQL & " WHERE parFilCodEmpresa = ? "
        lsSQL = lsSQL & " AND parFilNroFilial = ? "

        cmdBusca = New ADODB.Command
        cmdBusca.ActiveConnection = HSIS.BDConexao
        cmdBusca.CommandText = lsSQL
        ' Parameters are bound to the two ? marks by position; the varchar size is at least 1 so
        ' an empty company code still gets a valid length.
        cmdBusca.Parameters.Append(cmdBusca.CreateParameter("parFilCodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(pCodEmpresa), 1), "" & pCodEmpresa))
        cmdBusca.Parameters.Append(cmdBusca.CreateParameter("parFilNroFilial", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , pCodFilial))

        rsBusca = cmdBusca.Execute()

        If Not VB6VariantMethods.IsNull6(rsBusca.Fields("MaxCod").Value) Then
            f77BuscaSequencia = rsBusca.Fields("MaxCod").Value + 1
        Else
            f77BuscaSequencia = 1
        End If
        rsBusca.Close()

L0:
        rsBusca = Nothing
        Exit Function

L1:

        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas BuscaSequencia", 0)
        Resume L0
    End Function

    ''' <summary>
    ''' Any non-numeric text, including an emptied field, is replaced with 0. The resulting second
    ''' Change event finds "0" numeric and stops.
    ''' </summary>
    Private Sub txtMaioridade_Change() Handles txtMaioridade.Change

        If Not VB6Methods.IsNumeric6(txtMaioridade.Text) Then
            txtMaioridade.Text = 0
        End If

    End Sub

    ''' <summary>
    ''' Selecting the whole text on focus lets typing replace the value at once.
    ''' </summary>
    Private Sub txtMaioridade_GotFocus() Handles txtMaioridade.GotFocus
        On Error GoTo L1

        With txtMaioridade
            .SelStart = 0
            .SelLength = VB6Methods.Len6(.Text)
        End With

L0:
        Exit Sub

L1:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas txtMaioridade_GotFocus", 0)
        Resume L0
    End Sub

    Private Sub txtMaioridade_KeyPress(ByRef KeyAscii As Short) Handles txtMaioridade.KeyPress
        If KeyAscii = 13 Then
            ' Enter here is passed to the toolbar through CR_ClicaBotao with CR_Mais instead of
            ' moving to the next field.
            CRTBAR1.CR_ClicaBotao(CR_Mais)
        End If

    End Sub

    Private Sub txtVlrSubteto_GotFocus() Handles txtVlrSubteto.GotFocus
        On Error GoTo L1
        With txtVlrSubteto
            .SelStart = 0
            .SelLength = VB6Methods.Len6(.Text)
        End With

L0:
        Exit Sub

L1:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas txtVlrSubteto_GotFocus", 0)
        Resume L0
    End Sub

    Private Sub txtVlrSubteto_KeyPress(ByRef KeyAscii As Short) Handles txtVlrSubteto.KeyPress
        If KeyAscii = 13 Then My.Computer.Keyboard.SendKeys("{tab}", True)
    End Sub

    ''' <summary>
    ''' Non-numeric input becomes 0, and the value is always reformatted with two decimals and
    ''' thousand grouping, the same way the grid shows it.
    ''' </summary>
    Private Sub txtVlrSubteto_LostFocus() Handles txtVlrSubteto.LostFocus

        If Not VB6Methods.IsNumeric6(txtVlrSubteto.Text) Then
            txtVlrSubteto.Text = 0
        End If

        txtVlrSubteto.Text = VB6Methods.Format6(txtVlrSubteto.Text, "#,##0.00", 0, 0)

    End Sub

End Class
