' Declares plain record types that group related values so they can be passed around and stored as
' one unit: report column layout, installable modules, command syntax, salary and bonus history
' keys, vacation and termination parameters, health and safety risk data, and a session context
' that holds the database connection and the logged-in user. None of the types has methods or
' constructors, so a new instance starts with every String and Object field set to Nothing and
' every number set to zero. Fields declared with Dim inside a Structure are Public. The import
' supplies MarshalAs and UnmanagedType for the Boolean fields that are marshaled as VARIANT_BOOL.
Imports System.Runtime.InteropServices

''' <summary>
''' Describes one field of a report. Because it is a Structure, assigning an instance copies all
''' sixteen values, so changing a copy taken from an array does not change the array element.
''' </summary>
Friend Structure TD_Relat
    Dim Secao As Short       'secao do relatorio
    Dim NroCampoSecao As Short
    Dim NroCampo As Short       'numero do campo
    Dim TabOrigem As String      'tabela de origem (somente uma tabela o programa pode dimensionar)
    Dim DenomCampo As String      'denominaxao do campo
    Dim DenomCampoExpr As String
    Dim TituloCampo As String      'titulo a aparecer no cabecalho
    Dim TamanhoCampo As Short        'Tamanho para impressao (entre colchetes)
    Dim TpCampo As Short
    Dim NatCampo As Short
    Dim NroFuncao As Short
    Dim CodifCmp As Short
    Dim MascFormat As String
    Dim Totaliza As Short
    Dim PagNova As Short
    Dim ControleQuebra As Short
End Structure

Friend Structure TD_Modulo       ' registro que descreve modulos do sistema
    Dim Nome As String         'nome do modulo
    ''' <summary>
    ''' VariantBool makes the field marshal to unmanaged or COM code as a 2-byte VARIANT_BOOL, where
    ''' True is -1 and False is 0, instead of the 4-byte Win32 BOOL.
    ''' </summary>
    <MarshalAs(UnmanagedType.VariantBool)> Dim Opcional As Boolean   'true se nao e obrigatorio
    Dim Chave As Integer    'chave na tabela do sistema
    Dim Exec As String       'nome do exe para execucao
    <MarshalAs(UnmanagedType.VariantBool)> Dim Ticado As Boolean   'true se foi escolhido para instalar
End Structure
Friend Structure TD_Recurso
    Dim CodRecurso As String
    Dim Privilegio As String
End Structure
''' <summary>
''' The trailing '$ and '% notes mirror the classic BASIC type suffixes, where $ marks a String and
''' % marks an Integer, and they agree with the declared types.
''' </summary>
Friend Structure TD_LDRSintax       ' registro que descreve sintaxe dos comandos
    Dim Nome As String '$
    Dim Descricao As String '$
    Dim Sintaxe As String '$
    Dim Ajuda As String '$
    Dim HelpID As Integer '%
End Structure

''' <summary>
''' Six Short day counters, each limited to the range -32768 to 32767.
''' </summary>
Friend Structure TD_Jornada
    Dim Trabalhados As Short
    Dim Repousos As Short
    Dim TrabPadrao As Short
    Dim RepPadrao As Short
    Dim JorCompVtVr As Short
    Dim JorCompEfet As Short
End Structure

''' <summary>
''' DataAlt is an Object, so it can hold Nothing or any boxed value, and readers must check its type
''' before treating it as a date. The last four fields use the same names and types as the key
''' fields of TD_RegHistGrat.
''' </summary>
Friend Structure TD_RegHistSal
    Dim CodPessoa As Integer
    Dim DataAlt As Object
    Dim Cargo As Short
    Dim Denom As String
    Dim Nivel As Short
    Dim Valor As Double     'Conteudo contabil
    Dim Motivo As String
    ' a partir daqui dados do cargo
    Dim Empresa As String
    Dim Filial As Short
    Dim Matricula As Integer
    Dim Registro As Integer
End Structure

