' Splash form centred over the MDI parent that shows the version number and, only when module
' option 9/9 is "1", the current user's last access date, time, station and attempt count. All of
' the work happens on Load, and clicking Frame1 unloads the form.
Option Explicit On

Imports VBLibrary

Friend Class fSplash

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        ' Errors are skipped, so a failed lookup just leaves the access labels blank.
        On Error Resume Next

        Dim sApoio As String = ""
        Dim iContLgn As Short
        Dim strUltDtAcesso As String = ""
        Dim strUltHoraAcesso As String = ""
        Dim strUltEstAceso As String = ""
        Dim strTentativas As String = ""
        Dim blnContLgn As Short

        'posição central no formulário pai
        Me.Top = (ElriDor.MDIDicionario.Height - Me.Height) / 2
        ' This centres the form over the parent: a parent 600 high and a form 200 high give a Top
        ' of 200.
        Me.Left = (ElriDor.MDIDicionario.Width - Me.Width) / 2

        'versão do Sistema

        lblVersion.Caption = "Versão " & CInt(VisualBasic6_Support.App6.Major) & "." & CInt(VisualBasic6_Support.App6.Minor) & "." & CInt(VisualBasic6_Support.App6.Revision)

        lblCopyright.Caption = "(c)1995-2013, Empresa Exemplo S.A."

        Call CRLibDicion.oFAD.CR_fGetOpcaoModulo(9, 9, sApoio)

        ' Trim lets " 1" count as enabled, while an empty or other value disables the display.
        If Trim(sApoio) = "1" Then
            iContLgn = 1
        Else
            iContLgn = 0
        End If

        lblData.Caption = ""
        lblHora.Caption = ""
        lblEstacao.Caption = ""
        lblTentativas.Caption = ""
        If iContLgn = 1 Then
            blnContLgn = CRLibDicion.DC_f77BuscaUltimoAcesso(CRLibCnx.HDIC.Cnx, CRLibCnx.HDIC.UsrID, strUltDtAcesso, strUltHoraAcesso, strUltEstAceso, strTentativas)
            ' An empty date means there is no prior access to show.
            If Trim(strUltDtAcesso) <> "" Then
                lblData.Caption = Trim(strUltDtAcesso)
                lblHora.Caption = Trim(strUltHoraAcesso)
                lblEstacao.Caption = Trim(strUltEstAceso)
                lblTentativas.Caption = Trim(strTentativas)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clicking the frame closes the splash.
    ''' </summary>
    Private Sub Frame1_Click() Handles Frame1.Click

        VB6Methods.Unload6(Me)

    End Sub
End Class
