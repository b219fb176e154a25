' Shared state for the form (report manager, objects, recordsets, lookup tables and option/check
' control arrays) plus fSelArea, which collects the codes of the areas selected in lstArea into
' vtCodArea. Entries are stored from index 1 up, one per selected item.
Imports VB = Microsoft.VisualBasic

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77HomologNet
    Inherits VBLibrary.VB6Form

    Dim Report1 As CRRelMgr80.CRGerenciadorRelatorios
    'Objetos
    Dim oHmlgOcor As o77HomologOcorr
    Dim oHmlgTrab As o77HomologTrab
    Dim oHmlgHea As o77HomologHeader

    'Recordset
    Dim dsetmte As ADODB.Recordset
    Dim dsetgrl As ADODB.Recordset
    Dim dsetGer, dsetHea, dsetDet As ADODB.Recordset

    Dim iArquivo As Short
    Dim iSelEmpresa As Short

    Dim Tb_Codigo() As TD_HmlgCodigos
    Dim Tb_CodigoOrd() As TD_HmlgCodigos
    Dim CodExiste As Boolean

    Dim vtFilial() As String

    Dim vrFaseProc As Short


    Dim lgOcorr As Short
    Dim iIndEmp As Short
    Dim iNrEmpProc As Short

    Dim vtColab() As Integer

    Dim FormacaoSalFixo As Double
    Dim FormacaoSalVariavel As Double

    Dim llCompetenciaInicial As Integer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ChkHabilitado As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckBox)
    Public cmdPLst As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public opSitDecl As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public opNatDecl As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public opMgDest As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)

    Private Function fSelArea() As Object
        Dim i As Short
        Dim iQtd As Short = 0

        ' Shrinking to one element first discards earlier results, so a call with nothing selected
        ' leaves only slot 0.
        ReDim Preserve vtCodArea(iQtd)
        For i = 0 To lstArea.ListCount - 1
            If lstArea.Selected(i) Then
                iQtd = iQtd + 1
                ' The slot is added even when no code is written below, so vtCodArea's upper bound
                ' equals the count of selected items.
                ReDim Preserve vtCodArea(iQtd)
                If Trim(CR77Lib.P_EmpLotac) = "000" Then
                    ' Keeps the trimmed text before the first hyphen, e.g. "12 - Sales" gives
                    ' "12"; items must contain a hyphen, since InStr returning 0 makes Mid's
                    ' length negative and raises an error.
                    vtCodArea(iQtd) = Trim(Mid(lstArea.List(i), 1, InStr(lstArea.List(i), "-") - 1))
                End If
            End If
        Next i
    End Function

End Class
