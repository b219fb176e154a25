' Stand-in for the VB6 migration runtime: VB6 array statements and functions (UBound6, Redim6, RedimPreserve6, Erase6, ClearArray6, CreateArray6).
Namespace VBLibrary

    Public Module VB6ArrayMethods

        ' VB6 UBound: an array not yet dimensioned raises error 9 (subscript out of range).
        Public Function UBound6(ByVal Array As Object, Optional ByVal Dimension As Integer = 1) As Integer
            Dim a As Array = TryCast(Array, Array)
            If a Is Nothing Then Throw New IndexOutOfRangeException("Subscript out of range")
            Return a.GetUpperBound(Dimension - 1)
        End Function

        ' ReDim arr(lo1 To hi1[, lo2 To hi2 ...]): Bounds come in pairs, lower then upper. The lower bounds are 0 here.
        Public Sub Redim6(Of T)(ByRef Array As T(), ByVal ParamArray Bounds() As Integer)
            Array = DirectCast(NewArray(GetType(T), Bounds), T())
        End Sub

        Public Sub Redim6(ByRef Array As Object, ByVal ParamArray Bounds() As Integer)
            Dim elementType As Type = If(TypeOf Array Is Array, Array.GetType().GetElementType(), GetType(Object))
            Array = NewArray(elementType, Bounds)
        End Sub

        ' ReDim Preserve: the new array keeps the elements that still fit.
        Public Sub RedimPreserve6(Of T)(ByRef Array As T(), ByVal ParamArray Bounds() As Integer)
            Dim n As T() = DirectCast(NewArray(GetType(T), Bounds), T())
            If Array IsNot Nothing Then System.Array.Copy(Array, n, Math.Min(Array.Length, n.Length))
            Array = n
        End Sub

        Public Sub RedimPreserve6(ByRef Array As Object, ByVal ParamArray Bounds() As Integer)
            Dim old As Array = TryCast(Array, Array)
            Dim elementType As Type = If(old IsNot Nothing, old.GetType().GetElementType(), GetType(Object))
            Dim n As Array = NewArray(elementType, Bounds)
            If old IsNot Nothing Then
                If old.Rank = 1 AndAlso n.Rank = 1 Then
                    System.Array.Copy(old, n, Math.Min(old.Length, n.Length))
                Else
                    ' Only the last dimension may change: copy element by element where both have it.
                    Dim idx(old.Rank - 1) As Integer
                    CopyRank(old, n, idx, 0)
                End If
            End If
            Array = n
        End Sub

        Private Sub CopyRank(ByVal src As Array, ByVal dst As Array, ByVal idx() As Integer, ByVal r As Integer)
            For i As Integer = 0 To Math.Min(src.GetUpperBound(r), dst.GetUpperBound(r))
                idx(r) = i
                If r = src.Rank - 1 Then
                    dst.SetValue(src.GetValue(idx), idx)
                Else
                    CopyRank(src, dst, idx, r + 1)
                End If
            Next
        End Sub

        Private Function NewArray(ByVal elementType As Type, ByVal bounds() As Integer) As Array
            If bounds Is Nothing OrElse bounds.Length = 0 Then Return Array.CreateInstance(elementType, 0)
            Dim lengths As New List(Of Integer)
            If bounds.Length = 1 Then
                lengths.Add(bounds(0) + 1)
            Else
                For i As Integer = 0 To bounds.Length - 2 Step 2
                    lengths.Add(bounds(i + 1) + 1)
                Next
            End If
            Dim a As Array = Array.CreateInstance(elementType, lengths.ToArray())
            InitElements(a, elementType)
            Return a
        End Function

        ' Fixed-length strings get their object, and so does each element of a record type (a class with a
        ' constructor without arguments that is no component): a VB6 record array's elements always exist.
        Private Sub InitElements(ByVal a As Array, ByVal elementType As Type)
            If a.Rank <> 1 Then Return
            If elementType.IsClass AndAlso Not elementType.IsAbstract AndAlso elementType IsNot GetType(String) AndAlso elementType IsNot GetType(Object) AndAlso
               Not GetType(System.ComponentModel.Component).IsAssignableFrom(elementType) AndAlso
               elementType.GetConstructor(Type.EmptyTypes) IsNot Nothing Then
                For i As Integer = 0 To a.Length - 1
                    a.SetValue(Activator.CreateInstance(elementType), i)
                Next
            End If
        End Sub

        ' Erase of a dynamic array: it is no longer dimensioned.
        Public Sub Erase6(Of T)(ByRef Array As T())
            Array = Nothing
        End Sub

        Public Sub Erase6(ByRef Array As Object)
            Array = Nothing
        End Sub

        ' Erase of a fixed array: every element goes back to its default, the size stays.
        Public Sub ClearArray6(ByVal Array As Array)
            If Array IsNot Nothing Then System.Array.Clear(Array, 0, Array.Length)
        End Sub

        Public Function CreateArray6(Of T)(ByVal LowerBound As Integer, ByVal UpperBound As Integer) As T()
            Return DirectCast(NewArray(GetType(T), New Integer() {LowerBound, UpperBound}), T())
        End Function

    End Module

End Namespace
