' S-1270 Contratação de Avulsos Não Portuários (evtContratAvNP), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtContratAvNP

    Public Class eSocial
        Public Property evtContratAvNP As New EvtContratAvNP
    End Class

    Public Class EvtContratAvNP
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtContratAvNPIdeEvento
        Public Property ideEmpregador As New EvtContratAvNPIdeEmpregador
        <XmlElement("remunAvNP")> Public Property remunAvNP As EvtContratAvNPRemunAvNP()
    End Class

    Public Class EvtContratAvNPIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property indApuracao As String
        Public Property perApur As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtContratAvNPIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtContratAvNPRemunAvNP
        Public Property tpInsc As String
        Public Property nrInsc As String
        Public Property codLotacao As String
        Public Property vrBcCp00 As Decimal?
        Public Property vrBcCp15 As Decimal?
        Public Property vrBcCp20 As Decimal?
        Public Property vrBcCp25 As Decimal?
        Public Property vrBcCp13 As Decimal?
        Public Property vrBcFgts As Decimal?
        Public Property vrDescCP As Decimal?
    End Class

End Namespace
