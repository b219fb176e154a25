' S-2220 Monitoramento da Saúde do Trabalhador (evtMonit), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtMonit

    ''' <summary>
    ''' evtMonit and, below it, ideEvento, ideEmpregador, ideVinculo and aso are all created on
    ''' construction, so a new instance already has the full group tree.
    ''' </summary>
    Public Class eSocial
        Public Property evtMonit As New EvtMonit
    End Class

    Public Class EvtMonit
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtMonitIdeEvento
        Public Property ideEmpregador As New EvtMonitIdeEmpregador
        Public Property ideVinculo As New EvtMonitIdeVinculo
        Public Property aso As New EvtMonitAso
    End Class

    Public Class EvtMonitIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtMonitIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtMonitIdeVinculo
        Public Property cpfTrab As String
        Public Property nisTrab As String
        Public Property matricula As String
    End Class

    Public Class EvtMonitAso
        ''' <summary>
        ''' The setter stores DataXML's result rather than the raw value, so code that reads dtASO
        ''' after setting it sees the converted text.
        ''' </summary>
        Private _dtASO As String
        Public Property dtASO As String
            Get
                Return _dtASO
            End Get
            Set(value As String)
                _dtASO = DataXML(value)
            End Set
        End Property
        Public Property tpASO As String
        Public Property resAso As String
        ''' <summary>
        ''' Each array item is written as a sibling exame element directly inside aso. Declaration
        ''' order puts these exams before ideServSaude.
        ''' </summary>
        <XmlElement("exame")> Public Property exame As EvtMonitAsoExame()
        Public Property ideServSaude As New EvtMonitAsoIdeServSaude
    End Class

    Public Class EvtMonitAsoExame
        Private _dtExm As String
        Public Property dtExm As String
            Get
                Return _dtExm
            End Get
            Set(value As String)
                _dtExm = DataXML(value)
            End Set
        End Property
        Public Property procRealizado As String
        Public Property obsProc As String
        Public Property interprExm As String
        Public Property ordExame As String
        ''' <summary>
        ''' Both monitoring dates in an exam go through DataXML the same way dtExm does, each with
        ''' its own backing field.
        ''' </summary>
        Private _dtIniMonit As String
        Public Property dtIniMonit As String
            Get
                Return _dtIniMonit
            End Get
            Set(value As String)
                _dtIniMonit = DataXML(value)
            End Set
        End Property
        Private _dtFimMonit As String
        Public Property dtFimMonit As String
            Get
                Return _dtFimMonit
            End Get
            Set(value As String)
                _dtFimMonit = DataXML(value)
            End Set
        End Property
        Public Property indResult As String
        ''' <summary>
        ''' respMonit is created with each exam, so every exame item carries its own responsible
        ''' group rather than sharing one.
        ''' </summary>
        Public Property respMonit As New EvtMonitAsoExameRespMonit
    End Class

    Public Class EvtMonitAsoIdeServSaude
        Public Property codCNES As String
        Public Property frmCtt As String
        Public Property email As String
        ''' <summary>
        ''' medico and its crm group are created up front, so callers can set medico.crm.nrCRM
        ''' directly without a Nothing check.
        ''' </summary>
        Public Property medico As New EvtMonitAsoIdeServSaudeMedico
    End Class

    Public Class EvtMonitAsoExameRespMonit
        Public Property nisResp As String
        Public Property nrConsClasse As String
        Public Property ufConsClasse As String
    End Class

    Public Class EvtMonitAsoIdeServSaudeMedico
        Public Property nmMed As String
        Public Property crm As New EvtMonitAsoIdeServSaudeMedicoCrm
    End Class

    Public Class EvtMonitAsoIdeServSaudeMedicoCrm
        Public Property nrCRM As String
        Public Property ufCRM As String
    End Class

End Namespace
