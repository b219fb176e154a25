' S-1080 Tabela de Operadores Portuários (evtTabOperPort), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtTabOperPort

    ''' <summary>
    ''' Models the S-1080 event for XmlSerializer. eSocial wraps evtTabOperPort, which carries the
    ''' Id attribute and infoOperPortuario, whose Item is the inclusao, alteracao or exclusao
    ''' object. Each operation is identified by cnpjOpPortuario plus a validity period. The rates in
    ''' the data groups are nullable value types, not Decimal fields with Specified flags.
    ''' </summary>
    Public Class eSocial
        Public Property evtTabOperPort As New EvtTabOperPort
    End Class

    Public Class EvtTabOperPort
        ''' <summary>
        ''' Written as an attribute of evtTabOperPort.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtTabOperPortIdeEvento
        Public Property ideEmpregador As New EvtTabOperPortIdeEmpregador
        Public Property infoOperPortuario As New EvtTabOperPortInfoOperPortuario
    End Class

    Public Class EvtTabOperPortIdeEvento
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtTabOperPortIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtTabOperPortInfoOperPortuario
        ''' <summary>
        ''' The runtime type of Item decides the element name. A type outside this list makes
        ''' serialization throw.
        ''' </summary>
        <XmlElement("inclusao", GetType(EvtTabOperPortInfoOperPortuarioInclusao)),
         XmlElement("alteracao", GetType(EvtTabOperPortInfoOperPortuarioAlteracao)),
         XmlElement("exclusao", GetType(EvtTabOperPortInfoOperPortuarioExclusao))>
        Public Property Item As Object
    End Class

    Public Class EvtTabOperPortInfoOperPortuarioInclusao
        Public Property ideOperPortuario As New EvtTabOperPortInfoOperPortuarioInclusaoIdeOperPortuario
        Public Property dadosOperPortuario As New EvtTabOperPortInfoOperPortuarioInclusaoDadosOperPortuario
    End Class

    Public Class EvtTabOperPortInfoOperPortuarioAlteracao
        Public Property ideOperPortuario As New EvtTabOperPortInfoOperPortuarioAlteracaoIdeOperPortuario
        Public Property dadosOperPortuario As New EvtTabOperPortInfoOperPortuarioAlteracaoDadosOperPortuario
        ''' <summary>
        ''' Present only in the alteration branch. It is created empty and left so when the validity
        ''' period does not change.
        ''' </summary>
        Public Property novaValidade As New EvtTabOperPortInfoOperPortuarioAlteracaoNovaValidade
    End Class

    Public Class EvtTabOperPortInfoOperPortuarioExclusao
        ''' <summary>
        ''' An exclusion carries only the operator key and validity.
        ''' </summary>
        Public Property ideOperPortuario As New EvtTabOperPortInfoOperPortuarioExclusaoIdeOperPortuario
    End Class

    Public Class EvtTabOperPortInfoOperPortuarioInclusaoIdeOperPortuario
        ''' <summary>
        ''' cnpjOpPortuario is the key in all three branches, each with its own identification type
        ''' of the same shape.
        ''' </summary>
        Public Property cnpjOpPortuario As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabOperPortInfoOperPortuarioInclusaoDadosOperPortuario
        ''' <summary>
        ''' All three rates are nullable, so Nothing marks a value as absent without a companion
        ''' Specified property.
        ''' </summary>
        Public Property aliqRat As Integer?
        Public Property fap As Decimal?
        Public Property aliqRatAjust As Decimal?
    End Class

    Public Class EvtTabOperPortInfoOperPortuarioAlteracaoIdeOperPortuario
        Public Property cnpjOpPortuario As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabOperPortInfoOperPortuarioAlteracaoDadosOperPortuario
        ''' <summary>
        ''' Same nullable rates as the inclusao data group. Keep the two types matching.
        ''' </summary>
        Public Property aliqRat As Integer?
        Public Property fap As Decimal?
        Public Property aliqRatAjust As Decimal?
    End Class

    Public Class EvtTabOperPortInfoOperPortuarioAlteracaoNovaValidade
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabOperPortInfoOperPortuarioExclusaoIdeOperPortuario
        Public Property cnpjOpPortuario As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

End Namespace
