' Fills the header row of the GridHeader grid on this form and chooses which of 195 fixed column
' positions are visible, based on the value of mTipoAlteracao. sMontaGrid clears the grid, sizes
' its rows from the control's Height and sets every column to width 0. It then gives header text,
' width and alignment to the common columns and to the columns of at most one mode: 7, 13, 14 and
' 30 to 96 for 1, 97 to 158 for 2, and 159 to 191 for 3. Both mTipoAlteracao and GridHeader.Height
' are read when the method is called, so those two values decide the layout of each call. Each
' call rebuilds the header after Clear instead of adjusting the previous layout.
Partial Class f77ESOS2205AltCadVinc
    Inherits VBLibrary.VB6Form

#Region "Métodos Private"

    '''<summary>
    '''Monta Grid
    '''</summary>
    Public Sub sMontaGrid()
        ' Writes the header row of GridHeader for the current mTipoAlteracao. Every column keeps
        ' the same index in every mode, and the columns of the other modes stay hidden at width 0.
        Dim i As Short

        ' Only GridHeader is written, and mTipoAlteracao is the only field read. Calling the
        ' method again after mTipoAlteracao changes therefore builds the other mode's layout from
        ' the same starting point.
        With GridHeader
            ' Repainting is suspended while about two hundred cell properties change. Only the
            ' last statement turns it back on.
            .Redraw = False

            ' This runs before the size is set. Columns skipped by the mode blocks below get no
            ' new header, so keeping them out of view depends on the width-0 loop further down.
            .Clear()
            ' The row count comes from the control's Height in steps of 22. With Height 1100,
            ' (1100 - 220) / 22 = 40, and adding 8 + 2 gives 50 rows. / is floating-point
            ' division, so a Height that is not a multiple of 22 gives a fractional value that is
            ' converted on assignment. A Height under 220 gives fewer than 10 rows.
            .Rows = ((.Height - (10 * 22)) / 22) + 8 + 2

            ' All header text below goes into row 0. Each .Text writes to row 0 and whichever Col
            ' was set just before it, so every .Col line must come before its .Text.
            .Row = 0
            ' Indexes 0 to 194 are used, and 194 is the last one set below. This count has to
            ' change together with any column added at the end.
            .Cols = 195

            ' Every column starts at width 0 with the default alignment. Only the columns of the
            ' active mode are given a width below. Columns of the other modes are hidden, not
            ' removed, so each header keeps its index whatever mTipoAlteracao is.
            For i = 0 To .Cols - 1
                ' Width 0 is how the whole method hides a column: the column keeps its index and
                ' any header it is given, but takes no space. Each mode block sets widths only for
                ' its own columns, so this reset is what hides, for example, columns 97 to 158
                ' when mTipoAlteracao is 1. i is a Short, which holds the loop bound .Cols - 1 =
                ' 194 without trouble.
                .ColWidth(i) = 0
                ' 7 is only a starting value. The common columns and the active mode's columns
                ' overwrite it one by one, so it stays only on columns that no block reaches in
                ' the current mode. Columns 97 and 123 are the exceptions: they set 7 again on
                ' purpose.
                .ColAlignment(i) = 7
                ' The loop at the end replaces this with 4 for every column.
                .FixedAlignment(i) = 7
            Next

            ' SELEÇÃO
            .Col = 0
            ' The selection column gets a header but stays hidden at width 0.
            .ColWidth(0) = 0
            ' In every block, the index passed to ColWidth and ColAlignment is written out as a
            ' number and not taken from .Col, so only .Text depends on the .Col line above it.
            ' When a block is moved to another index, all three numbers must change together.
            ' Otherwise the header text and the width end up on different columns.
            .ColAlignment(0) = 5
            .Text = "Sel."

            ' DATA
            .Col = 1
            ' The common visible columns add up to the same width in every mode. Columns 1 to 6
            ' give 1000 × 4 + 2500 + 1300 = 7800, columns 8 to 12 give 10900, the visible ones
            ' from 15 to 29 give 25900, and 192 plus 194 give 6000. That makes 50600 before any
            ' mode column is added.
            .ColWidth(1) = 1000
            .ColAlignment(1) = 5
            .Text = "Data"

            ' HORA
            .Col = 2
            .ColWidth(2) = 1000
            .ColAlignment(2) = 5
            .Text = "Hora"

            ' CÓD. EMPRESA
            .Col = 3
            .ColWidth(3) = 1000
            .ColAlignment(3) = 5
            .Text = "Cód.Emp."

            ' FILIAL
            .Col = 4
            .ColWidth(4) = 1000
            .ColAlignment(4) = 5
            .Text = "Nro.Filial"

            ' NOME FILIAL
            .Col = 5
            .ColWidth(5) = 2500
            ' Among the common columns, 5, 11, 12, 26 and 29 use alignment 2 and all the others
            ' use 5. The mode blocks follow the same split: columns whose headers name names,
            ' descriptions or addresses use 2, and codes, dates and numbers use 5.
            .ColAlignment(5) = 2
            .Text = "Nome Filial"

            ' CPF
            .Col = 6
            .ColWidth(6) = 1300
            ' CPF at 6 and NIS at 7 sit side by side only in mode 1. In every other mode, column 7
            ' is 0 wide, so on screen the CPF column is followed directly by column 8.
            .ColAlignment(6) = 5
            .Text = "CPF"

            ' Index 7 gets a header only when mTipoAlteracao is 1. In the other modes it stays
            ' blank and hidden.
            If mTipoAlteracao = 1 Then
                ' Mode 1 columns are placed between common ones (7, then 13 and 14), which is why
                ' the mode 1 test appears more than once in the method. A column's position comes
                ' from its .Col value and not from where its block sits in the code.
                .Col = 7
                .ColWidth(7) = 1300
                .ColAlignment(7) = 5
                .Text = "NIS"
            End If

            ' Columns 8 to 12 are set the same way in every mode.
            .Col = 8
            .ColWidth(8) = 1300
            .ColAlignment(8) = 5
            .Text = "Matr.Mitadex"

            ' The code order of the blocks does not affect the grid. Each header's index is fixed
            ' by its own .Col and ColWidth lines, so blocks can be reordered as long as each .Col
            ' stays directly above its .Text.
            .Col = 9
            .ColWidth(9) = 1800
            .ColAlignment(9) = 5
            .Text = "Identificação Pessoa"

            .Col = 10
            .ColWidth(10) = 1800
            .ColAlignment(10) = 5
            .Text = "Matr.eSocial"

            .Col = 11
            .ColWidth(11) = 2000
            .ColAlignment(11) = 2
            .Text = "Tipo Categoria"

            .Col = 12
            .ColWidth(12) = 4000
            .ColAlignment(12) = 2
            .Text = "Tipo Vínculo"

            ' Columns 13 and 14 get headers but keep width 0, so they stay hidden even when
            ' mTipoAlteracao is 1.
            If mTipoAlteracao = 1 Then
                ' Setting width 0 here repeats what the first loop already did, but it keeps this
                ' block in the same shape as the visible ones. Changing this single number to a
                ' positive value is enough to show the column in mode 1, because its text and
                ' alignment are already set.
                .Col = 13
                .ColWidth(13) = 0
                .ColAlignment(13) = 5
                .Text = "Início Intervalo Geração"

                .Col = 14
                .ColWidth(14) = 0
                .ColAlignment(14) = 5
                .Text = "Final Intervalo Geração"
            End If

            ' Columns 15 to 29 are common to all modes.
            .Col = 15
            ' Data Geração at 15 is shown in every mode, while 13 and 14 next to it never get a
            ' width. On screen, column 12 is therefore followed directly by column 15.
            .ColWidth(15) = 1200
            .ColAlignment(15) = 5
            .Text = "Data Geração"

            .Col = 16
            .ColWidth(16) = 1300
            .ColAlignment(16) = 5
            .Text = "Selecionado"

            .Col = 17
            .ColWidth(17) = 1300
            .ColAlignment(17) = 5
            .Text = "Exportado"

            .Col = 18
            .ColWidth(18) = 1000
            .ColAlignment(18) = 5
            .Text = "Evento"

            .Col = 19
            ' This column has an index but no header and no width. The same holds for 25, 59, 97,
            ' 141 and 158.
            .ColWidth(19) = 0
            .ColAlignment(19) = 5
            .Text = ""

            .Col = 20
            .ColWidth(20) = 3700
            .ColAlignment(20) = 5
            .Text = "Id.Evento"

            .Col = 21
            .ColWidth(21) = 1400
            .ColAlignment(21) = 5
            .Text = "Retificação"

            .Col = 22
            ' Nro. Recibo at 22 is one of four common columns given 4000, together with 12, 29 and
            ' 192. These are the widest columns present in every mode.
            .ColWidth(22) = 4000
            .ColAlignment(22) = 5
            .Text = "Nro. Recibo"

            .Col = 23
            .ColWidth(23) = 1400
            .ColAlignment(23) = 5
            .Text = "Id.Ambiente"

            .Col = 24
            .ColWidth(24) = 1400
            .ColAlignment(24) = 5
            .Text = "Proc.Emissão"

            .Col = 25
            .ColWidth(25) = 0
            .ColAlignment(25) = 5
            .Text = ""

            .Col = 26
            ' The two blank columns on either side of this block, 19 and 25, mean the visible
            ' common columns from 15 to 29 are 13 out of 15 indexes, which is where the 25900
            ' total comes from.
            .ColWidth(26) = 2500
            .ColAlignment(26) = 2
            .Text = "Versão Proc.Emissão"

            .Col = 27
            .ColWidth(27) = 1200
            .ColAlignment(27) = 5
            .Text = "Tp.Inscr."

            .Col = 28
            .ColWidth(28) = 1500
            .ColAlignment(28) = 5
            .Text = "Nr.Inscrição"

            .Col = 29
            .ColWidth(29) = 4000
            .ColAlignment(29) = 2
            .Text = "Nome Trabalhador"

            ' Columns 30 to 96 are set only when mTipoAlteracao is 1.
            If mTipoAlteracao = 1 Then
                ' Inside this block, 59 is the only column left at width 0. Columns 30 to 96 are
                ' 67 indexes, so mode 1 adds 66 visible columns here, plus NIS at 7, for 67 beyond
                ' the common set.
                .Col = 30
                .ColWidth(30) = 1000
                .ColAlignment(30) = 5
                .Text = "Sexo"

                .Col = 31
                .ColWidth(31) = 2000
                .ColAlignment(31) = 2
                .Text = "Raça/Cor"

                .Col = 32
                .ColWidth(32) = 1500
                .ColAlignment(32) = 2
                .Text = "Estado Civil"

                .Col = 33
                ' Grau Instrução and Observação at 91 are both 6000 wide. They are the widest
                ' columns of the mode 1 block, where every other width is at most 4000.
                .ColWidth(33) = 6000
                .ColAlignment(33) = 2
                .Text = "Grau Instrução"

                .Col = 34
                .ColWidth(34) = 3000
                .ColAlignment(34) = 2
                .Text = "Nome Social"

                .Col = 35
                .ColWidth(35) = 1200
                .ColAlignment(35) = 5
                .Text = "Dt.Nascto."

                .Col = 36
                .ColWidth(36) = 1500
                .ColAlignment(36) = 5
                .Text = "Cód.Munic.Nascto."

                .Col = 37
                .ColWidth(37) = 1300
                .ColAlignment(37) = 5
                .Text = "UF Nascto."

                .Col = 38
                .ColWidth(38) = 1300
                .ColAlignment(38) = 5
                .Text = "País Nascto."

                .Col = 39
                .ColWidth(39) = 1800
                .ColAlignment(39) = 5
                .Text = "País Nacionalidade"

                .Col = 40
                .ColWidth(40) = 3000
                .ColAlignment(40) = 2
                .Text = "Nome Mãe"

                .Col = 41
                .ColWidth(41) = 3000
                .ColAlignment(41) = 2
                .Text = "Nome Pai"

                .Col = 42
                .ColWidth(42) = 1300
                .ColAlignment(42) = 5
                .Text = "Nro. CTPS"

                .Col = 43
                .ColWidth(43) = 1200
                .ColAlignment(43) = 5
                .Text = "Série CTPS"

                .Col = 44
                .ColWidth(44) = 1200
                .ColAlignment(44) = 5
                .Text = "UF CTPS"

                .Col = 45
                .ColWidth(45) = 1400
                .ColAlignment(45) = 5
                .Text = "Nro. RIC"

                .Col = 46
                .ColWidth(46) = 1800
                .ColAlignment(46) = 5
                .Text = "Órgão Emissor RIC"

                .Col = 47
                .ColWidth(47) = 1600
                .ColAlignment(47) = 5
                .Text = "Dt.Expedição RIC"

                .Col = 48
                .ColWidth(48) = 1400
                .ColAlignment(48) = 5
                .Text = "Nro. RG"

                .Col = 49
                .ColWidth(49) = 1800
                .ColAlignment(49) = 5
                .Text = "Órgão Emissor RG"

                .Col = 50
                .ColWidth(50) = 1600
                .ColAlignment(50) = 5
                .Text = "Dt.Expedição RG"

                .Col = 51
                .ColWidth(51) = 1400
                .ColAlignment(51) = 5
                .Text = "Nro. RNE"

                .Col = 52
                .ColWidth(52) = 1800
                .ColAlignment(52) = 5
                .Text = "Órgão Emissor RNE"

                .Col = 53
                .ColWidth(53) = 1600
                .ColAlignment(53) = 5
                .Text = "Dt.Expedição RNE"

                .Col = 54
                .ColWidth(54) = 1400
                .ColAlignment(54) = 5
                .Text = "Nro. OC"

                .Col = 55
                .ColWidth(55) = 1800
                .ColAlignment(55) = 5
                .Text = "Órgão Emissor OC"

                .Col = 56
                .ColWidth(56) = 1800
                .ColAlignment(56) = 5
                .Text = "Dt.Expedição OC"

                .Col = 57
                .ColWidth(57) = 1800
                .ColAlignment(57) = 5
                .Text = "Dt.Validade OC"

                .Col = 58
                .ColWidth(58) = 1400
                .ColAlignment(58) = 5
                .Text = "Nro. CNH"

                .Col = 59
                .ColWidth(59) = 0
                .ColAlignment(59) = 5
                .Text = ""

                .Col = 60
                .ColWidth(60) = 1800
                .ColAlignment(60) = 5
                .Text = "Dt.Expedição CNH"

                .Col = 61
                .ColWidth(61) = 1800
                .ColAlignment(61) = 5
                .Text = "UF Emissão CNH"

                .Col = 62
                .ColWidth(62) = 1800
                .ColAlignment(62) = 5
                .Text = "Dt.Validade CNH"

                .Col = 63
                .ColWidth(63) = 1800
                .ColAlignment(63) = 5
                .Text = "Data primeira CNH"

                .Col = 64
                .ColWidth(64) = 1800
                .ColAlignment(64) = 5
                .Text = "Categoria CNH"

                .Col = 65
                .ColWidth(65) = 1800
                .ColAlignment(65) = 5
                ' Judged by their headers, columns 65 to 72 and 73 to 79 are two parallel groups
                ' of address fields, the second one for an address abroad. Both groups are visible
                ' together in mode 1.
                .Text = "Tp.Logr.End.Brasil"

                .Col = 66
                .ColWidth(66) = 4000
                .ColAlignment(66) = 2
                .Text = "Descr.Logradouro Endereço"

                .Col = 67
                .ColWidth(67) = 1200
                .ColAlignment(67) = 5
                .Text = "Nro.Logradouro"

                .Col = 68
                .ColWidth(68) = 1500
                .ColAlignment(68) = 2
                .Text = "Complemento"

                .Col = 69
                .ColWidth(69) = 2500
                .ColAlignment(69) = 2
                .Text = "Bairro"

                .Col = 70
                .ColWidth(70) = 1200
                .ColAlignment(70) = 5
                .Text = "CEP"

                .Col = 71
                .ColWidth(71) = 1200
                .ColAlignment(71) = 5
                .Text = "Cód.Município"

                .Col = 72
                .ColWidth(72) = 1200
                .ColAlignment(72) = 5
                .Text = "Estado"

                .Col = 73
                .ColWidth(73) = 1800
                .ColAlignment(73) = 5
                .Text = "Cód.País End.Exterior"

                .Col = 74
                .ColWidth(74) = 4000
                .ColAlignment(74) = 2
                .Text = "Descr.Logradouro Endereço Ext."

                .Col = 75
                .ColWidth(75) = 1600
                .ColAlignment(75) = 5
                .Text = "Nro.Logradouro Ext."

                .Col = 76
                .ColWidth(76) = 1500
                .ColAlignment(76) = 2
                .Text = "Complemento Ext."

                .Col = 77
                .ColWidth(77) = 3000
                .ColAlignment(77) = 2
                .Text = "Baixo Ext."

                .Col = 78
                .ColWidth(78) = 3000
                .ColAlignment(78) = 2
                .Text = "Cidade Ext."

                .Col = 79
                .ColWidth(79) = 1200
                .ColAlignment(79) = 5
                .Text = "Cód. Postal"

                .Col = 80
                .ColWidth(80) = 1800
                .ColAlignment(80) = 5
                .Text = "Dt.Chegada Estrang."

                .Col = 81
                .ColWidth(81) = 3500
                .ColAlignment(81) = 2
                .Text = "Classificação Condição"

                .Col = 82
                .ColWidth(82) = 1800
                .ColAlignment(82) = 5
                .Text = "Casado Com Brasileiro"

                .Col = 83
                .ColWidth(83) = 1800
                .ColAlignment(83) = 5
                .Text = "Filhos Com Brasileiro"

                .Col = 84
                .ColWidth(84) = 1400
                .ColAlignment(84) = 5
                .Text = "Defic.Motora"

                .Col = 85
                .ColWidth(85) = 1400
                .ColAlignment(85) = 5
                .Text = "Defic.Visual"

                .Col = 86
                .ColWidth(86) = 1400
                .ColAlignment(86) = 5
                .Text = "Defic.Auditiva"

                .Col = 87
                .ColWidth(87) = 1400
                .ColAlignment(87) = 5
                .Text = "Defic.Mental"

                .Col = 88
                .ColWidth(88) = 1500
                .ColAlignment(88) = 5
                .Text = "Def.Intelectual"

                .Col = 89
                .ColWidth(89) = 1500
                .ColAlignment(89) = 5
                .Text = "Reabilitado"

                .Col = 90
                .ColWidth(90) = 2000
                .ColAlignment(90) = 5
                .Text = "Preenche Cota"

                .Col = 91
                .ColWidth(91) = 6000
                .ColAlignment(91) = 2
                .Text = "Observação"

                .Col = 92
                .ColWidth(92) = 1700
                .ColAlignment(92) = 5
                .Text = "Trab.Aposentado"

                .Col = 93
                .ColWidth(93) = 1500
                .ColAlignment(93) = 5
                .Text = "Telefone Principal"

                .Col = 94
                .ColWidth(94) = 1500
                .ColAlignment(94) = 5
                .Text = "Telefone Alternativo"

                .Col = 95
                .ColWidth(95) = 3000
                .ColAlignment(95) = 2
                .Text = "E-mail Principal"

                .Col = 96
                .ColWidth(96) = 3000
                ' This column uses alignment 3, while the other text columns in this block use 2.
                .ColAlignment(96) = 3
                .Text = "E-mail Alternativo"

            End If

            ' The three blocks test separate values of mTipoAlteracao, so at most one of them
            ' runs. Any value other than 1, 2 or 3 leaves only the common columns visible: 0 to 6,
            ' 8 to 12, 15 to 29 and 192 to 194.
            If mTipoAlteracao = 2 Then

                ' Columns 97 to 158 are set only when mTipoAlteracao is 2.
                .Col = 97
                .ColWidth(97) = 0
                ' Alignment 7 here equals the value the first loop already gave, so for this
                ' blank, hidden column the line changes nothing that shows on screen.
                .ColAlignment(97) = 7
                .Text = ""

                .Col = 98
                ' Mode 2 makes 59 columns visible: 98 to 157 except 141, each at the width set in
                ' its own block. Column 97 before this range and 158 after it stay 0 wide.
                .ColWidth(98) = 1400
                .ColAlignment(98) = 5
                .Text = "Tp.Regime Prev."

                .Col = 99
                .ColWidth(99) = 4000
                .ColAlignment(99) = 5
                .Text = "Recibo Registro Preliminar"

                .Col = 100
                .ColWidth(100) = 1400
                .ColAlignment(100) = 5
                .Text = "Dt.Admissão"

                .Col = 101
                .ColWidth(101) = 1400
                .ColAlignment(101) = 5
                .Text = "Tp.Admissão"

                .Col = 102
                .ColWidth(102) = 1400
                .ColAlignment(102) = 5
                .Text = "Ind.Admissão"

                .Col = 103
                .ColWidth(103) = 1800
                .ColAlignment(103) = 5
                .Text = "Ind.Primeiro Emprego"

                .Col = 104
                .ColWidth(104) = 1500
                .ColAlignment(104) = 5
                .Text = "Tp.Reg.Jornada"

                .Col = 105
                .ColWidth(105) = 1400
                .ColAlignment(105) = 5
                .Text = "Nat.Atividade"

                .Col = 106
                .ColWidth(106) = 1000
                .ColAlignment(106) = 5
                .Text = "Mês Dt.Base"

                .Col = 107
                .ColWidth(107) = 1800
                .ColAlignment(107) = 5
                .Text = "CNPJ Sind.Categ.Prof."

                .Col = 108
                .ColWidth(108) = 1400
                .ColAlignment(108) = 5
                .Text = "Optante FGTS"

                .Col = 109
                .ColWidth(109) = 1400
                .ColAlignment(109) = 5
                .Text = "Dt.Opção FGTS"

                .Col = 110
                .ColWidth(110) = 4000
                .ColAlignment(110) = 5
                .Text = "Motivo Contratacao Temporário"

                .Col = 111
                .ColWidth(111) = 1800
                .ColAlignment(111) = 5
                .Text = "Tp.Inscr.Aloc.Temp."

                .Col = 112
                .ColWidth(112) = 1800
                .ColAlignment(112) = 5
                .Text = "Nr.Inscr.Aloc.Temp."

                .Col = 113
                .ColWidth(113) = 1800
                .ColAlignment(113) = 5
                .Text = "CPF Trab.Substituido"

                .Col = 114
                .ColWidth(114) = 1800
                .ColAlignment(114) = 5
                .Text = "Matric.Trab.Substituido"

                .Col = 115
                .ColWidth(115) = 1800
                .ColAlignment(115) = 5
                .Text = "Ind.Provim. Estat."

                .Col = 116
                .ColWidth(116) = 1800
                .ColAlignment(116) = 5
                .Text = "Tp.Prov.Estat."

                .Col = 117
                .ColWidth(117) = 1800
                .ColAlignment(117) = 5
                .Text = "Dt.Nomeação Estat."

                .Col = 118
                .ColWidth(118) = 1800
                .ColAlignment(118) = 5
                .Text = "Dt.Posse Estat."

                .Col = 119
                .ColWidth(119) = 1800
                .ColAlignment(119) = 5
                .Text = "Dt.Exercicio Estat."

                .Col = 120
                .ColWidth(120) = 1400
                .ColAlignment(120) = 5
                .Text = "Cod.Cargo"

                .Col = 121
                .ColWidth(121) = 1400
                .ColAlignment(121) = 5
                .Text = "Cód.Função"

                .Col = 122
                .ColWidth(122) = 1400
                .ColAlignment(122) = 5
                .Text = "Cod.Categoria"

                .Col = 123
                .ColWidth(123) = 1400
                ' Column 123 keeps the same alignment value as the initial default, unlike the 5
                ' used by its neighbours.
                .ColAlignment(123) = 7
                .Text = "Vlr.Sal.Fixo"

                .Col = 124
                .ColWidth(124) = 1400
                .ColAlignment(124) = 5
                .Text = "Unid.Sal.Fixo"

                .Col = 125
                .ColWidth(125) = 2500
                .ColAlignment(125) = 2
                .Text = "Descr.Sal.Variável"

                .Col = 126
                .ColWidth(126) = 1400
                .ColAlignment(126) = 5
                .Text = "Tp.Contrato Trab."

                .Col = 127
                .ColWidth(127) = 1400
                .ColAlignment(127) = 5
                .Text = "Dt.Término "

                .Col = 128
                .ColWidth(128) = 1800
                .ColAlignment(128) = 5
                .Text = "Tp.Inscr.Loc.Trabalho"

                .Col = 129
                .ColWidth(129) = 2000
                .ColAlignment(129) = 5
                .Text = "Nr.Inscr.Loc.Trabalho"

                .Col = 130
                .ColWidth(130) = 1800
                .ColAlignment(130) = 5
                .Text = "Tp.Lograd Loc.Trab.Dom."

                .Col = 131
                .ColWidth(131) = 1800
                .ColAlignment(131) = 5
                .Text = "Desc.Lograd.Loc.Trab.Dom."

                .Col = 132
                .ColWidth(132) = 1800
                .ColAlignment(132) = 5
                .Text = "Nr.Lograd.Loc.Trab.Dom."

                .Col = 133
                .ColWidth(133) = 1800
                .ColAlignment(133) = 5
                .Text = "Complemento Loc.Trab.Dom."

                .Col = 134
                .ColWidth(134) = 1800
                .ColAlignment(134) = 5
                .Text = "Bairro Loc.Trab.Dom."

                .Col = 135
                .ColWidth(135) = 1800
                .ColAlignment(135) = 5
                .Text = "Cep.Loc.Trab.Dom."

                .Col = 136
                .ColWidth(136) = 1800
                .ColAlignment(136) = 5
                .Text = "Cod.Munic.Loc.Trab.Dom."

                .Col = 137
                .ColWidth(137) = 1800
                .ColAlignment(137) = 5
                .Text = "UF Loc.Trab.Dom."

                .Col = 138
                .ColWidth(138) = 1800
                .ColAlignment(138) = 5
                .Text = "Qtd.Horas Sem."

                .Col = 139
                .ColWidth(139) = 1800
                .ColAlignment(139) = 5
                .Text = "Tp.Jornanda"

                .Col = 140
                .ColWidth(140) = 3000
                .ColAlignment(140) = 2
                .Text = "Descr.Tipo de Jornada"

                .Col = 141
                .ColWidth(141) = 0
                .ColAlignment(141) = 5
                .Text = ""

                .Col = 142
                .ColWidth(142) = 1800
                .ColAlignment(142) = 5
                .Text = "Cód.Hor.Seg"

                .Col = 143
                .ColWidth(143) = 1800
                .ColAlignment(143) = 5
                .Text = "Cód.Hor.Ter"

                .Col = 144
                ' Columns 142 to 148 follow one another with the header suffixes Seg to Dom, all
                ' at 1800. Together they take 7 × 1800 = 12600.
                .ColWidth(144) = 1800
                .ColAlignment(144) = 5
                .Text = "Cód.Hor.Qua"

                .Col = 145
                .ColWidth(145) = 1800
                .ColAlignment(145) = 5
                .Text = "Cód.Hor.Qui"

                .Col = 146
                .ColWidth(146) = 1800
                .ColAlignment(146) = 5
                .Text = "Cód.Hor.Sex"

                .Col = 147
                .ColWidth(147) = 1800
                .ColAlignment(147) = 5
                .Text = "Cód.Hor.Sáb"

                .Col = 148
                .ColWidth(148) = 1800
                .ColAlignment(148) = 5
                .Text = "Cód.Hor.Dom"

                .Col = 149
                .ColWidth(149) = 1800
                .ColAlignment(149) = 5
                .Text = "Cód.Dia Variável"

                .Col = 150
                .ColWidth(150) = 1800
                .ColAlignment(150) = 5
                .Text = "CNPJ Sindicato"

                .Col = 151
                .ColWidth(151) = 2000
                .ColAlignment(151) = 5
                .Text = "Álvara Jud.Nro.Processo"

                .Col = 152
                .ColWidth(152) = 2200
                .ColAlignment(152) = 5
                .Text = "CNPJ Empregador Anterior"

                .Col = 153
                .ColWidth(153) = 1800
                .ColAlignment(153) = 5
                .Text = "Dt.Admissão Anterior"

                .Col = 154
                .ColWidth(154) = 1800
                .ColAlignment(154) = 5
                .Text = "Matrícula Anterior"

                .Col = 155
                .ColWidth(155) = 2500
                .ColAlignment(155) = 2
                ' This header text is the same as the one at 91. The two are never shown together
                ' because their blocks test different modes, so header text alone does not
                ' identify a single index.
                .Text = "Observação"

                .Col = 156
                ' At 9000, this is the widest column anywhere in the grid.
                .ColWidth(156) = 9000
                .ColAlignment(156) = 2
                .Text = "Observações do Contrato Trabalho"

                .Col = 157
                .ColWidth(157) = 2000
                .ColAlignment(157) = 5
                .Text = "Mtv. Alteração"

                .Col = 158
                .ColWidth(158) = 0
                .ColAlignment(158) = 5
                .Text = ""

            End If

            ' When mTipoAlteracao is 3, columns 159 to 167 get headers but keep width 0. Of this
            ' block, only 168 to 191 are visible.
            If mTipoAlteracao = 3 Then

                ' In mode 3, the nine columns 159 to 167 carry header text without being shown.
                ' Giving one of them a positive ColWidth is all it takes to show it, because its
                ' index, alignment and text are already set.
                .Col = 159
                .ColWidth(159) = 0
                .ColAlignment(159) = 5
                .Text = "Dir.Sind.-Categ.Origem"

                .Col = 160
                .ColWidth(160) = 0
                .ColAlignment(160) = 5
                .Text = "Dir.Sind.-CNPJ Origem"

                .Col = 161
                .ColWidth(161) = 0
                .ColAlignment(161) = 5
                .Text = "Dir.Sind.-Dt.Adm.Origem"

                .Col = 162
                .ColWidth(162) = 0
                .ColAlignment(162) = 5
                .Text = "Dir.Sind.-Matr.Origem"

                .Col = 163
                .ColWidth(163) = 0
                .ColAlignment(163) = 5
                .Text = "Trab.Cedido Categ.Origem"

                .Col = 164
                .ColWidth(164) = 0
                .ColAlignment(164) = 5
                .Text = "CNPJ Origem"

                .Col = 165
                .ColWidth(165) = 0
                .ColAlignment(165) = 5
                .Text = "Matrícula Origem"

                .Col = 166
                .ColWidth(166) = 0
                .ColAlignment(166) = 5
                .Text = "Dt.Admissão Origem"

                .Col = 167
                .ColWidth(167) = 0
                .ColAlignment(167) = 5
                .Text = "Ônus da Cessão"

                .Col = 168
                ' Mode 3 adds 24 visible columns, 168 to 191. Their widths sum to 46400, so the
                ' visible total in this mode is 50600 + 46400 = 96900.
                .ColWidth(168) = 1400
                .ColAlignment(168) = 5
                .Text = "Estg.-Nat.Estágio"

                .Col = 169
                .ColWidth(169) = 1400
                .ColAlignment(169) = 5
                .Text = "Estg.-Nív.Estágio"

                .Col = 170
                .ColWidth(170) = 2500
                .ColAlignment(170) = 2
                .Text = "Estg.-Área Atuação"

                .Col = 171
                .ColWidth(171) = 1400
                .ColAlignment(171) = 5
                .Text = "Estg.-Nr.Apólice"

                .Col = 172
                .ColWidth(172) = 1400
                .ColAlignment(172) = 5
                .Text = "Estg.-Vlr.Bolsa"

                .Col = 173
                .ColWidth(173) = 1800
                .ColAlignment(173) = 5
                .Text = "Estg.-Prev.Término"

                .Col = 174
                .ColWidth(174) = 1800
                .ColAlignment(174) = 5
                .Text = "Estg.-CNPJ Inst.Ens."

                .Col = 175
                .ColWidth(175) = 2500
                .ColAlignment(175) = 2
                .Text = "Estg.-Razão Social Inst.Ens."

                .Col = 176
                .ColWidth(176) = 2500
                .ColAlignment(176) = 2
                .Text = "Estg.-Logradouro Inst.Ens."

                .Col = 177
                .ColWidth(177) = 1600
                .ColAlignment(177) = 5
                .Text = "Estg.-Nro. Inst.Ens."

                .Col = 178
                .ColWidth(178) = 2000
                .ColAlignment(178) = 2
                .Text = "Estg.-Bairro Inst.Ens."

                .Col = 179
                .ColWidth(179) = 1600
                .ColAlignment(179) = 5
                .Text = "Estg.-CEP Inst.Ens."

                .Col = 180
                .ColWidth(180) = 2000
                .ColAlignment(180) = 2
                .Text = "Estg.-Cód.Munic. Inst.Ens."

                .Col = 181
                .ColWidth(181) = 1600
                .ColAlignment(181) = 5
                .Text = "Estg.-UF Inst.Ens."

                .Col = 182
                .ColWidth(182) = 1600
                .ColAlignment(182) = 5
                .Text = "Estg.-CNPJ Ag.Intr."

                .Col = 183
                .ColWidth(183) = 2500
                .ColAlignment(183) = 2
                .Text = "Estg.-Razão Social Ag.Int."

                .Col = 184
                .ColWidth(184) = 2500
                .ColAlignment(184) = 2
                .Text = "Estg.-Logradouro Ag.Intr."

                .Col = 185
                .ColWidth(185) = 1600
                .ColAlignment(185) = 5
                .Text = "Estg.-Nro.Ag.Intr."

                .Col = 186
                .ColWidth(186) = 2000
                .ColAlignment(186) = 2
                .Text = "Estg.-Bairro Ag.Intr."

                .Col = 187
                .ColWidth(187) = 1600
                .ColAlignment(187) = 5
                .Text = "Estg.-CEP Ag.Intr."

                .Col = 188
                .ColWidth(188) = 2000
                .ColAlignment(188) = 5
                .Text = "Estg.-Cód.Munic. Ag.Intr."

                .Col = 189
                .ColWidth(189) = 1600
                .ColAlignment(189) = 5
                .Text = "Estg.-UF Ag.Intr."

                .Col = 190
                .ColWidth(190) = 2500
                .ColAlignment(190) = 5
                .Text = "Estg.-CPF.Superv."

                .Col = 191
                ' 191 ends the mode 3 range. Column 192 follows it directly in every mode, so in
                ' mode 3 the common receipt column comes right after this one on screen.
                .ColWidth(191) = 3000
                .ColAlignment(191) = 2
                .Text = "Estg.-Nome Superv."

            End If

            ' Columns 192 to 194 are set in every mode and close the range declared by Cols.
            .Col = 192
            ' This column and Nro. Recibo at 22 are both common, both visible and both 4000 wide,
            ' so every mode shows two receipt columns far apart from each other.
            .ColWidth(192) = 4000
            .ColAlignment(192) = 5
            .Text = "Nr.Recibo"

            .Col = 193
            ' CHAVEALTERACAO has a header but stays hidden at width 0.
            .ColWidth(193) = 0
            .ColAlignment(193) = 5
            .Text = "CHAVEALTERACAO"

            .Col = 194
            .ColWidth(194) = 2000
            .ColAlignment(194) = 5
            ' In modes 1 and 2, the columns between the end of the mode range and 192 are 0 wide.
            ' The visible layout of every mode therefore ends with 192 and then this column, with
            ' the hidden 193 between them.
            .Text = "Dependentes"

            ' This runs after all columns are set, so it overrides the FixedAlignment 7 from the
            ' first loop for every column, hidden ones included.
            For i = 0 To .Cols - 1
                ' The per-column ColAlignment values chosen above are left as they are. Only
                ' FixedAlignment is made the same for all 195 columns here.
                .FixedAlignment(i) = 4
            Next

            ' The grid repaints once, with all headers and widths in place.
            .Redraw = True
        End With
    End Sub

#End Region

End Class
