Imports System.Globalization
Imports System.Text

Namespace CRLib80

    ''' <summary>
    ''' Formatting helpers of the programs (CR77Lib.oLib): SQL literals per database class,
    ''' numbers with either decimal separator, competences (YYYYMM), check digits, padding.
    ''' </summary>
    Public Class CRBiblioteca

        Private Shared ReadOnly mCultBR As CultureInfo = CultureInfo.GetCultureInfo("pt-BR")
        Private Shared ReadOnly mFormatosData As String() = {"dd/MM/yyyy", "dd/MM/yyyy HH:mm:ss", "dd/MM/yyyy H:mm:ss", "d/M/yyyy", "d/M/yyyy H:mm:ss", "dd/MM/yy", "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss", "yyyy/MM/dd", "yyyyMMdd"}

        ''' <summary>Date mask of the caller's screens (011 sets "mm/dd/yyyy").</summary>
        Public Property CR_MascaraData As String = "dd/mm/yyyy"

        '---------------------------------------------------------------- datas

        ''' <summary>Reads a date given as Date, or as text in dd/mm/yyyy[ hh:mm:ss] (also ISO); Nothing when empty or invalid.</summary>
        Friend Shared Function LeData(ByVal pData As Object) As Date?
            If pData Is Nothing OrElse IsDBNull(pData) Then Return Nothing
            If TypeOf pData Is Date Then Return CDate(pData)
            Dim s As String = Trim(CStr(pData))
            If s = "" OrElse s.Replace("/", "").Replace("_", "").Trim() = "" Then Return Nothing
            Dim d As Date
            If Date.TryParseExact(s, mFormatosData, mCultBR, DateTimeStyles.AllowWhiteSpaces, d) Then Return d
            If Date.TryParse(s, mCultBR, DateTimeStyles.AllowWhiteSpaces, d) Then Return d
            Return Nothing
        End Function

        ''' <summary>
        ''' SQL date literal for a database class: 0 #mm/dd/yyyy#, 1 and 3 TO_DATE('dd/mm/yyyy','DD/MM/YYYY'),
        ''' 2 CONVERT(DATETIME,'dd/mm/yyyy',103), 4 TO_DATE('yyyy-mm-dd','YYYY-MM-DD'); with a time
        ''' part when the value has one. An empty date gives NULL; an invalid one Nothing.
        ''' </summary>
        Friend Shared Function LiteralData(ByVal pData As Object, ByVal pBDClasse As Short) As String
            If pData Is Nothing OrElse IsDBNull(pData) OrElse Trim(CStr(pData)).Replace("/", "").Replace("_", "").Trim() = "" Then Return "NULL"
            Dim d As Date? = LeData(pData)
            If Not d.HasValue Then Return Nothing
            Dim dt As Date = d.Value
            Dim bHora As Boolean = dt.TimeOfDay.Ticks <> 0
            Dim sBR As String = dt.ToString(If(bHora, "dd/MM/yyyy HH:mm:ss", "dd/MM/yyyy"), CultureInfo.InvariantCulture)
            Select Case pBDClasse
                Case 0
                    Return "#" & dt.ToString(If(bHora, "MM/dd/yyyy HH:mm:ss", "MM/dd/yyyy"), CultureInfo.InvariantCulture) & "#"
                Case 2
                    Return "CONVERT(DATETIME,'" & sBR & "',103)"
                Case 4
                    If bHora Then Return "TO_TIMESTAMP('" & dt.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "','YYYY-MM-DD HH24:MI:SS')"
                    Return "TO_DATE('" & dt.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) & "','YYYY-MM-DD')"
                Case 3
                    If bHora Then Return "TO_TIMESTAMP('" & sBR & "','DD/MM/YYYY HH24:MI:SS')"
                    Return "TO_DATE('" & sBR & "','DD/MM/YYYY')"
                Case Else
                    If bHora Then Return "TO_DATE('" & sBR & "','DD/MM/YYYY HH24:MI:SS')"
                    Return "TO_DATE('" & sBR & "','DD/MM/YYYY')"
            End Select
        End Function

        ''' <summary>SQL date literal of pData for the database class (appended to SQL unquoted); "NULL" when empty.</summary>
        Public Function CR_FormatData(ByVal pData As Object, ByVal pBDClasse As Short) As String
            Dim s As String = LiteralData(pData, pBDClasse)
            If s Is Nothing Then Err.Raise(13, "CR_FormatData", "Data inválida: " & CStr(pData))
            Return s
        End Function

        Public Function CR_fFormatData(ByVal pData As Object, ByVal pBDClasse As Short) As String
            Return CR_FormatData(pData, pBDClasse)
        End Function

        ''' <summary>Same literal for values of INSERT/UPDATE; pMasc (always "" in the callers) is not needed.</summary>
        Public Function CR_FormatDataEdit(ByVal pData As Object, ByVal pBDClasse As Short, Optional ByVal pMasc As String = "") As String
            Return CR_FormatData(pData, pBDClasse)
        End Function

        Public Function CR_fFormatDataEdit(ByVal pData As Object, ByVal pBDClasse As Short, Optional ByVal pMasc As String = "") As String
            Return CR_FormatData(pData, pBDClasse)
        End Function

        Public Function CR_fIsDate(ByVal pData As Object) As Boolean
            Return LeData(pData).HasValue
        End Function

        ''' <summary>Day of the week, 1 = Sunday .. 7 = Saturday (the numbering of SIS_PERFIL_RESTRICAO.DiaSemana).</summary>
        Public Function CR_fDiaDaSemana(ByVal pData As Object) As Short
            Dim d As Date? = LeData(pData)
            If Not d.HasValue Then Return 0
            Return CShort(d.Value.DayOfWeek) + 1S
        End Function

        Public Function CR_fUltimoDiaMes(ByVal pMes As Object, ByVal pAno As Object) As Short
            Return CShort(Date.DaysInMonth(CInt(Val(pAno)), CInt(Val(pMes))))
        End Function

        '---------------------------------------------------------------- competências (AAAAMM)

        ''' <summary>Checks a competence "YYYYMM" (also as the masks show it, "YYYY/MM", or "MM/YYYY"); month 13 is refused (the callers let it pass themselves).</summary>
        Public Function CR_fValidaCompetencia(ByVal pCompet As Object) As crEnumValCompetencia
            Dim s As String = Trim("" & If(IsDBNull(pCompet), "", pCompet))
            If s Like "####/##" Then s = Left(s, 4) & Right(s, 2)
            If s Like "##/####" Then s = Right(s, 4) & Left(s, 2)
            If Len(s) <> 6 OrElse Not (s Like "######") Then Return crEnumValCompetencia.crCompetenciaInvalida
            Dim iAno As Integer = CInt(Left(s, 4))
            Dim iMes As Integer = CInt(Right(s, 2))
            If iMes < 1 OrElse iMes > 12 OrElse iAno < 1900 OrElse iAno > 2099 Then Return crEnumValCompetencia.crCompetenciaInvalida
            Return crEnumValCompetencia.crValCompOK
        End Function

        ''' <summary>First day of the competence "YYYYMM" (month 13, the 13th salary, gives December).</summary>
        Public Function CR_fExtendCompetencia(ByVal pCompet As Object) As Date
            Dim s As String = Trim(CStr(pCompet))
            Dim iMes As Integer = CInt(Right(s, 2))
            If iMes > 12 Then iMes = 12
            Return New Date(CInt(Left(s, 4)), iMes, 1)
        End Function

        '---------------------------------------------------------------- valores

        ''' <summary>Number from a field or text with either decimal separator ("1.234,56", "1234.56"); Null and "" give 0.</summary>
        Public Function CR_fFormataValor(ByVal pValor As Object) As Double
            If pValor Is Nothing OrElse IsDBNull(pValor) Then Return 0
            If TypeOf pValor Is String Then
                Dim s As String = Trim(CStr(pValor)).Replace(" ", "")
                If s = "" Then Return 0
                If s.Contains(",") Then
                    s = s.Replace(".", "").Replace(",", ".")
                ElseIf s.IndexOf("."c) <> s.LastIndexOf("."c) Then
                    s = s.Replace(".", "")
                End If
                Dim d As Double
                If Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
                Return 0
            End If
            If TypeOf pValor Is Boolean Then Return If(CBool(pValor), -1, 0)
            Return Convert.ToDouble(pValor, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Number as an unquoted SQL literal with "." as decimal separator; empty gives "0".</summary>
        Public Function CR_DesformatVlr(ByVal pValor As Object) As String
            Return CR_fFormataValor(pValor).ToString("0.##########", CultureInfo.InvariantCulture)
        End Function

        Public Function CR_fDesformatVlr(ByVal pValor As Object) As String
            Return CR_DesformatVlr(pValor)
        End Function

        ''' <summary>Cuts (does not round) a number to pN decimals.</summary>
        Public Function CR_fTrunca(ByVal pValor As Object, ByVal pN As Short) As Double
            Dim d As Decimal = CDec(CR_fFormataValor(pValor))
            Dim f As Decimal = CDec(Math.Pow(10, pN))
            Return CDbl(Decimal.Truncate(d * f) / f)
        End Function

        '---------------------------------------------------------------- textos

        ''' <summary>Doubles apostrophes so the text can go between quotes in SQL.</summary>
        Public Function CR_fCheckTexto(ByVal pTexto As Object) As String
            If pTexto Is Nothing OrElse IsDBNull(pTexto) Then Return ""
            Return CStr(pTexto).Replace("'", "''")
        End Function

        ''' <summary>Right-aligns pValor in pTam characters, filled on the left with pCar (a blank when "").</summary>
        Public Function CR_fAjustaDireita(ByVal pValor As Object, ByVal pTam As Short, Optional ByVal pCar As String = "") As String
            Dim s As String = If(pValor Is Nothing OrElse IsDBNull(pValor), "", Trim(CStr(pValor)))
            Dim c As Char = If(pCar = "", " "c, pCar(0))
            If s.Length >= pTam Then Return Right(s, pTam)
            Return s.PadLeft(pTam, c)
        End Function

        ''' <summary>Removes accents (and the cedilla); pMaiusculas also turns the text to upper case.</summary>
        Public Function CR_fEliminaAcentos(ByVal pTexto As Object, Optional ByVal pMaiusculas As Boolean = False) As String
            If pTexto Is Nothing OrElse IsDBNull(pTexto) Then Return ""
            Dim sb As New StringBuilder
            For Each c As Char In CStr(pTexto).Normalize(NormalizationForm.FormD)
                If CharUnicodeInfo.GetUnicodeCategory(c) <> UnicodeCategory.NonSpacingMark Then sb.Append(c)
            Next
            Dim s As String = sb.ToString().Normalize(NormalizationForm.FormC)
            If pMaiusculas Then s = UCase(s)
            Return s
        End Function

        ''' <summary>Owner/schema put before table names; the connection's default schema is used, so none.</summary>
        Public Function CR_fGetOwner(ByVal pBDClasse As Short) As String
            Return ""
        End Function

        '---------------------------------------------------------------- documentos

        Private Shared Function SoDigitos(ByVal pTexto As Object) As String
            Dim sb As New StringBuilder
            For Each c As Char In ("" & If(pTexto Is Nothing OrElse IsDBNull(pTexto), "", pTexto))
                If Char.IsDigit(c) Then sb.Append(c)
            Next
            Return sb.ToString()
        End Function

        ''' <summary>Checks the two check digits of a CPF (11 digits).</summary>
        Public Function CR_fCalcDgCPF(ByVal pCPF As Object) As Boolean
            Dim s As String = SoDigitos(pCPF)
            If s.Length <> 11 OrElse s = New String(s(0), 11) Then Return False
            For iDg As Integer = 9 To 10
                Dim iSoma As Integer = 0
                For i As Integer = 0 To iDg - 1
                    iSoma += (Asc(s(i)) - 48) * (iDg + 1 - i)
                Next
                Dim iResto As Integer = (iSoma * 10) Mod 11
                If iResto = 10 Then iResto = 0
                If iResto <> Asc(s(iDg)) - 48 Then Return False
            Next
            Return True
        End Function

        ''' <summary>Checks the check digit of a PIS/PASEP/NIT (11 digits, weights 3298765432).</summary>
        Public Function CR_fCalcDgPIS(ByVal pPIS As Object) As Boolean
            Dim s As String = SoDigitos(pPIS)
            If s.Length <> 11 OrElse s = New String("0"c, 11) Then Return False
            Dim vPesos As Integer() = {3, 2, 9, 8, 7, 6, 5, 4, 3, 2}
            Dim iSoma As Integer = 0
            For i As Integer = 0 To 9
                iSoma += (Asc(s(i)) - 48) * vPesos(i)
            Next
            Dim iDg As Integer = 11 - (iSoma Mod 11)
            If iDg >= 10 Then iDg = 0
            Return iDg = Asc(s(10)) - 48
        End Function

        '---------------------------------------------------------------- controles

        ''' <summary>Typed content of a masked box (its ClipText, without the mask's literals), or its Text.</summary>
        Public Shared Function GetTextBoxValue(ByVal pCtrl As Object) As String
            If pCtrl Is Nothing Then Return ""
            Dim p = pCtrl.GetType().GetProperty("ClipText")
            If p IsNot Nothing Then Return "" & CStr(p.GetValue(pCtrl, Nothing))
            Return "" & CStr(pCtrl.Text)
        End Function

    End Class

End Namespace
