' Login dialog whose check is done by a Valida function the caller assigns, which must be set
' before OK is clicked. Clicking OK or pressing Enter passes the trimmed user and the password as
' typed to Valida, then acts on its answer. An empty answer closes the dialog with OK. The
' FIM_TENTATIVAS marker closes it with Abort. Any other text is shown in lblMsg and the dialog
' stays open for another try. Cancel or Escape closes it with Cancel through the button's
' DialogResult.
Namespace CRLgnMgr80

    ''' <summary>Login dialog: user and password (the user is fixed for the internal re-login).</summary>
    Friend Class FrmLogin
        Inherits Form

        ''' <summary>
        ''' Upper casing means the user code reaches Valida in capitals, whatever was typed.
        ''' </summary>
        Friend ReadOnly txUserID As New TextBox With {.Name = "txUserID", .Location = New Point(100, 15), .Width = 180, .CharacterCasing = CharacterCasing.Upper}
        Friend ReadOnly txUserPWD As New TextBox With {.Name = "txUserPWD", .Location = New Point(100, 45), .Width = 180, .UseSystemPasswordChar = True}
        Friend ReadOnly lblMsg As New Label With {.Name = "lblMsg", .Location = New Point(12, 78), .Size = New Size(270, 32), .ForeColor = Color.DarkRed}

        ''' <summary>Checks user and password; returns the message to show, or "" when accepted (then the dialog closes with OK).</summary>
        Friend Valida As Func(Of String, String, String)

        Public Sub New(ByVal pTitulo As String, ByVal pUser As String, ByVal pUserFixo As Boolean)
            Text = pTitulo
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(300, 150)
            Controls.Add(New Label With {.Text = "Usuário:", .Location = New Point(12, 18), .AutoSize = True})
            Controls.Add(New Label With {.Text = "Senha:", .Location = New Point(12, 48), .AutoSize = True})
            txUserID.Text = pUser
            txUserID.ReadOnly = pUserFixo
            Controls.AddRange(New Control() {txUserID, txUserPWD, lblMsg})
            Dim cmdOK As New Button With {.Name = "cmdOK", .Text = "OK", .Location = New Point(120, 115)}
            Dim cmdCancela As New Button With {.Name = "cmdCancela", .Text = "Cancelar", .Location = New Point(205, 115), .DialogResult = DialogResult.Cancel}
            AddHandler cmdOK.Click, AddressOf cmdOK_Click
            Controls.AddRange(New Control() {cmdOK, cmdCancela})
            AcceptButton = cmdOK
            CancelButton = cmdCancela
            ' With a known or fixed user, focus starts in the password box.
            If pUserFixo OrElse pUser <> "" Then ActiveControl = txUserPWD
        End Sub

        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim sMsg As String = Valida(Trim(txUserID.Text), txUserPWD.Text)
            If sMsg = "" Then
                DialogResult = DialogResult.OK
            ElseIf sMsg = FIM_TENTATIVAS Then
                ' Abort, distinct from Cancel, tells the caller the attempts are exhausted.
                DialogResult = DialogResult.Abort
            Else
                lblMsg.Text = sMsg
                ' The failed password is cleared and focused so the next try starts empty.
                txUserPWD.Text = ""
                txUserPWD.Focus()
            End If
        End Sub

        Friend Const FIM_TENTATIVAS As String = "#FIM"

    End Class

End Namespace
