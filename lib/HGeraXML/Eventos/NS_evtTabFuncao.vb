' S-1040 Tabela de Funções e Cargos em Comissão (evtTabFuncao), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtTabFuncao

    ''' <summary>
    ''' Models the S-1040 event for XmlSerializer. eSocial wraps evtTabFuncao, which carries the Id
    ''' attribute and the event, employer and function groups, and infoFuncao.Item selects the
    ''' operation by its runtime type. Every group is created by its property initializer, so
    ''' callers only assign leaf strings. The inclusao and alteracao branches have twin types with
    ''' the same fields, to be changed together.
    ''' </summary>
    Public Class eSocial
        Public Property evtTabFuncao As New EvtTabFuncao
    End Class

    Public Class EvtTabFuncao
        ''' <summary>
        ''' Serialized as an attribute of evtTabFuncao.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtTabFuncaoIdeEvento
        Public Property ideEmpregador As New EvtTabFuncaoIdeEmpregador
        Public Property infoFuncao As New EvtTabFuncaoInfoFuncao
    End Class

    Public Class EvtTabFuncaoIdeEvento
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtTabFuncaoIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtTabFuncaoInfoFuncao
        ''' <summary>
        ''' An InfoFuncaoAlteracao instance is written as alteracao, and so on. Any other type makes
        ''' serialization throw, and Nothing writes no operation.
        ''' </summary>
        <XmlElement("inclusao", GetType(EvtTabFuncaoInfoFuncaoInclusao)),
         XmlElement("alteracao", GetType(EvtTabFuncaoInfoFuncaoAlteracao)),
         XmlElement("exclusao", GetType(EvtTabFuncaoInfoFuncaoExclusao))>
        Public Property Item As Object
    End Class

    Public Class EvtTabFuncaoInfoFuncaoInclusao
        Public Property ideFuncao As New EvtTabFuncaoInfoFuncaoInclusaoIdeFuncao
        Public Property dadosFuncao As New EvtTabFuncaoInfoFuncaoInclusaoDadosFuncao
    End Class

    Public Class EvtTabFuncaoInfoFuncaoAlteracao
        Public Property ideFuncao As New EvtTabFuncaoInfoFuncaoAlteracaoIdeFuncao
        Public Property dadosFuncao As New EvtTabFuncaoInfoFuncaoAlteracaoDadosFuncao
        ''' <summary>
        ''' Exists only for alterations. It stays an empty object when the validity period is
        ''' unchanged.
        ''' </summary>
        Public Property novaValidade As New EvtTabFuncaoInfoFuncaoAlteracaoNovaValidade
    End Class

    Public Class EvtTabFuncaoInfoFuncaoExclusao
        ''' <summary>
        ''' An exclusion carries just the function key and its validity.
        ''' </summary>
        Public Property ideFuncao As New EvtTabFuncaoInfoFuncaoExclusaoIdeFuncao
    End Class

    Public Class EvtTabFuncaoInfoFuncaoInclusaoIdeFuncao
        Public Property codFuncao As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabFuncaoInfoFuncaoInclusaoDadosFuncao
        ''' <summary>
        ''' The data group holds only strings, so nothing is converted on assignment.
        ''' </summary>
        Public Property dscFuncao As String
        Public Property codCBO As String
    End Class

    Public Class EvtTabFuncaoInfoFuncaoAlteracaoIdeFuncao
        Public Property codFuncao As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabFuncaoInfoFuncaoAlteracaoDadosFuncao
        Public Property dscFuncao As String
        Public Property codCBO As String
    End Class

    Public Class EvtTabFuncaoInfoFuncaoAlteracaoNovaValidade
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabFuncaoInfoFuncaoExclusaoIdeFuncao
        ''' <summary>
        ''' Same key fields as the inclusao and alteracao identification groups.
        ''' </summary>
        Public Property codFuncao As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

End Namespace
