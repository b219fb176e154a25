''' <summary>
''' Carries a success flag and an accompanying text message.
''' </summary>
Public Class SucessoModel
    Public Property Sucesso As Boolean
    Public Property Mensagem As String
End Class
