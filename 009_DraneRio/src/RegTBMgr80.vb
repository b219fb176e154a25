Imports System.Runtime.InteropServices

' -------------------- Bases --------------------------
Friend Structure TD_Sefip13

    ''' <summary>
    ''' Fields are laid out in declaration order with their VBFixedString widths, and every record
    ''' in this file adds up to 360 characters. Changing a width, or moving, adding or removing a
    ''' field, shifts every later field. The width is applied by the VB file functions such as
    ''' FilePut and FileGet; assigning a String to the field does not pad or cut it. Here: type 1-2,
    ''' inscription type 3, number 4-17, blanks 18-51.
    ''' </summary>
    <VBFixedString(2)> Dim sfp13TpReg As String
    <VBFixedString(1)> Dim sfp13TpInscr As String
    <VBFixedString(14)> Dim sfp13NrInscr As String
    <VBFixedString(34)> Dim sfp13Fill1 As String
    <VBFixedString(11)> Dim sfp13NrFun As String
    <VBFixedString(8)> Dim sfp13DtAdm As String
    <VBFixedString(11)> Dim sfp13MtFun As String
    <VBFixedString(7)> Dim sfp13NCart As String
    <VBFixedString(5)> Dim sfp13SCart As String
    <VBFixedString(40)> Dim sfp13NoFun As String
    <VBFixedString(2)> Dim sfp13CatTrab As String
    <VBFixedString(14)> Dim sfp13CdEmp As String
    <VBFixedString(11)> Dim sfp13CdFun As String
    <VBFixedString(3)> Dim sfp13CdAlt As String
    <VBFixedString(40)> Dim sfp13NvCon As String
    <VBFixedString(156)> Dim sfp13Fill2 As String
    <VBFixedString(1)> Dim sfp13FinalLin As String

End Structure

''' <summary>
''' Same 360-character total as TD_Sefip13, but the name comes before the category (71-110, then
''' 111-112). The address block runs 125-224 and the 135 blanks fill 225-359.
''' </summary>
Friend Structure TD_Sefip14

    <VBFixedString(2)> Dim sfp14TpReg As String
    <VBFixedString(1)> Dim sfp14TpInscr As String
    <VBFixedString(14)> Dim sfp14NrInscr As String
    <VBFixedString(34)> Dim sfp14Fill1 As String
    <VBFixedString(11)> Dim sfp14NrFun As String
    <VBFixedString(8)> Dim sfp14DtAdm As String
    <VBFixedString(40)> Dim sfp14NoFun As String
    <VBFixedString(2)> Dim sfp14CatTrab As String
    <VBFixedString(7)> Dim sfp14NCart As String
    <VBFixedString(5)> Dim sfp14SCart As String
    <VBFixedString(50)> Dim sfp14Ender As String
    <VBFixedString(20)> Dim sfp14Bairr As String
    <VBFixedString(8)> Dim sfp14CdCep As String
    <VBFixedString(20)> Dim sfp14Cidad As String
    <VBFixedString(2)> Dim sfp14Estad As String
    <VBFixedString(135)> Dim sfp14Fill2 As String
    <VBFixedString(1)> Dim sfp14FinalLin As String

End Structure

''' <summary>
''' The tomador pair sits at 18-32 and the filler at 33-51, so this layout starts its data at 52,
''' two positions earlier than TD_Sefip420. sfp20SalFam is 17 wide here (192-208) against 15 in
''' TD_Sefip420.
''' </summary>
Friend Structure TD_Sefip20

    <VBFixedString(2)> Dim sfp20TpReg As String
    <VBFixedString(1)> Dim sfp20TpInscr As String
    <VBFixedString(14)> Dim sfp20NrInscr As String
    <VBFixedString(1)> Dim sfp20TpInscrTom As String
    <VBFixedString(14)> Dim sfp20NrInscrTom As String
    <VBFixedString(19)> Dim sfp20Fill1 As String
    <VBFixedString(40)> Dim sfp20NoEmpTom As String
    <VBFixedString(50)> Dim sfp20Lograd As String
    <VBFixedString(20)> Dim sfp20Bairro As String
    <VBFixedString(8)> Dim sfp20CdCep As String
    <VBFixedString(20)> Dim sfp20Cidade As String
    <VBFixedString(2)> Dim sfp20UF As String
    <VBFixedString(17)> Dim sfp20SalFam As String
    <VBFixedString(70)> Dim sfp20Observacoes As String
    <VBFixedString(81)> Dim sfp20Fill2 As String
    <VBFixedString(1)> Dim sfp20FinalLin As String

End Structure

