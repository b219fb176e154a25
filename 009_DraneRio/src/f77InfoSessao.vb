' Shows a fixed-size dialog, centred on screen, whose one label lists the running session's
' details read from HSIS when the form loads; its OK button closes it.
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>Ajuda › Sobre: the session of the program (version, user, station, company, database).</summary>
Friend Class f77InfoSessao
    Inherits VB6Form

    Private WithEvents lblInfo As New Label
    Private WithEvents cmdOk As New Button

    Public Sub New()
        MyBase.New()
        Me.Text = "Informações da Sessão"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(420, 230)
        ' The layout is fixed in pixels inside the 420 by 230 client area: the label on top, and
        ' OK centred below it because (420 − 80) / 2 = 170.
        lblInfo.SetBounds(12, 12, 396, 170)
        cmdOk.SetBounds(170, 192, 80, 26)
        cmdOk.Text = "&OK"
        Me.Controls.Add(lblInfo)
        Me.Controls.Add(cmdOk)
        ' Making OK the accept button lets Enter close the dialog as well as a click.
        Me.AcceptButton = cmdOk
    End Sub

    Private Sub f77InfoSessao_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        With HSIS
            ' The text is built once at load, so it shows the session as it was when the dialog
            ' opened.
            lblInfo.Text = "Programa: " & VisualBasic6_Support.App6.Title & "  (versão " & .VERSAO & ")" & vbNewLine &
                           "Usuário: " & .UsrNome & " - " & .UsrNomeNivel & vbNewLine &
                           "Estação: " & .NroEstacao & " - " & .NomeEstacao & vbNewLine &
                           "Empresa: " & .CodEmpresa & " - " & .NomeEmpresa & vbNewLine &
                           "Fonte de dados: " & .BDDSN & vbNewLine &
                           "Diretório do sistema: " & .DiretorioRoot & vbNewLine & vbNewLine &
                           CR_COPYRIGHT
        End With
    End Sub

    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOk.Click
        Me.Close()
    End Sub

End Class
