' Prepares the rubric form each time it loads. It places the window, records this module's
' privilege value, shows the title and sets the toolbar mask, then gives the connection and class
' values from CR77LibLogin.HSIS to every data object the form uses. It then sizes GridHeader to
' 159 columns and gives each column a width and a header alignment; zero widths hide columns that
' can still be reached by index. Next it rebuilds four lookup arrays that pair incidence codes
' with their descriptions, each filled from index 1 in ascending code order. Only after that does
' it call the three form routines and set the competence field to the current year and month, so
' those calls find a finished grid and filled tables.
Imports VBLibrary

Partial Class f77ESOS1010TabRubricas
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Handles MyBase.Load, so it runs once for each load of this form instance and takes no
    ''' arguments. Every setting comes from shared objects, not from a caller. There is no error
    ''' handling in the method, so an exception at any step stops all the setup that follows it,
    ''' including the grid, the code tables and the closing routine calls.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        ' The window uses the same icon as the object reached through CR77LibView.FMDI, so the two
        ' always show the same image; replacing that icon changes this form too on its next load.
        Me.Icon = CR77LibView.FMDI.Icon
        ' Top and Left are both set to 45 on every load. The form therefore always opens at the
        ' same small offset from the top-left of its container, wherever it was when it was last
        ' shown.
        Me.Top = 45
        Me.Left = 45

        ' lsUsrPrivInd takes the Rubrica member of L_LIB.P_Priv. It is set before the toolbar is
        ' configured and before any routine below runs, so it already holds this module's value
        ' when the form first becomes usable.
        lsUsrPrivInd = L_LIB.P_Priv.Rubrica

        'Inicializacao do MODULO
        CRTBAR1.CR_MostraTitulo((CR77LibLogin.HSIS.MostraTituloTBar))

        'Permissao dos BUTTONS do TOOLBAR
        '(INCLUIR, ALTERAR, EXCLUIR) , (REPETIR, DESFAZER, CONSULTAR) , (ATUALIZAR, CANCELAR, IMPRIMIR)
        CRTBAR1.CR_SetBarra("2222200")
        ' oEsoS1010, oEmp, oFilial and oParFil are not created in this method; they are only
        ' configured, so each must already be an instance when Load runs, or the first assignment
        ' to it throws. All of them receive the same two values from CR77LibLogin.HSIS, so every
        ' data object on the form shares one connection and one class setting.
        oEsoS1010.BDConexao = CR77LibLogin.HSIS.BDConexao
        oEsoS1010.BDClasse = CR77LibLogin.HSIS.BDClasse

        'Inicializacao da Empresa

        With oEmp
            ' oEmp takes the same connection and class under CR_-prefixed property names. It is
            ' the only object here that also receives the temporary directory from HSIS.
            .CR_BDClasse = CR77LibLogin.HSIS.BDClasse
            .CR_BDConexao = CR77LibLogin.HSIS.BDConexao
            .CR_TempPath = CR77LibLogin.HSIS.DiretorioTemp
        End With

        'Instanciação de Filial

        With oFilial
            ' oFilial uses the same BDConexao and BDClasse property names as oEsoS1010, and they
            ' are assigned in the same order.
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        ' oParFil names the pair differently: BD receives the connection and TipoBanco receives
        ' the class value. Swapping the two right-hand sides would hand each property the other's
        ' value without any error at this point.
        With oParFil
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With


        ' oRub is the only object this method creates with New, so each load replaces any earlier
        ' instance with a fresh one. It receives only the connection, through BD; no class value
        ' is given to it here, unlike the four objects above.
        oRub = New o76Rubricas
        oRub.BD = CR77LibLogin.HSIS.BDConexao

        'FORMATACAO DO GRID ---------------------------------------------------------------------------------------------------------

        GridHeader.Rows = CInt(GridHeader.Height / 230)
        ' Rows comes from the control's Height divided by 230 per row, and CInt rounds halves to
        ' even. A height of 4600 gives 20 rows, 4830 gives 21, and 4715 (exactly 20.5) gives 20.
        ' Cols is fixed at 159, so valid column indexes run from 0 to 158, and every ColWidth and
        ' FixedAlignment index below must stay in that range. Adding a column means raising this
        ' count first.
        GridHeader.Cols = 159
        'CODRUBR - DADOS DA RUBRICA
        GridHeader.ColWidth(0) = 1000
        ' Columns 0 to 12 form the first block. Widths use the same units as the control's Height.
        ' Column 11, at 3500, is the widest in this block and the others range from 800 to 2500.
        GridHeader.ColWidth(1) = 1000
        GridHeader.ColWidth(2) = 1000
        GridHeader.ColWidth(3) = 1000
        GridHeader.ColWidth(4) = 2500
        GridHeader.ColWidth(5) = 1000
        GridHeader.ColWidth(6) = 2500
        GridHeader.ColWidth(7) = 900
        GridHeader.ColWidth(8) = 800
        GridHeader.ColWidth(9) = 900
        GridHeader.ColWidth(10) = 800
        GridHeader.ColWidth(11) = 3500
        GridHeader.ColWidth(12) = 1000
        'TABELA S1010
        GridHeader.ColWidth(13) = 1200 'IdeTabRub
        ' Columns 13 to 24 follow the S1010 layout with a different width for each field, from 800
        ' up to 3000 for column 19. These indexes sit right after the first block, so any change
        ' to the first block's size shifts them.
        GridHeader.ColWidth(14) = 1800 'CodRubr
        GridHeader.ColWidth(15) = 800  'IniValid
        GridHeader.ColWidth(16) = 1600 'FimValid
        GridHeader.ColWidth(17) = 1400 'DscRubr
        GridHeader.ColWidth(18) = 1200 'InfoRubr
        GridHeader.ColWidth(19) = 3000 'CodIncCP
        GridHeader.ColWidth(20) = 1200 'CodIncIRRF
        GridHeader.ColWidth(21) = 2500 'TpProcJud
        GridHeader.ColWidth(22) = 2500 'NrProcJud
        GridHeader.ColWidth(23) = 2500 'CodIncCSLL
        GridHeader.ColWidth(24) = 2500 'Tabela Rubrica
        ' A width of 0 hides a column while keeping it in the grid, so its cells can still be read
        ' and written by index. Columns 25 to 29 are kept this way. Giving any of them a positive
        ' width makes its contents visible between the S1010 block and the blocks that follow.
        GridHeader.ColWidth(25) = 0  'Cod.Interno
        GridHeader.ColWidth(26) = 0  'Cod.Despesa
        GridHeader.ColWidth(27) = 0  'Depto Cadastrante
        GridHeader.ColWidth(28) = 0  'Cod.Evento
        GridHeader.ColWidth(29) = 0  'Especial
        'S2299/S2399 - CAMPOS DA REMUNERAÇÃO
        GridHeader.ColWidth(30) = 1500 'Natureza eSocial
        ' Columns 30 to 34 and 35 to 39 repeat the same five field labels for two event groups,
        ' all 1500 wide. A label alone therefore does not identify a column here; only its index
        ' does.
        GridHeader.ColWidth(31) = 1500 'CodIncCP
        GridHeader.ColWidth(32) = 1500 'CodIncFGTS
        GridHeader.ColWidth(33) = 1500 'CodIncIRRF
        GridHeader.ColWidth(34) = 1500 'CodIncCPManRPPS
        'S2306/S2406 - CAMPOS DA REMUNERAÇÃO - TSVE
        GridHeader.ColWidth(35) = 1500 'Natureza eSocial
        GridHeader.ColWidth(36) = 1500 'CodIncCP
        GridHeader.ColWidth(37) = 1500 'CodIncFGTS
        GridHeader.ColWidth(38) = 1500 'CodIncIRRF
        GridHeader.ColWidth(39) = 1500 'CodIncCPManRPPS
        'S1200 - CAMPOS DA REMUNERAÇÃO MENSAL
        GridHeader.ColWidth(40) = 1500 'CodIncCP
        ' Every width from column 30 through column 93 is 1500. The blocks labelled S2299/S2399,
        ' S2306/S2406, S1200, S1202, S1210, S1220, S1280, S1295, S2400 and S5002 sit back to back
        ' with no spare columns between them, so inserting a column anywhere in this range shifts
        ' every later index.
        GridHeader.ColWidth(41) = 1500 'CodIncFGTS
        GridHeader.ColWidth(42) = 1500 'CodIncIRRF
        GridHeader.ColWidth(43) = 1500 'CodIncCPManRPPS
        'S1202 - CAMPOS DA REMUNERAÇÃO MENSAL CARN
        GridHeader.ColWidth(44) = 1500 'CodIncCP
        GridHeader.ColWidth(45) = 1500 'CodIncFGTS
        GridHeader.ColWidth(46) = 1500 'CodIncIRRF
        GridHeader.ColWidth(47) = 1500 'CodIncCPManRPPS
        'S1210 - CAMPOS DETALHADOS CONTAS DE PAGAMENTO 
        GridHeader.ColWidth(48) = 1500 'CodIncCP
        GridHeader.ColWidth(49) = 1500 'CodIncIRRF
        GridHeader.ColWidth(50) = 1500 'VlrIRRFSusp
        GridHeader.ColWidth(51) = 1500 'VlrCPSusp
        GridHeader.ColWidth(52) = 1500 'VlrRemSEST
        GridHeader.ColWidth(53) = 1500 'VlrFGTS
        'S1220 - CAMPOS DO DETALHAMENTO DE RECIBOS DE PAGAMENTO
        GridHeader.ColWidth(54) = 1500 'TpRubr
        GridHeader.ColWidth(55) = 1500 'CodIncCP
        GridHeader.ColWidth(56) = 1500 'CodIncFGTS
        GridHeader.ColWidth(57) = 1500 'CodIncIRRF
        'S1280 - CAMPOS DA REMUNERAÇÃO PARA DF
        GridHeader.ColWidth(58) = 1500 'TpValor
        GridHeader.ColWidth(59) = 1500 'CodIncCP
        GridHeader.ColWidth(60) = 1500 'CodIncFGTS
        GridHeader.ColWidth(61) = 1500 'CodIncIRRF
        GridHeader.ColWidth(62) = 1500 'CodIncRais
        'S1295 - TOTAIS DE PAGAMENTO DE TRABALHADOR
        GridHeader.ColWidth(63) = 1500 'FatorRubr
        GridHeader.ColWidth(64) = 1500 'VlrRubr
        'S2400 - REMUNERAÇÃO TRABALHADOR SEC. VINC. ESTATUTÁRIO
        GridHeader.ColWidth(65) = 1500 'CodIncCP
        GridHeader.ColWidth(66) = 1500 'CodIncFGTS
        GridHeader.ColWidth(67) = 1500 'CodIncIRRF
        GridHeader.ColWidth(68) = 1500 'CodIncCPRPPS
        GridHeader.ColWidth(69) = 1500 'CodIncCPTrabNaoSujeitoRGPS
        'S5002 - IMPOSTO DE RENDA RETIDO NA FONTE (RENDIMENTO DE TRABALHO ASSALARIADO)
        GridHeader.ColWidth(70) = 1500 'Cod.Incidência IRRF
        ' Columns 70 to 93 are 24 columns with the same label and the same width. Nothing in this
        ' method tells them apart except their index.
        GridHeader.ColWidth(71) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(72) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(73) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(74) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(75) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(76) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(77) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(78) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(79) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(80) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(81) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(82) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(83) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(84) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(85) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(86) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(87) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(88) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(89) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(90) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(91) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(92) = 1500 'Cod.Incidência IRRF
        GridHeader.ColWidth(93) = 1500 'Cod.Incidência IRRF
        'S5011 - CÁLCULO DO IMPOSTO DEVIDO - AJUSTE ANUAL
        GridHeader.ColWidth(94) = 1700 'Cod. Inc IRRF - RRA - Rendto Rec Acumul
        ' Columns 94 to 97 are four equal 1700-wide columns under one label. Width 1700 is used
        ' from here through column 113.
        GridHeader.ColWidth(95) = 1700 'Cod. Inc IRRF - RRA - Rendto Rec Acumul
        GridHeader.ColWidth(96) = 1700 'Cod. Inc IRRF - RRA - Rendto Rec Acumul
        GridHeader.ColWidth(97) = 1700 'Cod. Inc IRRF - RRA - Rendto Rec Acumul
        'S1210 - CAMPOS DETALHADOS CONTAS DE PAGAMENTO NOS IDEPGTO E IDECPF
        GridHeader.ColWidth(98) = 1700 'CodIncCP
        ' Columns 98 to 102 hold a second S1210 block, five columns against six in the first one
        ' at 48 to 53. Columns 103 to 113 follow as a second S5011 block.
        GridHeader.ColWidth(99) = 1700 'CodIncIRRF
        GridHeader.ColWidth(100) = 1700 'VlrIRRFSusp
        GridHeader.ColWidth(101) = 1700 'VlrRemSEST
        GridHeader.ColWidth(102) = 1700 'VlrFGTS
        'S5011 - CÁLCULO DO IMPOSTO DEVIDO - AJUSTE ANUAL
        GridHeader.ColWidth(103) = 1700 'CodIncRRA
        GridHeader.ColWidth(104) = 1700 'VlrRendTrib
        GridHeader.ColWidth(105) = 1700 'VlrRendIsen
        GridHeader.ColWidth(106) = 1700 'VlrRendNRet
        GridHeader.ColWidth(107) = 1700 'VlrRendSusp
        GridHeader.ColWidth(108) = 1700 'VlrDeducDep
        GridHeader.ColWidth(109) = 1700 'VlrBaseCalc
        GridHeader.ColWidth(110) = 1700 'VlrBaseCalcRRA
        GridHeader.ColWidth(111) = 1700 'VlrImpDevidoRRA
        GridHeader.ColWidth(112) = 1700 'VlrImpSuspenso
        GridHeader.ColWidth(113) = 1700 'VlrIRRFDetalhado
        'S5012 - IMPOSTO DE RENDA RETIDO NA FONTE
        GridHeader.ColWidth(114) = 1700 'salário acumulado
        ' From column 114 to 153 the columns come in 20 pairs. Each even index is visible at 1700,
        ' and the odd index after it repeats the same label at width 0, so every visible column in
        ' this range has a hidden partner directly to its right.
        GridHeader.ColWidth(115) = 0 'salário acumulado
        GridHeader.ColWidth(116) = 1700 'incidencia IRRF
        GridHeader.ColWidth(117) = 0 'incidencia IRRF
        GridHeader.ColWidth(118) = 1700 'Rendto tributável
        GridHeader.ColWidth(119) = 0 'Rendto tributável
        GridHeader.ColWidth(120) = 1700 'IRRF 13 salário
        GridHeader.ColWidth(121) = 0 'IRRF 13 salário
        GridHeader.ColWidth(122) = 1700 'Rendto Não Tribut 13 º
        GridHeader.ColWidth(123) = 0 'Rendto Não Tribut 13 º
        GridHeader.ColWidth(124) = 1700 '(-) IRRF 13 salário
        GridHeader.ColWidth(125) = 0 '(-) IRRF 13 salário
        GridHeader.ColWidth(126) = 1700 'Base cálculo - férias
        GridHeader.ColWidth(127) = 0 'Base cálculo - férias
        GridHeader.ColWidth(128) = 1700 'IRRF - férias
        GridHeader.ColWidth(129) = 0 'IRRF - férias
        GridHeader.ColWidth(130) = 1700 'Base cálculo - PLR
        GridHeader.ColWidth(131) = 0 'Base cálculo - PLR
        GridHeader.ColWidth(132) = 1700 'IRRF - PLR
        GridHeader.ColWidth(133) = 0 'IRRF - PLR
        GridHeader.ColWidth(134) = 1700 'RRA - Rendto Rec Acumul
        GridHeader.ColWidth(135) = 0 'RRA - Rendto Rec Acumul
        GridHeader.ColWidth(136) = 1700 'RRA - Rendimento Isento
        GridHeader.ColWidth(137) = 0 'RRA - Rendimento Isento
        GridHeader.ColWidth(138) = 1700 'RRA - Rendto Rec Acumul
        GridHeader.ColWidth(139) = 0 'RRA - Rendto Rec Acumul
        GridHeader.ColWidth(140) = 1700 'RRA - Rendto Rec Acumul
        GridHeader.ColWidth(141) = 0 'RRA - Rendto Rec Acumul
        GridHeader.ColWidth(142) = 1700 'RRA - Rendto Rec Acumul
        GridHeader.ColWidth(143) = 0 'RRA - Rendto Rec Acumul
        GridHeader.ColWidth(144) = 1700 'RRA - Rendto Rec Acumul
        GridHeader.ColWidth(145) = 0 'RRA - Rendto Rec Acumul
        GridHeader.ColWidth(146) = 1700 'RRA - Rendto Rec Acumul
        GridHeader.ColWidth(147) = 0 'RRA - Rendto Rec Acumul
        GridHeader.ColWidth(148) = 1700 'RRA - Rendto Rec Acumul
        GridHeader.ColWidth(149) = 0 'RRA - Rendto Rec Acumul
        GridHeader.ColWidth(150) = 1700 'RRA - Rendto Rec Acumul
        GridHeader.ColWidth(151) = 0 'RRA - Rendto Rec Acumul
        GridHeader.ColWidth(152) = 1700 'RRA - Rendto Rec Acumul
        GridHeader.ColWidth(153) = 0 'RRA - Rendto Rec Acumul
        ' Columns 154 and 155 are both 1400 wide and carry the same label.
        GridHeader.ColWidth(154) = 1400 'S1299 Fechamento dos eventos
        GridHeader.ColWidth(155) = 1400 'S1299 Fechamento dos eventos
        ' Column 156 is hidden at width 0, yet it is the only column whose header alignment is set
        ' to something other than centered further down.
        GridHeader.ColWidth(156) = 0  'S5002 Val Desconto Prev Basica
        ' The last two columns, 157 and 158, have no label and are the widest in the grid at 5000
        ' and 4000. Index 158 is the highest that Cols = 159 allows.
        GridHeader.ColWidth(157) = 5000
        GridHeader.ColWidth(158) = 4000


        ' FixedAlignment sets how text sits in the fixed header cells of each column. Every column
        ' from 0 to 158 gets an explicit setting. All of them are centered both ways except column
        ' 156.
        GridHeader.FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(10) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(11) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(12) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(13) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(14) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(15) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(16) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(17) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(18) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(19) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(20) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(21) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(22) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(23) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(24) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(25) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(26) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(27) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(28) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(29) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(30) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(31) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(32) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(33) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(34) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(35) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(36) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(37) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(38) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(39) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(40) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(41) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(42) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(43) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(44) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(45) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(46) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(47) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(48) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(49) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(50) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(51) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(52) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(53) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(54) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(55) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(56) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(57) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(58) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(59) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(60) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(61) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(62) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(63) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(64) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(65) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(66) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(67) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(68) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(69) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(70) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(71) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(72) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(73) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(74) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(75) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(76) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(77) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(78) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(79) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(80) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(81) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(82) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(83) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(84) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(85) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(86) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(87) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(88) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(89) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(90) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(91) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(92) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(93) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(94) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(95) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(96) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(97) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(98) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(99) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(100) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(101) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(102) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(103) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(104) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(105) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(106) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(107) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(108) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(109) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(110) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(111) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(112) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(113) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(114) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(115) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(116) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(117) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(118) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(119) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(120) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(121) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(122) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(123) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(124) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(125) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(126) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(127) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(128) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(129) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(130) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(131) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(132) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(133) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(134) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(135) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(136) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(137) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(138) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(139) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(140) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(141) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(142) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(143) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(144) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(145) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(146) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(147) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(148) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(149) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(150) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(151) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(152) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(153) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(154) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(155) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        ' Column 156 alone is right-aligned while staying vertically centered. Because its width
        ' is 0, this alignment shows only if the column is given a positive width.
        GridHeader.FixedAlignment(156) = MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
        GridHeader.FixedAlignment(157) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(158) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter


        '----------------------------------------------------------------------------------------------------------------------------
        ReDim vtESINSS(28)
        ' ReDim without Preserve discards whatever the array held and allocates indexes 0 to 28.
        ' Only 1 to 28 are filled, one entry per code; index 0 keeps the default value of the
        ' element type. The bound must equal the last filled index: writing entry 29 without
        ' raising it throws an index-out-of-range error, and raising it without filling the new
        ' slot leaves a default entry at the end.
        vtESINSS(1).CodIncid = 0 : vtESINSS(1).DenIncid = "00-Não é Base de Cálculo"
        ' Each DenIncid text starts with its CodIncid written as two digits and a hyphen. For
        ' example, CodIncid 1 pairs with text beginning "01-" and CodIncid 0 with "00-". The
        ' number and the text must be edited together, or the displayed code will disagree with
        ' the stored one.
        vtESINSS(2).CodIncid = 1 : vtESINSS(2).DenIncid = "01-Não é base de cálculo em função de acordos internacionais de previdência social"
        ' Codes rise with the index through this whole table: 0, 1, then 11 to 16, 21 to 26, 31,
        ' 32, 34, 35, 51, 61 and 91 to 98. The gaps are numbers with no entry, such as 33.
        vtESINSS(3).CodIncid = 11 : vtESINSS(3).DenIncid = "11-Base de Cálculo (BC) do Salário de Contribuição (SC) Mensal"
        vtESINSS(4).CodIncid = 12 : vtESINSS(4).DenIncid = "12-Base de Cálculo da Contrib. Prev. sobre 13o Salário"
        vtESINSS(5).CodIncid = 13 : vtESINSS(5).DenIncid = "13-Exclusiva do Empregador - mensal"
        vtESINSS(6).CodIncid = 14 : vtESINSS(6).DenIncid = "14-Exclusiva do Empregador - 13° salário"
        vtESINSS(7).CodIncid = 15 : vtESINSS(7).DenIncid = "15-Exclusiva do segurado - mensal"
        vtESINSS(8).CodIncid = 16 : vtESINSS(8).DenIncid = "16-Exclusiva do segurado - 13° salário"
        vtESINSS(9).CodIncid = 21 : vtESINSS(9).DenIncid = "21-Base de Cálculo da Contrib. Prev. Sal. Maternidade"
        vtESINSS(10).CodIncid = 22 : vtESINSS(10).DenIncid = "22-Base de Cálculo da Contrib. Prev. Sal. Maternidade - 13o Sal."
        vtESINSS(11).CodIncid = 23 : vtESINSS(11).DenIncid = "23-Base de Cálculo Contrib. Prev. Aux. Doença - Regime Próp. Prev. Social"
        vtESINSS(12).CodIncid = 24 : vtESINSS(12).DenIncid = "24-BC Contrib. Prev. Aux. Doença-13o Sal. Doença-Regime Próp. Prev. Social"
        vtESINSS(13).CodIncid = 25 : vtESINSS(13).DenIncid = "25-Base de Cálculo Contrib. Salário maternidade mensal pago pelo INSS"
        vtESINSS(14).CodIncid = 26 : vtESINSS(14).DenIncid = "26-Base de Cálculo Contrib. Salário maternidade - 13° salário, pago pelo INSS"
        vtESINSS(15).CodIncid = 31 : vtESINSS(15).DenIncid = "31-Contribuição Descontada do Segurado - SC Mensal"
        vtESINSS(16).CodIncid = 32 : vtESINSS(16).DenIncid = "32-Contribuição Descontada do Segurado - 13o Salário"
        vtESINSS(17).CodIncid = 34 : vtESINSS(17).DenIncid = "34-Contribuição Descontada do Segurado - SEST"
        vtESINSS(18).CodIncid = 35 : vtESINSS(18).DenIncid = "35-Contribuição Descontada do Segurado - SENAT"
        vtESINSS(19).CodIncid = 51 : vtESINSS(19).DenIncid = "51-Salário-Família"
        vtESINSS(20).CodIncid = 61 : vtESINSS(20).DenIncid = "61-Complemento de salário-mínimo-Regime Próp. Prev. Social"
        vtESINSS(21).CodIncid = 91 : vtESINSS(21).DenIncid = "91-Incid. susp. em decorrência decisão jud. ou consulta interna RFB (BC SC Mensal)"
        vtESINSS(22).CodIncid = 92 : vtESINSS(22).DenIncid = "92-Incid. susp. em decorrência decisão jud. ou consulta interna RFB (BC 13o Salário)"
        vtESINSS(23).CodIncid = 93 : vtESINSS(23).DenIncid = "93-Incid. susp. em decorrência decisão jud. ou consulta interna RFB (BC Sal. Maternidade)"
        vtESINSS(24).CodIncid = 94 : vtESINSS(24).DenIncid = "94-Incid. susp. em decorrência decisão jud. ou consulta interna RFB (BC Sal. Maternidade 13o Salário)."
        vtESINSS(25).CodIncid = 95 : vtESINSS(25).DenIncid = "95-Exclusiva do Empregador - mensal"
        vtESINSS(26).CodIncid = 96 : vtESINSS(26).DenIncid = "96-Exclusiva do Empregador - 13º salário"
        vtESINSS(27).CodIncid = 97 : vtESINSS(27).DenIncid = "97-Exclusiva do Empregador - Salário maternidade"
        vtESINSS(28).CodIncid = 98 : vtESINSS(28).DenIncid = "98-Exclusiva do Empregador - Salário maternidade 13º salário"


        ' vtESIRRF is rebuilt the same way, with indexes 0 to 46 and entries 1 to 46. Its codes
        ' also rise with the index, from 0 up to 95.
        ReDim vtESIRRF(46)
        vtESIRRF(1).CodIncid = 0 : vtESIRRF(1).DenIncid = "00-Não é Base de Cálculo (BC)"
        vtESIRRF(2).CodIncid = 1 : vtESIRRF(2).DenIncid = "01-Rendimento não tributável em função de acordos internacionais de bitributação;"
        ' The same number means different things in different tables. Code 13 here is labelled as
        ' the holiday-pay base, while code 13 in vtESINSS is an employer-only entry. A code is
        ' only meaningful together with the array it was taken from.
        vtESIRRF(3).CodIncid = 9 : vtESIRRF(3).DenIncid = "09-Outras verbas não consideradas como base de cálculo ou rendimento"
        vtESIRRF(4).CodIncid = 11 : vtESIRRF(4).DenIncid = "11-Base de cálculo do IRRF - Remuneração Mensal"
        vtESIRRF(5).CodIncid = 12 : vtESIRRF(5).DenIncid = "12-Base de cálculo do IRRF - 13o Salário"
        vtESIRRF(6).CodIncid = 13 : vtESIRRF(6).DenIncid = "13-Base de cálculo do IRRF - Férias"
        vtESIRRF(7).CodIncid = 14 : vtESIRRF(7).DenIncid = "14-Base de cálculo do IRRF - PLR"
        vtESIRRF(8).CodIncid = 15 : vtESIRRF(8).DenIncid = "15-BC IRRF - Rend. Receb. Acumuladamente - RRA"
        ' This table's codes run in parallel groups, and the last digit links entries across
        ' groups. 11 to 15 are the bases, 31 to 35 the tax values and 51 to 55 the pension
        ' entries, each for monthly pay, 13th salary, holiday pay, PLR and RRA in that order. For
        ' example, 13 and 33 both concern holiday pay.
        vtESIRRF(9).CodIncid = 31 : vtESIRRF(9).DenIncid = "31-Valor do IRRF - Remuneração Mensal"
        vtESIRRF(10).CodIncid = 32 : vtESIRRF(10).DenIncid = "32-Valor do IRRF - 13o Salário"
        vtESIRRF(11).CodIncid = 33 : vtESIRRF(11).DenIncid = "33-Valor do IRRF - Férias"
        vtESIRRF(12).CodIncid = 34 : vtESIRRF(12).DenIncid = "34-Valor do IRRF - PLR"
        vtESIRRF(13).CodIncid = 35 : vtESIRRF(13).DenIncid = "35-Valor do IRRF - RRA"
        vtESIRRF(14).CodIncid = 41 : vtESIRRF(14).DenIncid = "41-Previdência Social Oficial - Remuneração Mensal"
        vtESIRRF(15).CodIncid = 42 : vtESIRRF(15).DenIncid = "42-Previdência Social Oficial - 13° salário"
        vtESIRRF(16).CodIncid = 43 : vtESIRRF(16).DenIncid = "43-Previdência Social Oficial - Férias"
        vtESIRRF(17).CodIncid = 44 : vtESIRRF(17).DenIncid = "44-Previdência Social Oficial - RRA"
        ' Code 45 has no entry, so index 18 holds 46 and every later index is offset. Index and
        ' code are not linked by any formula, so finding an entry by its code means comparing
        ' CodIncid, not computing a position from the code.
        vtESIRRF(18).CodIncid = 46 : vtESIRRF(18).DenIncid = "46-Previdência Privada - salário mensal"
        vtESIRRF(19).CodIncid = 47 : vtESIRRF(19).DenIncid = "47-Previdência Privada - 13° salário"
        vtESIRRF(20).CodIncid = 51 : vtESIRRF(20).DenIncid = "51-Pensão Alimentícia - Remuneração Mensal"
        vtESIRRF(21).CodIncid = 52 : vtESIRRF(21).DenIncid = "52-Pensão Alimentícia - 13° salário"
        vtESIRRF(22).CodIncid = 53 : vtESIRRF(22).DenIncid = "53-Pensão Alimentícia - Férias"
        vtESIRRF(23).CodIncid = 54 : vtESIRRF(23).DenIncid = "54-Pensão Alimentícia - PLR"
        vtESIRRF(24).CodIncid = 55 : vtESIRRF(24).DenIncid = "55-Pensão Alimentícia - RRA"
        vtESIRRF(25).CodIncid = 61 : vtESIRRF(25).DenIncid = "61-Fundo de Aposent. Prog. Individual - FAPI - Remun. Mensal"
        vtESIRRF(26).CodIncid = 62 : vtESIRRF(26).DenIncid = "62-Fundo de Aposent. Prog. Individual - FAPI - 13° salário"
        vtESIRRF(27).CodIncid = 63 : vtESIRRF(27).DenIncid = "63-Fundação de Prev. Compl. do Serv. Públ. Federal - Funpresp - Remun. Mensal"
        vtESIRRF(28).CodIncid = 64 : vtESIRRF(28).DenIncid = "64-Fundação de Prev. Compl. do Serv. Públ. Federal - Funpresp - 13° salário"
        vtESIRRF(29).CodIncid = 70 : vtESIRRF(29).DenIncid = "70-Parcela Isenta 65 anos - Remuneração Mensal"
        vtESIRRF(30).CodIncid = 71 : vtESIRRF(30).DenIncid = "71-Parcela Isenta 65 anos - 13° salário"
        vtESIRRF(31).CodIncid = 72 : vtESIRRF(31).DenIncid = "72-Diárias"
        vtESIRRF(32).CodIncid = 73 : vtESIRRF(32).DenIncid = "73-Ajuda de Custo"
        vtESIRRF(33).CodIncid = 74 : vtESIRRF(33).DenIncid = "74-Indenização e rescisão de contrato, inclusive a título de PDV"
        vtESIRRF(34).CodIncid = 75 : vtESIRRF(34).DenIncid = "75-Abono pecuniário"
        vtESIRRF(35).CodIncid = 76 : vtESIRRF(35).DenIncid = "76-Pensão, aposent. ou reforma por moléstia grave ou acid. em serviço - Remun. Mensal"
        vtESIRRF(36).CodIncid = 77 : vtESIRRF(36).DenIncid = "77-Pensão, aposent. ou reforma por moléstia grave ou acidente em serviço - 13° salário"
        vtESIRRF(37).CodIncid = 78 : vtESIRRF(37).DenIncid = "78-Val. pagos a tit. ou sócio de microempresa ou emp. de peq. porte, exceto pró-labore e alugueis"
        vtESIRRF(38).CodIncid = 79 : vtESIRRF(38).DenIncid = "79-Outros (o nome da rubrica deve ser claro para identificação)"
        vtESIRRF(39).CodIncid = 81 : vtESIRRF(39).DenIncid = "81-Depósito Judicial"
        vtESIRRF(40).CodIncid = 82 : vtESIRRF(40).DenIncid = "82-Compensação Judicial do ano calendário"
        vtESIRRF(41).CodIncid = 83 : vtESIRRF(41).DenIncid = "83-Compensação Judicial de anos anteriores"
        vtESIRRF(42).CodIncid = 91 : vtESIRRF(42).DenIncid = "91-Incid. susp. em decorrência de decisão jud. ou Consulta Interna RFB (BC IRRF Remuneração Mensal)"
        vtESIRRF(43).CodIncid = 92 : vtESIRRF(43).DenIncid = "92-Incid. susp. em decorrência de decisão jud. ou Consulta Interna RFB (BC IRRF 13o Salário)"
        vtESIRRF(44).CodIncid = 93 : vtESIRRF(44).DenIncid = "93-Incid. susp. em decorrência de decisão jud. ou Consulta Interna RFB (BC IRRF Férias)"
        vtESIRRF(45).CodIncid = 94 : vtESIRRF(45).DenIncid = "94-Incid. susp. em decorrência de decisão jud. ou Consulta Interna RFB (BC IRRF PLR)"
        vtESIRRF(46).CodIncid = 95 : vtESIRRF(46).DenIncid = "95-Incid. susp. em decorrência de decisão jud. ou Consulta Interna RFB (BC IRRF RRA)"


        ' vtESFGTS holds five entries at indexes 1 to 5, with codes 0, 11, 12, 21 and 91 in rising
        ' order. Its text keeps the same two-digit prefix rule as the other tables.
        ReDim vtESFGTS(5)
        vtESFGTS(1).CodIncid = 0 : vtESFGTS(1).DenIncid = "00-Não é Base de Cálculo do FGTS"
        vtESFGTS(2).CodIncid = 11 : vtESFGTS(2).DenIncid = "11-Base de Cálculo do FGTS Mensal"
        vtESFGTS(3).CodIncid = 12 : vtESFGTS(3).DenIncid = "12-Base de Cálculo do FGTS 13º Salário"
        vtESFGTS(4).CodIncid = 21 : vtESFGTS(4).DenIncid = "21-Base de Cálculo do FGTS 13º Recisório"
        vtESFGTS(5).CodIncid = 91 : vtESFGTS(5).DenIncid = "91-Incid. suspensa decisão judicial"


        ' vtESSIND is the smallest table, with four entries at indexes 1 to 4 and codes 0, 11, 31
        ' and 91. As in the other three arrays, slot 0 is allocated by ReDim but never assigned.
        ReDim vtESSIND(4)
        vtESSIND(1).CodIncid = 0 : vtESSIND(1).DenIncid = "00-Não é Base de Cálculo"
        vtESSIND(2).CodIncid = 11 : vtESSIND(2).DenIncid = "11-Base de Cálculo"
        vtESSIND(3).CodIncid = 31 : vtESSIND(3).DenIncid = "31-Valor Contrib. Cind. Lab. Lesc."
        vtESSIND(4).CodIncid = 91 : vtESSIND(4).DenIncid = "91-Incid. suspensa decisão judicial"


        ' The three form routines run only after the grid has its 159 columns and all four tables
        ' are filled, so anything they do with GridHeader or the arrays finds them ready. Moving
        ' these calls above the grid setup would run them against a grid that does not yet have
        ' its columns or widths.
        sMontaGrid()
        ' sBloqueiaCampos receives True on load, between sMontaGrid and sDefineTamCampo. Changing
        ' the argument or the call order changes the state the fields start in when the form first
        ' appears.
        sBloqueiaCampos(True)
        sDefineTamCampo()

        ' The competence field becomes the four-digit year followed by the month, passed through
        ' Format6 with the mask "0#". For month 3 the month part is "03", which gives six
        ' characters in year-then-month order. Year and Month each read Today separately.
        txeCompet.Text = CStr(Year(Today)) & VB6Methods.Format6(Month(Today), "0#", 0, 0)
    End Sub
End Class