''' <summary>
''' The amounts here are 17 wide against 15 in TD_Sefip421. sfp21Fill2 covers 161-359 to keep the
''' total at 360.
''' </summary>
Friend Structure TD_Sefip21

    <VBFixedString(2)> Dim sfp21TpReg As String
    <VBFixedString(1)> Dim sfp21TpInscr As String
    <VBFixedString(14)> Dim sfp21NrInscr As String
    <VBFixedString(1)> Dim sfp21TpInscrTom As String
    <VBFixedString(14)> Dim sfp21NrInscrTom As String
    <VBFixedString(19)> Dim sfp21Fill1 As String
    <VBFixedString(17)> Dim sfp21CompValor As String
    <VBFixedString(6)> Dim sfp21CompPerIn As String
    <VBFixedString(6)> Dim sfp21CompPerFim As String
    <VBFixedString(17)> Dim sfp21RecCompAntSeg As String
    <VBFixedString(17)> Dim sfp21RecCompAntEmp As String
    <VBFixedString(17)> Dim sfp21RecCompAntTerc As String
    <VBFixedString(17)> Dim sfp21RecCompAntDedFPAS As String
    <VBFixedString(6)> Dim sfp21RecCompAntPerIn As String
    <VBFixedString(6)> Dim sfp21RecCompAntPerFim As String
    <VBFixedString(199)> Dim sfp21Fill2 As String
    <VBFixedString(1)> Dim sfp21FinalLin As String

End Structure

''' <summary>
''' sfp32NroDiasDesc (63-64) exists only in this layout. TD_Sefip432 carries category and name
''' instead, which moves its movement code to 124-125.
''' </summary>
Friend Structure TD_Sefip32

    <VBFixedString(2)> Dim sfp32TpReg As String
    <VBFixedString(1)> Dim sfp32TpInscr As String
    <VBFixedString(14)> Dim sfp32NrInscr As String
    <VBFixedString(1)> Dim sfp32TpInscrTom As String
    <VBFixedString(14)> Dim sfp32NrInscrTom As String
    <VBFixedString(11)> Dim sfp32NrFun As String
    <VBFixedString(8)> Dim sfp32DtAdm As String
    <VBFixedString(2)> Dim sfp32CodMov As String
    <VBFixedString(8)> Dim sfp32DtMov As String
    <VBFixedString(1)> Dim sfp32IdRecFGTS As String
    <VBFixedString(2)> Dim sfp32NroDiasDesc As String
    <VBFixedString(295)> Dim sfp32Fill2 As String
    <VBFixedString(1)> Dim sfp32FinalLin As String

End Structure

''' <summary>
''' The 51-wide filler puts sfp00TpRemessa at position 54. The header closes with 18 blanks at
''' 342-359 before sfp00FinalLin.
''' </summary>
Friend Structure TD_Sefip400

    <VBFixedString(2)> Dim sfp00TpReg As String
    <VBFixedString(51)> Dim sfp00Fill1 As String
    <VBFixedString(1)> Dim sfp00TpRemessa As String
    <VBFixedString(1)> Dim sfp00TpResp As String
    <VBFixedString(14)> Dim sfp00NrResp As String
    <VBFixedString(30)> Dim sfp00EmpResp As String
    <VBFixedString(20)> Dim sfp00Contato As String
    <VBFixedString(50)> Dim sfp00Lograd As String
    <VBFixedString(20)> Dim sfp00Bairro As String
    <VBFixedString(8)> Dim sfp00CdCep As String
    <VBFixedString(20)> Dim sfp00Cidade As String
    <VBFixedString(2)> Dim sfp00UF As String
    <VBFixedString(12)> Dim sfp00Telef As String
    <VBFixedString(60)> Dim sfp00EMail As String
    <VBFixedString(6)> Dim sfp00Compet As String
    <VBFixedString(3)> Dim sfp00CodRec As String
    <VBFixedString(1)> Dim sfp00IdRecFgts As String
    <VBFixedString(1)> Dim sfp00ModParcel As String
    <VBFixedString(8)> Dim sfp00DtRecFgts As String
    <VBFixedString(1)> Dim sfp00IdRecGrps As String
    <VBFixedString(8)> Dim sfp00DtRecGrps As String
    <VBFixedString(7)> Dim sfp00IndiceRecGrps As String
    <VBFixedString(1)> Dim sfp00TpInscrFornec As String
    <VBFixedString(14)> Dim sfp00InscrFornec As String
    <VBFixedString(18)> Dim sfp00Fill2 As String
    <VBFixedString(1)> Dim sfp00FinalLin As String

End Structure

