' S-1295 Solicitação de Totalização para Pagamento em Contingência (evtTotConting), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtTotConting

    Public Class eSocial
        Public Property evtTotConting As New EvtTotConting
    End Class

    Public Class EvtTotConting
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtTotContingIdeEvento
        Public Property ideEmpregador As New EvtTotContingIdeEmpregador
        Public Property ideRespInf As New EvtTotContingIdeRespInf
    End Class

    Public Class EvtTotContingIdeEvento
        Public Property indApuracao As String
        Public Property perApur As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtTotContingIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtTotContingIdeRespInf
        Public Property nmResp As String
        Public Property cpfResp As String
        Public Property telefone As String
        Public Property email As String
    End Class

End Namespace
