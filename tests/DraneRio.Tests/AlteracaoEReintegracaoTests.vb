Imports DraneRio
Imports Xunit

''' <summary>
''' The alteration screen (S-2205/S-2206/S-2306, f77ESOS2205AltCadVinc) and
''' the reinstatement screen (S-2298, f77EsoReintegracao), on the seed of EventosAdmissaoTests
''' (d009_esocial_adm.sql: 7201 Eduardo with his son, 7202 Helena) and of EventosSstTests.
''' </summary>
<Collection("DraneRio")>
Public Class AlteracaoEReintegracaoTests

    ' Eduardo's S-2205 records taken as sent, with this receipt, so that they are the history
    ' the next update compares with.
    Private Const RECIBO As String = "1.1.0000000000000000311"

    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    ''' <summary>The alteration screen of 31/03/2026 with Eduardo's matrícula, updated once unconditionally.</summary>
    Private Shared Function Atualiza(d As Sessao) As Form
        d.Dialogo = Sub(x As Form) x.Close()   ' the update's summary
        Sessao.Menu(d.Mdi(), "mnueSocEventos", 4)
        Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77ESOS2205AltCadVinc")
        CType(f.Controls.Find("txeDataReferencia", True)(0), VBLibrary.VB6MaskEdBox).Text = "31032026"
        Sessao.Executa("UPDATE PESSOA_FIS_FUNC SET pffESMatrESocial = '721' WHERE pffCodPessoa = 7201")
        CType(f.Controls.Find("chkGerIncond", True)(0), VBLibrary.VB6CheckBox).Checked = True
        TabelasESocialTests.Clica(f, "cmdAtualizacao")
        Return f
    End Function

    ''' <summary>Eduardo's S-2205 sent (the history), pAltera changes his record, the update runs
    ''' again: the change key of his new S-2205.</summary>
    Private Shared Function ChaveDaAlteracao(d As Sessao, pAltera As String, pDesfaz As String) As String
        Try
            Dim f As Form = Atualiza(d)
            Sessao.Executa("UPDATE ESO_CAD_TRABALHADOR SET Exportado = 'S', nrReciboRetorno = ? WHERE CodEmpresa = '01' AND Evento = 'S-2205' " &
                           "AND chvIdentificacao = '7201_1' AND COALESCE(nrReciboRetorno, '') = ''", RECIBO)
            Sessao.Executa(pAltera)
            TabelasESocialTests.Clica(f, "cmdAtualizacao")
            Dim rs As ADODB.Recordset = Sessao.Executa("SELECT ChaveAlteracao FROM ESO_CAD_TRABALHADOR WHERE CodEmpresa = '01' AND Evento = 'S-2205' " &
                                                       "AND chvIdentificacao = '7201_1' AND COALESCE(nrReciboRetorno, '') = '' ORDER BY DataGeracao DESC, HoraGeracao DESC")
            Assert.False(rs.EOF, String.Join(" | ", d.Mensagens))
            Return "" & rs.Fields(0).Value
        Finally
            Sessao.Executa(pDesfaz)
            Sessao.Executa("UPDATE ESO_CAD_TRABALHADOR SET Exportado = '', nrReciboRetorno = '' WHERE nrReciboRetorno = ?", RECIBO)
            Sessao.Executa("UPDATE PESSOA_FIS_FUNC SET pffESMatrESocial = NULL WHERE pffCodPessoa = 7201")
        End Try
    End Function

    ' Only Eduardo's mobile (the alternative phone) changes: flag 94 of the key is set.
    <Fact>
    Public Sub S2205_SoOCelularMuda_MarcaOTelefoneAlternativo()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim sChave As String = ChaveDaAlteracao(d, "UPDATE PESSOA_PESS SET pesTelCelular = '41999887201' WHERE pesCodPessoa = 7201",
                                                    "UPDATE PESSOA_PESS SET pesTelCelular = NULL WHERE pesCodPessoa = 7201")
            Assert.Equal("1", Mid(sChave, 94, 1))
        End Using
    End Sub

    ' Only the name of Eduardo's son changes: the dependents' flag 194 of the key is set.
    <Fact>
    Public Sub S2205_SoODependenteMuda_MarcaOsDependentes()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim sChave As String = ChaveDaAlteracao(d, "UPDATE DEPENDENTE SET depNomeDepend = 'Lucas Prado Martins' WHERE depCodPessoa = 7201 AND depNroDepend = 1",
                                                    "UPDATE DEPENDENTE SET depNomeDepend = 'Lucas Martins' WHERE depCodPessoa = 7201 AND depNroDepend = 1")
            Assert.Equal("1", Mid(sChave, 194, 1))
        End Using
    End Sub

    ' The S-2298 export with the certificate missing: Bruno's unsigned event is not marked exported.
    <Fact>
    Public Sub S2298_AssinaturaFalha_NaoMarcaExportado()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = TabelasESocialTests.Atualiza(d, 16, "f77EsoReintegracao",
                "UPDATE PESSOA_FIS_FUNC SET pffESReintDtEfeito = DATE '2026-12-14', pffESReintTipo = '1', " &
                "pffESReintNrProcesso = '12345678901234567' WHERE pffCodPessoa = 9002", "mnueSocEventos",
                Sub(x)
                    CType(x.Controls.Find("txeDataInicial", True)(0), VBLibrary.VB6MaskEdBox).Text = "01122026"
                    CType(x.Controls.Find("txeDataFinal", True)(0), VBLibrary.VB6MaskEdBox).Text = "31122026"
                End Sub)
            TabelasESocialTests.ExportaSemCertificado(d, f)
            Assert.Equal(0, CInt(Sessao.Executa("SELECT COUNT(*) FROM ESO_REINTEGRACAO WHERE CodEmpresa = ? AND HoraGeracao = ? AND Exportado = 'S'",
                                         "01", TabelasESocialTests.Hora(f)).Fields(0).Value))
        End Using
    End Sub

End Class
