' Holds the values of one worker registration record as private fields. These cover
' identification, personal data, documents, addresses, contract, working hours, prior employers,
' secondments and internships. Dates, document numbers and most codes are strings, and coded
' choices are Short. Most m-prefixed data fields have an H-prefixed twin of the same type, so one
' instance can hold two full sets of values side by side. An ADODB connection and recordset sit
' next to the data, along with key-lookup flags and a return code. The two properties here touch
' only the m set: a write-only event type and a read-write generation date, both stored as given.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class o77ESOCadTrabalhador
    Implements System.IDisposable

    ' Nome do Objeto

    Const ctObj As String = "o77ESOCadTrabalhad20"

	''' <summary>
	''' Key-state flags. With no initializer, both start False when an instance is created.
	''' </summary>
	Private mChaveExiste As Boolean
	Private mBuscaChave As Boolean
    ''' <summary>
    ''' ADODB connection and recordset references start as Nothing. Any member calling through them
    ''' before they are assigned gets a NullReferenceException.
    ''' </summary>
    Private mCnx As ADODB.Connection
    Private mDset As ADODB.Recordset
	''' <summary>
	''' A Short return code that starts at 0 and can hold only -32768 to 32767. A larger Integer
	''' assigned into it overflows at run time.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' mTotalSet starts False and mOrdemSet starts at 0 until something assigns them.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' mTipoBanco is a Short like mRetorno, so it is held as a small number rather than a name.
	''' </summary>
	Private mTipoBanco As Short
    ''' <summary>
    ''' Reachable from outside only through the write-only TipoEvento property, so callers can set
    ''' it but never read it back.
    ''' </summary>
    Private mTipoEvento As Short
    ''' <summary>
    ''' The generation date and time are plain strings, so no format is enforced. Comparing two of
    ''' them compares text, so "2/1" sorts after "10/1" even when it is the earlier date.
    ''' </summary>
    Private mDataGeracao As String
    Private mHoraGeracao As String
    ''' <summary>
    ''' The company code is text while the branch number is a Short, so a branch above 32767 cannot
    ''' be stored.
    ''' </summary>
    Private mCodEmpresa As String
    Private mNroFilial As Short
    ''' <summary>
    ''' CPF and NIS are kept as strings so leading zeros survive. Stored as a number, "00123" would
    ''' become 123.
    ''' </summary>
    Private mcpfTrab As String
    Private mnisTrab As String
    ''' <summary>
    ''' The person code is an Integer, unlike most other codes in this class, which are strings.
    ''' </summary>
    Private mCodPessoa As Integer
    ''' <summary>
    ''' Its twin is spelled HmchvIdentificacao. Visual Basic ignores case, but the two names still
    ''' differ by their prefix.
    ''' </summary>
    Private mChvIdentificacao As String
    Private mmatricula As String
    ''' <summary>
    ''' Category and link type are numeric codes here, while codCateg further down is a string.
    ''' </summary>
    Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
    ''' <summary>
    ''' The start and end of the generation interval are strings. Ordering them by text only matches
    ''' date order if a year-first format is used.
    ''' </summary>
    Private mDtInicioIntervGeracao As String
    Private mDtFinalIntervGeracao As String
    Private mDtGeracao As String
    Private mIndExportacao As String
    Private mExportado As String
    Private mEvento As String
    Private mversao As String
    Private midEvento As String
    ''' <summary>
    ''' The rectification indicator is a Short and starts at 0 until assigned.
    ''' </summary>
    Private mindRetificacao As Short
    Private mnrRecibo As String
    ''' <summary>
    ''' Environment type and emission process are small numeric codes, each starting at 0.
    ''' </summary>
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String
    Private mtpInscricao As Short
    Private mnrInscricao As String
    Private mnomeTrab As String
    Private mdtAlteracao As String
    Private mdtEf As String
    Private mdscAlt As String
    Private msexo As String
    Private mracaCor As Short
    Private mestadoCivil As Short
    Private mgrauInstrucao As Short
    ''' <summary>
    ''' The birth date, like every other date in this class, is free text with no parsing or
    ''' validation.
    ''' </summary>
    Private mdtNascto As String
    Private mcodMunicipioNascto As String
    Private mufNascto As String
    Private mpaisNascto As String
    Private mpaisNacionalidade As String
    Private mnomeMae As String
    Private mnomePai As String
    Private mnrCtps As String
    Private mserieCtps As String
    Private mufCtps As String
    Private mnrRIC As String
    Private morgaoEmissorRIC As String
    Private mdtExpedicaoRIC As String
    Private mnrRG As String
    Private morgaoEmissorRG As String
    Private mdtExpedicaoRG As String
    Private mnrRNE As String
    Private morgaoEmissorRNE As String
    Private mdtExpedicaoRNE As String
    Private mnrOC As String
    Private morgaoEmissorOC As String
    Private mdtExpedicaoOC As String
    Private mdtValidadeOC As String
    Private mnrCNH As String
    Private mdtExpedicaoCNH As String
    Private mufCNH As String
    Private mdtValidadeCNH As String
    Private mdtPriHab As String
    Private mcategoriaCNH As String
    Private mtpLogradouroEndBR As String
    Private mdescLogradouroEndBR As String
    Private mnrLogradouroEndBR As String
    Private mcomplementoEndBR As String
    Private mbairroEndBR As String
    Private mcepEndBR As String
    Private mcodMunicipioEndBR As String
    Private mufEndBR As String
    Private mpaisResidenciaEndExt As String
    Private mdescLogradouroEndExt As String
    Private mnrLogradouroEndExt As String
    Private mcomplementoEndExt As String
    Private mbairroEndExt As String
    Private mnomeCidadeEndExt As String
    Private mcodPostalEndExt As String
    ''' <summary>
    ''' The date of arrival for a foreign worker is a string, while the classification beside it is
    ''' a Short code.
    ''' </summary>
    Private mdtChegadaEstrang As String
    Private mclassTrabEstrang As Short
    Private mcasadoBrEstrang As String
    Private mfilhosBrEstrang As String
    ''' <summary>
    ''' The six deficiency fields and the rehabilitation field are strings rather than Booleans.
    ''' They hold whatever text the caller supplies, and Nothing until set.
    ''' </summary>
    Private mdefMotoraInfoDefic As String
    Private mdefVisualInfoDefic As String
    Private mdefAuditivaInfoDefic As String
    Private mdefMentalInfoDefic As String
    Private mdefIntelectualInfoDefic As String
    Private mreabilitacaoInfoDefic As String
    Private mObservacaoInfoDefic As String
    Private mtrabAposentado As String
    Private mfonePrincipalContato As String
    Private mfoneAlternativoContato As String
    Private memaiPrincipalContato As String
    Private memaiAlternativoContato As String
    ''' <summary>
    ''' The regime types are Shorts. The preliminary receipt number and cadIni are strings.
    ''' </summary>
    Private mtpRegimeTrab As Short
    Private mtpRegimePrev As Short
    Private mnrRecINfPrelim As String
    Private mcadIni As String
    ''' <summary>
    ''' The admission date is a string, while admission type and indicator are Short codes that
    ''' start at 0.
    ''' </summary>
    Private mdtAdmissao As String
    Private mtpAdmissao As Short
    Private mindAdmissao As Short
    Private mindPrimeiroEmprego As String
    Private mtpRegimeJor As Short
    Private mnatAtividade As Short
    Private mmesdataBase As Short
    Private mcnpjSindCategProf As String
    ''' <summary>
    ''' The FGTS option is a Short code, but its date is a string, so a code can exist without a
    ''' date and the reverse.
    ''' </summary>
    Private moptanteFGTS As Short
    Private mdtOpcaoFGTS As String
    Private mhipLeg As Short
    Private mtpInscrAlocTemp As Short
    Private mnrInscrAlocTemp As String
    Private mcpfTrabSubstituidoTemp As String
    Private mmatricTrabSubstituidoTemp As String
    Private mindProvimEstat As Short
    Private mtpProvEstat As Short
    Private mdtNomeacaoEstat As String
    Private mdtPosseEstat As String
    Private mdtExercicioEstat As String
    Private mCodCargo As String
    Private mcodFuncao As String
    Private mcodCateg As String
    ''' <summary>
    ''' The fixed salary is a Double, a binary floating-point type. A value such as 1234.56 is
    ''' stored approximately, so summing many of them can drift by fractions of a cent.
    ''' </summary>
    Private mvlrSalFixo As Double
    Private munidSalFixo As Short
    Private mdescSalVariavel As String
    ''' <summary>
    ''' The contract type is a Short. The end date and the clause field next to it are strings.
    ''' </summary>
    Private mtpContrato As Short
    Private mdtTermino As String
    Private mclauAsseg As String
    ''' <summary>
    ''' The workplace registration type is numeric while its number is a string, so a registration
    ''' keeps any leading zeros.
    ''' </summary>
    Private mtpInscricaoLocTrab As Short
    Private mnrInscricaoLocTrab As String
    Private mtpLogradLocTrabDom As String
    Private mdscLogradLocTrabDom As String
    Private mnrLogradLocTrabDom As String
    Private mcomplementoLocTrabDom As String
    Private mbairroLocTrabDom As String
    Private mcepLocTrabDom As String
    Private mcodMunicLocTrabDom As String
    Private mufLocTrabDom As String
    Private mcpfSubstituidoDom As String
    Private mmatricAntDom As String
    Private mdtTransfDom As String
    ''' <summary>
    ''' Weekly hours are a Double, so fractional hours such as 37.5 fit. They are approximate in the
    ''' same way as the salary.
    ''' </summary>
    Private mqtdHorasTF As Double
    Private mtpJornadaTF As Short
    Private mdscTpJornadaTF As String
    ''' <summary>
    ''' Holds seven fixed-schedule codes, one per weekday from Monday to Sunday, plus one for a
    ''' variable day. All eight start as Nothing.
    ''' </summary>
    Private mcodJornadaSegTFix As String
    Private mcodJornadaTerTFix As String
    Private mcodJornadaQuaTFix As String
    Private mcodJornadaQuiTFix As String
    Private mcodJornadaSexTFix As String
    Private mcodJornadaSabTFix As String
    Private mcodJornadaDomTFix As String
    Private mcodJornadaDiaVarTFix As String
    Private mcnpjSindTrabalhador As String
    ''' <summary>
    ''' The judicial process number and the previous employer's data are all strings, including that
    ''' employer's start date.
    ''' </summary>
    Private mnrProcJudAlvJud As String
    Private mcnpjEmpregadorAnterior As String
    Private mdtInicioVinculoEmprAnterior As String
    Private mmatriculaEmpregadorAnterior As String
    Private mobservacaoEmprAnterior As String
    ''' <summary>
    ''' The leave start and dismissal dates are stored as strings.
    ''' </summary>
    Private mdtIniAfast As String
    Private mdtDeslig As String
    Private mcodCategOrigemTSVDS As String
    Private mcnpjOrigemTSVDS As String
    Private mdtAdmissaoOrigemTSVDS As String
    Private mmatricOrigemTSVDS As String
    Private mcategOrigemCedente As String
    Private mcnpjCedente As String
    Private mmatriculaCedente As String
    Private mdtAdmissaoCedente As String
    ''' <summary>
    ''' The three cedente codes are Shorts, while the cedente identifiers and admission date above
    ''' them are strings.
    ''' </summary>
    Private minfoOnusCedente As Short
    Private mtpRegTrabCedente As Short
    Private mtpRegPrevCedente As Short
    Private mnatEstagioTSVES As String
    Private mnivEstagioTSVES As String
    Private mareaAtuacaoTSVES As String
    Private mnrApoliceTSVES As String
    ''' <summary>
    ''' The internship grant is a Double, with the same approximate storage as the fixed salary.
    ''' </summary>
    Private mvlrBolsaTSVES As Double
    Private mdtPrevistoTerminoTSVES As String
    Private mcnpjInstEnsinoTSVES As String
    Private mnomeRazaoInstEnsTSVES As String
    Private mdescLogradouroInstEnsTSVES As String
    Private mnrLogradouroInstEnsTSVES As String
    Private mbairroInstEnsTSVES As String
    Private mcepInstEnsTSVES As String
    Private mcodMunicipioInstEnsTSVES As String
    Private mufInstEnsTSVES As String
    Private mcnpjAgIntTSVES As String
    Private mnomeRazaoAgIntTSVES As String
    Private mdescLogradouroAgIntTSVES As String
    Private mnrLogradouroAgIntTSVES As String
    Private mbairroAgIntTSVES As String
    Private mcepAgIntTSVES As String
    Private mcodMunicipioAgIntTSVES As String
    Private mufAgIntTSVES As String
    Private mcpfCoordenadorTSVES As String
    Private mnomeCoordenadorTSVES As String
    ''' <summary>
    ''' mnrReciboRetorno and mChaveAlteracao have no H-prefixed twin, so a second copy of them
    ''' cannot be held in the H set.
    ''' </summary>
    Private mnrReciboRetorno As String
    Private mChaveAlteracao As String
    ''' <summary>
    ''' Its H twin, HmCodMotAfast, is declared at the end of the H block rather than beside the
    ''' other twins.
    ''' </summary>
    Private mCodMotAfast As String
    ''' <summary>
    ''' The m fields from nmSoc to tmpParc were declared after the main block. Their H twins are
    ''' grouped in the block that follows rather than with the other H fields.
    ''' </summary>
    Private mnmSoc As String
    Private minfoCota As String
    Private mjustContr As String
    Private mtpInclContr As Short
    Private mtpInscrTomaServ As Short
    Private mnrInscrTomaServ As String
    Private mtpInscrAprend As Short
    Private mnrInscrAprend As String
    Private mtpPlanRP As Short
    Private mnrProcJud As String
    Private mcodCarreira As String
    Private mdtIngrCarr As String
    Private mtmpParc As String
    'Variaveis para Helper
    Private HmnmSoc As String
    ''' <summary>
    ''' H twins for the late-added fields, with the same types. The two Short fields start at 0 and
    ''' the strings start as Nothing.
    ''' </summary>
    Private HminfoCota As String
    Private HmjustContr As String
    Private HmtpInclContr As Short

    Private HmtpInscrTomaServ As Short
    Private HmnrInscrTomaServ As String
    Private HmtpInscrAprend As Short
    Private HmnrInscrAprend As String

    Private HmtpPlanRP As Short
    Private HmnrProcJud As String
    Private HmcodCarreira As String
    Private HmdtIngrCarr As String
    Private HmtmpParc As String

    'Observações 
    Private mobsContrTrab0 As String
    ''' <summary>
    ''' The contract observations are 21 separate string fields, numbered 0 to 20, rather than an
    ''' array. Changing the count means adding or removing both an m field and its H twin.
    ''' </summary>
    Private mobsContrTrab1 As String
    Private mobsContrTrab2 As String
    Private mobsContrTrab3 As String
    Private mobsContrTrab4 As String
    Private mobsContrTrab5 As String
    Private mobsContrTrab6 As String
    Private mobsContrTrab7 As String
    Private mobsContrTrab8 As String
    Private mobsContrTrab9 As String
    Private mobsContrTrab10 As String
    Private mobsContrTrab11 As String
    Private mobsContrTrab12 As String
    Private mobsContrTrab13 As String
    Private mobsContrTrab14 As String
    Private mobsContrTrab15 As String
    Private mobsContrTrab16 As String
    Private mobsContrTrab17 As String
    Private mobsContrTrab18 As String
    Private mobsContrTrab19 As String
    Private mobsContrTrab20 As String

    'variaveis Helper:
    Private HmobsContrTrab0 As String
    ''' <summary>
    ''' H twins of the 21 observation fields, declared in the same order, 0 to 20.
    ''' </summary>
    Private HmobsContrTrab1 As String
    Private HmobsContrTrab2 As String
    Private HmobsContrTrab3 As String
    Private HmobsContrTrab4 As String
    Private HmobsContrTrab5 As String
    Private HmobsContrTrab6 As String
    Private HmobsContrTrab7 As String
    Private HmobsContrTrab8 As String
    Private HmobsContrTrab9 As String
    Private HmobsContrTrab10 As String
    Private HmobsContrTrab11 As String
    Private HmobsContrTrab12 As String
    Private HmobsContrTrab13 As String
    Private HmobsContrTrab14 As String
    Private HmobsContrTrab15 As String
    Private HmobsContrTrab16 As String
    Private HmobsContrTrab17 As String
    Private HmobsContrTrab18 As String
    Private HmobsContrTrab19 As String
    Private HmobsContrTrab20 As String
    'Helper

    Private mmtvAlter As Integer
    ''' <summary>
    ''' An Integer twin of mmtvAlter. Both start at 0.
    ''' </summary>
    Private HmmtvAlter As Integer
    ' STATUS
    Private HmDataGeracao As String
    Private HmHoraGeracao As String
    Private HmCodEmpresa As String
    Private HmNroFilial As Short
    Private HmcpfTrab As String
    Private HmnisTrab As String
    Private HmCodPessoa As Integer
    Private HmchvIdentificacao As String
    Private Hmmatricula As String
    Private HmESTipoCategoria As Short
    Private HmESTipoVinculo As Short
    Private HmDtInicioIntervGeracao As String
    Private HmDtFinalIntervGeracao As String
    Private HmDtGeracao As String
    Private HmIndExportacao As String
    Private HmExportado As String
    Private HmEvento As String
    Private Hmversao As String
    Private HmidEvento As String
    Private HmindRetificacao As Short
    Private HmnrRecibo As String
    Private HmtpAmb As Short
    Private HmprocEmi As Short
    Private HmverProc As String
    Private HmtpInscricao As Short
    Private HmnrInscricao As String

    ' DADOS PESSOAL
    Private HmnomeTrab As String
    ''' <summary>
    ''' H twins of the personal data and document fields, with the same types as the m fields.
    ''' </summary>
    Private HmdtAlteracao As String
    Private HmdtEf As String
    Private HmdscAlt As String
    Private Hmsexo As String
    Private HmracaCor As Short
    Private HmestadoCivil As Short
    Private HmgrauInstrucao As Short
    Private HmdtNascto As String
    Private HmcodMunicipioNascto As String
    Private HmufNascto As String
    Private HmpaisNascto As String
    Private HmpaisNacionalidade As String
    Private HmnomeMae As String
    Private HmnomePai As String
    Private HmnrCtps As String
    Private HmserieCtps As String
    Private HmufCtps As String
    Private HmnrRIC As String
    Private HmorgaoEmissorRIC As String
    Private HmdtExpedicaoRIC As String
    Private HmnrRG As String
    Private HmorgaoEmissorRG As String
    Private HmdtExpedicaoRG As String
    Private HmnrRNE As String
    Private HmorgaoEmissorRNE As String
    Private HmdtExpedicaoRNE As String
    Private HmnrOC As String
    Private HmorgaoEmissorOC As String
    Private HmdtExpedicaoOC As String
    Private HmdtValidadeOC As String
    Private HmnrCNH As String
    Private HmdtExpedicaoCNH As String
    Private HmufCNH As String
    Private HmdtValidadeCNH As String
    Private HmdtPriHab As String
    Private HmcategoriaCNH As String
    Private HmtpLogradouroEndBR As String
    Private HmdescLogradouroEndBR As String
    Private HmnrLogradouroEndBR As String
    Private HmcomplementoEndBR As String
    Private HmbairroEndBR As String
    Private HmcepEndBR As String
    Private HmcodMunicipioEndBR As String
    Private HmufEndBR As String
    Private HmpaisResidenciaEndExt As String
    Private HmdescLogradouroEndExt As String
    Private HmnrLogradouroEndExt As String
    Private HmcomplementoEndExt As String
    Private HmbairroEndExt As String
    Private HmnomeCidadeEndExt As String
    Private HmcodPostalEndExt As String
    Private HmdtChegadaEstrang As String
    Private HmclassTrabEstrang As Short
    Private HmcasadoBrEstrang As String
    Private HmfilhosBrEstrang As String
    Private HmdefMotoraInfoDefic As String
    Private HmdefVisualInfoDefic As String
    Private HmdefAuditivaInfoDefic As String
    Private HmdefMentalInfoDefic As String
    Private HmdefIntelectualInfoDefic As String
    Private HmreabilitacaoInfoDefic As String
    Private HmObservacaoInfoDefic As String
    Private HmtrabAposentado As String
    Private HmfonePrincipalContato As String
    Private HmfoneAlternativoContato As String
    Private HmemaiPrincipalContato As String
    Private HmemaiAlternativoContato As String
    ''' <summary>
    ''' H twins of the regime, admission, contract and workplace fields, in the same order as the m
    ''' declarations.
    ''' </summary>
    Private HmtpRegimeTrab As Short
    Private HmtpRegimePrev As Short
    Private HmnrRecINfPrelim As String
    Private HmcadIni As String
    Private HmdtAdmissao As String
    Private HmtpAdmissao As Short
    Private HmindAdmissao As Short
    Private HmindPrimeiroEmprego As String
    Private HmtpRegimeJor As Short
    Private HmnatAtividade As Short
    Private HmmesdataBase As Short
    Private HmcnpjSindCategProf As String
    Private HmoptanteFGTS As Short
    Private HmdtOpcaoFGTS As String
    Private HmhipLeg As Short
    Private HmtpInscrAlocTemp As Short
    Private HmnrInscrAlocTemp As String
    Private HmcpfTrabSubstituidoTemp As String
    Private HmmatricTrabSubstituidoTemp As String
    Private HmindProvimEstat As Short
    Private HmtpProvEstat As Short
    Private HmdtNomeacaoEstat As String
    Private HmdtPosseEstat As String
    Private HmdtExercicioEstat As String
    Private HmCodCargo As String
    Private HmcodFuncao As String
    Private HmcodCateg As String
    Private HmvlrSalFixo As Double
    Private HmunidSalFixo As Short
    Private HmdescSalVariavel As String
    Private HmtpContrato As Short
    Private HmdtTermino As String
    Private HmclauAsseg As String
    Private HmtpInscricaoLocTrab As Short
    Private HmnrInscricaoLocTrab As String
    Private HmtpLogradLocTrabDom As String
    Private HmdscLogradLocTrabDom As String
    Private HmnrLogradLocTrabDom As String
    Private HmcomplementoLocTrabDom As String
    Private HmbairroLocTrabDom As String
    Private HmcepLocTrabDom As String
    Private HmcodMunicLocTrabDom As String
    Private HmufLocTrabDom As String
    Private HmcpfSubstituidoDom As String
    Private HmmatricAntDom As String
    Private HmdtTransfDom As String
    Private HmqtdHorasTF As Double
    Private HmtpJornadaTF As Short
    Private HmdscTpJornadaTF As String
    Private HmcodJornadaSegTFix As String
    Private HmcodJornadaTerTFix As String
    Private HmcodJornadaQuaTFix As String
    Private HmcodJornadaQuiTFix As String
    Private HmcodJornadaSexTFix As String
    Private HmcodJornadaSabTFix As String
    Private HmcodJornadaDomTFix As String
    Private HmcodJornadaDiaVarTFix As String
    Private HmcnpjSindTrabalhador As String
    Private HmnrProcJudAlvJud As String
    Private HmcnpjEmpregadorAnterior As String
    Private HmdtInicioVinculoEmprAnterior As String
    Private HmmatriculaEmpregadorAnterior As String
    Private HmobservacaoEmprAnterior As String
    Private HmdtIniAfast As String
    Private HmdtDeslig As String
    ''' <summary>
    ''' HmdtAsoAdm, HmnrCrmAso and HmufCrmAso have no m counterpart in this class, so the H set
    ''' holds three values the m set cannot.
    ''' </summary>
    Private HmdtAsoAdm As String
    Private HmnrCrmAso As String
    Private HmufCrmAso As String

    ''' <summary>
    ''' H twins of the origin, cedente and internship fields, with types matching the m fields.
    ''' </summary>
    Private HmcodCategOrigemTSVDS As String
    Private HmcnpjOrigemTSVDS As String
    Private HmdtAdmissaoOrigemTSVDS As String
    Private HmmatricOrigemTSVDS As String
    Private HmcategOrigemCedente As String
    Private HmcnpjCedente As String
    Private HmmatriculaCedente As String
    Private HmdtAdmissaoCedente As String
    Private HminfoOnusCedente As Short
    Private HmtpRegTrabCedente As Short
    Private HmtpRegPrevCedente As Short
    Private HmnatEstagioTSVES As String
    Private HmnivEstagioTSVES As String
    Private HmareaAtuacaoTSVES As String
    Private HmnrApoliceTSVES As String
    ''' <summary>
    ''' A Double like its m twin, so any copy between the two keeps the same approximate value
    ''' without conversion.
    ''' </summary>
    Private HmvlrBolsaTSVES As Double
    Private HmdtPrevistoTerminoTSVES As String
    Private HmcnpjInstEnsinoTSVES As String
    Private HmnomeRazaoInstEnsTSVES As String
    Private HmdescLogradouroInstEnsTSVES As String
    Private HmnrLogradouroInstEnsTSVES As String
    Private HmbairroInstEnsTSVES As String
    Private HmcepInstEnsTSVES As String
    Private HmcodMunicipioInstEnsTSVES As String
    Private HmufInstEnsTSVES As String
    Private HmcnpjAgIntTSVES As String
    Private HmnomeRazaoAgIntTSVES As String
    Private HmdescLogradouroAgIntTSVES As String
    Private HmnrLogradouroAgIntTSVES As String
    Private HmbairroAgIntTSVES As String
    Private HmcepAgIntTSVES As String
    Private HmcodMunicipioAgIntTSVES As String
    Private HmufAgIntTSVES As String
    Private HmcpfCoordenadorTSVES As String
    Private HmnomeCoordenadorTSVES As String
    Private HmCodMotAfast As String

    ''' <summary>
    ''' Write-only, so no caller can read the event type back through this class's public surface.
    ''' </summary>
    Public WriteOnly Property TipoEvento() As Short
        Set(ByVal Value As Short)
            ' Stored unchecked. Any Short, including 0 or a negative value, is accepted.
            mTipoEvento = Value
        End Set
    End Property

    ''' <summary>
    ''' The generation date is exposed for reading and writing. A reader gets exactly what was last
    ''' written, or Nothing if it was never set.
    ''' </summary>
    Public Property DataGeracao() As String
        Get
            ' Assigning to the property's own name inside Get sets its return value, so this
            ' returns the current field content unchanged.
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As String)
            ' No trimming, format check or null check is done, so an empty string or Nothing is
            ' kept as given.
            mDataGeracao = Value
        End Set
    End Property

End Class
