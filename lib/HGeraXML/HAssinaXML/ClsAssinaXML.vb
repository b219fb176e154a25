Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports HGeraXML

Namespace HAssinaXML

    ''' <summary>
    ''' Signs the eSocial event files (XML signature, enveloped, over the event's Id) with the
    ''' company's A1 certificate, and reads a certificate's data for the branch parameters.
    ''' </summary>
    Public Class ClsAssinaXML

        ' Error numbers of AssinarArquivo.
        Public Const ERRO_ARQUIVO As Integer = 1        ' the XML file does not exist or is not XML
        Public Const ERRO_CERTIFICADO As Integer = 2    ' no certificate with a private key was found
        Public Const ERRO_EVENTO As Integer = 3         ' the file holds no event with an Id
        Public Const ERRO_ASSINATURA As Integer = 4     ' the signature could not be made or written

        Private Const RSA_SHA256 As String = "http://www.w3.org/2001/04/xmldsig-more#rsa-sha256"
        Private Const SHA256 As String = "http://www.w3.org/2001/04/xmlenc#sha256"

        ''' <summary>
        ''' Signs pArquivo in place. The certificate is the one whose serial number is
        ''' pSerialCert in the user's certificate store (CurrentUser\My); when the store has none,
        ''' the A1 file pCaminhoCert (.pfx, branch parameter 900). Returns 0 when signed.
        ''' </summary>
        Public Function AssinarArquivo(pArquivo As String, Optional pSerialCert As String = "", Optional pCaminhoCert As String = "") As Integer
            Dim sArquivo As String = CaminhoLocal(pArquivo)
            Dim oDoc As New XmlDocument With {.PreserveWhitespace = True}
            Dim oCert As X509Certificate2
            Dim oEvento As XmlElement

            Try
                oDoc.Load(sArquivo)
            Catch ex As Exception
                Return ERRO_ARQUIVO
            End Try
            oCert = BuscaCertificado(If(pSerialCert, ""), If(pCaminhoCert, ""))
            If oCert Is Nothing Then Return ERRO_CERTIFICADO
            ' The event is the element under eSocial that carries the Id.
            oEvento = oDoc.DocumentElement.ChildNodes.OfType(Of XmlElement)().FirstOrDefault(Function(e) e.GetAttribute("Id") <> "")
            If oEvento Is Nothing Then Return ERRO_EVENTO
            Try
                Dim oAssinatura As New SignedXml(oDoc) With {.SigningKey = oCert.GetRSAPrivateKey()}
                Dim oReferencia As New Reference("#" & oEvento.GetAttribute("Id")) With {.DigestMethod = SHA256}
                Dim oChave As New KeyInfo()

                oReferencia.AddTransform(New XmlDsigEnvelopedSignatureTransform())
                oReferencia.AddTransform(New XmlDsigC14NTransform())
                oAssinatura.SignedInfo.SignatureMethod = RSA_SHA256
                oAssinatura.SignedInfo.CanonicalizationMethod = SignedXml.XmlDsigC14NTransformUrl
                oAssinatura.AddReference(oReferencia)
                oChave.AddClause(New KeyInfoX509Data(oCert))
                oAssinatura.KeyInfo = oChave
                oAssinatura.ComputeSignature()
                oDoc.DocumentElement.AppendChild(oDoc.ImportNode(oAssinatura.GetXml(), True))
                Using oEscritor As XmlWriter = XmlWriter.Create(sArquivo, New XmlWriterSettings With {.Encoding = New Text.UTF8Encoding(False)})
                    oDoc.Save(oEscritor)
                End Using
            Catch ex As Exception
                Return ERRO_ASSINATURA
            End Try
            Return 0
        End Function

        ''' <summary>
        ''' Reads the A1 certificate file pCaminho (pTipo 0, the only kind the branch parameters
        ''' use) and returns "PJ=&lt;CNPJ&gt;RZ=&lt;name&gt;DV=&lt;expiry date&gt;NS=&lt;serial&gt;", taken
        ''' from its subject (CN "name:CNPJ"), its expiry date and its serial number; "" when
        ''' the file cannot be read.
        ''' </summary>
        Public Function LeCertificado(pTipo As Integer, pCaminho As String) As String
            Dim oCert As X509Certificate2
            Dim sNome As String
            Dim iPos As Integer

            If pTipo <> 0 Then Return ""
            oCert = AbreArquivo(If(pCaminho, ""))
            If oCert Is Nothing Then Return ""
            sNome = oCert.GetNameInfo(X509NameType.SimpleName, False)
            iPos = sNome.LastIndexOf(":"c)
            Return "PJ=" & If(iPos >= 0, sNome.Substring(iPos + 1), "") &
                   "RZ=" & If(iPos >= 0, sNome.Substring(0, iPos), sNome) &
                   "DV=" & oCert.NotAfter.ToString(FormatoData()) &
                   "NS=" & oCert.SerialNumber
        End Function

        ' The caller reads the date as the 10 characters after "DV=" and converts it with the
        ' current culture: day, month and year in that culture's order, padded (dd/MM/yyyy in pt-BR).
        Private Function FormatoData() As String
            Dim sPadrao As String = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
            Return Regex.Replace(Regex.Replace(Regex.Replace(sPadrao, "d+", "dd"), "M+", "MM"), "y+", "yyyy")
        End Function

        Private Function BuscaCertificado(pSerial As String, pCaminho As String) As X509Certificate2
            Dim oLoja As New X509Store(StoreName.My, StoreLocation.CurrentUser)

            If pSerial.Trim() <> "" Then
                Try
                    oLoja.Open(OpenFlags.ReadOnly)
                    For Each oCert As X509Certificate2 In oLoja.Certificates
                        If String.Equals(oCert.SerialNumber, pSerial.Trim(), StringComparison.OrdinalIgnoreCase) AndAlso oCert.HasPrivateKey Then Return oCert
                    Next
                Finally
                    oLoja.Close()
                End Try
            End If
            Dim oArquivo As X509Certificate2 = AbreArquivo(pCaminho)
            If oArquivo IsNot Nothing AndAlso oArquivo.HasPrivateKey Then Return oArquivo
            Return Nothing
        End Function

        ' The A1 file (.pfx) the branch parameter names, kept without a password.
        Private Function AbreArquivo(pCaminho As String) As X509Certificate2
            Dim sCaminho As String = CaminhoLocal(pCaminho)
            If sCaminho = "" OrElse Not File.Exists(sCaminho) Then Return Nothing
            Try
                Return New X509Certificate2(sCaminho, "", X509KeyStorageFlags.Exportable)
            Catch ex As CryptographicException
                Return Nothing
            End Try
        End Function

    End Class

End Namespace
