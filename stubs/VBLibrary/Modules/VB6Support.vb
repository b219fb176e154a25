' Stand-in for the VB6 migration runtime: conversion helpers (CloneArray6, GetPictureHandle6, FromOleColor6, DoubleToDate6, Weekday6).
Imports System.Drawing
Imports System.Runtime.CompilerServices

Namespace VBLibrary

    Public Module VB6Support

        ' VB6 array assignment copies: a new array with the same elements; Deep also copies nested arrays.
        Public Function CloneArray6(Of T)(ByVal Source As T(), Optional ByVal Deep As Boolean = False) As T()
            If Source Is Nothing Then Return Nothing
            Return DirectCast(CloneAny(Source, Deep), T())
        End Function

        Public Function CloneArray6(ByVal Source As Array, Optional ByVal Deep As Boolean = False) As Array
            Return CloneAny(Source, Deep)
        End Function

        Private Function CloneAny(ByVal Source As Array, ByVal Deep As Boolean) As Array
            If Source Is Nothing Then Return Nothing
            Dim copy As Array = DirectCast(Source.Clone(), Array)
            If Deep AndAlso copy.Rank = 1 Then
                For i As Integer = copy.GetLowerBound(0) To copy.GetUpperBound(0)
                    Dim inner As Array = TryCast(copy.GetValue(i), Array)
                    If inner IsNot Nothing Then copy.SetValue(CloneAny(inner, True), i)
                Next
            End If
            Return copy
        End Function

        ' A number that stands for a picture, equal for the same picture object (VB6 compared Picture handles).
        Public Function GetPictureHandle6(ByVal Picture As Object) As Integer
            If Picture Is Nothing Then Return 0
            Return RuntimeHelpers.GetHashCode(Picture)
        End Function

        Public Function FromOleColor6(ByVal OleColor As Integer) As Color
            Return ColorTranslator.FromOle(OleColor)
        End Function

        ' A VB6 date held as a Double (or Variant): Empty is no date, numbers are OLE dates.
        Public Function DoubleToDate6(ByVal Value As Object) As Date
            Value = VB6VariantMethods.VariantValue(Value)
            If Value Is Nothing OrElse TypeOf Value Is DBNull Then Return Nothing
            If TypeOf Value Is String AndAlso CStr(Value) = "" Then Return Nothing
            Return VB6VariantMethods.ToDate(Value)
        End Function

        Public Function Weekday6(ByVal [Date] As Object, Optional ByVal DayOfWeek As FirstDayOfWeek = FirstDayOfWeek.Sunday) As Integer
            Return DateAndTime.Weekday(VB6VariantMethods.ToDate(VB6VariantMethods.VariantValue([Date])), DayOfWeek)
        End Function

    End Module

End Namespace
