' S-2399 Trabalhador Sem Vínculo - Término (evtTSVTermino), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtTSVTermino

    ''' <summary>
    ''' Root wrapper for the S-2399 document. Its single child, evtTSVTermino, is created together
    ''' with it.
    ''' </summary>
    Public Class eSocial
        Public Property evtTSVTermino As New EvtTSVTermino
    End Class

    Public Class EvtTSVTermino
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtTSVTerminoIdeEvento
        Public Property ideEmpregador As New EvtTSVTerminoIdeEmpregador
        Public Property ideTrabSemVinculo As New EvtTSVTerminoIdeTrabSemVinculo
        Public Property infoTSVTermino As New EvtTSVTerminoInfoTSVTermino
    End Class

    Public Class EvtTSVTerminoIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtTSVTerminoIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtTSVTerminoIdeTrabSemVinculo
        Public Property cpfTrab As String
        Public Property nisTrab As String
        Public Property codCateg As String
    End Class

    ''' <summary>
    ''' dtTerm is converted on assignment. verbasResc and quarentena are created with the object;
    ''' mtvDesligTSV is a plain string.
    ''' </summary>
    Public Class EvtTSVTerminoInfoTSVTermino
        Private _dtTerm As String
        Public Property dtTerm As String
            Get
                Return _dtTerm
            End Get
            Set(value As String)
                _dtTerm = DataXML(value)
            End Set
        End Property
        Public Property mtvDesligTSV As String
        Public Property verbasResc As New EvtTSVTerminoInfoTSVTerminoVerbasResc
        Public Property quarentena As New EvtTSVTerminoInfoTSVTerminoQuarentena
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoVerbasResc
        ''' <summary>
        ''' procJudTrab and dmDev are arrays written as repeated sibling elements with no wrapper.
        ''' infoMV sits between them as a single pre-created group. An array left Nothing writes no
        ''' elements.
        ''' </summary>
        <XmlElement("procJudTrab")> Public Property procJudTrab As EvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab()
        Public Property infoMV As New EvtTSVTerminoInfoTSVTerminoVerbasRescInfoMV
        <XmlElement("dmDev")> Public Property dmDev As EvtTSVTerminoInfoTSVTerminoVerbasRescDmDev()
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoQuarentena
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

    Public Class EvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab
        Public Property tpTrib As String
        Public Property nrProcJud As String
        Public Property codSusp As String
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoVerbasRescInfoMV
        Public Property indMV As String
        ''' <summary>
        ''' remunOutrEmpr repeats directly under infoMV in the same unwrapped way. Each entry's
        ''' vlrRemunOE is Decimal?, so Nothing stays distinct from 0.
        ''' </summary>
        <XmlElement("remunOutrEmpr")> Public Property remunOutrEmpr As EvtTSVTerminoInfoTSVTerminoVerbasRescInfoMVRemunOutrEmpr()
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoVerbasRescDmDev
        Public Property ideDmDev As String
        ''' <summary>
        ''' Each dmDev holds its own ideEstabLot list, and each establishment in turn holds its own
        ''' detVerbas list, giving three levels of repetition.
        ''' </summary>
        <XmlElement("ideEstabLot")> Public Property ideEstabLot As EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot()
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoVerbasRescInfoMVRemunOutrEmpr
        Public Property tpInsc As String
        Public Property nrInsc As String
        Public Property codCateg As String
        Public Property vlrRemunOE As Decimal?
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot
        Public Property tpInsc As String
        Public Property nrInsc As String
        Public Property codLotacao As String
        <XmlElement("detVerbas")> Public Property detVerbas As EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas()
        Public Property infoAgNocivo As New EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoAgNocivo
        Public Property infoSimples As New EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSimples
        ''' <summary>
        ''' XmlArrayItem without XmlElement makes infoSaudeColet a wrapper element named
        ''' infoSaudeColet, with one detOper child per array entry. Unlike the arrays above, these
        ''' entries are nested inside a container.
        ''' </summary>
        <XmlArrayItem("detOper", IsNullable:=False)> Public Property infoSaudeColet As EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSaudeColet()
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas
        Public Property codRubr As String
        Public Property ideTabRubr As String
        ''' <summary>
        ''' XmlSerializer writes qtdRubr only when qtdRubrSpecified is True. The flag itself is
        ''' XmlIgnore and never appears in the output. Setting qtdRubr = 2 while leaving the flag
        ''' False produces no qtdRubr element.
        ''' </summary>
        Public Property qtdRubr As Decimal
        <XmlIgnore> Public Property qtdRubrSpecified As Boolean
        ''' <summary>
        ''' fatorRubr and vrUnit follow the same Specified rule, so both the value and its flag must
        ''' be set. A value of 0 with its flag True is written as 0.
        ''' </summary>
        Public Property fatorRubr As Decimal
        <XmlIgnore> Public Property fatorRubrSpecified As Boolean
        Public Property vrUnit As Decimal
        <XmlIgnore> Public Property vrUnitSpecified As Boolean
        ''' <summary>
        ''' vrRubr uses Decimal? instead of a Specified flag, so whether it has a value is carried
        ''' by Nothing versus a number, not by a separate Boolean.
        ''' </summary>
        Public Property vrRubr As Decimal?
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoAgNocivo
        Public Property grauExp As String
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSimples
        Public Property indSimples As String
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSaudeColet
        Public Property cnpjOper As String
        Public Property regANS As String
        Public Property vrPgTit As Decimal?
        <XmlElement("detPlano")> Public Property detPlano As EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSaudeColetDetPlano()
    End Class

    ''' <summary>
    ''' Each detPlano describes one dependent under its detOper entry. Its dtNascto is converted
    ''' through DataXML on assignment, and vlrPgDep is Decimal?.
    ''' </summary>
    Public Class EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSaudeColetDetPlano
        Public Property cpfDep As String
        Public Property tpDep As String
        Public Property nmDep As String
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

End Namespace
