' Stand-in for the fingerprint scanner SDK Suprema.UFScanner, a USB device and native library that
' can't be had here. It acts as one scanner that is always connected: CaptureSingleImage "reads a
' finger" and Extract gives that reading's template, a different one for each capture.

''' <summary>Status codes of the scanner calls.</summary>
Public Enum UFS_STATUS
    OK = 0
    ERR_NO_IMAGE = -1
End Enum

''' <summary>One fingerprint scanner.</summary>
Public Class UFScanner
    Private Shared _capturas As Integer
    Private _imagem As Byte()

    ''' <summary>Takes one finger image from the scanner.</summary>
    Public Function CaptureSingleImage() As UFS_STATUS
        _capturas += 1
        _imagem = Text.Encoding.ASCII.GetBytes($"UFS-DIGITAL-{_capturas:000000}")
        Return UFS_STATUS.OK
    End Function

    ''' <summary>Writes the template of the last image into Template (at most its length).</summary>
    Public Function Extract(Template As Byte(), ByRef TemplateSize As Integer, ByRef EnrollQuality As Integer) As UFS_STATUS
        If _imagem Is Nothing Then Return UFS_STATUS.ERR_NO_IMAGE
        TemplateSize = Math.Min(Template.Length, _imagem.Length)
        Array.Copy(_imagem, Template, TemplateSize)
        EnrollQuality = 80
        Return UFS_STATUS.OK
    End Function
End Class
