' S-2200 Admissão de Trabalhador (evtAdmissao), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtAdmissao

    ''' <summary>
    ''' Root of the object tree; evtAdmissao is created with it, so a new eSocial already has every
    ''' fixed group down to the leaves, ready to fill.
    ''' </summary>
    Public Class eSocial
        Public Property evtAdmissao As New EvtAdmissao
    End Class

    Public Class EvtAdmissao
        ''' <summary>
        ''' Written as an attribute of the evtAdmissao element rather than as a child element, and
        ''' left Nothing until the caller sets it.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtAdmissaoIdeEvento
        Public Property ideEmpregador As New EvtAdmissaoIdeEmpregador
        Public Property trabalhador As New EvtAdmissaoTrabalhador
        Public Property vinculo As New EvtAdmissaoVinculo
    End Class

    ''' <summary>
    ''' Event identification; indRetif, nrRecibo and the environment and process fields are plain
    ''' strings stored as given, with no checking here.
    ''' </summary>
    Public Class EvtAdmissaoIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    ''' <summary>
    ''' Employer identification by inscription type and number, both kept as strings, so leading
    ''' zeros survive.
    ''' </summary>
    Public Class EvtAdmissaoIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    ''' <summary>
    ''' Worker data; the scalar fields are stored as given, and every subgroup except dependente is
    ''' created with the worker, so a new object never has Nothing there.
    ''' </summary>
    Public Class EvtAdmissaoTrabalhador
        Public Property cpfTrab As String
        Public Property nisTrab As String
        Public Property nmTrab As String
        Public Property sexo As String
        Public Property racaCor As String
        Public Property estCiv As String
        Public Property grauInstr As String
        Public Property indPriEmpr As String
        Public Property nmSoc As String
        Public Property nascimento As New EvtAdmissaoTrabalhadorNascimento
        Public Property documentos As New EvtAdmissaoTrabalhadorDocumentos
        Public Property endereco As New EvtAdmissaoTrabalhadorEndereco
        Public Property trabEstrangeiro As New EvtAdmissaoTrabalhadorTrabEstrangeiro
        Public Property infoDeficiencia As New EvtAdmissaoTrabalhadorInfoDeficiencia
        ''' <summary>
        ''' Array left Nothing until the caller assigns one; XmlElement writes each item as its own
        ''' dependente element directly inside trabalhador, with no wrapper, e.g. two items give two
        ''' sibling dependente elements and Nothing gives none.
        ''' </summary>
        <XmlElement("dependente")> Public Property dependente As EvtAdmissaoTrabalhadorDependente()
        Public Property aposentadoria As New EvtAdmissaoTrabalhadorAposentadoria
        Public Property contato As New EvtAdmissaoTrabalhadorContato
    End Class

    ''' <summary>
    ''' Birth data; dtNascto keeps only what DataXML returns for the value set, so reading it back
    ''' gives the converted text, not the input.
    ''' </summary>
    Public Class EvtAdmissaoTrabalhadorNascimento
        ''' <summary>
        ''' Private backing field, so only the dtNascto property takes part in serialization; it
        ''' stays Nothing until dtNascto is assigned.
        ''' </summary>
        Private _dtNascto As String
        Public Property dtNascto As String
            Get
                Return _dtNascto
            End Get
            Set(value As String)
                _dtNascto = DataXML(value)
            End Set
        End Property
        Public Property codMunic As String
        Public Property uf As String
        Public Property paisNascto As String
        Public Property paisNac As String
        Public Property nmMae As String
        Public Property nmPai As String
    End Class

    ''' <summary>
    ''' All six document groups are created up front; a form fills the ones it has and the rest stay
    ''' empty.
    ''' </summary>
    Public Class EvtAdmissaoTrabalhadorDocumentos
        Public Property CTPS As New EvtAdmissaoTrabalhadorDocumentosCTPS
        Public Property RIC As New EvtAdmissaoTrabalhadorDocumentosRIC
        Public Property RG As New EvtAdmissaoTrabalhadorDocumentosRG
        Public Property RNE As New EvtAdmissaoTrabalhadorDocumentosRNE
        Public Property OC As New EvtAdmissaoTrabalhadorDocumentosOC
        Public Property CNH As New EvtAdmissaoTrabalhadorDocumentosCNH
    End Class

    ''' <summary>
    ''' Plain strings with no date, so nothing here passes through DataXML.
    ''' </summary>
    Public Class EvtAdmissaoTrabalhadorDocumentosCTPS
        Public Property nrCtps As String
        Public Property serieCtps As String
        Public Property ufCtps As String
    End Class

    ''' <summary>
    ''' RIC, RG, RNE, OC and CNH each carry dtExped behind a private field, converted through
    ''' DataXML on assignment.
    ''' </summary>
    Public Class EvtAdmissaoTrabalhadorDocumentosRIC
        Public Property nrRic As String
        Public Property orgaoEmissor As String
        Private _dtExped As String
        Public Property dtExped As String
            Get
                Return _dtExped
            End Get
            Set(value As String)
                _dtExped = DataXML(value)
            End Set
        End Property
    End Class

    Public Class EvtAdmissaoTrabalhadorDocumentosRG
        Public Property nrRg As String
        Public Property orgaoEmissor As String
        Private _dtExped As String
        Public Property dtExped As String
            Get
                Return _dtExped
            End Get
            Set(value As String)
                _dtExped = DataXML(value)
            End Set
        End Property
    End Class

    Public Class EvtAdmissaoTrabalhadorDocumentosRNE
        Public Property nrRne As String
        Public Property orgaoEmissor As String
        Private _dtExped As String
        Public Property dtExped As String
            Get
                Return _dtExped
            End Get
            Set(value As String)
                _dtExped = DataXML(value)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Has both dtExped and dtValid, each with its own backing field and its own DataXML conversion
    ''' on set.
    ''' </summary>
    Public Class EvtAdmissaoTrabalhadorDocumentosOC
        Public Property nrOc As String
        Public Property orgaoEmissor As String
        Private _dtExped As String
        Public Property dtExped As String
            Get
                Return _dtExped
            End Get
            Set(value As String)
                _dtExped = DataXML(value)
            End Set
        End Property
        Private _dtValid As String
        Public Property dtValid As String
            Get
                Return _dtValid
            End Get
            Set(value As String)
                _dtValid = DataXML(value)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' dtExped, dtValid and dtPriHab are converted on set, while nrRegCnh, ufCnh and categoriaCnh
    ''' are kept as given.
    ''' </summary>
    Public Class EvtAdmissaoTrabalhadorDocumentosCNH
        Public Property nrRegCnh As String
        Private _dtExped As String
        Public Property dtExped As String
            Get
                Return _dtExped
            End Get
            Set(value As String)
                _dtExped = DataXML(value)
            End Set
        End Property
        Public Property ufCnh As String
        Private _dtValid As String
        Public Property dtValid As String
            Get
                Return _dtValid
            End Get
            Set(value As String)
                _dtValid = DataXML(value)
            End Set
        End Property
        Private _dtPriHab As String
        Public Property dtPriHab As String
            Get
                Return _dtPriHab
            End Get
            Set(value As String)
                _dtPriHab = DataXML(value)
            End Set
        End Property
        Public Property categoriaCnh As String
    End Class

    ''' <summary>
    ''' Both address forms are created with the group; the form fills brasil or exterior and leaves
    ''' the other empty.
    ''' </summary>
    Public Class EvtAdmissaoTrabalhadorEndereco
        Public Property brasil As New EvtAdmissaoTrabalhadorEnderecoBrasil
        Public Property exterior As New EvtAdmissaoTrabalhadorEnderecoExterior
    End Class

    ''' <summary>
    ''' Address fields as strings; cep and codMunic stay text, so leading zeros are kept.
    ''' </summary>
    Public Class EvtAdmissaoTrabalhadorEnderecoBrasil
        Public Property tpLograd As String
        Public Property dscLograd As String
        Public Property nrLograd As String
        Public Property complemento As String
        Public Property bairro As String
        Public Property cep As String
        Public Property codMunic As String
        Public Property uf As String
    End Class

    ''' <summary>
    ''' Address abroad; unlike brasil it has paisResid, nmCid and codPostal, and no tpLograd, cep,
    ''' codMunic or uf.
    ''' </summary>
    Public Class EvtAdmissaoTrabalhadorEnderecoExterior
        Public Property paisResid As String
        Public Property dscLograd As String
        Public Property nrLograd As String
        Public Property complemento As String
        Public Property bairro As String
        Public Property nmCid As String
        Public Property codPostal As String
    End Class

    ''' <summary>
    ''' Only dtChegada is converted; classTrabEstrang, casadoBr and filhosBr are stored as given.
    ''' </summary>
    Public Class EvtAdmissaoTrabalhadorTrabEstrangeiro
        Private _dtChegada As String
        Public Property dtChegada As String
            Get
                Return _dtChegada
            End Get
            Set(value As String)
                _dtChegada = DataXML(value)
            End Set
        End Property
        Public Property classTrabEstrang As String
        Public Property casadoBr As String
        Public Property filhosBr As String
    End Class

    ''' <summary>
    ''' Flags and notes, all strings; nothing in this group is converted or checked.
    ''' </summary>
    Public Class EvtAdmissaoTrabalhadorInfoDeficiencia
        Public Property defFisica As String
        Public Property defVisual As String
        Public Property defAuditiva As String
        Public Property defMental As String
        Public Property defIntelectual As String
        Public Property reabReadap As String
        Public Property infoCota As String
        Public Property observacao As String
    End Class

    ''' <summary>
    ''' One item of trabalhador.dependente; its dtNascto goes through DataXML on set, while the
    ''' other fields are stored as given.
    ''' </summary>
    Public Class EvtAdmissaoTrabalhadorDependente
        Public Property tpDep As String
        Public Property nmDep As String
        Private _dtNascto As String
        Public Property dtNascto As String
            Get
                Return _dtNascto
            End Get
            Set(value As String)
                _dtNascto = DataXML(value)
            End Set
        End Property
        Public Property cpfDep As String
        Public Property depIRRF As String
        Public Property depSF As String
        Public Property incTrab As String
    End Class

    ''' <summary>
    ''' Single-field group created with trabalhador, so trabAposent can be set without creating the
    ''' group first.
    ''' </summary>
    Public Class EvtAdmissaoTrabalhadorAposentadoria
        Public Property trabAposent As String
    End Class

    ''' <summary>
    ''' Phones and e-mails as strings, stored as given.
    ''' </summary>
    Public Class EvtAdmissaoTrabalhadorContato
        Public Property fonePrinc As String
        Public Property foneAlternat As String
        Public Property emailPrinc As String
        Public Property emailAlternat As String
    End Class

    ''' <summary>
    ''' Five scalar fields and six subgroups; every subgroup is created with the object, so none of
    ''' them is Nothing on a new vinculo.
    ''' </summary>
    Public Class EvtAdmissaoVinculo
        Public Property matricula As String
        Public Property tpRegTrab As String
        Public Property tpRegPrev As String
        Public Property nrRecInfPrelim As String
        Public Property cadIni As String
        Public Property infoRegimeTrab As New EvtAdmissaoVinculoInfoRegimeTrab
        Public Property infoContrato As New EvtAdmissaoVinculoInfoContrato
        Public Property sucessaoVinc As New EvtAdmissaoVinculoSucessaoVinc
        Public Property transfDom As New EvtAdmissaoVinculoTransfDom
        Public Property afastamento As New EvtAdmissaoVinculoAfastamento
        Public Property desligamento As New EvtAdmissaoVinculoDesligamento
    End Class

    ''' <summary>
    ''' Holds both regime groups; the caller fills infoCeletista or infoEstatutario and the other
    ''' stays empty.
    ''' </summary>
    Public Class EvtAdmissaoVinculoInfoRegimeTrab
        Public Property infoCeletista As New EvtAdmissaoVinculoInfoRegimeTrabInfoCeletista
        Public Property infoEstatutario As New EvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario
    End Class

    ''' <summary>
    ''' dtAdm goes through DataXML on set, while the other scalar fields, dtBase included, are
    ''' stored as given.
    ''' </summary>
    Public Class EvtAdmissaoVinculoInfoRegimeTrabInfoCeletista
        Private _dtAdm As String
        Public Property dtAdm As String
            Get
                Return _dtAdm
            End Get
            Set(value As String)
                _dtAdm = DataXML(value)
            End Set
        End Property
        Public Property tpAdmissao As String
        Public Property indAdmissao As String
        Public Property tpRegJor As String
        Public Property natAtividade As String
        Public Property dtBase As String
        Public Property cnpjSindCategProf As String
        ''' <summary>
        ''' FGTS, trabTemporario and aprend are created with infoCeletista, so all three exist even
        ''' for a contract that uses none of them.
        ''' </summary>
        Public Property FGTS As New EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaFGTS
        Public Property trabTemporario As New EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporario
        Public Property aprend As New EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend
    End Class

    ''' <summary>
    ''' opcFGTS is stored as given; dtOpcFGTS is converted on set.
    ''' </summary>
    Public Class EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaFGTS
        Public Property opcFGTS As String
        Private _dtOpcFGTS As String
        Public Property dtOpcFGTS As String
            Get
                Return _dtOpcFGTS
            End Get
            Set(value As String)
                _dtOpcFGTS = DataXML(value)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' ideTomadorServ is created with the group, while ideTrabSubstituido is an array left Nothing
    ''' until assigned.
    ''' </summary>
    Public Class EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporario
        Public Property hipLeg As String
        Public Property justContr As String
        Public Property tpInclContr As String
        Public Property ideTomadorServ As New EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServ
        ''' <summary>
        ''' Each item becomes its own ideTrabSubstituido element inside trabTemporario, e.g. three
        ''' items give three siblings with one cpfTrabSubst each.
        ''' </summary>
        <XmlElement("ideTrabSubstituido")> Public Property ideTrabSubstituido As EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido()
    End Class

    ''' <summary>
    ''' The same tpInsc and nrInsc pair as ideEmpregador, kept in a class of its own.
    ''' </summary>
    Public Class EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServ
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido
        Public Property cpfTrabSubst As String
    End Class

    ''' <summary>
    ''' The same tpInsc and nrInsc pair again, in a class of its own under infoCeletista.
    ''' </summary>
    Public Class EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    ''' <summary>
    ''' dtNomeacao, dtPosse and dtExercicio are converted on set, each with its own backing field;
    ''' indProvim, tpProv and tpPlanRP are stored as given.
    ''' </summary>
    Public Class EvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario
        Public Property indProvim As String
        Public Property tpProv As String
        Private _dtNomeacao As String
        Public Property dtNomeacao As String
            Get
                Return _dtNomeacao
            End Get
            Set(value As String)
                _dtNomeacao = DataXML(value)
            End Set
        End Property
        Private _dtPosse As String
        Public Property dtPosse As String
            Get
                Return _dtPosse
            End Get
            Set(value As String)
                _dtPosse = DataXML(value)
            End Set
        End Property
        Private _dtExercicio As String
        Public Property dtExercicio As String
            Get
                Return _dtExercicio
            End Get
            Set(value As String)
                _dtExercicio = DataXML(value)
            End Set
        End Property
        Public Property tpPlanRP As String
        ''' <summary>
        ''' Created with infoEstatutario, so nrProcJud can be set directly.
        ''' </summary>
        Public Property infoDecJud As New EvtAdmissaoVinculoInfoRegimeTrabInfoEstatutarioInfoDecJud
    End Class

    Public Class EvtAdmissaoVinculoInfoRegimeTrabInfoEstatutarioInfoDecJud
        Public Property nrProcJud As String
    End Class

    ''' <summary>
    ''' dtIngrCarr is converted on set; four groups are created with the contract, and the two
    ''' arrays are left Nothing.
    ''' </summary>
    Public Class EvtAdmissaoVinculoInfoContrato
        Public Property codCargo As String
        Public Property codFuncao As String
        Public Property codCateg As String
        Public Property codCarreira As String
        Private _dtIngrCarr As String
        Public Property dtIngrCarr As String
            Get
                Return _dtIngrCarr
            End Get
            Set(value As String)
                _dtIngrCarr = DataXML(value)
            End Set
        End Property
        Public Property remuneracao As New EvtAdmissaoVinculoInfoContratoRemuneracao
        Public Property duracao As New EvtAdmissaoVinculoInfoContratoDuracao
        Public Property localTrabalho As New EvtAdmissaoVinculoInfoContratoLocalTrabalho
        Public Property horContratual As New EvtAdmissaoVinculoInfoContratoHorContratual
        ''' <summary>
        ''' Repeated filiacaoSindical elements, one per item, each holding a single cnpjSindTrab;
        ''' Nothing writes none.
        ''' </summary>
        <XmlElement("filiacaoSindical")> Public Property filiacaoSindical As EvtAdmissaoVinculoInfoContratoFiliacaoSindical()
        Public Property alvaraJudicial As New EvtAdmissaoVinculoInfoContratoAlvaraJudicial
        ''' <summary>
        ''' Same repeated-element pattern: each item writes one observacoes element that holds its
        ''' observacao.
        ''' </summary>
        <XmlElement("observacoes")> Public Property observacoes As EvtAdmissaoVinculoInfoContratoObservacoes()
    End Class

    Public Class EvtAdmissaoVinculoInfoContratoRemuneracao
        ''' <summary>
        ''' Nullable, so Nothing means that no value was set, and it stays distinct from a salary of
        ''' 0.
        ''' </summary>
        Public Property vrSalFx As Decimal?
        Public Property undSalFixo As String
        Public Property dscSalVar As String
    End Class

    ''' <summary>
    ''' tpContr and clauAsseg are stored as given; dtTerm is converted on set.
    ''' </summary>
    Public Class EvtAdmissaoVinculoInfoContratoDuracao
        Public Property tpContr As String
        Private _dtTerm As String
        Public Property dtTerm As String
            Get
                Return _dtTerm
            End Get
            Set(value As String)
                _dtTerm = DataXML(value)
            End Set
        End Property
        Public Property clauAsseg As String
    End Class

    ''' <summary>
    ''' Both workplace forms are created; the caller fills localTrabGeral or localTrabDom.
    ''' </summary>
    Public Class EvtAdmissaoVinculoInfoContratoLocalTrabalho
        Public Property localTrabGeral As New EvtAdmissaoVinculoInfoContratoLocalTrabalhoLocalTrabGeral
        Public Property localTrabDom As New EvtAdmissaoVinculoInfoContratoLocalTrabalhoLocalTrabDom
    End Class

    Public Class EvtAdmissaoVinculoInfoContratoLocalTrabalhoLocalTrabGeral
        Public Property tpInsc As String
        Public Property nrInsc As String
        Public Property descComp As String
    End Class

    ''' <summary>
    ''' The same address fields as trabalhador.endereco.brasil, kept in a class of its own.
    ''' </summary>
    Public Class EvtAdmissaoVinculoInfoContratoLocalTrabalhoLocalTrabDom
        Public Property tpLograd As String
        Public Property dscLograd As String
        Public Property nrLograd As String
        Public Property complemento As String
        Public Property bairro As String
        Public Property cep As String
        Public Property codMunic As String
        Public Property uf As String
    End Class

    Public Class EvtAdmissaoVinculoInfoContratoHorContratual
        ''' <summary>
        ''' Nullable like vrSalFx: Nothing means no value, and 0 means zero hours.
        ''' </summary>
        Public Property qtdHrsSem As Decimal?
        Public Property tpJornada As String
        Public Property dscTpJorn As String
        Public Property tmpParc As String
        ''' <summary>
        ''' One horario element per item, each pairing dia with codHorContrat; Nothing writes none.
        ''' </summary>
        <XmlElement("horario")> Public Property horario As EvtAdmissaoVinculoInfoContratoHorContratualHorario()
    End Class

    Public Class EvtAdmissaoVinculoInfoContratoHorContratualHorario
        Public Property dia As String
        Public Property codHorContrat As String
    End Class

    Public Class EvtAdmissaoVinculoInfoContratoFiliacaoSindical
        Public Property cnpjSindTrab As String
    End Class

    Public Class EvtAdmissaoVinculoInfoContratoAlvaraJudicial
        Public Property nrProcJud As String
    End Class

    Public Class EvtAdmissaoVinculoInfoContratoObservacoes
        Public Property observacao As String
    End Class

    ''' <summary>
    ''' Only dtTransf is converted; cnpjEmpregAnt, matricAnt and observacao are stored as given.
    ''' </summary>
    Public Class EvtAdmissaoVinculoSucessaoVinc
        Public Property cnpjEmpregAnt As String
        Public Property matricAnt As String
        Private _dtTransf As String
        Public Property dtTransf As String
            Get
                Return _dtTransf
            End Get
            Set(value As String)
                _dtTransf = DataXML(value)
            End Set
        End Property
        Public Property observacao As String
    End Class

    ''' <summary>
    ''' Same dtTransf handling as sucessaoVinc, with cpfSubstituido and matricAnt stored as given.
    ''' </summary>
    Public Class EvtAdmissaoVinculoTransfDom
        Public Property cpfSubstituido As String
        Public Property matricAnt As String
        Private _dtTransf As String
        Public Property dtTransf As String
            Get
                Return _dtTransf
            End Get
            Set(value As String)
                _dtTransf = DataXML(value)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' dtIniAfast is converted on set; codMotAfast is stored as given.
    ''' </summary>
    Public Class EvtAdmissaoVinculoAfastamento
        Private _dtIniAfast As String
        Public Property dtIniAfast As String
            Get
                Return _dtIniAfast
            End Get
            Set(value As String)
                _dtIniAfast = DataXML(value)
            End Set
        End Property
        Public Property codMotAfast As String
    End Class

    ''' <summary>
    ''' Single date converted on set; the group exists on every new vinculo, even when no date is
    ''' given.
    ''' </summary>
    Public Class EvtAdmissaoVinculoDesligamento
        Private _dtDeslig As String
        Public Property dtDeslig As String
            Get
                Return _dtDeslig
            End Get
            Set(value As String)
                _dtDeslig = DataXML(value)
            End Set
        End Property
    End Class

End Namespace
