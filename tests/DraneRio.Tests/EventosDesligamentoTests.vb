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
        Dim dbg As String = "L2=" & f.lstDados(2).ListCount & " text=" & f.lstDados(2).Text & vbLf
        For i As Integer = 0 To f.grCot.Rows - 1
            f.grCot.Row = i
            For c As Integer = 0 To 6
                f.grCot.Col = c
                dbg &= f.grCot.Text & "|"
            Next
            dbg &= vbLf
        Next
        File.WriteAllText("/tmp/esodesl/dbg.txt", dbg)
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
