' S-2250 Aviso Prévio (evtAvPrevio), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtAvPrevio

    ''' <summary>
    ''' Root object. Unlike the other groups, infoAvPrevio's content stays Nothing until the caller
    ''' assigns Item.
    ''' </summary>
    Public Class eSocial
        Public Property evtAvPrevio As New EvtAvPrevio
    End Class

    Public Class EvtAvPrevio
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtAvPrevioIdeEvento
        Public Property ideEmpregador As New EvtAvPrevioIdeEmpregador
        Public Property ideVinculo As New EvtAvPrevioIdeVinculo
        Public Property infoAvPrevio As New EvtAvPrevioInfoAvPrevio
    End Class

    Public Class EvtAvPrevioIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtAvPrevioIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtAvPrevioIdeVinculo
        Public Property cpfTrab As String
        Public Property nisTrab As String
        Public Property matricula As String
    End Class

    Public Class EvtAvPrevioInfoAvPrevio
        ''' <summary>
        ''' XmlSerializer chooses the element name from Item's runtime type. An
        ''' EvtAvPrevioInfoAvPrevioDetAvPrevio is written as detAvPrevio, an
        ''' EvtAvPrevioInfoAvPrevioCancAvPrevio as cancAvPrevio, and any other type makes
        ''' serialization throw. Exactly one of the two can be present at a time.
        ''' </summary>
        <XmlElement("detAvPrevio", GetType(EvtAvPrevioInfoAvPrevioDetAvPrevio)),
         XmlElement("cancAvPrevio", GetType(EvtAvPrevioInfoAvPrevioCancAvPrevio))>
        Public Property Item As Object
    End Class

    Public Class EvtAvPrevioInfoAvPrevioDetAvPrevio
        Private _dtAvPrv As String
        ''' <summary>
        ''' Converted by DataXML on assignment, as is dtPrevDeslig below.
        ''' </summary>
        Public Property dtAvPrv As String
            Get
                Return _dtAvPrv
            End Get
            Set(value As String)
                _dtAvPrv = DataXML(value)
            End Set
        End Property
        Private _dtPrevDeslig As String
        ''' <summary>
        ''' Converted through DataXML independently of dtAvPrv. The two dates are not compared with
        ''' each other here.
        ''' </summary>
        Public Property dtPrevDeslig As String
            Get
                Return _dtPrevDeslig
            End Get
            Set(value As String)
                _dtPrevDeslig = DataXML(value)
            End Set
        End Property
        Public Property tpAvPrevio As String
        Public Property observacao As String
    End Class

    Public Class EvtAvPrevioInfoAvPrevioCancAvPrevio
        Private _dtCancAvPrv As String
        ''' <summary>
        ''' The cancellation date gets the same DataXML conversion on assignment as the dates in
        ''' detAvPrevio.
        ''' </summary>
        Public Property dtCancAvPrv As String
            Get
                Return _dtCancAvPrv
            End Get
            Set(value As String)
                _dtCancAvPrv = DataXML(value)
            End Set
        End Property
        Public Property observacao As String
        Public Property mtvCancAvPrevio As String
    End Class

End Namespace
