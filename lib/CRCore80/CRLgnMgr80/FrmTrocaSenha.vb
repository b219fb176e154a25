' Password-change dialog for the user named in the title; the change itself is done by the Valida
' function the caller assigns. On OK the new password and its confirmation are compared here
' first, and only when they match are the current and new passwords passed to Valida. An empty
' answer closes the dialog with OK. Any other message, local or from Valida, is shown in lblMsg
' and the dialog stays open. Cancel or Escape closes it with Cancel.
Namespace CRLgnMgr80

    ''' <summary>Password change dialog: current password, new password and its confirmation.</summary>
    Friend Class FrmTrocaSenha
        Inherits Form

        Friend ReadOnly txSenhaAtual As New TextBox With {.Name = "txSenhaAtual", .Location = New Point(130, 15), .Width = 160, .UseSystemPasswordChar = True}
        Friend ReadOnly txSenhaNova As New TextBox With {.Name = "txSenhaNova", .Location = New Point(130, 45), .Width = 160, .UseSystemPasswordChar = True}
        Friend ReadOnly txConfirma As New TextBox With {.Name = "txConfirma", .Location = New Point(130, 75), .Width = 160, .UseSystemPasswordChar = True}
        Friend ReadOnly lblMsg As New Label With {.Name = "lblMsg", .Location = New Point(12, 105), .Size = New Size(280, 20), .ForeColor = Color.DarkRed}

        ''' <summary>Checks current and new password; returns the message to show, or "" when changed.</summary>
        Friend Valida As Func(Of String, String, String)

        Public Sub New(ByVal pUser As String)
            Text = "Troca de Senha - " & pUser
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(310, 165)
            Dim vRot As String() = {"Senha atual:", "Nova senha:", "Confirmação:"}
            For i As Integer = 0 To 2
                ' Labels sit at y 18, 48 and 78, three pixels below the text boxes at 15, 45 and
                ' 75.
                Controls.Add(New Label With {.Text = vRot(i), .Location = New Point(12, 18 + 30 * i), .AutoSize = True})
            Next
            Controls.AddRange(New Control() {txSenhaAtual, txSenhaNova, txConfirma, lblMsg})
            Dim cmdOK As New Button With {.Name = "cmdOK", .Text = "OK", .Location = New Point(130, 130)}
            Dim cmdCancela As New Button With {.Name = "cmdCancela", .Text = "Cancelar", .Location = New Point(215, 130), .DialogResult = DialogResult.Cancel}
            AddHandler cmdOK.Click, AddressOf cmdOK_Click
            Controls.AddRange(New Control() {cmdOK, cmdCancela})
            AcceptButton = cmdOK
            CancelButton = cmdCancela
        End Sub

        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim sMsg As String
            ' The comparison is exact, so a difference in case or spaces is also a mismatch, and
            ' Valida is never called for it.
            If txSenhaNova.Text <> txConfirma.Text Then
                sMsg = "A confirmação não confere com a nova senha."
            Else
                sMsg = Valida(txSenhaAtual.Text, txSenhaNova.Text)
            End If
            If sMsg = "" Then
                DialogResult = DialogResult.OK
            Else
                ' The three boxes keep their text after a failure, and unlike the login dialog
                ' there is no Abort path.
                lblMsg.Text = sMsg
            End If
        End Sub

    End Class

End Namespace
