' Defines the connection dialog, built entirely in code. CRGerenciadorConexao fills the Friend
' fields before ShowDialog, reads them back after OK, and puts the last failure reason in lblMsg.
' The selected index of cbTipo is stored as the database class number, so the order of its items
' is part of the data format.
Namespace CRCnxMgr80

    ''' <summary>Connection dialog: data source, database class, user and password.</summary>
    Friend Class FrmConexao
        Inherits Form

        ''' <summary>
        ''' The controls are created as field initializers, before the constructor body runs. Being
        ''' Friend lets the manager in the same assembly read and write them directly.
        ''' </summary>
        Friend ReadOnly txFonte As New TextBox With {.Location = New Point(130, 15), .Width = 200}
        Friend ReadOnly cbTipo As New ComboBox With {.Location = New Point(130, 45), .Width = 200, .DropDownStyle = ComboBoxStyle.DropDownList}
        Friend ReadOnly txUser As New TextBox With {.Location = New Point(130, 75), .Width = 200}
        Friend ReadOnly txSenha As New TextBox With {.Location = New Point(130, 105), .Width = 200, .UseSystemPasswordChar = True}
        ''' <summary>
        ''' The fixed 150×45 size keeps an error message inside the area to the left of the buttons,
        ''' which start at x 170.
        ''' </summary>
        Friend ReadOnly lblMsg As New Label With {.Location = New Point(12, 135), .Size = New Size(150, 45), .ForeColor = Color.DarkRed}

        Public Sub New()
            Text = "Conexão com o Banco de Dados"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(350, 185)
            ' keep this order: it is the database class 0 to 4
            cbTipo.Items.AddRange(New Object() {"Microsoft Access", "Oracle", "SQL Server", "PostgreSQL", "SAP HANA"})
            Dim vRot As String() = {"Fonte de dados:", "Tipo de banco:", "Usuário:", "Senha:"}
            ' The captions sit at y 18, 48, 78 and 108, three pixels below each input row (15, 45,
            ' 75, 105), so each caption lines up with its field.
            For i As Integer = 0 To 3
                Controls.Add(New Label With {.Text = vRot(i), .Location = New Point(12, 18 + 30 * i), .AutoSize = True})
            Next
            Controls.AddRange(New Control() {txFonte, cbTipo, txUser, txSenha, lblMsg})
            Dim cmdOK As New Button With {.Text = "OK", .Location = New Point(170, 140), .DialogResult = DialogResult.OK}
            Dim cmdCancela As New Button With {.Text = "Cancelar", .Location = New Point(255, 140), .DialogResult = DialogResult.Cancel}
            Controls.AddRange(New Control() {cmdOK, cmdCancela})
            ' Enter presses OK and Esc presses Cancelar. Each button's DialogResult closes the
            ' modal form with that result.
            AcceptButton = cmdOK
            CancelButton = cmdCancela
        End Sub

    End Class

End Namespace
