Imports System.Text

Namespace CRSql80

    ''' <summary>
    ''' Translates the SQL markers of the programs into the dialect of the open database
    ''' (modSisAppManager.CR_ClasseBD):
    '''   $[text]  text literal up to the first "]"        -> 'text' (apostrophes doubled once; $[@@] -> '')
    '''   $text    text literal up to the value's end        -> 'text'
    '''   %n       integer                                 -> n      ("%" alone -> NULL)
    '''   #n       decimal with a decimal comma ("1,5")    -> 1.5    ("#" alone -> NULL)
    '''   @date    date dd/mm/yyyy[ hh:mm:ss]              -> the class's date literal ("@" alone -> NULL)
    '''   col@, "col NULL=", "t.col NULL"                       -> outer-join marks, dropped (the joins are ANSI)
    '''   SUBSTRING(                                       -> SUBSTR( for Oracle/PostgreSQL, MID( for Access
    ''' Text between apostrophes is left as written.
    ''' </summary>
    Public Class CRSql

        Private mSQLGerado As String = ""
        Private mMsgErro As String = ""

        ''' <summary>The last SQL generated (also after a failure, as far as it got).</summary>
        Public ReadOnly Property CR_SQLGerado() As String
            Get
                Return mSQLGerado
            End Get
        End Property

        Public ReadOnly Property CR_MsgErro As String
            Get
                Return mMsgErro
            End Get
        End Property

        ''' <summary>Translates pSQL; False (with CR_MsgErro) when the class is not set or a marker is malformed.</summary>
        Public Function CR_Traduz(ByVal pSQL As String, Optional ByVal pNativo As Boolean = False) As Boolean
            Dim iClasse As Short = modSisAppManager.CR_ClasseBD
            mMsgErro = ""
            mSQLGerado = "" & pSQL
            If iClasse < 0 OrElse iClasse > 4 Then
                mMsgErro = "Tipo de banco de dados não definido (" & iClasse & ")."
                Return False
            End If

            Dim s As String = "" & pSQL
            Dim sb As New StringBuilder(s.Length + 32)
            Dim i As Integer = 0
            Dim n As Integer = s.Length

            Do While i < n
                Dim c As Char = s(i)
                Select Case c
                    Case "'"c
                        ' literal as written, '' included
                        Dim j As Integer = i + 1
                        Do While j < n
                            If s(j) = "'"c Then
                                If j + 1 < n AndAlso s(j + 1) = "'"c Then
                                    j += 2
                                    Continue Do
                                End If
                                Exit Do
                            End If
                            j += 1
                        Loop
                        If j >= n Then
                            mMsgErro = "Literal sem o apóstrofo final na posição " & (i + 1) & "."
                            mSQLGerado = sb.ToString() & s.Substring(i)
                            Return False
                        End If
                        sb.Append(s, i, j - i + 1)
                        i = j + 1

                    Case "$"c
                        If i + 1 < n AndAlso s(i + 1) = "["c Then
                            Dim j As Integer = s.IndexOf("]"c, i + 2)
                            If j < 0 Then
                                mMsgErro = "Marcador $[ sem o ] final na posição " & (i + 1) & "."
                                mSQLGerado = sb.ToString() & s.Substring(i)
                                Return False
                            End If
                            ' $[@@] is the empty text (the receipt filters "nrRecibo <> $[@@]" of every kind but 1 drop the blank receipts)
                            sb.Append("'"c).Append(If(s.Substring(i + 2, j - i - 2) = "@@", "", DobraApostrofos(s.Substring(i + 2, j - i - 2)))).Append("'"c)
                            i = j + 1
                        ElseIf Not FimDeValor(s, i + 1) Then
                            ' $text without brackets (as in "CodEmpresa = $" & code): the text up to the value's end
                            Dim j As Integer = i + 1
                            Do Until FimDeValor(s, j)
                                j += 1
                            Loop
                            sb.Append("'"c).Append(DobraApostrofos(s.Substring(i + 1, j - i - 1))).Append("'"c)
                            i = j
                        Else
                            sb.Append(c)
                            i += 1
                        End If

                    Case "%"c
                        Dim j As Integer = FimNumero(s, i + 1, False)
                        If j > i + 1 Then
                            sb.Append(s, i + 1, j - i - 1)
                            i = j
                        ElseIf FimDeValor(s, i + 1) Then
                            sb.Append("NULL")
                            i += 1
                        Else
                            sb.Append(c)
                            i += 1
                        End If

                    Case "#"c
                        Dim j As Integer = FimNumero(s, i + 1, True)
                        If j > i + 1 AndAlso j < n AndAlso s(j) = "/"c Then
                            ' an Access date literal written by the caller: #mm/dd/yyyy#
                            Dim k As Integer = s.IndexOf("#"c, j)
                            If k < 0 Then k = n - 1
                            sb.Append(s, i, k - i + 1)
                            i = k + 1
                        ElseIf j > i + 1 Then
                            sb.Append(s.Substring(i + 1, j - i - 1).Replace(","c, "."c))
                            i = j
                        ElseIf FimDeValor(s, i + 1) Then
                            sb.Append("NULL")
                            i += 1
                        Else
                            sb.Append(c)
                            i += 1
                        End If

                    Case "@"c
                        Dim j As Integer = FimData(s, i + 1)
                        If j > i + 1 Then
                            Dim sLit As String = CRLib80.CRBiblioteca.LiteralData(s.Substring(i + 1, j - i - 1), iClasse)
                            If sLit Is Nothing Then
                                mMsgErro = "Data inválida: " & s.Substring(i + 1, j - i - 1)
                                mSQLGerado = sb.ToString() & s.Substring(i)
                                Return False
                            End If
                            sb.Append(sLit)
                            i = j
                        ElseIf i > 0 AndAlso (Char.IsLetterOrDigit(s(i - 1)) OrElse s(i - 1) = "_"c) AndAlso FimDeValor(s, i + 1) Then
                            ' outer-join mark "col@": the join is already written as LEFT JOIN
                            i += 1
                        ElseIf FimDeValor(s, i + 1) Then
                            sb.Append("NULL")
                            i += 1
                        Else
                            sb.Append(c)
                            i += 1
                        End If

                    Case Else
                        If Char.IsLetter(c) AndAlso (i = 0 OrElse Not (Char.IsLetterOrDigit(s(i - 1)) OrElse s(i - 1) = "_"c)) Then
                            Dim j As Integer = i
                            Do While j < n AndAlso (Char.IsLetterOrDigit(s(j)) OrElse s(j) = "_"c OrElse s(j) = "."c)
                                j += 1
                            Loop
                            Dim sPal As String = s.Substring(i, j - i)
                            If String.Equals(sPal, "NULL", StringComparison.OrdinalIgnoreCase) AndAlso sb.Length > 0 AndAlso Char.IsWhiteSpace(sb(sb.Length - 1)) _
                               AndAlso ((j < n AndAlso s(j) = "="c) OrElse System.Text.RegularExpressions.Regex.IsMatch(sb.ToString(), "\w\.\w+\s+$")) Then
                                ' outer-join mark "col NULL=", or after a table's column ("P.col NULL"): drop it with the blank before it
                                Do While sb.Length > 0 AndAlso Char.IsWhiteSpace(sb(sb.Length - 1))
                                    sb.Length -= 1
                                Loop
                            ElseIf String.Equals(sPal, "SUBSTRING", StringComparison.OrdinalIgnoreCase) AndAlso ProximoNaoBranco(s, j) = "("c Then
                                Select Case iClasse
                                    Case 0 : sb.Append("MID")
                                    Case 1, 3 : sb.Append("SUBSTR")
                                    Case Else : sb.Append(sPal)
                                End Select
                            Else
                                sb.Append(sPal)
                            End If
                            i = j
                        Else
                            sb.Append(c)
                            i += 1
                        End If
                End Select
            Loop

            mSQLGerado = sb.ToString()
            Return True
        End Function

        ''' <summary>Doubles each apostrophe that is not doubled already (texts passed through CR_fCheckTexto come doubled).</summary>
        Private Shared Function DobraApostrofos(ByVal pTexto As String) As String
            Dim sb As New StringBuilder(pTexto.Length + 4)
            Dim i As Integer = 0
            Do While i < pTexto.Length
                If pTexto(i) = "'"c Then
                    sb.Append("''")
                    If i + 1 < pTexto.Length AndAlso pTexto(i + 1) = "'"c Then i += 1
                Else
                    sb.Append(pTexto(i))
                End If
                i += 1
            Loop
            Return sb.ToString()
        End Function

        ''' <summary>End of a number at p: -?digits, and for decimals ,digits and an exponent.</summary>
        Private Shared Function FimNumero(ByVal s As String, ByVal p As Integer, ByVal pDecimal As Boolean) As Integer
            Dim j As Integer = p
            Dim n As Integer = s.Length
            If j < n AndAlso s(j) = "-"c Then j += 1
            Dim iIni As Integer = j
            Do While j < n AndAlso Char.IsDigit(s(j))
                j += 1
            Loop
            If j = iIni Then Return p
            If pDecimal Then
                If j + 1 < n AndAlso (s(j) = ","c OrElse s(j) = "."c) AndAlso Char.IsDigit(s(j + 1)) Then
                    j += 1
                    Do While j < n AndAlso Char.IsDigit(s(j))
                        j += 1
                    Loop
                End If
                If j + 1 < n AndAlso (s(j) = "E"c OrElse s(j) = "e"c) Then
                    Dim k As Integer = j + 1
                    If k < n AndAlso (s(k) = "+"c OrElse s(k) = "-"c) Then k += 1
                    If k < n AndAlso Char.IsDigit(s(k)) Then
                        Do While k < n AndAlso Char.IsDigit(s(k))
                            k += 1
                        Loop
                        j = k
                    End If
                End If
            End If
            Return j
        End Function

        ''' <summary>End of a date at p: d/m/yyyy with an optional " h:mm[:ss]".</summary>
        Private Shared Function FimData(ByVal s As String, ByVal p As Integer) As Integer
            Dim m = RegularExpressions.Regex.Match(s.Substring(p), "^\d{1,2}/\d{1,2}/\d{2,4}( \d{1,2}:\d{2}(:\d{2})?)?")
            If Not m.Success Then
                m = RegularExpressions.Regex.Match(s.Substring(p), "^\d{4}[-/]\d{2}[-/]\d{2}( \d{1,2}:\d{2}(:\d{2})?)?")
            End If
            If m.Success Then Return p + m.Length
            Return p
        End Function

        ''' <summary>True when nothing of a value follows at p (end, blank, comma, parenthesis).</summary>
        Private Shared Function FimDeValor(ByVal s As String, ByVal p As Integer) As Boolean
            If p >= s.Length Then Return True
            Dim c As Char = s(p)
            Return Char.IsWhiteSpace(c) OrElse c = ","c OrElse c = ")"c OrElse c = ";"c
        End Function

        Private Shared Function ProximoNaoBranco(ByVal s As String, ByVal p As Integer) As Char
            Do While p < s.Length AndAlso Char.IsWhiteSpace(s(p))
                p += 1
            Loop
            If p < s.Length Then Return s(p)
            Return ChrW(0)
        End Function

    End Class

End Namespace
