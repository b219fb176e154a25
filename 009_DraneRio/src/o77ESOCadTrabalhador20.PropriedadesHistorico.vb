' Keeps one worker record as two parallel sets of values: current values in m fields, read and
' written through plain properties such as CodEmpresa or nomeTrab, and a history snapshot in Hm
' fields, reached through properties whose names start with H. Each property only moves a value
' between its caller and one field: Get returns the field and Set stores the argument, with no
' validation, trimming, conversion logic or change tracking, so the two sets never affect each
' other. sLimpaHistorico empties the snapshot, and a caller inside the class then fills it again
' through the H properties. Most date-like values are typed Object so that a Date, text or DBNull
' can be stored as it comes, while codes are Short, CodPessoa is Integer and the fixed salary is
' Double.
Imports VB = Microsoft.VisualBasic
Imports ADODB

Partial Friend Class o77ESOCadTrabalhador20


    ''' <summary>
    ''' Empties the history copy only. Every Hm field goes back to "", 0 or 0.0#, and the current m
    ''' fields keep their values, so the current record can be rebuilt while the old snapshot is
    ''' wiped. Because this is Private, a fresh history can only be started from inside the class.
    ''' </summary>
    Private Sub sLimpaHistorico()
        ' HDataGeracao is typed Object, so right after this line IsDate(HDataGeracao) gives False
        ' and VarType(HDataGeracao) is String, not Date; either test tells an unfilled snapshot
        ' date from a loaded one.
        HmDataGeracao = ""
        ' The history time is plain text with no paired Date value; HHoraGeracao = "" is True
        ' after the clear, and also after a caller assigns Nothing, because Visual Basic's string
        ' = treats Nothing as "".
        HmHoraGeracao = ""
        ' Company codes are text, so the clear leaves "" and not a default company; code that
        ' builds a key from HCodEmpresa receives an empty part after a clear.
        HmCodEmpresa = ""
        ' Short fields are reset to 0, so reading HNroFilial right after a clear gives 0, not an
        ' error or a missing value.
        HmNroFilial = 0
        ' Identifier numbers such as this one are kept as strings so leading zeros survive; after
        ' the clear Len(HcpfTrab) is 0.
        HmcpfTrab = ""
        HmnisTrab = ""
        ' HCodPessoa is an Integer, reset to the same 0 as the Short codes, so HCodPessoa = 0
        ' cannot tell a cleared snapshot from a stored person code of zero.
        HmCodPessoa = 0
        HmchvIdentificacao = ""
        Hmmatricula = ""
        ' Category and bond codes return 0 after a clear; when 0 can also be stored as a real
        ' code, the value alone does not show whether the snapshot was loaded.
        HmESTipoCategoria = 0
        HmESTipoVinculo = 0
        ' The matching H date properties are typed Object, and this clear puts an empty string
        ' into them, not Nothing or DBNull. Code that checks a history date for "no value" has to
        ' accept "" as well as Nothing.
        HmDtInicioIntervGeracao = ""
        ' The end of the generation interval follows the same Object pattern as its start; both
        ' read "" after the clear, and nothing keeps the end from being earlier than the start.
        HmDtFinalIntervGeracao = ""
        HmDtGeracao = ""
        ' The two export markers are independent text values; the clear sets neither to any
        ' particular flag, so a check for a specific marker value sees neither state until the
        ' snapshot is refilled.
        HmIndExportacao = ""
        HmExportado = ""
        HmEvento = ""
        Hmversao = ""
        HmidEvento = ""
        ' The retification indicator is reset to Short 0 and HindRetificacao returns exactly that;
        ' nothing ties it to the receipt number cleared on the next line.
        HmindRetificacao = 0
        ' The receipt number is text and becomes "" here, so Len(HnrRecibo) = 0 is a usable test
        ' for "no receipt in the snapshot".
        HmnrRecibo = ""
        ' The environment and emission-process codes both reset to Short 0, the value their H
        ' properties return until something is stored.
        HmtpAmb = 0
        HmprocEmi = 0
        ' The process version is text, so the clear gives "" rather than a numeric zero.
        HmverProc = ""
        ' Inscription type (Short) and inscription number (text) are cleared together, but they
        ' stay separate fields; refilling one does not fill the other.
        HmtpInscricao = 0
        HmnrInscricao = ""
        HmnomeTrab = ""
        ' HdtAlteracao is Object, so CDate(HdtAlteracao) right after this clear throws
        ' InvalidCastException, because "" cannot be converted to a Date; callers should test with
        ' IsDate first.
        HmdtAlteracao = ""
        Hmsexo = ""
        ' Race, civil status and education codes are Short values reset to 0; the clear does not
        ' pick any other default code.
        HmracaCor = 0
        HmestadoCivil = 0
        HmgrauInstrucao = 0
        ' Birth date is another Object-typed history value; after the clear it holds the String
        ' "", so date arithmetic on HdtNascto must be guarded by IsDate.
        HmdtNascto = ""
        ' Municipality, state and country codes are cleared as text, so a code with leading zeros
        ' keeps them once it is stored again.
        HmcodMunicipioNascto = ""
        HmufNascto = ""
        HmpaisNascto = ""
        HmpaisNacionalidade = ""
        ' Parent names are free text and become "", not Nothing, so Len on them is safe right
        ' after a clear.
        HmnomeMae = ""
        HmnomePai = ""
        ' The work-document number, series and state are three independent text fields; the clear
        ' empties all three but nothing later checks that they are filled together.
        HmnrCtps = ""
        HmserieCtps = ""
        HmufCtps = ""
        ' Number, issuing body and issue date for each identity document are cleared as a group;
        ' the dates among them go through Object properties such as HdtExpedicaoRIC.
        HmnrRIC = ""
        HmorgaoEmissorRIC = ""
        HmdtExpedicaoRIC = ""
        ' The same number, issuing body and issue date pattern repeats for this document and the
        ' next two groups.
        HmnrRG = ""
        HmorgaoEmissorRG = ""
        HmdtExpedicaoRG = ""
        HmnrRNE = ""
        HmorgaoEmissorRNE = ""
        HmdtExpedicaoRNE = ""
        HmnrOC = ""
        HmorgaoEmissorOC = ""
        HmdtExpedicaoOC = ""
        ' The validity date is a separate Object value from the expedition date above; after a
        ' clear both are "", and no order between them is enforced.
        HmdtValidadeOC = ""
        ' Driver-licence number, expedition date, state, validity date, first licence date and
        ' category are cleared together; the three dates are exposed as Object.
        HmnrCNH = ""
        HmdtExpedicaoCNH = ""
        HmufCNH = ""
        HmdtValidadeCNH = ""
        HmdtPriHab = ""
        HmcategoriaCNH = ""
        ' Brazilian address parts are all text, including the number and postal code, so
        ' non-numeric house numbers and postal codes with leading zeros are kept as typed.
        HmtpLogradouroEndBR = ""
        HmdescLogradouroEndBR = ""
        HmnrLogradouroEndBR = ""
        HmcomplementoEndBR = ""
        HmbairroEndBR = ""
        HmcepEndBR = ""
        HmcodMunicipioEndBR = ""
        HmufEndBR = ""
        ' The foreign address set is cleared alongside the Brazilian one; nothing here decides
        ' which of the two sets applies to a worker.
        HmpaisResidenciaEndExt = ""
        HmdescLogradouroEndExt = ""
        HmnrLogradouroEndExt = ""
        HmcomplementoEndExt = ""
        HmbairroEndExt = ""
        HmnomeCidadeEndExt = ""
        HmcodPostalEndExt = ""
        ' Arrival date goes through an Object property while the classification on the next line
        ' is a Short reset to 0.
        HmdtChegadaEstrang = ""
        HmclassTrabEstrang = 0
        ' These two markers are text, so the clear gives "" rather than any yes or no value.
        HmcasadoBrEstrang = ""
        HmfilhosBrEstrang = ""
        ' The disability indicators are separate text flags; the clear empties each one and leaves
        ' no combined "no disability" marker.
        HmdefMotoraInfoDefic = ""
        HmdefVisualInfoDefic = ""
        HmdefAuditivaInfoDefic = ""
        HmdefMentalInfoDefic = ""
        HmdefIntelectualInfoDefic = ""
        HmreabilitacaoInfoDefic = ""
        ' The observation text that goes with the disability flags is cleared to "" as well, so it
        ' cannot carry over from the previous snapshot.
        HmObservacaoInfoDefic = ""
        HmtrabAposentado = ""
        ' Phone and email contacts are free text, cleared to "" with no format kept.
        HmfonePrincipalContato = ""
        HmfoneAlternativoContato = ""
        HmemaiPrincipalContato = ""
        HmemaiAlternativoContato = ""
        ' Labour and social-security regime codes are Short values reset to 0.
        HmtpRegimeTrab = 0
        HmtpRegimePrev = 0
        ' The preliminary-information receipt number is text, cleared to "" like the other receipt
        ' number.
        HmnrRecINfPrelim = ""
        ' Admission date is cleared to "" like the other dates, but its property HDtAdmissao is
        ' typed String, not Object. Only strings pass through it unchanged.
        HmDtAdmissao = ""
        ' Admission type and indicator are Short codes reset to 0, while the first-job indicator
        ' on the next line is text reset to "".
        HmtpAdmissao = 0
        HmindAdmissao = 0
        HmindPrimeiroEmprego = ""
        HmtpRegimeJor = 0
        HmnatAtividade = 0
        ' The field is HmmesdataBase; the property that reaches it is HmesdataBase, and it returns
        ' the Short 0 set here.
        HmmesdataBase = 0
        HmcnpjSindCategProf = ""
        ' The FGTS option is a Short reset to 0, while its option date is reset to "" and read
        ' through the Object property HdtOpcaoFGTS.
        HmoptanteFGTS = 0
        HmdtOpcaoFGTS = ""
        ' The temporary-contract group mixes Short codes reset to 0 and text values reset to "",
        ' matching the types of their H properties.
        HmmotivoContratacaoTemp = 0
        HmtpInscrAlocTemp = 0
        HmnrInscrAlocTemp = ""
        HmcpfTrabSubstituidoTemp = ""
        HmmatricTrabSubstituidoTemp = ""
        ' Statutory provision indicator and type are Short codes; the three dates that follow are
        ' Object values cleared to "".
        HmindProvimEstat = 0
        HmtpProvEstat = 0
        HmdtNomeacaoEstat = ""
        HmdtPosseEstat = ""
        HmdtExercicioEstat = ""
        ' Position, function and category codes are text; HCodFuncao reads HmcodFuncao despite the
        ' different capitalisation.
        HmCodCargo = ""
        HmcodFuncao = ""
        HmcodCateg = ""
        ' The # suffix makes this a Double literal, matching HvlrSalFixo As Double. A cleared
        ' salary therefore reads back as 0.0.
        HmvlrSalFixo = 0.0#
        ' Salary unit is a Short reset to 0, and the variable-salary description below is text
        ' reset to "".
        HmunidSalFixo = 0
        HmdescSalVariavel = ""
        ' Contract type resets to 0 and the end date to ""; nothing links an end date to a
        ' particular contract type.
        HmtpContrato = 0
        HmdtTermino = ""
        ' The workplace inscription type and number are cleared with the same Short and text split
        ' as the employer inscription above.
        HmtpInscricaoLocTrab = 0
        HmnrInscricaoLocTrab = ""
        ' The domestic workplace address fields are all text, cleared as a group like the home
        ' address fields.
        HmtpLogradLocTrabDom = ""
        HmdscLogradLocTrabDom = ""
        HmnrLogradLocTrabDom = ""
        HmcomplementoLocTrabDom = ""
        HmbairroLocTrabDom = ""
        HmcepLocTrabDom = ""
        HmcodMunicLocTrabDom = ""
        HmufLocTrabDom = ""
        ' Weekly hours reset to Short 0, which HqtdHorasTF returns until a new value is stored.
        HmqtdHorasTF = 0
        HmtpJornadaTF = 0
        HmdscTpJornadaTF = ""
        ' One schedule code per weekday plus one for variable days, each cleared to ""
        ' independently; a partial refill leaves the other days empty.
        HmcodJornadaSegTFix = ""
        HmcodJornadaTerTFix = ""
        HmcodJornadaQuaTFix = ""
        HmcodJornadaQuiTFix = ""
        HmcodJornadaSexTFix = ""
        HmcodJornadaSabTFix = ""
        HmcodJornadaDomTFix = ""
        HmcodJornadaDiaVarTFix = ""
        ' The union CNPJ and judicial process number are text values cleared to "".
        HmcnpjSindTrabalhador = ""
        HmnrProcJudAlvJud = ""
        ' The previous-employer group holds a CNPJ, start date, registration and observation, all
        ' cleared to "".
        HmcnpjEmpregadorAnterior = ""
        HmdtInicioVinculoEmprAnterior = ""
        HmmatriculaEmpregadorAnterior = ""
        HmobservacaoEmprAnterior = ""
        ' Leave-start and termination dates are cleared to "" with the same handling as the other
        ' history dates.
        HmdtIniAfast = ""
        HmdtDeslig = ""
        ' Admission medical exam date, doctor registration number and its state are cleared
        ' together.
        HmdtAsoAdm = ""
        HmnrCrmAso = ""
        HmufCrmAso = ""
        ' Origin and assignor groups hold text codes and dates cleared to "", plus the Short
        ' burden indicator reset to 0 at the end of the group.
        HmcodCategOrigemTSVDS = ""
        HmcnpjOrigemTSVDS = ""
        HmdtAdmissaoOrigemTSVDS = ""
        HmmatricOrigemTSVDS = ""
        HmcategOrigemCedente = ""
        HmcnpjCedente = ""
        HmmatriculaCedente = ""
        HmdtAdmissaoCedente = ""
        HminfoOnusCedente = 0
        ' The internship group starts here; its codes and names are text and are cleared to "".
        HmnatEstagioTSVES = ""
        HmnivEstagioTSVES = ""
        HmareaAtuacaoTSVES = ""
        HmnrApoliceTSVES = ""
        ' The grant value is a Double as well, so it is reset with a Double zero.
        HmvlrBolsaTSVES = 0.0#
        ' The expected end date and the institution and agent data below are cleared to "", so no
        ' part of the previous internship record survives.
        HmdtPrevistoTerminoTSVES = ""
        HmcnpjInstEnsinoTSVES = ""
        HmnomeRazaoInstEnsTSVES = ""
        HmdescLogradouroInstEnsTSVES = ""
        HmnrLogradouroInstEnsTSVES = ""
        HmbairroInstEnsTSVES = ""
        HmcepInstEnsTSVES = ""
        HmcodMunicipioInstEnsTSVES = ""
        HmufInstEnsTSVES = ""
        HmcnpjAgIntTSVES = ""
        HmnomeRazaoAgIntTSVES = ""
        HmdescLogradouroAgIntTSVES = ""
        HmnrLogradouroAgIntTSVES = ""
        HmbairroAgIntTSVES = ""
        HmcepAgIntTSVES = ""
        HmcodMunicipioAgIntTSVES = ""
        HmufAgIntTSVES = ""
        ' The coordinator CPF and name are the last fields the clear touches, so they are blank as
        ' soon as sLimpaHistorico returns.
        HmcpfCoordenadorTSVES = ""
        HmnomeCoordenadorTSVES = ""

    End Sub

    ''' <summary>
    ''' The current-record properties start here; each reads and writes one m field, and
    ''' sLimpaHistorico leaves all of them untouched.
    ''' </summary>
    Public Property HoraGeracao() As String
        Get
            ' In this Get style, assigning to the property's own name sets the return value.
            ' Reading HoraGeracao on the right-hand side inside this block would call the property
            ' again and recurse.
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            ' The setter stores the value exactly as given, with no trimming, length check or
            ' validation. A Nothing passed in stays Nothing.
            mHoraGeracao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            ' Company codes are text, so "01" and "1" are stored and compared as different values;
            ' no padding is applied here.
            mCodEmpresa = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property NroFilial() As Short
        Get
            ' NroFilial is a Short. An Integer or Long argument outside -32768 to 32767 throws
            ' OverflowException when it is converted for this setter.
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            ' If a String reaches this setter through Visual Basic's implicit conversion, "7"
            ' becomes 7 and "7a" throws InvalidCastException before this line runs.
            mNroFilial = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal Value As String)
            ' A CPF typed with dots and a dash keeps them; the setter neither strips punctuation
            ' nor checks digits.
            mcpfTrab = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(ByVal Value As String)
            ' Nothing here checks that this number and cpfTrab belong to the same worker; they are
            ' two unrelated strings.
            mnisTrab = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property CodPessoa() As Integer
        Get
            ' CodPessoa is an Integer, wider than the Short codes around it. Copying it into a
            ' Short anywhere else can overflow for values above 32767.
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal Value As Integer)
            ' Integer covers -2147483648 to 2147483647; a Long such as 3000000000 overflows when
            ' it is converted for this setter.
            mCodPessoa = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal Value As String)
            ' The key is stored as given, so trailing spaces count: "ABC " = "ABC" is False under
            ' the default binary comparison unless Option Compare Text is in effect.
            mchvIdentificacao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal Value As String)
            ' The registration number is text, so leading zeros and letters are kept exactly as
            ' assigned.
            mmatricula = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property ESTipoCategoria() As Short
        Get
            ESTipoCategoria = mESTipoCategoria
        End Get
        Set(ByVal Value As Short)
            ' Category and bond codes are Short; storing a category does not change or check the
            ' bond code, or the other way round.
            mESTipoCategoria = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property ESTipoVinculo() As Short
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
        Set(ByVal Value As Short)
            mESTipoVinculo = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property DtInicioIntervGeracao() As Object
        Get
            ' Typed Object, so a Date, a String or DBNull read from a recordset can all be
            ' assigned without a cast. Callers must check what they get back before using it as a
            ' date.
            DtInicioIntervGeracao = mDtInicioIntervGeracao
        End Get
        Set(ByVal Value As Object)
            ' A Date assigned here is kept as a Date, not formatted; text with slashes stays text,
            ' and its day-month order is decided only when later code converts it with the culture
            ' then in effect.
            mDtInicioIntervGeracao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property DtFinalIntervGeracao() As Object
        Get
            DtFinalIntervGeracao = mDtFinalIntervGeracao
        End Get
        Set(ByVal Value As Object)
            ' Start and end of the generation interval are two independent Object values; no check
            ' keeps the end on or after the start.
            mDtFinalIntervGeracao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property DtGeracao() As Object
        Get
            DtGeracao = mDtGeracao
        End Get
        Set(ByVal Value As Object)
            ' Assigning DBNull.Value keeps DBNull, so IsDBNull(DtGeracao) returns True while
            ' IsNothing(DtGeracao) returns False; values read from a recordset need the DBNull
            ' test.
            mDtGeracao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal Value As String)
            ' IndExportacao and Exportado are separate fields; setting one never updates the
            ' other.
            mIndExportacao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(ByVal Value As String)
            mExportado = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(ByVal Value As String)
            ' Event, version and event id are plain text and are not checked against each other.
            mEvento = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property versao() As String
        Get
            versao = mversao
        End Get
        Set(ByVal Value As String)
            mversao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property indRetificacao() As Short
        Get
            ' indRetificacao is stored as a Short code. Any range check on it happens outside this
            ' property.
            indRetificacao = mindRetificacao
        End Get
        Set(ByVal Value As Short)
            mindRetificacao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal Value As String)
            ' The receipt number is stored independently of indRetificacao; nothing here requires
            ' one when the other is set.
            mnrRecibo = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal Value As Short)
            ' The environment code is a Short stored as given; any meaning of particular values is
            ' decided elsewhere.
            mtpAmb = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal Value As Short)
            ' The emission-process code follows the same Short pass-through as tpAmb.
            mprocEmi = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(ByVal Value As String)
            mverProc = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal Value As Short)
            mtpInscricao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal Value As String)
            ' Inscription type and number are set separately; assigning a new type leaves the old
            ' number in place until the caller replaces it.
            mnrInscricao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property nomeTrab() As String
        Get
            nomeTrab = mnomeTrab
        End Get
        Set(ByVal Value As String)
            ' Names keep their case and spacing; comparing two with = is case-sensitive unless
            ' Option Compare Text is in effect.
            mnomeTrab = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HDataGeracao() As Object
        Get
            ' From here on, each H property reads and writes only its Hm history field. Setting an
            ' H property never changes the current m value of the same name, and the reverse holds
            ' too.
            HDataGeracao = HmDataGeracao
        End Get
        Set(ByVal Value As Object)
            ' The history generation date is Object while the history time next to it is String,
            ' so the two can hold different kinds of value for the same snapshot.
            HmDataGeracao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HHoraGeracao() As String
        Get
            ' Reads the history time only; the current HoraGeracao value is a different field and
            ' is unaffected.
            HHoraGeracao = HmHoraGeracao
        End Get
        Set(ByVal Value As String)
            HmHoraGeracao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HCodEmpresa() As String
        Get
            HCodEmpresa = HmCodEmpresa
        End Get
        Set(ByVal Value As String)
            HmCodEmpresa = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HNroFilial() As Short
        Get
            ' HNroFilial reads the Short history copy, so after sLimpaHistorico it returns 0 even
            ' while NroFilial still holds the current branch number.
            HNroFilial = HmNroFilial
        End Get
        Set(ByVal Value As Short)
            HmNroFilial = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HcpfTrab() As String
        Get
            HcpfTrab = HmcpfTrab
        End Get
        Set(ByVal Value As String)
            HmcpfTrab = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnisTrab() As String
        Get
            HnisTrab = HmnisTrab
        End Get
        Set(ByVal Value As String)
            HmnisTrab = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HCodPessoa() As Integer
        Get
            ' HCodPessoa shares the Integer range of CodPessoa, so copying one into the other
            ' never overflows.
            HCodPessoa = HmCodPessoa
        End Get
        Set(ByVal Value As Integer)
            HmCodPessoa = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HchvIdentificacao() As String
        Get
            HchvIdentificacao = HmchvIdentificacao
        End Get
        Set(ByVal Value As String)
            HmchvIdentificacao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property Hmatricula() As String
        Get
            ' The property is Hmatricula and its backing field is Hmmatricula, one m apart. Inside
            ' the class, writing either name reaches the same stored value.
            Hmatricula = Hmmatricula
        End Get
        Set(ByVal Value As String)
            ' Writing the history registration leaves matricula, the current one, as it was.
            Hmmatricula = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HESTipoCategoria() As Short
        Get
            HESTipoCategoria = HmESTipoCategoria
        End Get
        Set(ByVal Value As Short)
            HmESTipoCategoria = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HESTipoVinculo() As Short
        Get
            HESTipoVinculo = HmESTipoVinculo
        End Get
        Set(ByVal Value As Short)
            HmESTipoVinculo = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HDtInicioIntervGeracao() As Object
        Get
            ' The history interval start is Object like its current counterpart, so a Date copied
            ' from DtInicioIntervGeracao keeps its Date type here.
            HDtInicioIntervGeracao = HmDtInicioIntervGeracao
        End Get
        Set(ByVal Value As Object)
            HmDtInicioIntervGeracao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HDtFinalIntervGeracao() As Object
        Get
            HDtFinalIntervGeracao = HmDtFinalIntervGeracao
        End Get
        Set(ByVal Value As Object)
            HmDtFinalIntervGeracao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HDtGeracao() As Object
        Get
            HDtGeracao = HmDtGeracao
        End Get
        Set(ByVal Value As Object)
            HmDtGeracao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HIndExportacao() As String
        Get
            HIndExportacao = HmIndExportacao
        End Get
        Set(ByVal Value As String)
            ' The history export marker is independent of both current export properties.
            HmIndExportacao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HExportado() As String
        Get
            HExportado = HmExportado
        End Get
        Set(ByVal Value As String)
            HmExportado = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HEvento() As String
        Get
            HEvento = HmEvento
        End Get
        Set(ByVal Value As String)
            HmEvento = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property Hversao() As String
        Get
            Hversao = Hmversao
        End Get
        Set(ByVal Value As String)
            Hmversao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HidEvento() As String
        Get
            HidEvento = HmidEvento
        End Get
        Set(ByVal Value As String)
            HmidEvento = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HindRetificacao() As Short
        Get
            ' Returns the Short history indicator; after a clear this is 0, whatever the current
            ' indRetificacao holds.
            HindRetificacao = HmindRetificacao
        End Get
        Set(ByVal Value As Short)
            HmindRetificacao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnrRecibo() As String
        Get
            HnrRecibo = HmnrRecibo
        End Get
        Set(ByVal Value As String)
            HmnrRecibo = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HtpAmb() As Short
        Get
            HtpAmb = HmtpAmb
        End Get
        Set(ByVal Value As Short)
            HmtpAmb = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HprocEmi() As Short
        Get
            HprocEmi = HmprocEmi
        End Get
        Set(ByVal Value As Short)
            HmprocEmi = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HverProc() As String
        Get
            HverProc = HmverProc
        End Get
        Set(ByVal Value As String)
            HmverProc = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HtpInscricao() As Short
        Get
            HtpInscricao = HmtpInscricao
        End Get
        Set(ByVal Value As Short)
            HmtpInscricao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnrInscricao() As String
        Get
            HnrInscricao = HmnrInscricao
        End Get
        Set(ByVal Value As String)
            HmnrInscricao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnomeTrab() As String
        Get
            HnomeTrab = HmnomeTrab
        End Get
        Set(ByVal Value As String)
            HmnomeTrab = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdtAlteracao() As Object
        Get
            HdtAlteracao = HmdtAlteracao
        End Get
        Set(ByVal Value As Object)
            ' A Date stored here replaces the "" left by sLimpaHistorico; until then
            ' IsDate(HdtAlteracao) is False.
            HmdtAlteracao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HSexo() As String
        Get
            ' Visual Basic names are case-insensitive, so HSexo backed by Hmsexo is a normal
            ' pairing. Capitalisation differences like this never refer to separate fields.
            HSexo = Hmsexo
        End Get
        Set(ByVal Value As String)
            ' The value is stored as given, so "M" and "m" remain different strings; nothing
            ' limits it to particular letters.
            Hmsexo = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HRacaCor() As Short
        Get
            HRacaCor = HmracaCor
        End Get
        Set(ByVal Value As Short)
            ' Race, civil status and education history codes are Short values with no range check.
            HmracaCor = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HEstadoCivil() As Short
        Get
            HEstadoCivil = HmestadoCivil
        End Get
        Set(ByVal Value As Short)
            HmestadoCivil = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HgrauInstrucao() As Short
        Get
            HgrauInstrucao = HmgrauInstrucao
        End Get
        Set(ByVal Value As Short)
            HmgrauInstrucao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdtNascto() As Object
        Get
            HdtNascto = HmdtNascto
        End Get
        Set(ByVal Value As Object)
            ' Any Object is accepted, including text that is not a date; IsDate(HdtNascto) is the
            ' check callers can rely on before converting.
            HmdtNascto = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HcodMunicipioNascto() As String
        Get
            HcodMunicipioNascto = HmcodMunicipioNascto
        End Get
        Set(ByVal Value As String)
            ' Birth municipality, state and country codes are stored independently; none is
            ' checked against the others.
            HmcodMunicipioNascto = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HufNascto() As String
        Get
            HufNascto = HmufNascto
        End Get
        Set(ByVal Value As String)
            HmufNascto = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HpaisNascto() As String
        Get
            HpaisNascto = HmpaisNascto
        End Get
        Set(ByVal Value As String)
            HmpaisNascto = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HpaisNacionalidade() As String
        Get
            HpaisNacionalidade = HmpaisNacionalidade
        End Get
        Set(ByVal Value As String)
            HmpaisNacionalidade = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HNomeMae() As String
        Get
            HNomeMae = HmnomeMae
        End Get
        Set(ByVal Value As String)
            ' Parent names are stored separately and can be left "" one at a time.
            HmnomeMae = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnomePai() As String
        Get
            HnomePai = HmnomePai
        End Get
        Set(ByVal Value As String)
            HmnomePai = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnrCtps() As String
        Get
            HnrCtps = HmnrCtps
        End Get
        Set(ByVal Value As String)
            ' The work-document number, series and state are three separate history strings; a
            ' caller must set all three to keep them consistent.
            HmnrCtps = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HserieCtps() As String
        Get
            HserieCtps = HmserieCtps
        End Get
        Set(ByVal Value As String)
            HmserieCtps = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HufCtps() As String
        Get
            HufCtps = HmufCtps
        End Get
        Set(ByVal Value As String)
            HmufCtps = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnrRIC() As String
        Get
            HnrRIC = HmnrRIC
        End Get
        Set(ByVal Value As String)
            HmnrRIC = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HorgaoEmissorRIC() As String
        Get
            HorgaoEmissorRIC = HmorgaoEmissorRIC
        End Get
        Set(ByVal Value As String)
            HmorgaoEmissorRIC = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdtExpedicaoRIC() As Object
        Get
            HdtExpedicaoRIC = HmdtExpedicaoRIC
        End Get
        Set(ByVal Value As Object)
            ' Issue dates for identity documents are Object values, so each can hold a Date, text
            ' or DBNull independently of its document number.
            HmdtExpedicaoRIC = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnrRG() As String
        Get
            HnrRG = HmnrRG
        End Get
        Set(ByVal Value As String)
            HmnrRG = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HorgaoEmissorRG() As String
        Get
            HorgaoEmissorRG = HmorgaoEmissorRG
        End Get
        Set(ByVal Value As String)
            HmorgaoEmissorRG = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdtExpedicaoRG() As Object
        Get
            HdtExpedicaoRG = HmdtExpedicaoRG
        End Get
        Set(ByVal Value As Object)
            HmdtExpedicaoRG = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnrRNE() As String
        Get
            HnrRNE = HmnrRNE
        End Get
        Set(ByVal Value As String)
            HmnrRNE = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HorgaoEmissorRNE() As String
        Get
            HorgaoEmissorRNE = HmorgaoEmissorRNE
        End Get
        Set(ByVal Value As String)
            HmorgaoEmissorRNE = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdtExpedicaoRNE() As Object
        Get
            HdtExpedicaoRNE = HmdtExpedicaoRNE
        End Get
        Set(ByVal Value As Object)
            HmdtExpedicaoRNE = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnrOC() As String
        Get
            HnrOC = HmnrOC
        End Get
        Set(ByVal Value As String)
            HmnrOC = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HorgaoEmissorOC() As String
        Get
            HorgaoEmissorOC = HmorgaoEmissorOC
        End Get
        Set(ByVal Value As String)
            HmorgaoEmissorOC = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdtExpedicaoOC() As Object
        Get
            HdtExpedicaoOC = HmdtExpedicaoOC
        End Get
        Set(ByVal Value As Object)
            ' Expedition and validity of this document are separate Object values; a validity
            ' earlier than the expedition is stored without complaint.
            HmdtExpedicaoOC = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdtValidadeOC() As Object
        Get
            HdtValidadeOC = HmdtValidadeOC
        End Get
        Set(ByVal Value As Object)
            HmdtValidadeOC = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnrCNH() As String
        Get
            HnrCNH = HmnrCNH
        End Get
        Set(ByVal Value As String)
            HmnrCNH = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdtExpedicaoCNH() As Object
        Get
            HdtExpedicaoCNH = HmdtExpedicaoCNH
        End Get
        Set(ByVal Value As Object)
            HmdtExpedicaoCNH = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HufCNH() As String
        Get
            HufCNH = HmufCNH
        End Get
        Set(ByVal Value As String)
            HmufCNH = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdtValidadeCNH() As Object
        Get
            HdtValidadeCNH = HmdtValidadeCNH
        End Get
        Set(ByVal Value As Object)
            ' Licence validity is another Object date with no check against HdtExpedicaoCNH.
            HmdtValidadeCNH = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdtPriHab() As Object
        Get
            HdtPriHab = HmdtPriHab
        End Get
        Set(ByVal Value As Object)
            ' First licence date is stored as given; it is not compared with the expedition or
            ' validity dates.
            HmdtPriHab = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HcategoriaCNH() As String
        Get
            HcategoriaCNH = HmcategoriaCNH
        End Get
        Set(ByVal Value As String)
            ' The licence category is text, so a combined category string is stored as one value.
            HmcategoriaCNH = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HtpLogradouroEndBR() As String
        Get
            HtpLogradouroEndBR = HmtpLogradouroEndBR
        End Get
        Set(ByVal Value As String)
            HmtpLogradouroEndBR = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdescLogradouroEndBR() As String
        Get
            HdescLogradouroEndBR = HmdescLogradouroEndBR
        End Get
        Set(ByVal Value As String)
            HmdescLogradouroEndBR = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnrLogradouroEndBR() As String
        Get
            HnrLogradouroEndBR = HmnrLogradouroEndBR
        End Get
        Set(ByVal Value As String)
            HmnrLogradouroEndBR = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HcomplementoEndBR() As String
        Get
            HcomplementoEndBR = HmcomplementoEndBR
        End Get
        Set(ByVal Value As String)
            HmcomplementoEndBR = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HbairroEndBR() As String
        Get
            HbairroEndBR = HmbairroEndBR
        End Get
        Set(ByVal Value As String)
            HmbairroEndBR = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HcepEndBR() As String
        Get
            HcepEndBR = HmcepEndBR
        End Get
        Set(ByVal Value As String)
            ' Postal codes stay text, so a leading zero is kept; a numeric type would drop it.
            HmcepEndBR = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HcodMunicipioEndBR() As String
        Get
            HcodMunicipioEndBR = HmcodMunicipioEndBR
        End Get
        Set(ByVal Value As String)
            HmcodMunicipioEndBR = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HufEndBR() As String
        Get
            HufEndBR = HmufEndBR
        End Get
        Set(ByVal Value As String)
            HmufEndBR = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HpaisResidenciaEndExt() As String
        Get
            HpaisResidenciaEndExt = HmpaisResidenciaEndExt
        End Get
        Set(ByVal Value As String)
            ' The foreign-address country is independent of the Brazilian address properties; both
            ' sets can hold values at once.
            HmpaisResidenciaEndExt = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdescLogradouroEndExt() As String
        Get
            HdescLogradouroEndExt = HmdescLogradouroEndExt
        End Get
        Set(ByVal Value As String)
            HmdescLogradouroEndExt = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnrLogradouroEndExt() As String
        Get
            HnrLogradouroEndExt = HmnrLogradouroEndExt
        End Get
        Set(ByVal Value As String)
            HmnrLogradouroEndExt = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HcomplementoEndExt() As String
        Get
            HcomplementoEndExt = HmcomplementoEndExt
        End Get
        Set(ByVal Value As String)
            HmcomplementoEndExt = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HbairroEndExt() As String
        Get
            HbairroEndExt = HmbairroEndExt
        End Get
        Set(ByVal Value As String)
            HmbairroEndExt = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnomeCidadeEndExt() As String
        Get
            HnomeCidadeEndExt = HmnomeCidadeEndExt
        End Get
        Set(ByVal Value As String)
            HmnomeCidadeEndExt = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HcodPostalEndExt() As String
        Get
            HcodPostalEndExt = HmcodPostalEndExt
        End Get
        Set(ByVal Value As String)
            HmcodPostalEndExt = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdtChegadaEstrang() As Object
        Get
            HdtChegadaEstrang = HmdtChegadaEstrang
        End Get
        Set(ByVal Value As Object)
            ' Arrival date is Object and stays "" after a clear until a value is assigned.
            HmdtChegadaEstrang = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HclassTrabEstrang() As Short
        Get
            HclassTrabEstrang = HmclassTrabEstrang
        End Get
        Set(ByVal Value As Short)
            ' The foreign-worker classification is a Short code reset to 0 by sLimpaHistorico.
            HmclassTrabEstrang = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HcasadoBrEstrang() As String
        Get
            HcasadoBrEstrang = HmcasadoBrEstrang
        End Get
        Set(ByVal Value As String)
            HmcasadoBrEstrang = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HfilhosBrEstrang() As String
        Get
            HfilhosBrEstrang = HmfilhosBrEstrang
        End Get
        Set(ByVal Value As String)
            HmfilhosBrEstrang = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdefMotoraInfoDefic() As String
        Get
            HdefMotoraInfoDefic = HmdefMotoraInfoDefic
        End Get
        Set(ByVal Value As String)
            ' Each disability flag is its own string; setting one does not clear or set the
            ' others.
            HmdefMotoraInfoDefic = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdefVisualInfoDefic() As String
        Get
            HdefVisualInfoDefic = HmdefVisualInfoDefic
        End Get
        Set(ByVal Value As String)
            HmdefVisualInfoDefic = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdefAuditivaInfoDefic() As String
        Get
            HdefAuditivaInfoDefic = HmdefAuditivaInfoDefic
        End Get
        Set(ByVal Value As String)
            HmdefAuditivaInfoDefic = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdefMentalInfoDefic() As String
        Get
            HdefMentalInfoDefic = HmdefMentalInfoDefic
        End Get
        Set(ByVal Value As String)
            HmdefMentalInfoDefic = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdefIntelectualInfoDefic() As String
        Get
            HdefIntelectualInfoDefic = HmdefIntelectualInfoDefic
        End Get
        Set(ByVal Value As String)
            HmdefIntelectualInfoDefic = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HreabilitacaoInfoDefic() As String
        Get
            HreabilitacaoInfoDefic = HmreabilitacaoInfoDefic
        End Get
        Set(ByVal Value As String)
            HmreabilitacaoInfoDefic = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HObservacaoInfoDefic() As String
        Get
            HObservacaoInfoDefic = HmObservacaoInfoDefic
        End Get
        Set(ByVal Value As String)
            ' The observation text is stored without length checks.
            HmObservacaoInfoDefic = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HtrabAposentado() As String
        Get
            HtrabAposentado = HmtrabAposentado
        End Get
        Set(ByVal Value As String)
            HmtrabAposentado = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HfonePrincipalContato() As String
        Get
            HfonePrincipalContato = HmfonePrincipalContato
        End Get
        Set(ByVal Value As String)
            ' Phone numbers are text, so spacing, parentheses and dashes stay as typed.
            HmfonePrincipalContato = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HfoneAlternativoContato() As String
        Get
            HfoneAlternativoContato = HmfoneAlternativoContato
        End Get
        Set(ByVal Value As String)
            HmfoneAlternativoContato = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HemaiPrincipalContato() As String
        Get
            HemaiPrincipalContato = HmemaiPrincipalContato
        End Get
        Set(ByVal Value As String)
            HmemaiPrincipalContato = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HemaiAlternativoContato() As String
        Get
            HemaiAlternativoContato = HmemaiAlternativoContato
        End Get
        Set(ByVal Value As String)
            HmemaiAlternativoContato = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HtpRegimeTrab() As Short
        Get
            HtpRegimeTrab = HmtpRegimeTrab
        End Get
        Set(ByVal Value As Short)
            ' Labour and social-security regime codes are independent Short values.
            HmtpRegimeTrab = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HtpRegimePrev() As Short
        Get
            HtpRegimePrev = HmtpRegimePrev
        End Get
        Set(ByVal Value As Short)
            HmtpRegimePrev = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnrRecINfPrelim() As String
        Get
            HnrRecINfPrelim = HmnrRecINfPrelim
        End Get
        Set(ByVal Value As String)
            ' Visual Basic ignores case in names, so HnrRecINfPrelim and HmnrRecINfPrelim match
            ' however they are capitalised when called.
            HmnrRecINfPrelim = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HDtAdmissao() As String
        Get
            ' Unlike the other history dates, this one is a String property. Passing a Date
            ' converts it to text using the current culture's format.
            HDtAdmissao = HmDtAdmissao
        End Get
        Set(ByVal Value As String)
            ' A Date passed here becomes text before storage, so reading it back returns that text
            ' rather than a Date.
            HmDtAdmissao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HtpAdmissao() As Short
        Get
            HtpAdmissao = HmtpAdmissao
        End Get
        Set(ByVal Value As Short)
            ' Admission type and indicator are Short codes stored as given.
            HmtpAdmissao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HindAdmissao() As Short
        Get
            HindAdmissao = HmindAdmissao
        End Get
        Set(ByVal Value As Short)
            HmindAdmissao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HindPrimeiroEmprego() As String
        Get
            HindPrimeiroEmprego = HmindPrimeiroEmprego
        End Get
        Set(ByVal Value As String)
            ' The first-job indicator is text while the neighbouring admission indicator is Short,
            ' so the two are tested differently by callers.
            HmindPrimeiroEmprego = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HtpRegimeJor() As Short
        Get
            HtpRegimeJor = HmtpRegimeJor
        End Get
        Set(ByVal Value As Short)
            HmtpRegimeJor = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnatAtividade() As Short
        Get
            HnatAtividade = HmnatAtividade
        End Get
        Set(ByVal Value As Short)
            HmnatAtividade = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HmesdataBase() As Short
        Get
            ' The property name starts with Hm like the fields do, but it is the public accessor.
            ' The stored value lives in HmmesdataBase, with two m's.
            HmesdataBase = HmmesdataBase
        End Get
        Set(ByVal Value As Short)
            ' Nothing limits the Short to any range, so a value such as 13 is stored as readily as
            ' 1.
            HmmesdataBase = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HcnpjSindCategProf() As String
        Get
            HcnpjSindCategProf = HmcnpjSindCategProf
        End Get
        Set(ByVal Value As String)
            ' The union CNPJ is text, so punctuation and leading zeros are kept.
            HmcnpjSindCategProf = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HoptanteFGTS() As Short
        Get
            HoptanteFGTS = HmoptanteFGTS
        End Get
        Set(ByVal Value As Short)
            ' The FGTS option is a Short stored independently of the option date below.
            HmoptanteFGTS = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdtOpcaoFGTS() As Object
        Get
            HdtOpcaoFGTS = HmdtOpcaoFGTS
        End Get
        Set(ByVal Value As Object)
            ' The option date is Object and can be set whatever HoptanteFGTS holds.
            HmdtOpcaoFGTS = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HmotivoContratacaoTemp() As Short
        Get
            ' This is another property whose name starts with Hm. Its field is
            ' HmmotivoContratacaoTemp, and the value is a Short code that sLimpaHistorico resets
            ' to 0.
            HmotivoContratacaoTemp = HmmotivoContratacaoTemp
        End Get
        Set(ByVal Value As Short)
            HmmotivoContratacaoTemp = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HtpInscrAlocTemp() As Short
        Get
            HtpInscrAlocTemp = HmtpInscrAlocTemp
        End Get
        Set(ByVal Value As Short)
            HmtpInscrAlocTemp = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnrInscrAlocTemp() As String
        Get
            HnrInscrAlocTemp = HmnrInscrAlocTemp
        End Get
        Set(ByVal Value As String)
            ' The allocation inscription number is text, set separately from the Short type in
            ' HtpInscrAlocTemp.
            HmnrInscrAlocTemp = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HcpfTrabSubstituidoTemp() As String
        Get
            HcpfTrabSubstituidoTemp = HmcpfTrabSubstituidoTemp
        End Get
        Set(ByVal Value As String)
            HmcpfTrabSubstituidoTemp = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HmatricTrabSubstituidoTemp() As String
        Get
            ' As with Hmatricula, the property starts with Hm and its field with Hmm. Both names
            ' point at the same substituted-worker registration value.
            HmatricTrabSubstituidoTemp = HmmatricTrabSubstituidoTemp
        End Get
        Set(ByVal Value As String)
            HmmatricTrabSubstituidoTemp = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HindProvimEstat() As Short
        Get
            HindProvimEstat = HmindProvimEstat
        End Get
        Set(ByVal Value As Short)
            ' Statutory indicator and type are Short codes with no check between them.
            HmindProvimEstat = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HtpProvEstat() As Short
        Get
            HtpProvEstat = HmtpProvEstat
        End Get
        Set(ByVal Value As Short)
            HmtpProvEstat = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdtNomeacaoEstat() As Object
        Get
            HdtNomeacaoEstat = HmdtNomeacaoEstat
        End Get
        Set(ByVal Value As Object)
            ' Nomination, possession and exercise dates are three independent Object values; their
            ' order is not enforced.
            HmdtNomeacaoEstat = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdtPosseEstat() As Object
        Get
            HdtPosseEstat = HmdtPosseEstat
        End Get
        Set(ByVal Value As Object)
            HmdtPosseEstat = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdtExercicioEstat() As Object
        Get
            HdtExercicioEstat = HmdtExercicioEstat
        End Get
        Set(ByVal Value As Object)
            HmdtExercicioEstat = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HCodCargo() As String
        Get
            HCodCargo = HmCodCargo
        End Get
        Set(ByVal Value As String)
            ' Position codes are text and are stored as given.
            HmCodCargo = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HCodFuncao() As String
        Get
            ' HCodFuncao and its field HmcodFuncao differ only in capitalisation, which Visual
            ' Basic ignores.
            HCodFuncao = HmcodFuncao
        End Get
        Set(ByVal Value As String)
            HmcodFuncao = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HcodCateg() As String
        Get
            HcodCateg = HmcodCateg
        End Get
        Set(ByVal Value As String)
            HmcodCateg = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HvlrSalFixo() As Double
        Get
            ' The salary is a Double, so amounts such as 1234.56 may not be held exactly.
            ' Formatting for output should round explicitly, not rely on ToString.
            HvlrSalFixo = HmvlrSalFixo
        End Get
        Set(ByVal Value As Double)
            ' A Decimal assigned here becomes the nearest Double; as a worked example, 0.1 + 0.2
            ' held as Doubles is 0.30000000000000004, not 0.3.
            HmvlrSalFixo = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HunidSalFixo() As Short
        Get
            HunidSalFixo = HmunidSalFixo
        End Get
        Set(ByVal Value As Short)
            ' The salary unit is a Short code kept apart from the amount; changing one does not
            ' rescale the other.
            HmunidSalFixo = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdescSalVariavel() As String
        Get
            HdescSalVariavel = HmdescSalVariavel
        End Get
        Set(ByVal Value As String)
            HmdescSalVariavel = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HtpContrato() As Short
        Get
            HtpContrato = HmtpContrato
        End Get
        Set(ByVal Value As Short)
            ' Contract type is a Short stored without checking whether HdtTermino is set.
            HmtpContrato = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdtTermino() As Object
        Get
            HdtTermino = HmdtTermino
        End Get
        Set(ByVal Value As Object)
            ' The end date is Object, so it can stay "" or DBNull for contracts that have no end
            ' date.
            HmdtTermino = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HtpInscricaoLocTrab() As Short
        Get
            HtpInscricaoLocTrab = HmtpInscricaoLocTrab
        End Get
        Set(ByVal Value As Short)
            ' Workplace inscription type and number are stored separately, as with the other
            ' inscription pairs.
            HmtpInscricaoLocTrab = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnrInscricaoLocTrab() As String
        Get
            HnrInscricaoLocTrab = HmnrInscricaoLocTrab
        End Get
        Set(ByVal Value As String)
            HmnrInscricaoLocTrab = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HtpLogradLocTrabDom() As String
        Get
            HtpLogradLocTrabDom = HmtpLogradLocTrabDom
        End Get
        Set(ByVal Value As String)
            HmtpLogradLocTrabDom = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HdscLogradLocTrabDom() As String
        Get
            HdscLogradLocTrabDom = HmdscLogradLocTrabDom
        End Get
        Set(ByVal Value As String)
            HmdscLogradLocTrabDom = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HnrLogradLocTrabDom() As String
        Get
            HnrLogradLocTrabDom = HmnrLogradLocTrabDom
        End Get
        Set(ByVal Value As String)
            HmnrLogradLocTrabDom = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HcomplementoLocTrabDom() As String
        Get
            HcomplementoLocTrabDom = HmcomplementoLocTrabDom
        End Get
        Set(ByVal Value As String)
            HmcomplementoLocTrabDom = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HbairroLocTrabDom() As String
        Get
            HbairroLocTrabDom = HmbairroLocTrabDom
        End Get
        Set(ByVal Value As String)
            HmbairroLocTrabDom = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HcepLocTrabDom() As String
        Get
            HcepLocTrabDom = HmcepLocTrabDom
        End Get
        Set(ByVal Value As String)
            ' The workplace postal code is text, so a leading zero survives.
            HmcepLocTrabDom = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HcodMunicLocTrabDom() As String
        Get
            HcodMunicLocTrabDom = HmcodMunicLocTrabDom
        End Get
        Set(ByVal Value As String)
            ' The workplace municipality code is stored as text with no lookup or check.
            HmcodMunicLocTrabDom = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HufLocTrabDom() As String
        Get
            HufLocTrabDom = HmufLocTrabDom
        End Get
        Set(ByVal Value As String)
            HmufLocTrabDom = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property HqtdHorasTF() As Short
        Get
            ' Hours are held as a Short. Whole numbers only, so a value like 44.5 is rounded on
            ' assignment by Visual Basic's banker's rounding: 44.5 becomes 44 and 45.5 becomes 46.
            HqtdHorasTF = HmqtdHorasTF
        End Get
        Set(ByVal Value As Short)
            ' A Short holds at most 32767, so an Integer above that throws OverflowException
            ' before the value is stored.
            HmqtdHorasTF = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------

End Class
