' S-2230 Afastamento Temporário (evtAfastTemp), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtAfastTemp

    Public Class eSocial
        Public Property evtAfastTemp As New EvtAfastTemp
    End Class

    Public Class EvtAfastTemp
        ''' <summary>
        ''' Marked XmlAttribute, so Id is written as an attribute of the evtAfastTemp element rather
        ''' than as a child element, and a Nothing value writes no attribute at all.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        ''' <summary>
        ''' Each group below is created with New, so forms can assign fields through the chain
        ''' without null checks; a String property left Nothing produces no element of its own.
        ''' </summary>
        Public Property ideEvento As New EvtAfastTempIdeEvento
        Public Property ideEmpregador As New EvtAfastTempIdeEmpregador
        Public Property ideVinculo As New EvtAfastTempIdeVinculo
        Public Property infoAfastamento As New EvtAfastTempInfoAfastamento
    End Class

    Public Class EvtAfastTempIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtAfastTempIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtAfastTempIdeVinculo
        Public Property cpfTrab As String
        Public Property nisTrab As String
        Public Property matricula As String
        Public Property codCateg As String
    End Class

    Public Class EvtAfastTempInfoAfastamento
        Public Property iniAfastamento As New EvtAfastTempInfoAfastamentoIniAfastamento
        Public Property infoRetif As New EvtAfastTempInfoAfastamentoInfoRetif
        Public Property fimAfastamento As New EvtAfastTempInfoAfastamentoFimAfastamento
    End Class

    Public Class EvtAfastTempInfoAfastamentoIniAfastamento
        Private _dtIniAfast As String
        ''' <summary>
        ''' The setter stores what DataXML returns, not the raw input, so the getter yields the
        ''' converted text; assigning that text back to the property runs it through DataXML a
        ''' second time.
        ''' </summary>
        Public Property dtIniAfast As String
            Get
                Return _dtIniAfast
            End Get
            Set(value As String)
                _dtIniAfast = DataXML(value)
            End Set
        End Property
        Public Property codMotAfast As String
        Public Property infoMesmoMtv As String
        Public Property tpAcidTransito As String
        Public Property observacao As String
        ''' <summary>
        ''' XmlElement on an array writes one infoAtestado element per item with no wrapping
        ''' element. The array starts as Nothing, unlike the groups, so callers must assign a whole
        ''' array first; New EvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado(1) {} gives two
        ''' slots, each Nothing until given its own New instance.
        ''' </summary>
        <XmlElement("infoAtestado")> Public Property infoAtestado As EvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado()
        Public Property infoCessao As New EvtAfastTempInfoAfastamentoIniAfastamentoInfoCessao
        Public Property infoMandSind As New EvtAfastTempInfoAfastamentoIniAfastamentoInfoMandSind
    End Class

    Public Class EvtAfastTempInfoAfastamentoInfoRetif
        Public Property origRetif As String
        ''' <summary>
        ''' Decimal defaults to 0, so an unset tpProc cannot be told apart from a real value.
        ''' XmlSerializer writes tpProc only while tpProcSpecified is True, so set both together or
        ''' the value is dropped.
        ''' </summary>
        Public Property tpProc As Decimal
        <XmlIgnore> Public Property tpProcSpecified As Boolean
        Public Property nrProc As String
    End Class

    Public Class EvtAfastTempInfoAfastamentoFimAfastamento
        Private _dtTermAfast As String
        Public Property dtTermAfast As String
            Get
                Return _dtTermAfast
            End Get
            Set(value As String)
                _dtTermAfast = DataXML(value)
            End Set
        End Property
    End Class

    Public Class EvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado
        Public Property codCID As String
        ''' <summary>
        ''' Nullable, so Nothing marks a day count that was never filled in as distinct from 0,
        ''' instead of relying on a Specified flag as tpProc does.
        ''' </summary>
        Public Property qtdDiasAfast As Decimal?
        Public Property emitente As New EvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestadoEmitente
    End Class

    Public Class EvtAfastTempInfoAfastamentoIniAfastamentoInfoCessao
        Public Property cnpjCess As String
        Public Property infOnus As String
    End Class

    Public Class EvtAfastTempInfoAfastamentoIniAfastamentoInfoMandSind
        Public Property cnpjSind As String
        Public Property infOnusRemun As String
    End Class

    Public Class EvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestadoEmitente
        Public Property nmEmit As String
        Public Property ideOC As String
        Public Property nrOC As String
        Public Property ufOC As String
        ''' <summary>
        ''' Same serializer pattern as tpProcSpecified: ufOC is emitted only while this flag is
        ''' True, even when ufOC already holds text.
        ''' </summary>
        <XmlIgnore> Public Property ufOCSpecified As Boolean
    End Class

End Namespace
