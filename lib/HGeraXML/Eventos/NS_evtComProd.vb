' S-1260 Comercialização da Produção Rural (evtComProd), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtComProd

    ''' <summary>
    ''' Root object. Its New initializers create infoComProd and ideEstabel, while every array below
    ''' starts as Nothing.
    ''' </summary>
    Public Class eSocial
        Public Property evtComProd As New EvtComProd
    End Class

    Public Class EvtComProd
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtComProdIdeEvento
        Public Property ideEmpregador As New EvtComProdIdeEmpregador
        Public Property infoComProd As New EvtComProdInfoComProd
    End Class

    Public Class EvtComProdIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property indApuracao As String
        Public Property perApur As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtComProdIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtComProdInfoComProd
        Public Property ideEstabel As New EvtComProdInfoComProdIdeEstabel
    End Class

    Public Class EvtComProdInfoComProdIdeEstabel
        Public Property nrInscEstabRural As String
        ''' <summary>
        ''' Each item becomes one tpComerc element under ideEstabel. Each item owns separate
        ''' ideAdquir and infoProcJud arrays, each created by the caller.
        ''' </summary>
        <XmlElement("tpComerc")> Public Property tpComerc As EvtComProdInfoComProdIdeEstabelTpComerc()
    End Class

    Public Class EvtComProdInfoComProdIdeEstabelTpComerc
        Public Property indComerc As String
        ''' <summary>
        ''' Nullable, so an unset total stays Nothing. The total is not summed from the vrComerc
        ''' values of the acquirers.
        ''' </summary>
        Public Property vrTotCom As Decimal?
        <XmlElement("ideAdquir")> Public Property ideAdquir As EvtComProdInfoComProdIdeEstabelTpComercIdeAdquir()
        ''' <summary>
        ''' Written after the ideAdquir elements because of declaration order. Each item becomes one
        ''' infoProcJud element.
        ''' </summary>
        <XmlElement("infoProcJud")> Public Property infoProcJud As EvtComProdInfoComProdIdeEstabelTpComercInfoProcJud()
    End Class

    Public Class EvtComProdInfoComProdIdeEstabelTpComercIdeAdquir
        Public Property tpInsc As String
        Public Property nrInsc As String
        Public Property vrComerc As Decimal?
        ''' <summary>
        ''' One nfs element is written per invoice for this acquirer. The array is Nothing until
        ''' created.
        ''' </summary>
        <XmlElement("nfs")> Public Property nfs As EvtComProdInfoComProdIdeEstabelTpComercIdeAdquirNfs()
    End Class

    Public Class EvtComProdInfoComProdIdeEstabelTpComercInfoProcJud
        Public Property tpProc As String
        Public Property nrProc As String
        Public Property codSusp As String
        ''' <summary>
        ''' All three amounts are nullable so that an unset value stays Nothing rather than zero.
        ''' </summary>
        Public Property vrCPSusp As Decimal?
        Public Property vrRatSusp As Decimal?
        Public Property vrSenarSusp As Decimal?
    End Class

    Public Class EvtComProdInfoComProdIdeEstabelTpComercIdeAdquirNfs
        Public Property serie As String
        Public Property nrDocto As String
        Private _dtEmisNF As String
        Public Property dtEmisNF As String
            Get
                Return _dtEmisNF
            End Get
            Set(value As String)
                ' Invoice dates go through DataXML on assignment, and the converted text is what
                ' gets serialized.
                _dtEmisNF = DataXML(value)
            End Set
        End Property
        Public Property vlrBruto As Decimal?
        Public Property vrCPDescPR As Decimal?
        Public Property vrRatDescPR As Decimal?
        Public Property vrSenarDesc As Decimal?
    End Class

End Namespace