''' <summary>
''' Carries only the key fields shared with TD_RegHistSal and no data fields of its own.
''' </summary>
Friend Structure TD_RegHistGrat
    'a partir daqui campos de chaves
    Dim Empresa As String
    Dim Filial As Short
    Dim Matricula As Integer
    Dim Registro As Integer
End Structure

Friend Structure TD_QdroLotacao
    Dim iTotQP As Integer       'total de quantos permanentes
    Dim iTotQE As Integer       'total de quantos eventuais
    Dim iTotFP As Integer       'total de funcionarios permanentes
    Dim iTotFE As Integer       'total de funcionarios eventuais
End Structure
Friend Structure TD_OpcoesPSF   'Registro para guardar Opcoes do Cadastro de Parametros do sistema
    Dim IdComposicaoMatricula As Short ' 1=N°de Matr conforme Padrao de Campo - 2=ordem crescente local
End Structure

Friend Structure TD_MatrExterna        'Registro que arquiva codigos e tipos das matriculas externas
    Dim CodEmp As String
    Dim FilChave As Short
    Dim Filial As Short
    Dim Agrup As String
    Dim Cand As Short
    Dim NroMatr As Integer
    Dim CodPessoa As Integer
    Dim Nome As String
    Dim UltSituacao As String
End Structure

''' <summary>
''' In VB a Dim list with one trailing As String gives every name on that line the String type, so
''' all of these fields are Strings that default to Nothing. None of them is Boolean.
''' </summary>
Friend Structure TD_Privilegio

    Dim CadGRPS, CadProcES, CadParamES, PagDiver, CtSindPatr, TrabAvNP, Saneamen, Qualicad, Caged, ConvTrabInterm, InfEmpreg As String
    Dim Estabel, Rubrica, LOTACAO, Cargo, CarrPubl, Funcao, Horario, AmbTrab, Processo, OperPort, AdmPrelim, Admissao, TrabSVinc, AltCad, CatAfEst, AtSauOcup, CondAmbTra As String
    Dim AvPrevio, Reintegr, Desligam, TSVTermino, Remuner, RemRPPS, PagRdTrab, BenPrevid As String
    Dim AquiProd As String
    Dim ComProd As String
    Dim CtrTraAvNP, InfComplPe, ReabEvPer, Fechamento, ContrSinPT, SolicTot, CadBenPrev, GerMatrES, CadIniVinc, ExclEvento, PainelCom, CtrlGerEv, HistCodGfip, RelGPS As String

End Structure

''' <summary>
''' The monetary, quantity, percentage and hour values are Double, so sums of them carry binary
''' floating-point rounding. NrSequencialProduto is also held as a Double and not as an integer
''' type.
''' </summary>
Friend Structure TD_HmlgRubSalarias

    Dim DataCompet As Integer
    Dim TPFormacao As Short
    Dim TPSalario As Short
    Dim TipoRubrica As Short
    Dim CodEspRubr As String
    Dim CodAgrupRubr As String
    Dim CDTipoRubrica As Short
    Dim VLRubrica As Double
    Dim NrSequencialProduto As Double
    Dim VLBaseCalculo As Double
    Dim NRQuantidadeProdutos As Double
    Dim PCPercentualRubrica As Double
    Dim NRHoras As Double
    Dim CDRubricaExterna As Short
    Dim VLVerbaRescisoria As Double
    Dim CDIncidenteTributacao As String
    Dim CDIndicadorIntegracaoBaseCalculo As String
    Dim DenominacaoCodigo As String
End Structure

