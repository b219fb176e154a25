' S-2300 Trabalhador Sem Vínculo de Emprego - Início (evtTSVInicio), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtTSVInicio

    ''' <summary>
    ''' Root wrapper for the S-2300 document. XmlSerializer writes an eSocial element whose one
    ''' child, evtTSVInicio, exists as soon as the root is constructed.
    ''' </summary>
    Public Class eSocial
        Public Property evtTSVInicio As New EvtTSVInicio
    End Class

    Public Class EvtTSVInicio
        ''' <summary>
        ''' Id is serialized as an attribute of evtTSVInicio. ideEvento, ideEmpregador, trabalhador
        ''' and infoTSVInicio follow as child elements in declaration order.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtTSVInicioIdeEvento
        Public Property ideEmpregador As New EvtTSVInicioIdeEmpregador
        Public Property trabalhador As New EvtTSVInicioTrabalhador
        Public Property infoTSVInicio As New EvtTSVInicioInfoTSVInicio
    End Class

    Public Class EvtTSVInicioIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtTSVInicioIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    ''' <summary>
    ''' The plain strings here are written as assigned. Every nested group except dependente is
    ''' created together with the worker, so any field can be reached through the property chain
    ''' without a null check.
    ''' </summary>
    Public Class EvtTSVInicioTrabalhador
        Public Property cpfTrab As String
        Public Property nisTrab As String
        Public Property nmTrab As String
        Public Property sexo As String
        Public Property racaCor As String
        Public Property estCiv As String
        Public Property grauInstr As String
        Public Property nmSoc As String
        Public Property nascimento As New EvtTSVInicioTrabalhadorNascimento
        Public Property documentos As New EvtTSVInicioTrabalhadorDocumentos
        Public Property endereco As New EvtTSVInicioTrabalhadorEndereco
        Public Property trabEstrangeiro As New EvtTSVInicioTrabalhadorTrabEstrangeiro
        Public Property infoDeficiencia As New EvtTSVInicioTrabalhadorInfoDeficiencia
        ''' <summary>
        ''' XmlElement on an array writes each dependent as a repeated dependente element directly
        ''' under trabalhador, with no wrapping list element. The array is not created here, so with
        ''' no dependents it stays Nothing and nothing is written.
        ''' </summary>
        <XmlElement("dependente")> Public Property dependente As EvtTSVInicioTrabalhadorDependente()
        Public Property contato As New EvtTSVInicioTrabalhadorContato
    End Class

    ''' <summary>
    ''' dtNascto follows the pattern used by every dt-prefixed property in this file: a private
    ''' backing field plus a setter that stores DataXML(value). The stored text is whatever DataXML
    ''' returns.
    ''' </summary>
    Public Class EvtTSVInicioTrabalhadorNascimento
        Private _dtNascto As String
        Public Property dtNascto As String
            Get
                Return _dtNascto
            End Get
            Set(value As String)
                ' Assigning Nothing still calls DataXML(Nothing), so the stored value in that case
                ' depends on what DataXML returns for it.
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
    ''' Each identity document has its own class even where fields overlap (orgaoEmissor, dtExped).
    ''' The number element name differs per document (nrRic, nrRg, nrRne, nrOc), and element names
    ''' come from property names.
    ''' </summary>
    Public Class EvtTSVInicioTrabalhadorDocumentos
        Public Property CTPS As New EvtTSVInicioTrabalhadorDocumentosCTPS
        Public Property RIC As New EvtTSVInicioTrabalhadorDocumentosRIC
        Public Property RG As New EvtTSVInicioTrabalhadorDocumentosRG
        Public Property RNE As New EvtTSVInicioTrabalhadorDocumentosRNE
        Public Property OC As New EvtTSVInicioTrabalhadorDocumentosOC
        Public Property CNH As New EvtTSVInicioTrabalhadorDocumentosCNH
    End Class

    ''' <summary>
    ''' CTPS has no date field, so unlike the other document classes it holds only plain strings
    ''' passed through unchanged.
    ''' </summary>
    Public Class EvtTSVInicioTrabalhadorDocumentosCTPS
        Public Property nrCtps As String
        Public Property serieCtps As String
        Public Property ufCtps As String
    End Class

    Public Class EvtTSVInicioTrabalhadorDocumentosRIC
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

    ''' <summary>
    ''' RG, RIC and RNE differ only in their number element. Each class keeps its own _dtExped
    ''' field, so setting a date on one never affects another.
    ''' </summary>
    Public Class EvtTSVInicioTrabalhadorDocumentosRG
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

    Public Class EvtTSVInicioTrabalhadorDocumentosRNE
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
    ''' OC carries two dates, dtExped and dtValid. Each has its own backing field and is converted
    ''' by DataXML on assignment, so setting one does not touch the other.
    ''' </summary>
    Public Class EvtTSVInicioTrabalhadorDocumentosOC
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
    ''' CNH mixes three converted dates with plain fields. The serialized order follows the
    ''' declarations (nrRegCnh, dtExped, ufCnh, dtValid, dtPriHab, categoriaCnh), so moving a
    ''' property changes the element order.
    ''' </summary>
    Public Class EvtTSVInicioTrabalhadorDocumentosCNH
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
    ''' brasil and exterior are both instantiated here. Which address is filled, and so which one
    ''' appears in the output, is left to the caller.
    ''' </summary>
    Public Class EvtTSVInicioTrabalhadorEndereco
        Public Property brasil As New EvtTSVInicioTrabalhadorEnderecoBrasil
        Public Property exterior As New EvtTSVInicioTrabalhadorEnderecoExterior
    End Class

    Public Class EvtTSVInicioTrabalhadorEnderecoBrasil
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
    ''' The foreign address uses nmCid and codPostal instead of the Brazilian cep, codMunic and uf,
    ''' and it has no tpLograd.
    ''' </summary>
    Public Class EvtTSVInicioTrabalhadorEnderecoExterior
        Public Property paisResid As String
        Public Property dscLograd As String
        Public Property nrLograd As String
        Public Property complemento As String
        Public Property bairro As String
        Public Property nmCid As String
        Public Property codPostal As String
    End Class

    ''' <summary>
    ''' Only dtChegada is converted through DataXML. classTrabEstrang, casadoBr and filhosBr are
    ''' strings serialized exactly as assigned.
    ''' </summary>
    Public Class EvtTSVInicioTrabalhadorTrabEstrangeiro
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
    ''' The deficiency indicators are strings, not Boolean, so whatever text the caller assigns is
    ''' what gets serialized. No conversion happens here.
    ''' </summary>
    Public Class EvtTSVInicioTrabalhadorInfoDeficiencia
        Public Property defFisica As String
        Public Property defVisual As String
        Public Property defAuditiva As String
        Public Property defMental As String
        Public Property defIntelectual As String
        Public Property reabReadap As String
        Public Property observacao As String
    End Class

    ''' <summary>
    ''' One instance per entry in the trabalhador.dependente array. Its dtNascto has its own backing
    ''' field, separate from the worker's nascimento.dtNascto.
    ''' </summary>
    Public Class EvtTSVInicioTrabalhadorDependente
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

    Public Class EvtTSVInicioTrabalhadorContato
        Public Property fonePrinc As String
        Public Property foneAlternat As String
        Public Property emailPrinc As String
        Public Property emailAlternat As String
    End Class

    ''' <summary>
    ''' dtInicio is converted on assignment. The two nested groups, infoComplementares and
    ''' afastamento, are created with the object.
    ''' </summary>
    Public Class EvtTSVInicioInfoTSVInicio
        Public Property cadIni As String
        Public Property codCateg As String
        Private _dtInicio As String
        Public Property dtInicio As String
            Get
                Return _dtInicio
            End Get
            Set(value As String)
                _dtInicio = DataXML(value)
            End Set
        End Property
        Public Property natAtividade As String
        Public Property infoComplementares As New EvtTSVInicioInfoTSVInicioInfoComplementares
        Public Property afastamento As New EvtTSVInicioInfoTSVInicioAfastamento
    End Class

    ''' <summary>
    ''' All six complementary groups are instantiated here, so a caller can set
    ''' infoEstagiario.instEnsino.cnpjInstEnsino in one chained assignment.
    ''' </summary>
    Public Class EvtTSVInicioInfoTSVInicioInfoComplementares
        Public Property cargoFuncao As New EvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao
        Public Property remuneracao As New EvtTSVInicioInfoTSVInicioInfoComplementaresRemuneracao
        Public Property fgts As New EvtTSVInicioInfoTSVInicioInfoComplementaresFgts
        Public Property infoDirigenteSindical As New EvtTSVInicioInfoTSVInicioInfoComplementaresInfoDirigenteSindical
        Public Property infoTrabCedido As New EvtTSVInicioInfoTSVInicioInfoComplementaresInfoTrabCedido
        Public Property infoEstagiario As New EvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario
    End Class

    Public Class EvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao
        Public Property codCargo As String
        Public Property codFuncao As String
    End Class

    ''' <summary>
    ''' vrSalFx is Decimal?, so an uninformed salary (Nothing) stays distinct from 0. undSalFixo and
    ''' dscSalVar are free strings.
    ''' </summary>
    Public Class EvtTSVInicioInfoTSVInicioInfoComplementaresRemuneracao
        Public Property vrSalFx As Decimal?
        Public Property undSalFixo As String
        Public Property dscSalVar As String
    End Class

    ''' <summary>
    ''' opcFGTS is kept exactly as assigned, while dtOpcFGTS passes through DataXML on assignment.
    ''' </summary>
    Public Class EvtTSVInicioInfoTSVInicioInfoComplementaresFgts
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
    ''' Both this group and InfoTrabCedido carry categOrig as a plain string. Their admission dates,
    ''' dtAdmOrig here and dtAdmCed there, are each converted on assignment.
    ''' </summary>
    Public Class EvtTSVInicioInfoTSVInicioInfoComplementaresInfoDirigenteSindical
        Public Property categOrig As String
        Public Property cnpjOrigem As String
        Private _dtAdmOrig As String
        Public Property dtAdmOrig As String
            Get
                Return _dtAdmOrig
            End Get
            Set(value As String)
                _dtAdmOrig = DataXML(value)
            End Set
        End Property
        Public Property matricOrig As String
    End Class

    Public Class EvtTSVInicioInfoTSVInicioInfoComplementaresInfoTrabCedido
        Public Property categOrig As String
        Public Property cnpjCednt As String
        Public Property matricCed As String
        Private _dtAdmCed As String
        Public Property dtAdmCed As String
            Get
                Return _dtAdmCed
            End Get
            Set(value As String)
                _dtAdmCed = DataXML(value)
            End Set
        End Property
        Public Property tpRegTrab As String
        Public Property tpRegPrev As String
        Public Property infOnus As String
    End Class

    ''' <summary>
    ''' This has the same shape as the internship group in the S-2306 classes, but it is a distinct
    ''' type in this namespace, so an instance from one event cannot be assigned to the other.
    ''' vlrBolsa is Decimal?, so Nothing and 0 stay distinct.
    ''' </summary>
    Public Class EvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario
        Public Property natEstagio As String
        Public Property nivEstagio As String
        Public Property areaAtuacao As String
        Public Property nrApol As String
        Public Property vlrBolsa As Decimal?
        Private _dtPrevTerm As String
        Public Property dtPrevTerm As String
            Get
                Return _dtPrevTerm
            End Get
            Set(value As String)
                _dtPrevTerm = DataXML(value)
            End Set
        End Property
        Public Property instEnsino As New EvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino
        Public Property ageIntegracao As New EvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao
        Public Property supervisorEstagio As New EvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio
    End Class

    ''' <summary>
    ''' InstEnsino and AgeIntegracao share the address element names dscLograd through uf. They
    ''' differ only in the CNPJ element, cnpjInstEnsino versus cnpjAgntInteg.
    ''' </summary>
    Public Class EvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino
        Public Property cnpjInstEnsino As String
        Public Property nmRazao As String
        Public Property dscLograd As String
        Public Property nrLograd As String
        Public Property bairro As String
        Public Property cep As String
        Public Property codMunic As String
        Public Property uf As String
    End Class

    Public Class EvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao
        Public Property cnpjAgntInteg As String
        Public Property nmRazao As String
        Public Property dscLograd As String
        Public Property nrLograd As String
        Public Property bairro As String
        Public Property cep As String
        Public Property codMunic As String
        Public Property uf As String
    End Class

    Public Class EvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio
        Public Property cpfSupervisor As String
        Public Property nmSuperv As String
    End Class

    ''' <summary>
    ''' dtIniAfast is converted through DataXML on assignment, while codMotAfast is stored as given.
    ''' </summary>
    Public Class EvtTSVInicioInfoTSVInicioAfastamento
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

End Namespace
