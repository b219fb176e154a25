' S-2400 Cadastro de Benefícios Previdenciários (RPPS) (evtCdBenPrRP), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtCdBenPrRP

    ''' <summary>
    ''' Root object. Its New initializers build ideBenef, dadosBenef, dadosNasc, endereco and
    ''' infoBeneficio with altBeneficio and fimBeneficio.
    ''' </summary>
    Public Class eSocial
        Public Property evtCdBenPrRP As New EvtCdBenPrRP
    End Class

    Public Class EvtCdBenPrRP
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtCdBenPrRPIdeEvento
        Public Property ideEmpregador As New EvtCdBenPrRPIdeEmpregador
        Public Property ideBenef As New EvtCdBenPrRPIdeBenef
        Public Property infoBeneficio As New EvtCdBenPrRPInfoBeneficio
    End Class

    Public Class EvtCdBenPrRPIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtCdBenPrRPIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtCdBenPrRPIdeBenef
        Public Property cpfBenef As String
        Public Property nmBenefic As String
        ''' <summary>
        ''' Pre-created, so dadosNasc and endereco can be filled immediately. The address content
        ''' itself still waits for endereco.Item to be assigned.
        ''' </summary>
        Public Property dadosBenef As New EvtCdBenPrRPIdeBenefDadosBenef
    End Class

    Public Class EvtCdBenPrRPInfoBeneficio
        Public Property tpPlanRP As String
        ''' <summary>
        ''' Exists from construction, but it is serialized only while altBeneficioSpecified is True.
        ''' Filling its fields alone does not make it appear.
        ''' </summary>
        Public Property altBeneficio As New EvtCdBenPrRPInfoBeneficioAltBeneficio
        ''' <summary>
        ''' Defaults to False. Setting it True writes altBeneficio even if its fields were never
        ''' filled.
        ''' </summary>
        <XmlIgnore> Public Property altBeneficioSpecified As Boolean
        ''' <summary>
        ''' Also pre-created and also gated by a Specified flag. These classes do not prevent
        ''' altBeneficio and fimBeneficio from both being flagged.
        ''' </summary>
        Public Property fimBeneficio As New EvtCdBenPrRPInfoBeneficioFimBeneficio
        <XmlIgnore> Public Property fimBeneficioSpecified As Boolean
        ''' <summary>
        ''' A String with its own Specified flag. It is written only while iniBeneficioSpecified is
        ''' True, whatever its value.
        ''' </summary>
        Public Property iniBeneficio As String
        <XmlIgnore> Public Property iniBeneficioSpecified As Boolean
    End Class

    Public Class EvtCdBenPrRPIdeBenefDadosBenef
        Public Property dadosNasc As New EvtCdBenPrRPIdeBenefDadosBenefDadosNasc
        Public Property endereco As New EvtCdBenPrRPIdeBenefDadosBenefEndereco
    End Class

    Public Class EvtCdBenPrRPInfoBeneficioAltBeneficio
        Public Property tpBenef As String
        Public Property nrBenefic As String
        Private _dtIniBenef As String
        ''' <summary>
        ''' Converted by DataXML on assignment, like every other date in this event.
        ''' </summary>
        Public Property dtIniBenef As String
            Get
                Return _dtIniBenef
            End Get
            Set(value As String)
                _dtIniBenef = DataXML(value)
            End Set
        End Property
        Public Property vrBenef As Decimal?
        Public Property infoPenMorte As New EvtCdBenPrRPInfoBeneficioAltBeneficioInfoPenMorte
    End Class

    Public Class EvtCdBenPrRPInfoBeneficioFimBeneficio
        Public Property tpBenef As String
        Public Property nrBenefic As String
        Private _dtFimBenef As String
        ''' <summary>
        ''' The benefit end date is converted through DataXML on assignment.
        ''' </summary>
        Public Property dtFimBenef As String
            Get
                Return _dtFimBenef
            End Get
            Set(value As String)
                _dtFimBenef = DataXML(value)
            End Set
        End Property
        Public Property mtvFim As String
    End Class

    Public Class EvtCdBenPrRPIdeBenefDadosBenefDadosNasc
        Private _dtNascto As String
        ''' <summary>
        ''' The birth date is converted through DataXML on assignment.
        ''' </summary>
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

    Public Class EvtCdBenPrRPIdeBenefDadosBenefEndereco
        ''' <summary>
        ''' XmlSerializer names the element after Item's runtime type: TEnderecoExterior as exterior
        ''' and TEnderecoBrasil as brasil. Any other type makes serialization throw, and Item stays
        ''' Nothing until assigned.
        ''' </summary>
        <XmlElement("exterior", GetType(TEnderecoExterior)),
         XmlElement("brasil", GetType(TEnderecoBrasil))>
        Public Property Item As Object
    End Class

    Public Class EvtCdBenPrRPInfoBeneficioAltBeneficioInfoPenMorte
        Public Property idQuota As String
        Public Property cpfInst As String
    End Class

    ''' <summary>
    ''' Used only as one of the two choices for endereco.Item. Its property order sets the child
    ''' element order inside exterior.
    ''' </summary>
    Public Class TEnderecoExterior
        Public Property paisResid As String
        Public Property dscLograd As String
        Public Property nrLograd As String
        Public Property complemento As String
        Public Property bairro As String
        Public Property nmCid As String
        Public Property codPostal As String
    End Class

    Public Class TEnderecoBrasil
        Public Property tpLograd As String
        Public Property dscLograd As String
        Public Property nrLograd As String
        Public Property complemento As String
        Public Property bairro As String
        Public Property cep As String
        Public Property codMunic As String
        Public Property uf As String
    End Class

End Namespace
