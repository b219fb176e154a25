''' <summary>
''' Like the GRRF records, each SEFIP record is a 360-character line whose widths add up to exactly
''' 360, with FinalLin at pos 360.
''' </summary>
Friend Structure TD_Sefip00       'Registro Header
    'pos 01 - 02
    <VBFixedString(2)> Public sfp00TpReg As String
    'pos 03 - 51
    <VBFixedString(49)> Public sfp00Fill1 As String
    'pos 52 - 52
    <VBFixedString(1)> Public sfp00TpResp As String
    'pos 53 - 66
    <VBFixedString(14)> Public sfp00NrResp As String
    'pos 67 - 96
    <VBFixedString(30)> Public sfp00EmpResp As String
    'pos 97 - 116
    <VBFixedString(20)> Public sfp00Contato As String
    'pos 117 - 166
    <VBFixedString(50)> Public sfp00Lograd As String
    'pos 167 - 186
    <VBFixedString(20)> Public sfp00Bairro As String
    'pos 187 - 194
    <VBFixedString(8)> Public sfp00CdCep As String
    'pos 195 - 214
    <VBFixedString(20)> Public sfp00Cidade As String
    'pos 215 - 216
    <VBFixedString(2)> Public sfp00UF As String
    'pos 217 - 228
    <VBFixedString(12)> Public sfp00Telef As String
    'pos 229 - 288
    <VBFixedString(60)> Public sfp00EMail As String
    'pos 289 - 294
    <VBFixedString(6)> Public sfp00Compet As String
    'pos 295 - 297
    '   molde                      "000"
    <VBFixedString(3)> Public sfp00CodRec As String
    'pos 298 - 298
    <VBFixedString(1)> Public sfp00IdRecFgts As String
    'pos 299 - 306
    <VBFixedString(8)> Public sfp00DtRecFgts As String
    'pos 307 - 307
    <VBFixedString(1)> Public sfp00IdRecGrps As String
    'pos 308 - 315
    <VBFixedString(8)> Public sfp00DtRecGrps As String
    'pos 316 - 322
    <VBFixedString(7)> Public sfp00IndiceRecGrps As String
    'pos 323 - 359
    <VBFixedString(37)> Public sfp00Fill2 As String
    'pos 360 - 360
    <VBFixedString(1)> Public sfp00FinalLin As String
End Structure


''' <summary>
''' Types 10 and 12 open with the same 51 positions: type, inscription type and number, then
''' reserved filler from 18 to 51.
''' </summary>
Friend Structure TD_Sefip10   'Registro de Empresas
    'pos 01 - 02
    <VBFixedString(2)> Public sfp10TpReg As String
    'pos 03 - 03
    <VBFixedString(1)> Public sfp10TpInscr As String                'Tipo de inscrição da Empresa
    'pos 04 - 17
    <VBFixedString(14)> Public sfp10NrInscr As String              'Número de inscrição da Empresa
    'pos 18 - 51
    <VBFixedString(34)> Public sfp10Fill1 As String             'Reservado
    'pos 52 - 91
    <VBFixedString(40)> Public sfp10NoEmp As String   'Nome ou Razão Social da Empresa
    'pos 92 - 141
    <VBFixedString(50)> Public sfp10Lograd As String              'Localidade da empresa ou logradouro
    'pos 142 - 161
    <VBFixedString(20)> Public sfp10Bairro As String              'Bairro
    'pos 162 - 169
    <VBFixedString(8)> Public sfp10CdCep As String              'Código do CEP
    'pos 170 - 189
    <VBFixedString(20)> Public sfp10Cidade As String              'Cidade
    'pos 190 - 191
    <VBFixedString(2)> Public sfp10UF As String              'Sigla do Estado
    'pos 192 - 203
    <VBFixedString(12)> Public sfp10Telef As String              'Telefone
    'pos 204 - 204
    <VBFixedString(1)> Public sfp10IdAltEnder As String              'Indicador de Alteração de Endereço
    'pos 205 - 209
    <VBFixedString(5)> Public sfp10AtvEc As String              'Código da CNAE  5 últimos dígitos (Resolução 607/13)
    'pos 210 - 210
    <VBFixedString(1)> Public sfp10IdAltAtvEc As String              'Indicador de Alteração do CNAE
    'pos 211 - 212
    <VBFixedString(2)> Public sfp10AliqSAT As String              'Alíquota para o SAT
    'pos 213 - 213
    <VBFixedString(1)> Public sfp10CdCen As String              'Indicador de Centralização
    'pos 214-227
    <VBFixedString(14)> Public sfp10CdEmp As String              'CEI (Fixado 0 pela IES)
    'pos 228 - 228
    <VBFixedString(1)> Public sfp10Simples As String              'Optante pelo Simples
    'pos 229 - 231
    <VBFixedString(3)> Public sfp10FPAS As String              'FPAS
    'pos 232 - 235
    <VBFixedString(4)> Public sfp10Terc As String              'Nro código terceiros
    'pos 236 - 252
    <VBFixedString(17)> Public sfp10SalFam As String              'Pagamento do S.F
    'pos 253 - 255
    <VBFixedString(3)> Public sfp10Banco As String              'Nro do Banco para depósito
    'pos 256 - 259
    <VBFixedString(4)> Public sfp10Agencia As String              'Número da agência para depósito
    'pos 260 - 268
    <VBFixedString(9)> Public sfp10CtaCorrente As String             'Conta corrente para depósito
    'pos 269 - 359
    <VBFixedString(91)> Public sfp10Fill2 As String             'Reservado
    'pos 360 - 360
    <VBFixedString(1)> Public sfp10FinalLin As String