''' <summary>
''' Session-wide context. Because BDConexao is a reference type, copying the structure copies only
''' the reference, so every copy shares one ADODB.Connection, and closing it through any copy closes
''' it for all of them.
''' </summary>
Friend Structure TD_MITADEX
    Dim BDConexao As ADODB.Connection
    Dim BDCnxString As String
    Dim BDCnxStrRelat As String
    Dim BDClasse As Short
    Dim BDDSN As String
    Dim BDModelo As String
    ''' <summary>
    ''' A plain field, not derived from BDConexao.State, so it only reflects the connection if the
    ''' code that opens or closes the connection also updates it.
    ''' </summary>
    <MarshalAs(UnmanagedType.VariantBool)> Dim BDAberto As Boolean
    Dim CodEmpresa As String
    Dim ConfEncModulo As Short
    <MarshalAs(UnmanagedType.VariantBool)> Dim MostraTituloTBar As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim Custom As Boolean
    Dim CustomID As String
    Dim DadosPrograma As String
    Dim DiretorioRoot As String
    Dim DiretorioTemp As String
    Dim DiretorioWindows As String
    Dim Drive As String
    <MarshalAs(UnmanagedType.VariantBool)> Dim GeraTrilha As Boolean
    Dim HelpFile As String
    <MarshalAs(UnmanagedType.VariantBool)> Dim IndCandidato As Boolean
    Dim NomeEmpresa As String
    Dim NroEstacao As Short
    Dim NomeEstacao As String
    ''' <summary>
    ''' The key and count fields are 32-bit Integers, while NroModulo, NroEstacao and UsrNivel are
    ''' 16-bit Shorts.
    ''' </summary>
    Dim NroChaveModKey As Integer
    Dim NroModulo As Short
    Dim NroChaveEmpresa As Integer
    Dim NroChaveModulo As Integer
    Dim NroPessoasCadastradas As Integer
    <MarshalAs(UnmanagedType.VariantBool)> Dim PrimeiroLogin As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim SysAdmin As Boolean
    Dim TipoPessoaPadrao As String
    Dim DefaultUserName As String
    Dim UsrNome As String
    Dim UsrNivel As Short
    Dim UsrNomeNivel As String
    Dim UsrPrivilegioNivel As String
    Dim VERSAO As String
    Dim DiretorioComponentes As String
    Dim WithNolock As String
    Dim BDMetodo As Short
    Dim NroPessoasContratadas As Integer
    Dim TipoLicenca As Short
End Structure

''' <summary>
''' Day quantities are Single, which allows fractional values such as 2.5 days, with about seven
''' significant digits of precision.
''' </summary>
Friend Structure TD_HistAqs
    Dim dtIniAqs As String
    Dim dtFimAqs As String
    Dim DirMax As Single
    Dim Saldo As Single
    Dim Antecip As Single
End Structure

''' <summary>
''' Same shape as TD_HistAqs, but the period dates are Object instead of String and the Antecip
''' field is absent.
''' </summary>
Friend Structure TD_HistAqsLicPremio
    Dim dtIniAqs As Object
    Dim dtFimAqs As Object
    Dim DirMax As Single
    Dim Saldo As Single
End Structure

Friend Structure TD_HmlgCodigos
    Dim Tipo As Short
    Dim Codigo As String
    Dim Descricao As String
    Dim Sit As Short
End Structure

Friend Structure TD_HomologNetEmpregado
    Dim TagInicio As String
    Dim Informacao As String
    Dim TagFim As String
End Structure

Friend Structure TD_HomologNetEmpregadoMovim
    Dim Data As String
    Dim Motivo As String
    Dim Sit As Short
End Structure

''' <summary>
''' Eighteen positional String fields, C001 through C018, that carry no type information of their
''' own. Any conversion happens wherever the values are read.
''' </summary>
Friend Structure TD_ImpAquisProd
    Dim C001 As String
    Dim C002 As String
    Dim C003 As String
    Dim C004 As String
    Dim C005 As String
    Dim C006 As String
    Dim C007 As String
    Dim C008 As String
    Dim C009 As String
    Dim C010 As String
    Dim C011 As String
    Dim C012 As String
    Dim C013 As String
    Dim C014 As String
    Dim C015 As String
    Dim C016 As String
    Dim C017 As String
    Dim C018 As String
End Structure

''' <summary>
''' Same positional layout as TD_ImpAquisProd, with one extra field, for nineteen in total.
''' </summary>
Friend Structure TD_ImpComerProd
    Dim C001 As String
    Dim C002 As String
    Dim C003 As String
    Dim C004 As String
    Dim C005 As String
    Dim C006 As String
    Dim C007 As String
    Dim C008 As String
    Dim C009 As String
    Dim C010 As String
    Dim C011 As String
    Dim C012 As String
    Dim C013 As String
    Dim C014 As String
    Dim C015 As String
    Dim C016 As String
    Dim C017 As String
    Dim C018 As String
    Dim C019 As String
End Structure

Friend Structure TD_InfoCargo
    Dim Codigo As String
    Dim Nome As String
    Dim Grupo As String
    Dim Classe As String
    Dim Nivel As Short
    Dim tabela As String
    Dim Vigencia As Object
    Dim CodCBO As String
End Structure

Friend Structure TD_LogrCep
    Dim TpLogr As String
    Dim NoLogr As String
    Dim Bairro As String
    Dim Cidade As String
    Dim UnidFed As String
    Dim CodMun As String
End Structure

