' Two UI-driven tests run against the shared database: one exports an S-2206 whose stored row has
' null columns, and the other saves an S-1080 row as a new event under a different operation and
' checks that the operator identifier is carried over. Both open their screen through the
' session's menu or TabelasESocialTests.Atualiza and drive controls found by name. They change
' rows directly with Sessao.Executa and restore or delete what they wrote in Finally blocks, so
' later tests in the same collection see the seed unchanged.
Imports DraneRio
Imports Xunit

''' <summary>
''' The S-2206 export of a row with Null columns,
''' and the S-1080 single save of a new operation.
''' </summary>
<Collection("DraneRio")>
Public Class AlteracaoContratualEOperadorPortuarioTests

    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    <Fact>
    Public Sub S2206_ColunasNulas_Exporta()
        Using d As New Sessao("SUPERVISOR", "super123")
            Try
                d.Dialogo = Sub(x As Form) x.Close()   ' the update's summary
                Sessao.Menu(d.Mdi(), "mnueSocEventos", 4)
                Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77ESOS2205AltCadVinc")
                CType(f.Controls.Find("txeDataReferencia", True)(0), VBLibrary.VB6MaskEdBox).Text = "31032026"
                ' Set before the update so person 7201 has a matrícula during generation; the
                ' Finally block sets it back to NULL.
                Sessao.Executa("UPDATE PESSOA_FIS_FUNC SET pffESMatrESocial = '721' WHERE pffCodPessoa = 7201")
                CType(f.Controls.Find("chkGerIncond", True)(0), VBLibrary.VB6CheckBox).Checked = True
                TabelasESocialTests.Clica(f, "cmdAtualizacao")
                CType(f.Controls.Find("opAlter_001", True)(0), VBLibrary.VB6OptionButton).Checked = True
                Dim lst As VBLibrary.VB6ListBox = CType(f.Controls.Find("lstLista", True)(0), VBLibrary.VB6ListBox)
                Assert.True(lst.ListCount > 0, String.Join(" | ", d.Mensagens))
                lst.ListIndex = 0
                Application.DoEvents()
                ' Eduardo's S-2206 stored with no apprentice and no reason of alteration (Null columns)
                Sessao.Executa("UPDATE ESO_CAD_TRABALHADOR SET tpInscrAprend = NULL, mtvAlter = NULL WHERE CodEmpresa = ? AND HoraGeracao = ? AND Evento = 'S-2206'",
                        "01", Mid(lst.Text, 14, 8))
                TabelasESocialTests.Clica(f, "cmdExportacao")
                ' Passes if any message starts with the success text; on failure, all the
                ' collected messages are shown.
                Assert.True(d.Mensagens.Any(Function(m) m.StartsWith("Arquivos XML gerados com sucesso")), String.Join(" | ", d.Mensagens))
            Finally
                Sessao.Executa("UPDATE PESSOA_FIS_FUNC SET pffESMatrESocial = NULL WHERE pffCodPessoa = 7201")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S1080_NovaOperacao_GuardaOOperador()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = TabelasESocialTests.Atualiza(d, 10, "f77ESOS1080TabOperPortuarios")
            Dim gr = CType(f.Controls.Find("GridHeader", True)(0), VBLibrary.VB6MSFlexGrid)
            gr.Row = 1
            gr.RowSel = 1
            ' Column 29 of the first grid row holds the operator identifier that the new event
            ' must carry; the NotEqual check keeps the final comparison from passing on two empty
            ' values.
            Dim sOper As String = gr.TextMatrix(1, 29)
            Assert.NotEqual("", sOper)
            TabelasESocialTests.Clica(f, "GridHeader")
            Dim oBarra = CType(f.Controls.Find("CRTBAR1", True)(0), CRToolBar80.CRTBAR)
            oBarra.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEDITA)
            ' the row's event saved as a new event of another operation (confirmed with Yes)
            Dim tx As Control = f.Controls.Find("txCampo_005", True)(0)
            Dim sOp As String = If(tx.Text = "A", "I", "A")
            tx.Text = sOp
            Dim sDia As String = Format(Today, "yyyy-MM-dd")
            ' Today's rows with a time at or after this moment count as the ones this save
            ' created; comparing the strings works because HH:mm:ss is fixed-width.
            Dim sDesde As String = Format(Now, "HH:mm:ss")
            Dim sNovo As String = "FROM ESO_S1080_TAB_OPERPORTUARIO WHERE CodEmpresa = '01' AND DataGeracao = CAST(? AS DATE) AND HoraGeracao >= ? AND Operacao = ?"
            Try
                d.Resposta = DialogResult.Yes
                oBarra.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                Application.DoEvents()
                Assert.Equal(sOper, CStr(Sessao.Executa("SELECT IdentOperPortuario " & sNovo, sDia, sDesde, sOp).Fields(0).Value))
            Finally
                ' Deletes the new event even when the assertion fails, using the same date, time
                ' and operation filter as the check.
                Sessao.Executa("DELETE " & sNovo, sDia, sDesde, sOp)
            End Try
        End Using
    End Sub

End Class
