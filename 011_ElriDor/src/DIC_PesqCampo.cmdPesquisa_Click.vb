Option Strict Off
Option Explicit On

Partial Friend Class DIC_PesqCampo

    ''' <summary>
    ''' Searches the argument (a LIKE pattern, wildcards as typed) in the fields of the current
    ''' tables, by description and/or internal name as the two boxes say (liTipoPesq 1, 2 or 3),
    ''' and lists description, name and table; lblNroItens shows how many were found.
    ''' </summary>
    Private Sub cmdPesquisa_Click()

        On Error GoTo Erro_cmdPesquisa

        Dim iLin As Integer

        If Trim(txArgumento.Text) = "" Then Exit Sub

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' The boxes may have been set before their click events were joined.
        If liTipoPesq = 0 Then
            If chkTipoPesq(0).Value = 1 Then liTipoPesq = liTipoPesq + 1
            If chkTipoPesq(1).Value = 1 Then liTipoPesq = liTipoPesq + 2
        End If

        grCampos.Rows = 1 : grCampos.Rows = CInt(grCampos.Height / 230)

        iLin = 0
        With oCmp
            .TipoBanco = CRLibCnx.HDIC.BDTipo
            .PesquisaCampo(Trim(txArgumento.Text), chkMaiMin.Value, liTipoPesq)
            Do While .Retorno = 0
                iLin = iLin + 1
                If iLin >= grCampos.Rows - 1 Then grCampos.Rows = iLin + 2
                grCampos.Row = iLin
                grCampos.Col = 0 : grCampos.Text = .Descricao
                grCampos.Col = 1 : grCampos.Text = .Nome
                grCampos.Col = 2 : grCampos.Text = .TabNome
                .LeProximo()
            Loop
        End With

        lblNroItens.Caption = CStr(iLin)
        grCampos.Row = If(iLin > 0, 1, 0)
        grCampos.Col = 0

Fim_cmdPesquisa:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro_cmdPesquisa:
        Call CRLibDicion.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Pesquisa", 0)
        Resume Fim_cmdPesquisa
    End Sub

End Class
