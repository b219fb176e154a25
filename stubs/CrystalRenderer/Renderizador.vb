' STAND-IN: the Crystal Reports engine, its .rpt files and its viewer can't be had here. This renderer
' takes what a report run was given (report file, formulas, selection formula, connection kind,
' destination) and writes it out as a text file in the temp folder (or in the export file asked for);
' when the destination is the screen it shows that text in a plain preview window. It renders no
' report and reads no .rpt file.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports System.Windows.Forms

Namespace CrystalRenderer

    Public Enum DestinoRelatorio
        Tela = 0
        Impressora = 1
        Arquivo = 2
    End Enum

    ''' <summary>One report run as the report manager hands it over.</summary>
    Public Class TrabalhoRelatorio
        Public Property ArquivoRelatorio As String = ""
        Public Property Titulo As String = ""
        Public Property Formulas As New List(Of String)
        Public Property Selecao As String = ""
        Public Property SubRelatorio As String = ""
        Public Property TipoConexao As String = ""
        Public Property FonteDados As String = ""
        Public Property Usuario As String = ""
        Public Property Destino As DestinoRelatorio
        ''' <summary>Where an export goes; empty for the screen and the printer.</summary>
        Public Property ArquivoSaida As String = ""
        ''' <summary>Export as comma-separated values instead of plain lines.</summary>
        Public Property SeparadoPorVirgulas As Boolean
        ''' <summary>Place and size of the preview window; empty for the default.</summary>
        Public Property Janela As Rectangle
    End Class

    Public NotInheritable Class Renderizador

        Private Sub New()
        End Sub

        ''' <summary>Writes the run out and returns the file written.</summary>
        Public Shared Function Renderiza(ByVal pTrabalho As TrabalhoRelatorio) As String
            Dim linhas As New List(Of String()) From {
                New String() {"Relatorio", pTrabalho.ArquivoRelatorio},
                New String() {"Titulo", pTrabalho.Titulo},
                New String() {"Destino", pTrabalho.Destino.ToString()},
                New String() {"Conexao", pTrabalho.TipoConexao},
                New String() {"FonteDados", pTrabalho.FonteDados},
                New String() {"Usuario", pTrabalho.Usuario},
                New String() {"SubRelatorio", pTrabalho.SubRelatorio},
                New String() {"Selecao", pTrabalho.Selecao}}
            For Each f As String In pTrabalho.Formulas
                linhas.Add(New String() {"Formula", f})
            Next

            Dim texto As New StringBuilder()
            For Each l As String() In linhas
                If pTrabalho.SeparadoPorVirgulas Then
                    texto.AppendLine("""" & l(0) & """,""" & l(1).Replace("""", """""") & """")
                Else
                    texto.AppendLine(l(0) & ": " & l(1))
                End If
            Next

            Dim arquivo As String = pTrabalho.ArquivoSaida
            If arquivo = "" Then
                arquivo = Path.Combine(Path.GetTempPath(), Path.GetFileNameWithoutExtension(pTrabalho.ArquivoRelatorio.Replace("\"c, "/"c)) & ".txt")
            End If
            File.WriteAllText(arquivo, texto.ToString(), Encoding.UTF8)

            If pTrabalho.Destino = DestinoRelatorio.Tela Then sMostra(pTrabalho.Titulo, texto.ToString(), pTrabalho.Janela)
            Return arquivo
        End Function

        ' A plain window with the text, left open like a report preview.
        Private Shared Sub sMostra(ByVal pTitulo As String, ByVal pTexto As String, ByVal pJanela As Rectangle)
            Dim janela As New Form()
            janela.Text = If(pTitulo <> "", pTitulo, "Imagem do Relatório")
            janela.Size = New Size(640, 480)
            janela.StartPosition = FormStartPosition.CenterScreen
            If Not pJanela.IsEmpty Then
                janela.StartPosition = FormStartPosition.Manual
                janela.Bounds = pJanela
            End If
            Dim caixa As New TextBox()
            caixa.Multiline = True
            caixa.ReadOnly = True
            caixa.ScrollBars = ScrollBars.Both
            caixa.WordWrap = False
            caixa.Dock = DockStyle.Fill
            caixa.Font = New Font(FontFamily.GenericMonospace, 9)
            caixa.Text = pTexto
            janela.Controls.Add(caixa)
            janela.Show()
        End Sub

    End Class

End Namespace
