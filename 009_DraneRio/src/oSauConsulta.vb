Option Strict Off
Option Explicit On

''' <summary>
''' Medical consultations of a person (table SAU_CONSULTA). MontaSetAfastamento finds the
''' consultation that gave a leave: the person's, with that leave type and leave start date (the
''' latest one when there are several; TotalSet True reads them all, latest first).
''' </summary>
Friend Class oSauConsulta
    Inherits o76DadosSet

    Public Property CodPessoa As Integer
    Public Property DataAfastamento As Object = ""
    Public Property TipoAfastamento As String = ""
    Public Property DataConsulta As String = ""
    Public Property HoraConsulta As String = ""
    Public Property CodMedico As Short
    Public Property Afastamento As Short
    Public Property Internação As Short
    Public Property NroDiasAfastamento As Short
    Public Property Motivo As String = ""
    Public Property DescComplLesao As String = ""
    Public Property Diagnostico As String = ""
    Public Property Observacao As String = ""
    Public Property ESCodCNES As String = ""

    Public Sub MontaSetAfastamento()
        AbreSet("MontaSetAfastamento", "SELECT * FROM SAU_CONSULTA WHERE cslCodPessoa = ? AND cslTipoAfastamento = ? AND cslDataAfastamento = ? ORDER BY cslDataConsulta DESC, cslHoraConsulta DESC",
                CodPessoa, CStr(TipoAfastamento), ParData(DataAfastamento))
    End Sub

    Protected Overrides Sub sMoveDados()
        DataConsulta = Dat("cslDataConsulta")
        HoraConsulta = Txt("cslHoraConsulta")
        CodMedico = Num("cslCodMedico")
        Afastamento = Num("cslAfastamento")
        Internação = Num("cslInternacao")
        NroDiasAfastamento = Num("cslNroDiasAfastamento")
        Motivo = Txt("cslMotivo")
        DescComplLesao = Txt("cslDescComplLesao")
        Diagnostico = Txt("cslDiagnostico")
        Observacao = Txt("cslObservacao")
        ESCodCNES = Txt("cslESCodCNES")
    End Sub

End Class
