' S-2241 Insalubridade, Periculosidade e Aposentadoria Especial (evtInsApo), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtInsApo

    ''' <summary>
    ''' Root object for this event. Its single child is created on construction, so callers fill the
    ''' tree in place rather than assigning the groups.
    ''' </summary>
    Public Class eSocial
        Public Property evtInsApo As New EvtInsApo
    End Class

    Public Class EvtInsApo
        ''' <summary>
        ''' XmlAttribute makes Id an attribute of the evtInsApo element instead of a child element.
        ''' The other members become child elements in the order they are declared here.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtInsApoIdeEvento
        Public Property ideEmpregador As New EvtInsApoIdeEmpregador
        Public Property ideVinculo As New EvtInsApoIdeVinculo
        ''' <summary>
        ''' insalPeric and aposentEsp each hold three alternative subgroups (start, change and end),
        ''' all created up front. Which of them appears is decided by their Specified flags, not by
        ''' whether they are filled.
        ''' </summary>
        Public Property insalPeric As New EvtInsApoInsalPeric
        Public Property aposentEsp As New EvtInsApoAposentEsp
    End Class

    Public Class EvtInsApoIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtInsApoIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtInsApoIdeVinculo
        Public Property cpfTrab As String
        Public Property nisTrab As String
        Public Property matricula As String
    End Class

    Public Class EvtInsApoInsalPeric
        Public Property iniInsalPeric As New EvtInsApoInsalPericIniInsalPeric
        ''' <summary>
        ''' XmlSerializer reads a Boolean named member plus Specified as the switch for that member.
        ''' It defaults to False, so iniInsalPeric is left out even if its fields are set, until the
        ''' caller sets this True. The alt and fim flags below work the same way.
        ''' </summary>
        <XmlIgnore> Public Property iniInsalPericSpecified As Boolean
        Public Property altInsalPeric As New EvtInsApoInsalPericAltInsalPeric
        <XmlIgnore> Public Property altInsalPericSpecified As Boolean
        Public Property fimInsalPeric As New EvtInsApoInsalPericFimInsalPeric
        <XmlIgnore> Public Property fimInsalPericSpecified As Boolean
    End Class

    Public Class EvtInsApoAposentEsp
        Public Property iniAposentEsp As New EvtInsApoAposentEspIniAposentEsp
        <XmlIgnore> Public Property iniAposentEspSpecified As Boolean
        Public Property altAposentEsp As New EvtInsApoAposentEspAltAposentEsp
        <XmlIgnore> Public Property altAposentEspSpecified As Boolean
        Public Property fimAposentEsp As New EvtInsApoAposentEspFimAposentEsp
        <XmlIgnore> Public Property fimAposentEspSpecified As Boolean
    End Class

    Public Class EvtInsApoInsalPericIniInsalPeric
        ''' <summary>
        ''' A backing field lets the setter pass every assigned date through DataXML. The getter
        ''' returns that converted text, which may differ from what was assigned.
        ''' </summary>
        Private _dtIniCondicao As String
        Public Property dtIniCondicao As String
            Get
                Return _dtIniCondicao
            End Get
            Set(value As String)
                _dtIniCondicao = DataXML(value)
            End Set
        End Property
        ''' <summary>
        ''' XmlElement on an array writes each item as its own repeated infoAmb element, with no
        ''' wrapping list element. A Nothing array writes no infoAmb at all.
        ''' </summary>
        <XmlElement("infoAmb")> Public Property infoAmb As TinfoAmbiente()
    End Class

    Public Class EvtInsApoInsalPericAltInsalPeric
        Private _dtAltCondicao As String
        Public Property dtAltCondicao As String
            Get
                Return _dtAltCondicao
            End Get
            Set(value As String)
                _dtAltCondicao = DataXML(value)
            End Set
        End Property
        <XmlElement("infoAmb")> Public Property infoAmb As TinfoAmbiente()
    End Class

    Public Class EvtInsApoInsalPericFimInsalPeric
        Private _dtFimCondicao As String
        Public Property dtFimCondicao As String
            Get
                Return _dtFimCondicao
            End Get
            Set(value As String)
                _dtFimCondicao = DataXML(value)
            End Set
        End Property
        ''' <summary>
        ''' The end group uses a separate item type that carries only codAmb. So an environment
        ''' closed here has no fatRisco list, unlike the start and change groups, which share
        ''' TinfoAmbiente.
        ''' </summary>
        <XmlElement("infoAmb")> Public Property infoAmb As EvtInsApoInsalPericFimInsalPericInfoAmb()
    End Class

    Public Class EvtInsApoAposentEspIniAposentEsp
        Private _dtIniCondicao As String
        Public Property dtIniCondicao As String
            Get
                Return _dtIniCondicao
            End Get
            Set(value As String)
                _dtIniCondicao = DataXML(value)
            End Set
        End Property
    End Class

    Public Class EvtInsApoAposentEspAltAposentEsp
        Private _dtAltCondicao As String
        Public Property dtAltCondicao As String
            Get
                Return _dtAltCondicao
            End Get
            Set(value As String)
                _dtAltCondicao = DataXML(value)
            End Set
        End Property
    End Class

    Public Class EvtInsApoAposentEspFimAposentEsp
        Private _dtFimCondicao As String
        Public Property dtFimCondicao As String
            Get
                Return _dtFimCondicao
            End Get
            Set(value As String)
                _dtFimCondicao = DataXML(value)
            End Set
        End Property
        <XmlElement("infoAmb")> Public Property infoAmb As EvtInsApoAposentEspFimAposentEspInfoAmb()
    End Class

    Public Class TinfoAmbiente
        Public Property codAmb As String
        ''' <summary>
        ''' Repetition nests here: each infoAmb carries its own fatRisco elements. For example, two
        ''' environments with three risks each give six fatRisco elements, three under each infoAmb.
        ''' </summary>
        <XmlElement("fatRisco")> Public Property fatRisco As TinfoAmbienteFatRisco()
    End Class

    Public Class EvtInsApoInsalPericFimInsalPericInfoAmb
        Public Property codAmb As String
    End Class

    Public Class EvtInsApoAposentEspFimAposentEspInfoAmb
        Public Property codAmb As String
    End Class

    Public Class TinfoAmbienteFatRisco
        Public Property codFatRis As String
    End Class

End Namespace