End Structure

''' <summary>
''' Money fields are 17 wide and period fields 6 wide. The judicial process period uses pos 211 -
''' 216 and 217 - 222, and the complement period uses 240 - 245 and 246 - 251.
''' </summary>
Friend Structure TD_Sefip12  'Registro de Remuneração de Empresas
    'pos 01 - 02
    <VBFixedString(2)> Public sfp12TpReg As String
    'pos 03 - 03
    <VBFixedString(1)> Public sfp12TpInscr As String
    'pos 04 - 17
    <VBFixedString(14)> Public sfp12NrInscr As String
    'pos 18 - 51
    <VBFixedString(34)> Public sfp12Fill1 As String
    'pos 52 - 68
    <VBFixedString(17)> Public sfp12Ded13LicMat As String            'Dedução de 13o de Licença Maternidade (neg)
    'pos 69 - 85
    <VBFixedString(17)> Public sfp12RecEvento As String            'Reconhecimento de Evento gerador do FGTS
    'pos 86 - 86
    <VBFixedString(1)> Public sfp12IdOrigemRec As String            'Id. da Origem do Evento gerador do FGTS
    'pos 87 - 103
    <VBFixedString(17)> Public sfp12ComProdRurPF As String           'Comerc Produtor Rural Pess.Física
    'pos 104 - 120
    <VBFixedString(17)> Public sfp12ComProdRurPJ As String           'Comerc Produtor Rural Pess.Jurídica
    'pos 121 - 190
    <VBFixedString(70)> Public sfp12Observacoes As String           'Observações
    'pos 191 - 205
    <VBFixedString(15)> Public sfp12OutrInfProc As String           'Informações de Processo Judicial
    'pos 206 - 210
    <VBFixedString(5)> Public sfp12OutrInfVara As String         'Código da Vara de processo Judicial
    'pos 211 - 216
    <VBFixedString(6)> Public sfp12OutrInfPerIn As String         'Período inicial processo Judicial
    'pos 217 - 222
    <VBFixedString(6)> Public sfp12OutrInfPerFim As String        'Período final processo Judicial
    'pos 223 - 239
    <VBFixedString(17)> Public sfp12CompValor As String          'Valor do Complemento
    'pos 240 - 245
    <VBFixedString(6)> Public sfp12CompPerIn As String             'Período inicial do Complemento
    'pos 246 - 251
    <VBFixedString(6)> Public sfp12CompPerFim As String        'Período final do Complemento
    'pos 252 - 268
    <VBFixedString(17)> Public sfp12RecCompAntSeg As String         'Recol. Compl. Anterior Segurado
    'pos 269 - 285
    <VBFixedString(17)> Public sfp12RecCompAntEmp As String         'Recol. Compl. Anterior Empresa
    'pos 286 - 302
    <VBFixedString(17)> Public sfp12RecCompAntTerc As String         'Recol. Compl. Anterior Terceiros
    'pos 303 - 319
    <VBFixedString(17)> Public sfp12RecCompAntDedFPAS As String         'Recol. Compl. Anterior Dedução de FPAS
    'pos 320 - 325
    <VBFixedString(6)> Public sfp12RecCompAntPerIn As String         'Recol. Compl. Anterior Período Inicial
    'pos 326 - 331
    <VBFixedString(6)> Public sfp12RecCompAntPerFim As String         'Recol. Compl. Anterior Período Final
    'pos 332 - 359
    <VBFixedString(28)> Public sfp12Fill2 As String        'Reservado
    'pos 360 - 360
    <VBFixedString(1)> Public sfp12FinalLin As String
End Structure
