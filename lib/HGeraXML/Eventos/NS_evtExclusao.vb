' S-3000 Exclusão de Eventos (evtExclusao), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtExclusao

    Public Class eSocial
        Public Property evtExclusao As New EvtExclusao
    End Class

    Public Class EvtExclusao
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtExclusaoIdeEvento
        Public Property ideEmpregador As New EvtExclusaoIdeEmpregador
        Public Property infoExclusao As New EvtExclusaoInfoExclusao
    End Class

    Public Class EvtExclusaoIdeEvento
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtExclusaoIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtExclusaoInfoExclusao
        Public Property tpEvento As String
        Public Property nrRecEvt As String
        Public Property ideTrabalhador As New EvtExclusaoInfoExclusaoIdeTrabalhador
        Public Property ideFolhaPagto As New EvtExclusaoInfoExclusaoIdeFolhaPagto
    End Class

    Public Class EvtExclusaoInfoExclusaoIdeTrabalhador
        Public Property cpfTrab As String
        Public Property nisTrab As String
    End Class

    Public Class EvtExclusaoInfoExclusaoIdeFolhaPagto
        Public Property indApuracao As String
        Public Property perApur As String
    End Class

End Namespace
