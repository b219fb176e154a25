Imports System.IO
Imports Xunit

''' <summary>
''' The four indicators of the scheduled processing (/S/n), through the program's start behind the
''' licence, on the seed of db/quaberix.sql (company 06): managers Ana (station 1006001: Bruno, Carla, Davi,
''' Elisa) and Bruno (station 1006002: Carla, admitted four months ago, and Davi, dismissed two
''' months ago). Rows of the general break (TipoQuebraRelatorio 1). Company 07: manager Gil (station
''' 1007001) over Hugo (lotação L71) and Ivo (L72), both in branch 1.
''' </summary>
Public Class IndicadoresTests

    ''' <summary>The yyyymm number of pMeses months ago, in SQL.</summary>
    Private Shared Function Compet(ByVal pMeses As Integer) As String
        Return $"to_char(date_trunc('month', CURRENT_DATE) - INTERVAL '{pMeses} months', 'YYYYMM')::int"
    End Function

    ''' <summary>Runs an indicator: the program gets to f80Processa with no message and ends.</summary>
    Private Shared Sub Processa(ByVal pArgs As String)
        Dim sSaida As String = Executa(pArgs)
        Assert.Contains("LOGIN: SUPERVISOR", sSaida)
        Assert.DoesNotContain("MSGBOX", sSaida)
        Assert.DoesNotContain("STOP", sSaida)
    End Sub

    Private Shared Function Dias(ByVal pMeses As Integer) As Integer
        Dim d As Date = Today.AddMonths(-pMeses)
        Return Date.DaysInMonth(d.Year, d.Month)
    End Function

    <Fact>
    Public Sub Movimentacao_AdmissoesDemissoesEAtivosPorGestor()
        Processa("/S/1")

        Dim sMov As String = "SELECT ValorInteiro FROM RGL_GRAF_MOVIMENTO WHERE CodRelatorio = 'GRAFMOV' AND TipoQuebraRelatorio = 1 AND CodPessoa = 1 AND "
        Assert.Equal(1, CInt(Valor(sMov & $"NroEstacao = 1006002 AND CodQuebra = 2 AND Competencia = {Compet(4)}")))
        Assert.Equal(1, CInt(Valor(sMov & $"NroEstacao = 1006002 AND CodQuebra = 3 AND Competencia = {Compet(2)}")))
        Assert.Equal(3, CInt(Valor(sMov & $"NroEstacao = 1006001 AND CodQuebra = 1 AND Competencia = {Compet(0)}")))
        Assert.Contains(": /S/1", File.ReadAllText(Path.Combine(PastaHost, "C:", "Rh800", "HToolProcIn__S_1.log")))
    End Sub

    <Fact>
    Public Sub Afastamento_DiasEPessoasAfastadasPorTipo()
        Processa("/S/2")

        Dim sAf As String = "SELECT SUM(Valor) FROM RGL_GRAF_AFASTAMENTO WHERE CodRelatorio = 'GRFAFAST' AND TipoQuebraRelatorio = 1 AND "
        ' Carla: accident (15) since the 25th of last month, not back yet; CodGPS 0 days, 1 people.
        Assert.Equal(Dias(1) - 24, CInt(Valor(sAf & $"NroEstacao = 1006002 AND TipoAfastamento = '15' AND CodGPS = 0 AND Competencia = {Compet(1)}")))
        Assert.Equal(Dias(0), CInt(Valor(sAf & $"NroEstacao = 1006002 AND TipoAfastamento = '15' AND CodGPS = 0 AND Competencia = {Compet(0)}")))
        Assert.Equal(1, CInt(Valor(sAf & $"NroEstacao = 1006002 AND TipoAfastamento = '15' AND CodGPS = 1 AND Competencia = {Compet(0)}")))
        ' Elisa (Ana's): sickness (10), five days three months ago.
        Assert.Equal(5, CInt(Valor(sAf & $"NroEstacao = 1006001 AND TipoAfastamento = '10' AND CodGPS = 0 AND Competencia = {Compet(3)}")))
        Assert.Equal(0, CInt(Valor(sAf & "NroEstacao = 1006002 AND TipoAfastamento = '10'")))
    End Sub

    <Fact>
    Public Sub Absenteismo_HorasEDiasDeFalta()
        Processa("/S /3")

        ' Elisa's absences three months ago: 40 hours (subgroup 1, ValorFinanc), 5 days (subgroup 2, ValorInteiro).
        Dim sAbs As String = $"FROM GRAF_FINANCEIRO WHERE CodRelatorio = 'GRFABS' AND TipoQuebraRelatorio = 1 AND NroEstacao = 1006001 AND CodPessoa = 6013 AND CodQuebra = 1 AND Competencia = {Compet(3)}"
        Assert.Equal(40D, CDec(Valor("SELECT ValorFinanc " & sAbs)))
        Assert.Equal(5, CInt(Valor("SELECT ValorInteiro " & sAbs)))
        Assert.Null(Valor("SELECT ValorInteiro FROM GRAF_FINANCEIRO WHERE CodRelatorio = 'GRFABS' AND NroEstacao = 1006002"))
    End Sub

    <Fact>
    Public Sub Financeiro_SalariosEHorasExtrasDoAno()
        Processa("/S/4")

        Dim sFin As String = "SELECT SUM(ValorFinanc) FROM GRAF_FINANCEIRO WHERE CodRelatorio = 'GRFFIN' AND TipoQuebraRelatorio = 1 AND "
        ' Bruno's: Carla five months and Davi ten months of 3000; Carla's overtime 500 in three months.
        Assert.Equal(45000D, CDec(Valor(sFin & "NroEstacao = 1006002 AND CodQuebra = 1")))
        Assert.Equal(1500D, CDec(Valor(sFin & "NroEstacao = 1006002 AND CodQuebra = 2")))
        ' Ana's add Bruno (9000) and Elisa (4000) over twelve months.
        Assert.Equal(201000D, CDec(Valor(sFin & "NroEstacao = 1006001 AND CodQuebra = 1")))
    End Sub

    ''' <summary>Runs pSQL (no rows) in the database the program uses.</summary>
    Private Shared Sub Executa_SQL(ByVal pSQL As String)
        Dim oCnx As New ADODB.Connection
        oCnx.Open("DSN=suite")
        Try
            oCnx.Execute(pSQL)
        Finally
            oCnx.Close()
        End Try
    End Sub

    ''' <summary>Sets global parameter pNro to pValor for one run of pArgs, then puts back what was there.</summary>
    Private Shared Sub ProcessaComParametro(ByVal pNro As Integer, ByVal pValor As String, ByVal pArgs As String)
        Dim oAntes As Object = Valor($"SELECT parGloConteudoParam FROM PARAMETRO_GLOBAL WHERE parGloNroSequencial = {pNro}")
        Executa_SQL($"DELETE FROM PARAMETRO_GLOBAL WHERE parGloNroSequencial = {pNro}")
        Executa_SQL($"INSERT INTO PARAMETRO_GLOBAL (parGloNroSequencial, parGloConteudoParam) VALUES ({pNro}, '{pValor}')")
        Try
            Processa(pArgs)
        Finally
            Executa_SQL($"DELETE FROM PARAMETRO_GLOBAL WHERE parGloNroSequencial = {pNro}")
            If oAntes IsNot Nothing Then
                Executa_SQL($"INSERT INTO PARAMETRO_GLOBAL (parGloNroSequencial, parGloConteudoParam) VALUES ({pNro}, '{oAntes}')")
            End If
        End Try
    End Sub

    <Fact>
    Public Sub Absenteismo_SoTiposDeFolhaSecundariaDoParametro108()
        Processa("/S/3")

        ' Parameter 108 = 00: Hugo's 8 hours of type 00, not the 4 of type 01.
        Assert.Equal(8D, CDec(Valor($"SELECT ValorFinanc FROM GRAF_FINANCEIRO WHERE CodRelatorio = 'GRFABS' AND TipoQuebraRelatorio = 1 AND NroEstacao = 1007001 AND CodPessoa = 7011 AND CodQuebra = 1 AND Competencia = {Compet(2)}")))
    End Sub

    <Fact>
    Public Sub Financeiro_Parametro105_SoTiposDeFolhaSecundaria()
        ProcessaComParametro(105, "00", "/S/4")

        ' Hugo's salary of type 00 (1000), not the 300 of type 01.
        Assert.Equal(1000D, CDec(Valor("SELECT SUM(ValorFinanc) FROM GRAF_FINANCEIRO WHERE CodRelatorio = 'GRFFIN' AND TipoQuebraRelatorio = 1 AND NroEstacao = 1007001 AND CodQuebra = 1")))
    End Sub

    <Fact>
    Public Sub Afastamento_QuebraPorLotacao_TodosOsMesesEmCadaLotacao()
        Processa("/S/2")

        ' Branch and lotação break: L71 and L72 of the same branch each get the twelve months.
        Dim sMeses As String = "SELECT COUNT(DISTINCT Competencia) FROM RGL_GRAF_AFASTAMENTO WHERE CodRelatorio = 'GRFAFAST' AND TipoQuebraRelatorio = 3 AND NroEstacao = 1007001 AND NroFilial = 1 AND TipoAfastamento = '10' AND CodGPS = 0 AND "
        Assert.Equal(12, CInt(Valor(sMeses & "CodLotacao = 'L71'")))
        Assert.Equal(12, CInt(Valor(sMeses & "CodLotacao = 'L72'")))
    End Sub

    <Fact>
    Public Sub Afastamento_TiposDePessoaEmBranco_TodosOsSubordinados()
        ProcessaComParametro(103, "", "/S/2")

        ' Parameter 103 blank: no restriction of person types; Hugo's four days two months ago.
        Assert.Equal(4, CInt(Valor($"SELECT COALESCE(SUM(Valor), 0) FROM RGL_GRAF_AFASTAMENTO WHERE CodRelatorio = 'GRFAFAST' AND TipoQuebraRelatorio = 1 AND NroEstacao = 1007001 AND TipoAfastamento = '10' AND CodGPS = 0 AND Competencia = {Compet(2)}")))
    End Sub

    <Fact>
    Public Sub Inicio_ComoUsuarios_LoginSilenciosoComSDialogoSemS_TerminaNaLicenca()
        Dim sSaida As String = Executa("/S/1", pComoUsuarios:=True)

        Assert.DoesNotContain("LOGIN DIALOG", sSaida)
        Assert.Contains("MSGBOX: Licen", sSaida)
        Assert.Contains("STOP: L_Main.Main returned", sSaida)

        sSaida = Executa("", "OPERADOR", "oper123", pComoUsuarios:=True)

        Assert.Contains("LOGIN DIALOG", sSaida)
        Assert.Contains("MSGBOX: Licen", sSaida)
        Assert.Contains("STOP: L_Main.Main returned", sSaida)
    End Sub

    <Fact>
    Public Sub SemS_SoProcessamentoAgendado()
        Dim sSaida As String = Executa("", "OPERADOR", "oper123")

        Assert.Contains("LOGIN: OPERADOR", sSaida)
        Assert.Contains("MSGBOX: Rotina permite somente o processamento agendado", sSaida)
    End Sub

    <Fact>
    Public Sub IndicadorForaDaFaixa_NadaEGravado()
        Const sTotal As String = "SELECT (SELECT COUNT(*) FROM RGL_GRAF_MOVIMENTO) + (SELECT COUNT(*) FROM RGL_GRAF_AFASTAMENTO) + (SELECT COUNT(*) FROM GRAF_FINANCEIRO)"
        Dim lAntes As Long = CLng(Valor(sTotal))

        Dim sSaida As String = Executa("/S/9")

        Assert.Contains("LOGIN: SUPERVISOR", sSaida)
        Assert.DoesNotContain("MSGBOX", sSaida)
        Assert.Equal(lAntes, CLng(Valor(sTotal)))
    End Sub

End Class
