Option Strict Off
Option Explicit On

''' <summary>
''' Fingerprint dialog of HBioMgr: captures fingers of person IUP with the scanner. OK hands back
''' the fingers captured (vStrReturn) and their templates (vByteReturn), in the same order.
''' </summary>
Public Class frmBioMgr

    Public Shared BDConexaoForm As ADODB.Connection
    Public Shared BDClassForm As Integer
    Public Shared BDCnxStrForm As String
    Public Shared IUP As Integer
    Public Shared vStrReturn As String()
    Public Shared vByteReturn As Byte()()

    Private ReadOnly mDedos As New List(Of String)
    Private ReadOnly mModelos As New List(Of Byte())

    Private Sub frmBioMgr_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' o retorno do diálogo anterior não vale para este
        vStrReturn = Nothing
        vByteReturn = Nothing
        lblPessoa.Text = "Pessoa: " & IUP
        cboDedo.SelectedIndex = 0
    End Sub

    Private Sub cmdCapturar_Click(sender As Object, e As EventArgs) Handles cmdCapturar.Click
        Dim oScan As New Suprema.UFScanner
        Dim modelo(1023) As Byte
        Dim tamanho As Integer
        Dim qualidade As Integer
        If oScan.CaptureSingleImage() <> Suprema.UFS_STATUS.OK OrElse oScan.Extract(modelo, tamanho, qualidade) <> Suprema.UFS_STATUS.OK Then
            MsgBox("Não foi possível ler a digital.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ReDim Preserve modelo(tamanho - 1)
        ' o mesmo dedo capturado de novo substitui o anterior
        Dim i As Integer = mDedos.IndexOf(cboDedo.Text)
        If i >= 0 Then
            mModelos(i) = modelo
        Else
            mDedos.Add(cboDedo.Text)
            mModelos.Add(modelo)
            lstCapturas.Items.Add(cboDedo.Text)
        End If
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        vStrReturn = mDedos.ToArray()
        vByteReturn = mModelos.ToArray()
        DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancelar_Click(sender As Object, e As EventArgs) Handles cmdCancelar.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class
