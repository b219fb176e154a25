' S-2298 Reintegração (evtReintegr), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtReintegr

    ''' <summary>
    ''' Every group of this event is a single object created up front; the event has no repeating
    ''' elements.
    ''' </summary>
    Public Class eSocial
        Public Property evtReintegr As New EvtReintegr
    End Class

    Public Class EvtReintegr
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtReintegrIdeEvento
        Public Property ideEmpregador As New EvtReintegrIdeEmpregador
        Public Property ideVinculo As New EvtReintegrIdeVinculo
        Public Property infoReintegr As New EvtReintegrInfoReintegr
    End Class

    Public Class EvtReintegrIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtReintegrIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtReintegrIdeVinculo
        Public Property cpfTrab As String
        Public Property nisTrab As String
        Public Property matricula As String
    End Class

    Public Class EvtReintegrInfoReintegr
        ''' <summary>
        ''' tpReint, nrProcJud and nrLeiAnistia are plain strings. Any of them left Nothing is
        ''' omitted by XmlSerializer, so only the references actually set appear.
        ''' </summary>
        Public Property tpReint As String
        Public Property nrProcJud As String
        Public Property nrLeiAnistia As String
        ''' <summary>
        ''' Both dates in this group keep backing fields so the setters can store DataXML's result.
        ''' The getter returns that converted text, not the assigned value.
        ''' </summary>
        Private _dtEfetRetorno As String
        Public Property dtEfetRetorno As String
            Get
                Return _dtEfetRetorno
            End Get
            Set(value As String)
                _dtEfetRetorno = DataXML(value)
            End Set
        End Property
        Private _dtEfeito As String
        Public Property dtEfeito As String
            Get
                Return _dtEfeito
            End Get
            Set(value As String)
                _dtEfeito = DataXML(value)
            End Set
        End Property
        ''' <summary>
        ''' indPagtoJuizo is declared last, so it is written after both dates.
        ''' </summary>
        Public Property indPagtoJuizo As String
    End Class

End Namespace