''' <summary>
''' Company data starts at 54 after 36 blanks. sfp10Fill2 and sfp10Fill3 (45 + 4) fill 311-359.
''' </summary>
Friend Structure TD_Sefip410

    <VBFixedString(2)> Dim sfp10TpReg As String
    <VBFixedString(1)> Dim sfp10TpInscr As String
    <VBFixedString(14)> Dim sfp10NrInscr As String
    <VBFixedString(36)> Dim sfp10Fill1 As String
    <VBFixedString(40)> Dim sfp10NoEmp As String
    <VBFixedString(50)> Dim sfp10Lograd As String
    <VBFixedString(20)> Dim sfp10Bairro As String
    <VBFixedString(8)> Dim sfp10CdCep As String
    <VBFixedString(20)> Dim sfp10Cidade As String
    <VBFixedString(2)> Dim sfp10UF As String
    <VBFixedString(12)> Dim sfp10Telef As String
    <VBFixedString(1)> Dim sfp10IdAltEnder As String
    <VBFixedString(7)> Dim sfp10AtvEc As String
    <VBFixedString(1)> Dim sfp10IdAltAtvEc As String
    <VBFixedString(2)> Dim sfp10AliqSAT As String
    <VBFixedString(1)> Dim sfp10CdCen As String
    <VBFixedString(1)> Dim sfp10Simples As String
    <VBFixedString(3)> Dim sfp10FPAS As String
    <VBFixedString(4)> Dim sfp10Terc As String
    <VBFixedString(4)> Dim sfp10CodGPS As String
    <VBFixedString(5)> Dim sfp10IsencaoFilantr As String
    <VBFixedString(15)> Dim sfp10SalFam As String
    <VBFixedString(15)> Dim sfp10SalMater As String
    <VBFixedString(15)> Dim sfp10ContrDesc As String
    <VBFixedString(1)> Dim sfp10IdVlrNP As String
    <VBFixedString(14)> Dim sfp10VlrDevPrev As String
    <VBFixedString(3)> Dim sfp10Banco As String
    <VBFixedString(4)> Dim sfp10Agencia As String
    <VBFixedString(9)> Dim sfp10CtaCorrente As String
    <VBFixedString(45)> Dim sfp10Fill2 As String
    <VBFixedString(4)> Dim sfp10Fill3 As String
    <VBFixedString(1)> Dim sfp10FinalLin As String

End Structure

'============================================================
'   BASE Nr  : 412
'   NOME     : SEFIP
'   INDICES  : R12-1
'============================================================
Friend Structure TD_Sefip412

    <VBFixedString(2)> Dim sfp12TpReg As String      'R12  2      tp. Registro
    <VBFixedString(1)> Dim sfp12TpInscr As String    'R12  3-3    tp. Inscr.Empresa
    <VBFixedString(14)> Dim sfp12NrInscr As String   'R12  4-17   No. Inscr. Empresa
    <VBFixedString(36)> Dim sfp12Fill1 As String     'R12  18-53  Preencher com branco
    <VBFixedString(15)> Dim sfp12Ded13LicMat As String 'R00  54-68 Deduçao 13 Licença Maternidade
    <VBFixedString(15)> Dim sfp12RecEvento As String '00  69-83 Receita Evento
    <VBFixedString(1)> Dim sfp12IdOrigemRec As String '00  84-84 Ident. da Origem da Receita Evento? garantia/Cessao
    <VBFixedString(15)> Dim sfp12ComProdRurPF As String '00  85-99 Comerc. Prd. Rural Pes. Fisica
    <VBFixedString(15)> Dim sfp12ComProdRurPJ As String '00  100-114 Comerc. Prd. Rural Pes. Juridica
    <VBFixedString(11)> Dim sfp12OutrInfProc As String '00 115-125 Outras Info sobre Processamento
    ''' <summary>
    ''' Counting widths in declaration order, this field starts after the 11 positions of
    ''' sfp12OutrInfProc, so it occupies 126-129. The vara and period fields that follow take
    ''' 130-134, 135-140 and 141-146.
    ''' </summary>
    <VBFixedString(4)> Dim sfp12OutrInfProcAno As String '00  115-118 Ano Outras Inf. Proc. (AAAA)
    <VBFixedString(5)> Dim sfp12OutrInfVara As String '00  119-122 Vara Outras Informações Proc. (VVVV)
    <VBFixedString(6)> Dim sfp12OutrInfPerIn As String '00  123-128 Per. Inicial Outras Inf. Proc. (AAAAMM)
    <VBFixedString(6)> Dim sfp12OutrInfPerFim As String '00  129-134 Per. Final  Outras Inf. Proc. (AAAAMM)
    ''' <summary>
    ''' By the declared widths this amount sits at 147-161, and its two period fields at 162-167 and
    ''' 168-173. Each later 15-wide amount starts 15 further on, ending with sfp12VlrPgCoop at
    ''' 294-308.
    ''' </summary>
    <VBFixedString(15)> Dim sfp12CompValor As String '00  135-144 Comp. Devido Per. Apurado,Trib. sobre Folha
    <VBFixedString(6)> Dim sfp12CompPerIn As String  '00  145-150 Per. Inic. Comp. (AAAAMM)
    <VBFixedString(6)> Dim sfp12CompPerFim As String '00  151-156 Per. Fim.  Comp. (AAAAMM)
    <VBFixedString(15)> Dim sfp12RecCompAntSeg As String '00  157-166 Rec. Comp. Ant. Segurado Empregado
    <VBFixedString(15)> Dim sfp12RecCompAntOutr As String '00  167-176 Rec. Comp. Ant. Outros , Aut., Av., Trab.Avulso,F,I
    <VBFixedString(15)> Dim sfp12RecCompAntCPRINSS As String '00 177-186 Rec. Comp. Ant.CP Recolhida Via INSS

    <VBFixedString(15)> Dim sfp12RecCompAntCPROutr As String '00 187-196 Rec. Comp. Ant. CP Recolhida Outras Entidades
    <VBFixedString(15)> Dim sfp12RecCompAntREDPINSS As String '00  197-206 Rec. Comp. Ant. Rep. Ent. Dedução Fam.INSS
    <VBFixedString(15)> Dim sfp12ParcelFGTSCatA As String '00 207-216 Parcelamento FGTS Categoria A
    <VBFixedString(15)> Dim sfp12ParcelFGTSCatB As String '00 217-226 Parcelamento FGTS Categoria B
    <VBFixedString(15)> Dim sfp12ParcelFGTSRec As String '00 227-236 Parcelamento FGTS Recisão Contrato Trab.
    <VBFixedString(15)> Dim sfp12VlrPgCoop As String '00  237-246 Valor Pago Coop. Trabalho (Cooperativa de Trab.)
    ''' <summary>
    ''' The two fillers take 309-353 and 354-359, so the record totals 360 and sfp12FinalLin falls
    ''' at position 360.
    ''' </summary>
    <VBFixedString(45)> Dim sfp12Fill2 As String   'R12  247-291 Preencher com branco
    <VBFixedString(6)> Dim sfp12Fill3 As String    '00     292-297
    <VBFixedString(1)> Dim sfp12FinalLin As String 'R12  298-298 Final de Linha (Ch(13))

End Structure

'============================================================
'   BASE Nr  : 413
'   NOME     : SEFIP
'   INDICES  : R13-1
'============================================================
Friend Structure TD_Sefip413

    <VBFixedString(2)> Dim sfp13TpReg As String      'R13  2      tp. Registro
    <VBFixedString(1)> Dim sfp13TpInscr As String    'R13  3-3    tp. Inscr.Empresa
    <VBFixedString(14)> Dim sfp13NrInscr As String   'R13  4-17   No. Inscr. Empresa
    <VBFixedString(36)> Dim sfp13Fill1 As String     'R13  18-53  Preencher com branco
    ''' <summary>
    ''' Unlike TD_Sefip13, the category comes right after the admission date (73-74) and the name is
    ''' 70 wide. The two layouts therefore place the same fields at different offsets.
    ''' </summary>
    <VBFixedString(11)> Dim sfp13NrFun As String     'R13  54-64  No. da Carteira do Trab. Empregado (NIT)
    <VBFixedString(8)> Dim sfp13DtAdm As String      'R13  65-72  Data de Admissao
    <VBFixedString(2)> Dim sfp13CatTrab As String    'R13  73-74  C24 Categoria Trabalhador
    <VBFixedString(11)> Dim sfp13MtFun As String     'R13  75-85  Matricula Trab. Empregado
    <VBFixedString(7)> Dim sfp13NCart As String      'R13  86-92  No. Carteira Trabalho
    <VBFixedString(5)> Dim sfp13SCart As String      'R13  93-97  Serie da Carteira de Trabalho
    <VBFixedString(70)> Dim sfp13NoFun As String     'R13  98-167 Nome do Trab. Empregado
    <VBFixedString(14)> Dim sfp13CdEmp As String     'R13  168-181 Código da Empresa na Segurad.(C.E.I.) (informação do adtivo da empresa)
    <VBFixedString(11)> Dim sfp13CdFun As String     'R13  182-192 Cód do Funcionário na Empresa (Codigo DP)
    <VBFixedString(3)> Dim sfp13CdAlt As String      'R13  193-195 Código de Alteração Cadastral (Alterar Cadastro)
    <VBFixedString(70)> Dim sfp13NvCon As String     'R13  196-265 Código de Alteração Cadastral (Alterar Cadastro)
    <VBFixedString(94)> Dim sfp13Fill2 As String     'R13  266-359 Preencher com branco
    <VBFixedString(1)> Dim sfp13FinalLin As String   'R13  360-360 Final de Linha (Ch(13))

End Structure


'============================================================
'   BASE Nr  : 414
'   NOME     : SEFIP
'   INDICES  : R14-1
'============================================================
Friend Structure TD_Sefip414

    <VBFixedString(2)> Dim sfp14TpReg As String      'R14  2      tp. Registro
    <VBFixedString(1)> Dim sfp14TpInscr As String    'R14  3-3    tp. Inscr.Empresa
    <VBFixedString(14)> Dim sfp14NrInscr As String   'R14  4-17   No. Inscr. Empresa
    <VBFixedString(36)> Dim sfp14Fill1 As String     'R14  18-53  Preencher com branco
    <VBFixedString(11)> Dim sfp14NrFun As String     'R14  54-64  No. da Carteira do Trab. Empregado (NIT)
    <VBFixedString(8)> Dim sfp14DtAdm As String      'R14  65-72  Data de Admissao
    <VBFixedString(2)> Dim sfp14CatTrab As String    'R14  73-74  C24 Categoria Trabalhador
    <VBFixedString(70)> Dim sfp14NoFun As String     'R14  75-144 Nome do Trab. Empregado
    <VBFixedString(7)> Dim sfp14NCart As String      'R14  145-151 No. Carteira Trabalho
    <VBFixedString(5)> Dim sfp14SCart As String      'R14  152-156 Serie da Carteira de Trabalho
    <VBFixedString(50)> Dim sfp14Ender As String     'R14  157-206
    <VBFixedString(20)> Dim sfp14Bairr As String     'R14  207-226
    <VBFixedString(8)> Dim sfp14CdCep As String      'R14  227-234
    <VBFixedString(20)> Dim sfp14Cidad As String     'R14  235-254
    <VBFixedString(2)> Dim sfp14Estad As String      'R14  255-256
    <VBFixedString(103)> Dim sfp14Fill2 As String    'R14  257-359 Preencher com branco
    <VBFixedString(1)> Dim sfp14FinalLin As String   'R14  360-360 Final de Linha (Ch(13))

End Structure

 

'============================================================
'   BASE Nr  : 420
'   NOME     : SEFIP
'   INDICES  : R20-1
'============================================================
Friend Structure TD_Sefip420

    <VBFixedString(2)> Dim sfp20TpReg As String      'R20  2      tp. Registro
    <VBFixedString(1)> Dim sfp20TpInscr As String    'R20  3-3    tp. Inscr.Empresa
    <VBFixedString(14)> Dim sfp20NrInscr As String   'R20  4-17   No. Inscr. Empresa
    <VBFixedString(1)> Dim sfp20TpInscrTom As String 'R20  18-18   No. Inscr. Empresa
    <VBFixedString(14)> Dim sfp20NrInscrTom As String 'R20  19-32   No. Inscr. Empresa
    <VBFixedString(21)> Dim sfp20Fill1 As String     'R20  33-53  Preencher com branco

    <VBFixedString(40)> Dim sfp20NoEmpTom As String  'R20  54-93  Nome/Razao Social do Tomador
    <VBFixedString(50)> Dim sfp20Lograd As String    'R20  94-143
    <VBFixedString(20)> Dim sfp20Bairro As String    'R00  144-163
    <VBFixedString(8)> Dim sfp20CdCep As String      'R00  164-171
    <VBFixedString(20)> Dim sfp20Cidade As String    'R00  172-191
    <VBFixedString(2)> Dim sfp20UF As String         'R00  192-193
    <VBFixedString(4)> Dim sfp20CodGPS As String     'R14  194-197 C31 Codigo Recolhimento G.P.S.
    <VBFixedString(15)> Dim sfp20SalFam As String    'R20  198-212
    <VBFixedString(15)> Dim sfp20ContrDesc As String 'R14  213-227 Contribuição Descontada do Empregado(RAIS)
    <VBFixedString(1)> Dim sfp20IdVlrNP As String    'R14  228-228 Indicador da Participação Nos Lucros (RAIS)
    <VBFixedString(14)> Dim sfp20VlrDevPrev As String 'R14  229-242 Valor Devido à Previdência Social (RAIS)
    <VBFixedString(15)> Dim sfp20VlrRetTom As String 'R12  243-257 Parc Serviço Retido e Recolhido pelo Tomador
    <VBFixedString(15)> Dim sfp20VlrFatTom As String 'R12  258-272 Valor Faturag Tomador/Contratante (Nota Fiscal)
    <VBFixedString(45)> Dim sfp20Fill2 As String    'R20  273-317 Preencher com branco
    ''' <summary>
    ''' These 42 blanks cover 318-359, so sfp20FinalLin lands at 360.
    ''' </summary>
    <VBFixedString(42)> Dim sfp20Fill3 As String    'R20  318-316 Preencher com branco

    <VBFixedString(1)> Dim sfp20FinalLin As String   'R20  360-360 Final de Linha (Ch(13))

