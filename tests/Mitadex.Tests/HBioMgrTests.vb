' Checks HBioMgr's capture dialog, its reader check and the RsUtil round trip of a recordset.
' showDialog blocks the test's thread, so Responder works the open dialog from a timer tick on
' that same thread, and Clicar presses a button found by name anywhere in the form.
Imports Mitadex
Imports Xunit

Public Class HBioMgrTests

    ''' <summary>Answers the dialog once it is open: runs Acao on it from a timer of the test's thread.</summary>
    Private Shared Function Responder(Acao As Action(Of Form)) As Timer
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.OfType(Of Form).FirstOrDefault(Function(x) x.Name = "frmBioMgr")
                               If f Is Nothing Then Exit Sub
                               ' The timer stops before running Acao, so the action runs once even
                               ' though ticks keep coming during the modal loop; the caller's
                               ' Using disposes it after showDialog returns.
                               t.Stop()
                               Acao(f)
                           End Sub
        t.Start()
        Return t
    End Function

    Private Shared Sub Clicar(f As Form, Nome As String)
        CType(f.Controls.Find(Nome, True)(0), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub Dialogo_DevolveOsDedosCapturadosEAsDigitais()
        Dim bio As New HBioMgr
        ' The third capture repeats the second finger and replaces it, so two fingers come back,
        ' each with different data.
        Using Responder(Sub(f)
                            Dim dedo = CType(f.Controls.Find("cboDedo", True)(0), ComboBox)
                            Clicar(f, "cmdCapturar")
                            dedo.SelectedIndex = 1
                            Clicar(f, "cmdCapturar")
                            Clicar(f, "cmdCapturar") ' o mesmo dedo de novo substitui
                            Clicar(f, "cmdOK")
                        End Sub)
            Assert.Equal(DialogResult.OK, bio.showDialog(123))
        End Using
        Assert.Equal({"Polegar direito", "Indicador direito"}, bio.vStrReturn)
        Assert.Equal(2, bio.vByteReturn.Length)
        Assert.NotEqual(bio.vByteReturn(0), bio.vByteReturn(1))

        ' cancelado, o retorno anterior não fica
        Using Responder(Sub(f) Clicar(f, "cmdCancelar"))
            Assert.Equal(DialogResult.Cancel, bio.showDialog(123))
        End Using
        Assert.Null(bio.vStrReturn)
    End Sub

    <Fact>
    Public Sub Leitor_Instalado()
        Assert.True(New HBioMgr().DissollelorInstalado())
    End Sub

    <Fact>
    Public Sub RsUtil_IdaEVoltaMantemAsLinhas()
        Dim con As New ADODB.Connection
        con.Open("DSN=suite")
        Try
            ' ORDER BY 1 fixes the row order, and the second row's NULL name must come back from
            ' serialization as DBNull.
            Dim rs = RsUtil.DeserializeRs(RsUtil.SerializeRs(con.Execute("SELECT 1 AS codigo, 'Ana' AS nome UNION ALL SELECT 2, NULL ORDER BY 1")))
            Assert.Equal(1, CInt(rs.Fields("codigo").Value))
            Assert.Equal("Ana", rs.Fields("nome").Value)
            rs.MoveNext()
            Assert.Equal(2, CInt(rs.Fields("codigo").Value))
            Assert.Equal(DBNull.Value, rs.Fields("nome").Value)
            rs.MoveNext()
            Assert.True(rs.EOF)
        Finally
            con.Close()
        End Try
    End Sub
End Class
