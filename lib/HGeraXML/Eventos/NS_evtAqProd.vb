' S-1250 Aquisição de Produção Rural (evtAqProd), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtAqProd

    ''' <summary>
    ''' Root object. Building it also builds ideEvento, ideEmpregador, infoAquisProd and
    ''' ideEstabAdquir through their New initializers.
    ''' </summary>
    Public Class eSocial
        Public Property evtAqProd As New EvtAqProd
    End Class

    Public Class EvtAqProd
        ''' <summary>
        ''' Written as an attribute of evtAqProd. It is omitted while Nothing.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtAqProdIdeEvento
        Public Property ideEmpregador As New EvtAqProdIdeEmpregador
        Public Property infoAquisProd As New EvtAqProdInfoAquisProd
    End Class

    Public Class EvtAqProdIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property indApuracao As String
        Public Property perApur As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtAqProdIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtAqProdInfoAquisProd
        Public Property ideEstabAdquir As New EvtAqProdInfoAquisProdIdeEstabAdquir
    End Class

    Public Class EvtAqProdInfoAquisProdIdeEstabAdquir
        Public Property tpInscAdq As String
        Public Property nrInscAdq As String
        ''' <summary>
        ''' Each array item becomes one tpAquis element. Each item holds its own ideProdutor array,
        ''' and each producer holds its own nfs and infoProcJud arrays, so the caller must create an
        ''' array at every level before filling it.
        ''' </summary>
        <XmlElement("tpAquis")> Public Property tpAquis As EvtAqProdInfoAquisProdIdeEstabAdquirTpAquis()
    End Class

    Public Class EvtAqProdInfoAquisProdIdeEstabAdquirTpAquis
        Public Property indAquis As String
        ''' <summary>
        ''' Nullable, so an unset total stays Nothing instead of 0. The classes do not compute it
        ''' from the producers below.
        ''' </summary>
        Public Property vlrTotAquis As Decimal?
        <XmlElement("ideProdutor")> Public Property ideProdutor As EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisIdeProdutor()
    End Class

    Public Class EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisIdeProdutor
        Public Property tpInscProd As String
        Public Property nrInscProd As String
        ''' <summary>
        ''' These producer-level amounts sit beside the per-invoice amounts with the same names in
        ''' nfs. Neither is summed from or checked against the other, so the caller sets both.
        ''' </summary>
        Public Property vlrBruto As Decimal?
        Public Property vrCPDescPR As Decimal?
        Public Property vrRatDescPR As Decimal?
        Public Property vrSenarDesc As Decimal?
        <XmlElement("nfs")> Public Property nfs As EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisIdeProdutorNfs()
        <XmlElement("infoProcJud")> Public Property infoProcJud As EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisIdeProdutorInfoProcJud()
    End Class

    Public Class EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisIdeProdutorNfs
        Public Property serie As String
        Public Property nrDocto As String
        Private _dtEmisNF As String
        Public Property dtEmisNF As String
            Get
                Return _dtEmisNF
            End Get
            Set(value As String)
                ' Converted by DataXML on assignment. The getter returns the converted text.
                _dtEmisNF = DataXML(value)
            End Set
        End Property
        Public Property vlrBruto As Decimal?
        Public Property vrCPDescPR As Decimal?
        Public Property vrRatDescPR As Decimal?
        Public Property vrSenarDesc As Decimal?
    End Class

    Public Class EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisIdeProdutorInfoProcJud
        Public Property nrProcJud As String
        Public Property codSusp As String
        ''' <summary>
        ''' All three amounts are nullable so that unset values remain Nothing rather than zero.
        ''' </summary>
        Public Property vrCPNRet As Decimal?
        Public Property vrRatNRet As Decimal?
        Public Property vrSenarNRet As Decimal?
    End Class

End Namespace
