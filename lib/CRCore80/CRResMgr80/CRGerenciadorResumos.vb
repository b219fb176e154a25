Imports System.IO

Namespace CRResMgr80

    ''' <summary>
    ''' Summary of a run: CR_GravaTexto appends lines to a text file in CR_DirTemp (named after
    ''' CR_NomeArquivo and CR_Formato), CR_ExibeResumo shows the file in a window.
    ''' </summary>
    Public Class CRGerenciadorResumos

        Private mArquivo As String = ""

        Public Property CR_DirTemp As String = ""
        Public Property CR_NomeArquivo As String = ""
        Public Property CR_Formato As crEnumRESNomeArquivo
        Public Property CR_NroEstacao As Short
        Public Property CR_Titulo As String = ""

        ''' <summary>Full path of the summary file.</summary>
        Private Function Arquivo() As String
            Dim sNome As String = If(Trim(CR_NomeArquivo) = "", "Resumo", Trim(CR_NomeArquivo))
            If Path.GetExtension(sNome) = "" Then sNome &= ".txt"
            ' the callers name the file as CR_NomeArquivo & the station in four digits (Log_S2250_0001.txt)
            sNome = Path.GetFileNameWithoutExtension(sNome) & Format(CR_NroEstacao, "0000") & Path.GetExtension(sNome)
            Dim sDir As String = If(Trim(CR_DirTemp) = "", Path.GetTempPath(), Trim(CR_DirTemp))
            Return VBLibrary.VB6FileMethods.NativePath(Path.Combine(sDir, sNome))
        End Function

        ''' <summary>Appends a line; the first line of a summary starts a new file.</summary>
        Public Sub CR_GravaTexto(ByVal pLinha As String)
            Dim sArq As String = Arquivo()
            If sArq <> mArquivo Then
                File.WriteAllText(sArq, "")
                mArquivo = sArq
            End If
            File.AppendAllText(sArq, pLinha & Environment.NewLine)
        End Sub

        ''' <summary>Shows the summary (modal when pModal) and ends it: the next line starts a new file.</summary>
        Public Sub CR_ExibeResumo(Optional ByVal pModal As Boolean = False)
            If mArquivo = "" Then Exit Sub
            Dim f As New Form With {.Text = CR_Titulo, .Size = New Size(700, 500), .StartPosition = FormStartPosition.CenterScreen}
            f.Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False,
                                             .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 9),
                                             .Text = File.ReadAllText(mArquivo)})
            mArquivo = ""
            If pModal Then
                f.ShowDialog()
                f.Dispose()
            Else
                f.Show()
            End If
        End Sub

    End Class

End Namespace
