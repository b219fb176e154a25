''' <summary>
''' One catalog entry for a time-clock occurrence, plus lookups for the predefined occurrences. The
''' setters do no validation, so any range or meaning checks are left to the callers.
''' </summary>
Friend Class o77Ocorrencia
    Const ctObj$ = "o77Ocorrencia"
    ''' <summary>
    ''' This is the count that NroOcorrPreDefinidas reports. Nothing ties it to the cases in
    ''' GetNomeOcorrPreDefinida or PermiteEditarGeracao, so adding a predefined occurrence means
    ''' updating this number by hand as well.
    ''' </summary>
    Const NRO_OCORRENCIAS% = 95

    'mOpcional:
    '  0(não opcional)
    '  1(opcional para o pagamento)
    '  2(maternidade)
    '  3(coparticipação)
    '  4(ação judicial)

    '------------------------------------------------------------------------------------------------------------------
    Private mCodigo As short
    ''' <summary>
    ''' String fields start as "", so a fresh entry reads back empty text rather than Nothing. They
    ''' become Nothing only if Nothing is assigned explicitly.
    ''' </summary>
    Private mDescricao As String = ""
    ''' <summary>
    ''' mDuracao is a Short with no unit or range enforced here. Any value from -32768 to 32767 is
    ''' kept, and a new entry starts at 0.
    ''' </summary>
    Private mDuracao As short
    ''' <summary>
    ''' Holds one of the codes listed above, 0 to 4. The setter accepts any Short, so a value
    ''' outside that list is stored as it is.
    ''' </summary>
    Private mOpcional As short
    ''' <summary>
    ''' mCodRubrica is a plain Short code that this class never checks against any list. A new entry
    ''' starts at 0, which reads back the same as a 0 set on purpose.
    ''' </summary>
    Private mCodRubrica As short
    ''' <summary>
    ''' mCausaExcecao follows the same rules as mCodRubrica: no list, no check, and 0 until a caller
    ''' assigns it.
    ''' </summary>
    Private mCausaExcecao As short
    ''' <summary>
    ''' Nothing here trims or compares these text fields, so " x" and "x" are stored as two
    ''' different values. Any matching by Sindicato or TpPessoa is done by callers on the exact
    ''' text.
    ''' </summary>
    Private mSindicato As String = ""
    Private mTpPessoa As String = ""
    ''' <summary>
    ''' The class gives this Short no meaning of its own. Whatever number is set, including a
    ''' negative one, is read back unchanged.
    ''' </summary>
    Private mVeNoPortal As short
    ''' <summary>
    ''' Kept as a Short like mVeNoPortal rather than as a Boolean. The property passes the number
    ''' through unchanged.
    ''' </summary>
    Private mDesabilitada As short   '@FIX201309130008

    '------------------------------------------------------------------------------------------------------------------
    Public Property Codigo() As short
        Get
            ' Assigning to the property name inside Get sets the value to return. Every getter in
            ' both classes uses this form and returns its field without conversion.
            Codigo = mCodigo
        End Get
        Set(ByVal Value As short)
            ' Any Short is accepted, including zero and negatives, so any rule about which codes
            ' are valid has to be applied before this setter is called.
            mCodigo = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------------------------------------
    Public Property Descricao() As String
        Get
            Descricao = mDescricao
        End Get
        Set(ByVal Value As String)
            ' Strings are immutable, so keeping the caller's reference is enough. Later
            ' reassignment of the caller's variable does not change what Descricao returns.
            mDescricao = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------------------------------------
    Public Property Sindicato() As String
        Get
            ' Returns mSindicato exactly as it was stored, with no default when it is empty.
            Sindicato = mSindicato
        End Get
        Set(ByVal Value As String)
            mSindicato = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------------------------------------
    Public Property TpPessoa() As String
        Get
            TpPessoa = mTpPessoa
        End Get
        Set(ByVal Value As String)
            ' No length limit is applied. Text of any length is kept whole, unlike the fixed names
            ' from GetNomeOcorrPreDefinida, which are cut to 40 characters.
            mTpPessoa = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------------------------------------
    Public Property Duracao() As short
        Get
            ' Returns the stored Short with no conversion. The unit of the duration is not shown
            ' here, so callers interpret the number.
            Duracao = mDuracao
        End Get
        Set(ByVal Value As short)
            mDuracao = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------------------------------------
    Public Property Opcional() As short
        Get
            ' Returns the raw code with no mapping. A caller that reads 2 must itself know from
            ' the list above that 2 is the maternity case.
            Opcional = mOpcional
        End Get
        Set(ByVal Value As short)
            mOpcional = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------------------------------------
    Public Property CodRubrica() As short
        Get
            ' Returns the stored Short. No lookup or check on CodRubrica happens in this class.
            CodRubrica = mCodRubrica
        End Get
        Set(ByVal Value As short)
            mCodRubrica = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------------------------------------
    Public Property CausaExcecao() As short
        Get
            ' Returns the stored Short. Nothing ties CausaExcecao to Opcional or to any other
            ' field.
            CausaExcecao = mCausaExcecao
        End Get
        Set(ByVal Value As short)
            mCausaExcecao = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------------------------------------
    Public Property VeNoPortal() As short
        ' ['portald1061
        Get
            ' Returns the raw Short. Used as a condition, such as through CBool, any nonzero value
            ' counts as True, not only 1.
            VeNoPortal = mVeNoPortal
        End Get
        Set(ByVal Value As short)
            mVeNoPortal = Value
        End Set
        ' ]'portald1061
    End Property

    '@FIX201309130008
    '------------------------------------------------------------------------------------------------------------------
    Public Property Desabilitada() As short
        Get
            ' Same rule as VeNoPortal: the raw number is returned, so 1, -1 and 5 are all nonzero
            ' and would all test as True in a Boolean context.
            Desabilitada = mDesabilitada
        End Get
        Set(ByVal Value As short)
            mDesabilitada = Value
        End Set
    End Property
    '@FIX201309130008

    Public ReadOnly Property NroOcorrPreDefinidas() As short
        Get
            ' The value comes from a constant and not from any field. Every instance returns the
            ' same number, including a fresh entry with no fields set.
            NroOcorrPreDefinidas = NRO_OCORRENCIAS
        End Get
    End Property

    '------------------------------------------------------------------------------------------------------------------
    Public Function GetNomeOcorrPreDefinida(ByVal pOcorrencia As crEnumOcorrenciaPonto) As Object
        ' Maps a predefined occurrence to its fixed display name. It is declared as Object, but
        ' the value is always a String of at most 40 characters.
        Dim vR$ = ""
        ' Select Case tests the Case lines in order and runs only the first match. If two enum
        ' members ever shared one underlying value, the text of the earlier Case would be returned
        ' for both.
        Select Case pOcorrencia
            Case crEnumOcorrenciaPonto.crHorasNormais
                ' Each text here goes through Left(..., 40) below, so only its first 40 characters
                ' are returned. A new name longer than that comes back cut.
                vR = "Horas Normais Diurnas"
            Case crEnumOcorrenciaPonto.crHorasNoturnas
                vR = "Horas Normais Noturnas"
            Case crEnumOcorrenciaPonto.crHorasRepouso
                ' The text for crHorasRepouso speaks of extrapolated interval hours, not of rest.
                ' To find the occurrence behind a name, look up the member rather than search the
                ' wording.
                vR = "Horas de intervalo Extrapoladas"
            Case crEnumOcorrenciaPonto.crHorasAtraso
                vR = "Atraso"
            Case crEnumOcorrenciaPonto.crHorasFaltas
                vR = "Faltas"
            Case crEnumOcorrenciaPonto.crHorasExtrasTipoI
                vR = "Extras-Tipo I"
            Case crEnumOcorrenciaPonto.crHorasExtrasTipoII
                vR = "Extras-Tipo II"
            Case crEnumOcorrenciaPonto.crHorasExtrasTipoIII
                vR = "Extras-Tipo III"
            Case crEnumOcorrenciaPonto.crHorasExtrasTipoIV
                vR = "Extras-Tipo IV"
            Case crEnumOcorrenciaPonto.crHorasExtrasNoturnaTipoI
                vR = "Extras Noturnas-Tipo I"
            Case crEnumOcorrenciaPonto.crHorasExtrasNoturnaTipoII
                vR = "Extras Noturnas-Tipo II"
            Case crEnumOcorrenciaPonto.crHorasExtrasNoturnaTipoIII
                vR = "Extras Noturnas-Tipo III"
            Case crEnumOcorrenciaPonto.crHorasExtrasNoturnaTipoIV
                vR = "Extras Noturnas-Tipo IV"
            Case crEnumOcorrenciaPonto.crAtestadoMedico
                vR = "Atestado Médico"
            Case crEnumOcorrenciaPonto.crAfastamento
                vR = "Afastamento"
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaFeriadoDia
                vR = "Horas normais trab. em folga ou feriado"
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaFeriadoNoite
                ' This text is exactly 40 characters long and comes back whole. The day version
                ' above, with "normais" in place of "noturnas", has 39.
                vR = "Horas noturnas trab. em folga ou feriado"
            Case crEnumOcorrenciaPonto.crHorasAdicionalNoturno
                vR = "Adicional Noturno"
            Case crEnumOcorrenciaPonto.crHorasAdicionalNoturnoHorasExtras
                vR = "Hs. Adic. Noturno s/ Horas Extras"

            Case crEnumOcorrenciaPonto.crHorasDSRPerdidas
                vR = "Horas Desc. Semanal perdidas"
            Case crEnumOcorrenciaPonto.crHorasReducaoNoturna
                vR = "Horas de Redução Noturna"
            Case crEnumOcorrenciaPonto.crHorasFerias
                vR = "Horas de  Férias"
            Case crEnumOcorrenciaPonto.crHorasLicencaRemunerada
                vR = "Horas de Licença Remunerada"
            Case crEnumOcorrenciaPonto.crHorasSaidaAntecipada
                vR = "Horas de saída antecipada"
            Case crEnumOcorrenciaPonto.crHorasPagasDiaPonte
                vR = "Horas Comp. Dia Ponte"
            Case crEnumOcorrenciaPonto.crHorasDiaPonteDevidas
                vR = "Horas Dia Ponte Devidas"
                '-----------------------------------------------------------------------------------------
                '% day off

            Case crEnumOcorrenciaPonto.crTrabalhoFolgaCompensadoDia
                vR = "Horas normais trab. em dia compensado"
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaCompensadoNoite
                vR = "Horas noturnas trab. em dia compensado"
            Case crEnumOcorrenciaPonto.crTrabalhoFeriadoEfolgaDia
                vR = "Horas normais Trab DSR/Comp. E Feriado"
            Case crEnumOcorrenciaPonto.crTrabalhoFeriadoEfolgaNoite
                ' At 39 characters this name is returned whole. Adding one character would still
                ' fit, but adding two would lose the last one.
                vR = "Horas noturnas Trab DSR/Comp. E Feriado"
            Case crEnumOcorrenciaPonto.crHorasIntervaloNusu
                vR = "Horas de intervalo não usufruídas"
            Case crEnumOcorrenciaPonto.crHorasAdicionalNoturnoCAP
                vR = "Horas de Adicional Noturno Estendido"
            Case crEnumOcorrenciaPonto.crNroDiasDSRFolgaTrabalhado
                vR = "Dia DSR/Folga Trabalhado"
            Case crEnumOcorrenciaPonto.crNroDiasFalta
                vR = "Falta em Dia Trabalhado"
            Case crEnumOcorrenciaPonto.crHorasReducaoNoturnaHorasExtras
                vR = "Horas Redução Noturna sobre Hora Extra"
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaFeriadoDiaTipoII
                vR = "Horas Diurnas folga ou feriado-Tipo II"
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaFeriadoDiaTipoIII
                vR = "Horas Diurnas folga ou feriado-Tipo III"
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaFeriadoDiaTipoIV
                vR = "Horas Diurnas folga ou feriado-Tipo IV"
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaFeriadoNoiteTipoII
                vR = "Horas Noturnas folga ou feriado-Tipo II"
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaFeriadoNoiteTipoIII
                ' Exactly 40 characters, so it comes back whole. The Diurnas versions are one
                ' character shorter, and the "dia compensado" versions are shorter still.
                vR = "Horas Noturnas folga ou feriado-Tipo III"
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaFeriadoNoiteTipoIV
                vR = "Horas Noturnas folga ou feriado-Tipo IV"
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaCompensadoDiaTipoII
                vR = "Horas Diurnas dia compensado-Tipo II"
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaCompensadoDiaTipoIII
                vR = "Horas Diurnas dia compensado-Tipo III"
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaCompensadoDiaTipoIV
                vR = "Horas Diurnas dia compensado-Tipo IV"
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaCompensadoNoiteTipoII
                vR = "Horas Noturnas dia compensado-Tipo II"
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaCompensadoNoiteTipoIII
                vR = "Horas Noturnas dia compensado-Tipo III"
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaCompensadoNoiteTipoIV
                vR = "Horas Noturnas dia compensado-Tipo IV"

            Case crEnumOcorrenciaPonto.crAfastamentoExameMedico
                ' At 38 characters this name fits under the cut and is returned unchanged.
                vR = "Ausência por Consulta e exames médicos"

            Case crEnumOcorrenciaPonto.crSuspensao
                vR = "Suspensão"

            Case crEnumOcorrenciaPonto.crHorasEntradaAntecipada
                vR = "Horas de Entrada Antecipada"

            Case crEnumOcorrenciaPonto.crHorasSaidaPostergada
                vR = "Horas de Saída Postergada"
            Case crEnumOcorrenciaPonto.crHorasDSRPerdidasFeriado
                vR = "Horas DSR perdidas Feriado"

            'multa-1324
            Case crEnumOcorrenciaPonto.crAfastServMilitar
                vR = "Afastamento Serviço Militar"
            Case crEnumOcorrenciaPonto.crAfastPrevidenciario
                vR = "Afastamento Previdenciário"
            Case crEnumOcorrenciaPonto.crAfastAcidentario
                vR = "Afastamento Acidentário"
            Case crEnumOcorrenciaPonto.crAfastMaternidade
                vR = "Afastamento Maternidade"
            Case crEnumOcorrenciaPonto.crAfastLicComRemuneracao
                vR = "Afast. Lic. c/Remuneração"
            Case crEnumOcorrenciaPonto.crAfastAcTrabalho
                vR = "Atestado Médico Ac.Trabalho"
            Case crEnumOcorrenciaPonto.crAfastLicencaMaternidade
                ' This text is 41 characters long, so the caller gets it without the closing
                ' parenthesis: "Licença Maternidade (120 dias a 180 dias".
                vR = "Licença Maternidade (120 dias a 180 dias)"
            Case crEnumOcorrenciaPonto.crAfastAborto
                vR = "Aborto não Criminoso"
                '@FIX2013062000204
            ' Inicio @WRS-1827

            Case crEnumOcorrenciaPonto.crAfastMandatoSindical
                vR = "Exercício de Mandato Sindical"
            Case crEnumOcorrenciaPonto.crAfastMandatoEleitoralSemRemuneracao
                ' At 46 characters both mandate texts are cut inside the last word. This one
                ' returns "Exercício de Mandato Eleitoral sem remun" and its com-remuneração twin
                ' returns "...com remun". The two names stay distinct because "sem" and "com" fall
                ' before position 40.
                vR = "Exercício de Mandato Eleitoral sem remuneração"
            Case crEnumOcorrenciaPonto.crAfastQualificacaodeCurso
                ' This text runs past 40 characters, so the returned name ends at "Art. 476" and
                ' drops "A CLT".
                vR = "Qualificação de  Curso/Programa Art. 476A CLT"

            Case crEnumOcorrenciaPonto.crAfastAposentadoriaInvalidez
                vR = "Aposentadoria por Invalidez"
            Case crEnumOcorrenciaPonto.crAfastCessaoTrabalhador
                vR = "Cessão de Trabalhador"
            Case crEnumOcorrenciaPonto.crAfastCarcere
                vR = "Cárcere"
            Case crEnumOcorrenciaPonto.crAfastOutrosMotivosAfastTemporario
                ' Exactly 40 characters, so the cut at 40 leaves it unchanged.
                vR = "Outros Motivos de Afastamento Temporário"
                '@FIX2013062000204
            Case crEnumOcorrenciaPonto.crAfastFamiliarEnfermo
                ' At 48 characters this is cut after "familiar", and the returned name is "Acomp.
                ' - Licença para acomp. de familiar". Several other texts below are also over 40
                ' characters and are cut the same way.
                vR = "Acomp. - Licença para acomp. de familiar enfermo"
            Case crEnumOcorrenciaPonto.crAfastConselhoCuradorFGTS
                ' The cut falls right after "Curador ", so the returned name is "Afast.
                ' p/participar do Conselho Curador " with a trailing space and without "do FGTS".
                ' Left does not trim that space.
                vR = "Afast. p/participar do Conselho Curador do FGTS"
            Case crEnumOcorrenciaPonto.crAfastCeletistas
                ' Cut after 40 characters, the two candidate texts become "Afast. candidato a
                ' cargo eletivo - Celet" and "Afast. candidato a cargo eletivo - Não C", so they
                ' still differ.
                vR = "Afast. candidato a cargo eletivo - Celetistas"
            Case crEnumOcorrenciaPonto.crAfastNaoCeletistas
                vR = "Afast. candidato a cargo eletivo - Não Celetistas"
            Case crEnumOcorrenciaPonto.crAfastLicRemunerada
                ' The 40-character cut ends right after the slash, giving "Lic. Remunerada -
                ' Lib.empresa ou acordo/".
                vR = "Lic. Remunerada - Lib.empresa ou acordo/convenção"
            Case crEnumOcorrenciaPonto.crAfastLicencaMaternidadeAdocao
                ' The cut falls at the end of "guarda", so the returned name is "Licença
                ' Maternidade por adoção ou guarda" and loses "judicial".
                vR = "Licença Maternidade por adoção ou guarda judicial"
            Case crEnumOcorrenciaPonto.crAfastMandatoEleitoralComRemuneracao
                vR = "Exercício de Mandato Eleitoral com remuneração"
            Case crEnumOcorrenciaPonto.crAfastMariadaPenha
                ' The returned name is "Mulher vítima de violência (Lei Maria da" and loses the
                ' closing words and parenthesis.
                vR = "Mulher vítima de violência (Lei Maria da Penha)"
            Case crEnumOcorrenciaPonto.crAfastCNPS
                ' Only " (CNPS)" is lost, since the first 40 characters end at "Prev.Social".
                vR = "Particip. Membro Cons.Nac.da Prev.Social (CNPS)"
            Case crEnumOcorrenciaPonto.crAfastRepresentanteSindical
                vR = "Representante Sindical"
            Case crEnumOcorrenciaPonto.crAfastSuspensaodisciplinar
                vR = "Suspensão disciplinar"
            Case crEnumOcorrenciaPonto.crAfastServidorPublicoDisponibilidade
                vR = "Servidor Público em Disponibilidade"
            Case crEnumOcorrenciaPonto.crAfastNovoAfEm60dias
                ' The two texts differ only at "(01)" and "(02)", which lie before position 40.
                ' After the cut they are "Novo Af. dec. mesmo ac./doença(01) em 60" and "Novo Af.
                ' dec. mesmo ac./doença(02) não r".
                vR = "Novo Af. dec. mesmo ac./doença(01) em 60 dias"
            Case crEnumOcorrenciaPonto.crAfastNovoAfnaorel60dias
                vR = "Novo Af. dec. mesmo ac./doença(02) não rel.60 dias"
            Case crEnumOcorrenciaPonto.crAfastAfastRegProprioSemRemun
                ' Both regime-próprio texts are exactly 40 characters long, so they are returned
                ' whole and differ only in "sem" and "com".
                vR = "Afast./Lic. prev. reg.próprio sem remun."
            Case crEnumOcorrenciaPonto.crAfastAfastRegProprioComRemun
                vR = "Afast./Lic. prev. reg.próprio com remun."
            Case crEnumOcorrenciaPonto.crAfastAcidTrabalhoSemAfastamento
                vR = "Acid.Trabalho s/Afastamento"
            Case crEnumOcorrenciaPonto.crAfastLicPaternidade
                ' At 34 characters this name is returned unchanged.
                vR = "Licença Paternidade Legal - 5 dias"
            Case crEnumOcorrenciaPonto.crAfastLicPaternidadeEstendida
                vR = "Licença Paternidade Estendida"
            Case crEnumOcorrenciaPonto.crHorasInterjornada
                vR = "Horas de Interjornada"
                ' @FIX2013120400141
            Case crEnumOcorrenciaPonto.crPausaCafeExtrapolada
                vR = "Pausa Café Extrapolada"
            Case crEnumOcorrenciaPonto.crHorasIntervaloNusuNot
                vR = "Horas Noturnas intervalo não usufruídas"
            Case crEnumOcorrenciaPonto.crHorasIntervaloNusuNotAdcNot
                ' One character too long: the returned name ends "não usufruíd" and loses its
                ' final "o".
                vR = "Adicional Noturno intervalo não usufruído"
            Case crEnumOcorrenciaPonto.crHorasIntervaloNusuNotReducaoNot
                ' The cut falls on the space after "Not.", so the returned name is "Horas de
                ' Redução Noturna intervalo Not. " with a trailing space.
                vR = "Horas de Redução Noturna intervalo Not. não usuf."
            Case crEnumOcorrenciaPonto.crAfastLicMaternidade180diasLei2016 ' @LicMaternidade180diasLei2016
                vR = "Licença Maternidade 180 dias"
            Case crEnumOcorrenciaPonto.crAfastInatTrabAvulso90dias ' @TrabAvulsoPorto90diasInatLIG-1646,LIG-1689
                ' At 39 characters this name fits and is returned whole.
                vR = "Inat.Trab.Avulso(port.não port.)>90dias"
            Case crEnumOcorrenciaPonto.crAfastLicMaternidadeAntecipaçãopror ' @WRS-2512-LicMaternidadeAntecipaprorroga
                ' Exactly 40 characters, so it is returned whole. Any longer text would lose its
                ' end.
                vR = "Lic Maternidade Antecipação e/ou prorrog"
            Case crEnumOcorrenciaPonto.crAfastPrimeiros15DiasCovid19 ' @PrimeirosDias-novoAfastCovid19
                vR = "Primeiros 15 Dias de Afast por Covid-19"
            ' Any member without a case gives an empty name rather than an error. This includes an
            ' integer cast to the enum that matches no member.
            Case Else
                vR = ""
        End Select
        ' Left returns the whole string when it is shorter than 40 characters, and "" for "". It
        ' cannot fail here because vR is always set above.
        GetNomeOcorrPreDefinida = Left(vR, 40)
    End Function

    '------------------------------------------------------------------------------------------------------------------
    Public Function PermiteEditarGeracao(pOcorrencia As crEnumOcorrenciaPonto) As Boolean

        ' Decides whether the generation of a predefined occurrence may be edited. Only nine
        ' listed members return True: crHorasRepouso, crHorasAtraso, crHorasAdicionalNoturno,
        ' crHorasAdicionalNoturnoHorasExtras, crHorasDSRPerdidas, crHorasReducaoNoturna,
        ' crTrabalhoFolgaCompensadoDia, crTrabalhoFolgaCompensadoNoite and
        ' crHorasReducaoNoturnaHorasExtras.
        Select Case pOcorrencia
            ' For a member with no Case, this function and GetNomeOcorrPreDefinida disagree: the
            ' name lookup returns "", but this returns True. An occurrence with an empty name can
            ' still be reported as editable.
            Case crEnumOcorrenciaPonto.crHorasNormais
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasNoturnas
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasRepouso
                ' crHorasRepouso is the first True case. The members above it return False, even
                ' though they sit next to it in the enum listing.
                PermiteEditarGeracao = True
            Case crEnumOcorrenciaPonto.crHorasAtraso
                PermiteEditarGeracao = True
            Case crEnumOcorrenciaPonto.crHorasFaltas
                ' Each Case sets its own answer. Changing crHorasAtraso above does not affect
                ' crHorasFaltas here, and the reverse is also true.
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasExtrasTipoI
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasExtrasTipoII
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasExtrasTipoIII
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasExtrasTipoIV
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasExtrasNoturnaTipoI
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasExtrasNoturnaTipoII
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasExtrasNoturnaTipoIII
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasExtrasNoturnaTipoIV
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAtestadoMedico
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastamento
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaFeriadoDia
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaFeriadoNoite
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasAdicionalNoturno
                ' The night-premium occurrence and its extra-hours variant below are both
                ' editable. The CAP variant further down is not.
                PermiteEditarGeracao = True
            Case crEnumOcorrenciaPonto.crHorasAdicionalNoturnoHorasExtras
                PermiteEditarGeracao = True

            Case crEnumOcorrenciaPonto.crHorasDSRPerdidas
                ' crHorasDSRPerdidas is editable, but crHorasDSRPerdidasFeriado further down
                ' returns False.
                PermiteEditarGeracao = True
            Case crEnumOcorrenciaPonto.crHorasReducaoNoturna
                PermiteEditarGeracao = True
            Case crEnumOcorrenciaPonto.crHorasFerias
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasLicencaRemunerada
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasSaidaAntecipada
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasPagasDiaPonte
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasDiaPonteDevidas
                PermiteEditarGeracao = False
                '-----------------------------------------------------------------------------------------
                '% day off

            Case crEnumOcorrenciaPonto.crTrabalhoFolgaCompensadoDia
                ' The compensated-day pair without a Tipo suffix is editable. The Tipo II to IV
                ' variants further down are not.
                PermiteEditarGeracao = True
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaCompensadoNoite
                ' The night twin of the compensated-day case above is also True.
                PermiteEditarGeracao = True
            Case crEnumOcorrenciaPonto.crTrabalhoFeriadoEfolgaDia
                ' Removing any False case here would not cause an error. The member would then
                ' fall to Case Else and become editable.
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crTrabalhoFeriadoEfolgaNoite
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasIntervaloNusu
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasAdicionalNoturnoCAP
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crNroDiasDSRFolgaTrabalhado
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crNroDiasFalta
                PermiteEditarGeracao = False

            Case crEnumOcorrenciaPonto.crHorasReducaoNoturnaHorasExtras
                ' This is the last True case written out. Every later Case in this Select returns
                ' False.
                PermiteEditarGeracao = True
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaFeriadoDiaTipoII
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaFeriadoDiaTipoIII
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaFeriadoDiaTipoIV
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaFeriadoNoiteTipoII
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaFeriadoNoiteTipoIII
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaFeriadoNoiteTipoIV
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaCompensadoDiaTipoII
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaCompensadoDiaTipoIII
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaCompensadoDiaTipoIV
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaCompensadoNoiteTipoII
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaCompensadoNoiteTipoIII
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crTrabalhoFolgaCompensadoNoiteTipoIV
                PermiteEditarGeracao = False

            Case crEnumOcorrenciaPonto.crAfastamentoExameMedico
                PermiteEditarGeracao = False

            Case crEnumOcorrenciaPonto.crSuspensao
                PermiteEditarGeracao = False

            Case crEnumOcorrenciaPonto.crHorasEntradaAntecipada
                PermiteEditarGeracao = False

            Case crEnumOcorrenciaPonto.crHorasSaidaPostergada
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasDSRPerdidasFeriado
                PermiteEditarGeracao = False
            'multa-1324
            Case crEnumOcorrenciaPonto.crAfastServMilitar
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastPrevidenciario
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastAcidentario
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastMaternidade
                PermiteEditarGeracao = False

            Case crEnumOcorrenciaPonto.crAfastLicComRemuneracao
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastAcTrabalho
                PermiteEditarGeracao = False
            ' This member is placed here, next to crAfastAcTrabalho, and not where its name
            ' appears in GetNomeOcorrPreDefinida. Because the cases test distinct values, their
            ' order changes no result.
            Case crEnumOcorrenciaPonto.crAfastAcidTrabalhoSemAfastamento
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastLicencaMaternidade
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastAborto
                PermiteEditarGeracao = False

                ' Inicio @WRS-1827
            Case crEnumOcorrenciaPonto.crAfastMandatoSindical
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastMandatoEleitoralSemRemuneracao
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastQualificacaodeCurso
                PermiteEditarGeracao = False
                ' @FIX2013062000202
            Case crEnumOcorrenciaPonto.crAfastAposentadoriaInvalidez
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastCessaoTrabalhador
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastCarcere
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastOutrosMotivosAfastTemporario
                ' The Afast members in this block are all False. Their names come from
                ' GetNomeOcorrPreDefinida, but this function does not depend on that lookup.
                PermiteEditarGeracao = False

            Case crEnumOcorrenciaPonto.crAfastFamiliarEnfermo
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastConselhoCuradorFGTS
                PermiteEditarGeracao = False

            Case crEnumOcorrenciaPonto.crAfastCeletistas
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastNaoCeletistas
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastLicRemunerada
                PermiteEditarGeracao = False
                ' @FIX2013062000202
            Case crEnumOcorrenciaPonto.crAfastLicencaMaternidadeAdocao
                PermiteEditarGeracao = False

            Case crEnumOcorrenciaPonto.crAfastMandatoEleitoralComRemuneracao
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastMariadaPenha
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastCNPS
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastRepresentanteSindical
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastSuspensaodisciplinar
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastServidorPublicoDisponibilidade
                PermiteEditarGeracao = False

                ' @WRS-1827 Fim 

                'FIX201308090004
            Case crEnumOcorrenciaPonto.crAfastNovoAfEm60dias
                ' These four Afast members are listed as cases of their own. Each needs its False
                ' written out, because the default answer is True.
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastNovoAfnaorel60dias
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastAfastRegProprioSemRemun
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastAfastRegProprioComRemun
                PermiteEditarGeracao = False

            Case crEnumOcorrenciaPonto.crAfastLicPaternidade
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crAfastLicPaternidadeEstendida
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasInterjornada
                PermiteEditarGeracao = False

                ' @FIX2013120400141
            Case crEnumOcorrenciaPonto.crPausaCafeExtrapolada
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasIntervaloNusuNot
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasIntervaloNusuNotAdcNot
                PermiteEditarGeracao = False
            Case crEnumOcorrenciaPonto.crHorasIntervaloNusuNotReducaoNot
                PermiteEditarGeracao = False
            ' A comma-separated Case matches if pOcorrencia equals any of the four members. The
            ' result is the same as writing four separate False cases.
            Case crEnumOcorrenciaPonto.crAfastLicMaternidade180diasLei2016, crEnumOcorrenciaPonto.crAfastInatTrabAvulso90dias, crEnumOcorrenciaPonto.crAfastLicMaternidadeAntecipaçãopror, crEnumOcorrenciaPonto.crAfastPrimeiros15DiasCovid19
                PermiteEditarGeracao = False

            ' The default here is True, the opposite of most listed cases. Any member with no case
            ' of its own is treated as editable unless a False case is written for it. That covers
            ' any member added to the enum later.
            Case Else
                PermiteEditarGeracao = True
        End Select


    End Function


    ' @WRS-1827 Fim
    '------------------------------------------------------------------------------------------------------------------
