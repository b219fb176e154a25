' S-1202 Remuneração (RPPS) (evtRmnRPPS), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtRmnRPPS

    ''' <summary>
    ''' Construction works as in the evtRemun root: the fixed groups are created up front, and the
    ''' dmDev array is assigned by the caller and written as sibling dmDev elements.
    ''' </summary>
    Public Class eSocial
        Public Property evtRmnRPPS As New EvtRmnRPPS
    End Class

    Public Class EvtRmnRPPS
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtRmnRPPSIdeEvento
        Public Property ideEmpregador As New EvtRmnRPPSIdeEmpregador
        Public Property ideTrabalhador As New EvtRmnRPPSIdeTrabalhador
        <XmlElement("dmDev")> Public Property dmDev As EvtRmnRPPSDmDev()
    End Class

    Public Class EvtRmnRPPSIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property indApuracao As String
        Public Property perApur As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtRmnRPPSIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtRmnRPPSIdeTrabalhador
        Public Property cpfTrab As String
        Public Property nisTrab As String
        ''' <summary>
        ''' qtdDepFP is nullable, so an unset dependent count is Nothing rather than 0.
        ''' </summary>
        Public Property qtdDepFP As Decimal?
        <XmlElement("procJudTrab")> Public Property procJudTrab As EvtRmnRPPSIdeTrabalhadorProcJudTrab()
    End Class

    Public Class EvtRmnRPPSDmDev
        Public Property ideDmDev As String
        ''' <summary>
        ''' XmlArrayItem wraps the items: the array writes one infoPerApur element holding an
        ''' ideEstab child per item. Here the items are named ideEstab, not ideEstabLot as in the
        ''' evtRemun types.
        ''' </summary>
        <XmlArrayItem("ideEstab", IsNullable:=False)> Public Property infoPerApur As EvtRmnRPPSDmDevIdeEstab()
        ''' <summary>
        ''' infoPerAnt likewise wraps one ideADC element per item.
        ''' </summary>
        <XmlArrayItem("ideADC", IsNullable:=False)> Public Property infoPerAnt As EvtRmnRPPSDmDevIdeADC()
    End Class

    Public Class EvtRmnRPPSIdeTrabalhadorProcJudTrab
        Public Property tpTrib As String
        Public Property nrProcJud As String
        Public Property codSusp As String
    End Class

    Public Class EvtRmnRPPSDmDevIdeEstab
        Public Property tpInsc As String
        Public Property nrInsc As String
        <XmlElement("remunPerApur")> Public Property remunPerApur As EvtRmnRPPSDmDevIdeEstabRemunPerApur()
    End Class

    Public Class EvtRmnRPPSDmDevIdeADC
        ''' <summary>
        ''' dtLei and dtEf both store DataXML's result. Unlike the evtRemun ideADC dates, they have
        ''' no Specified flag, so any value that is not Nothing is written.
        ''' </summary>
        Private _dtLei As String
        Public Property dtLei As String
            Get
                Return _dtLei
            End Get
            Set(value As String)
                _dtLei = DataXML(value)
            End Set
        End Property
        Public Property nrLei As String
        Private _dtEf As String
        Public Property dtEf As String
            Get
                Return _dtEf
            End Get
            Set(value As String)
                _dtEf = DataXML(value)
            End Set
        End Property
        <XmlElement("idePeriodo")> Public Property idePeriodo As EvtRmnRPPSDmDevIdeADCIdePeriodo()
    End Class

    Public Class EvtRmnRPPSDmDevIdeEstabRemunPerApur
        Public Property matricula As String
        ''' <summary>
        ''' Here codCateg sits on each remunPerApur rather than on dmDev.
        ''' </summary>
        Public Property codCateg As String
        <XmlElement("itensRemun")> Public Property itensRemun As TItemRemunRPPS()
        ''' <summary>
        ''' infoSaudeColet becomes a wrapper element with one detOper per item. Each detOper repeats
        ''' detPlano for its dependents.
        ''' </summary>
        <XmlArrayItem("detOper", IsNullable:=False)> Public Property infoSaudeColet As TSaudeColDetOper()
    End Class

    Public Class EvtRmnRPPSDmDevIdeADCIdePeriodo
        Public Property perRef As String
        ''' <summary>
        ''' Each period repeats ideEstab elements, and each of those holds remunPerAnt entries. For
        ''' example, two periods with one establishment each write two idePeriodo elements with one
        ''' ideEstab inside each.
        ''' </summary>
        <XmlElement("ideEstab")> Public Property ideEstab As EvtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab()
    End Class

    Public Class TItemRemunRPPS
        Public Property codRubr As String
        Public Property ideTabRubr As String
        ''' <summary>
        ''' As in the other rubric types, these three Decimals default to 0 and reach the XML only
        ''' when their Specified flags are True, while vrRubr is nullable. This type is shared by
        ''' remunPerApur and remunPerAnt.
        ''' </summary>
        Public Property qtdRubr As Decimal
        <XmlIgnore> Public Property qtdRubrSpecified As Boolean
        Public Property fatorRubr As Decimal
        <XmlIgnore> Public Property fatorRubrSpecified As Boolean
        Public Property vrUnit As Decimal
        <XmlIgnore> Public Property vrUnitSpecified As Boolean
        Public Property vrRubr As Decimal?
    End Class

    Public Class TSaudeColDetOper
        Public Property cnpjOper As String
        Public Property regANS As String
        Public Property vrPgTit As Decimal?
        <XmlElement("detPlano")> Public Property detPlano As TSaudeColDetOperDetPlano()
    End Class

    Public Class EvtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab
        Public Property tpInsc As String
        Public Property nrInsc As String
        <XmlElement("remunPerAnt")> Public Property remunPerAnt As EvtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt()
    End Class

    Public Class TSaudeColDetOperDetPlano
        Public Property tpDep As String
        Public Property cpfDep As String
        Public Property nmDep As String
        Private _dtNascto As String
        Public Property dtNascto As String
            Get
                Return _dtNascto
            End Get
            Set(value As String)
                ' The birth date is stored through DataXML in the setter, so the getter returns
                ' the converted text.
                _dtNascto = DataXML(value)
            End Set
        End Property
        Public Property vlrPgDep As Decimal?
    End Class

    Public Class EvtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt
        Public Property matricula As String
        Public Property codCateg As String
        <XmlElement("itensRemun")> Public Property itensRemun As TItemRemunRPPS()
    End Class

End Namespace