End Structure

'============================================================
'   BASE Nr  : 421
'   NOME     : SEFIP
'   INDICES  : R21-1
'============================================================
Friend Structure TD_Sefip421

    <VBFixedString(2)> Dim sfp21TpReg As String      'R21  2      tp. Registro
    <VBFixedString(1)> Dim sfp21TpInscr As String    'R21  3-3    tp. Inscr.Empresa
    <VBFixedString(14)> Dim sfp21NrInscr As String   'R21  4-17   No. Inscr. Empresa
    <VBFixedString(1)> Dim sfp21TpInscrTom As String 'R21  18-18   No. Inscr. Empresa
    <VBFixedString(14)> Dim sfp21NrInscrTom As String 'R21  19-32   No. Inscr. Empresa
    <VBFixedString(21)> Dim sfp21Fill1 As String     'R21  33-53  Preencher com branco
    ''' <summary>
    ''' sfp21Fill1 ends at 53, so by the widths this amount occupies 54-68. The fields after it run
    ''' up to 155, and the 204-wide sfp21Fill2 spans 156-359 to bring the record to 360.
    ''' </summary>
    <VBFixedString(15)> Dim sfp21CompValor As String         'R21  198-212
    <VBFixedString(6)> Dim sfp21CompPerIn As String  'R12  213-218 Comp. Per. Competência Inic.
    <VBFixedString(6)> Dim sfp21CompPerFim As String 'R12  219-224 Comp. Per. Competência Fim.
    <VBFixedString(15)> Dim sfp21RecCompAntSeg As String 'R14  225-239 Rec. Comp. Ant.Segurado Empresário
    <VBFixedString(15)> Dim sfp21RecCompAntOutr As String 'R14  240-254 Rec. Comp. Ant. Outros, Aut., Av, Trab. Avulso, etc
    <VBFixedString(15)> Dim sfp21ParcelFGTSCatA As String 'R14  255-269 Parcelamto. do FGTS Centralz. Categ. A
    <VBFixedString(15)> Dim sfp21ParcelFGTSCatB As String 'R14  270-284 Parcelamto. do FGTS Centralz. Categ. B
    <VBFixedString(15)> Dim sfp21ParcelFGTSRec As String 'R14  285-299 Parcelamto. do FGTS Centralz. Rec. Trb.
    <VBFixedString(204)> Dim sfp21Fill2 As String    'R21  300-503 Preencher com branco
    <VBFixedString(1)> Dim sfp21FinalLin As String   'R21  360-360 Final de Linha (Ch(13))

