' Builds the fixed progress window whose controls CRProgresso fills directly; the only state the
' window keeps itself is Cancelado.
Namespace CRProg80

    ''' <summary>Progress window: process title, current item, partial bar, optional global bar and Cancel.</summary>
    Friend Class FrmProgresso
        Inherits Form

        Friend ReadOnly lblProcesso As New Label With {.Location = New Point(12, 10), .Size = New Size(376, 18)}
        Friend ReadOnly lblTexto As New Label With {.Location = New Point(12, 32), .Size = New Size(376, 18)}
        Friend ReadOnly pbParcial As New ProgressBar With {.Location = New Point(12, 55), .Size = New Size(376, 18)}
        Friend ReadOnly pbGlobal As New ProgressBar With {.Location = New Point(12, 80), .Size = New Size(376, 18)}
        Friend ReadOnly cmdCancela As New Button With {.Text = "Interromper", .Location = New Point(298, 108), .Size = New Size(90, 24)}
        ''' <summary>
        ''' Set by the Interromper button and never cleared here; CRProgresso reads it on each
        ''' update, and only a newly created window starts it as False again.
        ''' </summary>
        Friend Cancelado As Boolean

        Public Sub New()
            FormBorderStyle = FormBorderStyle.FixedDialog
            ' With no control box, the Interromper button is the only way the window offers to
            ' stop.
            ControlBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(400, 140)
            Controls.AddRange(New Control() {lblProcesso, lblTexto, pbParcial, pbGlobal, cmdCancela})
            AddHandler cmdCancela.Click, Sub() Cancelado = True
        End Sub

    End Class

End Namespace
