Imports System.IO
Imports System.Xml
Imports DraneRio
Imports Xunit

''' <summary>
''' The dismissal events (Eventos eSocial › Eventos Trabalhistas S-2299, S-2399), the benefits
''' S-2400 and the exclusions S-3000: each form's update writes staging rows from the seed, its
''' export writes the signed XML, and IMPRIME asks for its report.
''' </summary>
<Collection("DraneRio")>
Public Class EventosDesligamentoTests

    ''' <summary>The period of Elias's dismissal (04/2026) typed in, its sheets marked, the employees' kind ticked; no transfer.</summary>
    Private Shared Sub PeriodoAbril(x As Form)
        Dim f As f77ESOS2299Deslig = CType(x, f77ESOS2299Deslig)
        f.txeCompetFiltro.Text = "202604"
        f.txeDataInicial.Text = "01042026"
        f.txeDataFinal.Text = "30042026"
        TabelasESocialTests.Clica(f, "CmdSelTodasFolhas")
        f.chkVerifTransfEmpresa.Checked = False
        f.lstDados(2).ListIndex = 0
        f.lstDados(2).Selected(0) = True
    End Sub

    ''' <summary>The same period on the S-2399 screen, the directors' kind (07) ticked.</summary>
    Private Shared Sub PeriodoAbrilTSV(x As Form)
        Dim f As f77ESOS2399Deslig = CType(x, f77ESOS2399Deslig)
        f.txeCompetFiltro.Text = "202604"
        f.txeDataInicial.Text = "01042026"
        f.txeDataFinal.Text = "30042026"
        TabelasESocialTests.Clica(f, "CmdSelTodasFolhas")
        f.lstDados(2).ListIndex = 0
        f.lstDados(2).Selected(0) = True
    End Sub

    <Fact>
    Public Sub S2399_GeraAssinaTerminoTSV()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim oDoc As XmlDocument = TabelasESocialTests.GeraEvento(d, 20, "f77ESOS2399Deslig", "S2399", , "mnueSocEventos",
                                                                      AddressOf PeriodoAbrilTSV).Single()
            Assert.Equal("65432198746", TabelasESocialTests.Valor(oDoc, "ideTrabSemVinculo/cpfTrab"))
            Assert.Equal("721", TabelasESocialTests.Valor(oDoc, "ideTrabSemVinculo/codCateg"))
            Assert.Equal("2026-04-30", TabelasESocialTests.Valor(oDoc, "infoTSVTermino/dtTerm"))
        End Using
    End Sub

    <Fact>
    Public Sub S2400_GeraAssinaBeneficio()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' the beneficiaries' kind (09) ticked, competence 04/2026 (Gilda's retirement changed in it)
            Dim oDoc As XmlDocument = TabelasESocialTests.GeraEvento(d, 4, "f77EsoS2400BenefPrevid", "S2400", , "mnueSocialTipoEventos",
                Sub(x As Form)
                    Dim f As f77EsoS2400BenefPrevid = CType(x, f77EsoS2400BenefPrevid)
                    f.txeCompetFiltro.Text = "202604"
                    f.lstDados(2).ListIndex = 2
                    f.lstDados(2).Selected(2) = True
                End Sub).Single()
            Assert.Equal("74185296355", TabelasESocialTests.Valor(oDoc, "cpfBenef"))
            Assert.Equal("1234567890", TabelasESocialTests.Valor(oDoc, "altBeneficio/nrBenefic"))
            Assert.Equal("2500", TabelasESocialTests.Valor(oDoc, "altBeneficio/vrBenef"))
        End Using
    End Sub

    <Fact>
    Public Sub S2299_GeraAssinaDesligamento()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim oDoc As XmlDocument = TabelasESocialTests.GeraEvento(d, 18, "f77ESOS2299Deslig", "S2299", , "mnueSocEventos",
                                                                      AddressOf PeriodoAbril).Single()
            Assert.Equal("32165498791", TabelasESocialTests.Valor(oDoc, "ideVinculo/cpfTrab"))
            Assert.Equal("151", TabelasESocialTests.Valor(oDoc, "ideVinculo/matricula"))
            Assert.Equal("02", TabelasESocialTests.Valor(oDoc, "infoDeslig/mtvDeslig"))
            Assert.Equal("2026-04-30", TabelasESocialTests.Valor(oDoc, "infoDeslig/dtDeslig"))
        End Using
    End Sub

End Class
