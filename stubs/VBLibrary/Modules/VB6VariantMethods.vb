' Stand-in for the VB6 migration runtime: VB6 Variant functions (IsNull6, Empty6, Null6, IsMissing6, DateAdd6, DateDiff6, Chr6).
Imports System.Reflection

Namespace VBLibrary

    Public Module VB6VariantMethods

        ' VB6 Empty: Nothing in .NET.
        Public ReadOnly Property Empty6() As Object
            Get
                Return Nothing
            End Get
        End Property

        ' VB6 Null: DBNull in .NET (what a database field holds when it is NULL).
        Public ReadOnly Property Null6() As Object
            Get
                Return DBNull.Value
            End Get
        End Property

        ' VB6 IsNull: True for Null (DBNull), also when a database field object holds it.
        Public Function IsNull6(ByVal Expression As Object) As Boolean
            Return TypeOf VariantValue(Expression) Is DBNull
        End Function

        ' VB6 IsMissing: an Optional Variant parameter that the caller left out.
        Public Function IsMissing6(ByVal Expression As Object) As Boolean
            Return Expression Is Nothing OrElse TypeOf Expression Is Missing
        End Function

        Public Function Chr6(ByVal CharCode As Object) As String
            Return Strings.Chr(CInt(CharCode)).ToString()
        End Function

        Public Function DateAdd6(ByVal Interval As String, ByVal Number As Double, ByVal [Date] As Object) As Date
            Return DateAndTime.DateAdd(Interval, Number, ToDate(VariantValue([Date])))
        End Function

        Public Function DateDiff6(ByVal Interval As String, ByVal Date1 As Object, ByVal Date2 As Object, Optional ByVal DayOfWeek As FirstDayOfWeek = FirstDayOfWeek.Sunday, Optional ByVal WeekOfYear As FirstWeekOfYear = FirstWeekOfYear.Jan1) As Long
            Return DateAndTime.DateDiff(Interval, ToDate(VariantValue(Date1)), ToDate(VariantValue(Date2)), DayOfWeek, WeekOfYear)
        End Function

        ' A Variant as a date: dates stay, numbers are OLE dates (0 = 30/12/1899), text is read in the current culture.
        Friend Function ToDate(ByVal v As Object) As Date
            If v Is Nothing Then Return Date.FromOADate(0)
            If TypeOf v Is Date Then Return DirectCast(v, Date)
            If TypeOf v Is String Then
                Dim s As String = DirectCast(v, String)
                If Information.IsDate(s) Then Return CDate(s)
                If IsNumeric(s) Then Return Date.FromOADate(CDbl(s))
                Return CDate(s)
            End If
            If TypeOf v Is DBNull Then Throw New InvalidCastException("Invalid use of Null")
            Return Date.FromOADate(CDbl(v))
        End Function

        ' The value inside a database field object (ADODB.Field and the like), or the value itself.
        Friend Function VariantValue(ByVal v As Object) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull OrElse TypeOf v Is String OrElse v.GetType().IsPrimitive OrElse TypeOf v Is Date OrElse TypeOf v Is Decimal Then Return v
            Dim t As Type = v.GetType()
            If t.Name = "Field" OrElse t.Name = "FieldClass" Then
                Dim p As PropertyInfo = t.GetProperty("Value", BindingFlags.Instance Or BindingFlags.Public)
                If p IsNot Nothing AndAlso p.GetIndexParameters().Length = 0 Then Return p.GetValue(v, Nothing)
            End If
            Return v
        End Function

    End Module

End Namespace
