Module D_GridLib
    '//======================================================================================================
    '//     Sistema:.....: Historico Corporativo
    '//     Projeto:.....: DSC
    '//     Objetivo:....: Conjunto de funcoes para uso em Flexgrids
    '//------------------------------------------------------------------------------------------------------
    '//     Data.........: Maio/1999 / Julho/99
    '//     Versao.......: VB6
    '//======================================================================================================

    '//Public Declarations

    '//--------------------------
    '//hexagrama das cores de fundo para o Grid
    Public Const CT_BG_PAR As Integer = &HFFFFFF
    ''' <summary>
    ''' These are OLE colour values, turned into .NET colours by FromOleColor6 when painted.
    ''' </summary>
    Public Const CT_BG_IMPAR As Integer = &HC0FFC0


    '//System Declarations
    '//=======================================================================================================
    Public Sub CR_s77PintaLinhasGrid(ByRef pGrid As VBLibrary.VB6MSFlexGrid)
        '//=======================================================================================================
        '//   Objetivo....: Pinta cor de fundo das linhas do Grid, alternando as cores
        '//   Parametros..: pGrid   = Nome do Grid
        '//-------------------------------------------------------------------------------------------------------

        Dim hCorFundo As Integer
        Dim iCol As Short

        With pGrid
            ' Painting starts at row 1, so row 0 keeps its colour. Rows 1, 3, 5 get CT_BG_PAR and
            ' rows 2, 4 get CT_BG_IMPAR. With fewer than two rows nothing is painted. More than
            ' 32768 rows overflows CShort.
            For lRow As Short = 1 To CShort(pGrid.Rows - 1)
                If (lRow Mod 2) <> 0 Then
                    hCorFundo = CT_BG_PAR
                Else
                    hCorFundo = CT_BG_IMPAR
                End If
                ' CellBackColor paints only the current cell, so Row and Col move with each step.
                ' The current cell ends on the last row and column.
                pGrid.Row = lRow
                For iCol = 0 To CShort(pGrid.Cols - 1)
                    pGrid.Col = iCol
                    pGrid.CellBackColor = VBLibrary.VB6Support.FromOleColor6(hCorFundo)
                Next
                ' Lets queued window messages run after each row, so other handlers can act while
                ' painting is unfinished.
                VBLibrary.VB6Methods.DoEvents6()
            Next
        End With

    End Sub
End Module
