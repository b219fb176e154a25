' Defines a value record whose nested TD_PtoMarca needs setting up before use. The
' Boolean-argument constructor calls InitializeUDT, which builds a new Marcacao with its own Ctrl
' array. A default-constructed record leaves that array as Nothing. Clone copies the record and
' replaces Marcacao with Marcacao's own clone.
Imports System.Runtime.InteropServices

Friend Structure TD_PtoDiasPeriodo
    Implements ICloneable

    Dim NSR As String
    Dim Data As String
    Dim WDay As Short
    ''' <summary>
    ''' VariantBool marshals these Booleans as 16-bit values with -1 for True, the COM and VB6 form.
    ''' </summary>
    <MarshalAs(UnmanagedType.VariantBool)> Dim Util As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim Compensado As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim Trabalhado As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim Escalado As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim Continuacao As Boolean
    Dim Marcacao As TD_PtoMarca
    Dim Faltas As Short
    Dim E1 As Short
    Dim S1 As Short
    Dim E2 As Short
    Dim S2 As Short
    Dim CHJornada As Short
    Dim Ciclo As Short
    <MarshalAs(UnmanagedType.VariantBool)> Dim Cruzada As Boolean
    Dim DispCalendario As Short
    Dim Cont As Short
    Dim Processado As Short
    Dim CodCJEF As Short
    Dim HHsPtr As Short
    <MarshalAs(UnmanagedType.VariantBool)> Dim MarcouAntes As Boolean
    Dim TipoHorario As Short
    Dim NroRep As String
    <MarshalAs(UnmanagedType.VariantBool)> Dim HistDisciplinar As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim DiaPonte As Boolean
    Dim CodLotacao As String
    Dim Feriado As Short
    Dim Sindicato As String

    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        Marcacao = New TD_PtoMarca(True)
    End Sub

    Public Function Clone() As TD_PtoDiasPeriodo
        ' Assigning Me copies every field, but the copied Marcacao would still point at the same
        ' Ctrl array, so it is replaced with Marcacao.Clone().
        Dim result As TD_PtoDiasPeriodo = Me
        result.Marcacao = Marcacao.Clone()
        Return result
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

End Structure
