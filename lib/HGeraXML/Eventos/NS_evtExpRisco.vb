' S-2240 Condições Ambientais do Trabalho - Fatores de Risco (evtExpRisco), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtExpRisco

    ''' <summary>
    ''' Root object handed to the serializer; its only property becomes the evtExpRisco element.
    ''' </summary>
    Public Class eSocial
        Public Property evtExpRisco As New EvtExpRisco
    End Class

    Public Class EvtExpRisco
        ''' <summary>
        ''' Written as an attribute of evtExpRisco, not as a child element.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtExpRiscoIdeEvento
        Public Property ideEmpregador As New EvtExpRiscoIdeEmpregador
        Public Property ideVinculo As New EvtExpRiscoIdeVinculo
        Public Property infoExpRisco As New EvtExpRiscoInfoExpRisco
    End Class

    Public Class EvtExpRiscoIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtExpRiscoIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtExpRiscoIdeVinculo
        Public Property cpfTrab As String
        Public Property nisTrab As String
        Public Property matricula As String
    End Class

    ''' <summary>
    ''' iniExpRisco, altExpRisco and fimExpRisco are all instantiated here, so which of them reach
    ''' the output depends on the fields the form fills.
    ''' </summary>
    Public Class EvtExpRiscoInfoExpRisco
        Public Property iniExpRisco As New EvtExpRiscoInfoExpRiscoIniExpRisco
        ''' <summary>
        ''' respReg repeats as sibling elements between iniExpRisco and altExpRisco, following
        ''' declaration order. It stays absent while the array is Nothing.
        ''' </summary>
        <XmlElement("respReg")> Public Property respReg As EvtExpRiscoInfoExpRiscoRespReg()
        Public Property altExpRisco As New EvtExpRiscoInfoExpRiscoAltExpRisco
        Public Property fimExpRisco As New EvtExpRiscoInfoExpRiscoFimExpRisco
    End Class

    Public Class EvtExpRiscoInfoExpRiscoIniExpRisco
        ''' <summary>
        ''' Each infoAmb item is a TinfoAmb and is written as a sibling element before
        ''' dtIniCondicao, because it is declared first.
        ''' </summary>
        <XmlElement("infoAmb")> Public Property infoAmb As TinfoAmb()
        Private _dtIniCondicao As String
        ''' <summary>
        ''' The start date is converted through DataXML on assignment.
        ''' </summary>
        Public Property dtIniCondicao As String
            Get
                Return _dtIniCondicao
            End Get
            Set(value As String)
                _dtIniCondicao = DataXML(value)
            End Set
        End Property
    End Class

    Public Class EvtExpRiscoInfoExpRiscoRespReg
        Private _dtIni As String
        ''' <summary>
        ''' Both dtIni and dtFim are run through DataXML, while nisResp, nrOC and ufOC keep the raw
        ''' text.
        ''' </summary>
        Public Property dtIni As String
            Get
                Return _dtIni
            End Get
            Set(value As String)
                _dtIni = DataXML(value)
            End Set
        End Property
        Private _dtFim As String
        Public Property dtFim As String
            Get
                Return _dtFim
            End Get
            Set(value As String)
                _dtFim = DataXML(value)
            End Set
        End Property
        Public Property nisResp As String
        Public Property nrOC As String
        Public Property ufOC As String
    End Class

    Public Class EvtExpRiscoInfoExpRiscoAltExpRisco
        Private _dtAltCondicao As String
        ''' <summary>
        ''' The change date is converted through DataXML like the other dates in this event.
        ''' </summary>
        Public Property dtAltCondicao As String
            Get
                Return _dtAltCondicao
            End Get
            Set(value As String)
                _dtAltCondicao = DataXML(value)
            End Set
        End Property
    End Class

    Public Class EvtExpRiscoInfoExpRiscoFimExpRisco
        Private _dtFimCondicao As String
        ''' <summary>
        ''' The end date is converted through DataXML on assignment.
        ''' </summary>
        Public Property dtFimCondicao As String
            Get
                Return _dtFimCondicao
            End Get
            Set(value As String)
                _dtFimCondicao = DataXML(value)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Shared environment type, reachable here only through iniExpRisco.infoAmb. Its children are
    ''' written as infoAtiv, then the fatRisco items, then codAmb.
    ''' </summary>
    Public Class TinfoAmb
        Public Property infoAtiv As New TinfoAmbInfoAtiv
        ''' <summary>
        ''' One fatRisco element per item, each with its own epcEpi group.
        ''' </summary>
        <XmlElement("fatRisco")> Public Property fatRisco As TinfoAmbFatRisco()
        Public Property codAmb As String
    End Class

    Public Class TinfoAmbInfoAtiv
        Public Property dscAtivDes As String
    End Class

    Public Class TinfoAmbFatRisco
        Public Property codFatRis As String
        Public Property intConc As String
        Public Property tecMedicao As String
        ''' <summary>
        ''' epcEpi is created for every fatRisco item, so its fields can be set directly after the
        ''' item is constructed.
        ''' </summary>
        Public Property epcEpi As New TinfoAmbFatRiscoEpcEpi
    End Class

    Public Class TinfoAmbFatRiscoEpcEpi
        ''' <summary>
        ''' utilizEPC and utilizEPI are plain strings. Nothing in this code links them to whether
        ''' the epc or epi arrays are filled.
        ''' </summary>
        Public Property utilizEPC As String
        Public Property utilizEPI As String
        ''' <summary>
        ''' epc and epi repeat independently, with the epc items written before the epi items.
        ''' </summary>
        <XmlElement("epc")> Public Property epc As TinfoAmbFatRiscoEpcEpiEpc()
        <XmlElement("epi")> Public Property epi As TinfoAmbFatRiscoEpcEpiEpi()
    End Class

    Public Class TinfoAmbFatRiscoEpcEpiEpc
        Public Property dscEpc As String
        Public Property eficEpc As String
    End Class

    Public Class TinfoAmbFatRiscoEpcEpiEpi
        Public Property caEPI As String
        Public Property eficEpi As String
        Public Property medProtecao As String
        Public Property condFuncto As String
        Public Property przValid As String
        Public Property periodicTroca As String
        Public Property higienizacao As String
    End Class

End Namespace
