' S-2299 Desligamento (evtDeslig), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtDeslig

    ''' <summary>
    ''' Root object handed to the serializer; its only property becomes the evtDeslig element.
    ''' </summary>
    Public Class eSocial
        Public Property evtDeslig As New EvtDeslig
    End Class

    ''' <summary>
    ''' The serializer writes child elements in the order the properties are declared, so moving a
    ''' property here, or in any nested class, moves its element in the output.
    ''' </summary>
    Public Class EvtDeslig
        ''' <summary>
        ''' Written as an attribute of evtDeslig, not as a child element.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtDesligIdeEvento
        Public Property ideEmpregador As New EvtDesligIdeEmpregador
        Public Property ideVinculo As New EvtDesligIdeVinculo
        Public Property infoDeslig As New EvtDesligInfoDeslig
    End Class

    Public Class EvtDesligIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtDesligIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtDesligIdeVinculo
        Public Property cpfTrab As String
        Public Property nisTrab As String
        Public Property matricula As String
    End Class

    Public Class EvtDesligInfoDeslig
        Public Property mtvDeslig As String
        Private _dtDeslig As String
        ''' <summary>
        ''' The value is run through DataXML on assignment, and the converted text is what gets
        ''' serialized.
        ''' </summary>
        Public Property dtDeslig As String
            Get
                Return _dtDeslig
            End Get
            Set(value As String)
                _dtDeslig = DataXML(value)
            End Set
        End Property
        Public Property indPagtoAPI As String
        Private _dtProjFimAPI As String
        Public Property dtProjFimAPI As String
            Get
                Return _dtProjFimAPI
            End Get
            Set(value As String)
                _dtProjFimAPI = DataXML(value)
            End Set
        End Property
        ''' <summary>
        ''' By the serializer's naming convention, a Boolean named after a property plus "Specified"
        ''' decides whether that property is written, and XmlIgnore keeps the flag out of the XML.
        ''' While it is False, dtProjFimAPI is left out even if a date was assigned.
        ''' </summary>
        <XmlIgnore> Public Property dtProjFimAPISpecified As Boolean
        Public Property pensAlim As String
        ''' <summary>
        ''' A plain Decimal defaults to 0 and cannot be Nothing, so only setting
        ''' percAlimentSpecified to True makes the serializer emit it. Assigning a value alone
        ''' writes nothing.
        ''' </summary>
        Public Property percAliment As Decimal
        <XmlIgnore> Public Property percAlimentSpecified As Boolean
        ''' <summary>
        ''' vrAlim uses the same pairing and is written only while vrAlimSpecified is True.
        ''' </summary>
        Public Property vrAlim As Decimal
        <XmlIgnore> Public Property vrAlimSpecified As Boolean
        Public Property nrCertObito As String
        Public Property nrProcTrab As String
        Public Property indCumprParc As String
        ''' <summary>
        ''' XmlElement on an array writes one observacoes element per item directly under
        ''' infoDeslig, with no wrapping element. While the array is Nothing, no element appears.
        ''' </summary>
        <XmlElement("observacoes")> Public Property observacoes As EvtDesligInfoDesligObservacoes()
        ''' <summary>
        ''' sucessaoVinc, transfTit, verbasResc and quarentena are created here, while the two
        ''' arrays in this class start as Nothing until a form assigns them.
        ''' </summary>
        Public Property sucessaoVinc As New EvtDesligInfoDesligSucessaoVinc
        Public Property transfTit As New EvtDesligInfoDesligTransfTit
        Public Property verbasResc As New EvtDesligInfoDesligVerbasResc
        Public Property quarentena As New EvtDesligInfoDesligQuarentena
        ''' <summary>
        ''' Written the same way as observacoes: each item becomes a consigFGTS sibling element.
        ''' </summary>
        <XmlElement("consigFGTS")> Public Property consigFGTS As EvtDesligInfoDesligConsigFGTS()
    End Class

    Public Class EvtDesligInfoDesligObservacoes
        Public Property observacao As String
    End Class

    Public Class EvtDesligInfoDesligSucessaoVinc
        Public Property cnpjSucessora As String
    End Class

    Public Class EvtDesligInfoDesligTransfTit
        Public Property cpfSubstituto As String
        Private _dtNascto As String
        Public Property dtNascto As String
            Get
                Return _dtNascto
            End Get
            Set(value As String)
                _dtNascto = DataXML(value)
            End Set
        End Property
    End Class

    Public Class EvtDesligInfoDesligVerbasResc
        ''' <summary>
        ''' dmDev and procJudTrab each repeat as sibling elements inside verbasResc, one per array
        ''' item.
        ''' </summary>
        <XmlElement("dmDev")> Public Property dmDev As EvtDesligInfoDesligVerbasRescDmDev()
        <XmlElement("procJudTrab")> Public Property procJudTrab As EvtDesligInfoDesligVerbasRescProcJudTrab()
        Public Property infoMV As New EvtDesligInfoDesligVerbasRescInfoMV
        Public Property procCS As String
    End Class

    Public Class EvtDesligInfoDesligQuarentena
        Private _dtFimQuar As String
        Public Property dtFimQuar As String
            Get
                Return _dtFimQuar
            End Get
            Set(value As String)
                _dtFimQuar = DataXML(value)
            End Set
        End Property
    End Class

    Public Class EvtDesligInfoDesligConsigFGTS
        Public Property insConsig As String
        Public Property nrContr As String
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDev
        Public Property ideDmDev As String
        ''' <summary>
        ''' XmlArrayItem gives the array one wrapper element named infoPerApur, holding an
        ''' ideEstabLot child for each item. IsNullable:=False stops a Nothing entry from being
        ''' written as a nil element. This is unlike the flat XmlElement arrays elsewhere in this
        ''' file.
        ''' </summary>
        <XmlArrayItem("ideEstabLot", IsNullable:=False)> Public Property infoPerApur As EvtDesligInfoDesligVerbasRescDmDevIdeEstabLot()
        ''' <summary>
        ''' Same wrapper form: infoPerAnt holds one ideADC child per item.
        ''' </summary>
        <XmlArrayItem("ideADC", IsNullable:=False)> Public Property infoPerAnt As EvtDesligInfoDesligVerbasRescDmDevIdeADC()
    End Class

    Public Class EvtDesligInfoDesligVerbasRescProcJudTrab
        Public Property tpTrib As String
        Public Property nrProcJud As String
        Public Property codSusp As String
    End Class

    Public Class EvtDesligInfoDesligVerbasRescInfoMV
        Public Property indMV As String
        <XmlElement("remunOutrEmpr")> Public Property remunOutrEmpr As EvtDesligInfoDesligVerbasRescInfoMVRemunOutrEmpr()
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeEstabLot
        Public Property tpInsc As String
        Public Property nrInsc As String
        Public Property codLotacao As String
        Public Property infoAgNocivo As New EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo
        Public Property infoSimples As New EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSimples
        <XmlElement("detVerbas")> Public Property detVerbas As EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas()
        ''' <summary>
        ''' The wrapper is infoSaudeColet and each item is written as detOper, even though the item
        ''' class is named after infoSaudeColet.
        ''' </summary>
        <XmlArrayItem("detOper", IsNullable:=False)> Public Property infoSaudeColet As EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSaudeColet()
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeADC
        Private _dtAcConv As String
        ''' <summary>
        ''' dtAcConv and dtEfAcConv go through DataXML. compAcConv is stored as given, with no
        ''' conversion.
        ''' </summary>
        Public Property dtAcConv As String
            Get
                Return _dtAcConv
            End Get
            Set(value As String)
                _dtAcConv = DataXML(value)
            End Set
        End Property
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
        Public Property dsc As String
        ''' <summary>
        ''' Each idePeriodo item repeats under ideADC, and each carries its own perRef and
        ''' ideEstabLot list.
        ''' </summary>
        <XmlElement("idePeriodo")> Public Property idePeriodo As EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo()
    End Class

    Public Class EvtDesligInfoDesligVerbasRescInfoMVRemunOutrEmpr
        Public Property tpInsc As String
        Public Property nrInsc As String
        Public Property codCateg As String
        ''' <summary>
        ''' vlrRemunOE is a nullable Decimal with no Specified flag, so Nothing rather than 0 marks
        ''' it as not set.
        ''' </summary>
        Public Property vlrRemunOE As Decimal?
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo
        Public Property grauExp As String
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSimples
        Public Property indSimples As String
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas
        Public Property codRubr As String
        Public Property ideTabRubr As String
        ''' <summary>
        ''' qtdRubr, fatorRubr and vrUnit each pair with a Specified flag. A rubric that sets only
        ''' vrRubr emits none of the three, because all three flags default to False.
        ''' </summary>
        Public Property qtdRubr As Decimal
        <XmlIgnore> Public Property qtdRubrSpecified As Boolean
        Public Property fatorRubr As Decimal
        <XmlIgnore> Public Property fatorRubrSpecified As Boolean
        Public Property vrUnit As Decimal
        <XmlIgnore> Public Property vrUnitSpecified As Boolean
        Public Property vrRubr As Double? ' the form gives it a Double or Empty
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSaudeColet
        Public Property cnpjOper As String
        Public Property regANS As String
        Public Property vrPgTit As Decimal?
        ''' <summary>
        ''' detPlano repeats as sibling elements inside each detOper item.
        ''' </summary>
        <XmlElement("detPlano")> Public Property detPlano As EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSaudeColetDetPlano()
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo
        Public Property perRef As String
        <XmlElement("ideEstabLot")> Public Property ideEstabLot As EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot()
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSaudeColetDetPlano
        Public Property tpDep As String
        Public Property cpfDep As String
        Public Property nmDep As String
        Private _dtNascto As String
        ''' <summary>
        ''' A dependant's birth date is converted through DataXML when it is assigned.
        ''' </summary>
        Public Property dtNascto As String
            Get
                Return _dtNascto
            End Get
            Set(value As String)
                _dtNascto = DataXML(value)
            End Set
        End Property
        ''' <summary>
        ''' Like vrPgTit on the operator, vlrPgDep uses Nothing, not a flag, to mean no value.
        ''' </summary>
        Public Property vlrPgDep As Decimal?
    End Class

    ''' <summary>
    ''' This class has the same fields as the ideEstabLot under infoPerApur, but in a different
    ''' order. Here detVerbas comes before infoAgNocivo and infoSimples, while there it follows
    ''' them, so the two write their children in different orders. This one also has no
    ''' infoSaudeColet.
    ''' </summary>
    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot
        Public Property tpInsc As String
        Public Property nrInsc As String
        Public Property codLotacao As String
        <XmlElement("detVerbas")> Public Property detVerbas As EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotDetVerbas()
        Public Property infoAgNocivo As New EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoAgNocivo
        Public Property infoSimples As New EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoSimples
    End Class

    ''' <summary>
    ''' Matches the detVerbas class under infoPerApur field for field, including the Specified
    ''' flags. It is a separate type, so a change to one is not seen by the other.
    ''' </summary>
    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotDetVerbas
        Public Property codRubr As String
        Public Property ideTabRubr As String
        Public Property qtdRubr As Decimal
        <XmlIgnore> Public Property qtdRubrSpecified As Boolean
        Public Property fatorRubr As Decimal
        <XmlIgnore> Public Property fatorRubrSpecified As Boolean
        Public Property vrUnit As Decimal
        <XmlIgnore> Public Property vrUnitSpecified As Boolean
        Public Property vrRubr As Double?
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoAgNocivo
        Public Property grauExp As String
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoSimples
        Public Property indSimples As String
    End Class

End Namespace
