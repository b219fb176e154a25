Namespace HGeraXML

    ' Helpers the batch generation calls (CR77LibWS_eSocial).
    Public Class PubFunctions

        ' Loads an event file already written and signed, for the batch: its root element
        ' goes into the batch as it is (whitespace kept, so the signature still verifies).
        Public Function LoadXmlFromXmlElement(pArquivo As String) As XmlElement
            Dim oDoc As New XmlDocument With {.PreserveWhitespace = True}
            oDoc.Load(CaminhoLocal(pArquivo))
            Return oDoc.DocumentElement
        End Function

    End Class

End Namespace
