Imports System.Configuration

Namespace Global.BelneTec.Parametros.Models

    ''' <summary>
    ''' Settings of the REST API. The address comes from the appSettings key BelneTec.API.UrlBase
    ''' of the calling program's configuration, where {0} stands for the environment, e.g.
    ''' "http://127.0.0.1:8095/{0}/".
    ''' </summary>
    Public NotInheritable Class ParametrosAPI
        Public Const ChaveUrlBase As String = "BelneTec.API.UrlBase"
        Public Const CabecalhoChave As String = "Ocp-Apim-Subscription-Key"

        Private Sub New()
        End Sub

        Public Shared Function UrlBase(Ambiente As String) As String
            Dim url As String = ConfigurationManager.AppSettings(ChaveUrlBase)
            If String.IsNullOrEmpty(url) Then Throw New Exception($"Endereço da API não configurado [{ChaveUrlBase}].")
            Return String.Format(url, Ambiente)
        End Function
    End Class

End Namespace
