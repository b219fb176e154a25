' S-1298 Reabertura dos Eventos Periódicos (evtReabreEvPer), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtReabreEvPer

    Public Class eSocial
        Public Property evtReabreEvPer As New EvtReabreEvPer
    End Class

    Public Class EvtReabreEvPer
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtReabreEvPerIdeEvento
        Public Property ideEmpregador As New EvtReabreEvPerIdeEmpregador
    End Class

    Public Class EvtReabreEvPerIdeEvento
        Public Property indApuracao As String
        Public Property perApur As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtReabreEvPerIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

End Namespace
