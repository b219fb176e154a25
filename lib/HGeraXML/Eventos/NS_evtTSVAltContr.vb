' S-2306 Trabalhador Sem Vínculo de Emprego - Alteração Contratual (evtTSVAltContr), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtTSVAltContr

    ''' <summary>
    ''' Root wrapper. XmlSerializer names the document element after this class. Its single child is
    ''' created with the object, so callers can fill evtTSVAltContr directly without a null check.
    ''' </summary>
    Public Class eSocial
        Public Property evtTSVAltContr As New EvtTSVAltContr
    End Class

    Public Class EvtTSVAltContr
        ''' <summary>
        ''' XmlAttribute puts Id on the evtTSVAltContr start tag as an attribute rather than a child
        ''' element. The remaining members become child elements in the order they are declared.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtTSVAltContrIdeEvento
        Public Property ideEmpregador As New EvtTSVAltContrIdeEmpregador
        Public Property ideTrabSemVinculo As New EvtTSVAltContrIdeTrabSemVinculo
        Public Property infoTSVAlteracao As New EvtTSVAltContrInfoTSVAlteracao
    End Class

    Public Class EvtTSVAltContrIdeEvento
        Public Property indRetif As String
        Public Property nrRecibo As String
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtTSVAltContrIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtTSVAltContrIdeTrabSemVinculo
        Public Property cpfTrab As String
        Public Property nisTrab As String
        Public Property codCateg As String
    End Class

    ''' <summary>
    ''' dtAlteracao is not an auto-property. Its setter passes the incoming text to DataXML and
    ''' stores the result, so reading the property returns the converted value, not the string that
    ''' was assigned.
    ''' </summary>
    Public Class EvtTSVAltContrInfoTSVAlteracao
        Private _dtAlteracao As String
        Public Property dtAlteracao As String
            Get
                Return _dtAlteracao
            End Get
            Set(value As String)
                _dtAlteracao = DataXML(value)
            End Set
        End Property
        Public Property natAtividade As String
        ''' <summary>
        ''' infoComplementares and its three subgroups are instantiated up front, so form code can
        ''' set remuneracao.vrSalFx in one chained assignment without creating the parents first.
        ''' </summary>
        Public Property infoComplementares As New EvtTSVAltContrInfoTSVAlteracaoInfoComplementares
    End Class

    Public Class EvtTSVAltContrInfoTSVAlteracaoInfoComplementares
        Public Property cargoFuncao As New EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao
        Public Property remuneracao As New EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresRemuneracao
        Public Property infoEstagiario As New EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario
    End Class

    Public Class EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao
        Public Property codCargo As String
        Public Property codFuncao As String
    End Class

    Public Class EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresRemuneracao
        ''' <summary>
        ''' Decimal? lets an unfilled salary stay Nothing, which remains distinct from an amount of
        ''' 0.
        ''' </summary>
        Public Property vrSalFx As Decimal?
        Public Property undSalFixo As String
        Public Property dscSalVar As String
    End Class

    ''' <summary>
    ''' dtPrevTerm is converted through DataXML on assignment, like dtAlteracao. The three nested
    ''' groups below start as empty instances.
    ''' </summary>
    Public Class EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario
        Public Property natEstagio As String
        Public Property nivEstagio As String
        Public Property areaAtuacao As String
        Public Property nrApol As String
        Public Property vlrBolsa As Decimal?
        Private _dtPrevTerm As String
        Public Property dtPrevTerm As String
            Get
                Return _dtPrevTerm
            End Get
            Set(value As String)
                _dtPrevTerm = DataXML(value)
            End Set
        End Property
        Public Property instEnsino As New EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino
        Public Property ageIntegracao As New EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao
        Public Property supervisorEstagio As New EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio
    End Class

    Public Class EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino
        Public Property cnpjInstEnsino As String
        Public Property nmRazao As String
        Public Property dscLograd As String
        Public Property nrLograd As String
        Public Property bairro As String
        Public Property cep As String
        Public Property codMunic As String
        Public Property uf As String
    End Class

    ''' <summary>
    ''' AgeIntegracao matches InstEnsino field for field, except that its CNPJ element is
    ''' cnpjAgntInteg. The two are separate types, so an instance of one cannot be assigned to the
    ''' other.
    ''' </summary>
    Public Class EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao
        Public Property cnpjAgntInteg As String
        Public Property nmRazao As String
        Public Property dscLograd As String
        Public Property nrLograd As String
        Public Property bairro As String
        Public Property cep As String
        Public Property codMunic As String
        Public Property uf As String
    End Class

    Public Class EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio
        Public Property cpfSupervisor As String
        Public Property nmSuperv As String
    End Class

End Namespace