''' <summary>
''' Both flags marshal as VARIANT_BOOL and default to False.
''' </summary>
Friend Structure TD_Opcoes
    <MarshalAs(UnmanagedType.VariantBool)> Dim ProcGfipFolhaEncerrada As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim RetencaoGpsCompet As Boolean
End Structure

''' <summary>
''' Date fields are Strings here, while the day quantities (DGozo, Abono, DirEfet, DirMax, Saldo,
''' Antecip, Licenca, DirProg) are Singles, so partial days can be represented.
''' </summary>
Friend Structure TD_ParamFerias
    Dim dtIniAqs As String
    Dim dtFimAqs As String
    Dim dtIniUsu As String
    Dim dtFimUsu As String
    Dim dtRet As String
    Dim dtPag As String
    Dim dtNovoAqs As String
    Dim FMes As Single
    Dim FMesS As Single
    Dim FMesSS As Single
    Dim TemAb As Short
    Dim Tem13 As Short
    Dim DGozo As Single
    Dim Abono As Single
    Dim Periodo As Short
    Dim DirEfet As Single
    Dim DirMax As Single
    Dim Faltas As Short
    Dim DPerdidos As Short
    Dim Saldo As Single
    Dim Antecip As Single
    Dim Licenca As Single
    Dim dtIniLic As String
    Dim dtFimLic As String
    Dim TratPAQ As Short
    Dim CalcFixo As Short
    Dim DirProg As Single
End Structure

''' <summary>
''' Has the same field names and order as TD_ParamFerias, but every date is an Object. The two types
''' cannot be assigned to each other, so moving data between them means copying field by field.
''' </summary>
Friend Structure TD_ParamLicPremio
    Dim dtIniAqs As Object
    Dim dtFimAqs As Object
    Dim dtIniUsu As Object
    Dim dtFimUsu As Object
    Dim dtRet As Object
    Dim dtPag As Object
    Dim dtNovoAqs As Object
    Dim FMes As Single
    Dim FMesS As Single
    Dim FMesSS As Single
    Dim TemAb As Short
    Dim Tem13 As Short
    Dim DGozo As Single
    Dim Abono As Single
    Dim Periodo As Short
    Dim DirEfet As Single
    Dim DirMax As Single
    Dim Faltas As Short
    Dim DPerdidos As Short
    Dim Saldo As Single
    Dim Antecip As Single
    Dim Licenca As Single
    Dim dtIniLic As Object
    Dim dtFimLic As Object
    Dim TratPAQ As Short
    Dim CalcFixo As Short
    Dim DirProg As Single
End Structure

''' <summary>
''' iCodCargo is declared as a String despite its integer-style prefix, and dtTermContrato is an
''' Object while the other dates are Strings. Horario nests another structure, so it is copied by
''' value along with this record.
''' </summary>
Friend Structure TD_ParamPessoa
    Dim lCodPess As Integer
    Dim sNomePessoa As String
    Dim lNroMatr As Integer
    Dim lNroReg As Integer
    Dim iSituacao As Short
    Dim dtAdmis As String
    Dim dtIniAqs As String
    Dim dtTermContrato As Object
    Dim iNroFilial As Short
    Dim dtIniAqsLP As String
    Dim dtTCtr As String
    Dim dtTProCtr As String
    Dim iCodCargo As String
    Dim sCodSindicato As String
    Dim sCodLotacao As String
    Dim TpBenef As String
    Dim DtNasc As String
    Dim CdMObra As String
    Dim CdAgMatr As String
    Dim DtOpcao As String
    Dim Horario As TD_CargaHoraria
End Structure

''' <summary>
''' Dates are Strings. DiasAviso and the vacation and 13th-salary fractions (AvFerVenc, AvFerProp,
''' Av13Sal) are Singles, while AvInden, TServico and DiasFimCtr are Shorts.
''' </summary>
Friend Structure TD_ParamResc
    Dim dtIniAvi As String
    Dim dtFimAvi As String
    Dim DTPagto As String
    Dim dtResc As String
    Dim DiasAviso As Single
    Dim AvInden As Short
    Dim TServico As Short
    Dim AvFerVenc As Single
    Dim AvFerProp As Single
    Dim Av13Sal As Single
    Dim CausaRsc As String
    Dim DiasFimCtr As Short
    Dim CodMotivo As String
    Dim CausaFGTS As String
    Dim CausaRAIS As String
    Dim CausaCAGED As String
End Structure

''' <summary>
''' Both environment structures share CodAmbiente as the common key.
''' </summary>
Friend Structure TD_SSTAmb
    Dim CodAmbiente As String
    Dim DescrAtiv As String
End Structure

Friend Structure TD_SSTAmbCodAtiv
    Dim CodAmbiente As String
    Dim CodAtivAmb As String
End Structure

''' <summary>
''' Both registration dates are Objects, so they can be Nothing, while vDataEliminacaoRisco is a
''' String. vIntConc is a Double, and vCodFatorRisco is the same key that TD_SSTCodRiscoEpi uses.
''' </summary>
Friend Structure TD_SSTCodRisco
    Dim vCodFatorRisco As String
    Dim vDataRegistroOrig As Object
    Dim vDataRegistro As Object
    Dim vtpaval As Short
    Dim vIntConc As Double
    Dim vunMed As Short
    Dim vTecMedicao As String
    Dim vinsalubridade As String
    Dim vpericulosidade As String
    Dim vaposentEsp As String
    Dim vUtilizaEPC As Short
    Dim vhierUso As String
    Dim vUtilizaEPI As Short
    Dim vCodGrupoRisco As Short
    Dim vCodRisco As Short
    Dim vDenominacaoRisco As String
    Dim vDataEliminacaoRisco As String
End Structure

''' <summary>
''' Links one risk factor code to one equipment code. vtpEpiEpc is the only numeric field, and every
''' other value is kept as a String.
''' </summary>
Friend Structure TD_SSTCodRiscoEpi
    Dim vCodFatorRisco As String
    Dim vCodEquipamento As String
    Dim vtpEpiEpc As Short
    Dim vEficaciaEPC As String
    Dim vEficaciaEPI As String
    Dim vMedProtecao As String
    Dim vCondFuncto As String
    Dim vPrzValid As String
    Dim vPeriodicTroca As String
    Dim vHigienizacao As String
    Dim vManutencao As String
End Structure
