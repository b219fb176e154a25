Imports System.IO
Imports System.Xml
Imports DraneRio
Imports Xunit

<Collection("DraneRio")>
Public Class EventosSstTests

    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    Private Shared Sub Periodo(f As Form)
        CType(f.Controls.Find("txeDataInicial", True)(0), VBLibrary.VB6MaskEdBox).Text = "01122026"
        CType(f.Controls.Find("txeDataFinal", True)(0), VBLibrary.VB6MaskEdBox).Text = "31122026"
        ' the kind of person "01 - Empregado" ticked
        Dim lst = CType(f.Controls.Find("lstDados_002", True)(0), VBLibrary.VB6CheckedListBox)
        lst.Selected(0) = True
        lst.ListIndex = 0
        If f.Name = "f77ESOCondAmbFatRisco" Then
            lst = CType(f.Controls.Find("lstDados_000", True)(0), VBLibrary.VB6CheckedListBox)
            lst.Selected(1) = True
            lst.ListIndex = 1
        End If
    End Sub

    <Theory>
    <InlineData(6, "f77ESOSAfastLegais", "S2210")>
    <InlineData(8, "f77ESOMonitSauTrab", "S2220")>
    <InlineData(10, "f77ESOCondAmbFatRisco", "S2240")>
    <InlineData(12, "f77EsoAvisoPrevio", "S2250")>
    <InlineData(14, "f77EsoS2260ConvTrabInterm", "S2260")>
    <InlineData(16, "f77EsoReintegracao", "S2298")>
    Public Sub Sonda(pItem As Short, pForm As String, pEvento As String)
        Dim sLog As String = "/tmp/sstprobe/" & pEvento & ".txt"
        Using d As New Sessao("SUPERVISOR", "super123")
            Try
                Dim docs = TabelasESocialTests.GeraEvento(d, pItem, pForm, pEvento, "UPDATE PESSOA_FIS_FUNC SET pffESReintDtEfeito = DATE '2026-12-14', pffESReintTipo = 1, pffESReintNrProcesso = '12345678901234567' WHERE pffCodPessoa = 9002", "mnueSocEventos", AddressOf Periodo)
                File.WriteAllText(sLog, "OK " & String.Join(vbLf, d.Mensagens) & vbLf & String.Join(vbLf & vbLf, docs.Select(Function(x) x.OuterXml)))
            Catch ex As Exception
                File.WriteAllText(sLog, "FAIL " & ex.ToString() & vbLf & String.Join(vbLf, d.Mensagens) & vbLf & String.Join(",", d.Dialogos))
                Throw
            End Try
        End Using
    End Sub

End Class
