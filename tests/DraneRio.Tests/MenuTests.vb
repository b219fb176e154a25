' Opens every menu item listed in Itens from one main window and checks that the expected form
' appeared, either as an open form or as a dialog the session recorded. Failures are collected
' rather than stopping the loop, so one run reports every item whose form did not open, together
' with the forms and messages seen. Between items the recorded dialogs and messages are cleared,
' and every form except the main window is closed. Each item is therefore judged only by what its
' own handler opened.
Imports DraneRio
Imports Xunit

<Collection("DraneRio")>
Public Class MenuTests

    ''' <summary>Each menu item of the main window, through its control array, and the form its handler opens.</summary>
    Private Shared ReadOnly Itens As String(,) = {
        {"mnuCadOpc", "0", "f77GRPSCadastro"}, {"mnuCadOpc", "1", "f77ProcessoCadastro"}, {"mnuCadOpc", "4", "f77CadBenefPrevid"},
        {"mnuCadOpc", "5", "f77EsoContrSindPatronal"}, {"mnuCadOpc", "6", "f77EsoCadTrabAvulsoNP"}, {"mnuCadOpc", "8", "f77ESOSaneamentoInfo"},
        {"mnuCadOpc", "9", "f77QualifCadastral"}, {"mnuCadOpc", "11", "f77ESORegPrelimS2190"},
        {"mnuCadOpcParam", "0", "f77ParametroGlobalESocial"}, {"mnuCadOpcParam", "1", "f77ParametroEmpresaESocial"},
        {"mnuCadOpcParam", "2", "f77ParametroFilialESocial"},
        {"mnuOperOpc", "0", "f77Caged40Port768"}, {"mnuOperOpc", "1", "f77Caged40"}, {"mnuOperOpc", "2", "F77HistExameCAGED"},
        {"mnuOperOpc", "4", "f77Gfip8"}, {"mnuOperOpc", "8", "f77Gfip8Rateio"},
        {"mnuRescOpc", "1", "f77Grrf"}, {"mnuRescOpc", "2", "f77HomologNet"},
        {"mnueSocTabelas", "0", "f77ESOS1000TabInfEmpregador"}, {"mnueSocTabelas", "1", "f77ESOS1005TabEstabelecimentos"},
        {"mnueSocTabelas", "2", "f77ESOS1010TabRubricas"}, {"mnueSocTabelas", "3", "f77ESOS1020TabLotacoes"},
        {"mnueSocTabelas", "4", "f77ESOS1030TabCargos"}, {"mnueSocTabelas", "5", "f77ESOS1035CarrPub"},
        {"mnueSocTabelas", "6", "f77ESOS1040TabFuncaoCC"}, {"mnueSocTabelas", "7", "f77ESOS1050TabHorarios"},
        {"mnueSocTabelas", "8", "f77ESOS1060AmbTrabalho"}, {"mnueSocTabelas", "9", "f77ESOS1070TabProcessos"},
        {"mnueSocTabelas", "10", "f77ESOS1080TabOperPortuarios"},
        {"mnueSocEventos", "0", "f77ESOS2100CadInicialVinc"}, {"mnueSocEventos", "1", "f77ESOS2100CadInicialVinc"},
        {"mnueSocEventos", "2", "f77ESOS2100CadInicialVinc"}, {"mnueSocEventos", "4", "f77ESOS2205AltCadVinc"},
        {"mnueSocEventos", "6", "f77ESOSAfastLegais"}, {"mnueSocEventos", "8", "f77ESOMonitSauTrab"},
        {"mnueSocEventos", "10", "f77ESOCondAmbFatRisco"}, {"mnueSocEventos", "12", "f77EsoAvisoPrevio"},
        {"mnueSocEventos", "14", "f77EsoS2260ConvTrabInterm"}, {"mnueSocEventos", "16", "f77EsoReintegracao"},
        {"mnueSocEventos", "18", "f77ESOS2299Deslig"}, {"mnueSocEventos", "20", "f77ESOS2399Deslig"},
        {"mnueSocMensal", "0", "f77ESOS1200RemunRGPS"}, {"mnueSocMensal", "1", "f77ESOS1202RemunRPPS"},
        {"mnueSocMensal", "2", "f77ESOS1207BenPrev"}, {"mnueSocMensal", "3", "f77ESOS1210PagtoRendTrab"},
        {"mnueSocMensal", "4", "f77ESOS1250MensalAqsProducao"}, {"mnueSocMensal", "5", "f77ESOS1260MensalComProducao"},
        {"mnueSocMensal", "6", "f77ESOS1270CadTrabAvulNP"}, {"mnueSocMensal", "7", "f77ESOS1280InfoComplPeriod"},
        {"mnueSocMensal", "9", "F77ESOS1295SolTotPagCont"}, {"mnueSocMensal", "11", "f77ESOS1298ReabEventosPeriodicos"},
        {"mnueSocMensal", "13", "f77ESOS1299FechaEventosPeriodicos"}, {"mnueSocMensal", "15", "f77ESOS1300CSindPatr"},
        {"mnueSocialTipoEventos", "4", "f77EsoS2400BenefPrevid"}, {"mnueSocialTipoEventos", "6", "f77GeracaoMatricula"},
        {"mnueSocialTipoEventos", "9", "f77EsoExclusaoEventos"}, {"mnueSocialTipoEventos", "11", "f77ESOPainelComunicacaoeSocial"},
        {"mnueSocialTipoEventosCadINI", "1", "f77ESOS2100CadInicialVinc"}, {"mnueSocialTipoEventosCadINI", "2", "f77ESOS2100CadInicialVinc"},
        {"mnuHistOpc", "0", "f76HistoricoCodGfip"}, {"mnuRelatOpc", "0", "f77GrpsImprime"}, {"mnuAjuOpc", "2", "f77InfoSessao"}}

    <Fact>
    Public Sub CadaItemDeMenuAbreSeuFormulario()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' Dialogs are closed as soon as they show. Their type names are still recorded in
            ' Dialogos for the check.
            d.Dialogo = Sub(f) f.Close()
            Dim vFalhas As New List(Of String)
            ' GetUpperBound(0) is the last row index, so every row of Itens is visited; a table of
            ' three rows gives 0 To 2.
            For i As Integer = 0 To Itens.GetUpperBound(0)
                d.Dialogos.Clear()
                d.Mensagens.Clear()
                Sessao.Menu(mdi, Itens(i, 0), CShort(Itens(i, 1)))
                ' Collects the forms the handler left open, excluding the main window, before they
                ' are closed below.
                Dim vAbertos As List(Of Form) = Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot mdi).ToList()
                Dim vNomes As IEnumerable(Of String) = vAbertos.Select(Function(f) f.GetType().Name).Concat(d.Dialogos)
                ' The match ignores case because form class names start with either f or F, as in
                ' F77HistExameCAGED.
                If Not vNomes.Contains(Itens(i, 2), StringComparer.OrdinalIgnoreCase) Then
                    ' Each failure records the menu and index, the forms seen and the messages
                    ' shown, for example "mnuOperOpc(4): names | messages".
                    vFalhas.Add(Itens(i, 0) & "(" & Itens(i, 1) & "): " & String.Join(",", vNomes) & " | " & String.Join(" | ", d.Mensagens))
                End If
                For Each f As Form In vAbertos
                    f.Close()
                Next
            Next
            ' A single assertion at the end reports all failures, one per line.
            Assert.True(vFalhas.Count = 0, String.Join(vbLf, vFalhas))
        End Using
    End Sub

End Class