End Structure


'============================================================
'   BASE Nr  : 430
'   NOME     : SEFIP
'   INDICES  : R30-1
'============================================================
Friend Structure TD_Sefip430

    <VBFixedString(2)> Dim sfp30TpReg As String      'R30  2      tp. Registro
    <VBFixedString(1)> Dim sfp30TpInscr As String    'R30  3-3    tp. Inscr.Empresa
    <VBFixedString(14)> Dim sfp30NrInscr As String   'R30  4-17   No. Inscr. Empresa
    <VBFixedString(1)> Dim sfp30TpInscrTom As String 'R30  4-17   No. Inscr. Empresa
    <VBFixedString(14)> Dim sfp30NrInscrTom As String 'R30  4-17   No. Inscr. Empresa
    ''' <summary>
    ''' The widths put this field at 33-43, straight after the two tomador fields. From here
    ''' sfp30NoFun takes 54-123, sfp30CodCBO 163-167 and sfp30MultVinc 202-216.
    ''' </summary>
    <VBFixedString(11)> Dim sfp30NrFun As String     'R20  23-33  No. da Carteira do Trab. Empregado (NIT)
    <VBFixedString(8)> Dim sfp30DtAdm As String      'R20  34-41  Data de Admissao
    <VBFixedString(2)> Dim sfp30CatTrab As String    'R20  42-43  C24 Categoria Trabalhador
    <VBFixedString(70)> Dim sfp30NoFun As String     'R20  44-113 Nome do Trab. Empregado
    <VBFixedString(11)> Dim sfp30MtFun As String     'R20  114-124  Matricula Trab. Empregado
    <VBFixedString(7)> Dim sfp30NCart As String      'R20  125-131  No. Carteira Trabalho
    <VBFixedString(5)> Dim sfp30SCart As String      'R20  132-136 Serie da Carteira de Trabalho
    <VBFixedString(8)> Dim sfp30DtOpc As String      'R20  137-144
    <VBFixedString(8)> Dim sfp30DtNas As String      'R20  145-152
    <VBFixedString(5)> Dim sfp30CodCBO As String     'R14  153-157 C08 Código brasileiro de ocupações(CBO) 
    <VBFixedString(15)> Dim sfp30RemunSem13 As String 'R12  158-172 Remuneração sem 13º salário, sem fato gerador da Previdencia Social
    <VBFixedString(15)> Dim sfp30Remun13 As String   'R20  173-187 Remuneração 13º salário
    <VBFixedString(2)> Dim sfp30ClasseContr As String 'R14  em branco 197-198 classe de contribuição
    <VBFixedString(2)> Dim sfp30Ocorrencia As String 'R12  199-201 C37  Receita Bruta por Ocorrência Calc. Parc. Pescador Artesa
    <VBFixedString(15)> Dim sfp30MultVinc As String  'R14  202-216 Multiplicador do Vinculo (Valor)
    ''' <summary>
    ''' This field carries no position note; by the widths it occupies 217-231. That pushes
    ''' sfp30BaseCalc13 to 232-246 and sfp30Rem13SalObteLor to 247-261, leaving 98 blanks at
    ''' 262-359.
    ''' </summary>
    <VBFixedString(15)> Dim sfp30RemBsCtrPrev As String
    <VBFixedString(15)> Dim sfp30BaseCalc13 As String '00  217-231 Base de Cálculo 13º Salário (C079)
    <VBFixedString(15)> Dim sfp30Rem13SalObteLor As String '00  232-246 13º sem salário base Previdência Social
    <VBFixedString(98)> Dim sfp30Fill2 As String    'R30  232-359 Preencher com branco
    <VBFixedString(1)> Dim sfp30FinalLin As String   'R30  360-360 Final de Linha (Ch(13))

End Structure

'============================================================
'   BASE Nr  : 432
'   NOME     : SEFIP
'   INDICES  : R32-1
'============================================================
Friend Structure TD_Sefip432

    <VBFixedString(2)> Dim sfp32TpReg As String      'R32  2      tp. Registro
    <VBFixedString(1)> Dim sfp32TpInscr As String    'R32  3-3    tp. Inscr.Empresa
    <VBFixedString(14)> Dim sfp32NrInscr As String   'R32  4-17   No. Inscr. Empresa
    <VBFixedString(1)> Dim sfp32TpInscrTom As String 'R32  18-18   No. Inscr. Empresa
    <VBFixedString(14)> Dim sfp32NrInscrTom As String 'R32  19-32   No. Inscr. Empresa
    <VBFixedString(11)> Dim sfp32NrFun As String     'R14  33-43  No. da Carteira do Trab. Empregado (NIT)
    <VBFixedString(8)> Dim sfp32DtAdm As String      'R14  44-51  Data de Admissao
    <VBFixedString(2)> Dim sfp32CatTrab As String    'R14  52-53  C24 Categoria Trabalhador
    <VBFixedString(70)> Dim sfp32NoFun As String     'R14  54-123 Nome do Trab. Empregado
    <VBFixedString(2)> Dim sfp32CodMov As String     'R20  124-125 C17 Cód. Afastamento ou Retorno
    <VBFixedString(8)> Dim sfp32DtMov As String      'R20  126-133
    <VBFixedString(1)> Dim sfp32IdRecFGTS As String  'R32  134-134
    <VBFixedString(225)> Dim sfp32Fill2 As String    'R32  135-359 Preencher com branco
    <VBFixedString(1)> Dim sfp32FinalLin As String   'R32  360-360 Final de Linha (Ch(13))

End Structure

'============================================================
'   BASE Nr  : 490
'   NOME     : SEFIP
'   INDICES  : R90-1
'============================================================

Friend Structure TD_Sefip490

    <VBFixedString(2)> Dim sfp90TpReg As String      'R90  2      tp. Registro
    ''' <summary>
    ''' 51 marker characters plus 306 blanks keep this trailer at 360 characters.
    ''' </summary>
    <VBFixedString(51)> Dim sfp90MarcaFin As String  'R90  3-53   Marca de Final de Arquivo
    <VBFixedString(306)> Dim sfp90Fill2 As String    'R90  54-359 Preencher com branco
    <VBFixedString(1)> Dim sfp90FinalLin As String   'R90  360-360 Final de Linha (Ch(13))

