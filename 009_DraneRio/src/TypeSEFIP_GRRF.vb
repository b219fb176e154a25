''' <summary>
''' Each GRRF record is one 360-character line. The pos comments are 1-based and inclusive, so a
''' field's width is end minus start plus one: pos 54 - 93 gives 40, matching VBFixedString(40).
''' </summary>
Friend Structure TD_Grrf10               'Registro Header
    'pos 01 - 02
    <VBFixedString(2)> Public grr10TpReg As String
    'pos 03 - 03
    <VBFixedString(1)> Public grr10TpInscr As String
    'pos 04 - 17
    <VBFixedString(14)> Public grr10NrInscr As String
    'pos 18 - 53
    <VBFixedString(36)> Public grr10Fill1 As String
    'pos 54 - 93
    <VBFixedString(40)> Public grr10NoEmp As String
    'pos 94 - 143
    <VBFixedString(50)> Public grr10Lograd As String
    'pos 144 - 163
    <VBFixedString(20)> Public grr10Bairro As String
    'pos 164 - 171
    <VBFixedString(8)> Public grr10CdCep As String
    'pos 172 - 191
    <VBFixedString(20)> Public grr10Cidade As String
    'pos 192 - 193
    <VBFixedString(2)> Public grr10UF As String
    'pos 194 - 205 (9)
    <VBFixedString(12)> Public grr10Telef As String
    'pos 206 - 212 (9)
    <VBFixedString(7)> Public grr10AtvEc As String
    'pos 213 - 213 (9)
    <VBFixedString(1)> Public grr10Simples As String
    'pos 214 - 216 (9)
    <VBFixedString(3)> Public grr10FPAS As String
    'pos 217 - 359 (9)
    <VBFixedString(143)> Public grr10Fill2 As String
    'pos 360 - 360
    <VBFixedString(1)> Public grr10FinalLin As String

End Structure

