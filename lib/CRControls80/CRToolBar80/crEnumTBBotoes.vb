Namespace CRToolBar80

    ''' <summary>
    ''' Buttons of the toolbar by their 1-based position on the bar: 1 SAI, 2 a separator, 3 INCLUI,
    ''' 4 EDITA, 5 EXCLUI, 6 SALVA, 7 CANCELA, 8 SELECT, 9 IMPRIME, 10 ORDCOD, 11 ORDNOME.
    ''' The forms name the same button under many spellings; each alias takes the value its caller
    ''' needs (after a save, a delete or a click on an empty row they press CANCELA, number 7).
    ''' </summary>
    Public Enum crEnumTBBotoes
        crSAI = 1
        crINCLUI = 3
        crEDITA = 4
        crEXCLUI = 5
        crSALVA = 6
        crCANCELA = 7
        crSELECT = 8
        crIMPRIME = 9
        crORDCOD = 10
        crORDNOME = 11

        ' SAI: the connection dialog of 011 closes itself through it.
        crTBLocaliza = 1

        ' INCLUI: "save and start the next one", and F4 on an empty grid.
        crTBIncluir = 3
        crTBBTNNew = 3
        tbrINCLUIR = 3
        crOpcoes = 3

        ' EDITA: double-clicks and row selections that go through the toolbar's edit path.
        EDITA = 4
        CR_TB_EDITA = 4
        crAlterar = 4
        crModoDetalhe = 4
        crPush3 = 4
        crTBAltera = 4
        crTBBEdita = 4
        crTBEdita = 4
        crtbExibe = 4
        tbAltera = 4

        ' EXCLUI
        tbExclui = 5
        crDemaisBotoes = 5

        ' SALVA
        crTBSalvar = 6
        crTBBTNConfirm = 6
        crTBOK = 6

        ' CANCELA: back to the list state after a save, a delete, a modal editor or an empty row.
        BOTAOCANCELA = 7
        CR_Cancela = 7
        CR_LimpaCampos = 7
        CR_TBBot_Localiza = 7
        CR_TB_INCLUI = 7
        Ent_Cancela = 7
        SaiEdicao = 7
        TBBOT_ANTT = 7
        TBCANCELA = 7
        crBTSair = 7
        crBusca = 7
        crCancelar = 7
        crIncluir = 7
        crLimpa = 7
        crModoOriginal = 7
        crNovo = 7
        crOutroBotao = 7
        crPush4 = 7
        crTBARBTBusca = 7
        crTBAtualiza = 7
        crTBBConsTodos = 7
        crTBCancela = 7
        crTBCancelar = 7
        crTBPrimeiro = 7
        crTBSaida = 7
        crTBVolta2 = 7
        crToolbarCancela = 7
        cr_ToolBarLOCALIZAR = 7
        crtbExcluir = 7
        crtbGrava = 7
        crtbLIMPACAMPO = 7
        crtbNavegRegs = 7
        crtbrBtnPESQUISAR = 7
        crGravaGrid = 7
        processa_ultimo_registro = 7
        tbBusca = 7
        tbCancel = 7
        tbFecha = 7
        tbFirst = 7
        tbImprimir = 7
        tbLeitura = 7
        tbOpExcluir = 7
        tbPesquisar = 7
        tbRestaura = 7
        tbrBotaoLimpar = 7
        tbrLimpa = 7
        toCancelar = 7
        ttbImportar = 7
    End Enum

    ''' <summary>
    ''' State of one button, the same digits CR_SetBarra takes: 0 hidden, 1 enabled, 2 shown but disabled.
    ''' </summary>
    Public Enum crEnumTBBotaoStatus
        crOCULTO = 0
        crHABILITADO = 1
        crDESABILITADO = 2

        crTBSTEnabled = 1
        crTBSTSEnable = 1
        crNORMAL = 1
        crLiberado = 1
        ebtnEnabled = 1

        crTBSTDisabled = 2
        ebtnDesabled = 2

        ' The process list sets these after a row click (CANCELA, EXCLUI on; INCLUI off) and back
        ' after CANCELA, EDITA or EXCLUI (INCLUI on, the others off), as "1222200" does.
        crBotaoSuprimido = 1
        crBotaoHabil = 2
    End Enum

End Namespace
