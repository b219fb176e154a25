' Holds an index and a four-element TD_TlIntervalo array. InitializeUDT creates it with upper
' bound 3, matching SizeConst 4, and Clone gives the copy an array made by CloneArray6.
Imports System.Runtime.InteropServices

Friend Structure TD_TimeLine
    Implements ICloneable

    Dim Indice As Short
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Dim Marcacao() As TD_TlIntervalo

    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        Marcacao = New TD_TlIntervalo(3) {}
    End Sub

    Public Function Clone() As TD_TimeLine
        Dim result As TD_TimeLine = Me
        result.Marcacao = VBLibrary.VB6Support.CloneArray6(Of TD_TlIntervalo)(Marcacao, False)
        Return result
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
End Structure
