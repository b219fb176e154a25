' Keeps one worker record as a long run of read/write properties, each a straight pass-through to
' a single private backing field, with no computation or side effect between caller and field. The
' members fall into an H-prefixed group at the top and an unprefixed group below, and a read
' returns only what was last written through that same property. No call order is required, so any
' property may be written or read at any time and in any sequence. The declared type fixes what
' each field holds: Short for small whole-number codes, Double for amounts, String for text and
' identifiers, and Object for most dt-prefixed members.
Imports System.Xml
Imports VB = Microsoft.VisualBasic
Imports ADODB

Partial Friend Class o77ESOCadTrabalhador20
    Implements IDisposable


#Region "Propriedades Adicionais"
    ' ====    Campos adicionados no e-Social

    ' Schema XML: TSAdmPrelim - INCLUSÃO / ALTERAÇÃO

    ' SchemaXML TrabSemVinculo - INCLUSÃO
    ''' <summary>
    ''' Each H property reads and writes only its own Hm field. Most of them share a name with an
    ''' unprefixed property further down, for example HtpJornadaTF and tpJornadaTF, or HcnpjCedente
    ''' and cnpjCedente. Each side has its own backing field, and nothing in this class copies one
    ''' into the other. A value set through one side therefore reads back as Nothing or 0 through
    ''' the other. Code that fills one set and reads the other gets defaults, not the data. The Hm
    ''' fields start out like any VB field: 0 for Short and Double, Nothing for String and Object.
    ''' </summary>
    Public Property HtpJornadaTF() As Short
        Get
            ' Reading a Short never fails and never yields Nothing. A caller therefore cannot tell
            ' a field that was never written from one explicitly written with 0, and if that
            ' difference matters it has to be tracked outside this property.
            HtpJornadaTF = HmtpJornadaTF
        End Get
        Set(ByVal vNewValue As Short)
            ' Writes HmtpJornadaTF only. tpJornadaTF keeps its own value.
            HmtpJornadaTF = vNewValue
        End Set
    End Property
    Public Property HdscTpJornadaTF() As String
        Get
            ' A String field holds Nothing until it is first written, so calling an instance
            ' method on the result, such as Trim or Length, raises NullReferenceException. Len
            ' from Microsoft.VisualBasic returns 0 for Nothing instead of throwing.
            HdscTpJornadaTF = HmdscTpJornadaTF
        End Get
        Set(ByVal vNewValue As String)
            HmdscTpJornadaTF = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' The eight HcodJornada...TFix properties through HcodJornadaDiaVarTFix are separate members,
    ''' not an indexed list. Code that walks the days must name each property in turn, because there
    ''' is no day number here to index by.
    ''' </summary>
    Public Property HcodJornadaSegTFix() As String
        Get
            HcodJornadaSegTFix = HmcodJornadaSegTFix
        End Get
        Set(ByVal vNewValue As String)
            ' Each day's code is stored exactly as passed. Nothing checks that it matches any
            ' other field, and the same value may be written to several days with no duplicate
            ' rule.
            HmcodJornadaSegTFix = vNewValue
        End Set
    End Property
    Public Property HcodJornadaTerTFix() As String
        Get
            HcodJornadaTerTFix = HmcodJornadaTerTFix
        End Get
        Set(ByVal vNewValue As String)
            HmcodJornadaTerTFix = vNewValue
        End Set
    End Property
    Public Property HcodJornadaQuaTFix() As String
        Get
            HcodJornadaQuaTFix = HmcodJornadaQuaTFix
        End Get
        Set(ByVal vNewValue As String)
            HmcodJornadaQuaTFix = vNewValue
        End Set
    End Property
    Public Property HcodJornadaQuiTFix() As String
        Get
            HcodJornadaQuiTFix = HmcodJornadaQuiTFix
        End Get
        Set(ByVal vNewValue As String)
            HmcodJornadaQuiTFix = vNewValue
        End Set
    End Property
    Public Property HcodJornadaSexTFix() As String
        Get
            HcodJornadaSexTFix = HmcodJornadaSexTFix
        End Get
        Set(ByVal vNewValue As String)
            HmcodJornadaSexTFix = vNewValue
        End Set
    End Property
    Public Property HcodJornadaSabTFix() As String
        Get
            HcodJornadaSabTFix = HmcodJornadaSabTFix
        End Get
        Set(ByVal vNewValue As String)
            HmcodJornadaSabTFix = vNewValue
        End Set
    End Property
    Public Property HcodJornadaDomTFix() As String
        Get
            HcodJornadaDomTFix = HmcodJornadaDomTFix
        End Get
        Set(ByVal vNewValue As String)
            HmcodJornadaDomTFix = vNewValue
        End Set
    End Property
    Public Property HcodJornadaDiaVarTFix() As String
        Get
            HcodJornadaDiaVarTFix = HmcodJornadaDiaVarTFix
        End Get
        Set(ByVal vNewValue As String)
            HmcodJornadaDiaVarTFix = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' As text, no digit count is enforced. A value of any length, with or without punctuation, is
    ''' kept character for character, so any formatting or stripping has to happen before the setter
    ''' or after the getter.
    ''' </summary>
    Public Property HcnpjSindTrabalhador() As String
        Get
            HcnpjSindTrabalhador = HmcnpjSindTrabalhador
        End Get
        Set(ByVal vNewValue As String)
            HmcnpjSindTrabalhador = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Separators the caller includes stay in place, and = compares exact characters. A formatted
    ''' and an unformatted form of the same number therefore do not compare equal.
    ''' </summary>
    Public Property HnrProcJudAlvJud() As String
        Get
            HnrProcJudAlvJud = HmnrProcJudAlvJud
        End Get
        Set(ByVal vNewValue As String)
            HmnrProcJudAlvJud = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' HcnpjEmpregadorAnterior, HdtInicioVinculoEmprAnterior, HmatriculaEmpregadorAnterior and
    ''' HobservacaoEmprAnterior are four unlinked slots. Writing some of them and leaving the rest
    ''' unset gives a partial set that nothing in this class detects.
    ''' </summary>
    Public Property HcnpjEmpregadorAnterior() As String
        Get
            HcnpjEmpregadorAnterior = HmcnpjEmpregadorAnterior
        End Get
        Set(ByVal vNewValue As String)
            HmcnpjEmpregadorAnterior = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' An Object property accepts a Date, a String, DBNull or Nothing alike and keeps whatever
    ''' arrives. Test with TypeOf ... Is Date or IsDate before converting, because the stored
    ''' runtime type depends entirely on the caller.
    ''' </summary>
    Public Property HdtInicioVinculoEmprAnterior() As Object
        Get
            HdtInicioVinculoEmprAnterior = HmdtInicioVinculoEmprAnterior
        End Get
        Set(ByVal vNewValue As Object)
            ' A Date written here is boxed, and boxing copies it. Later changes to the caller's
            ' Date variable do not reach the stored value.
            HmdtInicioVinculoEmprAnterior = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' The property is HmatriculaEmpregadorAnterior and its field is HmmatriculaEmpregadorAnterior.
    ''' The names differ by a single "m", so an edit can easily land on the wrong one.
    ''' </summary>
    Public Property HmatriculaEmpregadorAnterior() As String
        Get
            HmatriculaEmpregadorAnterior = HmmatriculaEmpregadorAnterior
        End Get
        Set(ByVal vNewValue As String)
            HmmatriculaEmpregadorAnterior = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Free text of any length, including line breaks, is kept. Nothing here limits size or
    ''' content.
    ''' </summary>
    Public Property HobservacaoEmprAnterior() As String
        Get
            HobservacaoEmprAnterior = HmobservacaoEmprAnterior
        End Get
        Set(ByVal vNewValue As String)
            HmobservacaoEmprAnterior = vNewValue
        End Set
    End Property
    Public Property HdtAsoAdm() As Object
        Get
            ' Under Option Strict Off, CDate applied to this value while it is Nothing returns the
            ' default Date instead of raising an error. An unset date can therefore pass silently
            ' into date arithmetic as the earliest possible Date, so test for Nothing first.
            HdtAsoAdm = HmdtAsoAdm
        End Get
        Set(ByVal vNewValue As Object)
            HmdtAsoAdm = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' HnrCrmAso and HufCrmAso belong together by name only. Each is written on its own, and
    ''' neither setter checks that the other holds a value.
    ''' </summary>
    Public Property HnrCrmAso() As String
        Get
            HnrCrmAso = HmnrCrmAso
        End Get
        Set(ByVal vNewValue As String)
            HmnrCrmAso = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Stored at whatever length the caller passes, with no change of case. Under the default
    ''' Option Compare Binary, = treats "ab" and "AB" as different values.
    ''' </summary>
    Public Property HufCrmAso() As String
        Get
            HufCrmAso = HmufCrmAso
        End Get
        Set(ByVal vNewValue As String)
            HmufCrmAso = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Codes such as HcodCategOrigemTSVDS are held as String, not Short, so a leading zero
    ''' survives. For example "0101" stays four characters, while a Short would hold 101.
    ''' </summary>
    Public Property HcodCategOrigemTSVDS() As String
        Get
            HcodCategOrigemTSVDS = HmcodCategOrigemTSVDS
        End Get
        Set(ByVal vNewValue As String)
            HmcodCategOrigemTSVDS = vNewValue
        End Set
    End Property
    Public Property HcnpjOrigemTSVDS() As String
        Get
            HcnpjOrigemTSVDS = HmcnpjOrigemTSVDS
        End Get
        Set(ByVal vNewValue As String)
            HmcnpjOrigemTSVDS = vNewValue
        End Set
    End Property
    Public Property HdtAdmissaoOrigemTSVDS() As Object
        Get
            HdtAdmissaoOrigemTSVDS = HmdtAdmissaoOrigemTSVDS
        End Get
        Set(ByVal vNewValue As Object)
            HmdtAdmissaoOrigemTSVDS = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' The property HmatricOrigemTSVDS and its field HmmatricOrigemTSVDS differ by one "m" only.
    ''' </summary>
    Public Property HmatricOrigemTSVDS() As String
        Get
            HmatricOrigemTSVDS = HmmatricOrigemTSVDS
        End Get
        Set(ByVal vNewValue As String)
            HmmatricOrigemTSVDS = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' HcategOrigemCedente is stored as text while HinfoOnusCedente below is a Short, so this one
    ''' group mixes both kinds of storage. Any conversion between them is left to the caller.
    ''' </summary>
    Public Property HcategOrigemCedente() As String
        Get
            HcategOrigemCedente = HmcategOrigemCedente
        End Get
        Set(ByVal vNewValue As String)
            HmcategOrigemCedente = vNewValue
        End Set
    End Property
    Public Property HcnpjCedente() As String
        Get
            HcnpjCedente = HmcnpjCedente
        End Get
        Set(ByVal vNewValue As String)
            HmcnpjCedente = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' The property HmatriculaCedente and its field HmmatriculaCedente differ by one "m" only.
    ''' </summary>
    Public Property HmatriculaCedente() As String
        Get
            HmatriculaCedente = HmmatriculaCedente
        End Get
        Set(ByVal vNewValue As String)
            HmmatriculaCedente = vNewValue
        End Set
    End Property
    Public Property HdtAdmissaoCedente() As Object
        Get
            HdtAdmissaoCedente = HmdtAdmissaoCedente
        End Get
        Set(ByVal vNewValue As Object)
            HmdtAdmissaoCedente = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' A Short holds -32768 to 32767. Under Option Strict Off, an Integer argument outside that
    ''' range, such as 40000, throws OverflowException during the implicit conversion, before the
    ''' setter runs, and the previous value stays in place.
    ''' </summary>
    Public Property HinfoOnusCedente() As Short
        Get
            HinfoOnusCedente = HminfoOnusCedente
        End Get
        Set(ByVal vNewValue As Short)
            HminfoOnusCedente = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' HnatEstagioTSVES and HnivEstagioTSVES keep codes as String, so numeric-looking values are
    ''' compared as text. For example "2" and "02" are different.
    ''' </summary>
    Public Property HnatEstagioTSVES() As String
        Get
            HnatEstagioTSVES = HmnatEstagioTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmnatEstagioTSVES = vNewValue
        End Set
    End Property
    Public Property HnivEstagioTSVES() As String
        Get
            HnivEstagioTSVES = HmnivEstagioTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmnivEstagioTSVES = vNewValue
        End Set
    End Property
    Public Property HareaAtuacaoTSVES() As String
        Get
            HareaAtuacaoTSVES = HmareaAtuacaoTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmareaAtuacaoTSVES = vNewValue
        End Set
    End Property
    Public Property HnrApoliceTSVES() As String
        Get
            HnrApoliceTSVES = HmnrApoliceTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmnrApoliceTSVES = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Double is binary floating point. Writing 0.1 + 0.2 stores 0.30000000000000004, so comparing
    ''' the result with = against 0.3 gives False. Compare within a tolerance, or round first.
    ''' </summary>
    Public Property HvlrBolsaTSVES() As Double
        Get
            HvlrBolsaTSVES = HmvlrBolsaTSVES
        End Get
        Set(ByVal vNewValue As Double)
            HmvlrBolsaTSVES = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Writes are not validated against other members. A predicted end date earlier than any start
    ''' date held elsewhere in this class is accepted, so any ordering rule has to be checked by the
    ''' caller.
    ''' </summary>
    Public Property HdtPrevistoTerminoTSVES() As Object
        Get
            HdtPrevistoTerminoTSVES = HmdtPrevistoTerminoTSVES
        End Get
        Set(ByVal vNewValue As Object)
            HmdtPrevistoTerminoTSVES = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' From here through HnomeCoordenadorTSVES the properties exist only in the H set. They have no
    ''' unprefixed twin, so this class holds these values nowhere else.
    ''' </summary>
    Public Property HcnpjInstEnsinoTSVES() As String
        Get
            HcnpjInstEnsinoTSVES = HmcnpjInstEnsinoTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmcnpjInstEnsinoTSVES = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' The eight InstEns members, from HcnpjInstEnsTSVES to HufInstEnsTSVES, mirror the eight AgInt
    ''' members further on, name for name. Copying one group into the other takes eight separate
    ''' assignments, since no member copies a whole group.
    ''' </summary>
    Public Property HnomeRazaoInstEnsTSVES() As String
        Get
            HnomeRazaoInstEnsTSVES = HmnomeRazaoInstEnsTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmnomeRazaoInstEnsTSVES = vNewValue
        End Set
    End Property
    Public Property HdescLogradouroInstEnsTSVES() As String
        Get
            HdescLogradouroInstEnsTSVES = HmdescLogradouroInstEnsTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmdescLogradouroInstEnsTSVES = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' HnrLogradouroInstEnsTSVES is a String, so values that contain letters or suffixes are
    ''' accepted as they are. No numeric parsing happens.
    ''' </summary>
    Public Property HnrLogradouroInstEnsTSVES() As String
        Get
            HnrLogradouroInstEnsTSVES = HmnrLogradouroInstEnsTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmnrLogradouroInstEnsTSVES = vNewValue
        End Set
    End Property
    Public Property HbairroInstEnsTSVES() As String
        Get
            HbairroInstEnsTSVES = HmbairroInstEnsTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmbairroInstEnsTSVES = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Held as String, so leading zeros survive. "01234567" stays eight characters, whereas storing
    ''' it as a number would give 1234567.
    ''' </summary>
    Public Property HcepInstEnsTSVES() As String
        Get
            HcepInstEnsTSVES = HmcepInstEnsTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmcepInstEnsTSVES = vNewValue
        End Set
    End Property
    Public Property HcodMunicipioInstEnsTSVES() As String
        Get
            HcodMunicipioInstEnsTSVES = HmcodMunicipioInstEnsTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmcodMunicipioInstEnsTSVES = vNewValue
        End Set
    End Property
    Public Property HufInstEnsTSVES() As String
        Get
            HufInstEnsTSVES = HmufInstEnsTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmufInstEnsTSVES = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' The AgInt group starts here. Each of its eight properties has a field of its own, distinct
    ''' from the InstEns group, so both groups can hold different values at the same time.
    ''' </summary>
    Public Property HcnpjAgIntTSVES() As String
        Get
            HcnpjAgIntTSVES = HmcnpjAgIntTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmcnpjAgIntTSVES = vNewValue
        End Set
    End Property
    Public Property HnomeRazaoAgIntTSVES() As String
        Get
            HnomeRazaoAgIntTSVES = HmnomeRazaoAgIntTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmnomeRazaoAgIntTSVES = vNewValue
        End Set
    End Property
    Public Property HdescLogradouroAgIntTSVES() As String
        Get
            HdescLogradouroAgIntTSVES = HmdescLogradouroAgIntTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmdescLogradouroAgIntTSVES = vNewValue
        End Set
    End Property
    Public Property HnrLogradouroAgIntTSVES() As String
        Get
            HnrLogradouroAgIntTSVES = HmnrLogradouroAgIntTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmnrLogradouroAgIntTSVES = vNewValue
        End Set
    End Property
    Public Property HbairroAgIntTSVES() As String
        Get
            HbairroAgIntTSVES = HmbairroAgIntTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmbairroAgIntTSVES = vNewValue
        End Set
    End Property
    Public Property HcepAgIntTSVES() As String
        Get
            HcepAgIntTSVES = HmcepAgIntTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmcepAgIntTSVES = vNewValue
        End Set
    End Property
    Public Property HcodMunicipioAgIntTSVES() As String
        Get
            HcodMunicipioAgIntTSVES = HmcodMunicipioAgIntTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmcodMunicipioAgIntTSVES = vNewValue
        End Set
    End Property
    Public Property HufAgIntTSVES() As String
        Get
            HufAgIntTSVES = HmufAgIntTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmufAgIntTSVES = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' HcpfCoordenadorTSVES and HnomeCoordenadorTSVES are written separately, and nothing in the
    ''' class ties one to the other.
    ''' </summary>
    Public Property HcpfCoordenadorTSVES() As String
        Get
            HcpfCoordenadorTSVES = HmcpfCoordenadorTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmcpfCoordenadorTSVES = vNewValue
        End Set
    End Property
    Public Property HnomeCoordenadorTSVES() As String
        Get
            HnomeCoordenadorTSVES = HmnomeCoordenadorTSVES
        End Get
        Set(ByVal vNewValue As String)
            HmnomeCoordenadorTSVES = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' HdtIniAfast and HdtDeslig also have no unprefixed twin. Both are typed Object and are stored
    ''' exactly as passed.
    ''' </summary>
    Public Property HdtIniAfast() As Object
        Get
            HdtIniAfast = HmdtIniAfast
        End Get
        Set(ByVal vNewValue As Object)
            ' Writing Nothing here returns the slot to its initial state. Writing DBNull.Value
            ' stores DBNull, which IsNothing does not report as empty.
            HmdtIniAfast = vNewValue
        End Set
    End Property
    Public Property HdtDeslig() As Object
        Get
            HdtDeslig = HmdtDeslig
        End Get
        Set(ByVal vNewValue As Object)
            ' No check links HdtDeslig to HdtIniAfast. Either may be set without the other, and
            ' their relative order is not enforced.
            HmdtDeslig = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' Every setter here stores the value exactly as given, with no validation, trimming or length
    ''' check. The getter returns what was last set. Getters use the VB form of assigning to the
    ''' property name, which becomes the return value.
    ''' </summary>
    Public Property dtAlteracao() As Object
        Get
            dtAlteracao = mdtAlteracao
        End Get
        Set(ByVal vNewValue As Object)
            ' The setter is a plain assignment and raises no change notification. Writing the same
            ' value twice has no further effect, so code that needs to know whether a field
            ' changed must compare before writing.
            mdtAlteracao = vNewValue
        End Set
    End Property
    Public Property Sexo() As String
        Get
            ' Case and spacing are kept exactly as given. With the default Option Compare Binary,
            ' "a" and "A" are different values when compared with =.
            Sexo = msexo
        End Get
        Set(ByVal vNewValue As String)
            msexo = vNewValue
        End Set
    End Property
    Public Property RacaCor() As Short
        Get
            ' Under Option Strict Off, assigning a Double converts it with banker's rounding. 2.5
            ' stores 2, 3.5 stores 4 and 2.6 stores 3.
            RacaCor = mracaCor
        End Get
        Set(ByVal vNewValue As Short)
            mracaCor = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Under Option Strict Off, assigning the String "3" converts it to 3. A non-numeric String
    ''' throws InvalidCastException before the field changes.
    ''' </summary>
    Public Property EstadoCivil() As Short
        Get
            EstadoCivil = mestadoCivil
        End Get
        Set(ByVal vNewValue As Short)
            mestadoCivil = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' VB member names are case-insensitive, so callers may write GrauInstrucao or grauInstrucao
    ''' and reach the same property. The mixed casing across this class has no effect on binding.
    ''' </summary>
    Public Property grauInstrucao() As Short
        Get
            grauInstrucao = mgrauInstrucao
        End Get
        Set(ByVal vNewValue As Short)
            mgrauInstrucao = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' A DBNull.Value taken from a database column is kept as DBNull and not turned into Nothing.
    ''' IsNothing returns False for it, so test with IsDBNull as well before treating the date as
    ''' missing.
    ''' </summary>
    Public Property dtNascto() As Object
        Get
            dtNascto = mdtNascto
        End Get
        Set(ByVal vNewValue As Object)
            mdtNascto = vNewValue
        End Set
    End Property
    Public Property codMunicipioNascto() As String
        Get
            codMunicipioNascto = mcodMunicipioNascto
        End Get
        Set(ByVal vNewValue As String)
            mcodMunicipioNascto = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' ufNascto, paisNascto and paisNacionalidade are independent String slots. Setting one neither
    ''' fills nor clears the others, and no cross-check is made between them.
    ''' </summary>
    Public Property ufNascto() As String
        Get
            ufNascto = mufNascto
        End Get
        Set(ByVal vNewValue As String)
            mufNascto = vNewValue
        End Set
    End Property
    Public Property paisNascto() As String
        Get
            paisNascto = mpaisNascto
        End Get
        Set(ByVal vNewValue As String)
            mpaisNascto = vNewValue
        End Set
    End Property
    Public Property paisNacionalidade() As String
        Get
            paisNacionalidade = mpaisNacionalidade
        End Get
        Set(ByVal vNewValue As String)
            mpaisNacionalidade = vNewValue
        End Set
    End Property
    Public Property NomeMae() As String
        Get
            ' NomeMae starts with a capital letter while nomePai does not. Because of
            ' case-insensitivity both bind the same way, and the backing fields mnomeMae and
            ' mnomePai are distinct.
            NomeMae = mnomeMae
        End Get
        Set(ByVal vNewValue As String)
            mnomeMae = vNewValue
        End Set
    End Property
    Public Property nomePai() As String
        Get
            nomePai = mnomePai
        End Get
        Set(ByVal vNewValue As String)
            mnomePai = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' nrCtps, serieCtps and ufCtps are three separate text slots. Values with leading zeros or
    ''' letters keep every character, since no numeric conversion takes place.
    ''' </summary>
    Public Property nrCtps() As String
        Get
            nrCtps = mnrCtps
        End Get
        Set(ByVal vNewValue As String)
            mnrCtps = vNewValue
        End Set
    End Property
    Public Property serieCtps() As String
        Get
            serieCtps = mserieCtps
        End Get
        Set(ByVal vNewValue As String)
            mserieCtps = vNewValue
        End Set
    End Property
    Public Property ufCtps() As String
        Get
            ufCtps = mufCtps
        End Get
        Set(ByVal vNewValue As String)
            mufCtps = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' The RIC, RG, RNE and OC blocks share one shape: a number, an issuer and an issue date, with
    ''' OC adding a validity date. Members of a block are independent, so reusing one instance for
    ''' another record means resetting every member of each block, or values from the previous
    ''' record remain.
    ''' </summary>
    Public Property nrRIC() As String
        Get
            nrRIC = mnrRIC
        End Get
        Set(ByVal vNewValue As String)
            mnrRIC = vNewValue
        End Set
    End Property
    Public Property orgaoEmissorRIC() As String
        Get
            orgaoEmissorRIC = morgaoEmissorRIC
        End Get
        Set(ByVal vNewValue As String)
            morgaoEmissorRIC = vNewValue
        End Set
    End Property
    Public Property dtExpedicaoRIC() As Object
        Get
            dtExpedicaoRIC = mdtExpedicaoRIC
        End Get
        Set(ByVal vNewValue As Object)
            mdtExpedicaoRIC = vNewValue
        End Set
    End Property
    Public Property nrRG() As String
        Get
            nrRG = mnrRG
        End Get
        Set(ByVal vNewValue As String)
            mnrRG = vNewValue
        End Set
    End Property
    Public Property orgaoEmissorRG() As String
        Get
            orgaoEmissorRG = morgaoEmissorRG
        End Get
        Set(ByVal vNewValue As String)
            morgaoEmissorRG = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Two separately boxed Dates with the same value are different objects. Is returns False for
    ''' them, so compare with = or Equals.
    ''' </summary>
    Public Property dtExpedicaoRG() As Object
        Get
            dtExpedicaoRG = mdtExpedicaoRG
        End Get
        Set(ByVal vNewValue As Object)
            mdtExpedicaoRG = vNewValue
        End Set
    End Property
    Public Property nrRNE() As String
        Get
            nrRNE = mnrRNE
        End Get
        Set(ByVal vNewValue As String)
            mnrRNE = vNewValue
        End Set
    End Property
    Public Property orgaoEmissorRNE() As String
        Get
            orgaoEmissorRNE = morgaoEmissorRNE
        End Get
        Set(ByVal vNewValue As String)
            morgaoEmissorRNE = vNewValue
        End Set
    End Property
    Public Property dtExpedicaoRNE() As Object
        Get
            dtExpedicaoRNE = mdtExpedicaoRNE
        End Get
        Set(ByVal vNewValue As Object)
            mdtExpedicaoRNE = vNewValue
        End Set
    End Property
    Public Property nrOC() As String
        Get
            nrOC = mnrOC
        End Get
        Set(ByVal vNewValue As String)
            mnrOC = vNewValue
        End Set
    End Property
    Public Property orgaoEmissorOC() As String
        Get
            orgaoEmissorOC = morgaoEmissorOC
        End Get
        Set(ByVal vNewValue As String)
            morgaoEmissorOC = vNewValue
        End Set
    End Property
    Public Property dtExpedicaoOC() As Object
        Get
            dtExpedicaoOC = mdtExpedicaoOC
        End Get
        Set(ByVal vNewValue As Object)
            mdtExpedicaoOC = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' dtValidadeOC and dtExpedicaoOC are stored without comparison, so a validity date before the
    ''' issue date is accepted. Any range rule belongs to the caller.
    ''' </summary>
    Public Property dtValidadeOC() As Object
        Get
            dtValidadeOC = mdtValidadeOC
        End Get
        Set(ByVal vNewValue As Object)
            mdtValidadeOC = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' The CNH members nrCNH, dtExpedicaoCNH, ufCNH, dtValidadeCNH, dtPriHab and categoriaCNH are
    ''' stored one by one. dtPriHab sits among them and behaves the same way, with its own Object
    ''' field.
    ''' </summary>
    Public Property nrCNH() As String
        Get
            nrCNH = mnrCNH
        End Get
        Set(ByVal vNewValue As String)
            mnrCNH = vNewValue
        End Set
    End Property
    Public Property dtExpedicaoCNH() As Object
        Get
            dtExpedicaoCNH = mdtExpedicaoCNH
        End Get
        Set(ByVal vNewValue As Object)
            mdtExpedicaoCNH = vNewValue
        End Set
    End Property
    Public Property ufCNH() As String
        Get
            ufCNH = mufCNH
        End Get
        Set(ByVal vNewValue As String)
            mufCNH = vNewValue
        End Set
    End Property
    Public Property dtValidadeCNH() As Object
        Get
            dtValidadeCNH = mdtValidadeCNH
        End Get
        Set(ByVal vNewValue As Object)
            mdtValidadeCNH = vNewValue
        End Set
    End Property
    Public Property dtPriHab() As Object
        Get
            dtPriHab = mdtPriHab
        End Get
        Set(ByVal vNewValue As Object)
            mdtPriHab = vNewValue
        End Set
    End Property
    Public Property categoriaCNH() As String
        Get
            categoriaCNH = mcategoriaCNH
        End Get
        Set(ByVal vNewValue As String)
            mcategoriaCNH = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' The eight EndBR members and the seven EndExt members can all be filled on one instance.
    ''' Nothing here makes the two groups exclusive, so choosing which one applies is up to the
    ''' caller.
    ''' </summary>
    Public Property tpLogradouroEndBR() As String
        Get
            tpLogradouroEndBR = mtpLogradouroEndBR
        End Get
        Set(ByVal vNewValue As String)
            mtpLogradouroEndBR = vNewValue
        End Set
    End Property
    Public Property descLogradouroEndBR() As String
        Get
            descLogradouroEndBR = mdescLogradouroEndBR
        End Get
        Set(ByVal vNewValue As String)
            mdescLogradouroEndBR = vNewValue
        End Set
    End Property
    Public Property nrLogradouroEndBR() As String
        Get
            nrLogradouroEndBR = mnrLogradouroEndBR
        End Get
        Set(ByVal vNewValue As String)
            mnrLogradouroEndBR = vNewValue
        End Set
    End Property
    Public Property complementoEndBR() As String
        Get
            complementoEndBR = mcomplementoEndBR
        End Get
        Set(ByVal vNewValue As String)
            mcomplementoEndBR = vNewValue
        End Set
    End Property
    Public Property bairroEndBR() As String
        Get
            bairroEndBR = mbairroEndBR
        End Get
        Set(ByVal vNewValue As String)
            mbairroEndBR = vNewValue
        End Set
    End Property
    Public Property cepEndBR() As String
        Get
            cepEndBR = mcepEndBR
        End Get
        Set(ByVal vNewValue As String)
            mcepEndBR = vNewValue
        End Set
    End Property
    Public Property codMunicipioEndBR() As String
        Get
            codMunicipioEndBR = mcodMunicipioEndBR
        End Get
        Set(ByVal vNewValue As String)
            mcodMunicipioEndBR = vNewValue
        End Set
    End Property
    Public Property ufEndBR() As String
        Get
            ufEndBR = mufEndBR
        End Get
        Set(ByVal vNewValue As String)
            mufEndBR = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' paisResidenciaEndExt is text and is not compared with paisNascto or paisNacionalidade. Each
    ''' of the three keeps whatever was written to it.
    ''' </summary>
    Public Property paisResidenciaEndExt() As String
        Get
            paisResidenciaEndExt = mpaisResidenciaEndExt
        End Get
        Set(ByVal vNewValue As String)
            mpaisResidenciaEndExt = vNewValue
        End Set
    End Property
    Public Property descLogradouroEndExt() As String
        Get
            descLogradouroEndExt = mdescLogradouroEndExt
        End Get
        Set(ByVal vNewValue As String)
            mdescLogradouroEndExt = vNewValue
        End Set
    End Property
    Public Property nrLogradouroEndExt() As String
        Get
            nrLogradouroEndExt = mnrLogradouroEndExt
        End Get
        Set(ByVal vNewValue As String)
            mnrLogradouroEndExt = vNewValue
        End Set
    End Property
    Public Property complementoEndExt() As String
        Get
            complementoEndExt = mcomplementoEndExt
        End Get
        Set(ByVal vNewValue As String)
            mcomplementoEndExt = vNewValue
        End Set
    End Property
    Public Property bairroEndExt() As String
        Get
            bairroEndExt = mbairroEndExt
        End Get
        Set(ByVal vNewValue As String)
            mbairroEndExt = vNewValue
        End Set
    End Property
    Public Property nomeCidadeEndExt() As String
        Get
            nomeCidadeEndExt = mnomeCidadeEndExt
        End Get
        Set(ByVal vNewValue As String)
            mnomeCidadeEndExt = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Kept as text, so letters, spaces and hyphens are allowed in any pattern. Length is not
    ''' limited.
    ''' </summary>
    Public Property codPostalEndExt() As String
        Get
            codPostalEndExt = mcodPostalEndExt
        End Get
        Set(ByVal vNewValue As String)
            mcodPostalEndExt = vNewValue
        End Set
    End Property
    Public Property dtChegadaEstrang() As Object
        Get
            dtChegadaEstrang = mdtChegadaEstrang
        End Get
        Set(ByVal vNewValue As Object)
            mdtChegadaEstrang = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' classTrabEstrang is a Short, while casadoBrEstrang and filhosBrEstrang beside it are
    ''' Strings. Those two flags are therefore compared as text, in whatever form the caller wrote
    ''' them.
    ''' </summary>
    Public Property classTrabEstrang() As Short
        Get
            classTrabEstrang = mclassTrabEstrang
        End Get
        Set(ByVal vNewValue As Short)
            mclassTrabEstrang = vNewValue
        End Set
    End Property
    Public Property casadoBrEstrang() As String
        Get
            casadoBrEstrang = mcasadoBrEstrang
        End Get
        Set(ByVal vNewValue As String)
            mcasadoBrEstrang = vNewValue
        End Set
    End Property
    Public Property filhosBrEstrang() As String
        Get
            filhosBrEstrang = mfilhosBrEstrang
        End Get
        Set(ByVal vNewValue As String)
            mfilhosBrEstrang = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' The six flag properties from defMotoraInfoDefic through reabilitacaoInfoDefic are free text,
    ''' not constrained to a fixed pair of values. Any combination of them may be set at once,
    ''' alongside ObservacaoInfoDefic.
    ''' </summary>
    Public Property defMotoraInfoDefic() As String
        Get
            defMotoraInfoDefic = mdefMotoraInfoDefic
        End Get
        Set(ByVal vNewValue As String)
            mdefMotoraInfoDefic = vNewValue
        End Set
    End Property
    Public Property defVisualInfoDefic() As String
        Get
            defVisualInfoDefic = mdefVisualInfoDefic
        End Get
        Set(ByVal vNewValue As String)
            mdefVisualInfoDefic = vNewValue
        End Set
    End Property
    Public Property defAuditivaInfoDefic() As String
        Get
            defAuditivaInfoDefic = mdefAuditivaInfoDefic
        End Get
        Set(ByVal vNewValue As String)
            mdefAuditivaInfoDefic = vNewValue
        End Set
    End Property
    Public Property defMentalInfoDefic() As String
        Get
            defMentalInfoDefic = mdefMentalInfoDefic
        End Get
        Set(ByVal vNewValue As String)
            mdefMentalInfoDefic = vNewValue
        End Set
    End Property
    Public Property defIntelectualInfoDefic() As String
        Get
            defIntelectualInfoDefic = mdefIntelectualInfoDefic
        End Get
        Set(ByVal vNewValue As String)
            mdefIntelectualInfoDefic = vNewValue
        End Set
    End Property
    Public Property reabilitacaoInfoDefic() As String
        Get
            reabilitacaoInfoDefic = mreabilitacaoInfoDefic
        End Get
        Set(ByVal vNewValue As String)
            mreabilitacaoInfoDefic = vNewValue
        End Set
    End Property
    Public Property ObservacaoInfoDefic() As String
        Get
            ObservacaoInfoDefic = mObservacaoInfoDefic
        End Get
        Set(ByVal vNewValue As String)
            mObservacaoInfoDefic = vNewValue
        End Set
    End Property
    Public Property trabAposentado() As String
        Get
            trabAposentado = mtrabAposentado
        End Get
        Set(ByVal vNewValue As String)
            mtrabAposentado = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' The four contact slots are unrelated. The principal and the alternative values are not
    ''' checked for duplicates, so the same text may sit in both.
    ''' </summary>
    Public Property fonePrincipalContato() As String
        Get
            fonePrincipalContato = mfonePrincipalContato
        End Get
        Set(ByVal vNewValue As String)
            mfonePrincipalContato = vNewValue
        End Set
    End Property
    Public Property foneAlternativoContato() As String
        Get
            foneAlternativoContato = mfoneAlternativoContato
        End Get
        Set(ByVal vNewValue As String)
            mfoneAlternativoContato = vNewValue
        End Set
    End Property
    Public Property emaiPrincipalContato() As String
        Get
            emaiPrincipalContato = memaiPrincipalContato
        End Get
        Set(ByVal vNewValue As String)
            memaiPrincipalContato = vNewValue
        End Set
    End Property
    Public Property emaiAlternativoContato() As String
        Get
            emaiAlternativoContato = memaiAlternativoContato
        End Get
        Set(ByVal vNewValue As String)
            memaiAlternativoContato = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' tpRegimeTrab and tpRegimePrev are separate Short codes, and neither limits the other. On a
    ''' fresh instance both read 0.
    ''' </summary>
    Public Property tpRegimeTrab() As Short
        Get
            tpRegimeTrab = mtpRegimeTrab
        End Get
        Set(ByVal vNewValue As Short)
            mtpRegimeTrab = vNewValue
        End Set
    End Property
    Public Property tpRegimePrev() As Short
        Get
            tpRegimePrev = mtpRegimePrev
        End Get
        Set(ByVal vNewValue As Short)
            mtpRegimePrev = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' The name mixes case as nrRecINfPrelim, with field mnrRecINfPrelim. Case-insensitivity lets
    ''' callers write it in any casing and still bind to this member.
    ''' </summary>
    Public Property nrRecINfPrelim() As String
        Get
            nrRecINfPrelim = mnrRecINfPrelim
        End Get
        Set(ByVal vNewValue As String)
            mnrRecINfPrelim = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Read and written as text. No date conversion happens in either direction.
    ''' </summary>
    Public Property DtAdmissao() As String
        Get
            DtAdmissao = mDtAdmissao
        End Get
        Set(ByVal vNewValue As String)
            ' Under Option Strict Off, assigning a Date here converts it with CStr, which uses the
            ' current culture's short date format. The same Date can therefore be stored as
            ' different text on machines with different regional settings.
            mDtAdmissao = vNewValue
        End Set
    End Property
    Public Property tpAdmissao() As Short
        Get
            tpAdmissao = mtpAdmissao
        End Get
        Set(ByVal vNewValue As Short)
            mtpAdmissao = vNewValue
        End Set
    End Property
    Public Property indAdmissao() As Short
        Get
            indAdmissao = mindAdmissao
        End Get
        Set(ByVal vNewValue As Short)
            mindAdmissao = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Unlike the Short indicators around it, indPrimeiroEmprego is text. A numeric value written
    ''' here is kept as its string form.
    ''' </summary>
    Public Property indPrimeiroEmprego() As String
        Get
            indPrimeiroEmprego = mindPrimeiroEmprego
        End Get
        Set(ByVal vNewValue As String)
            mindPrimeiroEmprego = vNewValue
        End Set
    End Property
    Public Property tpRegimeJor() As Short
        Get
            tpRegimeJor = mtpRegimeJor
        End Get
        Set(ByVal vNewValue As Short)
            mtpRegimeJor = vNewValue
        End Set
    End Property
    Public Property natAtividade() As Short
        Get
            natAtividade = mnatAtividade
        End Get
        Set(ByVal vNewValue As Short)
            mnatAtividade = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' This property name begins with "m" like a backing field, but its field is mmesdataBase. The
    ''' two names differ only by the doubled "m", so check which one a change touches. VB names are
    ''' case-insensitive, so a new member cannot differ from these by case alone.
    ''' </summary>
    Public Property mesdataBase() As Short
        Get
            mesdataBase = mmesdataBase
        End Get
        Set(ByVal vNewValue As Short)
            mmesdataBase = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' cnpjSindCategProf and cnpjSindTrabalhador are separate fields. Setting one leaves the other
    ''' unchanged.
    ''' </summary>
    Public Property cnpjSindCategProf() As String
        Get
            cnpjSindCategProf = mcnpjSindCategProf
        End Get
        Set(ByVal vNewValue As String)
            mcnpjSindCategProf = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' No rule ties dtOpcaoFGTS to optanteFGTS. A date can be stored while the option code reads 0,
    ''' and the other way round.
    ''' </summary>
    Public Property optanteFGTS() As Short
        Get
            optanteFGTS = moptanteFGTS
        End Get
        Set(ByVal vNewValue As Short)
            moptanteFGTS = vNewValue
        End Set
    End Property
    Public Property dtOpcaoFGTS() As Object
        Get
            dtOpcaoFGTS = mdtOpcaoFGTS
        End Get
        Set(ByVal vNewValue As Object)
            mdtOpcaoFGTS = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' motivoContratacaoTemp also begins with "m", and its field is mmotivoContratacaoTemp. A
    ''' search for backing fields by their m prefix also turns up this property and others like
    ''' matricTrabSubstituidoTemp and matriculaCedente.
    ''' </summary>
    Public Property motivoContratacaoTemp() As Short
        Get
            motivoContratacaoTemp = mmotivoContratacaoTemp
        End Get
        Set(ByVal vNewValue As Short)
            mmotivoContratacaoTemp = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' The inscription type and nrInscrAlocTemp are written separately. The format of the number is
    ''' not checked against the type code.
    ''' </summary>
    Public Property tpInscrAlocTemp() As Short
        Get
            tpInscrAlocTemp = mtpInscrAlocTemp
        End Get
        Set(ByVal vNewValue As Short)
            mtpInscrAlocTemp = vNewValue
        End Set
    End Property
    Public Property nrInscrAlocTemp() As String
        Get
            nrInscrAlocTemp = mnrInscrAlocTemp
        End Get
        Set(ByVal vNewValue As String)
            mnrInscrAlocTemp = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Held as String, so leading zeros survive. For example, "00012345678" would become 12345678
    ''' as a number.
    ''' </summary>
    Public Property cpfTrabSubstituidoTemp() As String
        Get
            cpfTrabSubstituidoTemp = mcpfTrabSubstituidoTemp
        End Get
        Set(ByVal vNewValue As String)
            mcpfTrabSubstituidoTemp = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Kept as text, so any leading zeros or separators in the value stay intact, as with the CPF
    ''' beside it.
    ''' </summary>
    Public Property matricTrabSubstituidoTemp() As String
        Get
            matricTrabSubstituidoTemp = mmatricTrabSubstituidoTemp
        End Get
        Set(ByVal vNewValue As String)
            mmatricTrabSubstituidoTemp = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' indProvimEstat and tpProvEstat are Shorts, and dtNomeacaoEstat, dtPosseEstat and
    ''' dtExercicioEstat are Objects. The three dates are stored without any check on their order.
    ''' </summary>
    Public Property indProvimEstat() As Short
        Get
            indProvimEstat = mindProvimEstat
        End Get
        Set(ByVal vNewValue As Short)
            mindProvimEstat = vNewValue
        End Set
    End Property
    Public Property tpProvEstat() As Short
        Get
            tpProvEstat = mtpProvEstat
        End Get
        Set(ByVal vNewValue As Short)
            mtpProvEstat = vNewValue
        End Set
    End Property
    Public Property dtNomeacaoEstat() As Object
        Get
            dtNomeacaoEstat = mdtNomeacaoEstat
        End Get
        Set(ByVal vNewValue As Object)
            mdtNomeacaoEstat = vNewValue
        End Set
    End Property
    Public Property dtPosseEstat() As Object
        Get
            dtPosseEstat = mdtPosseEstat
        End Get
        Set(ByVal vNewValue As Object)
            mdtPosseEstat = vNewValue
        End Set
    End Property
    Public Property dtExercicioEstat() As Object
        Get
            dtExercicioEstat = mdtExercicioEstat
        End Get
        Set(ByVal vNewValue As Object)
            mdtExercicioEstat = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' CodCargo, CodFuncao and codCateg are all text codes. Because of case-insensitivity, the
    ''' differing capitalisation does not affect callers.
    ''' </summary>
    Public Property CodCargo() As String
        Get
            CodCargo = mcodCargo
        End Get
        Set(ByVal vNewValue As String)
            mcodCargo = vNewValue
        End Set
    End Property
    Public Property CodFuncao() As String
        Get
            CodFuncao = mcodFuncao
        End Get
        Set(ByVal vNewValue As String)
            mcodFuncao = vNewValue
        End Set
    End Property
    Public Property codCateg() As String
        Get
            codCateg = mcodCateg
        End Get
        Set(ByVal vNewValue As String)
            mcodCateg = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Returned as the raw Double last set, with no rounding to cents.
    ''' </summary>
    Public Property vlrSalFixo() As Double
        Get
            vlrSalFixo = mvlrSalFixo
        End Get
        Set(ByVal vNewValue As Double)
            mvlrSalFixo = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Setting vlrSalFixo leaves unidSalFixo as it was, so a unit stored by an earlier write stays
    ''' beside a new amount. For rounding vlrSalFixo, Math.Round uses banker's rounding by default,
    ''' turning 2.5 into 2, unless MidpointRounding.AwayFromZero is passed.
    ''' </summary>
    Public Property unidSalFixo() As Short
        Get
            unidSalFixo = munidSalFixo
        End Get
        Set(ByVal vNewValue As Short)
            munidSalFixo = vNewValue
        End Set
    End Property
    Public Property descSalVariavel() As String
        Get
            descSalVariavel = mdescSalVariavel
        End Get
        Set(ByVal vNewValue As String)
            mdescSalVariavel = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' TpContrato is backed by mtpContrato. It and dtTermino are independent, so a contract type
    ''' can be stored with no end date and the other way round.
    ''' </summary>
    Public Property TpContrato() As Short
        Get
            TpContrato = mtpContrato
        End Get
        Set(ByVal vNewValue As Short)
            mtpContrato = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Object, so it may be Nothing when no end date was set. Check for that before using it as a
    ''' date.
    ''' </summary>
    Public Property dtTermino() As Object
        Get
            dtTermino = mdtTermino
        End Get
        Set(ByVal vNewValue As Object)
            mdtTermino = vNewValue
        End Set
    End Property
    Public Property tpInscricaoLocTrab() As Short
        Get
            tpInscricaoLocTrab = mtpInscricaoLocTrab
        End Get
        Set(ByVal vNewValue As Short)
            mtpInscricaoLocTrab = vNewValue
        End Set
    End Property
    Public Property nrInscricaoLocTrab() As String
        Get
            nrInscricaoLocTrab = mnrInscricaoLocTrab
        End Get
        Set(ByVal vNewValue As String)
            mnrInscricaoLocTrab = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' The eight LocTrabDom members use the shorter stems dsc and codMunic, where the EndBR group
    ''' uses desc and codMunicipio. Code that pairs the two groups by name pattern will not match
    ''' them automatically.
    ''' </summary>
    Public Property tpLogradLocTrabDom() As String
        Get
            tpLogradLocTrabDom = mtpLogradLocTrabDom
        End Get
        Set(ByVal vNewValue As String)
            mtpLogradLocTrabDom = vNewValue
        End Set
    End Property
    Public Property dscLogradLocTrabDom() As String
        Get
            dscLogradLocTrabDom = mdscLogradLocTrabDom
        End Get
        Set(ByVal vNewValue As String)
            mdscLogradLocTrabDom = vNewValue
        End Set
    End Property
    Public Property nrLogradLocTrabDom() As String
        Get
            nrLogradLocTrabDom = mnrLogradLocTrabDom
        End Get
        Set(ByVal vNewValue As String)
            mnrLogradLocTrabDom = vNewValue
        End Set
    End Property
    Public Property complementoLocTrabDom() As String
        Get
            complementoLocTrabDom = mcomplementoLocTrabDom
        End Get
        Set(ByVal vNewValue As String)
            mcomplementoLocTrabDom = vNewValue
        End Set
    End Property
    Public Property bairroLocTrabDom() As String
        Get
            bairroLocTrabDom = mbairroLocTrabDom
        End Get
        Set(ByVal vNewValue As String)
            mbairroLocTrabDom = vNewValue
        End Set
    End Property
    Public Property cepLocTrabDom() As String
        Get
            cepLocTrabDom = mcepLocTrabDom
        End Get
        Set(ByVal vNewValue As String)
            mcepLocTrabDom = vNewValue
        End Set
    End Property
    Public Property codMunicLocTrabDom() As String
        Get
            codMunicLocTrabDom = mcodMunicLocTrabDom
        End Get
        Set(ByVal vNewValue As String)
            mcodMunicLocTrabDom = vNewValue
        End Set
    End Property
    Public Property ufLocTrabDom() As String
        Get
            ufLocTrabDom = mufLocTrabDom
        End Get
        Set(ByVal vNewValue As String)
            mufLocTrabDom = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Returns the Short last set, or 0 if it was never set.
    ''' </summary>
    Public Property qtdHorasTF() As Short
        Get
            qtdHorasTF = mqtdHorasTF
        End Get
        Set(ByVal vNewValue As Short)
            mqtdHorasTF = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Backed by mtpJornadaTF, not HmtpJornadaTF. The two are set and read independently.
    ''' </summary>
    Public Property tpJornadaTF() As Short
        Get
            tpJornadaTF = mtpJornadaTF
        End Get
        Set(ByVal vNewValue As Short)
            mtpJornadaTF = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' dscTpJornadaTF is plain text and keeps no link to tpJornadaTF. Changing the code leaves the
    ''' description as it was.
    ''' </summary>
    Public Property dscTpJornadaTF() As String
        Get
            dscTpJornadaTF = mdscTpJornadaTF
        End Get
        Set(ByVal vNewValue As String)
            mdscTpJornadaTF = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Each weekday code and the variable-day code is its own field. Clearing one day does not
    ''' clear the rest.
    ''' </summary>
    Public Property codJornadaSegTFix() As String
        Get
            codJornadaSegTFix = mcodJornadaSegTFix
        End Get
        Set(ByVal vNewValue As String)
            mcodJornadaSegTFix = vNewValue
        End Set
    End Property
    Public Property codJornadaTerTFix() As String
        Get
            codJornadaTerTFix = mcodJornadaTerTFix
        End Get
        Set(ByVal vNewValue As String)
            mcodJornadaTerTFix = vNewValue
        End Set
    End Property
    Public Property codJornadaQuaTFix() As String
        Get
            codJornadaQuaTFix = mcodJornadaQuaTFix
        End Get
        Set(ByVal vNewValue As String)
            mcodJornadaQuaTFix = vNewValue
        End Set
    End Property
    Public Property codJornadaQuiTFix() As String
        Get
            codJornadaQuiTFix = mcodJornadaQuiTFix
        End Get
        Set(ByVal vNewValue As String)
            mcodJornadaQuiTFix = vNewValue
        End Set
    End Property
    Public Property codJornadaSexTFix() As String
        Get
            codJornadaSexTFix = mcodJornadaSexTFix
        End Get
        Set(ByVal vNewValue As String)
            mcodJornadaSexTFix = vNewValue
        End Set
    End Property
    Public Property codJornadaSabTFix() As String
        Get
            codJornadaSabTFix = mcodJornadaSabTFix
        End Get
        Set(ByVal vNewValue As String)
            mcodJornadaSabTFix = vNewValue
        End Set
    End Property
    Public Property codJornadaDomTFix() As String
        Get
            codJornadaDomTFix = mcodJornadaDomTFix
        End Get
        Set(ByVal vNewValue As String)
            mcodJornadaDomTFix = vNewValue
        End Set
    End Property
    Public Property codJornadaDiaVarTFix() As String
        Get
            codJornadaDiaVarTFix = mcodJornadaDiaVarTFix
        End Get
        Set(ByVal vNewValue As String)
            mcodJornadaDiaVarTFix = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Separate from cnpjSindCategProf and from HcnpjSindTrabalhador. Each keeps its own value.
    ''' </summary>
    Public Property cnpjSindTrabalhador() As String
        Get
            cnpjSindTrabalhador = mcnpjSindTrabalhador
        End Get
        Set(ByVal vNewValue As String)
            mcnpjSindTrabalhador = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Stored as written, with separators kept, so equality with = depends on both sides using the
    ''' same format.
    ''' </summary>
    Public Property nrProcJudAlvJud() As String
        Get
            nrProcJudAlvJud = mnrProcJudAlvJud
        End Get
        Set(ByVal vNewValue As String)
            mnrProcJudAlvJud = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Held as String, so leading zeros and any formatting the caller supplies are kept as they
    ''' are.
    ''' </summary>
    Public Property cnpjEmpregadorAnterior() As String
        Get
            cnpjEmpregadorAnterior = mcnpjEmpregadorAnterior
        End Get
        Set(ByVal vNewValue As String)
            mcnpjEmpregadorAnterior = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Like the other Object dates, this property accepts any runtime type. Converting with CDate
    ''' under Option Strict Off turns an unparseable String into an InvalidCastException at read
    ''' time rather than at write time.
    ''' </summary>
    Public Property dtInicioVinculoEmprAnterior() As Object
        Get
            dtInicioVinculoEmprAnterior = mdtInicioVinculoEmprAnterior
        End Get
        Set(ByVal vNewValue As Object)
            mdtInicioVinculoEmprAnterior = vNewValue
        End Set
    End Property
    Public Property matriculaEmpregadorAnterior() As String
        Get
            matriculaEmpregadorAnterior = mmatriculaEmpregadorAnterior
        End Get
        Set(ByVal vNewValue As String)
            mmatriculaEmpregadorAnterior = vNewValue
        End Set
    End Property
    Public Property observacaoEmprAnterior() As String
        Get
            observacaoEmprAnterior = mobservacaoEmprAnterior
        End Get
        Set(ByVal vNewValue As String)
            mobservacaoEmprAnterior = vNewValue
        End Set
    End Property
    Public Property dtAsoAdm() As Object
        Get
            dtAsoAdm = mdtAsoAdm
        End Get
        Set(ByVal vNewValue As Object)
            mdtAsoAdm = vNewValue
        End Set
    End Property
    Public Property nrCrmAso() As String
        Get
            nrCrmAso = mnrCrmAso
        End Get
        Set(ByVal vNewValue As String)
            mnrCrmAso = vNewValue
        End Set
    End Property
    Public Property ufCrmAso() As String
        Get
            ufCrmAso = mufCrmAso
        End Get
        Set(ByVal vNewValue As String)
            mufCrmAso = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' The unprefixed TSVDS members hold their own values, apart from the H-prefixed ones above.
    ''' Writing codCategOrigemTSVDS leaves HcodCategOrigemTSVDS unchanged.
    ''' </summary>
    Public Property codCategOrigemTSVDS() As String
        Get
            codCategOrigemTSVDS = mcodCategOrigemTSVDS
        End Get
        Set(ByVal vNewValue As String)
            mcodCategOrigemTSVDS = vNewValue
        End Set
    End Property
    Public Property cnpjOrigemTSVDS() As String
        Get
            cnpjOrigemTSVDS = mcnpjOrigemTSVDS
        End Get
        Set(ByVal vNewValue As String)
            mcnpjOrigemTSVDS = vNewValue
        End Set
    End Property
    Public Property dtAdmissaoOrigemTSVDS() As Object
        Get
            dtAdmissaoOrigemTSVDS = mdtAdmissaoOrigemTSVDS
        End Get
        Set(ByVal vNewValue As Object)
            mdtAdmissaoOrigemTSVDS = vNewValue
        End Set
    End Property
    Public Property matricOrigemTSVDS() As String
        Get
            matricOrigemTSVDS = mmatricOrigemTSVDS
        End Get
        Set(ByVal vNewValue As String)
            mmatricOrigemTSVDS = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' categOrigemCedente, cnpjCedente, matriculaCedente and dtAdmissaoCedente are written one by
    ''' one. An incomplete set is not detected here.
    ''' </summary>
    Public Property categOrigemCedente() As String
        Get
            categOrigemCedente = mcategOrigemCedente
        End Get
        Set(ByVal vNewValue As String)
            mcategOrigemCedente = vNewValue
        End Set
    End Property
    Public Property cnpjCedente() As String
        Get
            cnpjCedente = mcnpjCedente
        End Get
        Set(ByVal vNewValue As String)
            mcnpjCedente = vNewValue
        End Set
    End Property
    Public Property matriculaCedente() As String
        Get
            matriculaCedente = mmatriculaCedente
        End Get
        Set(ByVal vNewValue As String)
            mmatriculaCedente = vNewValue
        End Set
    End Property
    Public Property dtAdmissaoCedente() As Object
        Get
            dtAdmissaoCedente = mdtAdmissaoCedente
        End Get
        Set(ByVal vNewValue As Object)
            mdtAdmissaoCedente = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Unlike its H twin, this value lives in minfoOnusCedente. Setting HinfoOnusCedente does not
    ''' change it.
    ''' </summary>
    Public Property infoOnusCedente() As Short
        Get
            infoOnusCedente = minfoOnusCedente
        End Get
        Set(ByVal vNewValue As Short)
            minfoOnusCedente = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' natEstagioTSVES, nivEstagioTSVES, areaAtuacaoTSVES and nrApoliceTSVES keep text exactly as
    ''' given, with no trimming. A value with a trailing space is therefore different from one
    ''' without.
    ''' </summary>
    Public Property natEstagioTSVES() As String
        Get
            natEstagioTSVES = mnatEstagioTSVES
        End Get
        Set(ByVal vNewValue As String)
            mnatEstagioTSVES = vNewValue
        End Set
    End Property
    Public Property nivEstagioTSVES() As String
        Get
            nivEstagioTSVES = mnivEstagioTSVES
        End Get
        Set(ByVal vNewValue As String)
            mnivEstagioTSVES = vNewValue
        End Set
    End Property
    Public Property areaAtuacaoTSVES() As String
        Get
            areaAtuacaoTSVES = mareaAtuacaoTSVES
        End Get
        Set(ByVal vNewValue As String)
            mareaAtuacaoTSVES = vNewValue
        End Set
    End Property
    Public Property nrApoliceTSVES() As String
        Get
            nrApoliceTSVES = mnrApoliceTSVES
        End Get
        Set(ByVal vNewValue As String)
            mnrApoliceTSVES = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Returned as the raw Double last set, with no rounding.
    ''' </summary>
    Public Property vlrBolsaTSVES() As Double
        Get
            vlrBolsaTSVES = mvlrBolsaTSVES
        End Get
        Set(ByVal vNewValue As Double)
            mvlrBolsaTSVES = vNewValue
        End Set
    End Property
    Public Property dtPrevistoTerminoTSVES() As Object
        Get
            ' This is the last unprefixed member. It behaves like the other Object dates,
            ' returning Nothing until first written and then whatever runtime type was stored.
            dtPrevistoTerminoTSVES = mdtPrevistoTerminoTSVES
        End Get
        Set(ByVal vNewValue As Object)
            mdtPrevistoTerminoTSVES = vNewValue
        End Set
    End Property

#End Region

End Class
