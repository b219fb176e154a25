' S-2210 Comunicação de Acidente de Trabalho (evtCAT), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtCAT

    ''' <summary>
    ''' Root object. Building it pre-creates every non-array group of the event, including
    ''' localAcidente, atestado with its emitente, and catOrigem.
    ''' </summary>
    Public Class eSocial
        Public Property evtCAT As New EvtCAT
    End Class

    Public Class EvtCAT
        ''' <summary>
        ''' Serialized as an attribute of evtCAT. It is omitted while Nothing.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtCATIdeEvento
        ''' <summary>
        ''' Declared before ideEmpregador, so ideRegistrador is written first. Keep this order when
        ''' adding properties.
        ''' </summary>
        Public Property ideRegistrador As New EvtCATIdeRegistrador
        Public Property ideEmpregador As New EvtCATIdeEmpregador
        Public Property ideTrabalhador As New EvtCATIdeTrabalhador
        Public Property cat As New EvtCATCat
    End Class

    Public Class EvtCATIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtCATIdeRegistrador
        Public Property tpRegistrador As String
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtCATIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtCATIdeTrabalhador
        Public Property cpfTrab As String
        Public Property nisTrab As String
    End Class

    Public Class EvtCATCat
        Private _dtAcid As String
        ''' <summary>
        ''' Converted by DataXML on assignment. The getter returns the converted form.
        ''' </summary>
        Public Property dtAcid As String
            Get
                Return _dtAcid
            End Get
            Set(value As String)
                _dtAcid = DataXML(value)
            End Set
        End Property
        Public Property tpAcid As String
        Public Property hrAcid As String
        Public Property hrsTrabAntesAcid As String
        Public Property tpCat As String
        Public Property indCatObito As String
        Public Property dtObito As String
        Public Property indComunPolicia As String
        Public Property codSitGeradora As String
        Public Property iniciatCAT As String
        Public Property observacao As String
        ''' <summary>
        ''' Always instantiated, so callers fill localAcidente fields directly without creating the
        ''' group.
        ''' </summary>
        Public Property localAcidente As New EvtCATCatLocalAcidente
        ''' <summary>
        ''' Each array item becomes one parteAtingida element inside cat. The array is Nothing until
        ''' the caller creates it.
        ''' </summary>
        <XmlElement("parteAtingida")> Public Property parteAtingida As EvtCATCatParteAtingida()
        ''' <summary>
        ''' Uses the same repeated-element pattern: one agenteCausador per array item, and none
        ''' while the array is Nothing.
        ''' </summary>
        <XmlElement("agenteCausador")> Public Property agenteCausador As EvtCATCatAgenteCausador()
        ''' <summary>
        ''' Pre-created together with its nested emitente group, so the whole certificate subtree
        ''' can be filled without New calls.
        ''' </summary>
        Public Property atestado As New EvtCATCatAtestado
        Public Property catOrigem As New EvtCATCatCatOrigem
    End Class

    Public Class EvtCATCatLocalAcidente
        Public Property tpLocal As String
        Public Property dscLocal As String
        Public Property dscLograd As String
        Public Property nrLograd As String
        Public Property codMunic As String
        Public Property uf As String
        Public Property cnpjLocalAcid As String
        Public Property pais As String
        Public Property codPostal As String
    End Class

    Public Class EvtCATCatParteAtingida
        Public Property codParteAting As String
        Public Property lateralidade As String
    End Class

    Public Class EvtCATCatAgenteCausador
        Public Property codAgntCausador As String
    End Class

    Public Class EvtCATCatAtestado
        Public Property codCNES As String
        Private _dtAtendimento As String
        ''' <summary>
        ''' The attendance date is converted through DataXML on assignment.
        ''' </summary>
        Public Property dtAtendimento As String
            Get
                Return _dtAtendimento
            End Get
            Set(value As String)
                _dtAtendimento = DataXML(value)
            End Set
        End Property
        Public Property hrAtendimento As String
        Public Property indInternacao As String
        Public Property durTrat As String
        Public Property indAfast As String
        Public Property dscLesao As String
        Public Property dscCompLesao As String
        Public Property diagProvavel As String
        Public Property codCID As String
        Public Property observacao As String
        Public Property emitente As New EvtCATCatAtestadoEmitente
    End Class

    Public Class EvtCATCatCatOrigem
        Private _dtCatOrig As String
        ''' <summary>
        ''' Converted by DataXML on assignment. It is paired with nrCatOrig in the catOrigem group.
        ''' </summary>
        Public Property dtCatOrig As String
            Get
                Return _dtCatOrig
            End Get
            Set(value As String)
                _dtCatOrig = DataXML(value)
            End Set
        End Property
        Public Property nrCatOrig As String
    End Class

    Public Class EvtCATCatAtestadoEmitente
        Public Property nmEmit As String
        Public Property ideOC As String
        Public Property nrOC As String
        Public Property ufOC As String
        ''' <summary>
        ''' XmlIgnore hides the flag, while XmlSerializer reads it to decide whether ufOC is
        ''' written. An ufOC assigned with this flag left False does not appear.
        ''' </summary>
        <XmlIgnore> Public Property ufOCSpecified As Boolean
    End Class

End Namespace
