' S-1207 Benefícios Previdenciários (RPPS) (evtBenPrRP), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtBenPrRP

    ''' <summary>
    ''' Root object. ideEvento, ideEmpregador and ideBenef are pre-created, while dmDev stays
    ''' Nothing.
    ''' </summary>
    Public Class eSocial
        Public Property evtBenPrRP As New EvtBenPrRP
    End Class

    Public Class EvtBenPrRP
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtBenPrRPIdeEvento
        Public Property ideEmpregador As New EvtBenPrRPIdeEmpregador
        Public Property ideBenef As New EvtBenPrRPIdeBenef
        ''' <summary>
        ''' Each array item is written as a dmDev element directly under evtBenPrRP, with no wrapper
        ''' element. Each dmDev carries its own itens array, which also starts as Nothing.
        ''' </summary>
        <XmlElement("dmDev")> Public Property dmDev As EvtBenPrRPDmDev()
    End Class

    Public Class EvtBenPrRPIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property indApuracao As String
        Public Property perApur As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtBenPrRPIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtBenPrRPIdeBenef
        Public Property cpfBenef As String
    End Class

    Public Class EvtBenPrRPDmDev
        Public Property tpBenef As String
        Public Property nrBenefic As String
        Public Property ideDmDev As String
        ''' <summary>
        ''' One itens element is written per array item within this dmDev. The array must be created
        ''' before entries are added.
        ''' </summary>
        <XmlElement("itens")> Public Property itens As EvtBenPrRPDmDevItens()
    End Class

    Public Class EvtBenPrRPDmDevItens
        Public Property codRubr As String
        Public Property ideTabRubr As String
        ''' <summary>
        ''' Nullable, so a rubric value that was never set stays Nothing and is distinguishable from
        ''' zero.
        ''' </summary>
        Public Property vrRubr As Decimal?
    End Class

End Namespace
