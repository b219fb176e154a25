' S-2260 Convocação para Trabalho Intermitente (evtConvInterm), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtConvInterm

    ''' <summary>
    ''' Root object handed to the serializer; its only property becomes the evtConvInterm element
    ''' nested under the eSocial element.
    ''' </summary>
    Public Class eSocial
        Public Property evtConvInterm As New EvtConvInterm
    End Class

    Public Class EvtConvInterm
        ''' <summary>
        ''' Written as an attribute of evtConvInterm, not as a child element.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        ''' <summary>
        ''' Every group is created when the event is built, so a form can set a nested field such as
        ''' ideVinculo.cpfTrab without first checking for Nothing.
        ''' </summary>
        Public Property ideEvento As New EvtConvIntermIdeEvento
        Public Property ideEmpregador As New EvtConvIntermIdeEmpregador
        Public Property ideVinculo As New EvtConvIntermIdeVinculo
        Public Property infoConvInterm As New EvtConvIntermInfoConvInterm
    End Class

    Public Class EvtConvIntermIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtConvIntermIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtConvIntermIdeVinculo
        Public Property cpfTrab As String
        Public Property nisTrab As String
        Public Property matricula As String
    End Class

    Public Class EvtConvIntermInfoConvInterm
        Public Property codConv As String
        Public Property dtInicio As String
        Private _dtFim As String
        ''' <summary>
        ''' The setter passes the incoming text through DataXML before storing it, so the getter
        ''' returns the converted value, not what was assigned. dtInicio and dtPrevPgto have no such
        ''' step and keep the raw text.
        ''' </summary>
        Public Property dtFim As String
            Get
                Return _dtFim
            End Get
            Set(value As String)
                _dtFim = DataXML(value)
            End Set
        End Property
        Public Property dtPrevPgto As String
        ''' <summary>
        ''' jornada and localTrab are instantiated along with localTrab.localTrabInterm, so the
        ''' whole address chain exists even when the form never touches it.
        ''' </summary>
        Public Property jornada As New EvtConvIntermInfoConvIntermJornada
        Public Property localTrab As New EvtConvIntermInfoConvIntermLocalTrab
    End Class

    Public Class EvtConvIntermInfoConvIntermJornada
        Public Property codHorContrat As String
        Public Property dscJornada As String
    End Class

    Public Class EvtConvIntermInfoConvIntermLocalTrab
        Public Property indLocal As String
        Public Property localTrabInterm As New EvtConvIntermInfoConvIntermLocalTrabLocalTrabInterm
    End Class

    Public Class EvtConvIntermInfoConvIntermLocalTrabLocalTrabInterm
        Public Property tpLograd As String
        Public Property dscLograd As String
        Public Property nrLograd As String
        Public Property complem As String
        Public Property bairro As String
        Public Property cep As String
        Public Property codMunic As String
        Public Property uf As String
    End Class

End Namespace