''' <summary>
''' Types 40, 41 and 42 share the same first 53 positions: record type, company inscription type and
''' number, tomador inscription type and number, employee number, admission date and worker
''' category. Keep these widths identical in all three so the parts line up column for column.
''' </summary>
Friend Structure TD_Grrf40        'Registro de Funcionários - Parte 1 - Cadastro básico
    'pos 01 - 02
    <VBFixedString(2)> Public grr40TpReg As String
    'pos 03 - 03
    <VBFixedString(1)> Public grr40TpInscr As String                'Tipo de inscrição da Empresa                    
    'pos 04 - 17
    <VBFixedString(14)> Public grr40NrInscr As String              'Número de inscrição da Empresa             
    'pos 18 - 18
    <VBFixedString(1)> Public grr40TpInscrTom As String             'Tipo de inscrição do Tomador
    'pos 19 - 32
    <VBFixedString(14)> Public grr40NrInscrTom As String          'Número de inscrição do Tomador
    'pos 33 - 43
    <VBFixedString(11)> Public grr40NrFun As String                'Número do funcionário        
    'pos 44 - 51
    <VBFixedString(8)> Public grr40DtAdm As String                'Data de admissão                           
    'pos 52 - 53
    <VBFixedString(2)> Public grr40CatTrab As String             'Categoria do trabalhador
    'pos 54 - 123
    <VBFixedString(70)> Public grr40NoFun As String                'Nome do funcionário
    'pos 124 - 130
    <VBFixedString(7)> Public grr40NCart As String                'Número da carteira profissional
    'pos 131 - 135
    <VBFixedString(5)> Public grr40SCart As String                'Série da carteira profissional             
    'pos 136 - 136
    <VBFixedString(1)> Public grr40Sexo As String                'Sexo                                       
    'pos 137 - 138
    <VBFixedString(2)> Public grr40GrauInstr As String               'Grau de instrução
    'pos 139 - 146
    <VBFixedString(8)> Public grr40DtNas As String                'Data de nascimento
    'pos 147 - 148
    <VBFixedString(2)> Public grr40QtdeHorSemanal As String             'Qtde de horas semanais trabalhadas
    'pos 149 - 154
    <VBFixedString(6)> Public grr40CodCBO As String                'Código da CBO
    'pos 155 - 162
    <VBFixedString(8)> Public grr40DtOpc As String                'Data de opção
    'pos 163 - 164
    <VBFixedString(2)> Public grr40CodMov As String                'Código de Movimentação
    'pos 165 - 172
    <VBFixedString(8)> Public grr40DtMov As String                   'Data de Movimentação
    'pos 173 - 175
    <VBFixedString(3)> Public grr40CodSaque As String             'Código do Saque
    'pos 176 - 176
    <VBFixedString(1)> Public grr40IndAvisoPrevio As String              'Ind. Aviso p/ movto rescisão sem justa causa
    'pos 177 - 184
    <VBFixedString(8)> Public grr40DtInicioAvPrevio As String           'Data de Início do Aviso Prévio
    'pos 185 - 185
    <VBFixedString(1)> Public grr40ReposVaga As String               'Indicativo de reposição de vaga
    'pos 186 - 193
    <VBFixedString(8)> Public grr40DtHomologDissidio As String              'Data de Homologação de Dissídio
    'pos 194 - 208
    <VBFixedString(15)> Public grr40ValorDissidio As String           'Valor do Dissídio
    'pos 209 - 223
    <VBFixedString(15)> Public grr40RemMesAntResc As String          'Remuneração no mês anterior à rescisão
    'pos 224 - 238
    <VBFixedString(15)> Public grr40RemMesResc As String            'Remuneração no mês da rescisão
    'pos 239 - 253
    <VBFixedString(15)> Public grr40AvPrevIndenizado As String         'Aviso prévio indenizado no mês da rescisão
    'pos 254 - 254
    <VBFixedString(1)> Public grr40IndPensao As String            'Tipo de pensão alimentícia
    'pos 255 - 259
    <VBFixedString(5)> Public grr40PercPensao As String           'Percentual da pensão alimentícia
    'pos 260 - 274
    <VBFixedString(15)> Public grr40ValorPensao As String        'Valor da pensão alimentícia  
    'pos 275 - 285
    <VBFixedString(11)> Public grr40CPF As String           'CPF
    'pos 286 - 288
    <VBFixedString(3)> Public grr40Banco As String           'Nº do banco para depósito
    'pos 289 - 292
    <VBFixedString(4)> Public grr40Agencia As String           'Nº da agência para depósito
    'pos 293 - 305
    <VBFixedString(13)> Public grr40ContaBancaria As String         'Conta corrente para depósito
    'pos 306 - 320
    <VBFixedString(15)> Public grr40SaldoFinsResc As String        'Saldo p/ fins rescisórios
    'pos 321 - 359
    <VBFixedString(39)> Public grr40Fill2 As String                'Reservado                         
    'pos 360 - 360
    <VBFixedString(1)> Public grr40FinalLin As String
End Structure

''' <summary>
''' Day and avos counts take 2 characters and values take 15, so a value right after a count starts
''' 2 positions later: grr41DSaldoSalario at pos 54 - 55 puts grr41VSaldoSalario at 56 - 70.
''' </summary>
Friend Structure TD_Grrf41   'Registro de Funcionários - Parte 2 - Dados das Verbas Salariais
    'pos 01 - 02
    <VBFixedString(2)> Public grr41TpReg As String
    'pos 03 - 03
    <VBFixedString(1)> Public grr41TpInscr As String
    'pos 04 - 17
    <VBFixedString(14)> Public grr41NrInscr As String
    'pos 18 - 18
    <VBFixedString(1)> Public grr41TpInscrTom As String
    'pos 19 - 32
    <VBFixedString(14)> Public grr41NrInscrTom As String
    'pos 33 - 43
    <VBFixedString(11)> Public grr41NrFun As String
    'pos 44 - 51
    <VBFixedString(8)> Public grr41DtAdm As String
    'pos 52 - 53
    <VBFixedString(2)> Public grr41CatTrab As String          'Categoria do trabalhador
    'pos 54 - 55
    <VBFixedString(2)> Public grr41DSaldoSalario As String       'Dias de Saldo de Salário
    'pos 56 - 70
    <VBFixedString(15)> Public grr41VSaldoSalario As String       'Valor do Saldo de Salário
    'pos 71 - 72
    <VBFixedString(2)> Public grr41Avos13Sal As String    'Avos 13salário (Proporcional em meses)
    'pos 73 - 87
    <VBFixedString(15)> Public grr41V13Sal As String    'Valor 13.0 Salário
    'pos 88 - 89
    <VBFixedString(2)> Public grr41Avos13SalIndenizado As String        'Avos 13salário Indenizado
    'pos 90 - 104
    <VBFixedString(15)> Public grr41V13SalIndenizado As String        'Valor 13.0 Salário indenizado
    'pos 105 - 119
    <VBFixedString(15)> Public grr41VFerVenc As String         'Valor de férias vencidas
    'pos 120 - 121
    <VBFixedString(2)> Public grr41AvosFerProp As String       'Proporcional de Avos Ferias
    'pos 122 - 136
    <VBFixedString(15)> Public grr41VFerProp As String      'Valor das férias proporcionais
    'pos 137 - 151
    <VBFixedString(15)> Public grr41V13SalFerias As String     'Valor 13 sal sobre Férias indenisada
    'pos 152 - 153
    <VBFixedString(2)> Public grr41DiasSalFamilia As String      'Dias de Salário Família
    'pos 154 - 168
    <VBFixedString(15)> Public grr41VSalFamilia As String      'Valor do salário família
    'pos 169 - 183
    <VBFixedString(15)> Public grr41VAdcNoturno As String       'Valor Adicional Noturno
    'pos 184 - 198
    <VBFixedString(15)> Public grr41VComissao As String      'Valor da Comissão
    'pos 199 - 213
    <VBFixedString(15)> Public grr41VGratificacao As String      'Valor da Gratificação
    'pos 214 - 216
    <VBFixedString(3)> Public grr41QHorasExtras As String      'Quantidade de Horas Extras
    'pos 217 - 231
    <VBFixedString(15)> Public grr41VHorasExtras As String      'Valor das horas Extras
    'pos 232 - 246
    <VBFixedString(15)> Public grr41VAdcInsPeric As String     'Valor dos Adicionais de Insalubridade + Periculosidade
    'pos 247 - 261
    <VBFixedString(15)> Public grr41VDedPrevid As String    'Valor da Deduzção da Previdência
    'pos 262 - 276
    <VBFixedString(15)> Public grr41VDedPrevid13 As String   'Valor da Deduzção da Previdência sobre 13 salário
    'pos 277 - 291
    <VBFixedString(15)> Public grr41VDedAdtos As String    'Valor da Deduzção de Adiantos
    'pos 292 - 306
    <VBFixedString(15)> Public grr41VDedIRRF As String      'Valor da Deduzção de IRPF
    'pos 307 - 359
    <VBFixedString(53)> Public grr41Fill2 As String             'Reservado
    'pos 360 - 360
    <VBFixedString(1)> Public grr41FinalLin As String
End Structure

''' <summary>
''' After the shared key, the fields alternate as name and value, each 15 wide: four credits, then
''' three deductions, covering pos 54 - 263.
''' </summary>
Friend Structure TD_Grrf42   'Registro de Funcionários - Parte 3 - Reservado para crescimento
    'pos 01 - 02
    <VBFixedString(2)> Public grr42TpReg As String
    'pos 03 - 03
    <VBFixedString(1)> Public grr42TpInscr As String
    'pos 04 - 17
    <VBFixedString(14)> Public grr42NrInscr As String
    'pos 18 - 18
    <VBFixedString(1)> Public grr42TpInscrTom As String
    'pos 19 - 32
    <VBFixedString(14)> Public grr42NrInscrTom As String
    'pos 33 - 43
    <VBFixedString(11)> Public grr42NrFun As String
    'pos 44 - 51
    <VBFixedString(8)> Public grr42DtAdm As String
    'pos 52 - 53
    <VBFixedString(2)> Public grr42CatTrab As String                'Categoria do trabalhador
    'pos 54 - 68
    <VBFixedString(15)> Public grr42DenCred1 As String              'Denominação do crédito 1
    'pos 69 - 83
    <VBFixedString(15)> Public grr42VlrCred1 As String              'Valor do crédito 1
    'pos 84 - 98
    <VBFixedString(15)> Public grr42DenCred2 As String              'Denominação do crédito 2
    'pos 99 - 113
    <VBFixedString(15)> Public grr42VlrCred2 As String              'Valor do crédito 2
    'pos 114 - 128
    <VBFixedString(15)> Public grr42DenCred3 As String              'Denominação do crédito 3
    'pos 129 - 143
    <VBFixedString(15)> Public grr42VlrCred3 As String              'Valor do crédito 3
    'pos 144 - 158
    <VBFixedString(15)> Public grr42DenCred4 As String              'Denominação do crédito 4
    'pos 159 - 173
    <VBFixedString(15)> Public grr42VlrCred4 As String              'Valor do crédito 4
    'pos 174 - 188
    <VBFixedString(15)> Public grr42DenDed1 As String               'Denominação da Dedução 1
    'pos 189 - 203
    <VBFixedString(15)> Public grr42VlrDed1 As String               'Valor da Dedução 1
    'pos 204 - 218
    <VBFixedString(15)> Public grr42DenDed2 As String               'Denominação da Dedução 2
    'pos 219 - 233
    <VBFixedString(15)> Public grr42VlrDed2 As String               'Valor da Dedução 2
    'pos 234 - 248
    <VBFixedString(15)> Public grr42DenDed3 As String               'Denominação da Dedução 3
    'pos 249 - 263
    <VBFixedString(15)> Public grr42VlrDed3 As String               'Valor da Dedução 3
    'pos 264 - 359
    <VBFixedString(96)> Public grr42Fill2 As String               'Reservado
    'pos 360 - 360
    <VBFixedString(1)> Public grr42FinalLin As String
End Structure

''' <summary>
''' The trailer holds only the record type, a 51-character marker at pos 3 - 53 and filler. 2 + 51 +
''' 306 + 1 gives the same 360 as the other records.
''' </summary>
Friend Structure TD_Grrf90                'Registro Trailler
    'pos 01 - 02
    <VBFixedString(2)> Public grr90TpReg As String
    'pos 03 - 53
    <VBFixedString(51)> Public grr90MarcaFin As String
    'pos 54 - 359
    <VBFixedString(306)> Public grr90Fill2 As String
    'pos 360 - 360
    <VBFixedString(1)> Public grr90FinalLin As String

End Structure
