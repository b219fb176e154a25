' Holds 11 paired field and value strings, marshalled as fixed-length BSTR arrays, and can be
' cloned so that a copy gets its own arrays.
Option Explicit On

Friend Structure TD_Chave
    Implements ICloneable

    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11, ArraySubType:=System.Runtime.InteropServices.UnmanagedType.BStr)> Public Campo() As String
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11, ArraySubType:=System.Runtime.InteropServices.UnmanagedType.BStr)> Public Valor() As String

    ''' <summary>
    ''' The Boolean is ignored; it exists because a structure cannot declare a parameterless
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        ' Upper bound 10 gives indices 0 to 10, the 11 slots that SizeConst requires.
        ReDim Campo(10)
        ReDim Valor(10)
    End Sub

    Public Function Clone() As TD_Chave
        ' Copying Me copies only the array references, so both arrays are replaced below.
        Dim c As TD_Chave = Me
        c.Campo = VBLibrary.VB6Support.CloneArray6(Of String)(Campo, False)
        c.Valor = VBLibrary.VB6Support.CloneArray6(Of String)(Valor, False)
        Return c
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
End Structure
