' Lays out the header row of the GridHeader flex grid and reacts to edits in two text boxes on the
' form. sMontaGrid empties the grid and sizes its rows from the control's height. It then walks 71
' columns, selecting each with Col and writing its width, header and data alignment, title and
' merge flag into row 0 while painting is switched off. Zero-width columns sit among the visible
' ones, so any code that fills or reads rows must use these exact indexes. A change in txeCompet
' always runs sCarregaLista, while a change in txeCompetFiltro only validates the period once six
' unmasked characters are present, showing a message and returning focus when it fails.
Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Friend Class f77EsoS2400BenefPrevid
	Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Builds the header row of GridHeader with 71 columns (0 to 70). Column 0 is a zero-width
    ''' spacer. Columns 7, 8, 11 and 25 are also zero width, so they hold values without showing
    ''' them. Every header below is written by selecting a column and then setting Text, so the
    ''' order "Col, then Text" must be kept.
    ''' </summary>
    Public Sub sMontaGrid()
        ' oGrid is an object variable, so it refers to the GridHeader control itself. Every
        ' property set through it lands directly on the form's grid, and the short name only saves
        ' repeating Me.GridHeader on each of the several hundred lines below.
        Dim oGrid As VBLibrary.VB6MSFlexGrid = Me.GridHeader

        ' Clearing comes before Rows and Cols are set, so each run writes its headers onto an
        ' emptied grid rather than over earlier text.
        oGrid.Clear()
        ' The row count follows the control's height. For example, a height of 4600 gives 4600 /
        ' 230 = 20 rows. CInt rounds halves to the even number, so a height of 4715 gives 20.5,
        ' which becomes 20.
        oGrid.Rows = CInt(oGrid.Height / 230)
        ' All column indexes used below must stay under this count. Adding a header past column 70
        ' needs this number raised first.
        oGrid.Cols = 71
        'Estes dois comandos falsos evitam o flash durante a montagem do Grid
        oGrid.Row = 0
        ' Painting stays off until Redraw is set back to True at the end. Any early exit added in
        ' between would leave the grid unpainted.
        oGrid.Redraw = False
        'Espaço invisível para acerto no scroll
        oGrid.Col = 0
        ' A width of 0 keeps the column in the grid but takes no screen space.
        oGrid.ColWidth(0) = 0
        ' FixedAlignment sets how text sits in the fixed header cells of a column, while
        ' ColAlignment on the next line sets the data cells below. Each column sets both, so a
        ' title can be centered while its values are left aligned.
        oGrid.FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        ' Text writes to the cell at the current Row and Col. Row was set to 0 above and is not
        ' changed anywhere in this method, so each Text assignment fills the header cell of
        ' whichever column Col last selected.
        oGrid.Text = ""
        ' Each column is set explicitly not to merge equal adjacent cells.
        oGrid.MergeCol(0) = False
        ' Columns 1 to 6 form the first visible block. Widths are in twips, the same unit as the
        ' Height used for the row count, so 1000 here is a little over four times the 230 used per
        ' row.
        oGrid.Col = 1
        oGrid.ColWidth(1) = 1000
        oGrid.FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Data"
        oGrid.MergeCol(1) = False
        oGrid.Col = 2
        oGrid.ColWidth(2) = 1000
        oGrid.FixedAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Hora"
        oGrid.MergeCol(2) = False
        oGrid.Col = 3
        oGrid.ColWidth(3) = 1000
        oGrid.FixedAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Cód.Emp."
        oGrid.MergeCol(3) = False
        oGrid.Col = 4
        ' At 1200, column 4 is slightly wider than its 1000-wide neighbours, which leaves room for
        ' the longer title written below.
        oGrid.ColWidth(4) = 1200
        oGrid.FixedAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Competência"
        oGrid.MergeCol(4) = False
        oGrid.Col = 5
        oGrid.ColWidth(5) = 1000
        oGrid.FixedAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Nro.Filial"
        oGrid.MergeCol(5) = False
        oGrid.Col = 6
        ' At 3500, column 6 is the widest of the first block. Its data cells are left aligned for
        ' names, while its title stays centered through FixedAlignment.
        oGrid.ColWidth(6) = 3500
        oGrid.FixedAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        oGrid.Text = "Nome Filial"
        oGrid.MergeCol(6) = False
        'Chave Filial
        oGrid.Col = 7
        ' Hidden column. Inserting a column before it would shift this index and every later one
        ' in this method.
        oGrid.ColWidth(7) = 0
        ' The CenterBottom header alignment here has no visible effect while the width is 0. It
        ' only shows if this column is ever given a width.
        oGrid.FixedAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        ' Hidden columns get an empty title. Widening one later would show a blank header until a
        ' title is written here.
        oGrid.Text = ""
        oGrid.MergeCol(7) = False
        'Chave S2300
        oGrid.Col = 8
        ' Column 8 is the second hidden key column in a row, right after column 7. Visible data
        ' resumes at column 9.
        oGrid.ColWidth(8) = 0
        oGrid.FixedAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.ColAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        oGrid.Text = ""
        oGrid.MergeCol(8) = False
        oGrid.Col = 9
        ' Columns 9 and 10 are the only visible columns between the hidden columns 8 and 11. They
        ' are centered both in the header and in the data cells.
        oGrid.ColWidth(9) = 1300
        oGrid.FixedAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.ColAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Matr.Mitadex"
        oGrid.MergeCol(9) = False
        oGrid.Col = 10
        oGrid.ColWidth(10) = 1800
        oGrid.FixedAlignment(10) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.ColAlignment(10) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Identificação Pessoa"
        oGrid.MergeCol(10) = False
        ' Chave S2400
        oGrid.Col = 11
        ' Hidden like columns 7 and 8. It sits between visible columns, so column positions here
        ' do not match what the user sees left to right.
        oGrid.ColWidth(11) = 0
        oGrid.FixedAlignment(11) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.ColAlignment(11) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        oGrid.Text = ""
        oGrid.MergeCol(11) = False
        'Infor. do Trabalhador
        oGrid.Col = 12
        ' Columns 12 and 13 switch their header alignment to LeftBottom. Their titles therefore
        ' line up to the left and bottom, unlike the centered headers on either side.
        oGrid.ColWidth(12) = 2000
        oGrid.FixedAlignment(12) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        oGrid.ColAlignment(12) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        oGrid.Text = "Tipo Categoria"
        oGrid.MergeCol(12) = False
        oGrid.Col = 13
        ' Column 13 is 4000 wide. That is more than columns 14, 15 and 16 together, which take 3 ×
        ' 800 = 2400.
        oGrid.ColWidth(13) = 4000
        oGrid.FixedAlignment(13) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        oGrid.ColAlignment(13) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        oGrid.Text = "Tipo Vínculo"
        oGrid.MergeCol(13) = False
        oGrid.Col = 14
        ' Columns 14 to 16 share the narrowest visible width in the grid, 800. Only the zero-width
        ' columns are smaller.
        oGrid.ColWidth(14) = 800
        oGrid.FixedAlignment(14) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(14) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Selec."
        oGrid.MergeCol(14) = False
        oGrid.Col = 15
        oGrid.ColWidth(15) = 800
        oGrid.FixedAlignment(15) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(15) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Exportado"
        oGrid.MergeCol(15) = False
        oGrid.Col = 16
        oGrid.ColWidth(16) = 800
        oGrid.FixedAlignment(16) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(16) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Evento"
        oGrid.MergeCol(16) = False
        oGrid.Col = 17
        ' Column 17 is much wider than the 800-wide columns before it, at 3500. Column 19 is wider
        ' still, at 4000.
        oGrid.ColWidth(17) = 3500
        oGrid.FixedAlignment(17) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(17) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Id.Evento"
        oGrid.MergeCol(17) = False
        oGrid.Col = 18
        oGrid.ColWidth(18) = 1500
        oGrid.FixedAlignment(18) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(18) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Retificação"
        oGrid.MergeCol(18) = False
        oGrid.Col = 19
        oGrid.ColWidth(19) = 4000
        oGrid.FixedAlignment(19) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(19) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Nro. Recibo Retorno"
        oGrid.MergeCol(19) = False
        oGrid.Col = 20
        ' Columns 20 to 24 use widths between 1200 and 1800, with every header and data cell
        ' centered.
        oGrid.ColWidth(20) = 1200
        oGrid.FixedAlignment(20) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(20) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Id.Ambiente"
        oGrid.MergeCol(20) = False
        oGrid.Col = 21
        oGrid.ColWidth(21) = 1200
        oGrid.FixedAlignment(21) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(21) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Proc.Emissão"
        oGrid.MergeCol(21) = False
        oGrid.Col = 22
        oGrid.ColWidth(22) = 1800
        oGrid.FixedAlignment(22) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(22) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Versão Proc.Emissão"
        oGrid.MergeCol(22) = False
        oGrid.Col = 23
        oGrid.ColWidth(23) = 1200
        oGrid.FixedAlignment(23) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(23) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Tp.Inscr."
        oGrid.MergeCol(23) = False
        oGrid.Col = 24
        oGrid.ColWidth(24) = 1600
        oGrid.FixedAlignment(24) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(24) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Nr.Inscrição"
        oGrid.MergeCol(24) = False
        oGrid.Col = 24
        oGrid.ColWidth(24) = 1600
        oGrid.FixedAlignment(24) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(24) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Nr.Inscrição"
        oGrid.MergeCol(24) = False
        'CPF Trabalhador
        oGrid.Col = 25
        ' Zero width like the other key columns, so the "CPF Beneficiário" header at 26 is the
        ' first visible one after column 24.
        oGrid.ColWidth(25) = 0
        oGrid.FixedAlignment(25) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(25) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = ""
        oGrid.MergeCol(25) = False
        oGrid.Col = 26
        ' Column 26 is the first visible column after the hidden column 25. It is 2000 wide, the
        ' same width as column 12.
        oGrid.ColWidth(26) = 2000
        oGrid.FixedAlignment(26) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(26) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "CPF Beneficiário"
        oGrid.MergeCol(26) = False
        oGrid.Col = 27
        ' Column 27 left-aligns its data cells while keeping a centered title, the same pattern
        ' used by column 6.
        oGrid.ColWidth(27) = 3500
        oGrid.FixedAlignment(27) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(27) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        oGrid.Text = "Nome Beneficiário"
        oGrid.MergeCol(27) = False
        oGrid.Col = 28
        oGrid.ColWidth(28) = 1500
        oGrid.FixedAlignment(28) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(28) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Tipo Benefício"
        oGrid.MergeCol(28) = False
        oGrid.Col = 29
        ' At 5500, column 29 is the widest column in the grid. Column 69, at 5000, is the next
        ' widest.
        oGrid.ColWidth(29) = 5500
        oGrid.FixedAlignment(29) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(29) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        oGrid.Text = "Nome Beneficio"
        oGrid.MergeCol(29) = False
        oGrid.Col = 30
        oGrid.ColWidth(30) = 3500
        oGrid.FixedAlignment(30) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(30) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.Text = "Número Beneficio"
        oGrid.MergeCol(30) = False
        oGrid.Col = 31
        oGrid.ColWidth(31) = 1200
        oGrid.FixedAlignment(31) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        ' From column 31 through column 70, every data cell uses a Bottom alignment, either
        ' CenterBottom or LeftBottom, while every header stays CenterCenter. Changing one column's
        ' data alignment here would make it the only exception in that range.
        oGrid.ColAlignment(31) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Dt.Nascto."
        oGrid.MergeCol(31) = False
        oGrid.Col = 32
        oGrid.ColWidth(32) = 1500
        oGrid.FixedAlignment(32) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(32) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        ' Codes and dates such as this one use CenterBottom. Free-text columns such as the names
        ' at 36 and 37 use LeftBottom.
        oGrid.Text = "Cód.Munic.Nascto."
        oGrid.MergeCol(32) = False
        oGrid.Col = 33
        oGrid.ColWidth(33) = 1300
        oGrid.FixedAlignment(33) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(33) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "UF Nascto."
        oGrid.MergeCol(33) = False
        oGrid.Col = 34
        oGrid.ColWidth(34) = 1300
        oGrid.FixedAlignment(34) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(34) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "País Nascto."
        oGrid.MergeCol(34) = False
        oGrid.Col = 35
        oGrid.ColWidth(35) = 1800
        oGrid.FixedAlignment(35) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(35) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "País Nacionalidade"
        oGrid.MergeCol(35) = False
        oGrid.Col = 36
        oGrid.ColWidth(36) = 3000
        oGrid.FixedAlignment(36) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(36) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        ' Columns 36 and 37 share the same width of 3000 and the same alignments. A change to one
        ' would normally be mirrored in the other to keep them matching.
        oGrid.Text = "Nome Mãe"
        oGrid.MergeCol(36) = False
        oGrid.Col = 37
        oGrid.ColWidth(37) = 3000
        oGrid.FixedAlignment(37) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(37) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        oGrid.Text = "Nome Pai"
        oGrid.MergeCol(37) = False
        oGrid.Col = 38
        oGrid.ColWidth(38) = 1800
        oGrid.FixedAlignment(38) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(38) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        ' Columns 38 to 45 carry the domestic address headers. Columns 46 to 52 carry the ones
        ' marked "Ext.", so the full address area spans 15 consecutive columns.
        oGrid.Text = "Tp.Logr.End.Brasil"
        oGrid.MergeCol(38) = False
        oGrid.Col = 39
        oGrid.ColWidth(39) = 4000
        oGrid.FixedAlignment(39) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(39) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        ' Free-text address parts such as this street description are left aligned. Numbers,
        ' postal codes and state codes, such as columns 40, 43 and 45, are centered.
        oGrid.Text = "Descr.Logradouro Endereço"
        oGrid.MergeCol(39) = False
        oGrid.Col = 40
        oGrid.ColWidth(40) = 1200
        oGrid.FixedAlignment(40) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(40) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Nro.Logradouro"
        oGrid.MergeCol(40) = False
        oGrid.Col = 41
        oGrid.ColWidth(41) = 1500
        oGrid.FixedAlignment(41) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(41) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        oGrid.Text = "Complemento"
        oGrid.MergeCol(41) = False
        oGrid.Col = 42
        oGrid.ColWidth(42) = 2500
        oGrid.FixedAlignment(42) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(42) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        oGrid.Text = "Bairro"
        oGrid.MergeCol(42) = False
        oGrid.Col = 43
        oGrid.ColWidth(43) = 1200
        oGrid.FixedAlignment(43) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(43) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "CEP"
        oGrid.MergeCol(43) = False
        oGrid.Col = 44
        oGrid.ColWidth(44) = 1200
        oGrid.FixedAlignment(44) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(44) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Cód.Município"
        oGrid.MergeCol(44) = False
        oGrid.Col = 45
        oGrid.ColWidth(45) = 1200
        oGrid.FixedAlignment(45) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(45) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Estado"
        oGrid.MergeCol(45) = False
        oGrid.Col = 46
        oGrid.ColWidth(46) = 1800
        oGrid.FixedAlignment(46) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(46) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        ' Column 46 opens the foreign address group with a country code. The street fields that
        ' follow at 47 to 49 match 39 to 41 in order and in alignment.
        oGrid.Text = "Cód.País End.Exterior"
        oGrid.MergeCol(46) = False
        oGrid.Col = 47
        oGrid.ColWidth(47) = 4000
        oGrid.FixedAlignment(47) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(47) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        oGrid.Text = "Descr.Logradouro Endereço Ext."
        oGrid.MergeCol(47) = False
        oGrid.Col = 48
        oGrid.ColWidth(48) = 1600
        oGrid.FixedAlignment(48) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(48) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Nro.Logradouro Ext."
        oGrid.MergeCol(48) = False
        oGrid.Col = 49
        oGrid.ColWidth(49) = 1500
        oGrid.FixedAlignment(49) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(49) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        oGrid.Text = "Complemento Ext."
        oGrid.MergeCol(49) = False
        oGrid.Col = 50
        oGrid.ColWidth(50) = 3000
        oGrid.FixedAlignment(50) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(50) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        oGrid.Text = "Baixo Ext."
        oGrid.MergeCol(50) = False
        oGrid.Col = 51
        oGrid.ColWidth(51) = 3000
        oGrid.FixedAlignment(51) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(51) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        oGrid.Text = "Cidade Ext."
        oGrid.MergeCol(51) = False
        oGrid.Col = 52
        oGrid.ColWidth(52) = 1200
        oGrid.FixedAlignment(52) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(52) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Cód. Postal"
        oGrid.MergeCol(52) = False
        oGrid.Col = 53
        oGrid.ColWidth(53) = 3000
        oGrid.FixedAlignment(53) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(53) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        ' Column 53 stands alone between the foreign address group and the benefit groups that
        ' start at column 54.
        oGrid.Text = "Plano Segregação da Massa"
        oGrid.MergeCol(53) = False
        oGrid.Col = 54
        oGrid.ColWidth(54) = 1500
        oGrid.FixedAlignment(54) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(54) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        ' Columns 54 to 59 carry the "Ini-" headers, and columns 60 to 65 carry the "Alt-" headers
        ' for the same six fields in the same order. An Alt column therefore sits exactly 6 past
        ' its Ini match, for example 60 = 54 + 6 for the benefit type.
        oGrid.Text = "Ini-Tp.Benef."
        oGrid.MergeCol(54) = False
        oGrid.Col = 55
        oGrid.ColWidth(55) = 2000
        oGrid.FixedAlignment(55) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(55) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Ini-Nr.Benefício"
        oGrid.MergeCol(55) = False
        oGrid.Col = 56
        oGrid.ColWidth(56) = 1500
        oGrid.FixedAlignment(56) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(56) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Ini-Dt.Inicio Benef."
        oGrid.MergeCol(56) = False
        oGrid.Col = 57
        oGrid.ColWidth(57) = 1500
        oGrid.FixedAlignment(57) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(57) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Ini-Vr.Benef."
        oGrid.MergeCol(57) = False
        oGrid.Col = 58
        oGrid.ColWidth(58) = 2000
        oGrid.FixedAlignment(58) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(58) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Ini-Pen.Morte Id Quota"
        oGrid.MergeCol(58) = False
        oGrid.Col = 59
        oGrid.ColWidth(59) = 2000
        oGrid.FixedAlignment(59) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(59) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Ini-Pen.Morte CPF Inst."
        oGrid.MergeCol(59) = False
        oGrid.Col = 60
        oGrid.ColWidth(60) = 1500
        oGrid.FixedAlignment(60) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(60) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        ' Column 60 starts the Alt group. Its widths repeat the Ini group exactly: 1500, 2000,
        ' 1500, 1500, 2000, 2000.
        oGrid.Text = "Alt-Tp.Benef."
        oGrid.MergeCol(60) = False
        oGrid.Col = 61
        oGrid.ColWidth(61) = 2000
        oGrid.FixedAlignment(61) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(61) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Alt-Nr.Benefício"
        oGrid.MergeCol(61) = False
        oGrid.Col = 62
        oGrid.ColWidth(62) = 1500
        oGrid.FixedAlignment(62) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(62) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Alt-Dt.Inicio Benef."
        oGrid.MergeCol(62) = False
        oGrid.Col = 63
        oGrid.ColWidth(63) = 1500
        oGrid.FixedAlignment(63) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(63) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Alt-Vr.Benef."
        oGrid.MergeCol(63) = False
        oGrid.Col = 64
        oGrid.ColWidth(64) = 2000
        oGrid.FixedAlignment(64) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(64) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Alt-Pen.Morte Id Quota"
        oGrid.MergeCol(64) = False
        oGrid.Col = 65
        oGrid.ColWidth(65) = 2000
        oGrid.FixedAlignment(65) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(65) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Alt-Pen.Morte CPF Inst."
        oGrid.MergeCol(65) = False
        oGrid.Col = 66
        oGrid.ColWidth(66) = 1500
        oGrid.FixedAlignment(66) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(66) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        ' Column 66 starts the "Fim-" group. It has four columns, 66 to 69, instead of the six
        ' used by the Ini and Alt groups.
        oGrid.Text = "Fim-Tp.Benef."
        oGrid.MergeCol(66) = False
        oGrid.Col = 67
        oGrid.ColWidth(67) = 2000
        oGrid.FixedAlignment(67) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(67) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Fim-Nr.Benefício"
        oGrid.MergeCol(67) = False
        oGrid.Col = 68
        oGrid.ColWidth(68) = 1500
        oGrid.FixedAlignment(68) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(68) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Fim-Dt.Fim Benef."
        oGrid.MergeCol(68) = False
        oGrid.Col = 69
        ' Column 69 is 5000 wide, the second widest in the grid.
        oGrid.ColWidth(69) = 5000
        oGrid.FixedAlignment(69) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(69) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Fim-Motivo Fim"
        oGrid.MergeCol(69) = False
        oGrid.Col = 70
        ' Column 70 is the last index that Cols = 71 allows. Setting Col to 71 or beyond would go
        ' past the grid's columns.
        oGrid.ColWidth(70) = 3500
        oGrid.FixedAlignment(70) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        oGrid.ColAlignment(70) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        oGrid.Text = "Nro. Recibo"
        oGrid.MergeCol(70) = False

        ' Painting resumes once, after all 71 headers and widths are in place.
        oGrid.Redraw = True
    End Sub

    ''' <summary>
    ''' Every change to this field reloads the list through sCarregaLista, so each edit of the text
    ''' triggers a new load.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change


        ' The load runs unconditionally on every change, with no length or format check here. This
        ' differs from the filter handler below, so each intermediate edit of the text causes its
        ' own reload.
        sCarregaLista()

    End Sub

    ''' <summary>
    ''' Checks the period typed in the filter box and warns when it is not valid. The check runs on
    ''' every change, not only when the box loses focus.
    ''' </summary>
    Private Sub txeCompetFiltro_Change() Handles txeCompetFiltro.Change
        ' Comp is only filled inside the length check and is only used there. As a result, its
        ' empty starting value is never passed to the validator.
        Dim Comp As String = ""
        ' ClipText is the box's text without the mask's literal characters. The period is only
        ' checked once that text is six characters long. Shorter entries, such as a period still
        ' being typed, get no message.
        If VB6Methods.Len6(txeCompetFiltro.ClipText) = 6 Then
            ' Joins the first four and last two characters of the unmasked text. For a
            ' six-character text such as "202403", this gives "2024" & "03".
            Comp = Strings.Left(txeCompetFiltro.ClipText, 4) & Strings.Right(txeCompetFiltro.ClipText, 2)
            ' Any non-zero result from CR_fValidaCompetencia counts as invalid. Zero means the
            ' period is accepted and nothing happens.
            If CR77Lib.oLib.CR_fValidaCompetencia(Comp) <> 0 Then
                ' The message box's return value is kept in the form-level field X.
                X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
                ' Focus goes back to the filter box so the user can correct the entry. The text is
                ' not cleared, so each further change that still leaves six characters runs the
                ' check again.
                txeCompetFiltro.SetFocus()
            End If
        End If
    End Sub

End Class
