' Holds one worker's registration record as typed get/set properties, each reading and writing its
' own private backing field with no validation, conversion or side effect in any accessor shown.
' The properties come in two parallel sets: one named with an H prefix and backed by Hm-prefixed
' fields, and one without the prefix, backed by m-prefixed fields. Nothing here copies a value
' from one set to its twin, so the two can hold different data for the same item. Dates, codes and
' document numbers are kept as strings, small coded values as Short, and amounts and hours as
' Double, which leaves formatting, ranges and cross-field rules to the callers. With Option Strict
' Off, a caller may assign an Object, such as an ADODB field value, straight to a Short or Double
' property; the conversion happens at run time, so text like "abc" raises InvalidCastException at
' that assignment rather than failing to compile.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB


Partial Friend Class o77ESOCadTrabalhador
	Implements IDisposable


	''' <summary>
	''' First of the H-prefixed observation slots HobsContrTrab9 to HobsContrTrab20. Each slot
	''' stores one string on its own: nothing here joins, trims or limits the slots, and writing
	''' HobsContrTrab9 leaves obsContrTrab9 as it was.
	''' </summary>
	Public Property HobsContrTrab9() As String
		Get
			' Assigning to the property's own name is the Visual Basic return form, so the getter
			' hands back exactly the string the last Set stored.
			HobsContrTrab9 = HmobsContrTrab9
		End Get
		Set(ByVal Value As String)
			HmobsContrTrab9 = Value
		End Set
	End Property

	''' <summary>
	''' Same pattern as slot 9; a slot that was never set returns whatever its backing field held
	''' when the object was created.
	''' </summary>
	Public Property HobsContrTrab10() As String
		Get
			HobsContrTrab10 = HmobsContrTrab10
		End Get
		Set(ByVal Value As String)
			HmobsContrTrab10 = Value
		End Set
	End Property

	Public Property HobsContrTrab11() As String
		Get
			HobsContrTrab11 = HmobsContrTrab11
		End Get
		Set(ByVal Value As String)
			HmobsContrTrab11 = Value
		End Set
	End Property

	Public Property HobsContrTrab12() As String
		Get
			HobsContrTrab12 = HmobsContrTrab12
		End Get
		Set(ByVal Value As String)
			HmobsContrTrab12 = Value
		End Set
	End Property

	Public Property HobsContrTrab13() As String
		Get
			HobsContrTrab13 = HmobsContrTrab13
		End Get
		Set(ByVal Value As String)
			HmobsContrTrab13 = Value
		End Set
	End Property

	''' <summary>
	''' The slots are separate members rather than an array, so code that walks them must name each
	''' property in turn.
	''' </summary>
	Public Property HobsContrTrab14() As String
		Get
			HobsContrTrab14 = HmobsContrTrab14
		End Get
		Set(ByVal Value As String)
			HmobsContrTrab14 = Value
		End Set
	End Property

	Public Property HobsContrTrab15() As String
		Get
			HobsContrTrab15 = HmobsContrTrab15
		End Get
		Set(ByVal Value As String)
			HmobsContrTrab15 = Value
		End Set
	End Property

	Public Property HobsContrTrab16() As String
		Get
			HobsContrTrab16 = HmobsContrTrab16
		End Get
		Set(ByVal Value As String)
			HmobsContrTrab16 = Value
		End Set
	End Property

	Public Property HobsContrTrab17() As String
		Get
			HobsContrTrab17 = HmobsContrTrab17
		End Get
		Set(ByVal Value As String)
			HmobsContrTrab17 = Value
		End Set
	End Property

	Public Property HobsContrTrab18() As String
		Get
			HobsContrTrab18 = HmobsContrTrab18
		End Get
		Set(ByVal Value As String)
			HmobsContrTrab18 = Value
		End Set
	End Property


	''' <summary>
	''' Slots 19 and 20 follow the same rule: each is stored and returned unchanged.
	''' </summary>
	Public Property HobsContrTrab19() As String
		Get
			HobsContrTrab19 = HmobsContrTrab19
		End Get
		Set(ByVal Value As String)
			HmobsContrTrab19 = Value
		End Set
	End Property

	Public Property HobsContrTrab20() As String
		Get
			HobsContrTrab20 = HmobsContrTrab20
		End Get
		Set(ByVal Value As String)
			HmobsContrTrab20 = Value
		End Set
	End Property

	''' <summary>
	''' Short-typed code. Under Option Strict Off a string assigned here is converted before the
	''' setter runs, so "" or "abc" raises InvalidCastException and the old value stays.
	''' </summary>
	Public Property HtpInscricaoLocTrab() As Short
		Get
			HtpInscricaoLocTrab = HmtpInscricaoLocTrab
		End Get
		Set(ByVal Value As Short)
			HmtpInscricaoLocTrab = Value
		End Set
	End Property

	''' <summary>
	''' Kept as a String rather than a number, so leading zeros survive: "0012" comes back as four
	''' characters, not as 12.
	''' </summary>
	Public Property HnrInscricaoLocTrab() As String
		Get
			HnrInscricaoLocTrab = HmnrInscricaoLocTrab
		End Get
		Set(ByVal Value As String)
			HmnrInscricaoLocTrab = Value
		End Set
	End Property

	''' <summary>
	''' This property and the next seven form one H-prefixed address block. Their non-prefixed
	''' counterparts near the end of the class use separate fields, so the caller has to keep the
	''' two blocks in agreement.
	''' </summary>
	Public Property HtpLogradLocTrabDom() As String
		Get
			HtpLogradLocTrabDom = HmtpLogradLocTrabDom
		End Get
		Set(ByVal Value As String)
			HmtpLogradLocTrabDom = Value
		End Set
	End Property

	Public Property HdscLogradLocTrabDom() As String
		Get
			HdscLogradLocTrabDom = HmdscLogradLocTrabDom
		End Get
		Set(ByVal Value As String)
			HmdscLogradLocTrabDom = Value
		End Set
	End Property

	''' <summary>
	''' The street number is a String, so values such as "S/N" or "12A" are accepted as they stand.
	''' </summary>
	Public Property HnrLogradLocTrabDom() As String
		Get
			HnrLogradLocTrabDom = HmnrLogradLocTrabDom
		End Get
		Set(ByVal Value As String)
			HmnrLogradLocTrabDom = Value
		End Set
	End Property

	Public Property HcomplementoLocTrabDom() As String
		Get
			HcomplementoLocTrabDom = HmcomplementoLocTrabDom
		End Get
		Set(ByVal Value As String)
			HmcomplementoLocTrabDom = Value
		End Set
	End Property

	Public Property HbairroLocTrabDom() As String
		Get
			HbairroLocTrabDom = HmbairroLocTrabDom
		End Get
		Set(ByVal Value As String)
			HmbairroLocTrabDom = Value
		End Set
	End Property

	''' <summary>
	''' Stored exactly as given, with or without a hyphen; any code that compares or sends it must
	''' settle on one form.
	''' </summary>
	Public Property HcepLocTrabDom() As String
		Get
			HcepLocTrabDom = HmcepLocTrabDom
		End Get
		Set(ByVal Value As String)
			HmcepLocTrabDom = Value
		End Set
	End Property

	''' <summary>
	''' The municipality code is text, so any numeric check or padding belongs to whoever sets it.
	''' </summary>
	Public Property HcodMunicLocTrabDom() As String
		Get
			HcodMunicLocTrabDom = HmcodMunicLocTrabDom
		End Get
		Set(ByVal Value As String)
			HmcodMunicLocTrabDom = Value
		End Set
	End Property

	Public Property HufLocTrabDom() As String
		Get
			HufLocTrabDom = HmufLocTrabDom
		End Get
		Set(ByVal Value As String)
			HmufLocTrabDom = Value
		End Set
	End Property

	''' <summary>
	''' Double stores hours in binary floating point, so a value such as 44.1 is held approximately;
	''' round before formatting or compare with a tolerance.
	''' </summary>
	Public Property HqtdHorasTF() As Double
		Get
			HqtdHorasTF = HmqtdHorasTF
		End Get
		Set(ByVal Value As Double)
			HmqtdHorasTF = Value
		End Set
	End Property

	''' <summary>
	''' The numeric code here and the text in HdscTpJornadaTF are stored separately; changing one
	''' does not update the other.
	''' </summary>
	Public Property HtpJornadaTF() As Short
		Get
			HtpJornadaTF = HmtpJornadaTF
		End Get
		Set(ByVal Value As Short)
			HmtpJornadaTF = Value
		End Set
	End Property

	Public Property HdscTpJornadaTF() As String
		Get
			HdscTpJornadaTF = HmdscTpJornadaTF
		End Get
		Set(ByVal Value As String)
			HmdscTpJornadaTF = Value
		End Set
	End Property

	''' <summary>
	''' One code per weekday slot, plus HcodJornadaDiaVarTFix further down. Each is an independent
	''' string, so a day that is not set in a run keeps its earlier value.
	''' </summary>
	Public Property HcodJornadaSegTFix() As String
		Get
			HcodJornadaSegTFix = HmcodJornadaSegTFix
		End Get
		Set(ByVal Value As String)
			HmcodJornadaSegTFix = Value
		End Set
	End Property

	Public Property HcodJornadaTerTFix() As String
		Get
			HcodJornadaTerTFix = HmcodJornadaTerTFix
		End Get
		Set(ByVal Value As String)
			HmcodJornadaTerTFix = Value
		End Set
	End Property

	Public Property HcodJornadaQuaTFix() As String
		Get
			HcodJornadaQuaTFix = HmcodJornadaQuaTFix
		End Get
		Set(ByVal Value As String)
			HmcodJornadaQuaTFix = Value
		End Set
	End Property

	Public Property HcodJornadaQuiTFix() As String
		Get
			HcodJornadaQuiTFix = HmcodJornadaQuiTFix
		End Get
		Set(ByVal Value As String)
			HmcodJornadaQuiTFix = Value
		End Set
	End Property

	Public Property HcodJornadaSexTFix() As String
		Get
			HcodJornadaSexTFix = HmcodJornadaSexTFix
		End Get
		Set(ByVal Value As String)
			HmcodJornadaSexTFix = Value
		End Set
	End Property

	Public Property HcodJornadaSabTFix() As String
		Get
			HcodJornadaSabTFix = HmcodJornadaSabTFix
		End Get
		Set(ByVal Value As String)
			HmcodJornadaSabTFix = Value
		End Set
	End Property

	''' <summary>
	''' The last weekday slot; like the others, it is read and written without lookup or checks.
	''' </summary>
	Public Property HcodJornadaDomTFix() As String
		Get
			HcodJornadaDomTFix = HmcodJornadaDomTFix
		End Get
		Set(ByVal Value As String)
			HmcodJornadaDomTFix = Value
		End Set
	End Property

	Public Property HcodJornadaDiaVarTFix() As String
		Get
			HcodJornadaDiaVarTFix = HmcodJornadaDiaVarTFix
		End Get
		Set(ByVal Value As String)
			HmcodJornadaDiaVarTFix = Value
		End Set
	End Property

	''' <summary>
	''' The registration number is stored as text with no check-digit or length test here.
	''' </summary>
	Public Property HcnpjSindTrabalhador() As String
		Get
			HcnpjSindTrabalhador = HmcnpjSindTrabalhador
		End Get
		Set(ByVal Value As String)
			HmcnpjSindTrabalhador = Value
		End Set
	End Property

	''' <summary>
	''' A plain string; its format is whatever the caller supplies.
	''' </summary>
	Public Property HnrProcJudAlvJud() As String
		Get
			HnrProcJudAlvJud = HmnrProcJudAlvJud
		End Get
		Set(ByVal Value As String)
			HmnrProcJudAlvJud = Value
		End Set
	End Property

	''' <summary>
	''' This property and the next three describe one earlier employment link, and each is stored on
	''' its own.
	''' </summary>
	Public Property HcnpjEmpregadorAnterior() As String
		Get
			HcnpjEmpregadorAnterior = HmcnpjEmpregadorAnterior
		End Get
		Set(ByVal Value As String)
			HmcnpjEmpregadorAnterior = Value
		End Set
	End Property

	''' <summary>
	''' The date is held as a String, so its format is fixed only by the code that sets it, and
	''' comparing two such values compares text, not dates.
	''' </summary>
	Public Property HdtInicioVinculoEmprAnterior() As String
		Get
			HdtInicioVinculoEmprAnterior = HmdtInicioVinculoEmprAnterior
		End Get
		Set(ByVal Value As String)
			HmdtInicioVinculoEmprAnterior = Value
		End Set
	End Property

	''' <summary>
	''' This is a property even though its name starts with Hm. Backing fields are named Hm plus the
	''' property name without its H, which gives HmmatriculaEmpregadorAnterior.
	''' </summary>
	Public Property HmatriculaEmpregadorAnterior() As String
		Get
			HmatriculaEmpregadorAnterior = HmmatriculaEmpregadorAnterior
		End Get
		Set(ByVal Value As String)
			HmmatriculaEmpregadorAnterior = Value
		End Set
	End Property

	Public Property HobservacaoEmprAnterior() As String
		Get
			HobservacaoEmprAnterior = HmobservacaoEmprAnterior
		End Get
		Set(ByVal Value As String)
			HmobservacaoEmprAnterior = Value
		End Set
	End Property

	''' <summary>
	''' A date held as a String, with no parsing or range check.
	''' </summary>
	Public Property HdtAsoAdm() As String
		Get
			HdtAsoAdm = HmdtAsoAdm
		End Get
		Set(ByVal Value As String)
			HmdtAsoAdm = Value
		End Set
	End Property

	''' <summary>
	''' The number and its UF in HufCrmAso are two separate strings; nothing ties them together
	''' here.
	''' </summary>
	Public Property HnrCrmAso() As String
		Get
			HnrCrmAso = HmnrCrmAso
		End Get
		Set(ByVal Value As String)
			HmnrCrmAso = Value
		End Set
	End Property

	Public Property HufCrmAso() As String
		Get
			HufCrmAso = HmufCrmAso
		End Get
		Set(ByVal Value As String)
			HmufCrmAso = Value
		End Set
	End Property

	''' <summary>
	''' This property and the next three belong to one TSVDS group, each backed by its own Hm field.
	''' </summary>
	Public Property HcodCategOrigemTSVDS() As String
		Get
			HcodCategOrigemTSVDS = HmcodCategOrigemTSVDS
		End Get
		Set(ByVal Value As String)
			HmcodCategOrigemTSVDS = Value
		End Set
	End Property

	Public Property HcnpjOrigemTSVDS() As String
		Get
			HcnpjOrigemTSVDS = HmcnpjOrigemTSVDS
		End Get
		Set(ByVal Value As String)
			HmcnpjOrigemTSVDS = Value
		End Set
	End Property

	Public Property HdtAdmissaoOrigemTSVDS() As String
		Get
			HdtAdmissaoOrigemTSVDS = HmdtAdmissaoOrigemTSVDS
		End Get
		Set(ByVal Value As String)
			HmdtAdmissaoOrigemTSVDS = Value
		End Set
	End Property

	''' <summary>
	''' The same naming rule applies: the property HmatricOrigemTSVDS reads the field
	''' HmmatricOrigemTSVDS.
	''' </summary>
	Public Property HmatricOrigemTSVDS() As String
		Get
			HmatricOrigemTSVDS = HmmatricOrigemTSVDS
		End Get
		Set(ByVal Value As String)
			HmmatricOrigemTSVDS = Value
		End Set
	End Property

	''' <summary>
	''' Start of the Cedente group: four string properties, followed by three Short codes.
	''' </summary>
	Public Property HcategOrigemCedente() As String
		Get
			HcategOrigemCedente = HmcategOrigemCedente
		End Get
		Set(ByVal Value As String)
			HmcategOrigemCedente = Value
		End Set
	End Property

	Public Property HcnpjCedente() As String
		Get
			HcnpjCedente = HmcnpjCedente
		End Get
		Set(ByVal Value As String)
			HmcnpjCedente = Value
		End Set
	End Property

	''' <summary>
	''' An Hm-led property name again; its field is HmmatriculaCedente.
	''' </summary>
	Public Property HmatriculaCedente() As String
		Get
			HmatriculaCedente = HmmatriculaCedente
		End Get
		Set(ByVal Value As String)
			HmmatriculaCedente = Value
		End Set
	End Property

	Public Property HdtAdmissaoCedente() As String
		Get
			HdtAdmissaoCedente = HmdtAdmissaoCedente
		End Get
		Set(ByVal Value As String)
			HmdtAdmissaoCedente = Value
		End Set
	End Property


	''' <summary>
	''' A Short code, so a text value assigned under Option Strict Off must convert to a whole
	''' number or the assignment fails.
	''' </summary>
	Public Property HinfoOnusCedente() As Short
		Get
			HinfoOnusCedente = HminfoOnusCedente
		End Get
		Set(ByVal Value As Short)
			HminfoOnusCedente = Value
		End Set
	End Property

	''' <summary>
	''' This property and HtpRegPrevCedente below it have non-prefixed twins with their own fields.
	''' </summary>
	Public Property HtpRegTrabCedente() As Short
		Get
			HtpRegTrabCedente = HmtpRegTrabCedente
		End Get
		Set(ByVal Value As Short)
			HmtpRegTrabCedente = Value
		End Set
	End Property

	Public Property HtpRegPrevCedente() As Short
		Get
			HtpRegPrevCedente = HmtpRegPrevCedente
		End Get
		Set(ByVal Value As Short)
			HmtpRegPrevCedente = Value
		End Set
	End Property

	''' <summary>
	''' A separate member from HtpRegTrabCedente: it reads mtpRegTrabCedente, not
	''' HmtpRegTrabCedente, so a value set through one is not seen through the other.
	''' </summary>
	Public Property tpRegTrabCedente() As Short
		Get
			tpRegTrabCedente = mtpRegTrabCedente
		End Get
		Set(ByVal Value As Short)
			mtpRegTrabCedente = Value
		End Set
	End Property

	''' <summary>
	''' Independent of HtpRegPrevCedente in the same way, since it uses the field mtpRegPrevCedente.
	''' </summary>
	Public Property tpRegPrevCedente() As Short
		Get
			tpRegPrevCedente = mtpRegPrevCedente
		End Get
		Set(ByVal Value As Short)
			mtpRegPrevCedente = Value
		End Set
	End Property


	''' <summary>
	''' Start of the TSVES group: internship details, then two address blocks and a coordinator, all
	''' stored as given.
	''' </summary>
	Public Property HnatEstagioTSVES() As String
		Get
			HnatEstagioTSVES = HmnatEstagioTSVES
		End Get
		Set(ByVal Value As String)
			HmnatEstagioTSVES = Value
		End Set
	End Property

	Public Property HnivEstagioTSVES() As String
		Get
			HnivEstagioTSVES = HmnivEstagioTSVES
		End Get
		Set(ByVal Value As String)
			HmnivEstagioTSVES = Value
		End Set
	End Property

	Public Property HareaAtuacaoTSVES() As String
		Get
			HareaAtuacaoTSVES = HmareaAtuacaoTSVES
		End Get
		Set(ByVal Value As String)
			HmareaAtuacaoTSVES = Value
		End Set
	End Property

	Public Property HnrApoliceTSVES() As String
		Get
			HnrApoliceTSVES = HmnrApoliceTSVES
		End Get
		Set(ByVal Value As String)
			HmnrApoliceTSVES = Value
		End Set
	End Property


	''' <summary>
	''' An amount held as a Double, so decimal values are approximate; for example 0.1 + 0.2 does
	''' not equal 0.3 exactly, and totals should be rounded before they are shown or compared.
	''' </summary>
	Public Property HvlrBolsaTSVES() As Double
		Get
			HvlrBolsaTSVES = HmvlrBolsaTSVES
		End Get
		Set(ByVal Value As Double)
			HmvlrBolsaTSVES = Value
		End Set
	End Property

	''' <summary>
	''' A date as a String, with no check that it falls after any other date in the record.
	''' </summary>
	Public Property HdtPrevistoTerminoTSVES() As String
		Get
			HdtPrevistoTerminoTSVES = HmdtPrevistoTerminoTSVES
		End Get
		Set(ByVal Value As String)
			HmdtPrevistoTerminoTSVES = Value
		End Set
	End Property

	''' <summary>
	''' This property and the next seven make up one address block for the education institution,
	''' and each is stored on its own.
	''' </summary>
	Public Property HcnpjInstEnsinoTSVES() As String
		Get
			HcnpjInstEnsinoTSVES = HmcnpjInstEnsinoTSVES
		End Get
		Set(ByVal Value As String)
			HmcnpjInstEnsinoTSVES = Value
		End Set
	End Property

	Public Property HnomeRazaoInstEnsTSVES() As String
		Get
			HnomeRazaoInstEnsTSVES = HmnomeRazaoInstEnsTSVES
		End Get
		Set(ByVal Value As String)
			HmnomeRazaoInstEnsTSVES = Value
		End Set
	End Property

	Public Property HdescLogradouroInstEnsTSVES() As String
		Get
			HdescLogradouroInstEnsTSVES = HmdescLogradouroInstEnsTSVES
		End Get
		Set(ByVal Value As String)
			HmdescLogradouroInstEnsTSVES = Value
		End Set
	End Property

	Public Property HnrLogradouroInstEnsTSVES() As String
		Get
			HnrLogradouroInstEnsTSVES = HmnrLogradouroInstEnsTSVES
		End Get
		Set(ByVal Value As String)
			HmnrLogradouroInstEnsTSVES = Value
		End Set
	End Property

	Public Property HbairroInstEnsTSVES() As String
		Get
			HbairroInstEnsTSVES = HmbairroInstEnsTSVES
		End Get
		Set(ByVal Value As String)
			HmbairroInstEnsTSVES = Value
		End Set
	End Property

	''' <summary>
	''' The CEP is text, so leading zeros are kept.
	''' </summary>
	Public Property HcepInstEnsTSVES() As String
		Get
			HcepInstEnsTSVES = HmcepInstEnsTSVES
		End Get
		Set(ByVal Value As String)
			HmcepInstEnsTSVES = Value
		End Set
	End Property

	Public Property HcodMunicipioInstEnsTSVES() As String
		Get
			HcodMunicipioInstEnsTSVES = HmcodMunicipioInstEnsTSVES
		End Get
		Set(ByVal Value As String)
			HmcodMunicipioInstEnsTSVES = Value
		End Set
	End Property

	Public Property HufInstEnsTSVES() As String
		Get
			HufInstEnsTSVES = HmufInstEnsTSVES
		End Get
		Set(ByVal Value As String)
			HmufInstEnsTSVES = Value
		End Set
	End Property

	''' <summary>
	''' A second address block with the same layout as the institution block, for the AgInt party,
	''' and with its own fields.
	''' </summary>
	Public Property HcnpjAgIntTSVES() As String
		Get
			HcnpjAgIntTSVES = HmcnpjAgIntTSVES
		End Get
		Set(ByVal Value As String)
			HmcnpjAgIntTSVES = Value
		End Set
	End Property

	Public Property HnomeRazaoAgIntTSVES() As String
		Get
			HnomeRazaoAgIntTSVES = HmnomeRazaoAgIntTSVES
		End Get
		Set(ByVal Value As String)
			HmnomeRazaoAgIntTSVES = Value
		End Set
	End Property

	Public Property HdescLogradouroAgIntTSVES() As String
		Get
			HdescLogradouroAgIntTSVES = HmdescLogradouroAgIntTSVES
		End Get
		Set(ByVal Value As String)
			HmdescLogradouroAgIntTSVES = Value
		End Set
	End Property

	Public Property HnrLogradouroAgIntTSVES() As String
		Get
			HnrLogradouroAgIntTSVES = HmnrLogradouroAgIntTSVES
		End Get
		Set(ByVal Value As String)
			HmnrLogradouroAgIntTSVES = Value
		End Set
	End Property

	Public Property HbairroAgIntTSVES() As String
		Get
			HbairroAgIntTSVES = HmbairroAgIntTSVES
		End Get
		Set(ByVal Value As String)
			HmbairroAgIntTSVES = Value
		End Set
	End Property

	Public Property HcepAgIntTSVES() As String
		Get
			HcepAgIntTSVES = HmcepAgIntTSVES
		End Get
		Set(ByVal Value As String)
			HmcepAgIntTSVES = Value
		End Set
	End Property

	Public Property HcodMunicipioAgIntTSVES() As String
		Get
			HcodMunicipioAgIntTSVES = HmcodMunicipioAgIntTSVES
		End Get
		Set(ByVal Value As String)
			HmcodMunicipioAgIntTSVES = Value
		End Set
	End Property

	Public Property HufAgIntTSVES() As String
		Get
			HufAgIntTSVES = HmufAgIntTSVES
		End Get
		Set(ByVal Value As String)
			HmufAgIntTSVES = Value
		End Set
	End Property

	''' <summary>
	''' The CPF is held as a String with no digit check; a formatted value and a digits-only value
	''' are stored as different strings.
	''' </summary>
	Public Property HcpfCoordenadorTSVES() As String
		Get
			HcpfCoordenadorTSVES = HmcpfCoordenadorTSVES
		End Get
		Set(ByVal Value As String)
			HmcpfCoordenadorTSVES = Value
		End Set
	End Property

	Public Property HnomeCoordenadorTSVES() As String
		Get
			HnomeCoordenadorTSVES = HmnomeCoordenadorTSVES
		End Get
		Set(ByVal Value As String)
			HmnomeCoordenadorTSVES = Value
		End Set
	End Property

	''' <summary>
	''' A date string; nothing here compares it with HdtDeslig.
	''' </summary>
	Public Property HdtIniAfast() As String
		Get
			HdtIniAfast = HmdtIniAfast
		End Get
		Set(ByVal Value As String)
			HmdtIniAfast = Value
		End Set
	End Property

	''' <summary>
	''' Another date string, set and returned as it is.
	''' </summary>
	Public Property HdtDeslig() As String
		Get
			HdtDeslig = HmdtDeslig
		End Get
		Set(ByVal Value As String)
			HmdtDeslig = Value
		End Set
	End Property


	''' <summary>
	''' First of the non-prefixed set, whose fields use an m prefix: dtAlteracao reads mdtAlteracao.
	''' </summary>
	Public Property dtAlteracao() As String
		Get
			dtAlteracao = mdtAlteracao
		End Get
		Set(ByVal Value As String)
			mdtAlteracao = Value
		End Set
	End Property

	''' <summary>
	''' The same naming rule: dtEf reads mdtEf.
	''' </summary>
	Public Property dtEf() As String
		Get
			dtEf = mdtEf
		End Get
		Set(ByVal Value As String)
			mdtEf = Value
		End Set
	End Property

	Public Property dscAlt() As String
		Get
			dscAlt = mdscAlt
		End Get
		Set(ByVal Value As String)
			mdscAlt = Value
		End Set
	End Property

	''' <summary>
	''' The getter writes to lower-case sexo; Visual Basic names are case-insensitive, so this is
	''' still the property's return value, and the field read is msexo.
	''' </summary>
	Public Property Sexo() As String
		Get
			sexo = msexo
		End Get
		Set(ByVal Value As String)
			msexo = Value
		End Set
	End Property

	''' <summary>
	''' This and the next two are Short codes; the class keeps no list of allowed values.
	''' </summary>
	Public Property RacaCor() As Short
		Get
			RacaCor = mracaCor
		End Get
		Set(ByVal Value As Short)
			mracaCor = Value
		End Set
	End Property

	Public Property EstadoCivil() As Short
		Get
			EstadoCivil = mestadoCivil
		End Get
		Set(ByVal Value As Short)
			mestadoCivil = Value
		End Set
	End Property

	''' <summary>
	''' A Short with no range check, so any value from -32768 to 32767 is stored.
	''' </summary>
	Public Property grauInstrucao() As Short
		Get
			grauInstrucao = mgrauInstrucao
		End Get
		Set(ByVal Value As Short)
			mgrauInstrucao = Value
		End Set
	End Property


	''' <summary>
	''' The birth data is kept as strings: date, municipality code, UF and country, each set on its
	''' own.
	''' </summary>
	Public Property dtNascto() As String
		Get
			dtNascto = mdtNascto
		End Get
		Set(ByVal Value As String)
			mdtNascto = Value
		End Set
	End Property

	Public Property codMunicipioNascto() As String
		Get
			codMunicipioNascto = mcodMunicipioNascto
		End Get
		Set(ByVal Value As String)
			mcodMunicipioNascto = Value
		End Set
	End Property

	Public Property ufNascto() As String
		Get
			ufNascto = mufNascto
		End Get
		Set(ByVal Value As String)
			mufNascto = Value
		End Set
	End Property

	''' <summary>
	''' The country of birth and the nationality country are separate fields that may differ.
	''' </summary>
	Public Property paisNascto() As String
		Get
			paisNascto = mpaisNascto
		End Get
		Set(ByVal Value As String)
			mpaisNascto = Value
		End Set
	End Property

	Public Property paisNacionalidade() As String
		Get
			paisNacionalidade = mpaisNacionalidade
		End Get
		Set(ByVal Value As String)
			mpaisNacionalidade = Value
		End Set
	End Property

	''' <summary>
	''' The names are stored exactly as given, with no trimming or case change.
	''' </summary>
	Public Property NomeMae() As String
		Get
			NomeMae = mnomeMae
		End Get
		Set(ByVal Value As String)
			mnomeMae = Value
		End Set
	End Property

	Public Property nomePai() As String
		Get
			nomePai = mnomePai
		End Get
		Set(ByVal Value As String)
			mnomePai = Value
		End Set
	End Property

	''' <summary>
	''' The number, series and UF of this document are three independent strings.
	''' </summary>
	Public Property nrCtps() As String
		Get
			nrCtps = mnrCtps
		End Get
		Set(ByVal Value As String)
			mnrCtps = Value
		End Set
	End Property

	Public Property serieCtps() As String
		Get
			serieCtps = mserieCtps
		End Get
		Set(ByVal Value As String)
			mserieCtps = Value
		End Set
	End Property

	Public Property ufCtps() As String
		Get
			ufCtps = mufCtps
		End Get
		Set(ByVal Value As String)
			mufCtps = Value
		End Set
	End Property

	''' <summary>
	''' Each identity document below (RIC, RG, RNE, OC) has its own number, issuer and date fields,
	''' and OC also has a validity date.
	''' </summary>
	Public Property nrRIC() As String
		Get
			nrRIC = mnrRIC
		End Get
		Set(ByVal Value As String)
			mnrRIC = Value
		End Set
	End Property

	Public Property orgaoEmissorRIC() As String
		Get
			orgaoEmissorRIC = morgaoEmissorRIC
		End Get
		Set(ByVal Value As String)
			morgaoEmissorRIC = Value
		End Set
	End Property

	Public Property dtExpedicaoRIC() As String
		Get
			dtExpedicaoRIC = mdtExpedicaoRIC
		End Get
		Set(ByVal Value As String)
			mdtExpedicaoRIC = Value
		End Set
	End Property


	''' <summary>
	''' The RG group follows the same three-field pattern as RIC.
	''' </summary>
	Public Property nrRG() As String
		Get
			nrRG = mnrRG
		End Get
		Set(ByVal Value As String)
			mnrRG = Value
		End Set
	End Property

	Public Property orgaoEmissorRG() As String
		Get
			orgaoEmissorRG = morgaoEmissorRG
		End Get
		Set(ByVal Value As String)
			morgaoEmissorRG = Value
		End Set
	End Property

	Public Property dtExpedicaoRG() As String
		Get
			dtExpedicaoRG = mdtExpedicaoRG
		End Get
		Set(ByVal Value As String)
			mdtExpedicaoRG = Value
		End Set
	End Property


	''' <summary>
	''' The RNE group: number, issuer and issue date, each a string.
	''' </summary>
	Public Property nrRNE() As String
		Get
			nrRNE = mnrRNE
		End Get
		Set(ByVal Value As String)
			mnrRNE = Value
		End Set
	End Property

	Public Property orgaoEmissorRNE() As String
		Get
			orgaoEmissorRNE = morgaoEmissorRNE
		End Get
		Set(ByVal Value As String)
			morgaoEmissorRNE = Value
		End Set
	End Property

	Public Property dtExpedicaoRNE() As String
		Get
			dtExpedicaoRNE = mdtExpedicaoRNE
		End Get
		Set(ByVal Value As String)
			mdtExpedicaoRNE = Value
		End Set
	End Property


	''' <summary>
	''' The OC group adds dtValidadeOC; expiry is not checked against any date here.
	''' </summary>
	Public Property nrOC() As String
		Get
			nrOC = mnrOC
		End Get
		Set(ByVal Value As String)
			mnrOC = Value
		End Set
	End Property

	Public Property orgaoEmissorOC() As String
		Get
			orgaoEmissorOC = morgaoEmissorOC
		End Get
		Set(ByVal Value As String)
			morgaoEmissorOC = Value
		End Set
	End Property

	Public Property dtExpedicaoOC() As String
		Get
			dtExpedicaoOC = mdtExpedicaoOC
		End Get
		Set(ByVal Value As String)
			mdtExpedicaoOC = Value
		End Set
	End Property

	Public Property dtValidadeOC() As String
		Get
			dtValidadeOC = mdtValidadeOC
		End Get
		Set(ByVal Value As String)
			mdtValidadeOC = Value
		End Set
	End Property


	''' <summary>
	''' The CNH group has six string fields, and its dates (issue, validity, first licence) are not
	''' compared with one another.
	''' </summary>
	Public Property nrCNH() As String
		Get
			nrCNH = mnrCNH
		End Get
		Set(ByVal Value As String)
			mnrCNH = Value
		End Set
	End Property

	Public Property dtExpedicaoCNH() As String
		Get
			dtExpedicaoCNH = mdtExpedicaoCNH
		End Get
		Set(ByVal Value As String)
			mdtExpedicaoCNH = Value
		End Set
	End Property

	Public Property ufCNH() As String
		Get
			ufCNH = mufCNH
		End Get
		Set(ByVal Value As String)
			mufCNH = Value
		End Set
	End Property

	Public Property dtValidadeCNH() As String
		Get
			dtValidadeCNH = mdtValidadeCNH
		End Get
		Set(ByVal Value As String)
			mdtValidadeCNH = Value
		End Set
	End Property

	Public Property dtPriHab() As String
		Get
			dtPriHab = mdtPriHab
		End Get
		Set(ByVal Value As String)
			mdtPriHab = Value
		End Set
	End Property

	''' <summary>
	''' The category is free text, so combined categories are stored however the caller writes them.
	''' </summary>
	Public Property categoriaCNH() As String
		Get
			categoriaCNH = mcategoriaCNH
		End Get
		Set(ByVal Value As String)
			mcategoriaCNH = Value
		End Set
	End Property


	''' <summary>
	''' Start of the EndBR address block; it and the EndExt block below use different fields, so
	''' both may be filled at once.
	''' </summary>
	Public Property tpLogradouroEndBR() As String
		Get
			tpLogradouroEndBR = mtpLogradouroEndBR
		End Get
		Set(ByVal Value As String)
			mtpLogradouroEndBR = Value
		End Set
	End Property

	Public Property descLogradouroEndBR() As String
		Get
			descLogradouroEndBR = mdescLogradouroEndBR
		End Get
		Set(ByVal Value As String)
			mdescLogradouroEndBR = Value
		End Set
	End Property

	Public Property nrLogradouroEndBR() As String
		Get
			nrLogradouroEndBR = mnrLogradouroEndBR
		End Get
		Set(ByVal Value As String)
			mnrLogradouroEndBR = Value
		End Set
	End Property

	Public Property complementoEndBR() As String
		Get
			complementoEndBR = mcomplementoEndBR
		End Get
		Set(ByVal Value As String)
			mcomplementoEndBR = Value
		End Set
	End Property

	Public Property bairroEndBR() As String
		Get
			bairroEndBR = mbairroEndBR
		End Get
		Set(ByVal Value As String)
			mbairroEndBR = Value
		End Set
	End Property

	''' <summary>
	''' The CEP is stored as text, keeping leading zeros.
	''' </summary>
	Public Property cepEndBR() As String
		Get
			cepEndBR = mcepEndBR
		End Get
		Set(ByVal Value As String)
			mcepEndBR = Value
		End Set
	End Property

	Public Property codMunicipioEndBR() As String
		Get
			codMunicipioEndBR = mcodMunicipioEndBR
		End Get
		Set(ByVal Value As String)
			mcodMunicipioEndBR = Value
		End Set
	End Property

	Public Property ufEndBR() As String
		Get
			ufEndBR = mufEndBR
		End Get
		Set(ByVal Value As String)
			mufEndBR = Value
		End Set
	End Property

	''' <summary>
	''' Start of the EndExt block, which holds a free-text city name and postal code instead of a
	''' municipality code and UF.
	''' </summary>
	Public Property paisResidenciaEndExt() As String
		Get
			paisResidenciaEndExt = mpaisResidenciaEndExt
		End Get
		Set(ByVal Value As String)
			mpaisResidenciaEndExt = Value
		End Set
	End Property

	Public Property descLogradouroEndExt() As String
		Get
			descLogradouroEndExt = mdescLogradouroEndExt
		End Get
		Set(ByVal Value As String)
			mdescLogradouroEndExt = Value
		End Set
	End Property

	Public Property nrLogradouroEndExt() As String
		Get
			nrLogradouroEndExt = mnrLogradouroEndExt
		End Get
		Set(ByVal Value As String)
			mnrLogradouroEndExt = Value
		End Set
	End Property

	Public Property complementoEndExt() As String
		Get
			complementoEndExt = mcomplementoEndExt
		End Get
		Set(ByVal Value As String)
			mcomplementoEndExt = Value
		End Set
	End Property

	Public Property bairroEndExt() As String
		Get
			bairroEndExt = mbairroEndExt
		End Get
		Set(ByVal Value As String)
			mbairroEndExt = Value
		End Set
	End Property

	Public Property nomeCidadeEndExt() As String
		Get
			nomeCidadeEndExt = mnomeCidadeEndExt
		End Get
		Set(ByVal Value As String)
			mnomeCidadeEndExt = Value
		End Set
	End Property

	Public Property codPostalEndExt() As String
		Get
			codPostalEndExt = mcodPostalEndExt
		End Get
		Set(ByVal Value As String)
			mcodPostalEndExt = Value
		End Set
	End Property

	''' <summary>
	''' An arrival date kept as a String.
	''' </summary>
	Public Property dtChegadaEstrang() As String
		Get
			dtChegadaEstrang = mdtChegadaEstrang
		End Get
		Set(ByVal Value As String)
			mdtChegadaEstrang = Value
		End Set
	End Property

	''' <summary>
	''' A Short code; only whole numbers convert when set under Option Strict Off.
	''' </summary>
	Public Property classTrabEstrang() As Short
		Get
			classTrabEstrang = mclassTrabEstrang
		End Get
		Set(ByVal Value As Short)
			mclassTrabEstrang = Value
		End Set
	End Property

	''' <summary>
	''' Stored as a String, not a Boolean, so any text is accepted and the caller decides which
	''' values count as set.
	''' </summary>
	Public Property casadoBrEstrang() As String
		Get
			casadoBrEstrang = mcasadoBrEstrang
		End Get
		Set(ByVal Value As String)
			mcasadoBrEstrang = Value
		End Set
	End Property

	Public Property filhosBrEstrang() As String
		Get
			filhosBrEstrang = mfilhosBrEstrang
		End Get
		Set(ByVal Value As String)
			mfilhosBrEstrang = Value
		End Set
	End Property


	''' <summary>
	''' This property and the next six describe disability data; the flags are strings, and any rule
	''' that links them to ObservacaoInfoDefic lies outside these accessors.
	''' </summary>
	Public Property defMotoraInfoDefic() As String
		Get
			defMotoraInfoDefic = mdefMotoraInfoDefic
		End Get
		Set(ByVal Value As String)
			mdefMotoraInfoDefic = Value
		End Set
	End Property

	Public Property defVisualInfoDefic() As String
		Get
			defVisualInfoDefic = mdefVisualInfoDefic
		End Get
		Set(ByVal Value As String)
			mdefVisualInfoDefic = Value
		End Set
	End Property

	Public Property defAuditivaInfoDefic() As String
		Get
			defAuditivaInfoDefic = mdefAuditivaInfoDefic
		End Get
		Set(ByVal Value As String)
			mdefAuditivaInfoDefic = Value
		End Set
	End Property

	Public Property defMentalInfoDefic() As String
		Get
			defMentalInfoDefic = mdefMentalInfoDefic
		End Get
		Set(ByVal Value As String)
			mdefMentalInfoDefic = Value
		End Set
	End Property

	Public Property defIntelectualInfoDefic() As String
		Get
			defIntelectualInfoDefic = mdefIntelectualInfoDefic
		End Get
		Set(ByVal Value As String)
			mdefIntelectualInfoDefic = Value
		End Set
	End Property

	Public Property reabilitacaoInfoDefic() As String
		Get
			reabilitacaoInfoDefic = mreabilitacaoInfoDefic
		End Get
		Set(ByVal Value As String)
			mreabilitacaoInfoDefic = Value
		End Set
	End Property

	''' <summary>
	''' Free-text observation with no length limit in this class.
	''' </summary>
	Public Property ObservacaoInfoDefic() As String
		Get
			ObservacaoInfoDefic = mObservacaoInfoDefic
		End Get
		Set(ByVal Value As String)
			mObservacaoInfoDefic = Value
		End Set
	End Property


	''' <summary>
	''' A String flag, like the other indicators in this class.
	''' </summary>
	Public Property trabAposentado() As String
		Get
			trabAposentado = mtrabAposentado
		End Get
		Set(ByVal Value As String)
			mtrabAposentado = Value
		End Set
	End Property

	''' <summary>
	''' Two phone numbers and two email addresses follow, each stored without format checks.
	''' </summary>
	Public Property fonePrincipalContato() As String
		Get
			fonePrincipalContato = mfonePrincipalContato
		End Get
		Set(ByVal Value As String)
			mfonePrincipalContato = Value
		End Set
	End Property

	Public Property foneAlternativoContato() As String
		Get
			foneAlternativoContato = mfoneAlternativoContato
		End Get
		Set(ByVal Value As String)
			mfoneAlternativoContato = Value
		End Set
	End Property

	Public Property emaiPrincipalContato() As String
		Get
			emaiPrincipalContato = memaiPrincipalContato
		End Get
		Set(ByVal Value As String)
			memaiPrincipalContato = Value
		End Set
	End Property

	Public Property emaiAlternativoContato() As String
		Get
			emaiAlternativoContato = memaiAlternativoContato
		End Get
		Set(ByVal Value As String)
			memaiAlternativoContato = Value
		End Set
	End Property




	''' <summary>
	''' This and tpRegimePrev are Short codes with no link between their values here.
	''' </summary>
	Public Property tpRegimeTrab() As Short
		Get
			tpRegimeTrab = mtpRegimeTrab
		End Get
		Set(ByVal Value As Short)
			mtpRegimeTrab = Value
		End Set
	End Property

	Public Property tpRegimePrev() As Short
		Get
			tpRegimePrev = mtpRegimePrev
		End Get
		Set(ByVal Value As Short)
			mtpRegimePrev = Value
		End Set
	End Property


	''' <summary>
	''' Stored as text, so a long receipt number keeps every digit, which a numeric type might not.
	''' </summary>
	Public Property nrRecINfPrelim() As String
		Get
			nrRecINfPrelim = mnrRecINfPrelim
		End Get
		Set(ByVal Value As String)
			mnrRecINfPrelim = Value
		End Set
	End Property

	Public Property cadIni() As String
		Get
			cadIni = mcadIni
		End Get
		Set(ByVal Value As String)
			mcadIni = Value
		End Set
	End Property

	''' <summary>
	''' Integer, unlike the Short codes, so values up to 2,147,483,647 fit. Its field adds m to a
	''' name that already starts with m, which gives mmtvAlter.
	''' </summary>
	Public Property mtvAlter() As Integer
		Get
			mtvAlter = mmtvAlter
		End Get
		Set(ByVal Value As Integer)
			mmtvAlter = Value
		End Set
	End Property

	''' <summary>
	''' The admission date is a String; nothing here checks it against dtTermino or dtOpcaoFGTS.
	''' </summary>
	Public Property DtAdmissao() As String
		Get
			DtAdmissao = mdtAdmissao
		End Get
		Set(ByVal Value As String)
			mdtAdmissao = Value
		End Set
	End Property

	''' <summary>
	''' This and indAdmissao are separate Short codes.
	''' </summary>
	Public Property tpAdmissao() As Short
		Get
			tpAdmissao = mtpAdmissao
		End Get
		Set(ByVal Value As Short)
			mtpAdmissao = Value
		End Set
	End Property


	Public Property indAdmissao() As Short
		Get
			indAdmissao = mindAdmissao
		End Get
		Set(ByVal Value As Short)
			mindAdmissao = Value
		End Set
	End Property

	''' <summary>
	''' A String indicator, not a Boolean.
	''' </summary>
	Public Property indPrimeiroEmprego() As String
		Get
			indPrimeiroEmprego = mindPrimeiroEmprego
		End Get
		Set(ByVal Value As String)
			mindPrimeiroEmprego = Value
		End Set
	End Property


	Public Property tpRegimeJor() As Short
		Get
			tpRegimeJor = mtpRegimeJor
		End Get
		Set(ByVal Value As Short)
			mtpRegimeJor = Value
		End Set
	End Property


	Public Property natAtividade() As Short
		Get
			natAtividade = mnatAtividade
		End Get
		Set(ByVal Value As Short)
			mnatAtividade = Value
		End Set
	End Property

	''' <summary>
	''' A Short with no 1 to 12 or other range check.
	''' </summary>
	Public Property mesdataBase() As Short
		Get
			mesdataBase = mmesdataBase
		End Get
		Set(ByVal Value As Short)
			mmesdataBase = Value
		End Set
	End Property

	Public Property cnpjSindCategProf() As String
		Get
			cnpjSindCategProf = mcnpjSindCategProf
		End Get
		Set(ByVal Value As String)
			mcnpjSindCategProf = Value
		End Set
	End Property

	''' <summary>
	''' The Short indicator and the dtOpcaoFGTS date string are stored on their own; setting one
	''' does not clear or require the other.
	''' </summary>
	Public Property optanteFGTS() As Short
		Get
			optanteFGTS = moptanteFGTS
		End Get
		Set(ByVal Value As Short)
			moptanteFGTS = Value
		End Set
	End Property

	Public Property dtOpcaoFGTS() As String
		Get
			dtOpcaoFGTS = mdtOpcaoFGTS
		End Get
		Set(ByVal Value As String)
			mdtOpcaoFGTS = Value
		End Set
	End Property

	''' <summary>
	''' A Short code, stored as given.
	''' </summary>
	Public Property hipLeg() As Short
		Get
			hipLeg = mhipLeg
		End Get
		Set(ByVal Value As Short)
			mhipLeg = Value
		End Set
	End Property


	''' <summary>
	''' This property and the next three describe AlocTemp and a substituted worker; the CPF and
	''' registration stay strings.
	''' </summary>
	Public Property tpInscrAlocTemp() As Short
		Get
			tpInscrAlocTemp = mtpInscrAlocTemp
		End Get
		Set(ByVal Value As Short)
			mtpInscrAlocTemp = Value
		End Set
	End Property

	Public Property nrInscrAlocTemp() As String
		Get
			nrInscrAlocTemp = mnrInscrAlocTemp
		End Get
		Set(ByVal Value As String)
			mnrInscrAlocTemp = Value
		End Set
	End Property

	Public Property cpfTrabSubstituidoTemp() As String
		Get
			cpfTrabSubstituidoTemp = mcpfTrabSubstituidoTemp
		End Get
		Set(ByVal Value As String)
			mcpfTrabSubstituidoTemp = Value
		End Set
	End Property

	Public Property matricTrabSubstituidoTemp() As String
		Get
			matricTrabSubstituidoTemp = mmatricTrabSubstituidoTemp
		End Get
		Set(ByVal Value As String)
			mmatricTrabSubstituidoTemp = Value
		End Set
	End Property

	''' <summary>
	''' Start of the Estat group: two Short codes and three date strings that are never checked
	''' against each other for order.
	''' </summary>
	Public Property indProvimEstat() As Short
		Get
			indProvimEstat = mindProvimEstat
		End Get
		Set(ByVal Value As Short)
			mindProvimEstat = Value
		End Set
	End Property

	Public Property tpProvEstat() As Short
		Get
			tpProvEstat = mtpProvEstat
		End Get
		Set(ByVal Value As Short)
			mtpProvEstat = Value
		End Set
	End Property

	Public Property dtNomeacaoEstat() As String
		Get
			dtNomeacaoEstat = mdtNomeacaoEstat
		End Get
		Set(ByVal Value As String)
			mdtNomeacaoEstat = Value
		End Set
	End Property

	Public Property dtPosseEstat() As String
		Get
			dtPosseEstat = mdtPosseEstat
		End Get
		Set(ByVal Value As String)
			mdtPosseEstat = Value
		End Set
	End Property

	Public Property dtExercicioEstat() As String
		Get
			dtExercicioEstat = mdtExercicioEstat
		End Get
		Set(ByVal Value As String)
			mdtExercicioEstat = Value
		End Set
	End Property


	''' <summary>
	''' Cargo and function codes are strings, so codes with leading zeros or letters are kept.
	''' </summary>
	Public Property CodCargo() As String
		Get
			CodCargo = mCodCargo
		End Get
		Set(ByVal Value As String)
			mCodCargo = Value
		End Set
	End Property

	''' <summary>
	''' The getter assigns to codFuncao and the setter to mcodFuncao; case-insensitivity makes
	''' codFuncao the same name as CodFuncao.
	''' </summary>
	Public Property CodFuncao() As String
		Get
			codFuncao = mcodFuncao
		End Get
		Set(ByVal Value As String)
			mcodFuncao = Value
		End Set
	End Property

	Public Property codCateg() As String
		Get
			codCateg = mcodCateg
		End Get
		Set(ByVal Value As String)
			mcodCateg = Value
		End Set
	End Property

	''' <summary>
	''' The amount and its unit code in unidSalFixo are stored separately, and vlrSalFixo is never
	''' scaled by the unit here. Being a Double, 1500.10 is held approximately.
	''' </summary>
	Public Property vlrSalFixo() As Double
		Get
			vlrSalFixo = mvlrSalFixo
		End Get
		Set(ByVal Value As Double)
			mvlrSalFixo = Value
		End Set
	End Property

	Public Property unidSalFixo() As Short
		Get
			unidSalFixo = munidSalFixo
		End Get
		Set(ByVal Value As Short)
			munidSalFixo = Value
		End Set
	End Property

	Public Property descSalVariavel() As String
		Get
			descSalVariavel = mdescSalVariavel
		End Get
		Set(ByVal Value As String)
			mdescSalVariavel = Value
		End Set
	End Property

	''' <summary>
	''' A Short code; dtTermino is not required or cleared because of its value.
	''' </summary>
	Public Property TpContrato() As Short
		Get
			TpContrato = mtpContrato
		End Get
		Set(ByVal Value As Short)
			mtpContrato = Value
		End Set
	End Property

	Public Property dtTermino() As String
		Get
			dtTermino = mdtTermino
		End Get
		Set(ByVal Value As String)
			mdtTermino = Value
		End Set
	End Property


	''' <summary>
	''' A String, stored without interpretation.
	''' </summary>
	Public Property clauAsseg() As String
		Get
			clauAsseg = mclauAsseg
		End Get
		Set(ByVal Value As String)
			mclauAsseg = Value
		End Set
	End Property

	''' <summary>
	''' Non-prefixed observation slots run from obsContrTrab0 to obsContrTrab20, which makes 21
	''' independent strings; slots 9 to 20 have H-prefixed twins with separate fields.
	''' </summary>
	Public Property obsContrTrab0() As String
		Get
			obsContrTrab0 = mobsContrTrab0
		End Get
		Set(ByVal Value As String)
			mobsContrTrab0 = Value
		End Set
	End Property

	Public Property obsContrTrab1() As String
		Get
			obsContrTrab1 = mobsContrTrab1
		End Get
		Set(ByVal Value As String)
			mobsContrTrab1 = Value
		End Set
	End Property

	Public Property obsContrTrab2() As String
		Get
			obsContrTrab2 = mobsContrTrab2
		End Get
		Set(ByVal Value As String)
			mobsContrTrab2 = Value
		End Set
	End Property

	Public Property obsContrTrab3() As String
		Get
			obsContrTrab3 = mobsContrTrab3
		End Get
		Set(ByVal Value As String)
			mobsContrTrab3 = Value
		End Set
	End Property

	Public Property obsContrTrab4() As String
		Get
			obsContrTrab4 = mobsContrTrab4
		End Get
		Set(ByVal Value As String)
			mobsContrTrab4 = Value
		End Set
	End Property

	Public Property obsContrTrab5() As String
		Get
			obsContrTrab5 = mobsContrTrab5
		End Get
		Set(ByVal Value As String)
			mobsContrTrab5 = Value
		End Set
	End Property

	Public Property obsContrTrab6() As String
		Get
			obsContrTrab6 = mobsContrTrab6
		End Get
		Set(ByVal Value As String)
			mobsContrTrab6 = Value
		End Set
	End Property

	Public Property obsContrTrab7() As String
		Get
			obsContrTrab7 = mobsContrTrab7
		End Get
		Set(ByVal Value As String)
			mobsContrTrab7 = Value
		End Set
	End Property

	Public Property obsContrTrab8() As String
		Get
			obsContrTrab8 = mobsContrTrab8
		End Get
		Set(ByVal Value As String)
			mobsContrTrab8 = Value
		End Set
	End Property

	Public Property obsContrTrab9() As String
		Get
			obsContrTrab9 = mobsContrTrab9
		End Get
		Set(ByVal Value As String)
			mobsContrTrab9 = Value
		End Set
	End Property

	Public Property obsContrTrab10() As String
		Get
			obsContrTrab10 = mobsContrTrab10
		End Get
		Set(ByVal Value As String)
			mobsContrTrab10 = Value
		End Set
	End Property

	Public Property obsContrTrab11() As String
		Get
			obsContrTrab11 = mobsContrTrab11
		End Get
		Set(ByVal Value As String)
			mobsContrTrab11 = Value
		End Set
	End Property

	Public Property obsContrTrab12() As String
		Get
			obsContrTrab12 = mobsContrTrab12
		End Get
		Set(ByVal Value As String)
			mobsContrTrab12 = Value
		End Set
	End Property


	''' <summary>
	''' The same pattern as slot 12: obsContrTrab13 reads mobsContrTrab13.
	''' </summary>
	Public Property obsContrTrab13() As String
		Get
			obsContrTrab13 = mobsContrTrab13
		End Get
		Set(ByVal Value As String)
			mobsContrTrab13 = Value
		End Set
	End Property

	Public Property obsContrTrab14() As String
		Get
			obsContrTrab14 = mobsContrTrab14
		End Get
		Set(ByVal Value As String)
			mobsContrTrab14 = Value
		End Set
	End Property

	Public Property obsContrTrab15() As String
		Get
			obsContrTrab15 = mobsContrTrab15
		End Get
		Set(ByVal Value As String)
			mobsContrTrab15 = Value
		End Set
	End Property

	Public Property obsContrTrab16() As String
		Get
			obsContrTrab16 = mobsContrTrab16
		End Get
		Set(ByVal Value As String)
			mobsContrTrab16 = Value
		End Set
	End Property

	Public Property obsContrTrab17() As String
		Get
			obsContrTrab17 = mobsContrTrab17
		End Get
		Set(ByVal Value As String)
			mobsContrTrab17 = Value
		End Set
	End Property

	Public Property obsContrTrab18() As String
		Get
			obsContrTrab18 = mobsContrTrab18
		End Get
		Set(ByVal Value As String)
			mobsContrTrab18 = Value
		End Set
	End Property
	''' <summary>
	''' Slot 19; its H-prefixed twin HobsContrTrab19 keeps a separate value.
	''' </summary>
	Public Property obsContrTrab19() As String
		Get
			obsContrTrab19 = mobsContrTrab19
		End Get
		Set(ByVal Value As String)
			mobsContrTrab19 = Value
		End Set
	End Property
	''' <summary>
	''' The last numbered slot, stored and returned as given.
	''' </summary>
	Public Property obsContrTrab20() As String
		Get
			obsContrTrab20 = mobsContrTrab20
		End Get
		Set(ByVal Value As String)
			mobsContrTrab20 = Value
		End Set
	End Property

	''' <summary>
	''' The non-prefixed twin of HtpInscricaoLocTrab, with its own field mtpInscricaoLocTrab; the
	''' two can differ.
	''' </summary>
	Public Property tpInscricaoLocTrab() As Short
		Get
			tpInscricaoLocTrab = mtpInscricaoLocTrab
		End Get
		Set(ByVal Value As Short)
			mtpInscricaoLocTrab = Value
		End Set
	End Property

	''' <summary>
	''' Kept as text like its H twin, so leading zeros survive.
	''' </summary>
	Public Property nrInscricaoLocTrab() As String
		Get
			nrInscricaoLocTrab = mnrInscricaoLocTrab
		End Get
		Set(ByVal Value As String)
			mnrInscricaoLocTrab = Value
		End Set
	End Property

	''' <summary>
	''' Start of the non-prefixed LocTrabDom address block, the counterpart of the H block near the
	''' top, with separate fields.
	''' </summary>
	Public Property tpLogradLocTrabDom() As String
		Get
			tpLogradLocTrabDom = mtpLogradLocTrabDom
		End Get
		Set(ByVal Value As String)
			mtpLogradLocTrabDom = Value
		End Set
	End Property

	Public Property dscLogradLocTrabDom() As String
		Get
			dscLogradLocTrabDom = mdscLogradLocTrabDom
		End Get
		Set(ByVal Value As String)
			mdscLogradLocTrabDom = Value
		End Set
	End Property

	Public Property nrLogradLocTrabDom() As String
		Get
			nrLogradLocTrabDom = mnrLogradLocTrabDom
		End Get
		Set(ByVal Value As String)
			mnrLogradLocTrabDom = Value
		End Set
	End Property

	Public Property complementoLocTrabDom() As String
		Get
			complementoLocTrabDom = mcomplementoLocTrabDom
		End Get
		Set(ByVal Value As String)
			mcomplementoLocTrabDom = Value
		End Set
	End Property

	Public Property bairroLocTrabDom() As String
		Get
			bairroLocTrabDom = mbairroLocTrabDom
		End Get
		Set(ByVal Value As String)
			mbairroLocTrabDom = Value
		End Set
	End Property

	''' <summary>
	''' The CEP string, stored unchanged.
	''' </summary>
	Public Property cepLocTrabDom() As String
		Get
			cepLocTrabDom = mcepLocTrabDom
		End Get
		Set(ByVal Value As String)
			mcepLocTrabDom = Value
		End Set
	End Property

	''' <summary>
	''' The municipality code as text; it has no link to HcodMunicLocTrabDom.
	''' </summary>
	Public Property codMunicLocTrabDom() As String
		Get
			codMunicLocTrabDom = mcodMunicLocTrabDom
		End Get
		Set(ByVal Value As String)
			mcodMunicLocTrabDom = Value
		End Set
	End Property


End Class
