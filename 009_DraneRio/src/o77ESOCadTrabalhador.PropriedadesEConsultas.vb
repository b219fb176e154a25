' Exposes the fields of a worker-registration record as plain properties over private m- and
' Hm-prefixed fields, and adds methods that read and delete rows of ESO_CAD_TRABALHADOR for the
' current company, branch, key and event. The state shared across the methods is the connection
' mCnx, the database type mTipoBanco, the TotalSet flag mTotalSet, the key fields and the status
' code mRetorno. A caller sets BDConexao, BDClasse and the key fields before calling MontaSet or
' MontaSetAnterior, then reads Retorno (0 OK, 1 no row, 2 error). Every query is built with $[ ],
' % and @ markers and sent through oSQL.CR_Traduz. Only the SQL that call produces is executed,
' and failures are reported through oErr.CR_ExibeErros.
Imports VBLibrary

Partial Friend Class o77ESOCadTrabalhador
    Implements IDisposable

    ' Vari?veis que armazenam as propriedades
    ' ATEN??O: N?o ? permitido acESSAR as vari?veis fora desta classe
   
    'Endereço Custom
    Public Property ufLocTrabDom() As String
        Get
            ' This and the other plain properties follow one shape: Get returns the backing field
            ' and Set stores the incoming value as given, with no trimming, formatting or
            ' validation.
            ufLocTrabDom = mufLocTrabDom
        End Get
        Set(ByVal vNewValue As String)
            mufLocTrabDom = vNewValue
        End Set
    End Property
   
      '---/// Informações sobre cessão/exercício em outro órgão ///---/
    Public Property cpfSubstituidoDom() As String
        Get
            cpfSubstituidoDom = mcpfSubstituidoDom
        End Get
        Set(ByVal vNewValue As String)
            mcpfSubstituidoDom = vNewValue
        End Set
    End Property
    
    Public Property matricAntDom() As String
        Get
            matricAntDom = mmatricAntDom
        End Get
        Set(ByVal vNewValue As String)
            mmatricAntDom = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Date values such as dtTransfDom are held as String, so no date parsing or range checking
    ''' happens here and the text is kept exactly as set.
    ''' </summary>
    Public Property dtTransfDom() As String
        Get
            dtTransfDom = mdtTransfDom
        End Get
        Set(ByVal vNewValue As String)
            mdtTransfDom = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' H-prefixed properties have their own Hm backing fields, separate from the unprefixed ones.
    ''' Setting HcpfSubstituidoDom leaves cpfSubstituidoDom unchanged, so each member of a pair must
    ''' be assigned on its own.
    ''' </summary>
    Public Property HcpfSubstituidoDom() As String
        Get
            HcpfSubstituidoDom = HmcpfSubstituidoDom
        End Get
        Set(ByVal vNewValue As String)
            HmcpfSubstituidoDom = vNewValue
        End Set
    End Property

    Public Property HmatricAntDom() As String
        Get
            HmatricAntDom = HmmatricAntDom
        End Get
        Set(ByVal vNewValue As String)
            HmmatricAntDom = vNewValue
        End Set
    End Property
    Public Property HdtTransfDom() As String
        Get
            HdtTransfDom = HmdtTransfDom
        End Get
        Set(ByVal vNewValue As String)
            HmdtTransfDom = vNewValue
        End Set
    End Property
   
   
     '---/// Alteração de informações temporárias de trabalho,  ///---/

    '---/// Objeto FP 5.2 (SYSADMIN)  ///---/
    Public Property qtdHorasTF() As Double
        Get
            ' Held as Double, so fractional hours such as 7.5 are kept, though as a binary
            ' floating-point value rather than an exact decimal.
            qtdHorasTF = mqtdHorasTF
        End Get
        Set(ByVal vNewValue As Double)
            mqtdHorasTF = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' A Short backing field means an assigned value outside -32768..32767 raises an overflow
    ''' during conversion before the setter stores anything.
    ''' </summary>
    Public Property tpJornadaTF() As Short
        Get
            tpJornadaTF = mtpJornadaTF
        End Get
        Set(ByVal vNewValue As Short)
            mtpJornadaTF = vNewValue
        End Set
    End Property

    Public Property dscTpJornadaTF() As String
        Get
            dscTpJornadaTF = mdscTpJornadaTF
        End Get
        Set(ByVal vNewValue As String)
            mdscTpJornadaTF = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' The weekday codes from Seg through Dom, plus DiaVar, are independent strings; nothing here
    ''' checks that they agree with tpJornadaTF or with one another.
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
    ''' CNPJ values are kept as text, so leading zeros survive; a numeric type would drop them.
    ''' </summary>
    Public Property cnpjSindTrabalhador() As String
        Get
            cnpjSindTrabalhador = mcnpjSindTrabalhador
        End Get
        Set(ByVal vNewValue As String)
            mcnpjSindTrabalhador = vNewValue
        End Set
    End Property
    Public Property nrProcJudAlvJud() As String
        Get
            nrProcJudAlvJud = mnrProcJudAlvJud
        End Get
        Set(ByVal vNewValue As String)
            mnrProcJudAlvJud = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' The previous-employer fields are stored independently, so a partially filled set is accepted
    ''' without complaint.
    ''' </summary>
    Public Property cnpjEmpregadorAnterior() As String
        Get
            cnpjEmpregadorAnterior = mcnpjEmpregadorAnterior
        End Get
        Set(ByVal vNewValue As String)
            mcnpjEmpregadorAnterior = vNewValue
        End Set
    End Property

    Public Property dtInicioVinculoEmprAnterior() As String
        Get
            dtInicioVinculoEmprAnterior = mdtInicioVinculoEmprAnterior
        End Get
        Set(ByVal vNewValue As String)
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
    ''' <summary>
    ''' The TSVDS origin fields are plain strings like the rest; the admission date is text, not a
    ''' Date.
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

    Public Property dtAdmissaoOrigemTSVDS() As String
        Get
            dtAdmissaoOrigemTSVDS = mdtAdmissaoOrigemTSVDS
        End Get
        Set(ByVal vNewValue As String)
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
    Public Property dtAdmissaoCedente() As String
        Get
            dtAdmissaoCedente = mdtAdmissaoCedente
        End Get
        Set(ByVal vNewValue As String)
            mdtAdmissaoCedente = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Stored as Short, unlike the neighbouring cedente fields, which are strings; callers must
    ''' pass a numeric value.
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
    ''' The TSVES group that follows holds internship data, an education institution and an
    ''' intermediary agent, each with its own address fields; none of them validate or link to one
    ''' another.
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
    ''' The grant amount is a Double, so amounts such as 0.10 are stored as the nearest binary
    ''' value, not exactly.
    ''' </summary>
    Public Property vlrBolsaTSVES() As Double
        Get
            vlrBolsaTSVES = mvlrBolsaTSVES
        End Get
        Set(ByVal vNewValue As Double)
            mvlrBolsaTSVES = vNewValue
        End Set
    End Property


    Public Property dtPrevistoTerminoTSVES() As String
        Get
            dtPrevistoTerminoTSVES = mdtPrevistoTerminoTSVES
        End Get
        Set(ByVal vNewValue As String)
            mdtPrevistoTerminoTSVES = vNewValue
        End Set
    End Property


    Public Property cnpjInstEnsinoTSVES() As String
        Get
            cnpjInstEnsinoTSVES = mcnpjInstEnsinoTSVES
        End Get
        Set(ByVal vNewValue As String)
            mcnpjInstEnsinoTSVES = vNewValue
        End Set
    End Property


    Public Property nomeRazaoInstEnsTSVES() As String
        Get
            nomeRazaoInstEnsTSVES = mnomeRazaoInstEnsTSVES
        End Get
        Set(ByVal vNewValue As String)
            mnomeRazaoInstEnsTSVES = vNewValue
        End Set
    End Property


    Public Property descLogradouroInstEnsTSVES() As String
        Get
            descLogradouroInstEnsTSVES = mdescLogradouroInstEnsTSVES
        End Get
        Set(ByVal vNewValue As String)
            mdescLogradouroInstEnsTSVES = vNewValue
        End Set
    End Property


    Public Property nrLogradouroInstEnsTSVES() As String
        Get
            nrLogradouroInstEnsTSVES = mnrLogradouroInstEnsTSVES
        End Get
        Set(ByVal vNewValue As String)
            mnrLogradouroInstEnsTSVES = vNewValue
        End Set
    End Property


    Public Property bairroInstEnsTSVES() As String
        Get
            bairroInstEnsTSVES = mbairroInstEnsTSVES
        End Get
        Set(ByVal vNewValue As String)
            mbairroInstEnsTSVES = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' The postal code is text, which keeps leading zeros and any separators exactly as assigned.
    ''' </summary>
    Public Property cepInstEnsTSVES() As String
        Get
            cepInstEnsTSVES = mcepInstEnsTSVES
        End Get
        Set(ByVal vNewValue As String)
            mcepInstEnsTSVES = vNewValue
        End Set
    End Property


    Public Property codMunicipioInstEnsTSVES() As String
        Get
            codMunicipioInstEnsTSVES = mcodMunicipioInstEnsTSVES
        End Get
        Set(ByVal vNewValue As String)
            mcodMunicipioInstEnsTSVES = vNewValue
        End Set
    End Property


    Public Property ufInstEnsTSVES() As String
        Get
            ufInstEnsTSVES = mufInstEnsTSVES
        End Get
        Set(ByVal vNewValue As String)
            mufInstEnsTSVES = vNewValue
        End Set
    End Property


    Public Property cnpjAgIntTSVES() As String
        Get
            cnpjAgIntTSVES = mcnpjAgIntTSVES
        End Get
        Set(ByVal vNewValue As String)
            mcnpjAgIntTSVES = vNewValue
        End Set
    End Property


    Public Property nomeRazaoAgIntTSVES() As String
        Get
            nomeRazaoAgIntTSVES = mnomeRazaoAgIntTSVES
        End Get
        Set(ByVal vNewValue As String)
            mnomeRazaoAgIntTSVES = vNewValue
        End Set
    End Property


    Public Property descLogradouroAgIntTSVES() As String
        Get
            descLogradouroAgIntTSVES = mdescLogradouroAgIntTSVES
        End Get
        Set(ByVal vNewValue As String)
            mdescLogradouroAgIntTSVES = vNewValue
        End Set
    End Property


    Public Property nrLogradouroAgIntTSVES() As String
        Get
            nrLogradouroAgIntTSVES = mnrLogradouroAgIntTSVES
        End Get
        Set(ByVal vNewValue As String)
            mnrLogradouroAgIntTSVES = vNewValue
        End Set
    End Property


    Public Property bairroAgIntTSVES() As String
        Get
            bairroAgIntTSVES = mbairroAgIntTSVES
        End Get
        Set(ByVal vNewValue As String)
            mbairroAgIntTSVES = vNewValue
        End Set
    End Property


    Public Property cepAgIntTSVES() As String
        Get
            cepAgIntTSVES = mcepAgIntTSVES
        End Get
        Set(ByVal vNewValue As String)
            mcepAgIntTSVES = vNewValue
        End Set
    End Property


    Public Property codMunicipioAgIntTSVES() As String
        Get
            codMunicipioAgIntTSVES = mcodMunicipioAgIntTSVES
        End Get
        Set(ByVal vNewValue As String)
            mcodMunicipioAgIntTSVES = vNewValue
        End Set
    End Property


    Public Property ufAgIntTSVES() As String
        Get
            ufAgIntTSVES = mufAgIntTSVES
        End Get
        Set(ByVal vNewValue As String)
            mufAgIntTSVES = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' The CPF is kept as text, preserving leading zeros and whatever punctuation the caller
    ''' supplies.
    ''' </summary>
    Public Property cpfCoordenadorTSVES() As String
        Get
            cpfCoordenadorTSVES = mcpfCoordenadorTSVES
        End Get
        Set(ByVal vNewValue As String)
            mcpfCoordenadorTSVES = vNewValue
        End Set
    End Property


    Public Property nomeCoordenadorTSVES() As String
        Get
            nomeCoordenadorTSVES = mnomeCoordenadorTSVES
        End Get
        Set(ByVal vNewValue As String)
            mnomeCoordenadorTSVES = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' This H-prefixed group mirrors tmpParc, codCarreira, nrProcJud and the others declared after
    ''' it; the two groups never copy values between each other.
    ''' </summary>
    Public Property HtmpParc() As String
        Get
            HtmpParc = HmtmpParc
        End Get
        Set(ByVal vNewValue As String)
            HmtmpParc = vNewValue
        End Set
    End Property

    Public Property HcodCarreira() As String
        Get
            HcodCarreira = HmcodCarreira
        End Get
        Set(ByVal vNewValue As String)
            HmcodCarreira = vNewValue
        End Set
    End Property

    Public Property HnrProcJud() As String
        Get
            HnrProcJud = HmnrProcJud
        End Get
        Set(ByVal vNewValue As String)
            HmnrProcJud = vNewValue
        End Set
    End Property

    Public Property HnrInscrAprend() As String
        Get
            HnrInscrAprend = HmnrInscrAprend
        End Get
        Set(ByVal vNewValue As String)
            HmnrInscrAprend = vNewValue
        End Set
    End Property
    Public Property HnrInscrTomaServ() As String
        Get
            HnrInscrTomaServ = HmnrInscrTomaServ
        End Get
        Set(ByVal vNewValue As String)
            HmnrInscrTomaServ = vNewValue
        End Set
    End Property
    Public Property HjustContr() As String
        Get
            HjustContr = HmjustContr
        End Get
        Set(ByVal vNewValue As String)
            HmjustContr = vNewValue
        End Set
    End Property

    Public Property HinfoCota() As String
        Get
            HinfoCota = HminfoCota
        End Get
        Set(ByVal vNewValue As String)
            HminfoCota = vNewValue
        End Set
    End Property

    Public Property HnmSoc() As String
        Get
            HnmSoc = HmnmSoc
        End Get
        Set(ByVal vNewValue As String)
            HmnmSoc = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' The unprefixed counterparts of the H group above, each backed by its own m-field.
    ''' </summary>
    Public Property tmpParc() As String
        Get
            tmpParc = mtmpParc
        End Get
        Set(ByVal vNewValue As String)
            mtmpParc = vNewValue
        End Set
    End Property

    Public Property codCarreira() As String
        Get
            codCarreira = mcodCarreira
        End Get
        Set(ByVal vNewValue As String)
            mcodCarreira = vNewValue
        End Set
    End Property

    Public Property nrProcJud() As String
        Get
            nrProcJud = mnrProcJud
        End Get
        Set(ByVal vNewValue As String)
            mnrProcJud = vNewValue
        End Set
    End Property

    Public Property nrInscrAprend() As String
        Get
            nrInscrAprend = mnrInscrAprend
        End Get
        Set(ByVal vNewValue As String)
            mnrInscrAprend = vNewValue
        End Set
    End Property

    Public Property nrInscrTomaServ() As String
        Get
            nrInscrTomaServ = mnrInscrTomaServ
        End Get
        Set(ByVal vNewValue As String)
            mnrInscrTomaServ = vNewValue
        End Set
    End Property

    Public Property justContr() As String
        Get
            justContr = mjustContr
        End Get
        Set(ByVal vNewValue As String)
            mjustContr = vNewValue
        End Set
    End Property

    Public Property infoCota() As String
        Get
            infoCota = minfoCota
        End Get
        Set(ByVal vNewValue As String)
            minfoCota = vNewValue
        End Set
    End Property

    Public Property nmSoc() As String
        Get
            nmSoc = mnmSoc
        End Get
        Set(ByVal vNewValue As String)
            mnmSoc = vNewValue
        End Set
    End Property

    Public Property HdtIngrCarr() As String
        Get
            HdtIngrCarr = HmdtIngrCarr
        End Get
        Set(ByVal vNewValue As String)
            HmdtIngrCarr = vNewValue
        End Set
    End Property


    Public Property dtIngrCarr() As String
        Get
            dtIngrCarr = mdtIngrCarr
        End Get
        Set(ByVal vNewValue As String)
            mdtIngrCarr = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' The Short-typed H fields pair with tpPlanRP, tpInscrAprend, tpInscrTomaServ and tpInclContr
    ''' below; each pair is stored separately.
    ''' </summary>
    Public Property HtpPlanRP() As Short
        Get
            HtpPlanRP = HmtpPlanRP
        End Get
        Set(ByVal vNewValue As Short)
            HmtpPlanRP = vNewValue
        End Set
    End Property

    Public Property HtpInscrAprend() As Short
        Get
            HtpInscrAprend = HmtpInscrAprend
        End Get
        Set(ByVal vNewValue As Short)
            HmtpInscrAprend = vNewValue
        End Set
    End Property

    Public Property HtpInscrTomaServ() As Short
        Get
            HtpInscrTomaServ = HmtpInscrTomaServ
        End Get
        Set(ByVal vNewValue As Short)
            HmtpInscrTomaServ = vNewValue
        End Set
    End Property

    Public Property HtpInclContr() As Short
        Get
            HtpInclContr = HmtpInclContr
        End Get
        Set(ByVal vNewValue As Short)
            HmtpInclContr = vNewValue
        End Set
    End Property



    Public Property tpPlanRP() As Short
        Get
            tpPlanRP = mtpPlanRP
        End Get
        Set(ByVal vNewValue As Short)
            mtpPlanRP = vNewValue
        End Set
    End Property

    Public Property tpInscrAprend() As Short
        Get
            tpInscrAprend = mtpInscrAprend
        End Get
        Set(ByVal vNewValue As Short)
            mtpInscrAprend = vNewValue
        End Set
    End Property

    Public Property tpInscrTomaServ() As Short
        Get
            tpInscrTomaServ = mtpInscrTomaServ
        End Get
        Set(ByVal vNewValue As Short)
            mtpInscrTomaServ = vNewValue
        End Set
    End Property

    Public Property tpInclContr() As Short
        Get
            tpInclContr = mtpInclContr
        End Get
        Set(ByVal vNewValue As Short)
            mtpInclContr = vNewValue
        End Set
    End Property



    ''' <summary>
    ''' Looks for the newest exported row for the current company, key and event in the current
    ''' eSocial environment. It returns True with that row's receipt in pnrReciboRetorno only when
    ''' the row's Exportado is S; otherwise it returns False.
    ''' </summary>
    Public Function BuscaRetificacao(ByRef pnrReciboRetorno As String, Optional ByRef ptpAlterac As String = "") As Boolean
        ' Any runtime error goes to TrataErro, which reports it and leaves through SaidaErro; the
        ' function result then stays at its default of False.
        On Error GoTo TrataErro
        Dim SQL As String
        Dim rsBusca As ADODB.Recordset

        SQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
        SQL = SQL & " WHERE "
        SQL = SQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        ' ptpAlterac is appended directly to the key, so key "123" with ptpAlterac "_1" searches
        ' chvIdentificacao "123_1"; with the default empty string, the key is matched as is.
        SQL = SQL & " AND chvIdentificacao =$[" & mChvIdentificacao & ptpAlterac & "]"
        ' Both S and E rows are fetched, so an E row that is newer than an S row ends up first and
        ' makes the function return False.
        SQL = SQL & " AND (Exportado = $[S] OR Exportado = $[E])"
        SQL = SQL & " AND nrReciboRetorno Is not Null"
        ' The comparison with the literal in $[@@] is added only when mTipoBanco is not 1; for
        ' database type 1 the only receipt filter is the Is not Null test.
        If mTipoBanco <> 1 Then
            SQL = SQL & " AND nrReciboRetorno <> $[@@] "
        End If
        SQL = SQL & " AND Evento = $[" & mEvento & "]"
        ' The environment comes from the global gTipoAmbAtualeSocial, so rows from another
        ' environment are never considered.
        SQL = SQL & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)
        ' Newest generation date and time come first, and ties are broken by receipt descending;
        ' only this first row is read below.
        SQL = SQL & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"
        With oSQL
            ' The query runs only if CR_Traduz succeeds; otherwise the error shows the translator
            ' message plus the generated SQL, and the function returns False.
            If .CR_Traduz(SQL, False) Then
                rsBusca = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo SaidaErro
            End If
        End With
        ' With no matching row, the function returns False and pnrReciboRetorno keeps whatever the
        ' caller passed in.
        If rsBusca.EOF Then
            BuscaRetificacao = False
            GoTo SaidaErro
        End If
                    
        ' Only the first row is examined. An S marks it as usable, and an E makes the result False
        ' without touching pnrReciboRetorno.
        If rsBusca.Fields("Exportado").Value = "S" Then
            ' The Null check falls back to an empty receipt, although the WHERE clause already
            ' requires nrReciboRetorno to be non-null.
            If VB6VariantMethods.IsNull6(rsBusca.Fields("nrReciboRetorno").Value) Then
                pnrReciboRetorno = ""
            Else
                pnrReciboRetorno = rsBusca.Fields("nrReciboRetorno").Value
            End If
            BuscaRetificacao = True
        Else
            BuscaRetificacao = False
        End If
SaidaErro:
        ' The recordset reference is dropped on every exit path, including after an error handled
        ' by TrataErro.
        rsBusca = Nothing
        Exit Function

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        Resume SaidaErro
    End Function

    ''' <summary>
    ''' Deletes every not-yet-exported row, and its dependent rows, for the current company, branch
    ''' and event across the three key variants ending in _1, _2 and _3. It sets mRetorno to 0 on
    ''' completion and to 2 on any failure.
    ''' </summary>
    Public Sub ExcluiVinc()
        Dim SQL As String
        Dim rsgrava As ADODB.Recordset
        Dim OBS As String
        
        OBS = ""

        On Error GoTo TrataErro
        SQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
        SQL = SQL & " WHERE "
        SQL = SQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        SQL = SQL & " AND NroFilial = %" & mNroFilial
        OBS = mChvIdentificacao
        ' The last two characters of the key are removed to get its base. For example, "ABC_2"
        ' becomes "ABC", which then matches ABC_1, ABC_2 and ABC_3. A key shorter than two
        ' characters gives Mid a negative length, which raises an error handled by TrataErro.
        OBS = Mid(OBS, 1, VB6Methods.Len6(OBS) - 2)
        SQL = SQL & " AND (chvIdentificacao =$[" & OBS & "_1]"
        SQL = SQL & " OR chvIdentificacao =$[" & OBS & "_2]"
        SQL = SQL & " OR chvIdentificacao =$[" & OBS & "_3])"
        SQL = SQL & " AND Evento = $[" & mEvento & "]"
        ' Only rows with Exportado Null or different from S and E are selected, so exported or
        ' error-marked rows are never deleted by this method.
        SQL = SQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        SQL = SQL & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)
        With oSQL
            If .CR_Traduz(SQL, False) Then
                rsgrava = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Each selected row is removed by its full identity (generation date, time, company,
        ' branch and exact key), so only that generation of the record is deleted and not other
        ' dates of the same key.
        Do While rsgrava.EOF = False

            ' The main row is deleted before its dependents; both statements use the same
            ' five-column match taken from the current row.
            SQL = "DELETE FROM ESO_CAD_TRABALHADOR"
            SQL = SQL & " WHERE "
            SQL = SQL + " DataGeracao = @" & rsgrava.Fields("DataGeracao").Value
            SQL = SQL + " AND HoraGeracao =$[" & rsgrava.Fields("HoraGeracao").Value & "]"
            SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            SQL = SQL & " AND NroFilial = %" & mNroFilial
            SQL = SQL & " AND chvIdentificacao =$[" & rsgrava.Fields("chvIdentificacao").Value & "]"
            With oSQL
                If .CR_Traduz(SQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    GoTo Saida
                End If
            End With

            ' Dependent rows in ESO_CAD_TRABALHADOR_DEP share the parent's date, time, company,
            ' branch and key, and that match is how they are found.
            SQL = "DELETE FROM ESO_CAD_TRABALHADOR_DEP"
            SQL = SQL & " WHERE "
            SQL = SQL + " DataGeracao = @" & rsgrava.Fields("DataGeracao").Value
            SQL = SQL + " AND HoraGeracao =$[" & rsgrava.Fields("HoraGeracao").Value & "]"
            SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            SQL = SQL & " AND NroFilial = %" & mNroFilial
            SQL = SQL & " AND chvIdentificacao =$[" & rsgrava.Fields("chvIdentificacao").Value & "]"
            With oSQL
                If .CR_Traduz(SQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    ' A translation failure stops the loop at once with mRetorno = 2; deletions
                    ' already executed on earlier rows remain.
                    GoTo Saida
                End If
            End With

            rsgrava.MoveNext()
        Loop
        ' Reached only after the loop ends without error, including when no rows matched.
        mRetorno = 0
Saida:
        ' Errors during cleanup are ignored so that closing an unopened or already closed
        ' recordset cannot raise a second report.
        On Error Resume Next
        If Not rsgrava Is Nothing Then rsgrava.Close()
        rsgrava = Nothing
        Exit Sub

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
        mRetorno = 2
        Resume Saida
    End Sub

    ''' <summary>
    ''' Holds the receipt number as text; BuscaRetificacao returns its receipt through a parameter
    ''' and does not write this field.
    ''' </summary>
    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal vNewValue As String)
            mnrReciboRetorno = vNewValue
        End Set
    End Property
    
    'Campos de alteração de vínculo
    Public Property ChaveAlteracao() As String
        Get
            ' Stores the alteration key as given; nothing in these methods reads it.
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal vNewValue As String)
            mChaveAlteracao = vNewValue
        End Set
    End Property
    'FIM Campos de alteração de vínculo

    Public Property dtIniAfast() As String
        Get
            ' Leave and termination dates are strings, stored without parsing.
            dtIniAfast = mdtIniAfast
        End Get
        Set(ByVal vNewValue As String)
            mdtIniAfast = vNewValue
        End Set
    End Property

    Public Property dtDeslig() As String
        Get
            dtDeslig = mdtDeslig
        End Get
        Set(ByVal vNewValue As String)
            mdtDeslig = vNewValue
        End Set
    End Property

    Public Property CodMotAfast() As String
        Get
            CodMotAfast = mCodMotAfast
        End Get
        Set(ByVal vNewValue As String)
            mCodMotAfast = vNewValue
        End Set
    End Property

    ' Conex?o com o banco de dados
    Public Property BDConexao() As ADODB.Connection
        Get
            ' Returns the same connection object held in mCnx, not a copy.
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            ' The new Connection created here is immediately replaced by the supplied Value.
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Assigning a connection turns TotalSet on, so a caller that wants MontaSet to filter
            ' by key must set TotalSet to False after setting BDConexao.
            mTotalSet = True
        End Set
    End Property
    ' Valor de retorno do servidor (0=OK / 1=EOF / 2=Erro)
    Public ReadOnly Property Retorno() As Short
        Get
            ' 0 means success, 1 means the query found no row, and 2 means an error was reported;
            ' methods here set it only on the paths that write mRetorno.
            Retorno = mRetorno
        End Get
    End Property

    ' Montagem de Set Total
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            ' When True, MontaSet returns every matching row ordered by branch and name; when
            ' False, it restricts the query to mChvIdentificacao.
            mTotalSet = Value
        End Set
    End Property

    ' Tipo do banco de dados: Access / SQL Server / Oracle
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            ' BuscaRetificacao uses this value to choose its receipt filter, and both MontaSet
            ' methods refuse to run while it equals -1.
            mTipoBanco = Value
        End Set
    End Property

    ' Ordem do Set Anterior

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ' Recordset de retorno dos dados da classe
    Public Sub MontaSetAnterior()
        ' Loads the single row identified by generation date, time, company, branch and key,
        ' ignoring event type, TotalSet and gAbrirSomenteEvento. A found row is handed to
        ' sMoveDados.
        On Error GoTo TrataErro
        Dim SQL As String
        SQL = ""

        ' Without a connection the method reports error 1002 and returns 2 before building any
        ' SQL.
        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        ' A value of -1 means BDClasse has not been set; the method reports error 1020 and stops.
        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The previous recordset reference is dropped so that a failed query cannot leave old data
        ' in mDset.
        mDset = Nothing
        mDset = New ADODB.Recordset

        SQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
        SQL = SQL + " WHERE "
        SQL = SQL + " DataGeracao = @" & mDataGeracao
        SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        SQL = SQL & " AND NroFilial = %" & mNroFilial
        SQL = SQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
        With oSQL
            If .CR_Traduz(SQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' No row yields mRetorno = 1 and skips sMoveDados, so the property values loaded earlier
        ' stay as they were.
        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        Else
            sMoveDados()
        End If
        Exit Sub

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Loads rows for the current generation date, time and company, narrowed by branch or event
    ''' id, by event type and, unless TotalSet is on, by key. When the first row exists, it is
    ''' passed to sMoveDados.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo TrataErro
        Dim SQL As String
        SQL = ""

        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        mDset = Nothing
        mDset = New ADODB.Recordset

        SQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
        SQL = SQL + " WHERE "
        SQL = SQL + " DataGeracao = @" & mDataGeracao
        SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        'PFLD-1284
        If gAbrirSomenteEvento = False Then
            SQL = SQL & " AND NroFilial = %" & mNroFilial
        End If

        ' The Idevento filter applies only when the global flag is on and midEvento is non-empty;
        ' with the flag on and no id, neither branch nor id narrows the query.
        If gAbrirSomenteEvento = True And midEvento <> "" Then
            SQL = SQL & " AND Idevento =$[" & midEvento & "]"
        End If

        ' mTipoEvento picks the event code and CadIni flag. For example, 1 gives S-2200 with
        ' CadIni S, 3 gives S-2300 with N, and 8 gives S-2300 with S. Values outside 1..8 add no
        ' event or CadIni filter.
        If mTipoEvento = 1 Then
            SQL = SQL & " AND Evento =$[S-2200]"
            SQL = SQL & " AND CadIni =$[S]"

        ElseIf mTipoEvento = 2 Then
            SQL = SQL & " AND Evento =$[S-2200]"
            SQL = SQL & " AND CadIni =$[N]"

        ElseIf mTipoEvento = 3 Then
            SQL = SQL & " AND Evento =$[S-2300]"
            SQL = SQL & " AND CadIni =$[N]"

        ElseIf mTipoEvento = 4 Then
            SQL = SQL & " AND Evento =$[S-2190]"
            SQL = SQL & " AND CadIni =$[N]"

        ElseIf mTipoEvento = 5 Then
            SQL = SQL & " AND Evento =$[S-2205]"
            SQL = SQL & " AND CadIni =$[N]"

        ElseIf mTipoEvento = 6 Then
            SQL = SQL & " AND Evento =$[S-2206]"
            SQL = SQL & " AND CadIni =$[N]"

        ElseIf mTipoEvento = 7 Then
            SQL = SQL & " AND Evento =$[S-2306]"
            SQL = SQL & " AND CadIni =$[N]"

        ElseIf mTipoEvento = 8 Then
            SQL = SQL & " AND Evento =$[S-2300]"
            SQL = SQL & " AND CadIni =$[S]"

        End If


        ' With TotalSet off the key must match exactly and no ordering is added; with it on, the
        ' key is ignored and rows come ordered by NroFilial and then nomeTrab.
        If mTotalSet = False Then

            SQL = SQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
        Else
            SQL = SQL & " Order By NroFilial, nomeTrab ASC"
        End If
        With oSQL
            If .CR_Traduz(SQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result sets mRetorno to 1. Otherwise sMoveDados receives the recordset
        ' positioned on its first row, and mDset keeps the remaining rows.
        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        Else
            sMoveDados()
        End If
        Exit Sub

TrataErro:
        ' Any runtime error, including one raised inside sMoveDados, is reported under the
        ' MontaSet label and sets mRetorno to 2.
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub
End Class
