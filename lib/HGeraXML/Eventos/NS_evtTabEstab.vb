' S-1005 Tabela de Estabelecimentos (evtTabEstab), layout 2.4.02: only the groups and fields that the forms fill.
' Element names are the property names; a group left empty is not written (see ClsGeraXML).

Namespace HGeraXML.NS_evtTabEstab

    ''' <summary>
    ''' Models the S-1005 event for XmlSerializer: eSocial, then evtTabEstab with its Id attribute,
    ''' then infoEstab, whose Item is an inclusao, alteracao or exclusao object. Inclusion and
    ''' alteration share one TDadosEstab type, so any change to it or its children reaches both
    ''' branches. In aliqGilrat, the two Decimal fields are paired with XmlIgnore Specified flags
    ''' that decide whether they are written, while aliqRat uses a nullable Integer instead.
    ''' infoEntEduc is a repeated element, not a wrapped list.
    ''' </summary>
    Public Class eSocial
        Public Property evtTabEstab As New EvtTabEstab
    End Class

    Public Class EvtTabEstab
        ''' <summary>
        ''' Written as an XML attribute of evtTabEstab.
        ''' </summary>
        <XmlAttribute> Public Property Id As String
        Public Property ideEvento As New EvtTabEstabIdeEvento
        Public Property ideEmpregador As New EvtTabEstabIdeEmpregador
        Public Property infoEstab As New EvtTabEstabInfoEstab
    End Class

    Public Class EvtTabEstabIdeEvento
        Public Property tpAmb As String
        Public Property procEmi As String
        Public Property verProc As String
    End Class

    Public Class EvtTabEstabIdeEmpregador
        Public Property tpInsc As String
        Public Property nrInsc As String
    End Class

    Public Class EvtTabEstabInfoEstab
        ''' <summary>
        ''' The element name comes from the runtime type of Item. A type not in this list makes
        ''' serialization throw.
        ''' </summary>
        <XmlElement("inclusao", GetType(EvtTabEstabInfoEstabInclusao)),
         XmlElement("alteracao", GetType(EvtTabEstabInfoEstabAlteracao)),
         XmlElement("exclusao", GetType(EvtTabEstabInfoEstabExclusao))>
        Public Property Item As Object
    End Class

    Public Class EvtTabEstabInfoEstabInclusao
        Public Property ideEstab As New EvtTabEstabInfoEstabInclusaoIdeEstab
        ''' <summary>
        ''' The same TDadosEstab type used by the alteracao branch below, so editing it changes
        ''' both.
        ''' </summary>
        Public Property dadosEstab As New TDadosEstab
    End Class

    Public Class EvtTabEstabInfoEstabAlteracao
        Public Property ideEstab As New EvtTabEstabInfoEstabAlteracaoIdeEstab
        Public Property dadosEstab As New TDadosEstab
        Public Property novaValidade As New EvtTabEstabInfoEstabAlteracaoNovaValidade
    End Class

    Public Class EvtTabEstabInfoEstabExclusao
        Public Property ideEstab As New EvtTabEstabInfoEstabExclusaoIdeEstab
    End Class

    Public Class EvtTabEstabInfoEstabInclusaoIdeEstab
        ''' <summary>
        ''' This tpInsc and nrInsc pair identifies the establishment and is separate from the
        ''' employer's pair in ideEmpregador.
        ''' </summary>
        Public Property tpInsc As String
        Public Property nrInsc As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class TDadosEstab
        Public Property cnaePrep As String
        Public Property aliqGilrat As New TDadosEstabAliqGilrat
        Public Property infoCaepf As New TDadosEstabInfoCaepf
        Public Property infoObra As New TDadosEstabInfoObra
        Public Property infoTrab As New TDadosEstabInfoTrab
    End Class

    Public Class EvtTabEstabInfoEstabAlteracaoIdeEstab
        Public Property tpInsc As String
        Public Property nrInsc As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabEstabInfoEstabAlteracaoNovaValidade
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class EvtTabEstabInfoEstabExclusaoIdeEstab
        Public Property tpInsc As String
        Public Property nrInsc As String
        Public Property iniValid As String
        Public Property fimValid As String
    End Class

    Public Class TDadosEstabAliqGilrat
        ''' <summary>
        ''' Nullable, so it can be left without a value without needing a Specified flag like the
        ''' Decimal fields below.
        ''' </summary>
        Public Property aliqRat As Integer?
        Public Property fap As Decimal
        ''' <summary>
        ''' fap is a non-nullable Decimal that defaults to 0, so XmlSerializer writes it only when
        ''' fapSpecified is True. For example, fap = 1.5 with fapSpecified left False produces no
        ''' fap element.
        ''' </summary>
        <XmlIgnore> Public Property fapSpecified As Boolean
        Public Property aliqRatAjust As Decimal
        ''' <summary>
        ''' The same rule applies to aliqRatAjust: set aliqRatAjustSpecified to True, or the value
        ''' is dropped from the output.
        ''' </summary>
        <XmlIgnore> Public Property aliqRatAjustSpecified As Boolean
        Public Property procAdmJudRat As New TDadosEstabAliqGilratProcAdmJudRat
        Public Property procAdmJudFap As New TDadosEstabAliqGilratProcAdmJudFap
    End Class

    Public Class TDadosEstabInfoCaepf
        Public Property tpCaepf As String
    End Class

    Public Class TDadosEstabInfoObra
        Public Property indSubstPatrObra As String
    End Class

    Public Class TDadosEstabInfoTrab
        Public Property regPt As String
        ''' <summary>
        ''' infoApr and infoPCD are created eagerly, so both groups exist under infoTrab even if
        ''' only one is filled.
        ''' </summary>
        Public Property infoApr As New TDadosEstabInfoTrabInfoApr
        Public Property infoPCD As New TDadosEstabInfoTrabInfoPCD
    End Class

    Public Class TDadosEstabAliqGilratProcAdmJudRat
        Public Property tpProc As String
        Public Property nrProc As String
        Public Property codSusp As String
    End Class

    Public Class TDadosEstabAliqGilratProcAdmJudFap
        Public Property tpProc As String
        Public Property nrProc As String
        Public Property codSusp As String
    End Class

    Public Class TDadosEstabInfoTrabInfoApr
        Public Property contApr As String
        Public Property nrProcJud As String
        Public Property contEntEd As String
        ''' <summary>
        ''' XmlElement on an array writes each entry as a sibling infoEntEduc element directly under
        ''' infoApr, with no wrapping element. Nothing or an empty array writes none.
        ''' </summary>
        <XmlElement("infoEntEduc")> Public Property infoEntEduc As TDadosEstabInfoTrabInfoAprInfoEntEduc()
    End Class

    Public Class TDadosEstabInfoTrabInfoPCD
        Public Property contPCD As String
        Public Property nrProcJud As String
    End Class

    Public Class TDadosEstabInfoTrabInfoAprInfoEntEduc
        Public Property nrInsc As String
    End Class

End Namespace
