' S-1050 Tabela de Horários/Turnos (evtTabHorTur), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtTabHorTur

    ''' <summary>
    ''' Models the S-1050 event for XmlSerializer. eSocial wraps evtTabHorTur, which carries the Id
    ''' attribute and infoHorContratual, whose Item is the inclusao, alteracao or exclusao object.
    ''' Inclusion and alteration share TDadosHorContratual, so a change to the schedule data or its
    ''' interval type reaches both branches. The break intervals are a repeated element built from
    ''' an array.
    ''' </summary>
    Public Class eSocial
        Public Property evtTabHorTur As New EvtTabHorTur
    End Class

    Public Class EvtTabHorTur
        ''' <summary>
        ''' Written as an attribute of evtTabHorTur.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtTabHorTurIdeEvento
        Public Property ideEmpregador As New EvtTabHorTurIdeEmpregador
        Public Property infoHorContratual As New EvtTabHorTurInfoHorContratual
    End Class

    Public Class EvtTabHorTurIdeEvento
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtTabHorTurIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtTabHorTurInfoHorContratual
        ''' <summary>
        ''' The runtime type of Item chooses the element name. Assigning a type not listed here
        ''' makes serialization throw.
        ''' </summary>
        <XmlElement("inclusao", GetType(EvtTabHorTurInfoHorContratualInclusao)),
         XmlElement("alteracao", GetType(EvtTabHorTurInfoHorContratualAlteracao)),
         XmlElement("exclusao", GetType(EvtTabHorTurInfoHorContratualExclusao))>
        Public Property Item As Object
    End Class

    Public Class EvtTabHorTurInfoHorContratualInclusao
        Public Property ideHorContratual As New EvtTabHorTurInfoHorContratualInclusaoIdeHorContratual
        ''' <summary>
        ''' The same TDadosHorContratual type that the alteracao branch uses.
        ''' </summary>
        Public Property dadosHorContratual As New TDadosHorContratual
    End Class

    Public Class EvtTabHorTurInfoHorContratualAlteracao
        Public Property ideHorContratual As New EvtTabHorTurInfoHorContratualAlteracaoIdeHorContratual
        Public Property dadosHorContratual As New TDadosHorContratual
        ''' <summary>
        ''' Only the alteration carries a new validity. It is created here even when unused.
        ''' </summary>
        Public Property novaValidade As New EvtTabHorTurInfoHorContratualAlteracaoNovaValidade
    End Class

    Public Class EvtTabHorTurInfoHorContratualExclusao
        ''' <summary>
        ''' An exclusion needs only the schedule code and its validity.
        ''' </summary>
        Public Property ideHorContratual As New EvtTabHorTurInfoHorContratualExclusaoIdeHorContratual
    End Class

    Public Class EvtTabHorTurInfoHorContratualInclusaoIdeHorContratual
        Public Property codHorContrat As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class TDadosHorContratual
        Public Property hrEntr As String
        Public Property hrSaida As String
        Public Property durJornada As String
        Public Property perHorFlexivel As String
        ''' <summary>
        ''' Each array entry becomes its own horarioIntervalo element directly under the data group,
        ''' with no wrapper. Nothing or an empty array writes no intervals.
        ''' </summary>
        <XmlElement("horarioIntervalo")> Public Property horarioIntervalo As TDadosHorContratualHorarioIntervalo()
    End Class

    Public Class EvtTabHorTurInfoHorContratualAlteracaoIdeHorContratual
        Public Property codHorContrat As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabHorTurInfoHorContratualAlteracaoNovaValidade
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabHorTurInfoHorContratualExclusaoIdeHorContratual
        Public Property codHorContrat As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class TDadosHorContratualHorarioIntervalo
        ''' <summary>
        ''' Every interval field is a string, so times and durations are written exactly as the
        ''' caller formatted them.
        ''' </summary>
        Public Property tpInterv As String
        Public Property durInterv As String
        Public Property iniInterv As String
        Public Property termInterv As String
    End Class

End Namespace
