' S-1020 Tabela de Lotações Tributárias (evtTabLotacao), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtTabLotacao

    ''' <summary>
    ''' Models the S-1020 event for XmlSerializer. eSocial wraps evtTabLotacao, which carries the Id
    ''' attribute and infoLotacao, whose Item is one operation object chosen by type. Inclusion and
    ''' alteration share TDadosLotacao. That group mixes a Decimal with a Specified flag, eagerly
    ''' built subgroups and a wrapped array of third-party court cases.
    ''' </summary>
    Public Class eSocial
        Public Property evtTabLotacao As New EvtTabLotacao
    End Class

    Public Class EvtTabLotacao
        ''' <summary>
        ''' Serialized as an attribute of evtTabLotacao.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtTabLotacaoIdeEvento
        Public Property ideEmpregador As New EvtTabLotacaoIdeEmpregador
        Public Property infoLotacao As New EvtTabLotacaoInfoLotacao
    End Class

    Public Class EvtTabLotacaoIdeEvento
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtTabLotacaoIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtTabLotacaoInfoLotacao
        ''' <summary>
        ''' XmlSerializer names the child after the runtime type of Item. Any unlisted type makes
        ''' serialization throw.
        ''' </summary>
        <XmlElement("inclusao", GetType(EvtTabLotacaoInfoLotacaoInclusao)),
         XmlElement("alteracao", GetType(EvtTabLotacaoInfoLotacaoAlteracao)),
         XmlElement("exclusao", GetType(EvtTabLotacaoInfoLotacaoExclusao))>
        Public Property Item As Object
    End Class

    Public Class EvtTabLotacaoInfoLotacaoInclusao
        Public Property ideLotacao As New EvtTabLotacaoInfoLotacaoInclusaoIdeLotacao
        ''' <summary>
        ''' The same TDadosLotacao type as the alteracao branch, so its shape is common to both.
        ''' </summary>
        Public Property dadosLotacao As New TDadosLotacao
    End Class

    Public Class EvtTabLotacaoInfoLotacaoAlteracao
        Public Property ideLotacao As New EvtTabLotacaoInfoLotacaoAlteracaoIdeLotacao
        Public Property dadosLotacao As New TDadosLotacao
        Public Property novaValidade As New EvtTabLotacaoInfoLotacaoAlteracaoNovaValidade
    End Class

    Public Class EvtTabLotacaoInfoLotacaoExclusao
        Public Property ideLotacao As New EvtTabLotacaoInfoLotacaoExclusaoIdeLotacao
    End Class

    Public Class EvtTabLotacaoInfoLotacaoInclusaoIdeLotacao
        Public Property codLotacao As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class TDadosLotacao
        Public Property tpLotacao As String
        ''' <summary>
        ''' Unlike the string tpInsc fields elsewhere, this one is a Decimal, so it is written only
        ''' when tpInscSpecified is True. With the flag False, even a set value such as 4 is
        ''' omitted.
        ''' </summary>
        Public Property tpInsc As Decimal
        <XmlIgnore> Public Property tpInscSpecified As Boolean
        Public Property nrInsc As String
        ''' <summary>
        ''' fpasLotacao and infoEmprParcial are created eagerly and exist even when the caller fills
        ''' neither.
        ''' </summary>
        Public Property fpasLotacao As New TDadosLotacaoFpasLotacao
        Public Property infoEmprParcial As New TDadosLotacaoInfoEmprParcial
    End Class

    Public Class EvtTabLotacaoInfoLotacaoAlteracaoIdeLotacao
        Public Property codLotacao As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabLotacaoInfoLotacaoAlteracaoNovaValidade
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabLotacaoInfoLotacaoExclusaoIdeLotacao
        Public Property codLotacao As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class TDadosLotacaoFpasLotacao
        Public Property fpas As String
        Public Property codTercs As String
        Public Property codTercsSusp As String
        ''' <summary>
        ''' Written as a wrapper infoProcJudTerceiros element with one procJudTerceiro child per
        ''' entry. IsNullable:=False makes Nothing entries get skipped instead of being written as
        ''' nil elements.
        ''' </summary>
        <XmlArrayItem("procJudTerceiro", IsNullable:=False)> Public Property infoProcJudTerceiros As TDadosLotacaoFpasLotacaoProcJudTerceiro()
    End Class

    Public Class TDadosLotacaoInfoEmprParcial
        Public Property tpInscContrat As String
        Public Property nrInscContrat As String
        Public Property tpInscProp As String
        Public Property nrInscProp As String
    End Class

    Public Class TDadosLotacaoFpasLotacaoProcJudTerceiro
        ''' <summary>
        ''' Each court case pairs a third-party code with its process number and suspension code.
        ''' </summary>
        Public Property codTerc As String
        Public Property nrProcJud As String
        Public Property codSusp As String
    End Class

End Namespace
