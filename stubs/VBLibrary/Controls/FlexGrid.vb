' Stand-in for the VB6 migration runtime: VB6MSFlexGrid, the MSFlexGrid control (accessor methods, mouse and keys, events).
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary.MSFlexGridLib

Namespace VBLibrary

    ' The code calls the parameterised properties' accessors by name (set_ColWidth(i, w), get_TextMatrix(r, c));
    ' VB lets a class have them beside the properties only when the properties live in a base class.
    Public Class VB6MSFlexGrid
        Inherits VB6MSFlexGridBase

        Public Event DblClick()

        Private mResizeCol As Integer = -1
        Private mResizeStartX As Integer
        Private mResizeStartW As Integer
        Private mDragging As Boolean

        Public Shadows Sub set_ColAlignment(ByVal Index As Integer, ByVal value As Short)
            ColAlignment(Index) = value
        End Sub

        Public Shadows Sub set_ColWidth(ByVal Index As Integer, ByVal value As Integer)
            ColWidth(Index) = value
        End Sub

        Public Shadows Sub set_FixedAlignment(ByVal Index As Integer, ByVal value As Short)
            FixedAlignment(Index) = value
        End Sub

        Public Shadows Sub set_MergeCol(ByVal Index As Integer, ByVal value As Boolean)
            MergeCol(Index) = value
        End Sub

        Public Shadows Function get_TextMatrix(ByVal Row As Integer, ByVal Col As Integer) As String
            Return TextMatrix(Row, Col)
        End Function

        Public Shadows Sub set_TextMatrix(ByVal Row As Integer, ByVal Col As Integer, ByVal value As String)
            TextMatrix(Row, Col) = value
        End Sub

        ' ---- mouse: a click makes the cell under it current (whole row/column as SelectionMode says) ----

        Private Function NearColumnEdge(ByVal pt As Point) As Integer
            If AllowUserResizing = AllowUserResizeSettings.flexResizeNone OrElse AllowUserResizing = AllowUserResizeSettings.flexResizeRows Then Return -1
            Dim r As Integer, c As Integer
            HitTest(pt, r, c)
            If r < 0 OrElse r >= FixedRows Then Return -1
            For Each kv In ShownCols()
                Dim edge As Integer = kv.Value + ColPx(kv.Key)
                If Math.Abs(pt.X - edge) <= 2 Then Return kv.Key
            Next
            Return -1
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If CanFocus Then Focus()
            Dim r As Integer, c As Integer
            HitTest(e.Location, r, c)
            mMouseRow = Math.Max(r, 0) : mMouseCol = Math.Max(c, 0)
            If e.Button = MouseButtons.Left Then
                mResizeCol = NearColumnEdge(e.Location)
                If mResizeCol >= 0 Then
                    mResizeStartX = e.X
                    mResizeStartW = ColPx(mResizeCol)
                ElseIf r >= 0 AndAlso c >= 0 Then
                    SelectFrom(r, c, (Control.ModifierKeys And Keys.Shift) = Keys.Shift)
                    mDragging = True
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        ' A click on a data cell makes it current; on a fixed cell, with AllowBigSelection, it takes the column or row.
        Private Sub SelectFrom(ByVal r As Integer, ByVal c As Integer, ByVal extend As Boolean)
            If Rows <= FixedRows OrElse Cols <= FixedCols Then Return
            Dim fixedRow As Boolean = r < FixedRows, fixedCol As Boolean = c < FixedCols
            If fixedRow AndAlso fixedCol Then Return
            If fixedRow OrElse fixedCol Then
                If Not AllowBigSelection Then Return
                If fixedRow Then
                    Row = FixedRows : Col = c : RowSel = Rows - 1
                Else
                    Row = r : Col = FixedCols : ColSel = Cols - 1
                End If
                Return
            End If
            If extend AndAlso SelectionMode <> SelectionModeSettings.flexSelectionByColumn Then
                RowSel = r
                If SelectionMode = SelectionModeSettings.flexSelectionFree Then ColSel = c
            Else
                Row = r : Col = c
                If SelectionMode = SelectionModeSettings.flexSelectionByRow Then ColSel = Cols - 1
                If SelectionMode = SelectionModeSettings.flexSelectionByColumn Then RowSel = Rows - 1
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            Dim r As Integer, c As Integer
            HitTest(e.Location, r, c)
            If r >= 0 Then mMouseRow = r
            If c >= 0 Then mMouseCol = c
            If mResizeCol >= 0 Then
                ColWidth(mResizeCol) = VB6Twips.ToTwips(Math.Max(0, mResizeStartW + e.X - mResizeStartX))
            ElseIf mDragging AndAlso e.Button = MouseButtons.Left AndAlso r >= FixedRows AndAlso c >= FixedCols Then
                If SelectionMode <> SelectionModeSettings.flexSelectionByColumn AndAlso RowSel <> r Then RowSel = r
                If SelectionMode = SelectionModeSettings.flexSelectionFree AndAlso ColSel <> c Then ColSel = c
            Else
                Cursor = If(NearColumnEdge(e.Location) >= 0, Cursors.VSplit, Cursors.Default)
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            mResizeCol = -1
            mDragging = False
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            Dim target As Integer = TopRow - Math.Sign(e.Delta) * 3
            If Rows > FixedRows Then TopRow = Math.Max(FixedRows, Math.Min(Rows - 1, target))
            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            RaiseEvent DblClick()
        End Sub

        ' ---- keys: arrows, page and home/end move the current cell ----

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse Rows <= FixedRows OrElse Cols <= FixedCols Then Return
            Dim r As Integer = Row, c As Integer = Col
            Dim page As Integer = Math.Max(1, CellArea().Height \ Math.Max(1, RowPxSafe()))
            Select Case e.KeyCode
                Case Keys.Up : r -= 1
                Case Keys.Down : r += 1
                Case Keys.Left : c -= 1
                Case Keys.Right : c += 1
                Case Keys.PageUp : r -= page
                Case Keys.PageDown : r += page
                Case Keys.Home : If e.Control Then r = FixedRows Else c = FixedCols
                Case Keys.End : If e.Control Then r = Rows - 1 Else c = Cols - 1
                Case Else : Return
            End Select
            r = Math.Max(FixedRows, Math.Min(Rows - 1, r))
            c = Math.Max(FixedCols, Math.Min(Cols - 1, c))
            SelectFrom(r, c, e.Shift)
            ShowCell(r, c)
            e.Handled = True
        End Sub

        Private Function RowPxSafe() As Integer
            Return If(Rows > 0, RowPx(Math.Min(Rows - 1, FixedRows)), Font.Height)
        End Function

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub
    End Class

End Namespace