End Class
''' <summary>
''' One weekly-rest rule tied to an occurrence. It has no access modifier, so like o77Ocorrencia it
''' is Friend.
''' </summary>
Class o77OcorrenciaDSR
    Const ctObj$ = "o77OcorrenciaDSR"

    '------------------------------------------------------------------------------------------------------------------
    Private mSindicato$ = ""
    ''' <summary>
    ''' Codigo, SindicatoOcor and TpPessoa read and write these Ocor fields, while Sindicato uses
    ''' mSindicato. The two Sindicato values are independent, so setting one leaves the other
    ''' unchanged.
    ''' </summary>
    Private mCodigoOcor As short
    Private mSindicatoOcor$ = ""
    Private mTpPessoaOcor$ = ""
    ''' <summary>
    ''' Quantidade and Proporcional are Shorts, limited to -32768 through 32767. Assigning a larger
    ''' Integer fails with an OverflowException in the conversion, before the setter runs.
    ''' </summary>
    Private mQuantidade As short
    ''' <summary>
    ''' Quantidade and Proporcional are both plain Shorts. Nothing in this class relates them or
    ''' restricts them to positive values.
    ''' </summary>
    Private mProporcional As short
    '------------------------------------------------------------------------------------------------------------------
    Public Property Codigo() As short
        Get
            ' The getter returns mCodigoOcor. This class has no mCodigo field, unlike
            ' o77Ocorrencia.
            Codigo = mCodigoOcor
        End Get
        Set(ByVal Value As short)
            ' Any Short is stored as given. No link to an o77Ocorrencia entry's Codigo is checked
            ' here.
            mCodigoOcor = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------------------------------------
    Public Property Quantidade() As short
        Get
            ' A new rule reports 0 here until Quantidade is assigned. Reading it first does not
            ' fail.
            Quantidade = mQuantidade
        End Get
        Set(ByVal Value As short)
            mQuantidade = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------------------------------------
    Public Property Sindicato() As String
        Get
            ' Returns mSindicato only. An empty value does not fall back to SindicatoOcor.
            Sindicato = mSindicato
        End Get
        Set(ByVal Value As String)
            mSindicato = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------------------------------------
    Public Property SindicatoOcor() As String
        Get
            ' SindicatoOcor starts as "" on its own. Setting or clearing it does not copy into or
            ' clear Sindicato.
            SindicatoOcor = mSindicatoOcor
        End Get
        Set(ByVal Value As String)
            mSindicatoOcor = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------------------------------------
    Public Property TpPessoa() As String
        Get
            ' The property has no Ocor suffix, but it is backed by mTpPessoaOcor. There is no
            ' separate person-type field in this class.
            TpPessoa = mTpPessoaOcor
        End Get
        Set(ByVal Value As String)
            mTpPessoaOcor = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------------------------------------
    Public Property Proporcional() As short
        Get
            Proporcional = mProporcional
        End Get
        Set(ByVal Value As short)
            ' The value is kept exactly as assigned. No computed value combines Proporcional with
            ' Quantidade.
            mProporcional = Value
        End Set
    End Property
End Class
