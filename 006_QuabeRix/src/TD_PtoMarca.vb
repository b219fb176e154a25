' Holds twelve Short pairs plus a Ctrl array of 13 elements. The array exists only after the
' Boolean constructor or InitializeUDT runs, and Clone gives the copy an array made by
' CloneArray6.
Imports System.Runtime.InteropServices

Friend Structure TD_PtoMarca
    Implements ICloneable

    Dim Sequencia As Short
    Dim T1Entrada As Short
    Dim T1Saida As Short
    Dim T2Entrada As Short
    Dim T2Saida As Short
    Dim TEEntrada As Short
    Dim TESaida As Short
    Dim T4Entrada As Short
    Dim T4Saida As Short
    Dim T5Entrada As Short
    Dim T5Saida As Short
    Dim T6Entrada As Short
    Dim T6Saida As Short
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=13, ArraySubType:=UnmanagedType.I2)> Dim Ctrl() As Short
    Dim Faltas As Short

    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        ' Short(12) has upper bound 12, giving 13 elements, matching SizeConst 13 used for
        ' marshalling.
        Ctrl = New Short(12) {}
    End Sub

    Public Function Clone() As TD_PtoMarca
        Dim result As TD_PtoMarca = Me
        result.Ctrl = VBLibrary.VB6Support.CloneArray6(Of Short)(Ctrl, False)
        Return result
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
End Structure
