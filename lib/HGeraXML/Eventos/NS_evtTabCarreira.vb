' S-1035 Tabela de Carreiras Públicas (evtTabCarreira), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtTabCarreira

    ''' <summary>
    ''' Models the S-1035 event for XmlSerializer. The root is eSocial, evtTabCarreira carries the
    ''' Id attribute plus the event, employer and career groups, and infoCarreira.Item holds exactly
    ''' one operation object. All groups are built by property initializers, so they exist before
    ''' any field is set. dtLeiCarr is the only field converted on assignment, and every other field
    ''' is stored exactly as given.
    ''' </summary>
    Public Class eSocial
        Public Property evtTabCarreira As New EvtTabCarreira
    End Class

    Public Class EvtTabCarreira
        ''' <summary>
        ''' Serialized as an attribute on evtTabCarreira rather than as an element.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtTabCarreiraIdeEvento
        Public Property ideEmpregador As New EvtTabCarreiraIdeEmpregador
        Public Property infoCarreira As New EvtTabCarreiraInfoCarreira
    End Class

    Public Class EvtTabCarreiraIdeEvento
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtTabCarreiraIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtTabCarreiraInfoCarreira
        ''' <summary>
        ''' The runtime type of Item decides whether the child is written as inclusao, alteracao or
        ''' exclusao. An object of any other type makes serialization throw.
        ''' </summary>
        <XmlElement("inclusao", GetType(EvtTabCarreiraInfoCarreiraInclusao)),
         XmlElement("alteracao", GetType(EvtTabCarreiraInfoCarreiraAlteracao)),
         XmlElement("exclusao", GetType(EvtTabCarreiraInfoCarreiraExclusao))>
        Public Property Item As Object
    End Class

    Public Class EvtTabCarreiraInfoCarreiraInclusao
        Public Property ideCarreira As New EvtTabCarreiraInfoCarreiraInclusaoIdeCarreira
        Public Property dadosCarreira As New EvtTabCarreiraInfoCarreiraInclusaoDadosCarreira
    End Class

    Public Class EvtTabCarreiraInfoCarreiraAlteracao
        Public Property ideCarreira As New EvtTabCarreiraInfoCarreiraAlteracaoIdeCarreira
        Public Property dadosCarreira As New EvtTabCarreiraInfoCarreiraAlteracaoDadosCarreira
        ''' <summary>
        ''' Present only in the alteration branch. It is created here even when the validity period
        ''' is not being changed.
        ''' </summary>
        Public Property novaValidade As New EvtTabCarreiraInfoCarreiraAlteracaoNovaValidade
    End Class

    Public Class EvtTabCarreiraInfoCarreiraExclusao
        ''' <summary>
        ''' An exclusion needs only the career key and its validity period.
        ''' </summary>
        Public Property ideCarreira As New EvtTabCarreiraInfoCarreiraExclusaoIdeCarreira
    End Class

    Public Class EvtTabCarreiraInfoCarreiraInclusaoIdeCarreira
        Public Property codCarreira As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabCarreiraInfoCarreiraInclusaoDadosCarreira
        Public Property dscCarreira As String
        Public Property leiCarr As String
        Private _dtLeiCarr As String
        Public Property dtLeiCarr As String
            Get
                Return _dtLeiCarr
            End Get
            Set(value As String)
                ' Keeps the DataXML result rather than the raw value, so a later read returns the
                ' converted string.
                _dtLeiCarr = DataXML(value)
            End Set
        End Property
        Public Property sitCarr As String
    End Class

    Public Class EvtTabCarreiraInfoCarreiraAlteracaoIdeCarreira
        Public Property codCarreira As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabCarreiraInfoCarreiraAlteracaoDadosCarreira
        Public Property dscCarreira As String
        Public Property leiCarr As String
        Private _dtLeiCarr As String
        Public Property dtLeiCarr As String
            Get
                Return _dtLeiCarr
            End Get
            Set(value As String)
                ' Mirrors the inclusao setter. Keep both in step so the two branches format the
                ' law date the same way.
                _dtLeiCarr = DataXML(value)
            End Set
        End Property
        Public Property sitCarr As String
    End Class

    Public Class EvtTabCarreiraInfoCarreiraAlteracaoNovaValidade
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabCarreiraInfoCarreiraExclusaoIdeCarreira
        Public Property codCarreira As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

End Namespace
