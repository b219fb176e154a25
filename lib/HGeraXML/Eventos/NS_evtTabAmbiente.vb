' S-1060 Tabela de Ambientes de Trabalho (evtTabAmbiente), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtTabAmbiente

    Public Class eSocial
        Public Property evtTabAmbiente As New EvtTabAmbiente
    End Class

    Public Class EvtTabAmbiente
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtTabAmbienteIdeEvento
        Public Property ideEmpregador As New EvtTabAmbienteIdeEmpregador
        Public Property infoAmbiente As New EvtTabAmbienteInfoAmbiente
    End Class

    ''' <summary>
    ''' This table event's ideEvento has no indRetif or nrRecibo, only tpAmb, procEmi and verProc.
    ''' </summary>
    Public Class EvtTabAmbienteIdeEvento
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtTabAmbienteIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtTabAmbienteInfoAmbiente
        ''' <summary>
        ''' Item's runtime type picks the element name: Inclusao is written as inclusao, Alteracao
        ''' as alteracao, and Exclusao as exclusao. Assigning any other type makes serialization
        ''' fail. Nothing writes no operation element.
        ''' </summary>
        <XmlElement("inclusao", GetType(EvtTabAmbienteInfoAmbienteInclusao)),
         XmlElement("alteracao", GetType(EvtTabAmbienteInfoAmbienteAlteracao)),
         XmlElement("exclusao", GetType(EvtTabAmbienteInfoAmbienteExclusao))>
        Public Property Item As Object
    End Class

    Public Class EvtTabAmbienteInfoAmbienteInclusao
        Public Property ideAmbiente As New EvtTabAmbienteInfoAmbienteInclusaoIdeAmbiente
        ''' <summary>
        ''' TDadosAmbiente is shared by inclusao and alteracao, so a change to it alters both
        ''' operations' output.
        ''' </summary>
        Public Property dadosAmbiente As New TDadosAmbiente
    End Class

    Public Class EvtTabAmbienteInfoAmbienteAlteracao
        Public Property ideAmbiente As New EvtTabAmbienteInfoAmbienteAlteracaoIdeAmbiente
        Public Property dadosAmbiente As New TDadosAmbiente
        Public Property novaValidade As New EvtTabAmbienteInfoAmbienteAlteracaoNovaValidade
    End Class

    Public Class EvtTabAmbienteInfoAmbienteExclusao
        Public Property ideAmbiente As New EvtTabAmbienteInfoAmbienteExclusaoIdeAmbiente
    End Class

    Public Class EvtTabAmbienteInfoAmbienteInclusaoIdeAmbiente
        Public Property codAmb As String
        ''' <summary>
        ''' iniValid and fimValid are plain strings with no DataXML conversion, unlike the dates of
        ''' the worker events, so they are written exactly as assigned.
        ''' </summary>
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class TDadosAmbiente
        Public Property dscAmb As String
        Public Property localAmb As String
        Public Property tpInsc As String
        Public Property nrInsc As String
        ''' <summary>
        ''' Each risk factor becomes a repeated fatorRisco element under dadosAmbiente. The array
        ''' starts as Nothing, so nothing is written until one is assigned.
        ''' </summary>
        <XmlElement("fatorRisco")> Public Property fatorRisco As TDadosAmbienteFatorRisco()
    End Class

    Public Class EvtTabAmbienteInfoAmbienteAlteracaoIdeAmbiente
        Public Property codAmb As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    ''' <summary>
    ''' novaValidade exists only in the alteracao operation and carries its own iniValid and
    ''' fimValid, separate from those in ideAmbiente.
    ''' </summary>
    Public Class EvtTabAmbienteInfoAmbienteAlteracaoNovaValidade
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabAmbienteInfoAmbienteExclusaoIdeAmbiente
        Public Property codAmb As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class TDadosAmbienteFatorRisco
        Public Property codFatRis As String
    End Class

End Namespace
