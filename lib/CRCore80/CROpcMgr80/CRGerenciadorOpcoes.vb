' Lists the options of one module in a grid and, for supervisors, writes the edited contents back
' to SIS_OPCAO_MODULO. CR_Inicializa only proves that the table can be queried for CR_NroModulo.
' CR_Exibe reads the rows, shows a modal form and, on OK by a supervisor, updates every row. Both
' use CR_Conexao when it is set, otherwise the shared connection of CRLibFAD80.
Namespace CROpcMgr80

    ''' <summary>
    ''' Options of a module (SIS_OPCAO_MODULO: NroModulo, NroOpcao, Conteudo), read
    ''' by CRLibFAD80.CR_fGetOpcaoModulo; CR_Exibe lets a supervisor change them.
    ''' </summary>
    Public Class CRGerenciadorOpcoes

        Public Property CR_Conexao As ADODB.Connection
        Public Property CR_NroModulo As Short
        Public Property CR_ClasseBD As Short
        ''' <summary>
        ''' -1 matches no crEnumUsrNivel value, so until the caller sets the level the dialog is
        ''' read-only and saves nothing.
        ''' </summary>
        Public Property CR_UserNivel As Short = -1
        Public Property CR_MostraTitulo As Boolean
        Public Property CR_NomeModulo As String = ""

        Private Function Cnx() As ADODB.Connection
            If CR_Conexao IsNot Nothing Then Return CR_Conexao
            Return CRLibFAD80.modAcessoDados.Conexao()
        End Function

        ''' <summary>Checks that the module's options can be read; False (with a message) when not.</summary>
        Public Function CR_Inicializa() As Boolean
            Try
                ' The count is discarded; only whether the query raises matters, so a module with
                ' no options still gives True.
                CRLibFAD80.modAcessoDados.Valor(Cnx(), "SELECT COUNT(*) FROM SIS_OPCAO_MODULO WHERE NroModulo = ?", CInt(CR_NroModulo))
                Return True
            Catch ex As Exception
                MsgBox("Opções do módulo " & CR_NroModulo & " não disponíveis." & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Opções")
                Return False
            End Try
        End Function

        ''' <summary>Options dialog; 1 when changes were saved, 0 otherwise. Only supervisors (level 0) may change.</summary>
        Public Function CR_Exibe() As Short
            Dim oCnx As ADODB.Connection = Cnx()
            Dim grd As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                                              .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
            grd.Columns.Add("NroOpcao", "Opção")
            grd.Columns.Add("Conteudo", "Conteúdo")
            grd.Columns(0).ReadOnly = True
            ' Users other than supervisors see the contents but cannot edit them.
            grd.Columns(1).ReadOnly = CR_UserNivel <> CRSegMgr80.crEnumUsrNivel.Supervisor
            Dim oRs As ADODB.Recordset = CRLibFAD80.modAcessoDados.Consulta(oCnx, "SELECT NroOpcao, Conteudo FROM SIS_OPCAO_MODULO WHERE NroModulo = ? ORDER BY NroOpcao", CInt(CR_NroModulo))
            Do While Not oRs.EOF
                ' A null content shows as an empty cell, and is written back as "" if the dialog
                ' is saved.
                grd.Rows.Add(oRs.Fields("NroOpcao").Value, "" & oRs.Fields("Conteudo").Value)
                oRs.MoveNext()
            Loop
            oRs.Close()

            Using f As New Form With {.Text = "Opções" & If(CR_MostraTitulo AndAlso CR_NomeModulo <> "", " - " & CR_NomeModulo, ""),
                                      .Size = New Size(560, 420), .StartPosition = FormStartPosition.CenterScreen}
                Dim pnl As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
                Dim cmdOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(360, 8)}
                Dim cmdCancela As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel, .Location = New Point(450, 8)}
                pnl.Controls.AddRange(New Control() {cmdOK, cmdCancela})
                f.Controls.Add(grd)
                f.Controls.Add(pnl)
                f.CancelButton = cmdCancela
                ' The level is checked again here, so OK pressed by a user who is not a supervisor
                ' returns 0 without writing.
                If f.ShowDialog() <> DialogResult.OK OrElse CR_UserNivel <> CRSegMgr80.crEnumUsrNivel.Supervisor Then Return 0
                ' Every row is updated, changed or not. Adding and deleting rows are off, so each
                ' row comes from the table and each UPDATE targets an existing option.
                For Each r As DataGridViewRow In grd.Rows
                    CRLibFAD80.modAcessoDados.Executa(oCnx, "UPDATE SIS_OPCAO_MODULO SET Conteudo = ? WHERE NroModulo = ? AND NroOpcao = ?",
                                                      "" & r.Cells(1).Value, CInt(CR_NroModulo), CInt(r.Cells(0).Value))
                Next
            End Using
            ' Reached only after the updates, so 1 means saved; Cancel or a user who is not a
            ' supervisor gives 0.
            Return 1
        End Function

    End Class

End Namespace
