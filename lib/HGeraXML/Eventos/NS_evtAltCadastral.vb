' S-2205 Alteração de Dados Cadastrais do Trabalhador (evtAltCadastral), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtAltCadastral

    ''' <summary>
    ''' Root of the S-2205 object graph. With no XmlRoot attribute the root element takes the class
    ''' name. Its single child is built on construction, so callers start filling evtAltCadastral at
    ''' once.
    ''' </summary>
    Public Class eSocial
        Public Property evtAltCadastral As New EvtAltCadastral
    End Class

    Public Class EvtAltCadastral
        ''' <summary>
        ''' Serialized as an attribute of evtAltCadastral, not as a child element; leaving it
        ''' Nothing omits the attribute.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        ''' <summary>
        ''' All four groups are instantiated here, and every nested group under them is too, so a
        ''' chain such as alteracao.dadosTrabalhador.nascimento.uf can be assigned on a fresh object
        ''' without creating intermediate objects.
        ''' </summary>
        Public Property ideEvento As New EvtAltCadastralIdeEvento
        Public Property ideEmpregador As New EvtAltCadastralIdeEmpregador
        Public Property ideTrabalhador As New EvtAltCadastralIdeTrabalhador
        Public Property alteracao As New EvtAltCadastralAlteracao
    End Class

    Public Class EvtAltCadastralIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtAltCadastralIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtAltCadastralIdeTrabalhador
        Public Property cpfTrab As String
    End Class

    Public Class EvtAltCadastralAlteracao
        Private _dtAlteracao As String
        ''' <summary>
        ''' Like every date property in this file, the setter keeps DataXML's result rather than the
        ''' value passed in, so reading dtAlteracao returns the converted form; copying it into
        ''' another date property converts it again.
        ''' </summary>
        Public Property dtAlteracao As String
            Get
                Return _dtAlteracao
            End Get
            Set(value As String)
                _dtAlteracao = DataXML(value)
            End Set
        End Property
        Public Property dadosTrabalhador As New EvtAltCadastralAlteracaoDadosTrabalhador
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhador
        Public Property nisTrab As String
        Public Property nmTrab As String
        Public Property sexo As String
        Public Property racaCor As String
        Public Property estCiv As String
        Public Property grauInstr As String
        Public Property nmSoc As String
        ''' <summary>
        ''' nascimento, documentos, endereco, trabEstrangeiro, infoDeficiencia, aposentadoria and
        ''' contato are single groups created up front, while dependente is a repeatable list. Its
        ''' elements sit between infoDeficiencia and aposentadoria because that is where it is
        ''' declared.
        ''' </summary>
        Public Property nascimento As New EvtAltCadastralAlteracaoDadosTrabalhadorNascimento
        Public Property documentos As New EvtAltCadastralAlteracaoDadosTrabalhadorDocumentos
        Public Property endereco As New EvtAltCadastralAlteracaoDadosTrabalhadorEndereco
        Public Property trabEstrangeiro As New EvtAltCadastralAlteracaoDadosTrabalhadorTrabEstrangeiro
        Public Property infoDeficiencia As New EvtAltCadastralAlteracaoDadosTrabalhadorInfoDeficiencia
        ''' <summary>
        ''' XmlElement on an array emits one dependente element per item, side by side with no
        ''' wrapper. The property starts as Nothing, so it writes nothing until an array is
        ''' assigned. For three dependants, assign New
        ''' EvtAltCadastralAlteracaoDadosTrabalhadorDependente(2) {} and set each slot to a New
        ''' instance before filling tpDep, nmDep and the rest.
        ''' </summary>
        <XmlElement("dependente")> Public Property dependente As EvtAltCadastralAlteracaoDadosTrabalhadorDependente()
        Public Property aposentadoria As New EvtAltCadastralAlteracaoDadosTrabalhadorAposentadoria
        Public Property contato As New EvtAltCadastralAlteracaoDadosTrabalhadorContato
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorNascimento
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

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorDocumentos
        ''' <summary>
        ''' Six document groups are created here, each with its own number field. RIC, RG, RNE and
        ''' OC each repeat orgaoEmissor and dtExped, so the same element names appear under
        ''' different parents, and a change to one document type leaves the others untouched.
        ''' </summary>
        Public Property CTPS As New EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosCTPS
        Public Property RIC As New EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosRIC
        Public Property RG As New EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosRG
        Public Property RNE As New EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosRNE
        Public Property OC As New EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosOC
        Public Property CNH As New EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosCNH
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosCTPS
        Public Property nrCtps As String
        Public Property serieCtps As String
        Public Property ufCtps As String
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosRIC
        Public Property nrRic As String
        Public Property orgaoEmissor As String
        ''' <summary>
        ''' Each document class has its own private backing field, so setting dtExped on RIC does
        ''' not affect RG, RNE, OC or CNH.
        ''' </summary>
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

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosRG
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

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosRNE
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

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosOC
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
        ''' <summary>
        ''' OC carries a second converted date, dtValid, with its own backing field. Each of its two
        ''' setters calls DataXML separately.
        ''' </summary>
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

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosCNH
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
        ''' <summary>
        ''' CNH has three independently converted dates: dtExped, dtValid and dtPriHab. They are
        ''' declared between the plain fields so that they serialize in this interleaved order, with
        ''' nrRegCnh, dtExped, ufCnh, dtValid, dtPriHab, then categoriaCnh.
        ''' </summary>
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

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorEndereco
        ''' <summary>
        ''' brasil and exterior are both instantiated, so both exist on every object. Whichever one
        ''' a form does not fill keeps all its strings Nothing, so none of its fields are written.
        ''' </summary>
        Public Property brasil As New EvtAltCadastralAlteracaoDadosTrabalhadorEnderecoBrasil
        Public Property exterior As New EvtAltCadastralAlteracaoDadosTrabalhadorEnderecoExterior
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorEnderecoBrasil
        Public Property tpLograd As String
        Public Property dscLograd As String
        Public Property nrLograd As String
        Public Property complemento As String
        Public Property bairro As String
        Public Property cep As String
        Public Property codMunic As String
        Public Property uf As String
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorEnderecoExterior
        Public Property paisResid As String
        ''' <summary>
        ''' dscLograd, nrLograd, complemento and bairro repeat the names used in brasil but belong
        ''' to this class, so values set under brasil are not shared here.
        ''' </summary>
        Public Property dscLograd As String
        Public Property nrLograd As String
        Public Property complemento As String
        Public Property bairro As String
        Public Property nmCid As String
        Public Property codPostal As String
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorTrabEstrangeiro
        Private _dtChegada As String
        ''' <summary>
        ''' The arrival date passes through DataXML on assignment. The remaining fields are plain
        ''' strings stored as given.
        ''' </summary>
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

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorInfoDeficiencia
        Public Property defFisica As String
        Public Property defVisual As String
        Public Property defAuditiva As String
        Public Property defMental As String
        Public Property defIntelectual As String
        Public Property reabReadap As String
        Public Property infoCota As String
        Public Property observacao As String
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorDependente
        Public Property tpDep As String
        Public Property nmDep As String
        Private _dtNascto As String
        ''' <summary>
        ''' Each dependant's birth date is converted on assignment, in the same way as the worker's
        ''' dtNascto under nascimento. This happens per array item, so every slot must already hold
        ''' an instance before its date is set.
        ''' </summary>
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

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorAposentadoria
        Public Property trabAposent As String
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorContato
        ''' <summary>
        ''' Two phone and two email fields. Any left Nothing are not emitted, so a form can supply
        ''' only fonePrinc, for example.
        ''' </summary>
        Public Property fonePrinc As String
        Public Property foneAlternat As String
        Public Property emailPrinc As String
        Public Property emailAlternat As String
    End Class

End Namespace
