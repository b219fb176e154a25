' Helpers that turn database fields, dates, numbers and error lists into the strings and values
' the API returns or embeds in SQL. Each shared function stands alone, keeps no state and needs no
' particular call order. Date text for SQL is built as a quoted literal chosen by a database type
' code. Decimal text is converted from comma to dot notation.
Imports System.Text.RegularExpressions

Public Class Helpers

    Public Shared Function GetDBValue(field As ADODB.Field) As Object

        If IsDBNull(field.Value) Then

            Select Case field.Type

                Case ADODB.DataTypeEnum.adSmallInt, ADODB.DataTypeEnum.adInteger, ADODB.DataTypeEnum.adNumeric
                    Return 0
                Case ADODB.DataTypeEnum.adVarChar
                    Return ""
                Case Else
                    Return Nothing
            End Select

        Else
            Return field.Value
        End If

    End Function


    Public Shared Function FormataData(ByVal Data As Date?) As String

        If (Not Data.HasValue) Then
            Return Nothing
        End If

        Return Data.Value.ToString("yyyy-MM-dd")
    End Function

    Public Shared Function ExtrairApenasNumeros(ByVal Texto As String) As String

        Dim myRegex As New Regex("[^\d]+")

        ' Text that is only whitespace is returned as given, not emptied. Otherwise every run of
        ' non-digits is removed, so "12.345-6" becomes "123456".
        If String.IsNullOrEmpty(Texto.Trim()) Then
            Return Texto
        Else
            Return myRegex.Replace(Texto, "")
        End If

    End Function

    Public Shared Function GetDiaHoraAtualPtBr() As String
        Return DateTime.Now.ToString("dd/MM/yyyy HH:mm")
    End Function

    Public Shared Function GetCompetenciaAtual() As Int32
        ' The yyyyMM text is implicitly converted to an integer, giving year times 100 plus month.
        Return DateTime.Now.ToString("yyyyMM")
    End Function

    Public Shared Function FormataMensagemRetornoAPI(ByVal ListaErros As Dictionary(Of String, String)) As String
        Dim cMsg As String = String.Empty
        ' The separator goes after every entry, the last one included, but only when there are two
        ' or more entries. So two entries give "a: x;b: y;" and one entry gives "a: x".
        Dim separador As Object = IIf(ListaErros.Count > 1, ";", String.Empty)

        For Each item As KeyValuePair(Of String, String) In ListaErros
            cMsg += $"{item.Key}: {item.Value}{separador}"
        Next

        Return cMsg
    End Function

    Public Shared Function ValorFormatoIngles(ByVal Valor As String) As String

        Dim cValorRetorno As String = ""

        Try

            Dim cFracao As String = ""
            If IsDBNull(Valor) Then cValorRetorno = "0"
            If Trim(Valor) = "" Then cValorRetorno = "0"

            If cValorRetorno <> "0" Then

                Dim cValor As String
                cValor = Valor

                Dim nPos As Short
                ' Everything after the first comma becomes the fraction, and dots before it are
                ' dropped as thousands marks. For "1.234,56", nPos is 6 and the fraction is ".56",
                ' then nPos becomes 5, the integer part is "1234" and the result is "1234.56".
                ' Blank input returns "0".
                nPos = InStr(cValor, ",")
                If nPos = 0 Then
                    nPos = Len(cValor)
                Else
                    cFracao = "." & Right(cValor, Len(cValor) - nPos)
                    Dim nFracao As Short = Len(cValor) - nPos + 1
                    nPos = Len(cValor) - nFracao
                End If

                cValorRetorno = ""
                For n As Short = 1 To nPos
                    Dim cLetra As String = Mid(cValor, n, 1)
                    If cLetra <> "." Then cValorRetorno = cValorRetorno & cLetra
                Next
            End If

            Return cValorRetorno & cFracao

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    Public Shared Function FormataDataSQL(ByVal Data As String, ByVal TipoBanco As Int16, Optional Mascara As String = "MM/dd/yyyy") As String

        Dim cData As String = ""
        Dim cMascara As String = "{0:" & Mascara & "}"

        Try

            If String.IsNullOrEmpty(Data) Then
                Return "NULL"
            End If

            If Not IsDate(Data) Then
                Throw New Exception($"Data inválida: {Data}")
            End If


            ' Empty input yields an unquoted NULL. Otherwise code 1 quotes the text as given, 3
            ' forces yyyy-MM-dd, 4 forces yyyy/MM/dd, and every other code uses Mascara.
            Select Case TipoBanco

                Case 0
                    cData = "'" & String.Format(cMascara, CDate(Data)) & "'"

                Case 1
                    cData = "'" & Data & "'"

                Case 2
                    cData = "'" & String.Format(cMascara, CDate(Data)) & "'"

                Case 3
                    cMascara = "{0:yyyy-MM-dd}"
                    cData = "'" & String.Format(cMascara, CDate(Data)) & "'"

                Case 4
                    cMascara = "{0:yyyy/MM/dd}"
                    cData = "'" & String.Format(cMascara, CDate(Data)) & "'"

                Case Else
                    cData = "'" & String.Format(cMascara, CDate(Data)) & "'"

            End Select

            Return cData

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

End Class
