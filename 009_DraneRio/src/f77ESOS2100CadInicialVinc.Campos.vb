' Backs an eSocial S-2100 form whose grid rows load into five txCampo text boxes through
' oEsoS2100. A row click passes the row's key columns to oEsoS2100, calls MontaSet, and copies the
' results into the fields. While marking for exclusion is active, the click also toggles a check
' picture in column 0. A double-click opens the communication panel for the row's event, and
' choosing a list item resets the buttons and reruns the search. Unloading turns the related MDI
' menu entries back on.
Imports VBLibrary

Partial Friend Class f77ESOS2100CadInicialVinc
    Inherits VB6Form

    'Definição de Variáveis gerais
    '-----------------------------------------------------------------------------

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        ' Errors are ignored so the remaining menu entries are still re-enabled if one line fails.
        On Error Resume Next
        midEvento = ""
        oEmp = Nothing
        CR77LibView.FMDI.mnueSocEventos(0).Enabled = True
        CR77LibView.FMDI.mnueSocEventos(1).Enabled = True
        CR77LibView.FMDI.mnueSocEventos(2).Enabled = True
        CR77LibView.FMDI.mnueSocialTipoEventos(7).Enabled = True
        CR77LibView.FMDI.mnueSocialTipoEventosCadINI(1).Enabled = True
        CR77LibView.FMDI.mnueSocialTipoEventosCadINI(2).Enabled = True
    End Sub

    Private Sub GridHeader_Click() Handles GridHeader.Click

        On Error GoTo Trata_Erro
        With GridHeader
            ' An empty column 1 means a blank row, so the fields are cleared through the toolbar
            ' and nothing is loaded.
            If .TextMatrix(.RowSel, 1) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR_LimpaCampos)
                GoTo Fim
            Else
                ' Marking mode applies only when idEvExcl is set and the delete button is enabled;
                ' otherwise the click just loads the row.
                If idEvExcl And (cmdExcluiEvento.Enabled = True) Then
                    GridHeader.Col = 1
                    If GridHeader.Text = "" Then
                        Exit Sub
                    End If
                    ' A row can be marked only if column 17 is "S" and column 203 is filled;
                    ' otherwise its mark is cleared and the row is not loaded.
                    If (.TextMatrix(.RowSel, 17) <> "S") Or (.TextMatrix(.RowSel, 203) = "") Then
                        'tem que ser enviado e preciso ter Recibo preenchido.
                        VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                        GridHeader.Col = 0
                        GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                        Exit Sub
                    End If

                    GridHeader.Col = 0
                    ' Picture handles are compared to toggle the mark, so a second click on a
                    ' marked row unmarks it.
                    If VB6Support.GetPictureHandle6(GridHeader.CellPicture) = VB6Support.GetPictureHandle6(picOk.Picture) Then
                        GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                    Else
                        GridHeader.CellPicture = picOk.Picture
                    End If

                End If

            End If

            cmdExcluiEvento.Enabled = True

            With oEsoS2100
                ' Columns 1, 2, 3, 4 and 9 identify the record. Non-numeric text in column 4 makes
                ' the Short conversion throw, which goes to Trata_Erro.
                .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                .NroFilial = CType(GridHeader.TextMatrix(GridHeader.RowSel, 4), Short)
                .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                .TotalSet = False
                .MontaSet()
                ' A nonzero Retorno leaves the text boxes holding their previous values.
                If .Retorno <> 0 Then
                    GoTo Fim
                End If

                'Passando as Variáveis
                txCampo(0).Text = .IndExportacao
                txCampo(1).Text = .Exportado
                txCampo(2).Text = .nrRecibo
                txCampo(3).Text = .indRetificacao
                txCampo(4).Text = .nrReciboRetorno
            End With

            CRTBAR1.CR_SetBarra("2122200")
            If .Enabled Then
                .Col = 0
            End If
            cmdDependentes.Enabled = True
        End With
' Shared exit for normal and error paths, restoring the default mouse pointer.
Fim:
        MousePointer = 0
        Exit Sub

Trata_Erro:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume Fim
        Resume
    End Sub

    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR_LimpaCampos)
                Exit Sub
            Else
                ' Column 20 holds the event id handed to the panel, which is then shown modeless.
                .Col = 20
                My.Forms.f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
                .Col = 0
                My.Forms.f77ESOPainelComunicacaoResumo.Show(0, Nothing)
            End If

        End With

        ' After a double-click, the fields are unlocked and exclusion-generation mode is turned
        ' off.
        Call sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211100")

        iExclGeracao = False

    End Sub

    Private Sub lstLista_Click() Handles lstLista.Click
        SSTab1.Tab = 0
        idEvExcl = False
        cmdExcluiEvento.Enabled = False
        cmdSelecionaTodos.Enabled = False
        cmdDesmarcaTodos.Enabled = False
        cmdGeraExclEvento.Enabled = False
        cmdDependentes.Enabled = False
        cmdExportacao.Enabled = False
        ' With an empty list, only the tab switch and the button disabling above take effect.
        If lstLista.ListCount > 0 Then
            PosVt = 0
            frVisualizacaoBloco.Enabled = False
            cmdAnterior.Enabled = False
            cmpProximo.Enabled = False
            CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212200")
            Me.iExclGeracao = True
        End If
    End Sub
    ''' <summary>
    ''' True locks all five fields and False unlocks them.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
        Dim vContCampo As Short
        For vContCampo = 0 To 4
            txCampo(vContCampo).Locked = pTipo
        Next vContCampo
    End Sub

    Public Sub sDefineTamCampo()
        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        ' Fields 2 and 4 receive nrRecibo and nrReciboRetorno, hence 40 characters; the others are
        ' single-character flags.
        txCampo(2).MaxLength = 40
        txCampo(3).MaxLength = 1
        txCampo(4).MaxLength = 40
    End Sub

    Private Sub sLimpaCampos()
        Dim vContCampo As Short
        For vContCampo = 0 To 4
            txCampo(vContCampo).Text = ""
        Next vContCampo

        ' Unlike lstLista_Click, this leaves cmdExportacao unchanged.
        cmdDependentes.Enabled = False
        cmdExcluiEvento.Enabled = False
        cmdSelecionaTodos.Enabled = False
        cmdDesmarcaTodos.Enabled = False
        cmdGeraExclEvento.Enabled = False
    End Sub
End Class
