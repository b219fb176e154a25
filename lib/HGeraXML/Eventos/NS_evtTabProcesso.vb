' S-1070 Tabela de Processos (evtTabProcesso), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtTabProcesso

    ''' <summary>
    ''' Models the S-1070 event for XmlSerializer. eSocial wraps evtTabProcesso, which carries the
    ''' Id attribute and infoProcesso, whose Item is the operation object chosen by type. Inclusion
    ''' and alteration share TDadosProc, and each process is keyed by tpProc and nrProc plus a
    ''' validity period. indAutoria is written only when its Specified flag is set, infoSusp repeats
    ''' once per suspension, and dtDecisao is converted on assignment.
    ''' </summary>
    Public Class eSocial
        Public Property evtTabProcesso As New EvtTabProcesso
    End Class

    Public Class EvtTabProcesso
        ''' <summary>
        ''' Serialized as an attribute of evtTabProcesso.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtTabProcessoIdeEvento
        Public Property ideEmpregador As New EvtTabProcessoIdeEmpregador
        Public Property infoProcesso As New EvtTabProcessoInfoProcesso
    End Class

    Public Class EvtTabProcessoIdeEvento
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtTabProcessoIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtTabProcessoInfoProcesso
        ''' <summary>
        ''' An object of any type not listed makes serialization throw. Nothing writes no operation.
        ''' </summary>
        <XmlElement("inclusao", GetType(EvtTabProcessoInfoProcessoInclusao)),
         XmlElement("alteracao", GetType(EvtTabProcessoInfoProcessoAlteracao)),
         XmlElement("exclusao", GetType(EvtTabProcessoInfoProcessoExclusao))>
        Public Property Item As Object
    End Class

    Public Class EvtTabProcessoInfoProcessoInclusao
        Public Property ideProcesso As New EvtTabProcessoInfoProcessoInclusaoIdeProcesso
        ''' <summary>
        ''' The same TDadosProc type as the alteracao branch, so edits reach both.
        ''' </summary>
        Public Property dadosProc As New TDadosProc
    End Class

    Public Class EvtTabProcessoInfoProcessoAlteracao
        Public Property ideProcesso As New EvtTabProcessoInfoProcessoAlteracaoIdeProcesso
        Public Property dadosProc As New TDadosProc
        Public Property novaValidade As New EvtTabProcessoInfoProcessoAlteracaoNovaValidade
    End Class

    Public Class EvtTabProcessoInfoProcessoExclusao
        Public Property ideProcesso As New EvtTabProcessoInfoProcessoExclusaoIdeProcesso
    End Class

    Public Class TDadosProc
        ''' <summary>
        ''' indAutoria is a Decimal defaulting to 0 and is written only when indAutoriaSpecified is
        ''' True. Setting 1 without the flag produces no indAutoria element.
        ''' </summary>
        Public Property indAutoria As Decimal
        <XmlIgnore> Public Property indAutoriaSpecified As Boolean
        Public Property indMatProc As String
        Public Property dadosProcJud As New TDadosProcDadosProcJud
        ''' <summary>
        ''' Each array entry becomes a sibling infoSusp element under dadosProc, with no wrapper.
        ''' Nothing or an empty array writes none.
        ''' </summary>
        <XmlElement("infoSusp")> Public Property infoSusp As TDadosProcInfoSusp()
    End Class

    Public Class EvtTabProcessoInfoProcessoInclusaoIdeProcesso
        ''' <summary>
        ''' tpProc and nrProc together identify the process in every branch.
        ''' </summary>
        Public Property tpProc As String
        Public Property nrProc As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabProcessoInfoProcessoAlteracaoIdeProcesso
        Public Property tpProc As String
        Public Property nrProc As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabProcessoInfoProcessoAlteracaoNovaValidade
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabProcessoInfoProcessoExclusaoIdeProcesso
        Public Property tpProc As String
        Public Property nrProc As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class TDadosProcDadosProcJud
        Public Property ufVara As String
        Public Property codMunic As String
        Public Property idVara As String
    End Class

    Public Class TDadosProcInfoSusp
        Public Property codSusp As String
        Public Property indSusp As String
        Private _dtDecisao As String
        Public Property dtDecisao As String
            Get
                Return _dtDecisao
            End Get
            Set(value As String)
                ' Keeps the DataXML result instead of the raw input, so reading dtDecisao back can
                ' return a different string than was assigned.
                _dtDecisao = DataXML(value)
            End Set
        End Property
        Public Property indDeposito As String
    End Class

End Namespace
