' Lays out the caption row of GridHeader and picks, from mTipoEvento, which of its columns get a
' visible width. The method only reads mTipoEvento, so the field must hold the intended event type
' before the call. Control runs straight down: painting off, text cleared, widths reset, then one
' select, size, align and caption block per column under nested tests on types 1, 2, 3, 4 and 8,
' then a centering pass and painting on. Traced through the tests, type 4 shows 29 columns, 1
' shows 161, 2 shows 162, 3 shows 137, 8 shows 140 and any other value 104.
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary
Imports VBLibrary
Partial Friend Class f77ESOS2100CadInicialVinc
  Inherits VB6.VB6Form

  ''' <summary>
  ''' Builds only the header of GridHeader. The grid always has 205 columns, whatever mTipoEvento
  ''' is. Each column keeps a fixed index, and an event type leaves a column out only by keeping its
  ''' width at 0. Captions written under a false branch are never written, so those columns stay
  ''' blank and hidden.
  ''' </summary>
  Public Sub sMontaGrid()

    ' A Short covers the index range 0 to 204 used by both loops.
    Dim i As Short
    ' Every member access inside this With block goes to GridHeader. Besides that control, the
    ' method reads only mTipoEvento and never changes it. Row 0 must exist for the caption writes,
    ' so the height must give at least one row: 116 / 230 is just over 0.5 and rounds to 1, while
    ' 115 / 230 is exactly 0.5 and rounds to 0.
    With GridHeader
      ' Painting is off for the whole layout. The grid then repaints once when .Redraw = True runs
      ' at the end, not after each of several hundred property changes.
      .Redraw = False
      ' Empties the cell text. If this method runs again with another mTipoEvento, captions from
      ' the earlier layout do not survive in columns that are hidden now.
      .Clear()
      ' One row per 230 units of control height: a height of 4600 gives 4600 / 230 = 20 rows. CInt
      ' rounds halves to even, so 4715 (20.5) gives 20 and 4945 (21.5) gives 22.
      .Rows = CInt(.Height / 230)
      ' Every .Text below writes to the current cell (.Row, .Col), so all captions land in row 0.
      ' Each caption needs its own .Col assignment just before it. Without one, the text
      ' overwrites the caption of the previous column.
      .Row = 0
      ' The column count, both loops from 0 to 204 and the last index used (204) must change
      ' together. Any .Col beyond Cols - 1 addresses a column the grid does not have.
      .Cols = 205
      ' Every column starts hidden. The code below gives a width only to the columns that apply to
      ' the current event type, so a column missed by every branch stays at 0.
      For i = 0 To 204
        ' On a repeat call, this reset is what hides the columns the previous type showed. After a
        ' type 2 layout, column 98 has width 4000. A following call with type 1 never reaches
        ' column 98, so only this loop brings it back to 0.
        .set_ColWidth(i, 0)
      Next i

      ' From here each column gets the same four steps in this order: select it with .Col, set its
      ' width, set the alignment of its cells, then write its caption into row 0. The width and
      ' alignment calls take the index directly, so only the caption depends on the .Col line
      ' before it.
      .Col = 0
      ' Column 0 keeps its "Sel." caption, but width 0 from both the loop and this line keeps it
      ' from showing.
      .set_ColWidth(0, 0)
      .set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Sel."

      ' Columns 1 to 12 sit under no condition, so they appear at these widths for every value of
      ' mTipoEvento, including values that no test below names.
      .Col = 1
      .set_ColWidth(1, 1000)
      .set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Data"
      .Col = 2
      .set_ColWidth(2, 1000)
      .set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Hora"
      .Col = 3
      .set_ColWidth(3, 1000)
      .set_ColAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Cód.Emp."
      .Col = 4
      .set_ColWidth(4, 1000)
      .set_ColAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Nro.Filial"
      .Col = 5
      .set_ColWidth(5, 2500)
      ' Column 5 is the first whose cells align left-bottom. Every column before it uses
      ' center-bottom.
      .set_ColAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
      .Text = "Nome Filial"
      .Col = 6
      .set_ColWidth(6, 1300)
      .set_ColAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "CPF"
      .Col = 7
      .set_ColWidth(7, 1300)
      .set_ColAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "NIS"
      .Col = 8
      .set_ColWidth(8, 1300)
      .set_ColAlignment(8, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Matr.Mitadex"
      .Col = 9
      .set_ColWidth(9, 1800)
      .set_ColAlignment(9, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Identificação Pessoa"
      .Col = 10
      .set_ColWidth(10, 1800)
      .set_ColAlignment(10, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Matr.eSocial"
      .Col = 11
      .set_ColWidth(11, 2000)
      .set_ColAlignment(11, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
      .Text = "Tipo Categoria"
      .Col = 12
      ' At 4000, column 12 ties with columns 22 and 203 as the widest of the columns every type
      ' shows.
      .set_ColWidth(12, 4000)
      .set_ColAlignment(12, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
      .Text = "Tipo Vínculo"

      'Nos eventos de Retificação, exclusão ou consulta, deve ser apresentado apenas as
      'informações do evento anterior. Já nos eventos de inclusão, são apresentadas colunas
      'especificas para esses eventos.
      If mTipoEvento = 1 Then
        ' For mTipoEvento 1 the two generation-interval columns get captions but keep width 0, so
        ' they stay hidden. Every other value shows them at 1800.
        .Col = 13
        .set_ColWidth(13, 0)
        .set_ColAlignment(13, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Início Intervalo Geração"
        .Col = 14
        .set_ColWidth(14, 0)
        .set_ColAlignment(14, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        ' Column 14 ends the only block that treats type 1 on its own. Every later test that
        ' includes type 1 pairs it with 2 or with 8.
        .Text = "Final Intervalo Geração"
      Else
        ' Any mTipoEvento other than 1 reaches this branch, including values the later conditions
        ' never test.
        .Col = 13
        ' Type 4 lands here too, so even its short layout of 29 columns includes these two
        ' 1800-wide columns.
        .set_ColWidth(13, 1800)
        .set_ColAlignment(13, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Início Intervalo Geração"
        .Col = 14
        .set_ColWidth(14, 1800)
        .set_ColAlignment(14, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Final Intervalo Geração"
      End If
      ' Because 13 and 14 stay hidden for type 1, its visible header runs from column 12 straight
      ' to 15. For every other type, 13 and 14 sit between them.
      .Col = 15
      .set_ColWidth(15, 1200)
      .set_ColAlignment(15, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Data Geração"

      ' Columns 15 to 18 show for every event type, as do 20 to 24 and 26 to 28 below.
      .Col = 16
      .set_ColWidth(16, 1300)
      .set_ColAlignment(16, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Selecionado"

      .Col = 17
      .set_ColWidth(17, 1300)
      .set_ColAlignment(17, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Exportado"

      .Col = 18
      .set_ColWidth(18, 1000)
      .set_ColAlignment(18, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Evento"

      ' Columns 19, 25 and 59 get no caption and keep width 0. They are blank, hidden slots in the
      ' fixed numbering.
      .Col = 19
      .set_ColWidth(19, 0)
      .set_ColAlignment(19, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = ""

      .Col = 20
      .set_ColWidth(20, 3700)
      .set_ColAlignment(20, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Id.Evento"
      .Col = 21
      ' This is the only column aligned right-center. All others are bottom-aligned.
      .set_ColWidth(21, 1400)
      ' Column 21 uses center-bottom alignment like its neighbours. The single right-center column
      ' in this method is 131.
      .set_ColAlignment(21, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Retificação"

      .Col = 22
      .set_ColWidth(22, 4000)
      .set_ColAlignment(22, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
      .Text = "Nro. Recibo"
      .Col = 23
      .set_ColWidth(23, 1400)
      .set_ColAlignment(23, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Id.Ambiente"

      .Col = 24
      .set_ColWidth(24, 1400)
      .set_ColAlignment(24, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Proc.Emissão"
      .Col = 25
      .set_ColWidth(25, 0)
      .set_ColAlignment(25, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = ""
      .Col = 26
      .set_ColWidth(26, 2500)
      .set_ColAlignment(26, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
      .Text = "Versão Proc.Emissão"

      .Col = 27
      .set_ColWidth(27, 1200)
      .set_ColAlignment(27, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Tp.Inscr."
      .Col = 28
      ' Column 28 is the last of the unconditional run that begins at 20. From column 29 on, only
      ' 35, 99 and 203 get a visible width outside every test of mTipoEvento.
      .set_ColWidth(28, 1500)
      .set_ColAlignment(28, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Nr.Inscrição"
      ' When mTipoEvento is 4, the personal columns 29 to 34 stay hidden. Column 35, the birth
      ' date below, shows for every type.
      If mTipoEvento <> 4 Then
        ' For type 4 the visible header jumps from column 28 to 35, because all six columns in
        ' this block keep the width 0 given by the opening loop.
        .Col = 29
        .set_ColWidth(29, 3000)
        .set_ColAlignment(29, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Nome Trabalhador"
        .Col = 30
        .set_ColWidth(30, 1000)
        .set_ColAlignment(30, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Sexo"
        .Col = 31
        .set_ColWidth(31, 2000)
        .set_ColAlignment(31, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Raça/Cor"
        .Col = 32
        .set_ColWidth(32, 1500)
        .set_ColAlignment(32, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Estado Civil"
        .Col = 33
        ' Column 33 gets 6000, a width it shares with columns 90 and 110. Only column 167, at
        ' 9000, is wider.
        .set_ColWidth(33, 6000)
        .set_ColAlignment(33, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Grau Instrução"

        .Col = 34
        .set_ColWidth(34, 3000)
        .set_ColAlignment(34, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Nome Social"
      End If
      ' Merging the two type-4 tests around this column into one block would also hide the birth
      ' date for type 4, unless this column were moved out of it.
      .Col = 35
      .set_ColWidth(35, 1200)
      .set_ColAlignment(35, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Dt.Nascto."
      ' Same rule for columns 36 to 95: birthplace, parents, documents, address, foreign-resident,
      ' disability and contact columns are hidden when mTipoEvento is 4.
      If mTipoEvento <> 4 Then
        ' Of the 60 indices from 36 to 95, this block gives a width to 59; column 59 alone stays
        ' hidden. Types 1, 2, 3, 8 and any other value but 4 all get these 59 columns.
        .Col = 36
        .set_ColWidth(36, 1500)
        .set_ColAlignment(36, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Cód.Munic.Nascto."
        .Col = 37
        .set_ColWidth(37, 1300)
        .set_ColAlignment(37, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "UF Nascto."
        .Col = 38
        .set_ColWidth(38, 1300)
        .set_ColAlignment(38, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "País Nascto."

        .Col = 39
        .set_ColWidth(39, 1800)
        .set_ColAlignment(39, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "País Nacionalidade"
        .Col = 40
        ' Columns 40 and 41 get 3000 each with left alignment, the same as the name columns 29 and
        ' 34.
        .set_ColWidth(40, 3000)
        .set_ColAlignment(40, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Nome Mãe"
        .Col = 41
        .set_ColWidth(41, 3000)
        .set_ColAlignment(41, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Nome Pai"

        .Col = 42
        ' Columns 42 to 64 hold the document captions. Each document group starts with its number
        ' column, and column 59, inside the CNH group, is the one blank slot.
        .set_ColWidth(42, 1300)
        .set_ColAlignment(42, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Nro. CTPS"
        .Col = 43
        .set_ColWidth(43, 1200)
        .set_ColAlignment(43, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Série CTPS"
        .Col = 44
        .set_ColWidth(44, 1200)
        .set_ColAlignment(44, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "UF CTPS"
        .Col = 45
        .set_ColWidth(45, 1400)
        .set_ColAlignment(45, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Nro. RIC"

        .Col = 46
        .set_ColWidth(46, 1800)
        .set_ColAlignment(46, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Órgão Emissor RIC"

        .Col = 47
        .set_ColWidth(47, 1600)
        .set_ColAlignment(47, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Dt.Expedição RIC"
        .Col = 48
        .set_ColWidth(48, 1400)
        .set_ColAlignment(48, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Nro. RG"
        .Col = 49
        .set_ColWidth(49, 1800)
        .set_ColAlignment(49, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Órgão Emissor RG"

        .Col = 50
        .set_ColWidth(50, 1600)
        .set_ColAlignment(50, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Dt.Expedição RG"
        .Col = 51
        .set_ColWidth(51, 1400)
        .set_ColAlignment(51, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Nro. RNE"
        .Col = 52
        .set_ColWidth(52, 1800)
        .set_ColAlignment(52, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Órgão Emissor RNE"

        .Col = 53
        .set_ColWidth(53, 1600)
        .set_ColAlignment(53, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Dt.Expedição RNE"
        .Col = 54
        .set_ColWidth(54, 1400)
        .set_ColAlignment(54, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Nro. OC"
        .Col = 55
        .set_ColWidth(55, 1800)
        .set_ColAlignment(55, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Órgão Emissor OC"

        .Col = 56
        .set_ColWidth(56, 1800)
        .set_ColAlignment(56, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Dt.Expedição OC"
        .Col = 57
        .set_ColWidth(57, 1800)
        .set_ColAlignment(57, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Dt.Validade OC"

        .Col = 58
        .set_ColWidth(58, 1400)
        .set_ColAlignment(58, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Nro. CNH"

        .Col = 59
        ' Every index is hard-coded, so a new column can only take one of the blank slots 19, 25,
        ' 59, 168 and 169, which no branch captions or widens. The other option is an index beyond
        ' 204, after raising Cols and both loop bounds.
        .set_ColWidth(59, 0)
        .set_ColAlignment(59, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = ""

        .Col = 60
        .set_ColWidth(60, 1800)
        .set_ColAlignment(60, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Dt.Expedição CNH"

        .Col = 61
        .set_ColWidth(61, 1800)
        .set_ColAlignment(61, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "UF Emissão CNH"

        .Col = 62
        .set_ColWidth(62, 1800)
        .set_ColAlignment(62, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Dt.Validade CNH"

        .Col = 63
        .set_ColWidth(63, 1800)
        .set_ColAlignment(63, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Data primeira CNH"

        .Col = 64
        .set_ColWidth(64, 1800)
        .set_ColAlignment(64, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Categoria CNH"

        '''Endereco Brasil
        .Col = 65
        ' Columns 65 to 72 take the domestic address captions and 73 to 79 the foreign ones, with
        ' the street description at 4000 in both sets (66 and 74). No test chooses between the two
        ' sets, so every type but 4 shows both together.
        .set_ColWidth(65, 1800)
        .set_ColAlignment(65, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Tp.Logr.End.Brasil"

        .Col = 66
        .set_ColWidth(66, 4000)
        .set_ColAlignment(66, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Descr.Logradouro Endereço"

        .Col = 67
        .set_ColWidth(67, 1200)
        .set_ColAlignment(67, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Nro.Logradouro"

        .Col = 68
        .set_ColWidth(68, 1500)
        .set_ColAlignment(68, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Complemento"

        .Col = 69
        .set_ColWidth(69, 2500)
        .set_ColAlignment(69, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Bairro"

        .Col = 70
        .set_ColWidth(70, 1200)
        .set_ColAlignment(70, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "CEP"

        .Col = 71
        .set_ColWidth(71, 1200)
        .set_ColAlignment(71, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Cód.Município"

        .Col = 72
        .set_ColWidth(72, 1200)
        .set_ColAlignment(72, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Estado"

        .Col = 73
        .set_ColWidth(73, 1800)
        .set_ColAlignment(73, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Cód.País End.Exterior"

        .Col = 74
        .set_ColWidth(74, 4000)
        .set_ColAlignment(74, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Descr.Logradouro Endereço Ext."

        .Col = 75
        .set_ColWidth(75, 1600)
        .set_ColAlignment(75, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Nro.Logradouro Ext."

        .Col = 76
        .set_ColWidth(76, 1500)
        .set_ColAlignment(76, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Complemento Ext."

        .Col = 77
        .set_ColWidth(77, 3000)
        .set_ColAlignment(77, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Baixo Ext."

        .Col = 78
        .set_ColWidth(78, 3000)
        .set_ColAlignment(78, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Cidade Ext."

        .Col = 79
        .set_ColWidth(79, 1200)
        .set_ColAlignment(79, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Cód. Postal"

        .Col = 80
        .set_ColWidth(80, 1800)
        .set_ColAlignment(80, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Dt.Chegada Estrang."

        .Col = 81
        .set_ColWidth(81, 3500)
        .set_ColAlignment(81, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Classificação Condição"

        .Col = 82
        .set_ColWidth(82, 1800)
        .set_ColAlignment(82, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Casado Com Brasileiro"

        .Col = 83
        .set_ColWidth(83, 1800)
        .set_ColAlignment(83, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Filhos Com Brasileiro"

        .Col = 84
        .set_ColWidth(84, 1400)
        .set_ColAlignment(84, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Defic.Motora"
        .Col = 85
        .set_ColWidth(85, 1400)
        .set_ColAlignment(85, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Defic.Visual"
        .Col = 86
        .set_ColWidth(86, 1400)
        .set_ColAlignment(86, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Defic.Auditiva"
        .Col = 87
        .set_ColWidth(87, 1400)
        .set_ColAlignment(87, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Defic.Mental"

        .Col = 88
        .set_ColWidth(88, 1500)
        .set_ColAlignment(88, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Def.Intelectual"

        .Col = 89
        .set_ColWidth(89, 1500)
        .set_ColAlignment(89, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Reabilitado"

        .Col = 90
        .set_ColWidth(90, 6000)
        .set_ColAlignment(90, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Observação"

        ' Columns 91 to 95 close the block shared by every type but 4. After 95, the next column
        ' any type can show is 96, and only types 1 and 2 show it; types 3 and 8 continue at 99.
        .Col = 91
        .set_ColWidth(91, 1700)
        .set_ColAlignment(91, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Trab.Aposentado"
        .Col = 92
        .set_ColWidth(92, 1500)
        .set_ColAlignment(92, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Telefone Principal"
        .Col = 93
        .set_ColWidth(93, 1500)
        .set_ColAlignment(93, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Telefone Alternativo"

        .Col = 94
        .set_ColWidth(94, 3000)
        .set_ColAlignment(94, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "E-mail Principal"
        .Col = 95
        .set_ColWidth(95, 3000)
        ' Column 95 is the one column whose cells align center-top. Every other column uses
        ' center-bottom or left-bottom, apart from 131 at right-center.
        .set_ColAlignment(95, MSFlexGridLib.AlignmentSettings.flexAlignCenterTop)
        .Text = "E-mail Alternativo"
      End If 'fim se <> 4

      '***********************************
      If (mTipoEvento <> 4) AndAlso ((mTipoEvento = 1) Or (mTipoEvento = 2)) Then
        ' Reached only for mTipoEvento 1 or 2. For 2 this block also shows column 98.
        .Col = 96
        ' Types 3 and 8 pass the other "<> 4" tests but not this one, so 96 to 98 stay hidden for
        ' them and their visible header goes from column 95 to 99.
        .set_ColWidth(96, 1400)
        .set_ColAlignment(96, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Tp.Regime Trab."
        .Col = 97
        .set_ColWidth(97, 1400)
        .set_ColAlignment(97, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Tp.Regime Prev."
        If mTipoEvento = 2 Then
          ' Column 98 shows only for mTipoEvento 2. For 1 it stays hidden between 97 and 99.
          .Col = 98
          .set_ColWidth(98, 4000)
          .set_ColAlignment(98, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Recibo Registro Preliminar"
        End If
      End If
      '************************************

      .Col = 99
      ' The admission date shows for every event type, including 4.
      .set_ColWidth(99, 1400)
      .set_ColAlignment(99, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Dt.Admissão"

      ' Inside this branch, types 1 and 2 receive the admission detail columns, while every other
      ' type but 4 gets only 104, 107, 108 and 127 to 133 from it. Type 4 skips the whole branch.
      ' The 1-or-8 and 3-or-8 tests below also leave it nothing, so after column 99 its next
      ' visible column is 203.
      If mTipoEvento <> 4 Then
        ' Types 3 and 8 fail this inner test, so their admission columns run on screen from 99
        ' directly to 104.
        If (mTipoEvento = 1) Or (mTipoEvento = 2) Then
          .Col = 100
          .set_ColWidth(100, 1400)
          .set_ColAlignment(100, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Tp.Admissão"
          .Col = 101
          .set_ColWidth(101, 1400)
          .set_ColAlignment(101, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Ind.Admissão"

          If mTipoEvento = 2 Then
            ' Column 102 shows only for mTipoEvento 2. For 1 it stays hidden while 100, 101 and
            ' 103 show.
            .Col = 102
            .set_ColWidth(102, 1800)
            .set_ColAlignment(102, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .Text = "Ind.Primeiro Emprego"
          End If
          .Col = 103
          .set_ColWidth(103, 1500)
          .set_ColAlignment(103, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Tp.Reg.Jornada"
        End If 'fim se TipoEvento = 1 ou 2

        ' Shown for every type except 4, whether or not the 1-or-2 columns around it appear.
        .Col = 104
        .set_ColWidth(104, 1400)
        .set_ColAlignment(104, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Nat.Atividade"

        ' The 1-or-2 test is repeated around each always-shown run, so the blocks stay in column
        ' order: 100 to 103 conditional, 104 shared, 105 and 106 conditional, then 107 and 108
        ' shared.
        If mTipoEvento = 1 Or mTipoEvento = 2 Then
          .Col = 105
          .set_ColWidth(105, 1000)
          .set_ColAlignment(105, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Mês Dt.Base"
          .Col = 106
          .set_ColWidth(106, 1800)
          .set_ColAlignment(106, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "CNPJ Sind.Categ.Prof."
        End If

        ' For type 3, columns 104, 107 and 108 appear side by side on screen, because 105 and 106
        ' between them stay at width 0.
        .Col = 107
        .set_ColWidth(107, 1400)
        .set_ColAlignment(107, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Optante FGTS"
        .Col = 108
        .set_ColWidth(108, 1400)
        .set_ColAlignment(108, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Dt.Opção FGTS"
        ' Columns 109 to 126 show only for types 1 and 2. Columns 107 and 108 above show for every
        ' type but 4.
        If mTipoEvento = 1 Or mTipoEvento = 2 Then
          .Col = 109
          .set_ColWidth(109, 4000)
          .set_ColAlignment(109, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Hípotese Contratação Temporário"
          .Col = 110
          .set_ColWidth(110, 6000)
          .set_ColAlignment(110, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
          .Text = "Justificativa Contratação Temporário"
          .Col = 111
          .set_ColWidth(111, 3000)
          .set_ColAlignment(111, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Tipo Inclusão de Contrato"
          .Col = 112
          .set_ColWidth(112, 1800)
          .set_ColAlignment(112, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Tp.Inscr.Aloc.Temp."
          .Col = 113
          .set_ColWidth(113, 1800)
          .set_ColAlignment(113, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Nr.Inscr.Aloc.Temp."

          .Col = 114
          .set_ColWidth(114, 1800)
          .set_ColAlignment(114, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Tp.Inscr.Tomador"
          .Col = 115
          .set_ColWidth(115, 1800)
          .set_ColAlignment(115, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Nr.Inscr.Tomador"
          .Col = 116
          .set_ColWidth(116, 1800)
          .set_ColAlignment(116, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "CPF Trab.Substituido"
          .Col = 117
          .set_ColWidth(117, 1800)
          .set_ColAlignment(117, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Matric.Trab.Substituido"

          .Col = 118
          .set_ColWidth(118, 1800)
          .set_ColAlignment(118, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Tp.Inscr.Aprend."
          .Col = 119
          .set_ColWidth(119, 1800)
          .set_ColAlignment(119, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Nr.Inscr.Aprend."

          .Col = 120
          .set_ColWidth(120, 1800)
          .set_ColAlignment(120, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Ind.Provim. Estat."
          .Col = 121
          .set_ColWidth(121, 1800)
          .set_ColAlignment(121, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Tp.Prov.Estat."
          .Col = 122
          .set_ColWidth(122, 1800)
          .set_ColAlignment(122, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Dt.Nomeação Estat."

          .Col = 123
          .set_ColWidth(123, 1800)
          .set_ColAlignment(123, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Dt.Posse Estat."
          .Col = 124
          .set_ColWidth(124, 1800)
          .set_ColAlignment(124, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Dt.Exercicio Estat."

          .Col = 125
          .set_ColWidth(125, 1800)
          .set_ColAlignment(125, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Tipo Plano"

          .Col = 126
          .set_ColWidth(126, 1800)
          .set_ColAlignment(126, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Processo Judicial"
        End If

        ' Columns 127 to 133 show for every type but 4, including 3 and 8.
        .Col = 127
        .set_ColWidth(127, 1400)
        .set_ColAlignment(127, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Cod.Cargo"

        .Col = 128
        .set_ColWidth(128, 1400)
        .set_ColAlignment(128, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Cód.Função"

        .Col = 129
        .set_ColWidth(129, 1400)
        .set_ColAlignment(129, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Cod.Categoria"
        .Col = 130
        .set_ColWidth(130, 1400)
        .set_ColAlignment(130, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Dt. Ingresso"

        .Col = 131
        .set_ColWidth(131, 1400)
        ' Column 131 is the only right-center column. Its non-fixed cells align right, while the
        ' closing FixedAlignment pass still centers its caption like every other.
        .set_ColAlignment(131, MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
        .Text = "Vlr.Sal.Fixo"
        .Col = 132
        .set_ColWidth(132, 1400)
        .set_ColAlignment(132, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Unid.Sal.Fixo"
        .Col = 133
        .set_ColWidth(133, 2500)
        .set_ColAlignment(133, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Descr.Sal.Variável"
        ' Columns 134 to 163 and 167 show only for types 1 and 2.
        If mTipoEvento = 1 Or mTipoEvento = 2 Then
          ' The 30 columns from 134 to 163 are part of 56 columns that types 1 and 2 both add
          ' beyond what a plain type other than 4 gets. The rest are 109 to 126, column 167 and
          ' the seven admission columns 96, 97, 100, 101, 103, 105 and 106. Type 2 also adds 98
          ' and 102, reaching 162.
          .Col = 134
          .set_ColWidth(134, 2400)
          .set_ColAlignment(134, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Tp.Contrato - Clau.Assec."
          .Col = 135
          .set_ColWidth(135, 1400)
          .set_ColAlignment(135, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Dt.Término "
          .Col = 136
          .set_ColWidth(136, 1800)
          .set_ColAlignment(136, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Tp.Inscr.Loc.Trabalho"
          .Col = 137
          .set_ColWidth(137, 2000)
          .set_ColAlignment(137, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Nr.Inscr.Loc.Trabalho"
          .Col = 138
          .set_ColWidth(138, 1800)
          .set_ColAlignment(138, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Tp.Lograd Loc.Trab.Dom."
          .Col = 139
          .set_ColWidth(139, 1800)
          .set_ColAlignment(139, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Desc.Lograd.Loc.Trab.Dom."
          .Col = 140
          .set_ColWidth(140, 1800)
          .set_ColAlignment(140, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Nr.Lograd.Loc.Trab.Dom."
          .Col = 141
          .set_ColWidth(141, 1800)
          .set_ColAlignment(141, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Complemento Loc.Trab.Dom."
          .Col = 142
          .set_ColWidth(142, 1800)
          .set_ColAlignment(142, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Bairro Loc.Trab.Dom."
          .Col = 143
          .set_ColWidth(143, 1800)
          .set_ColAlignment(143, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Cep.Loc.Trab.Dom."
          .Col = 144
          .set_ColWidth(144, 1800)
          .set_ColAlignment(144, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Cod.Munic.Loc.Trab.Dom."
          .Col = 145
          .set_ColWidth(145, 1800)
          .set_ColAlignment(145, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "UF Loc.Trab.Dom."

          .Col = 146
          .set_ColWidth(146, 1800)
          .set_ColAlignment(146, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Qtd.Horas Sem."
          .Col = 147
          .set_ColWidth(147, 1800)
          .set_ColAlignment(147, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Tp.Jornanda"
          .Col = 148
          .set_ColWidth(148, 3000)
          .set_ColAlignment(148, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
          .Text = "Descr.Tipo de Jornada"

          .Col = 149
          .set_ColWidth(149, 1800)
          .set_ColAlignment(149, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Reg.Tempo Parc."
          .Col = 150
          .set_ColWidth(150, 1800)
          .set_ColAlignment(150, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Cód.Hor.Seg"

          ' Columns 150 to 156 take one schedule-code caption per weekday, in caption order from
          ' Seg to Dom, all at 1800 and center-bottom.
          .Col = 151
          .set_ColWidth(151, 1800)
          .set_ColAlignment(151, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Cód.Hor.Ter"
          .Col = 152
          .set_ColWidth(152, 1800)
          .set_ColAlignment(152, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Cód.Hor.Qua"

          .Col = 153
          .set_ColWidth(153, 1800)
          .set_ColAlignment(153, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Cód.Hor.Qui"
          .Col = 154
          .set_ColWidth(154, 1800)
          .set_ColAlignment(154, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Cód.Hor.Sex"

          .Col = 155
          .set_ColWidth(155, 1800)
          .set_ColAlignment(155, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Cód.Hor.Sáb"
          .Col = 156
          .set_ColWidth(156, 1800)
          .set_ColAlignment(156, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Cód.Hor.Dom"

          .Col = 157
          .set_ColWidth(157, 1800)
          .set_ColAlignment(157, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Cód.Dia Variável"
          .Col = 158
          .set_ColWidth(158, 1800)
          .set_ColAlignment(158, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "CNPJ Sindicato"

          .Col = 159
          .set_ColWidth(159, 2000)
          .set_ColAlignment(159, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Álvara Jud.Nro.Processo"

          .Col = 160
          .set_ColWidth(160, 2200)
          .set_ColAlignment(160, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "CNPJ Empregador Anterior"

          .Col = 161
          .set_ColWidth(161, 1800)
          .set_ColAlignment(161, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Dt.Admissão Anterior"
          .Col = 162
          .set_ColWidth(162, 1800)
          .set_ColAlignment(162, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
          .Text = "Matrícula Anterior"

          ' Column 163 carries the same caption text as column 90. Finding a column by its caption
          ' would be ambiguous, so the index is what tells the two apart.
          .Col = 163
          .set_ColWidth(163, 2500)
          .set_ColAlignment(163, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
          .Text = "Observação"
          ' Column 167 is set here, out of numeric order, under the 1-or-2 condition. Columns 164
          ' to 166 belong to the 1-or-8 block below. So type 2 shows 167 with 164-166 hidden, and
          ' type 8 shows 164-166 without 167. Columns 168 and 169 never get a width in this method
          ' and stay blank and hidden.
          .Col = 167
          ' At 9000 this is the widest column the method sets.
          .set_ColWidth(167, 9000)
          .set_ColAlignment(167, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
          .Text = "Observações do Contrato Trabalho"
        End If 'Fim se TipoEvento = 1 ou 2

      End If 'Fim se <> 4

      ' Types 1 and 8 get the leave and termination columns. For 1 they sit alongside the 1-or-2
      ' contract columns. Type 8 also passes the "<> 4" blocks above, so it shows the personal,
      ' document, address, contact and shared contract columns with these.
      If mTipoEvento = 1 Or mTipoEvento = 8 Then
        ' This test stands outside the "<> 4" branch, but neither 1 nor 8 equals 4, so the
        ' placement changes nothing: type 4 still gets none of columns 164 to 166.
        .Col = 164
        .set_ColWidth(164, 1200)
        .set_ColAlignment(164, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Cod.Mot.Afast."

        .Col = 165
        .set_ColWidth(165, 1500)
        .set_ColAlignment(165, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Dt.Ini.Afast"

        .Col = 166
        .set_ColWidth(166, 1500)
        .set_ColAlignment(166, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Dt. Desligamento"
      End If 'Fim se mTipoEvento = 1 ou 8

      '''::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
      '''Dados novos incluidos no Layout v2.00 Dir.Sind.Categ.Origem
      If mTipoEvento = 3 Or mTipoEvento = 8 Then
        ' Shown only for types 3 and 8. Type 3 also passes the "<> 4" blocks above, so it gets the
        ' personal, document, address, contact and shared contract columns plus these. It gets
        ' none of the 1-or-2 contract columns.
        .Col = 170
        ' Type 8 gains these 33 columns, 170 to 202, on top of 164 to 166 and the 104 columns
        ' shared by types other than 4, reaching 140. Type 3 gets the 33 without 164 to 166 and
        ' reaches 137.
        .set_ColWidth(170, 1800)
        .set_ColAlignment(170, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Dir.Sind.-Categ.Origem"
        .Col = 171
        .set_ColWidth(171, 1800)
        .set_ColAlignment(171, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Dir.Sind.-CNPJ Origem"
        .Col = 172
        .set_ColWidth(172, 1800)
        .set_ColAlignment(172, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Dir.Sind.-Dt.Adm.Origem"
        .Col = 173
        .set_ColWidth(173, 1800)
        .set_ColAlignment(173, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Dir.Sind.-Matr.Origem"
        .Col = 174
        .set_ColWidth(174, 1800)
        .set_ColAlignment(174, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Trab.Cedido Categ.Origem"
        .Col = 175
        .set_ColWidth(175, 1800)
        .set_ColAlignment(175, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "CNPJ Origem"
        .Col = 176
        .set_ColWidth(176, 1800)
        .set_ColAlignment(176, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Matrícula Origem"
        .Col = 177
        .set_ColWidth(177, 1800)
        .set_ColAlignment(177, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Dt.Admissão Origem"

        .Col = 178
        .set_ColWidth(178, 2000)
        .set_ColAlignment(178, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Ônus da Cessão"

        'Fim dados incluidos no Layout v2.00

        '''Dados incluidos no Layout explicito v2.05 a partir de 01/03/2020
        .Col = 179
        ' These internship columns sit inside the same 3-or-8 condition as the columns above, so
        ' they appear and hide together with them.
        .set_ColWidth(179, 1400)
        .set_ColAlignment(179, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Estg.-Nat.Estágio"

        .Col = 180
        .set_ColWidth(180, 1400)
        .set_ColAlignment(180, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Estg.-Nív.Estágio"

        .Col = 181
        .set_ColWidth(181, 2500)
        .set_ColAlignment(181, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Estg.-Área Atuação"

        .Col = 182
        .set_ColWidth(182, 1400)
        .set_ColAlignment(182, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Estg.-Nr.Apólice"

        .Col = 183
        .set_ColWidth(183, 1400)
        .set_ColAlignment(183, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Estg.-Vlr.Bolsa"

        .Col = 184
        .set_ColWidth(184, 1800)
        .set_ColAlignment(184, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Estg.-Prev.Término"


        ' Columns 185 to 192 and 193 to 200 follow the same caption order: CNPJ, Razão Social,
        ' Logradouro, number, Bairro, CEP, Cód.Munic. and UF. The first run is for the Inst.Ens.
        ' columns and the second for the Ag.Intr. columns.
        .Col = 185
        .set_ColWidth(185, 1800)
        .set_ColAlignment(185, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Estg.-CNPJ Inst.Ens."
        .Col = 186
        .set_ColWidth(186, 2500)
        .set_ColAlignment(186, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Estg.-Razão Social Inst.Ens."
        .Col = 187
        .set_ColWidth(187, 2500)
        .set_ColAlignment(187, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Estg.-Logradouro Inst.Ens."
        .Col = 188
        .set_ColWidth(188, 1600)
        .set_ColAlignment(188, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Estg.-Nro. Inst.Ens."
        .Col = 189
        .set_ColWidth(189, 2000)
        .set_ColAlignment(189, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Estg.-Bairro Inst.Ens."
        .Col = 190
        .set_ColWidth(190, 1600)
        .set_ColAlignment(190, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Estg.-CEP Inst.Ens."
        .Col = 191
        .set_ColWidth(191, 2000)
        .set_ColAlignment(191, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Estg.-Cód.Munic. Inst.Ens."
        .Col = 192
        .set_ColWidth(192, 1600)
        .set_ColAlignment(192, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Estg.-UF Inst.Ens."
        .Col = 193
        .set_ColWidth(193, 1600)
        .set_ColAlignment(193, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Estg.-CNPJ Ag.Intr."
        .Col = 194
        .set_ColWidth(194, 2500)
        .set_ColAlignment(194, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Estg.-Razão Social Ag.Int."
        .Col = 195
        .set_ColWidth(195, 2500)
        .set_ColAlignment(195, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Estg.-Logradouro Ag.Intr."
        .Col = 196
        .set_ColWidth(196, 1600)
        .set_ColAlignment(196, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Estg.-Nro.Ag.Intr."
        .Col = 197
        .set_ColWidth(197, 2000)
        .set_ColAlignment(197, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Estg.-Bairro Ag.Intr."
        .Col = 198
        .set_ColWidth(198, 1600)
        .set_ColAlignment(198, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Estg.-CEP Ag.Intr."

        .Col = 199
        .set_ColWidth(199, 2000)
        .set_ColAlignment(199, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Estg.-Cód.Munic. Ag.Intr."

        .Col = 200
        .set_ColWidth(200, 1600)
        .set_ColAlignment(200, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Estg.-UF Ag.Intr."

        .Col = 201
        ' Column 201 is centered at 2500, while the name column 202 beside it aligns left at 3000.
        .set_ColWidth(201, 2500)
        .set_ColAlignment(201, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        .Text = "Estg.-CPF.Superv."

        .Col = 202
        .set_ColWidth(202, 3000)
        .set_ColAlignment(202, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        .Text = "Estg.-Nome Superv."
      End If

      ' Shown for every type. Column 22 also carries a receipt-number caption, and both columns
      ' are visible.
      .Col = 203
      ' For type 4 the last two visible columns are 99 and then this one, because every index
      ' between them stays at width 0. Unlike column 22, whose cells align left-bottom, this
      ' column centers them.
      .set_ColWidth(203, 4000)
      .set_ColAlignment(203, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "Nr.Recibo"

      .Col = 204
      ' Always hidden. The "CHAVEALTERACAO" caption is written, but at width 0 it is never seen.
      .set_ColWidth(204, 0)
      .set_ColAlignment(204, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
      .Text = "CHAVEALTERACAO"

      ' Sets the alignment of the fixed cells in all 205 columns, so captions are centered
      ' whatever ColAlignment was given above. ColAlignment still governs the non-fixed cells of
      ' each column.
      For i = 0 To 204
        ' The loop also covers hidden columns, so the centering does not depend on which columns
        ' the type tests made visible.
        .set_FixedAlignment(i, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
      Next i
      ' Turns painting back on once every column is laid out. Any early exit added above must also
      ' restore Redraw, or the grid is not repainted.
      .Redraw = True
    End With

  End Sub
End Class