End Structure

'============================================================
'   BASE Nr  : 90
'   NOME     : SEFIP
'   INDICES  : R90-1
'============================================================

Friend Structure TD_Sefip90

    <VBFixedString(2)> Dim sfp90TpReg As String      'R90  2      tp. Registro
    ''' <summary>
    ''' The end marker is 49 wide here against 51 in TD_Sefip490. The filler grows by the same 2
    ''' (308 against 306), so both trailer records still total 360.
    ''' </summary>
    <VBFixedString(49)> Dim sfp90MarcaFin As String  'R90  3-53   Marca de Final de Arquivo
    <VBFixedString(308)> Dim sfp90Fill2 As String    'R90  54-359 Preencher com branco
    <VBFixedString(1)> Dim sfp90FinalLin As String   'R90  360-360 Final de Linha (Ch(13))

End Structure


Friend Structure TD_Sefip30
    <VBFixedString(2)> Dim sfp30TpReg As String           'R30  2      tp. Registro
    <VBFixedString(1)> Dim sfp30TpInscr As String         'R30  3-3    tp. Inscr.Empresa
    <VBFixedString(14)> Dim sfp30NrInscr As String        'R30  4-17   No. Inscr. Empresa
    <VBFixedString(1)> Dim sfp30TpInscrTom As String      'R30  4-17   No. Inscr. Empresa
    <VBFixedString(14)> Dim sfp30NrInscrTom As String     'R30  4-17   No. Inscr. Empresa
    <VBFixedString(11)> Dim sfp30NrFun As String          'R20  23-33  No. da Carteira do Trab. Empregado (NIT)
    <VBFixedString(8)> Dim sfp30DtAdm As String           'R20  34-41  Data de Admissao
    ''' <summary>
    ''' This layout inserts sfp30UniTr at 52-66 and gives the name only 40 positions (67-106). As a
    ''' result every later field sits at a different offset than the same field in TD_Sefip430.
    ''' </summary>
    <VBFixedString(15)> Dim sfp30UniTr As String          'R20  42-56  Unidade do Trabalho
    <VBFixedString(40)> Dim sfp30NoFun As String          'R20  57-96 Nome do Trab. Empregado
    <VBFixedString(11)> Dim sfp30MtFun As String          'R20  97-107  Matricula Trab. Empregado
    <VBFixedString(7)> Dim sfp30NCart As String           'R20  108-114  No. Carteira Trabalho
    <VBFixedString(5)> Dim sfp30SCart As String           'R20  115-119 Serie da Carteira de Trabalho
    <VBFixedString(8)> Dim sfp30DtOpc As String           'R20  120-127
    <VBFixedString(8)> Dim sfp30DtNas As String           'R14  128-135 C08 Código brasileiro de ocupações(CBO)
    <VBFixedString(15)> Dim sfp30RemunSem13 As String     'R20  136-150 Data do Nasc. Bo Tr. Emp.(AAAAMMDD)
    <VBFixedString(15)> Dim sfp30Remun13 As String        'R20  151-165 Remuneração Total para Formação da Renda Apurada
    <VBFixedString(2)> Dim sfp30ClasseContr As String     'R14  em branco 197-198 classe de contribuição
    ''' <summary>
    ''' Here the category follows the contribution class at 178-179, whereas TD_Sefip430 places it
    ''' at 52-53, right after the admission date.
    ''' </summary>
    <VBFixedString(2)> Dim sfp30CatTrab As String         'R14  161-162 C24 Categoria Trabalhador
    <VBFixedString(2)> Dim sfp30Ocorrencia As String      'R12  163-165 C37  Receita Bruta por Ocorrência Calc. Parc. Pescador Artesa
    <VBFixedString(15)> Dim sfp30MultVinc As String       'R14  166-180 Multiplicador do Vinculo (Valor)
    <VBFixedString(15)> Dim sfp30BaseCalc13 As String     '00  181-195 Base de Cálculo 13º Salário (C079)
    <VBFixedString(148)> Dim sfp30Fill2 As String         'R30  196-359 Preencher com branco
    <VBFixedString(1)> Dim sfp30FinalLin As String        'R30  360-360 Final de Linha (Ch(13))
