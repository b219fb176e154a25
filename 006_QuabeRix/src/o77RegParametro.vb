''' <summary>
''' Holds attendance rule parameters. No setter validates, clamps or links values. Fields without an
''' initializer start at 0 and string settings start as "", so an instance that is never filled
''' reads as every flag off. All numeric settings are Short, so nothing above 32767 can be stored.
''' </summary>
Friend Class o77RegParametro
    ''' <summary>
    ''' Private text constant that repeats the class name; only code inside this class can read it.
    ''' </summary>
    Const ctObj As String = "o77RegParametro"

    ''' <summary>
    ''' AtrasoMaximo is not compared with ToleranciaDiaria, ToleranciaFlexAtraso or any other
    ''' tolerance field, so a tolerance larger than this maximum can be stored.
    ''' </summary>
    Private mAtrasoMaximo As Short
    ''' <summary>
    ''' Only stored; neither this class nor the o77PessoaPto.Cracha setter trims, pads or checks a
    ''' badge against this digit count, and 0 or a negative count is accepted.
    ''' </summary>
    Private mCrachaNumDigitos As Short
    ''' <summary>
    ''' Kept apart from CrachaNumDigitos; nothing here states whether the digit count includes the
    ''' DV, and setting one does not change the other.
    ''' </summary>
    Private mCrachaUsaDV As Short
    Private mDiaFechamPonto As Short
    ''' <summary>
    ''' Like the other numeric settings, this Short also takes negative values down to -32768, which
    ''' no setter rejects.
    ''' </summary>
    Private mRubricaContFaltas As Short
    ''' <summary>
    ''' GeraPerdaDSR and FormasPerdaDSR are separate Shorts; setting GeraPerdaDSR to 0 leaves
    ''' FormasPerdaDSR holding its last value.
    ''' </summary>
    Private mGeraPerdaDSR As Short
    Private mFormasPerdaDSR As Short
    ''' <summary>
    ''' CompensaIntervalo and IntervaloEntreMarcas are not linked; neither setter reads the other
    ''' field.
    ''' </summary>
    Private mCompensaIntervalo As Short
    Private mIntervaloEntreMarcas As Short
    ''' <summary>
    ''' The backing fields carry the same accented letters as their properties, so a text search for
    ''' the unaccented spelling will not find them.
    ''' </summary>
    Private mSaídaAntecipadaMáxima As Short
    Private mEntradaAntecipadaMáxima As Short
    ''' <summary>
    ''' SaídaAntecipadaMáxima, EntradaAntecipadaMáxima and SaídaPostergadaMáxima are stored
    ''' independently; no setter checks one against another or against AtrasoMaximo.
    ''' </summary>
    Private mSaídaPostergadaMáxima As Short
    ''' <summary>
    ''' The directory text is kept exactly as given: no trailing separator is added, no path is
    ''' normalised and no existence check is made.
    ''' </summary>
    Private mDiretorioAtualizacao As String = ""
    ''' <summary>
    ''' Stored with no link to UsaServidorAtualizacao, so a nonzero TempoAtualizacao with the flag
    ''' at 0, or the reverse, is allowed.
    ''' </summary>
    Private mTempoAtualizacao As Short
    Private mUsaServidorAtualizacao As Short
    ''' <summary>
    ''' Flag-like settings such as this one are Short rather than Boolean, so any number is
    ''' accepted, not only 0 and 1.
    ''' </summary>
    Private mUsaIdentFolgaEferiado As Short
    Private mUsaIdentIntervaloNusu As Short
    Private mESCALAHorasNormalExtra As Short
    Private mUsaContadorDiasDSRFolga As Short
    Private mPrazoEdMarcacoes As Short
    Private mTipoAbragOcor As Short

    ''' <summary>
    ''' DescontaInterv, HorasMinDesc and HorasAdescontar are separate Shorts; HorasAdescontar may
    ''' exceed HorasMinDesc, and either may be set while DescontaInterv is 0.
    ''' </summary>
    Private mDescontaInterv As Short
    Private mHorasMinDesc As Short
    Private mHorasAdescontar As Short
    ''' <summary>
    ''' UsaRateio is read and written only through its own property; no other member of this class
    ''' looks at it.
    ''' </summary>
    Private mUsaRateio As Short
    Private mPrazoEdMarcacoesFim As Short

    ''' <summary>
    ''' UsaIdentIntervaloNusuFlex and UsaIdentIntervaloExtrapolado are independent of
    ''' UsaIdentIntervaloNusu; turning that base flag off does not clear them.
    ''' </summary>
    Private mUsaIdentIntervaloNusuFlex As Short
    Private mUsaIdentIntervaloExtrapolado As Short
    ''' <summary>
    ''' GrupodeRubricasEspelhoPto and GrupoRubricaBH are two separate Shorts; setting one leaves the
    ''' other unchanged.
    ''' </summary>
    Private mGrupodeRubricasEspelhoPto As Short
    ''' <summary>
    ''' Owner is only a String setting here; it holds no object reference and is not linked to any
    ''' other member.
    ''' </summary>
    Private mOwner As String = ""
    ''' <summary>
    ''' DiretorioConex is stored apart from DiretorioAtualizacao; assigning one does not fill or
    ''' change the other.
    ''' </summary>
    Private mDiretorioConex As String = ""
    ''' <summary>
    ''' No check that HoraNotFim comes after HoraNotInicio; both start at 0, so an unset pair reads
    ''' as two equal values.
    ''' </summary>
    Private mHorNotInicio As Short
    Private mHorNotFim As Short
    ''' <summary>
    ''' UsaHorNotExtendida is stored on its own and does not alter HoraNotInicio or HoraNotFim when
    ''' it changes.
    ''' </summary>
    Private mUsaHorNotExtendida As Short
    ''' <summary>
    ''' The BcoHoras settings are strings, not numbers. Each Pos and Neg value is set on its own and
    ''' starts as "".
    ''' </summary>
    Private mBcoHorasFolha As String = ""
    Private mBcoHorasSaldoNeg As String = ""
    Private mBcoHorasSaldoPos As String = ""
    Private mBcoHorasAtualNeg As String = ""
    Private mBcoHorasAtualPos As String = ""
    Private mExcluiOcor34 As Short


    Private mUsaToleranciaFlexivel As Short
    Private mToleranciaFlexAtraso As Short
    ''' <summary>
    ''' ToleranciaFlexAtraso and ToleranciaFlexExtra are not compared with each other, so either may
    ''' be the larger.
    ''' </summary>
    Private mToleranciaFlexExtra As Short

    'BANCO DE HORAS PAGAS
    Private mBcoHorasPagoNeg As String = ""
    ''' <summary>
    ''' The Pago pair is a third set of strings, separate from the Saldo and Atual pairs; filling
    ''' one set leaves the others as they were.
    ''' </summary>
    Private mBcoHorasPagoPos As String = ""

    'TOLERÂNCIA DIÁRIA
    Private mUsaToleranciaDiaria As Short
    ''' <summary>
    ''' Zero is a valid stored value here and is also what an unset instance holds, so the two cases
    ''' cannot be told apart from this field alone.
    ''' </summary>
    Private mToleranciaDiaria As Short
    ''' <summary>
    ''' Grouped under the daily tolerance heading, but JustificativaPadrao has no link to
    ''' UsaToleranciaDiaria or to JustificativaAutomatica in this class.
    ''' </summary>
    Private mJustificativaPadrao As Short

    'TOLERANCIA DIARIA TOTAL DIA
    Private mUsaToleranciaDiariaTotal As Short

    'GERENCIAL PWEB
    Private mDependeAprovacaoPWEB As Short

    Private mDependeAprovacaoPortal As Short

    'BANCO HORAS COMP
    Private mHorasCompSaldoNeg As String = ""
    ''' <summary>
    ''' The six HorasComp strings mirror the BcoHoras Saldo, Atual and Pago names but are separate
    ''' fields; setting BcoHorasSaldoNeg does not change HorasCompSaldoNeg.
    ''' </summary>
    Private mHorasCompSaldoPos As String = ""
    Private mHorasCompAtualNeg As String = ""
    Private mHorasCompAtualPos As String = ""
    Private mHorasCompPagoNeg As String = ""
    Private mHorasCompPagoPos As String = ""

    ''' <summary>
    ''' GeraInterjornada and GeraInterjornadaEscala are independent; setting one leaves the other as
    ''' it was.
    ''' </summary>
    Private mGeraInterjornada As Short

    Private mIntervaloNoturnoFixo As Short
    Private mJustificativaAutomatica As Short
    ''' <summary>
    ''' ToleranciaMudaFlexFixo is not tied to UsaToleranciaFlexivel or IntervaloNotFixo; none of
    ''' these setters reads another field.
    ''' </summary>
    Private mToleranciaMudaFlexFixo As Short

    ''' <summary>
    ''' Nothing here restricts which numbers TipoInterPreAssinalado may hold; it is stored exactly
    ''' as assigned.
    ''' </summary>
    Private mTipoInterPreAssinalado As Short
    ''' <summary>
    ''' SeparaIntervaloNusu is separate from the UsaIdentIntervaloNusu flags; changing any of them
    ''' leaves this value unchanged.
    ''' </summary>
    Private mSeparaIntervaloNusu As Short

    Private mUsaLimiteCHDiaria As Short
    Private mHorasLimiteCHDiaria As Short
    ''' <summary>
    ''' FaltasDetalhadasMov has no link to RubricaContFaltas; the two are set independently.
    ''' </summary>
    Private mFaltasDetalhadasMov As Short

    ''' <summary>
    ''' GeraAdicNotEstFlex does not read UsaHorNotExtendida, HoraNotInicio or HoraNotFim; it is
    ''' stored alone.
    ''' </summary>
    Private mGeraAdicNotEstFlex As Short
    Private mGrupoRubricaBH As Short

    'BH COMP
    Private mUsaQuadroBHComp As Short

    ''' <summary>
    ''' UsaGpsPWEB and UsaRestricaoLocalPWEB are independent flags; turning one on does not set the
    ''' other, and neither reads o77PessoaPto.Geolocalizacao.
    ''' </summary>
    Private mUsaGpsPWEB As Short
    Private mUsaRestricaoLocalPWEB As Short

    ''' <summary>
    ''' PermiteProcFuturo is only stored here; nothing in this class compares dates or periods
    ''' against it.
    ''' </summary>
    Private mPermiteProcFuturo As Short

    Private mGeraInterjornadaEscala As Short

    ''' <summary>
    ''' EnviaEmail is only a stored number; it does not read o77PessoaPto.Email, which stays Nothing
    ''' on a profile until set.
    ''' </summary>
    Private mEnviaEmail As Short

    ''' <summary>
    ''' SubordEditaMarcacao is not tied to PrazoEdMarcacoes or PrazoEdMarcacoesFim; each is stored
    ''' on its own.
    ''' </summary>
    Private mSubordEditaMarcacao As Short

    ''' <summary>
    ''' Every property below reads and writes only its own backing field, and they appear in a
    ''' different order from the fields above, so find a property by name rather than position.
    ''' </summary>
    Public Property TipoAbragOcor() As Short
        Get
            TipoAbragOcor = mTipoAbragOcor
        End Get
        Set(ByVal Value As Short)
            mTipoAbragOcor = Value
        End Set
    End Property
    Public Property UsaRateio() As Short
        Get
            UsaRateio = mUsaRateio
        End Get
        Set(ByVal Value As Short)
            mUsaRateio = Value
        End Set
    End Property
    Public Property HorasAdescontar() As Short
        Get
            HorasAdescontar = mHorasAdescontar
        End Get
        Set(ByVal Value As Short)
            mHorasAdescontar = Value
        End Set
    End Property
    Public Property HorasMinDesc() As Short
        Get
            HorasMinDesc = mHorasMinDesc
        End Get
        Set(ByVal Value As Short)
            mHorasMinDesc = Value
        End Set
    End Property
    Public Property DescontaInterv() As Short
        Get
            DescontaInterv = mDescontaInterv
        End Get
        Set(ByVal Value As Short)
            mDescontaInterv = Value
        End Set
    End Property
    ''' <summary>
    ''' VB identifiers are not case-sensitive, so callers may write ESCALAHorasNormalExtra in any
    ''' case and still reach this property.
    ''' </summary>
    Public Property ESCALAHorasNormalExtra() As Short
        Get
            ESCALAHorasNormalExtra = mESCALAHorasNormalExtra
        End Get
        Set(ByVal Value As Short)
            mESCALAHorasNormalExtra = Value
        End Set
    End Property
    ''' <summary>
    ''' Not linked to GeraPerdaDSR or FormasPerdaDSR; each DSR setting is stored on its own.
    ''' </summary>
    Public Property UsaContadorDiasDSRFolga() As Short
        Get
            UsaContadorDiasDSRFolga = mUsaContadorDiasDSRFolga
        End Get
        Set(ByVal Value As Short)
            mUsaContadorDiasDSRFolga = Value
        End Set
    End Property
    ''' <summary>
    ''' PrazoEdMarcacoes and PrazoEdMarcacoesFim are not checked against each other here.
    ''' </summary>
    Public Property PrazoEdMarcacoes() As Short
        Get
            PrazoEdMarcacoes = mPrazoEdMarcacoes
        End Get
        Set(ByVal Value As Short)
            mPrazoEdMarcacoes = Value
        End Set
    End Property
    Public Property PrazoEdMarcacoesFim() As Short
        Get
            PrazoEdMarcacoesFim = mPrazoEdMarcacoesFim
        End Get
        Set(ByVal Value As Short)
            mPrazoEdMarcacoesFim = Value
        End Set
    End Property
    Public Property UsaIdentIntervaloNusu() As Short
        Get
            UsaIdentIntervaloNusu = mUsaIdentIntervaloNusu
        End Get
        Set(ByVal Value As Short)
            mUsaIdentIntervaloNusu = Value
        End Set
    End Property
    Public Property UsaIdentIntervaloNusuFlex() As Short
        Get
            UsaIdentIntervaloNusuFlex = mUsaIdentIntervaloNusuFlex
        End Get
        Set(ByVal Value As Short)
            mUsaIdentIntervaloNusuFlex = Value
        End Set
    End Property
    Public Property UsaIdentIntervaloExtrapolado() As Short
        Get
            UsaIdentIntervaloExtrapolado = mUsaIdentIntervaloExtrapolado
        End Get
        Set(ByVal Value As Short)
            mUsaIdentIntervaloExtrapolado = Value
        End Set
    End Property
    ''' <summary>
    ''' Turning this flag on does not check that DiretorioAtualizacao holds a path or that
    ''' TempoAtualizacao is nonzero.
    ''' </summary>
    Public Property UsaServidorAtualizacao() As Short
        Get
            UsaServidorAtualizacao = mUsaServidorAtualizacao
        End Get
        Set(ByVal Value As Short)
            mUsaServidorAtualizacao = Value
        End Set
    End Property
    Public Property UsaIdentFolgaEferiado() As Short
        Get
            UsaIdentFolgaEferiado = mUsaIdentFolgaEferiado
        End Get
        Set(ByVal Value As Short)
            mUsaIdentFolgaEferiado = Value
        End Set
    End Property
    Public Property DiretorioAtualizacao() As String
        Get
            DiretorioAtualizacao = mDiretorioAtualizacao
        End Get
        Set(ByVal Value As String)
            mDiretorioAtualizacao = Value
        End Set
    End Property
    Public Property TempoAtualizacao() As Short
        Get
            TempoAtualizacao = mTempoAtualizacao
        End Get
        Set(ByVal Value As Short)
            mTempoAtualizacao = Value
        End Set
    End Property
    ''' <summary>
    ''' Callers bind to these accented identifiers, so they must keep their exact spelling.
    ''' </summary>
    Public Property SaídaAntecipadaMáxima() As Short
        Get
            SaídaAntecipadaMáxima = mSaídaAntecipadaMáxima
        End Get
        Set(ByVal Value As Short)
            mSaídaAntecipadaMáxima = Value
        End Set
    End Property
    Public Property EntradaAntecipadaMáxima() As Short
        Get
            EntradaAntecipadaMáxima = mEntradaAntecipadaMáxima
        End Get
        Set(ByVal Value As Short)
            mEntradaAntecipadaMáxima = Value
        End Set
    End Property
    Public Property SaídaPostergadaMáxima() As Short
        Get
            SaídaPostergadaMáxima = mSaídaPostergadaMáxima
        End Get
        Set(ByVal Value As Short)
            mSaídaPostergadaMáxima = Value
        End Set
    End Property
    Public Property AtrasoMaximo() As Short
        Get
            AtrasoMaximo = mAtrasoMaximo
        End Get
        Set(ByVal Value As Short)
            mAtrasoMaximo = Value
        End Set
    End Property
    Public Property CrachaNumDigitos() As Short
        Get
            CrachaNumDigitos = mCrachaNumDigitos
        End Get
        Set(ByVal Value As Short)
            mCrachaNumDigitos = Value
        End Set
    End Property
    Public Property CrachaUsaDV() As Short
        Get
            CrachaUsaDV = mCrachaUsaDV
        End Get
        Set(ByVal Value As Short)
            mCrachaUsaDV = Value
        End Set
    End Property
    ''' <summary>
    ''' There is no range check here. When used as pDiaPonto in o77Periodo.Monta, 0 gives a whole
    ''' calendar month and any other value gives a period starting the day after it.
    ''' </summary>
    Public Property DiaFechamPonto() As Short
        Get
            DiaFechamPonto = mDiaFechamPonto
        End Get
        Set(ByVal Value As Short)
            ' Stored without change, so a caller that sets 31 gets 31 back even for months that
            ' have fewer days.
            mDiaFechamPonto = Value
        End Set
    End Property
    Public Property RubricaContFaltas() As Short
        Get
            RubricaContFaltas = mRubricaContFaltas
        End Get
        Set(ByVal Value As Short)
            mRubricaContFaltas = Value
        End Set
    End Property
    Public Property GeraPerdaDSR() As Short
        Get
            GeraPerdaDSR = mGeraPerdaDSR
        End Get
        Set(ByVal Value As Short)
            mGeraPerdaDSR = Value
        End Set
    End Property
    Public Property FormasPerdaDSR() As Short
        Get
            FormasPerdaDSR = mFormasPerdaDSR
        End Get
        Set(ByVal Value As Short)
            mFormasPerdaDSR = Value
        End Set
    End Property
    Public Property CompensaIntervalo() As Short
        Get
            CompensaIntervalo = mCompensaIntervalo
        End Get
        Set(ByVal Value As Short)
            mCompensaIntervalo = Value
        End Set
    End Property
    Public Property IntervaloEntreMarcas() As Short
        Get
            IntervaloEntreMarcas = mIntervaloEntreMarcas
        End Get
        Set(ByVal Value As Short)
            mIntervaloEntreMarcas = Value
        End Set
    End Property
    Public Property GrupodeRubricasEspelhoPto() As Short
        Get
            GrupodeRubricasEspelhoPto = mGrupodeRubricasEspelhoPto
        End Get
        Set(ByVal Value As Short)
            mGrupodeRubricasEspelhoPto = Value
        End Set
    End Property
    Public Property Owner() As String
        Get
            Owner = mOwner
        End Get
        Set(ByVal Value As String)
            mOwner = Value
        End Set
    End Property
    Public Property DiretorioConex() As String
        Get
            DiretorioConex = mDiretorioConex
        End Get
        Set(ByVal Value As String)
            mDiretorioConex = Value
        End Set
    End Property
    ''' <summary>
    ''' The property name differs from the field name: HoraNotInicio and HoraNotFim wrap
    ''' mHorNotInicio and mHorNotFim. Search for both names when tracing use.
    ''' </summary>
    Public Property HoraNotInicio() As Short
        Get
            HoraNotInicio = mHorNotInicio
        End Get
        Set(ByVal Value As Short)
            mHorNotInicio = Value
        End Set
    End Property
    Public Property HoraNotFim() As Short
        Get
            HoraNotFim = mHorNotFim
        End Get
        Set(ByVal Value As Short)
            mHorNotFim = Value
        End Set
    End Property
    Public Property UsaHorNotExtendida() As Short
        Get
            UsaHorNotExtendida = mUsaHorNotExtendida
        End Get
        Set(ByVal Value As Short)
            mUsaHorNotExtendida = Value
        End Set
    End Property
    Public Property ExcluiOcor34() As Short
        Get
            ExcluiOcor34 = mExcluiOcor34
        End Get
        Set(ByVal Value As Short)
            mExcluiOcor34 = Value
        End Set
    End Property
    ''' <summary>
    ''' BcoHorasFolha has no Pos or Neg partner; it is the one BcoHoras setting that stands alone.
    ''' </summary>
    Public Property BcoHorasFolha() As String
        Get
            BcoHorasFolha = mBcoHorasFolha
        End Get
        Set(ByVal Value As String)
            mBcoHorasFolha = Value
        End Set
    End Property
    Public Property BcoHorasAtualPos() As String
        Get
            BcoHorasAtualPos = mBcoHorasAtualPos
        End Get
        Set(ByVal Value As String)
            mBcoHorasAtualPos = Value
        End Set
    End Property
    Public Property BcoHorasAtualNeg() As String
        Get
            BcoHorasAtualNeg = mBcoHorasAtualNeg
        End Get
        Set(ByVal Value As String)
            mBcoHorasAtualNeg = Value
        End Set
    End Property
    Public Property BcoHorasSaldoPos() As String
        Get
            BcoHorasSaldoPos = mBcoHorasSaldoPos
        End Get
        Set(ByVal Value As String)
            mBcoHorasSaldoPos = Value
        End Set
    End Property
    Public Property BcoHorasSaldoNeg() As String
        Get
            BcoHorasSaldoNeg = mBcoHorasSaldoNeg
        End Get
        Set(ByVal Value As String)
            mBcoHorasSaldoNeg = Value
        End Set
    End Property
    Public Property BcoHorasPagoNeg() As String
        Get
            BcoHorasPagoNeg = mBcoHorasPagoNeg
        End Get
        Set(ByVal Value As String)
            mBcoHorasPagoNeg = Value
        End Set
    End Property
    Public Property BcoHorasPagoPos() As String
        Get
            BcoHorasPagoPos = mBcoHorasPagoPos
        End Get
        Set(ByVal Value As String)
            mBcoHorasPagoPos = Value
        End Set
    End Property
    ''' <summary>
    ''' The flag and the two tolerances below are separate fields. Turning the flag off leaves
    ''' ToleranciaFlexAtraso and ToleranciaFlexExtra unchanged.
    ''' </summary>
    Public Property UsaToleranciaFlexivel() As Short
        Get
            UsaToleranciaFlexivel = mUsaToleranciaFlexivel
        End Get
        Set(ByVal Value As Short)
            mUsaToleranciaFlexivel = Value
        End Set
    End Property
    Public Property ToleranciaFlexAtraso() As Short
        Get
            ToleranciaFlexAtraso = mToleranciaFlexAtraso
        End Get
        Set(ByVal Value As Short)
            mToleranciaFlexAtraso = Value
        End Set
    End Property
    Public Property ToleranciaFlexExtra() As Short
        Get
            ToleranciaFlexExtra = mToleranciaFlexExtra
        End Get
        Set(ByVal Value As Short)
            mToleranciaFlexExtra = Value
        End Set
    End Property
    ''' <summary>
    ''' Turning UsaToleranciaDiaria off leaves ToleranciaDiaria unchanged; the two are stored
    ''' independently.
    ''' </summary>
    Public Property UsaToleranciaDiaria() As Short
        Get
            UsaToleranciaDiaria = mUsaToleranciaDiaria
        End Get
        Set(ByVal Value As Short)
            mUsaToleranciaDiaria = Value
        End Set
    End Property
    Public Property ToleranciaDiaria() As Short
        Get
            ToleranciaDiaria = mToleranciaDiaria
        End Get
        Set(ByVal Value As Short)
            mToleranciaDiaria = Value
        End Set
    End Property
    Public Property JustificativaPadrao() As Short
        Get
            JustificativaPadrao = mJustificativaPadrao
        End Get
        Set(ByVal Value As Short)
            mJustificativaPadrao = Value
        End Set
    End Property
    ''' <summary>
    ''' UsaToleranciaDiariaTotal and UsaToleranciaDiaria can both be nonzero at once, since nothing
    ''' here makes them exclusive.
    ''' </summary>
    Public Property UsaToleranciaDiariaTotal() As Short
        Get
            UsaToleranciaDiariaTotal = mUsaToleranciaDiariaTotal
        End Get
        Set(ByVal Value As Short)
            mUsaToleranciaDiariaTotal = Value
        End Set
    End Property
    ''' <summary>
    ''' DependeAprovacaoPWEB and DependeAprovacaoPortal are independent flags. Setting one does not
    ''' affect the other.
    ''' </summary>
    Public Property DependeAprovacaoPWEB() As Short
        Get
            DependeAprovacaoPWEB = mDependeAprovacaoPWEB
        End Get
        Set(ByVal Value As Short)
            mDependeAprovacaoPWEB = Value
        End Set
    End Property
    Public Property GeraInterjornada() As Short
        Get
            GeraInterjornada = mGeraInterjornada
        End Get
        Set(ByVal Value As Short)
            mGeraInterjornada = Value
        End Set
    End Property
    Public Property DependeAprovacaoPortal() As Short
        Get
            DependeAprovacaoPortal = mDependeAprovacaoPortal
        End Get
        Set(ByVal Value As Short)
            mDependeAprovacaoPortal = Value
        End Set
    End Property
    Public Property HorasCompAtualPos() As String
        Get
            HorasCompAtualPos = mHorasCompAtualPos
        End Get
        Set(ByVal Value As String)
            mHorasCompAtualPos = Value
        End Set
    End Property
    Public Property HorasCompAtualNeg() As String
        Get
            HorasCompAtualNeg = mHorasCompAtualNeg
        End Get
        Set(ByVal Value As String)
            mHorasCompAtualNeg = Value
        End Set
    End Property
    Public Property HorasCompSaldoPos() As String
        Get
            HorasCompSaldoPos = mHorasCompSaldoPos
        End Get
        Set(ByVal Value As String)
            mHorasCompSaldoPos = Value
        End Set
    End Property
    Public Property HorasCompSaldoNeg() As String
        Get
            HorasCompSaldoNeg = mHorasCompSaldoNeg
        End Get
        Set(ByVal Value As String)
            mHorasCompSaldoNeg = Value
        End Set
    End Property
    Public Property HorasCompPagoNeg() As String
        Get
            HorasCompPagoNeg = mHorasCompPagoNeg
        End Get
        Set(ByVal Value As String)
            mHorasCompPagoNeg = Value
        End Set
    End Property
    Public Property HorasCompPagoPos() As String
        Get
            HorasCompPagoPos = mHorasCompPagoPos
        End Get
        Set(ByVal Value As String)
            mHorasCompPagoPos = Value
        End Set
    End Property
    ''' <summary>
    ''' The property name differs from the field name: IntervaloNotFixo wraps mIntervaloNoturnoFixo.
    ''' </summary>
    Public Property IntervaloNotFixo() As Short
        Get
            IntervaloNotFixo = mIntervaloNoturnoFixo
        End Get
        Set(ByVal Value As Short)
            mIntervaloNoturnoFixo = Value
        End Set
    End Property
    Public Property JustificativaAutomatica() As Short
        Get
            JustificativaAutomatica = mJustificativaAutomatica
        End Get
        Set(ByVal Value As Short)
            mJustificativaAutomatica = Value
        End Set
    End Property
    Public Property ToleranciaMudaFlexFixo() As Short
        Get
            ToleranciaMudaFlexFixo = mToleranciaMudaFlexFixo
        End Get
        Set(ByVal Value As Short)
            mToleranciaMudaFlexFixo = Value
        End Set
    End Property
    Public Property TipoInterPreAssinalado() As Short
        Get
            TipoInterPreAssinalado = mTipoInterPreAssinalado
        End Get
        Set(ByVal Value As Short)
            mTipoInterPreAssinalado = Value
        End Set
    End Property
    Public Property SeparaIntervaloNusu() As Short
        Get
            SeparaIntervaloNusu = mSeparaIntervaloNusu
        End Get
        Set(ByVal Value As Short)
            mSeparaIntervaloNusu = Value
        End Set
    End Property
    ''' <summary>
    ''' UsaLimiteCHDiaria and HorasLimiteCHDiaria are stored independently. Clearing the flag keeps
    ''' the stored limit.
    ''' </summary>
    Public Property UsaLimiteCHDiaria() As Short
        Get
            UsaLimiteCHDiaria = mUsaLimiteCHDiaria
        End Get
        Set(ByVal Value As Short)
            mUsaLimiteCHDiaria = Value
        End Set
    End Property
    Public Property HorasLimiteCHDiaria() As Short
        Get
            HorasLimiteCHDiaria = mHorasLimiteCHDiaria
        End Get
        Set(ByVal Value As Short)
            mHorasLimiteCHDiaria = Value
        End Set
    End Property
    Public Property FaltasDetalhadasMov() As Short
        Get
            FaltasDetalhadasMov = mFaltasDetalhadasMov
        End Get
        Set(ByVal Value As Short)
            mFaltasDetalhadasMov = Value
        End Set
    End Property
    Public Property GeraAdicNotEstFlex() As Short
        Get
            GeraAdicNotEstFlex = mGeraAdicNotEstFlex
        End Get
        Set(ByVal Value As Short)
            mGeraAdicNotEstFlex = Value
        End Set
    End Property
    Public Property GrupoRubricaBH() As Short
        Get
            GrupoRubricaBH = mGrupoRubricaBH
        End Get
        Set(ByVal Value As Short)
            mGrupoRubricaBH = Value
        End Set
    End Property
    Public Property EnviaEmail() As Short
        Get
            EnviaEmail = mEnviaEmail
        End Get
        Set(ByVal Value As Short)
            mEnviaEmail = Value
        End Set
    End Property
    ''' <summary>
    ''' UsaQuadroBHComp does not clear or fill the six HorasComp strings; they keep whatever was
    ''' assigned to them.
    ''' </summary>
    Public Property UsaQuadroBHComp() As Short
        Get
            UsaQuadroBHComp = mUsaQuadroBHComp
        End Get
        Set(ByVal Value As Short)
            mUsaQuadroBHComp = Value
        End Set
    End Property
    Public Property UsaGpsPWEB() As Short
        Get
            UsaGpsPWEB = mUsaGpsPWEB
        End Get
        Set(ByVal Value As Short)
            mUsaGpsPWEB = Value
        End Set
    End Property
    Public Property UsaRestricaoLocalPWEB() As Short
        Get
            UsaRestricaoLocalPWEB = mUsaRestricaoLocalPWEB
        End Get
        Set(ByVal Value As Short)
            mUsaRestricaoLocalPWEB = Value
        End Set
    End Property
    Public Property PermiteProcFuturo() As Short
        Get
            PermiteProcFuturo = mPermiteProcFuturo
        End Get
        Set(ByVal Value As Short)
            mPermiteProcFuturo = Value
        End Set
    End Property
    Public Property GeraInterjornadaEscala() As Short
        Get
            GeraInterjornadaEscala = mGeraInterjornadaEscala
        End Get
        Set(ByVal Value As Short)
            mGeraInterjornadaEscala = Value
        End Set
    End Property
    ''' <summary>
    ''' Like every setter in this class, this one stores the value without raising an event or
    ''' notifying other objects, so readers see the change only when they next read the property.
    ''' </summary>
    Public Property SubordEditaMarcacao() As Short
        Get
            SubordEditaMarcacao = mSubordEditaMarcacao
        End Get
        Set(ByVal Value As Short)
            mSubordEditaMarcacao = Value
        End Set
    End Property
End Class
