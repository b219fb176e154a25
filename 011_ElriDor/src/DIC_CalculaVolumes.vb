' On load, positions the form and sets up its toolbar, has oTab compute three volumes over the
' HDIC connection, then shows each volume and their total with two decimals before writing an
' audit entry; the SAI toolbar button closes the form.
Imports VB6 = VBLibrary

Partial Class DIC_CalculaVolumes
    Inherits VB6.VB6Form

    Dim oTab As New oTabelas

    Private Sub CRTBAR1_Clicado(ByVal Button As VB6.VB6Button) Handles CRTBAR1.Clicado
        ' Any error jumps to L1, which reports it through oErr and resumes at L0 to reset the
        ' mouse pointer.
        On Error GoTo L1

        Select Case Button.Key

            Case "SAI"

                VB6.VB6Methods.Unload6(Me)

                Exit Sub

        End Select

L0:
        Me.MousePointer = 0

        Exit Sub

L1:
        Dim X As Short

        X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)

        Resume L0

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Me.Top = 45
        Me.Left = 45

        Call CRTBAR1.CR_MostraTitulo(gfMostraTitulo)

        Call CRTBAR1.CR_SetBarra("0")

        With oTab

            ' The connection must be set before CalcVolumes runs.
            .BD = HDIC.Cnx

            Call .CalcVolumes()

            lblCadGeral.Caption = VB6.VB6Methods.Format6(.VolumeCadastros, "#,##0.00", 0, 0)
            lblCadInd.Caption = VB6.VB6Methods.Format6(.VolumeIndivAno, "#,##0.00", 0, 0)
            lblIndivMes.Caption = VB6.VB6Methods.Format6(.VolumeIndivMes, "#,##0.00", 0, 0)
            ' The total adds the unformatted values, so 1.004 + 1.004 shows 2.01, not 2.00.
            lblTotal.Caption = VB6.VB6Methods.Format6(.VolumeCadastros + .VolumeIndivAno + .VolumeIndivMes, "#,##0.00", 0, 0)

        End With

        ' The audit entry is written only after the labels are filled.
        Call oAudit.CR_Registra("Cálculo dos Volumes")

    End Sub

End Class
