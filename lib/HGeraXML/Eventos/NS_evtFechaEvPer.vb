' S-1299 Fechamento dos Eventos Periódicos (evtFechaEvPer), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtFechaEvPer

    ''' <summary>
    ''' Root object handed to the serializer; its only property becomes the evtFechaEvPer element.
    ''' </summary>
    Public Class eSocial
        Public Property evtFechaEvPer As New EvtFechaEvPer
    End Class

    Public Class EvtFechaEvPer
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtFechaEvPerIdeEvento
        Public Property ideEmpregador As New EvtFechaEvPerIdeEmpregador
        ''' <summary>
        ''' The person responsible for the closing is given as four strings, written as entered.
        ''' </summary>
        Public Property ideRespInf As New EvtFechaEvPerIdeRespInf
        Public Property infoFech As New EvtFechaEvPerInfoFech
    End Class

    Public Class EvtFechaEvPerIdeEvento
        ''' <summary>
        ''' In this event the period fields sit inside ideEvento, which has no indRetif or nrRecibo.
        ''' </summary>
        Public Property indApuracao As String
        Public Property perApur As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtFechaEvPerIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtFechaEvPerIdeRespInf
        Public Property nmResp As String
        Public Property cpfResp As String
        Public Property telefone As String
        Public Property email As String
    End Class

    ''' <summary>
    ''' All seven indicators are plain strings written as given, with no conversion and no Specified
    ''' flags.
    ''' </summary>
    Public Class EvtFechaEvPerInfoFech
        Public Property evtRemun As String
        Public Property evtPgtos As String
        Public Property evtAqProd As String
        Public Property evtComProd As String
        Public Property evtContratAvNP As String
        Public Property evtInfoComplPer As String
        Public Property compSemMovto As String
    End Class

End Namespace
