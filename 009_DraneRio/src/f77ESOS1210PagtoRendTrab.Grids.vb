' Lays out two flex grids for this form and handles its buttons: GridHeader holds one event per
' row, and GridDetalhe shows payment detail under a title row. The alignment routines and
' sMontaGridDet only set alignments, row count and titles; they fill no data rows. Column 0 of
' GridHeader works as a selection marker: the exclusion button shows or hides it through the
' shared idEvExcl flag, and the unmark button clears its pictures. The detail button passes
' GridHeader to a library routine that fills it from stored return data. The export button checks
' the operator's privilege before building the XML.
Partial Friend Class f77ESOS1210PagtoRendTrab
    Inherits VBLibrary.VB6Form

    Public Sub sAlinhaCamposHeader()
        ' Columns 7, 9, 21 and 26 are left-aligned and every other header column is centered at
        ' the bottom; the indices must match the header grid's column layout, since an index past
        ' its column count fails at runtime.
        GridHeader.set_ColAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(4, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(5, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(6, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(7, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(8, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(9, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(10, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(11, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(12, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(13, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(14, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(15, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(16, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(17, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(18, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(19, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(20, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(21, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(22, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(23, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(24, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(25, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(26, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(27, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(28, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(29, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(30, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
    End Sub

    Public Sub sAlinhaCamposDetalhe()
        ' Only columns 0 to 22 are set here. Columns 4, 11, 13, 14 and 17 to 21 are left-aligned,
        ' and the value columns 6 and 8 are right-aligned. The titled columns 23 to 25 keep
        ' whatever alignment the grid already has.
        GridDetalhe.set_ColAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridDetalhe.set_ColAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridDetalhe.set_ColAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridDetalhe.set_ColAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridDetalhe.set_ColAlignment(4, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridDetalhe.set_ColAlignment(5, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridDetalhe.set_ColAlignment(6, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
        GridDetalhe.set_ColAlignment(7, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridDetalhe.set_ColAlignment(8, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
        GridDetalhe.set_ColAlignment(9, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridDetalhe.set_ColAlignment(10, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridDetalhe.set_ColAlignment(11, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridDetalhe.set_ColAlignment(12, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridDetalhe.set_ColAlignment(13, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridDetalhe.set_ColAlignment(14, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridDetalhe.set_ColAlignment(15, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridDetalhe.set_ColAlignment(16, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridDetalhe.set_ColAlignment(17, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridDetalhe.set_ColAlignment(18, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridDetalhe.set_ColAlignment(19, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridDetalhe.set_ColAlignment(20, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridDetalhe.set_ColAlignment(21, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridDetalhe.set_ColAlignment(22, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
    End Sub

    Public Sub sMontaGridDet()
        ' Clear empties cell text only. The row count is set again on the next line, so leftover
        ' rows never survive a rebuild.
        GridDetalhe.Clear()
        ' The row count comes from the header grid's height at 230 units per row, rounded to a
        ' whole number when assigned. For example, a height of 2300 gives 10 rows, so the detail
        ' grid has about as many rows as fit beside the header grid.
        GridDetalhe.Rows = GridHeader.Height / 230 'atribuo o nro. de linhas(recibo/matrícula/periodo folha) com o nro. de linhas do c/grid
        'rodo= GridHead => linha/coluna
        GridDetalhe.Row = 0
        GridDetalhe.Col = 0
        GridDetalhe.Text = "Matr.Mitadex"
        GridDetalhe.Col = 1
        GridDetalhe.Text = "Identif. Pessoa"
        GridDetalhe.Col = 2
        GridDetalhe.Text = "Matr.eSocial"
        GridDetalhe.Col = 3
        GridDetalhe.Text = "Data Pagamento"
        GridDetalhe.Col = 4
        GridDetalhe.Text = "Tipo Pagamento"
        GridDetalhe.Col = 5
        GridDetalhe.Text = "Período Folha"
        GridDetalhe.Col = 6
        GridDetalhe.Text = "Valor Pagamento"
        GridDetalhe.Col = 7
        GridDetalhe.Text = "Nro.Recibo"
        GridDetalhe.Col = 8
        GridDetalhe.Text = "Ind.Pagto.Total"
        GridDetalhe.Col = 9
        GridDetalhe.Text = "Férias-Cód.Categ."
        GridDetalhe.Col = 10
        GridDetalhe.Text = "Férias-Início Gozo"
        GridDetalhe.Col = 11
        GridDetalhe.Text = "Férias-Qtde.Dias"
        GridDetalhe.Col = 12
        GridDetalhe.Text = "Recibo Rescisão Original"
        GridDetalhe.Col = 13
        GridDetalhe.Text = "Tipo Categoria"
        GridDetalhe.Col = 14
        GridDetalhe.Text = "Tipo Vínculo"
        GridDetalhe.Col = 15
        GridDetalhe.Text = "Residente Brasil"
        GridDetalhe.Col = 16
        GridDetalhe.Text = "Cód.Pais Estrang."
        GridDetalhe.Col = 17
        GridDetalhe.Text = "Ind. NIF Estrang."
        GridDetalhe.Col = 18
        GridDetalhe.Text = "NIF Estrang."
        GridDetalhe.Col = 19
        GridDetalhe.Text = "Logradouro Estrang."
        GridDetalhe.Col = 20
        GridDetalhe.Text = "Nro.Logradouro Estrang."
        GridDetalhe.Col = 21
        GridDetalhe.Text = "Complemento Estrang."
        GridDetalhe.Col = 22
        GridDetalhe.Text = "Bairro"
        GridDetalhe.Col = 23
        GridDetalhe.Text = "Nome Cidade Estrang."
        GridDetalhe.Col = 24
        GridDetalhe.Text = "Cód.Postal Estrang."
        GridDetalhe.Col = 25
        ' The last column gets an empty title, which overwrites anything left in that cell.
        GridDetalhe.Text = ""
    End Sub

    'BOTÃO DE DETALHE
    Private Sub cmd5002_Click() Handles cmd5002.Click

        ' Hands the S-1210 and S-5002 event codes, the header grid and a fixed list of numbers to
        ' the library loader. If the header's column order changes, the numbers here must be
        ' checked against it.
        CR77Lib.pCarregaTempRetorno("S-1210", "S-5002", GridHeader, 30, 3, 4, 8, 5, 7, 22, 23, 27, 28)
    End Sub

    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim liNroLinha As Short 'linha do grid a ser verificada

        With Me.GridHeader
            'ROTINA PARA DESMARCAR TODAS AS LINHAS DO GRID
            For liNroLinha = 1 To GridHeader.Rows - 1
                GridHeader.Row = liNroLinha
                GridHeader.Col = 1
                ' Only rows with text in column 1 count as filled; empty rows are left as they
                ' are.
                If GridHeader.Text <> "" Then
                    GridHeader.Col = 0
                    ' Loading a picture with no arguments gives an empty picture, which removes
                    ' the selection mark from column 0 of this row.
                    GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                End If
            Next
        End With
    End Sub

    'BOTÃO DE EXCLUSÃO
    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click

        ' idEvExcl records whether the marker column is open, so each click flips between the two
        ' states below.
        If idEvExcl = True Then 'se o grid de exclusão de eventos estiver visível
            'bloqueio o grid de exclusão de eventos
            GridHeader.set_ColWidth(0, 0)
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
            idEvExcl = False
        Else
            'abro o grid de exclusão de eventos
            GridHeader.set_ColWidth(0, 500)
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If
    End Sub

    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click

        'verifica se o operador tem permissão para GERAR o arquivo EXPORTAÇÃO
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.CRSEG_GERAR, 0) Then Exit Sub

        ' The XML is produced only after the privilege check above has passed.
        pGeraXML1210()
    End Sub

End Class
