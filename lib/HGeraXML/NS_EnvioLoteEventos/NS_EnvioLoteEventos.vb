' Batch of events for sending (envioLoteEventos, layout v1_1_1), as CR77LibWS_eSocial fills it.

Namespace HGeraXML.NS_EnvioLoteEventos

    Public Class eSocial
        Public Property envioLoteEventos As New eSocialEnvioLoteEventos
    End Class

    Public Class eSocialEnvioLoteEventos
        <XmlAttribute> Public Property grupo As Integer
        Public Property ideEmpregador As New eSocialEnvioLoteEventosIdeEmpregador
        Public Property ideTransmissor As New eSocialEnvioLoteEventosIdeTransmissor
        Public Property eventos As New eSocialEnvioLoteEventosEventos
    End Class

    Public Class eSocialEnvioLoteEventosIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class eSocialEnvioLoteEventosIdeTransmissor
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class eSocialEnvioLoteEventosEventos
        ' The caller gathers the events of a batch in an Object array.
        <XmlElement("evento", GetType(TArquivoEsocial))> Public Property evento As Object()
    End Class

    ' One signed event file of the batch: its Id and its root element.
    Public Class TArquivoEsocial
        <XmlAttribute> Public Property Id As String
        <XmlAnyElement> Public Property Any As XmlElement
    End Class

End Namespace