End Structure
' --------------------- Tabelas -----------------------
Friend Structure TD_Selfolha
    Dim CodFolha As String  'Cód da Folha
    Dim CodFolApr As String  'Cód da Folha aprovação de pagamento
    Dim Tipo As Short        'Tipo de Folha: Normal, Rescisão...
    Dim Compet As Integer    ' de Folha Normal(Competência) / Rescisões = 0
    ''' <summary>
    ''' Declared As Object, so these fields can hold any value and start as Nothing in a new
    ''' structure. Check them before converting to a date.
    ''' </summary>
    Dim DtVigencia As Object 'Data de Vigência do Cadastro do Trabalhador
    Dim DtFimVig As Object   'Data de Vigência de Fim do Cadastro
    Dim DataCompetComplem As Object
    Dim Carac As Short       'Caracteristica Atual da Folha ( 0-Analítica ./.... )
    Dim Valid As Short       'Validação dos Registros Inc

    ''' <summary>
    ''' VariantBool marshals this Boolean as a 2-byte VARIANT_BOOL (-1 true, 0 false) when the
    ''' structure crosses into COM or unmanaged code. Inside .NET it behaves as an ordinary Boolean.
    ''' </summary>
    <MarshalAs(UnmanagedType.VariantBool)> Dim Fechada As Boolean   ' Até 1099: Se Falso Usuário pode alterar Status para Aberto
    ' De 1100 em Diante: Verificar ' Se Falso Usuário desfez Processamento da Folha, para poder Editar
    <MarshalAs(UnmanagedType.VariantBool)> Dim Edita As Boolean     'Usuário pode Editar/Consultar. Só fica Falso de 1100 em Diante
    Dim UsrPriv As String    'Quando A propriedade Edita = Falso, dá o Usuário que fechou e 
End Structure

Friend Structure TD_SelMatric
    Dim Candidato As Short
    Dim Cadastro As CRSelMat80.crEnumTipoCadastro
    Dim Pessoa As CRSelMat80.crEnumTipoPessoa
    Dim Situacao As CRSelMat80.crEnumUltimaSituacao
    ''' <summary>
    ''' Marshalled as a 2-byte VARIANT_BOOL (-1 true, 0 false) for COM or unmanaged callers, like
    ''' the flags in TD_Selfolha.
    ''' </summary>
    <MarshalAs(UnmanagedType.VariantBool)> Dim PermiteSelecao As Boolean
    Dim TituloQuadro As String
End Structure
