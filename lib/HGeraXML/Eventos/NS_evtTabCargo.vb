' S-1030 Tabela de Cargos (evtTabCargo), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtTabCargo

    ''' <summary>
    ''' Models the S-1030 event as an object tree that XmlSerializer turns into XML. eSocial is the
    ''' root element, evtTabCargo carries the Id attribute and three groups, and infoCargo holds one
    ''' of inclusao, alteracao or exclusao. Every nested group is built by its property initializer,
    ''' so a caller can assign a field such as evtTabCargo.ideEvento.tpAmb without creating the
    ''' parents first. The inclusao and alteracao branches use separate types with the same shape,
    ''' so a field added to one must also be added to its twin, or it appears in only one branch.
    ''' </summary>
    Public Class eSocial
        Public Property evtTabCargo As New EvtTabCargo
    End Class

    Public Class EvtTabCargo
        ''' <summary>
        ''' Written as an attribute of the evtTabCargo element, not as a child element.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtTabCargoIdeEvento
        Public Property ideEmpregador As New EvtTabCargoIdeEmpregador
        Public Property infoCargo As New EvtTabCargoInfoCargo
    End Class

    Public Class EvtTabCargoIdeEvento
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtTabCargoIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtTabCargoInfoCargo
        ''' <summary>
        ''' XmlSerializer picks the element name from the runtime type of Item, so an
        ''' EvtTabCargoInfoCargoAlteracao instance comes out as alteracao. Assigning an object of
        ''' any type not listed here makes serialization throw, and leaving Item as Nothing writes
        ''' no operation element.
        ''' </summary>
        <XmlElement("inclusao", GetType(EvtTabCargoInfoCargoInclusao)),
         XmlElement("alteracao", GetType(EvtTabCargoInfoCargoAlteracao)),
         XmlElement("exclusao", GetType(EvtTabCargoInfoCargoExclusao))>
        Public Property Item As Object
    End Class

    Public Class EvtTabCargoInfoCargoInclusao
        Public Property ideCargo As New EvtTabCargoInfoCargoInclusaoIdeCargo
        Public Property dadosCargo As New EvtTabCargoInfoCargoInclusaoDadosCargo
    End Class

    Public Class EvtTabCargoInfoCargoAlteracao
        Public Property ideCargo As New EvtTabCargoInfoCargoAlteracaoIdeCargo
        Public Property dadosCargo As New EvtTabCargoInfoCargoAlteracaoDadosCargo
        ''' <summary>
        ''' Only the alteracao branch has novaValidade. It is created here like every other group,
        ''' so an alteration that keeps its validity still holds an empty object.
        ''' </summary>
        Public Property novaValidade As New EvtTabCargoInfoCargoAlteracaoNovaValidade
    End Class

    Public Class EvtTabCargoInfoCargoExclusao
        ''' <summary>
        ''' An exclusion carries only the identification key and validity, with no data group to
        ''' fill.
        ''' </summary>
        Public Property ideCargo As New EvtTabCargoInfoCargoExclusaoIdeCargo
    End Class

    Public Class EvtTabCargoInfoCargoInclusaoIdeCargo
        Public Property codCargo As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabCargoInfoCargoInclusaoDadosCargo
        Public Property nmCargo As String
        Public Property codCBO As String
        ''' <summary>
        ''' Created eagerly, so cargoPublico and its leiCargo child exist even for a role where the
        ''' caller never touches them.
        ''' </summary>
        Public Property cargoPublico As New EvtTabCargoInfoCargoInclusaoDadosCargoCargoPublico
    End Class

    Public Class EvtTabCargoInfoCargoAlteracaoIdeCargo
        Public Property codCargo As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabCargoInfoCargoAlteracaoDadosCargo
        Public Property nmCargo As String
        Public Property codCBO As String
        Public Property cargoPublico As New EvtTabCargoInfoCargoAlteracaoDadosCargoCargoPublico
    End Class

    Public Class EvtTabCargoInfoCargoAlteracaoNovaValidade
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabCargoInfoCargoExclusaoIdeCargo
        Public Property codCargo As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabCargoInfoCargoInclusaoDadosCargoCargoPublico
        Public Property acumCargo As String
        Public Property contagemEsp As String
        Public Property dedicExcl As String
        Public Property leiCargo As New EvtTabCargoInfoCargoInclusaoDadosCargoCargoPublicoLeiCargo
    End Class

    Public Class EvtTabCargoInfoCargoAlteracaoDadosCargoCargoPublico
        Public Property acumCargo As String
        Public Property contagemEsp As String
        Public Property dedicExcl As String
        Public Property leiCargo As New EvtTabCargoInfoCargoAlteracaoDadosCargoCargoPublicoLeiCargo
    End Class

    Public Class EvtTabCargoInfoCargoInclusaoDadosCargoCargoPublicoLeiCargo
        Public Property nrLei As String
        Private _dtLei As String
        Public Property dtLei As String
            Get
                Return _dtLei
            End Get
            Set(value As String)
                ' Stores what DataXML returns rather than the raw input, so reading dtLei back can
                ' give a different string from the one assigned.
                _dtLei = DataXML(value)
            End Set
        End Property
        Public Property sitCargo As String
    End Class

    Public Class EvtTabCargoInfoCargoAlteracaoDadosCargoCargoPublicoLeiCargo
        Public Property nrLei As String
        Private _dtLei As String
        Public Property dtLei As String
            Get
                Return _dtLei
            End Get
            Set(value As String)
                ' Same conversion as the inclusao twin above. The two setters must stay in step,
                ' or the same date would be written differently in the two branches.
                _dtLei = DataXML(value)
            End Set
        End Property
        Public Property sitCargo As String
    End Class

End Namespace
