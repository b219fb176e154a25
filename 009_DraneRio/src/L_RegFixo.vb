Option Strict Off
Option Explicit On

Imports System.Reflection

''' <summary>
''' The record types of the layout files (TD_Caged40_*, TD_Sefip4*, TD_Grrf*) were VB6 UDTs of
''' fixed-length strings (String * n): an assignment padded the value with blanks or cut it to n.
''' .NET keeps VBFixedString only as a mark, so the builders call sAjustaRegFixo before they join
''' the fields into the record text, and each field stands at its column again.
''' </summary>
Friend Module L_RegFixo

    Friend Sub sAjustaRegFixo(Of T As Structure)(ByRef pReg As T)
        ' A ValueType variable keeps one box: an Object one would be copied on each pass to
        ' SetValue, and the widths would be set on the copies.
        Dim oReg As ValueType = pReg
        Dim oTam As VBFixedStringAttribute
        Dim sValor As String

        For Each oCampo As FieldInfo In GetType(T).GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
            oTam = CType(Attribute.GetCustomAttribute(oCampo, GetType(VBFixedStringAttribute)), VBFixedStringAttribute)
            If Not oTam Is Nothing And oCampo.FieldType Is GetType(String) Then
                sValor = "" & CStr(oCampo.GetValue(oReg))
                oCampo.SetValue(oReg, Microsoft.VisualBasic.Left(sValor & Space(oTam.Length), oTam.Length))
            End If
        Next
        pReg = CType(oReg, T)
    End Sub

End Module
