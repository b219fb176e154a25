Option Strict Off
Option Explicit On

Imports VBLibrary

''' <summary>
''' "Sobre o programa" (menu Ajuda): the program and its version, and the session it runs: company,
''' user and level, station, database and folders. Opened modally by MDIObteLorial; OK closes it.
''' </summary>
Friend Class f77InfoSessao
    Inherits VBLibrary.VB6Form

    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private lvInfo As System.Windows.Forms.ListView

    Public Sub New()
        InitializeComponents()
    End Sub

    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    Private Sub InitializeComponent()
        Me.lvInfo = New System.Windows.Forms.ListView
        Me.cmdOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.lvInfo.Location = New System.Drawing.Point(8, 8)
        Me.lvInfo.Size = New System.Drawing.Size(440, 248)
        Me.lvInfo.View = System.Windows.Forms.View.Details
        Me.lvInfo.FullRowSelect = True
        Me.lvInfo.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvInfo.Columns.Add("Item", 150)
        Me.lvInfo.Columns.Add("Valor", 270)
        Me.lvInfo.Name = "lvInfo"
        Me.cmdOK.Location = New System.Drawing.Point(373, 264)
        Me.cmdOK.Size = New System.Drawing.Size(75, 25)
        Me.cmdOK.Text = "OK"
        Me.cmdOK.Name = "cmdOK"
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(456, 297)
        Me.Controls.Add(Me.lvInfo)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "f77InfoSessao"
        Me.Text = "Sobre o programa"
        Me.ResumeLayout(False)
    End Sub

    Private Sub f77InfoSessao_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sBanco As String
        Select Case HSIS.BDClasse
            Case 0 : sBanco = "Access"
            Case 1 : sBanco = "Oracle"
            Case 2 : sBanco = "SQL Server"
            Case 3 : sBanco = "PostgreSQL"
            Case 4 : sBanco = "HANA"
            Case Else : sBanco = CStr(HSIS.BDClasse)
        End Select
        lvInfo.Items.Clear()
        sAdiciona("Programa", CR77LibView.FMDI.Text)
        sAdiciona("Versão", HSIS.VERSAO)
        sAdiciona("Módulo", CStr(HSIS.NroModulo) & If(HSIS.Custom, " (" & HSIS.CustomID & ")", ""))
        sAdiciona("Empresa", HSIS.CodEmpresa & If(Trim(HSIS.NomeEmpresa) <> "", " - " & HSIS.NomeEmpresa, ""))
        sAdiciona("Usuário", HSIS.UsrNome)
        sAdiciona("Nível", CStr(HSIS.UsrNivel) & If(Trim(HSIS.UsrNomeNivel) <> "", " - " & HSIS.UsrNomeNivel, ""))
        sAdiciona("Estação", CStr(HSIS.NroEstacao) & If(Trim(HSIS.NomeEstacao) <> "", " - " & HSIS.NomeEstacao, ""))
        sAdiciona("Banco de dados", sBanco & If(Trim(HSIS.BDDSN) <> "", " (" & HSIS.BDDSN & ")", ""))
        sAdiciona("Diretório do sistema", HSIS.DiretorioRoot)
        sAdiciona("Diretório temporário", HSIS.DiretorioTemp)
        sAdiciona("Data", Format(Now, "dd/MM/yyyy HH:mm"))
    End Sub

    Private Sub sAdiciona(ByVal pItem As String, ByVal pValor As String)
        lvInfo.Items.Add(New System.Windows.Forms.ListViewItem(New String() {pItem, "" & pValor}))
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

End Class
