' S-1200 Remuneração (RGPS) (evtRemun), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtRemun

    ''' <summary>
    ''' The fixed groups are created with this object. dmDev is an array the caller must assign.
    ''' </summary>
    Public Class eSocial
        Public Property evtRemun As New EvtRemun
    End Class

    Public Class EvtRemun
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtRemunIdeEvento
        Public Property ideEmpregador As New EvtRemunIdeEmpregador
        Public Property ideTrabalhador As New EvtRemunIdeTrabalhador
        ''' <summary>
        ''' Items are written as sibling dmDev elements with no wrapper, directly after
        ''' ideTrabalhador. A Nothing array writes no dmDev at all.
        ''' </summary>
        <XmlElement("dmDev")> Public Property dmDev As EvtRemunDmDev()
    End Class

    Public Class EvtRemunIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property indApuracao As String
        Public Property perApur As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtRemunIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtRemunIdeTrabalhador
        Public Property cpfTrab As String
        Public Property nisTrab As String
        Public Property infoInterm As New EvtRemunIdeTrabalhadorInfoInterm
        Public Property infoMV As New EvtRemunIdeTrabalhadorInfoMV
        Public Property infoComplem As New EvtRemunIdeTrabalhadorInfoComplem
        ''' <summary>
        ''' Judicial processes repeat as procJudTrab siblings after infoComplem, following the
        ''' declared order.
        ''' </summary>
        <XmlElement("procJudTrab")> Public Property procJudTrab As EvtRemunIdeTrabalhadorProcJudTrab()
    End Class

    Public Class EvtRemunDmDev
        Public Property ideDmDev As String
        Public Property codCateg As String
        Public Property infoComplCont As New EvtRemunDmDevInfoComplCont
        ''' <summary>
        ''' XmlArrayItem, unlike XmlElement, keeps a wrapper: the array writes one infoPerApur
        ''' element with each item inside it as ideEstabLot. For example, two establishments give
        ''' one infoPerApur holding two ideEstabLot children.
        ''' </summary>
        <XmlArrayItem("ideEstabLot", IsNullable:=False)> Public Property infoPerApur As EvtRemunDmDevIdeEstabLot()
        ''' <summary>
        ''' Earlier periods wrap the same way: infoPerAnt encloses one ideADC element per item.
        ''' </summary>
        <XmlArrayItem("ideADC", IsNullable:=False)> Public Property infoPerAnt As EvtRemunDmDevIdeADC()
    End Class

    Public Class EvtRemunIdeTrabalhadorInfoInterm
        ''' <summary>
        ''' This is Nullable, so Nothing means no intermittent day count rather than zero days.
        ''' </summary>
        Public Property qtdDiasInterm As Decimal?
    End Class

    Public Class EvtRemunIdeTrabalhadorInfoMV
        Public Property indMV As String
        <XmlElement("remunOutrEmpr")> Public Property remunOutrEmpr As EvtRemunIdeTrabalhadorInfoMVRemunOutrEmpr()
    End Class

    Public Class EvtRemunIdeTrabalhadorInfoComplem
        Public Property nmTrab As String
        Private _dtNascto As String
        Public Property dtNascto As String
            Get
                Return _dtNascto
            End Get
            Set(value As String)
                _dtNascto = DataXML(value)
            End Set
        End Property
        Public Property sucessaoVinc As New EvtRemunIdeTrabalhadorInfoComplemSucessaoVinc
    End Class

    Public Class EvtRemunIdeTrabalhadorProcJudTrab
        Public Property tpTrib As String
        Public Property nrProcJud As String
        Public Property codSusp As String
    End Class

    Public Class EvtRemunDmDevInfoComplCont
        Public Property codCBO As String
        Public Property natAtividade As String
        Public Property qtdDiasTrab As Decimal?
    End Class

    Public Class EvtRemunDmDevIdeEstabLot
        Public Property tpInsc As String
        Public Property nrInsc As String
        Public Property codLotacao As String
        Public Property qtdDiasAv As Decimal
        ''' <summary>
        ''' qtdDiasAv is a plain Decimal whose default 0 cannot be told apart from absent. It is
        ''' written only when qtdDiasAvSpecified is True.
        ''' </summary>
        <XmlIgnore> Public Property qtdDiasAvSpecified As Boolean
        <XmlElement("remunPerApur")> Public Property remunPerApur As EvtRemunDmDevIdeEstabLotRemunPerApur()
    End Class

    Public Class EvtRemunDmDevIdeADC
        Private _dtAcConv As String
        Public Property dtAcConv As String
            Get
                Return _dtAcConv
            End Get
            Set(value As String)
                _dtAcConv = DataXML(value)
            End Set
        End Property
        ''' <summary>
        ''' This Specified flag sits on a String member. While it is False, XmlSerializer leaves
        ''' dtAcConv out even if a date was assigned, so setting the date alone does not put it in
        ''' the XML. dtEfAcConv below works the same way.
        ''' </summary>
        <XmlIgnore> Public Property dtAcConvSpecified As Boolean
        Public Property tpAcConv As String
        Public Property compAcConv As String
        Private _dtEfAcConv As String
        Public Property dtEfAcConv As String
            Get
                Return _dtEfAcConv
            End Get
            Set(value As String)
                _dtEfAcConv = DataXML(value)
            End Set
        End Property
        <XmlIgnore> Public Property dtEfAcConvSpecified As Boolean
        Public Property dsc As String
        Public Property remunSuc As String
        <XmlElement("idePeriodo")> Public Property idePeriodo As EvtRemunDmDevIdeADCIdePeriodo()
    End Class

    Public Class EvtRemunIdeTrabalhadorInfoMVRemunOutrEmpr
        Public Property tpInsc As String
        Public Property nrInsc As String
        Public Property codCateg As String
        Public Property vlrRemunOE As Decimal?
    End Class

    Public Class EvtRemunIdeTrabalhadorInfoComplemSucessaoVinc
        Public Property cnpjEmpregAnt As String
        Public Property matricAnt As String
        Private _dtAdm As String
        Public Property dtAdm As String
            Get
                Return _dtAdm
            End Get
            Set(value As String)
                _dtAdm = DataXML(value)
            End Set
        End Property
        Public Property observacao As String
    End Class

    Public Class EvtRemunDmDevIdeEstabLotRemunPerApur
        Public Property matricula As String
        Public Property indSimples As Decimal
        ''' <summary>
        ''' indSimples is numeric but optional. Its flag must be True for any value, including zero,
        ''' to be written.
        ''' </summary>
        <XmlIgnore> Public Property indSimplesSpecified As Boolean
        <XmlElement("itensRemun")> Public Property itensRemun As TItemRemuneracao()
        ''' <summary>
        ''' infoSaudeColet is written as a wrapper element holding one detOper child per item. Each
        ''' detOper repeats its own detPlano elements for dependents.
        ''' </summary>
        <XmlArrayItem("detOper", IsNullable:=False)> Public Property infoSaudeColet As EvtRemunDmDevIdeEstabLotRemunPerApurInfoSaudeColet()
        ''' <summary>
        ''' infoAgNocivo is created up front for each remunPerApur, while infoTrabInterm repeats as
        ''' an array after it.
        ''' </summary>
        Public Property infoAgNocivo As New EvtRemunDmDevIdeEstabLotRemunPerApurInfoAgNocivo
        <XmlElement("infoTrabInterm")> Public Property infoTrabInterm As EvtRemunDmDevIdeEstabLotRemunPerApurInfoTrabInterm()
    End Class

    Public Class EvtRemunDmDevIdeADCIdePeriodo
        Public Property perRef As String
        ''' <summary>
        ''' Earlier-period data nests in levels: each idePeriodo repeats ideEstabLot elements, and
        ''' each of those repeats remunPerAnt. For example, one period with two establishments and
        ''' one remuneration each writes two remunPerAnt elements.
        ''' </summary>
        <XmlElement("ideEstabLot")> Public Property ideEstabLot As EvtRemunDmDevIdeADCIdePeriodoIdeEstabLot()
    End Class

    Public Class TItemRemuneracao
        Public Property codRubr As String
        Public Property ideTabRubr As String
        ''' <summary>
        ''' qtdRubr, fatorRubr and vrUnit default to 0 and are each written only when their
        ''' Specified flag is True. vrRubr is nullable instead and needs no flag. This type serves
        ''' both remunPerApur and remunPerAnt, so edits here change both.
        ''' </summary>
        Public Property qtdRubr As Decimal
        <XmlIgnore> Public Property qtdRubrSpecified As Boolean
        Public Property fatorRubr As Decimal
        <XmlIgnore> Public Property fatorRubrSpecified As Boolean
        Public Property vrUnit As Decimal
        <XmlIgnore> Public Property vrUnitSpecified As Boolean
        Public Property vrRubr As Decimal?
    End Class

    Public Class EvtRemunDmDevIdeEstabLotRemunPerApurInfoSaudeColet
        Public Property cnpjOper As String
        Public Property regANS As String
        Public Property vrPgTit As Decimal?
        <XmlElement("detPlano")> Public Property detPlano As EvtRemunDmDevIdeEstabLotRemunPerApurInfoSaudeColetDetPlano()
    End Class

    Public Class EvtRemunDmDevIdeEstabLotRemunPerApurInfoAgNocivo
        Public Property grauExp As String
    End Class

    Public Class EvtRemunDmDevIdeEstabLotRemunPerApurInfoTrabInterm
        Public Property codConv As String
    End Class

    Public Class EvtRemunDmDevIdeADCIdePeriodoIdeEstabLot
        Public Property tpInsc As String
        Public Property nrInsc As String
        Public Property codLotacao As String
        <XmlElement("remunPerAnt")> Public Property remunPerAnt As EvtRemunDmDevIdeADCIdePeriodoIdeEstabLotRemunPerAnt()
    End Class

    Public Class EvtRemunDmDevIdeEstabLotRemunPerApurInfoSaudeColetDetPlano
        Public Property tpDep As String
        Public Property cpfDep As String
        Public Property nmDep As String
        ''' <summary>
        ''' Dependent birth dates pass through DataXML on assignment, like the other dates in this
        ''' file.
        ''' </summary>
        Private _dtNascto As String
        Public Property dtNascto As String
            Get
                Return _dtNascto
            End Get
            Set(value As String)
                _dtNascto = DataXML(value)
            End Set
        End Property
        Public Property vlrPgDep As Decimal?
    End Class

    Public Class EvtRemunDmDevIdeADCIdePeriodoIdeEstabLotRemunPerAnt
        Public Property matricula As String
        Public Property indSimples As Decimal
        <XmlIgnore> Public Property indSimplesSpecified As Boolean
        Public Property infoAgNocivo As New EvtRemunDmDevIdeADCIdePeriodoIdeEstabLotRemunPerAntInfoAgNocivo
        ''' <summary>
        ''' In remunPerAnt, infoAgNocivo comes before itensRemun, the reverse of remunPerApur.
        ''' XmlSerializer follows declaration order, so each type keeps its own sequence.
        ''' </summary>
        <XmlElement("itensRemun")> Public Property itensRemun As TItemRemuneracao()
    End Class

    Public Class EvtRemunDmDevIdeADCIdePeriodoIdeEstabLotRemunPerAntInfoAgNocivo
        Public Property grauExp As String
    End Class

End Namespace
