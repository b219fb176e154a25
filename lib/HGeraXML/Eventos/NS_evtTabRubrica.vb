' S-1010 Tabela de Rubricas (evtTabRubrica), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtTabRubrica

    ''' <summary>
    ''' GerarArquivo looks this property name up in its Eventos table, which gives the S1010 file
    ''' prefix and the namespace .../evt/evtTabRubrica/v02_04_02. Under another name, GerarArquivo
    ''' returns hErroObjeto.
    ''' </summary>
    Public Class eSocial
        Public Property evtTabRubrica As New EvtTabRubrica
    End Class

    Public Class EvtTabRubrica
        ''' <summary>
        ''' Must be filled, or GerarArquivo returns hErroId. It names the file S1010_&lt;Id&gt;.xml,
        ''' and the signer references it as "#&lt;Id&gt;".
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        ''' <summary>
        ''' Groups are created with New so callers can set fields directly. Fields left Nothing are
        ''' not written, and an element left with no attributes and no children is then pruned.
        ''' </summary>
        Public Property ideEvento As New EvtTabRubricaIdeEvento
        Public Property ideEmpregador As New EvtTabRubricaIdeEmpregador
        Public Property infoRubrica As New EvtTabRubricaInfoRubrica
    End Class

    Public Class EvtTabRubricaIdeEvento
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtTabRubricaIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtTabRubricaInfoRubrica
        ''' <summary>
        ''' The runtime type of Item picks the element name, so an EvtTabRubricaInfoRubricaInclusao
        ''' object is written as &lt;inclusao&gt;. Nothing writes no operation element. Any other
        ''' type makes the serializer throw, which GerarArquivo returns as hErroGravacao.
        ''' </summary>
        <XmlElement("inclusao", GetType(EvtTabRubricaInfoRubricaInclusao)),
         XmlElement("alteracao", GetType(EvtTabRubricaInfoRubricaAlteracao)),
         XmlElement("exclusao", GetType(EvtTabRubricaInfoRubricaExclusao))>
        Public Property Item As Object
    End Class

    Public Class EvtTabRubricaInfoRubricaInclusao
        Public Property ideRubrica As New EvtTabRubricaInfoRubricaInclusaoIdeRubrica
        Public Property dadosRubrica As New TDadosRubrica
    End Class

    Public Class EvtTabRubricaInfoRubricaAlteracao
        Public Property ideRubrica As New EvtTabRubricaInfoRubricaAlteracaoIdeRubrica
        Public Property dadosRubrica As New TDadosRubrica
        ''' <summary>
        ''' This group exists even for a plain change. If iniValid and fimValid stay Nothing, the
        ''' empty novaValidade element is pruned.
        ''' </summary>
        Public Property novaValidade As New EvtTabRubricaInfoRubricaAlteracaoNovaValidade
    End Class

    Public Class EvtTabRubricaInfoRubricaExclusao
        Public Property ideRubrica As New EvtTabRubricaInfoRubricaExclusaoIdeRubrica
    End Class

    Public Class EvtTabRubricaInfoRubricaInclusaoIdeRubrica
        Public Property codRubr As String
        Public Property ideTabRubr As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    ''' <summary>
    ''' Inclusao and alteracao both use this class, so a field added here appears in both
    ''' operations.
    ''' </summary>
    Public Class TDadosRubrica
        Public Property dscRubr As String
        Public Property natRubr As String
        Public Property tpRubr As String
        Public Property codIncCP As String
        Public Property codIncIRRF As String
        Public Property codIncFGTS As String
        Public Property codIncSIND As String
        Public Property observacao As String
        ''' <summary>
        ''' Each array item becomes one ideProcessoCP element directly under dadosRubrica, with no
        ''' wrapping element. Nothing or an empty array writes none, and the three arrays below work
        ''' the same way.
        ''' </summary>
        <XmlElement("ideProcessoCP")> Public Property ideProcessoCP As TDadosRubricaIdeProcessoCP()
        <XmlElement("ideProcessoIRRF")> Public Property ideProcessoIRRF As TDadosRubricaIdeProcessoIRRF()
        <XmlElement("ideProcessoFGTS")> Public Property ideProcessoFGTS As TDadosRubricaIdeProcessoFGTS()
        <XmlElement("ideProcessoSIND")> Public Property ideProcessoSIND As TDadosRubricaIdeProcessoSIND()
    End Class

    Public Class EvtTabRubricaInfoRubricaAlteracaoIdeRubrica
        Public Property codRubr As String
        Public Property ideTabRubr As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabRubricaInfoRubricaAlteracaoNovaValidade
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabRubricaInfoRubricaExclusaoIdeRubrica
        Public Property codRubr As String
        Public Property ideTabRubr As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class TDadosRubricaIdeProcessoCP
        Public Property tpProc As String
        Public Property nrProc As String
        Public Property extDecisao As String
        Public Property codSusp As String
    End Class

    Public Class TDadosRubricaIdeProcessoIRRF
        Public Property nrProc As String
        Public Property codSusp As String
    End Class

    Public Class TDadosRubricaIdeProcessoFGTS
        Public Property nrProc As String
    End Class

    Public Class TDadosRubricaIdeProcessoSIND
        Public Property nrProc As String
    End Class

End Namespace
