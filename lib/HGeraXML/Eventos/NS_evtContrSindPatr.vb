' S-1300 Contribuição Sindical Patronal (evtContrSindPatr), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtContrSindPatr

    Public Class eSocial
        Public Property evtContrSindPatr As New EvtContrSindPatr
    End Class

    Public Class EvtContrSindPatr
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtContrSindPatrIdeEvento
        Public Property ideEmpregador As New EvtContrSindPatrIdeEmpregador
        <XmlElement("contribSind")> Public Property contribSind As EvtContrSindPatrContribSind()
    End Class

    Public Class EvtContrSindPatrIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property indApuracao As String
        Public Property perApur As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtContrSindPatrIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtContrSindPatrContribSind
        Public Property cnpjSindic As String
        Public Property tpContribSind As String
        Public Property vlrContribSind As Decimal?
    End Class

End Namespace
