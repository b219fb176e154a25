' S-2190 Admissão Preliminar (evtAdmPrelim), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtAdmPrelim

    Public Class eSocial
        Public Property evtAdmPrelim As New EvtAdmPrelim
    End Class

    Public Class EvtAdmPrelim
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtAdmPrelimIdeEvento
        Public Property ideEmpregador As New EvtAdmPrelimIdeEmpregador
        Public Property infoRegPrelim As New EvtAdmPrelimInfoRegPrelim
    End Class

    Public Class EvtAdmPrelimIdeEvento
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtAdmPrelimIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtAdmPrelimInfoRegPrelim
        Public Property cpfTrab As String
        Private _dtNascto As String
        Public Property dtNascto As String
            Get
                Return _dtNascto
            End Get
            Set(value As String)
                _dtNascto = DataXML(value)
            End Set
        End Property
        Private _dtAdm As String
        Public Property dtAdm As String
            Get
                Return _dtAdm
            End Get
            Set(value As String)
                _dtAdm = DataXML(value)
            End Set
        End Property
    End Class

End Namespace
