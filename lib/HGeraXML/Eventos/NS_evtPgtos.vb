' S-1210 Pagamentos de Rendimentos do Trabalho (evtPgtos), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtPgtos

    ''' <summary>
    ''' The event and its fixed groups below are created with this object. Repeating groups are
    ''' arrays that stay Nothing until the caller assigns them.
    ''' </summary>
    Public Class eSocial
        Public Property evtPgtos As New EvtPgtos
    End Class

    Public Class EvtPgtos
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtPgtosIdeEvento
        Public Property ideEmpregador As New EvtPgtosIdeEmpregador
        Public Property ideBenef As New EvtPgtosIdeBenef
    End Class

    Public Class EvtPgtosIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property indApuracao As String
        Public Property perApur As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtPgtosIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtPgtosIdeBenef
        Public Property cpfBenef As String
        Public Property deps As New EvtPgtosIdeBenefDeps
        ''' <summary>
        ''' Each array item becomes one infoPgto element after deps. For example, an array of two
        ''' payments writes two sibling infoPgto elements under ideBenef.
        ''' </summary>
        <XmlElement("infoPgto")> Public Property infoPgto As EvtPgtosIdeBenefInfoPgto()
    End Class

    Public Class EvtPgtosIdeBenefDeps
        ''' <summary>
        ''' This is Nullable, so an unset deduction is Nothing rather than zero. Amounts declared as
        ''' plain Decimal instead rely on a Specified flag to be left out.
        ''' </summary>
        Public Property vrDedDep As Decimal?
    End Class

    Public Class EvtPgtosIdeBenefInfoPgto
        Private _dtPgto As String
        Public Property dtPgto As String
            Get
                Return _dtPgto
            End Get
            Set(value As String)
                _dtPgto = DataXML(value)
            End Set
        End Property
        Public Property tpPgto As String
        Public Property indResBr As String
        ''' <summary>
        ''' detPgtoBenPr and idePgtoExt are single groups created up front, while detPgtoFl,
        ''' detPgtoFer and detPgtoAnt are arrays. All five are written after indResBr, in the order
        ''' declared here.
        ''' </summary>
        Public Property detPgtoBenPr As New EvtPgtosIdeBenefInfoPgtoDetPgtoBenPr
        <XmlElement("detPgtoFl")> Public Property detPgtoFl As EvtPgtosIdeBenefInfoPgtoDetPgtoFl()
        <XmlElement("detPgtoFer")> Public Property detPgtoFer As EvtPgtosIdeBenefInfoPgtoDetPgtoFer()
        <XmlElement("detPgtoAnt")> Public Property detPgtoAnt As EvtPgtosIdeBenefInfoPgtoDetPgtoAnt()
        Public Property idePgtoExt As New EvtPgtosIdeBenefInfoPgtoIdePgtoExt
    End Class

    Public Class EvtPgtosIdeBenefInfoPgtoDetPgtoBenPr
        Public Property perRef As String
        Public Property ideDmDev As String
        Public Property indPgtoTt As String
        Public Property vrLiq As Decimal?
        ''' <summary>
        ''' These retPgtoTot entries use TRubrCaixa, which has no penAlim list, unlike the
        ''' retPgtoTot item type used under detPgtoFl.
        ''' </summary>
        <XmlElement("retPgtoTot")> Public Property retPgtoTot As TRubrCaixa()
    End Class

    Public Class EvtPgtosIdeBenefInfoPgtoDetPgtoFl
        Public Property perRef As String
        Public Property ideDmDev As String
        Public Property indPgtoTt As String
        Public Property vrLiq As Decimal?
        Public Property nrRecArq As String
        <XmlElement("retPgtoTot")> Public Property retPgtoTot As EvtPgtosIdeBenefInfoPgtoDetPgtoFlRetPgtoTot()
    End Class

    Public Class EvtPgtosIdeBenefInfoPgtoDetPgtoFer
        Public Property codCateg As String
        Public Property matricula As String
        Private _dtIniGoz As String
        Public Property dtIniGoz As String
            Get
                Return _dtIniGoz
            End Get
            Set(value As String)
                _dtIniGoz = DataXML(value)
            End Set
        End Property
        ''' <summary>
        ''' qtDias is a nullable Decimal, so an unset day count is Nothing rather than zero.
        ''' </summary>
        Public Property qtDias As Decimal?
        Public Property vrLiq As Decimal?
        <XmlElement("detRubrFer")> Public Property detRubrFer As EvtPgtosIdeBenefInfoPgtoDetPgtoFerDetRubrFer()
    End Class

    Public Class EvtPgtosIdeBenefInfoPgtoDetPgtoAnt
        Public Property codCateg As String
        <XmlElement("infoPgtoAnt")> Public Property infoPgtoAnt As EvtPgtosIdeBenefInfoPgtoDetPgtoAntInfoPgtoAnt()
    End Class

    Public Class EvtPgtosIdeBenefInfoPgtoIdePgtoExt
        ''' <summary>
        ''' idePais and endExt are created together with idePgtoExt, so callers fill the
        ''' foreign-payment parts in place on each payment.
        ''' </summary>
        Public Property idePais As New EvtPgtosIdeBenefInfoPgtoIdePgtoExtIdePais
        Public Property endExt As New EvtPgtosIdeBenefInfoPgtoIdePgtoExtEndExt
    End Class

    Public Class TRubrCaixa
        Public Property codRubr As String
        Public Property ideTabRubr As String
        ''' <summary>
        ''' Decimal defaults to 0, so zero cannot mark an absent quantity; qtdRubr is written only
        ''' when qtdRubrSpecified is True. The same pairing applies to fatorRubr and vrUnit. For
        ''' example, a rubric with only codRubr, ideTabRubr and vrRubr set, and all three flags
        ''' False, writes just those three elements.
        ''' </summary>
        Public Property qtdRubr As Decimal
        <XmlIgnore> Public Property qtdRubrSpecified As Boolean
        Public Property fatorRubr As Decimal
        <XmlIgnore> Public Property fatorRubrSpecified As Boolean
        Public Property vrUnit As Decimal
        <XmlIgnore> Public Property vrUnitSpecified As Boolean
        Public Property vrRubr As Decimal?
    End Class

    Public Class EvtPgtosIdeBenefInfoPgtoDetPgtoFlRetPgtoTot
        Public Property codRubr As String
        Public Property ideTabRubr As String
        Public Property qtdRubr As Decimal
        <XmlIgnore> Public Property qtdRubrSpecified As Boolean
        Public Property fatorRubr As Decimal
        <XmlIgnore> Public Property fatorRubrSpecified As Boolean
        Public Property vrUnit As Decimal
        <XmlIgnore> Public Property vrUnitSpecified As Boolean
        Public Property vrRubr As Decimal?
        ''' <summary>
        ''' Each pension entry under this rubric becomes its own penAlim element, so each alimony
        ''' payment stays attached to the rubric that holds it.
        ''' </summary>
        <XmlElement("penAlim")> Public Property penAlim As TPensaoAlim()
    End Class

    Public Class EvtPgtosIdeBenefInfoPgtoDetPgtoFerDetRubrFer
        Public Property codRubr As String
        Public Property ideTabRubr As String
        Public Property qtdRubr As Decimal
        <XmlIgnore> Public Property qtdRubrSpecified As Boolean
        Public Property fatorRubr As Decimal
        <XmlIgnore> Public Property fatorRubrSpecified As Boolean
        Public Property vrUnit As Decimal
        <XmlIgnore> Public Property vrUnitSpecified As Boolean
        Public Property vrRubr As Decimal?
        ''' <summary>
        ''' Vacation rubrics share TPensaoAlim with the retPgtoTot rubrics of detPgtoFl, so a change
        ''' to that type alters both outputs.
        ''' </summary>
        <XmlElement("penAlim")> Public Property penAlim As TPensaoAlim()
    End Class

    Public Class EvtPgtosIdeBenefInfoPgtoDetPgtoAntInfoPgtoAnt
        Public Property tpBcIRRF As String
        Public Property vrBcIRRF As Decimal?
    End Class

    Public Class EvtPgtosIdeBenefInfoPgtoIdePgtoExtIdePais
        Public Property codPais As String
        Public Property indNIF As String
        Public Property nifBenef As String
    End Class

    Public Class EvtPgtosIdeBenefInfoPgtoIdePgtoExtEndExt
        Public Property dscLograd As String
        Public Property nrLograd As String
        Public Property complem As String
        Public Property bairro As String
        Public Property nmCid As String
        Public Property codPostal As String
    End Class

    Public Class TPensaoAlim
        Public Property cpfBenef As String
        Private _dtNasctoBenef As String
        ''' <summary>
        ''' The beneficiary's birth date is stored as DataXML's result, like the other date fields
        ''' in this file.
        ''' </summary>
        Public Property dtNasctoBenef As String
            Get
                Return _dtNasctoBenef
            End Get
            Set(value As String)
                _dtNasctoBenef = DataXML(value)
            End Set
        End Property
        Public Property nmBenefic As String
        Public Property vlrPensao As Decimal?
    End Class

End Namespace
