Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace HGeraXML

    ' Value and path rules shared by the event classes, the generator and the signer.
    Friend Module ValoresXML

        ' A date as the layout writes it (AAAA-MM-DD). Callers pass text already in that form
        ' (or AAAA-MM), a Date (which reaches here as text in the current culture) or
        ' nothing; nothing and "" leave the field out.
        Friend Function DataXML(pValor As String) As String
            Dim dData As Date
            If String.IsNullOrEmpty(pValor) Then Return Nothing
            If Regex.IsMatch(pValor, "^\d{4}-\d{2}(-\d{2})?$") Then Return pValor
            If Date.TryParse(pValor, CultureInfo.CurrentCulture, DateTimeStyles.None, dData) Then Return dData.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
            Return pValor
        End Function

        ' The callers build paths with "\" (and a folder that ends with it): here they become
        ' paths of the machine the program runs on.
        Friend Function CaminhoLocal(pCaminho As String) As String
            Return If(pCaminho, "").Replace("\"c, Path.DirectorySeparatorChar).Replace("/"c, Path.DirectorySeparatorChar)
        End Function

    End Module

End Namespace
