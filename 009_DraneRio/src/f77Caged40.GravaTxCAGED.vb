Option Strict Off
Option Explicit On

Partial Friend Class f77Caged40

    ''' <summary>The CAGED file opened as ArqCAGED, from this screen's CAGED_APOIO rows (CagedTexto).</summary>
    Private Function fGravaTxCAGED() As Short
        fGravaTxCAGED = fGravaTxCAGEDArquivo(oCagApoio, ArqCAGED, chkGlobal.Value = VBRUN.CheckBoxConstants.vbChecked)
    End Function

End Class
