' S-2206 Alteração de Contrato de Trabalho (evtAltContratual), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtAltContratual

    ''' <summary>
    ''' Root object handed to the serializer. Because every non-array group below is created with
    ''' New, constructing one eSocial builds the whole empty tree down to the leaf groups. Only the
    ''' arrays stay Nothing.
    ''' </summary>
    Public Class eSocial
        Public Property evtAltContratual As New EvtAltContratual
    End Class

    Public Class EvtAltContratual
        ''' <summary>
        ''' XmlAttribute makes Id an attribute of the evtAltContratual element rather than a child
        ''' element. While it is Nothing, XmlSerializer writes no attribute at all.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtAltContratualIdeEvento
        Public Property ideEmpregador As New EvtAltContratualIdeEmpregador
        Public Property ideVinculo As New EvtAltContratualIdeVinculo
        Public Property altContratual As New EvtAltContratualAltContratual
    End Class

    Public Class EvtAltContratualIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtAltContratualIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtAltContratualIdeVinculo
        Public Property cpfTrab As String
        Public Property nisTrab As String
        Public Property matricula As String
    End Class

    ''' <summary>
    ''' XmlSerializer writes child elements in the order the properties are declared, so moving a
    ''' property here changes where dtAlteracao, dtEf, dscAlt and the subgroups appear in the
    ''' output.
    ''' </summary>
    Public Class EvtAltContratualAltContratual
        Private _dtAlteracao As String
        ''' <summary>
        ''' Each assignment passes through DataXML, and the converted text is what the getter
        ''' returns and what gets serialized. Reading this property and assigning it back runs
        ''' DataXML again on its own output.
        ''' </summary>
        Public Property dtAlteracao As String
            Get
                Return _dtAlteracao
            End Get
            Set(value As String)
                _dtAlteracao = DataXML(value)
            End Set
        End Property
        Private _dtEf As String
        ''' <summary>
        ''' Converted by DataXML on assignment like dtAlteracao. The backing field stays Nothing
        ''' until the first set.
        ''' </summary>
        Public Property dtEf As String
            Get
                Return _dtEf
            End Get
            Set(value As String)
                _dtEf = DataXML(value)
            End Set
        End Property
        Public Property dscAlt As String
        ''' <summary>
        ''' Pre-created with New, so callers can write altContratual.vinculo.tpRegPrev directly
        ''' without first checking for Nothing.
        ''' </summary>
        Public Property vinculo As New EvtAltContratualAltContratualVinculo
        ''' <summary>
        ''' Both infoCeletista and infoEstatutario are always instantiated. Nothing in these classes
        ''' keeps them mutually exclusive, so the caller decides by which fields it fills.
        ''' </summary>
        Public Property infoRegimeTrab As New EvtAltContratualAltContratualInfoRegimeTrab
        Public Property infoContrato As New EvtAltContratualAltContratualInfoContrato
    End Class

    Public Class EvtAltContratualAltContratualVinculo
        Public Property tpRegPrev As String
    End Class

    Public Class EvtAltContratualAltContratualInfoRegimeTrab
        Public Property infoCeletista As New EvtAltContratualAltContratualInfoRegimeTrabInfoCeletista
        Public Property infoEstatutario As New EvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario
    End Class

    Public Class EvtAltContratualAltContratualInfoContrato
        Public Property codCargo As String
        Public Property codFuncao As String
        Public Property codCateg As String
        Public Property codCarreira As String
        Private _dtIngrCarr As String
        ''' <summary>
        ''' Converted by DataXML on assignment, the same as the other date properties in this file.
        ''' </summary>
        Public Property dtIngrCarr As String
            Get
                Return _dtIngrCarr
            End Get
            Set(value As String)
                _dtIngrCarr = DataXML(value)
            End Set
        End Property
        Public Property remuneracao As New EvtAltContratualAltContratualInfoContratoRemuneracao
        Public Property duracao As New EvtAltContratualAltContratualInfoContratoDuracao
        Public Property localTrabalho As New EvtAltContratualAltContratualInfoContratoLocalTrabalho
        Public Property horContratual As New EvtAltContratualAltContratualInfoContratoHorContratual
        ''' <summary>
        ''' XmlElement on an array writes each item as a repeated filiacaoSindical element directly
        ''' inside infoContrato, with no wrapper element. The array starts as Nothing, so the caller
        ''' must create it before adding entries, and while it is Nothing nothing is written.
        ''' </summary>
        <XmlElement("filiacaoSindical")> Public Property filiacaoSindical As EvtAltContratualAltContratualInfoContratoFiliacaoSindical()
        Public Property alvaraJudicial As New EvtAltContratualAltContratualInfoContratoAlvaraJudicial
        ''' <summary>
        ''' Uses the same repeated-element pattern as filiacaoSindical: one observacoes element per
        ''' array item, and none while the array is Nothing.
        ''' </summary>
        <XmlElement("observacoes")> Public Property observacoes As EvtAltContratualAltContratualInfoContratoObservacoes()
        Public Property servPubl As New EvtAltContratualAltContratualInfoContratoServPubl
    End Class

    Public Class EvtAltContratualAltContratualInfoRegimeTrabInfoCeletista
        Public Property tpRegJor As String
        Public Property natAtividade As String
        Private _dtBase As String
        ''' <summary>
        ''' DataXML runs when dtBase is set, but the element is serialized only while
        ''' dtBaseSpecified is True. Both must be set for dtBase to appear.
        ''' </summary>
        Public Property dtBase As String
            Get
                Return _dtBase
            End Get
            Set(value As String)
                _dtBase = DataXML(value)
            End Set
        End Property
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML, while XmlSerializer's Specified
        ''' convention still reads it. For example, dtBase assigned but the flag left at its default
        ''' False produces no dtBase element.
        ''' </summary>
        <XmlIgnore> Public Property dtBaseSpecified As Boolean
        Public Property cnpjSindCategProf As String
        Public Property trabTemp As New EvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaTrabTemp
        Public Property aprend As New EvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaAprend
    End Class

    Public Class EvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario
        Public Property tpPlanRP As String
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoRemuneracao
        ''' <summary>
        ''' Nullable, so an unfilled salary stays Nothing instead of 0. HasValue separates "not
        ''' informed" from a real zero amount.
        ''' </summary>
        Public Property vrSalFx As Decimal?
        Public Property undSalFixo As String
        Public Property dscSalVar As String
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoDuracao
        Public Property tpContr As String
        Private _dtTerm As String
        ''' <summary>
        ''' The value goes through DataXML on assignment, but output is still governed by
        ''' dtTermSpecified below.
        ''' </summary>
        Public Property dtTerm As String
            Get
                Return _dtTerm
            End Get
            Set(value As String)
                _dtTerm = DataXML(value)
            End Set
        End Property
        ''' <summary>
        ''' Defaults to False, so a contract end date set without raising this flag is left out of
        ''' the XML.
        ''' </summary>
        <XmlIgnore> Public Property dtTermSpecified As Boolean
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoLocalTrabalho
        ''' <summary>
        ''' Both workplace subgroups always exist as objects. Filling one or the other is up to the
        ''' caller.
        ''' </summary>
        Public Property localTrabDom As New EvtAltContratualAltContratualInfoContratoLocalTrabalhoLocalTrabDom
        Public Property localTrabGeral As New EvtAltContratualAltContratualInfoContratoLocalTrabalhoLocalTrabGeral
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoHorContratual
        ''' <summary>
        ''' A plain Decimal defaults to 0, which cannot mean "absent", so qtdHrsSemSpecified decides
        ''' output. For example, 44 with the flag False writes nothing, while 0 with the flag True
        ''' writes a zero.
        ''' </summary>
        Public Property qtdHrsSem As Decimal
        <XmlIgnore> Public Property qtdHrsSemSpecified As Boolean
        Public Property tpJornada As String
        Public Property dscTpJorn As String
        Public Property tmpParc As String
        ''' <summary>
        ''' Each array item becomes one horario element inside horContratual. The array is Nothing
        ''' until the caller creates it.
        ''' </summary>
        <XmlElement("horario")> Public Property horario As EvtAltContratualAltContratualInfoContratoHorContratualHorario()
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoFiliacaoSindical
        Public Property cnpjSindTrab As String
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoAlvaraJudicial
        Public Property nrProcJud As String
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoObservacoes
        Public Property observacao As String
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoServPubl
        Public Property mtvAlter As String
    End Class

    Public Class EvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaTrabTemp
        Public Property justProrr As String
    End Class

    Public Class EvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaAprend
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoLocalTrabalhoLocalTrabDom
        Public Property tpLograd As String
        Public Property dscLograd As String
        Public Property nrLograd As String
        Public Property complemento As String
        Public Property bairro As String
        Public Property cep As String
        Public Property codMunic As String
        Public Property uf As String
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoLocalTrabalhoLocalTrabGeral
        Public Property tpInsc As String
        Public Property nrInsc As String
        Public Property descComp As String
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoHorContratualHorario
        Public Property dia As String
        Public Property codHorContrat As String
    End Class

End Namespace
