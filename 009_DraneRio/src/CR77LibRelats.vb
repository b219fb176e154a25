Friend Module CR77LibRelats

    Public Sub CR_s77SetRPreviewDim(ByRef pRpt As CRRelMgr80.CRGerenciadorRelatorios, ByVal pTitulo As String)

        On Error Resume Next
        pRpt.Reset()
        pRpt.ClearSubRelatorios()
        pRpt.WindowTitle = "###" & CR77LibLogin.HSIS.BDClasse & CR77LibLogin.HSIS.BDMetodo & CR77LibLogin.HSIS.BDConexao.ConnectionString

        'It"s the loading gif image, so leave it!
        If VBLibrary.VB6Methods.Dir6(CR77LibLogin.HSIS.DiretorioRoot & "BIN\LOADING.GIF", FileAttribute.Normal) <> "" Then

            pRpt.WindowTitle = "@@@" & CR77LibLogin.HSIS.DiretorioRoot & "BIN\LOADING.GIF"
        End If

        If pTitulo = "" Then
            pRpt.WindowTitle = "Imagem do Relatório"
        Else
            pRpt.WindowTitle = pTitulo
        End If

        pRpt.WindowShowGroupTree = True    'Show or hide Group Tree
        pRpt.WindowShowPrintSetupBtn = True 'Show or Hide Printer Setup Button
    End Sub

    ''' <summary>The preview window's place and size: the ReportPreview values the start read (RP_i*).</summary>
    Public Sub cCR_RPrevSetPageInfo(ByRef pRpt As CRRelMgr80.CRGerenciadorRelatorios)
        pRpt.WindowTop = CR77Lib.RP_iTop
        pRpt.WindowLeft = CR77Lib.RP_iLeft
        pRpt.WindowWidth = CR77Lib.RP_iWidth
        pRpt.WindowHeight = CR77Lib.RP_iHeight
    End Sub

End Module
