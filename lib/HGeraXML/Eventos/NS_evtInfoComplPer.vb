' S-1280 Informações Complementares aos Eventos Periódicos (evtInfoComplPer), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtInfoComplPer

    ''' <summary>
    ''' Root object handed to the serializer; its only property becomes the evtInfoComplPer element.
    ''' </summary>
    Public Class eSocial
        Public Property evtInfoComplPer As New EvtInfoComplPer
    End Class

    Public Class EvtInfoComplPer
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtInfoComplPerIdeEvento
        Public Property ideEmpregador As New EvtInfoComplPerIdeEmpregador
        Public Property infoSubstPatr As New EvtInfoComplPerInfoSubstPatr
        Public Property infoAtivConcom As New EvtInfoComplPerInfoAtivConcom
        ''' <summary>
        ''' Repeats as sibling elements after infoAtivConcom because it is declared last. While the
        ''' array is Nothing, nothing is written.
        ''' </summary>
        <XmlElement("infoSubstPatrOpPort")> Public Property infoSubstPatrOpPort As EvtInfoComplPerInfoSubstPatrOpPort()
    End Class

    Public Class EvtInfoComplPerIdeEvento
        ''' <summary>
        ''' This event carries rectification data and the period of apuration together in one
        ''' ideEvento.
        ''' </summary>
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property indApuracao As String
        Public Property perApur As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtInfoComplPerIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtInfoComplPerInfoSubstPatr
        Public Property indSubstPatr As String
        ''' <summary>
        ''' A nullable Decimal with no Specified flag: Nothing marks the percentage as not set, so
        ''' it is not mistaken for 0.
        ''' </summary>
        Public Property percRedContrib As Decimal?
    End Class

    Public Class EvtInfoComplPerInfoAtivConcom
        ''' <summary>
        ''' fator13 and fatorMes follow the same nullable rule, each independently.
        ''' </summary>
        Public Property fator13 As Decimal?
        Public Property fatorMes As Decimal?
    End Class

    Public Class EvtInfoComplPerInfoSubstPatrOpPort
        Public Property cnpjOpPortuario As String
    End Class

End Namespace
