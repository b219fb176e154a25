' Badge record holding a code, a check digit and several Short status fields, plus a check-digit
' routine. CalculaDV derives a digit from an integer base, and ValidaDV recomputes that digit and
' compares it with the one supplied, so the two methods always agree.
Imports VBLibrary
Friend Class o77Cracha
  Private Const ctObj As String = "o77Cracha"

  Private mCodigo As String = ""
  Private mDigito As Short
  Private mHabilitado As Short
  Private mVia As Short
  Private mEmUso As Short

  Public Property Codigo() As String
        Get
            Codigo = mCodigo
        End Get
        Set(ByVal Value As String)
            mCodigo = Value
        End Set
    End Property

  Public Property Habilitado() As Short
        Get
            Habilitado = mHabilitado
        End Get
        Set(ByVal Value As Short)
            mHabilitado = Value
        End Set
    End Property

  Public Property Via() As Short
        Get
            Via = mVia
        End Get
        Set(ByVal Value As Short)
            mVia = Value
        End Set
    End Property

  Public Property Digito() As Short
        Get
            Digito = mDigito
        End Get
        Set(ByVal Value As Short)
            mDigito = Value
        End Set
    End Property

  Public Property EmUso() As Short
        Get
            EmUso = mEmUso
        End Get
        Set(ByVal Value As Short)
            mEmUso = Value
        End Set
    End Property

    ''' <summary>
    ''' Weights the decimal digits from right to left by 9, 8, ... 2 and then starts again at 9. It
    ''' sums the products, takes the sum mod 11 and maps 10 to 0. For example, 123 gives 3*9 + 2*8 +
    ''' 1*7 = 50, and 50 mod 11 = 6.
    ''' </summary>
    Public Function CalculaDV(ByVal pBase As Integer) As Short
        Dim f As String
        Dim l As Short
        Dim r As Short
        Dim i As Short
        Dim s As Short
        Dim m As Short
        Dim d As Short

        f = CStr(pBase)
        ' Blank text returns -1, which no real digit can equal.
        If Trim(f) = "" Then
            CalculaDV = -1
            Exit Function
        End If
        l = VB6Methods.Len6(f)
        r = 0
        m = 9
        For i = l To 1 Step -1
            r = r + CShort(Mid(f, i, 1)) * m
            m = m - 1
            If m < 2 Then
                m = 9
            End If
        Next i
        s = r Mod 11
        ' Only 10 can exceed 9 here, because a result mod 11 lies between 0 and 10.
        If s > 9 Then
            d = 0
        Else
            d = s
        End If
        CalculaDV = d
    End Function

    Public Function ValidaDV(ByVal pBase As Integer, ByVal pDigito As Short) As Boolean
        ValidaDV = False
        If CalculaDV(pBase) = pDigito Then
            ValidaDV = True
        End If
    End Function

End Class
