''' <summary>
''' Tests of the schema tools that work from a structure database file: accepting the file name the
''' open dialog suggests, and refusing to generate a table that has no primary key. Each creates a
''' temporary folder holding an empty HumDBIni77.mdb. A "DialogForm" handler answers the file
''' dialogs: it picks a file with Sessao.EscolheArquivo or closes the dialog as a cancel. The second
''' test seeds a table and its dictionary rows, then removes them in Finally.
''' </summary>
Public Class EsquemaDoBancoTests

    <Xunit.Fact>
    Public Sub BDEstrutura_AceitaONomeQueODialogoSugere()
        ' Converte BD and Gera Esquema Inicial: the user opens the folder that holds the structure
        ' database and accepts the file name the dialog suggests.
        Sessao.CriaBaseLocal("sugerido")
        Dim sDir As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "elridor_sugerido")
        System.IO.Directory.CreateDirectory(sDir)
        ' A zero-byte file is enough here, because the handler below only checks that the
        ' suggested name exists.
        System.IO.File.WriteAllBytes(System.IO.Path.Combine(sDir, "HumDBIni77.mdb"), {})
        Try
            Using s As New Sessao()
                Dim oDlg As VBLibrary.VB6CommonDialog = Nothing
                ' Answers the connection window with the "sugerido" base created above.
                s.Acoes("DIC_ConexaoIndep") = Sub(f) Sessao.ConectaDSN(f, "sugerido")
                s.Acoes("DialogForm") = Sub(f)
                                            ' a name that is not there can't be opened: the user cancels
                                            Dim sArq As String = System.IO.Path.Combine(sDir, oDlg.OpenFileDialog.FileName)
                                            If System.IO.File.Exists(sArq) Then Sessao.EscolheArquivo(oDlg.OpenFileDialog, sArq) Else f.Close()
                                        End Sub
                DCMAIN.MAIN()
                s.MDI.mnuArqOpc_005.PerformClick()
                Dim oConv As DIC_ConvBD = Global.ElriDor.My.MyProject.Forms.DIC_ConvBD
                ' Assigned before the click that opens the dialog, because the handler reads oDlg
                ' when it runs.
                oDlg = oConv.CMDialog1
                oConv.optBDConvCnx(1).Value = True
                oConv.cmdConectaBDConv.PerformClick()
                oConv.cmdBuscaBDEstrutura.PerformClick()
                ' The convert button is enabled only once the structure database was accepted.
                Xunit.Assert.True(oConv.cmdConverte.Enabled)
                ' Unloaded before the second screen opens, which uses its own dialog instance at
                ' 495.
                VBLibrary.VB6Methods.Unload6(oConv)

                s.MDI.mnuArqOpc_006.PerformClick()
                Dim oEsq As DIC_EsquemaBD = Global.ElriDor.My.MyProject.Forms.DIC_EsquemaBD
                oDlg = oEsq.CMDialog1
                oEsq.optBDConvCnx(1).Value = True
                oEsq.cmdConectaBDConv.PerformClick()
                oEsq.cmdBuscaBDEstrutura.PerformClick()
                Xunit.Assert.True(oEsq.cmdGera.Enabled)
                Xunit.Assert.Empty(s.Mensagens)
            End Using
        Finally
            ' Clears the DB_DSN_SUGERIDO environment variable so it does not carry over into later
            ' tests in the same process.
            Environment.SetEnvironmentVariable("DB_DSN_SUGERIDO", Nothing)
        End Try
    End Sub

    <Xunit.Fact>
    Public Sub GeracaoDoEsquema_TabelaSemChavePrimariaFicaDeFora()
        ' A dictionary table without indexes, which exists in the database with a row.
        Dim sDir As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "elridor.semchave")
        ' Removes the folder from an earlier run, so the script read at 551 can only be this
        ' run's.
        If System.IO.Directory.Exists(sDir) Then System.IO.Directory.Delete(sDir, True)
        System.IO.Directory.CreateDirectory(sDir)
        System.IO.File.WriteAllBytes(System.IO.Path.Combine(sDir, "HumDBIni77.mdb"), {})
        ' CARGO_TESTE exists with one row, but its dictionary entries give it no index and
        ' therefore no primary key.
        For Each sComando As String In {"DROP TABLE IF EXISTS CARGO_TESTE", "CREATE TABLE CARGO_TESTE (crgCodigo VARCHAR(10))", "INSERT INTO CARGO_TESTE VALUES ('APR')",
                "INSERT INTO DCN_TABELA (tabNome, tabDescricao, tabClasse, tabTipo, tabDono) VALUES ('CARGO_TESTE', 'Cargos', 1, 0, 0)",
                "INSERT INTO DCN_CAMPO (cmpTabNome, cmpNroCampo, cmpNome, cmpDescricao, cmpTipo, cmpTamanho) VALUES ('CARGO_TESTE', 1, 'crgCodigo', 'Código', 10, 10)"}
            Sessao.Executa(sComando)
        Next
        Try
            Using s As New Sessao()
                Dim oEsq As DIC_EsquemaBD = Nothing
                s.Acoes("DialogForm") = Sub(f)
                                            ' The dialog title tells the open dialog for the
                                            ' structure database apart from the save dialog for
                                            ' the script.
                                            If f.Text = "Abre BD MS Access" Then
                                                Sessao.EscolheArquivo(oEsq.CMDialog1.OpenFileDialog, System.IO.Path.Combine(sDir, "HumDBIni77.mdb"))
                                            Else
                                                Sessao.EscolheArquivo(oEsq.CMDialog1.SaveFileDialog, System.IO.Path.Combine(sDir, "esquema.sql"))
                                            End If
                                        End Sub
                s.Entra()
                s.MDI.mnuToolOpc_000.PerformClick()
                oEsq = Global.ElriDor.My.MyProject.Forms.DIC_EsquemaBD
                oEsq.cmdConectaBDConv.PerformClick()
                oEsq.cmdBuscaBDEstrutura.PerformClick()
                ' Asks for DROP statements, which is why the script must begin with DROP TABLE
                ' EMPRESA.
                oEsq.chkGeraDrop.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
                For i As Integer = 0 To oEsq.List1.ListCount - 1
                    ' Selects CARGO_TESTE alone and deselects every other table.
                    oEsq.List1.set_Selected(i, oEsq.List1.get_List(i) = "CARGO_TESTE")
                Next
                ' "Direto no BD": the table is refused and left as it is
                oEsq.cmdGera.PerformClick()
                Xunit.Assert.Equal({"Falta Chave Primária!"}, s.Mensagens)
                ' The refused table still holds its row, so nothing was dropped.
                Xunit.Assert.Equal("APR", Sessao.Valor("SELECT crgCodigo FROM CARGO_TESTE"))

                ' script, into a folder whose name has a dot: only EMPRESA is written
                For i As Integer = 0 To oEsq.List1.ListCount - 1
                    ' Now EMPRESA and CARGO_TESTE are selected.
                    oEsq.List1.set_Selected(i, oEsq.List1.get_List(i) = "CARGO_TESTE" Or oEsq.List1.get_List(i) = "EMPRESA")
                Next
                oEsq.optGeracao(0).Value = True
                oEsq.cmdGera.PerformClick()
                ' The message list is not cleared, so the second refusal is added after the first.
                Xunit.Assert.Equal({"Falta Chave Primária!", "Falta Chave Primária!"}, s.Mensagens)
            End Using
            ' The script is read from esquema01.sql, although the save dialog was given
            ' esquema.sql.
            Dim sScript As String = System.IO.File.ReadAllText(System.IO.Path.Combine(sDir, "esquema01.sql"))
            Xunit.Assert.StartsWith("DROP TABLE EMPRESA", sScript)
            Xunit.Assert.DoesNotContain("CARGO_TESTE", sScript)
        Finally
            ' Dictionary fields go first, then the table entry, then the real table.
            Sessao.Executa("DELETE FROM DCN_CAMPO WHERE cmpTabNome = 'CARGO_TESTE'")
            Sessao.Executa("DELETE FROM DCN_TABELA WHERE tabNome = 'CARGO_TESTE'")
            Sessao.Executa("DROP TABLE IF EXISTS CARGO_TESTE")
        End Try
    End Sub

End Class
