' S-1000 Informações do Empregador (evtInfoEmpregador), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtInfoEmpregador

    ''' <summary>
    ''' Root object handed to the serializer; its only property becomes the evtInfoEmpregador
    ''' element.
    ''' </summary>
    Public Class eSocial
        Public Property evtInfoEmpregador As New EvtInfoEmpregador
    End Class

    Public Class EvtInfoEmpregador
        ''' <summary>
        ''' Written as an attribute of evtInfoEmpregador, not as a child element.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtInfoEmpregadorIdeEvento
        Public Property ideEmpregador As New EvtInfoEmpregadorIdeEmpregador
        Public Property infoEmpregador As New EvtInfoEmpregadorInfoEmpregador
    End Class

    Public Class EvtInfoEmpregadorIdeEvento
        ''' <summary>
        ''' Unlike most events here, ideEvento has only tpAmb, procEmi and verProc.
        ''' </summary>
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtInfoEmpregadorIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregador
        ''' <summary>
        ''' The serializer picks the element name from the runtime type of Item. An Inclusao object
        ''' is written as inclusao, an Alteracao as alteracao, and an Exclusao as exclusao. A form
        ''' chooses the operation by the class it assigns; assigning any other type makes
        ''' serialization throw, and Nothing writes no child.
        ''' </summary>
        <XmlElement("inclusao", GetType(EvtInfoEmpregadorInfoEmpregadorInclusao)),
         XmlElement("alteracao", GetType(EvtInfoEmpregadorInfoEmpregadorAlteracao)),
         XmlElement("exclusao", GetType(EvtInfoEmpregadorInfoEmpregadorExclusao))>
        Public Property Item As Object
    End Class

    ''' <summary>
    ''' An inclusion carries idePeriodo and infoCadastro, both created with the object.
    ''' </summary>
    Public Class EvtInfoEmpregadorInfoEmpregadorInclusao
        Public Property idePeriodo As New EvtInfoEmpregadorInfoEmpregadorInclusaoIdePeriodo
        Public Property infoCadastro As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastro
    End Class

    ''' <summary>
    ''' An alteration has the same two groups as an inclusion, plus novaValidade, all created up
    ''' front.
    ''' </summary>
    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracao
        Public Property idePeriodo As New EvtInfoEmpregadorInfoEmpregadorAlteracaoIdePeriodo
        Public Property infoCadastro As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastro
        Public Property novaValidade As New EvtInfoEmpregadorInfoEmpregadorAlteracaoNovaValidade
    End Class

    ''' <summary>
    ''' An exclusion carries only the validity period.
    ''' </summary>
    Public Class EvtInfoEmpregadorInfoEmpregadorExclusao
        Public Property idePeriodo As New EvtInfoEmpregadorInfoEmpregadorExclusaoIdePeriodo
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoIdePeriodo
        ''' <summary>
        ''' iniValid and fimValid are stored as given, without the DataXML step used by the date
        ''' fields in this file.
        ''' </summary>
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    ''' <summary>
    ''' The inclusion and alteration infoCadastro classes are separate types with the same fields.
    ''' An edit to one must be repeated in the other to keep both operations alike.
    ''' </summary>
    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastro
        Public Property nmRazao As String
        Public Property classTrib As String
        Public Property indDesFolha As String
        Public Property indOptRegEletron As String
        ''' <summary>
        ''' indCoop and indConstr are Decimals, which cannot be Nothing, so each is written only
        ''' while its Specified flag is True. Otherwise the default 0 is left out.
        ''' </summary>
        Public Property indCoop As Decimal
        <XmlIgnore> Public Property indCoopSpecified As Boolean
        Public Property indConstr As Decimal
        <XmlIgnore> Public Property indConstrSpecified As Boolean
        Public Property natJurid As String
        Public Property indEntEd As String
        Public Property indEtt As String
        Public Property nrRegEtt As String
        ''' <summary>
        ''' All five sub-groups are created here, so the form can set fields such as contato.email
        ''' directly.
        ''' </summary>
        Public Property dadosIsencao As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroDadosIsencao
        Public Property contato As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroContato
        Public Property infoOP As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoOP
        Public Property infoOrgInternacional As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoOrgInternacional
        Public Property infoComplementares As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoComplementares
        ''' <summary>
        ''' softwareHouse repeats as sibling elements at the end of infoCadastro, using the same
        ''' TInfoEmpregadorSoftwareHouse type as the alteration.
        ''' </summary>
        <XmlElement("softwareHouse")> Public Property softwareHouse As TInfoEmpregadorSoftwareHouse()
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoIdePeriodo
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    ''' <summary>
    ''' Field-for-field copy of the inclusion infoCadastro, built from the Alteracao-named sub-group
    ''' classes.
    ''' </summary>
    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastro
        Public Property nmRazao As String
        Public Property classTrib As String
        Public Property indDesFolha As String
        Public Property indOptRegEletron As String
        ''' <summary>
        ''' Same Specified pairing as in the inclusion: indCoop and indConstr stay out of the XML
        ''' until their flags are set.
        ''' </summary>
        Public Property indCoop As Decimal
        <XmlIgnore> Public Property indCoopSpecified As Boolean
        Public Property indConstr As Decimal
        <XmlIgnore> Public Property indConstrSpecified As Boolean
        Public Property natJurid As String
        Public Property indEntEd As String
        Public Property indEtt As String
        Public Property nrRegEtt As String
        Public Property dadosIsencao As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroDadosIsencao
        Public Property contato As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroContato
        Public Property infoOP As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoOP
        Public Property infoOrgInternacional As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoOrgInternacional
        Public Property infoComplementares As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoComplementares
        <XmlElement("softwareHouse")> Public Property softwareHouse As TInfoEmpregadorSoftwareHouse()
    End Class

    ''' <summary>
    ''' novaValidade has the same shape as idePeriodo and is written after infoCadastro, because it
    ''' is declared last.
    ''' </summary>
    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoNovaValidade
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorExclusaoIdePeriodo
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    ''' <summary>
    ''' Of this group's fields, dtEmisCertif, dtVencCertif, dtProtRenov and dtDou go through DataXML
    ''' on assignment. ideMinLei, nrCertif, nrProtRenov and pagDou keep the raw text.
    ''' </summary>
    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroDadosIsencao
        Public Property ideMinLei As String
        Public Property nrCertif As String
        Private _dtEmisCertif As String
        Public Property dtEmisCertif As String
            Get
                Return _dtEmisCertif
            End Get
            Set(value As String)
                _dtEmisCertif = DataXML(value)
            End Set
        End Property
        Private _dtVencCertif As String
        Public Property dtVencCertif As String
            Get
                Return _dtVencCertif
            End Get
            Set(value As String)
                _dtVencCertif = DataXML(value)
            End Set
        End Property
        Public Property nrProtRenov As String
        Private _dtProtRenov As String
        Public Property dtProtRenov As String
            Get
                Return _dtProtRenov
            End Get
            Set(value As String)
                _dtProtRenov = DataXML(value)
            End Set
        End Property
        Private _dtDou As String
        Public Property dtDou As String
            Get
                Return _dtDou
            End Get
            Set(value As String)
                _dtDou = DataXML(value)
            End Set
        End Property
        Public Property pagDou As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroContato
        Public Property nmCtt As String
        Public Property cpfCtt As String
        Public Property foneFixo As String
        Public Property foneCel As String
        Public Property email As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoOP
        Public Property nrSiafi As String
        Public Property infoEFR As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoOPInfoEFR
        ''' <summary>
        ''' infoEFR and infoEnte are both instantiated under infoOP, after the nrSiafi string.
        ''' </summary>
        Public Property infoEnte As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoOPInfoEnte
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoOrgInternacional
        Public Property indAcordoIsenMulta As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoComplementares
        ''' <summary>
        ''' situacaoPF and situacaoPJ are both instantiated, each holding a single indicator string.
        ''' </summary>
        Public Property situacaoPF As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoComplementaresSituacaoPF
        Public Property situacaoPJ As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoComplementaresSituacaoPJ
    End Class

    ''' <summary>
    ''' The only software-house type, shared by inclusao and alteracao. Its five fields are strings
    ''' written as entered.
    ''' </summary>
    Public Class TInfoEmpregadorSoftwareHouse
        Public Property cnpjSoftHouse As String
        Public Property nmRazao As String
        Public Property nmCont As String
        Public Property telefone As String
        Public Property email As String
    End Class

    ''' <summary>
    ''' Mirrors the inclusion dadosIsencao, with the same four DataXML-converted dates. Each type
    ''' has to be changed on its own.
    ''' </summary>
    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroDadosIsencao
        Public Property ideMinLei As String
        Public Property nrCertif As String
        Private _dtEmisCertif As String
        Public Property dtEmisCertif As String
            Get
                Return _dtEmisCertif
            End Get
            Set(value As String)
                _dtEmisCertif = DataXML(value)
            End Set
        End Property
        Private _dtVencCertif As String
        Public Property dtVencCertif As String
            Get
                Return _dtVencCertif
            End Get
            Set(value As String)
                _dtVencCertif = DataXML(value)
            End Set
        End Property
        Public Property nrProtRenov As String
        Private _dtProtRenov As String
        Public Property dtProtRenov As String
            Get
                Return _dtProtRenov
            End Get
            Set(value As String)
                _dtProtRenov = DataXML(value)
            End Set
        End Property
        Private _dtDou As String
        Public Property dtDou As String
            Get
                Return _dtDou
            End Get
            Set(value As String)
                _dtDou = DataXML(value)
            End Set
        End Property
        Public Property pagDou As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroContato
        Public Property nmCtt As String
        Public Property cpfCtt As String
        Public Property foneFixo As String
        Public Property foneCel As String
        Public Property email As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoOP
        Public Property nrSiafi As String
        Public Property infoEFR As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoOPInfoEFR
        Public Property infoEnte As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoOPInfoEnte
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoOrgInternacional
        Public Property indAcordoIsenMulta As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoComplementares
        Public Property situacaoPF As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoComplementaresSituacaoPF
        Public Property situacaoPJ As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoComplementaresSituacaoPJ
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoOPInfoEFR
        Public Property ideEFR As String
        Public Property cnpjEFR As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoOPInfoEnte
        Public Property nmEnte As String
        Public Property uf As String
        Public Property codMunic As String
        Public Property indRPPS As String
        Public Property subteto As String
        ''' <summary>
        ''' vrSubteto is nullable, so Nothing, not 0, means the subteto value was not given.
        ''' </summary>
        Public Property vrSubteto As Decimal?
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoComplementaresSituacaoPF
        Public Property indSitPF As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoComplementaresSituacaoPJ
        Public Property indSitPJ As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoOPInfoEFR
        Public Property ideEFR As String
        Public Property cnpjEFR As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoOPInfoEnte
        Public Property nmEnte As String
        Public Property uf As String
        Public Property codMunic As String
        Public Property indRPPS As String
        Public Property subteto As String
        ''' <summary>
        ''' Same nullable rule as the inclusion ente: Nothing leaves vrSubteto unset.
        ''' </summary>
        Public Property vrSubteto As Decimal?
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoComplementaresSituacaoPF
        Public Property indSitPF As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoComplementaresSituacaoPJ
        Public Property indSitPJ As String
    End Class

End Namespace
