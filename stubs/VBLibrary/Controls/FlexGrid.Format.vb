' Stand-in for the VB6 migration runtime: VB6MSFlexGridBase, the MSFlexGrid's look (widths, alignment, colours, merging, cell formats) and its drawing.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary.MSFlexGridLib

Namespace VBLibrary

    Partial Public Class VB6MSFlexGridBase

        Private mVScroll As VScrollBar
        Private mHScroll As HScrollBar
        Private mRedraw As Boolean = True
        Private mScrollBars As ScrollBarsSettings = ScrollBarsSettings.flexScrollBarBoth
        Private mGridLines As GridLineSettings = GridLineSettings.flexGridFlat
        Private mGridLinesFixed As GridLineSettings = GridLineSettings.flexGridInset
        Private mGridLineWidth As Short = 1
        Private mHighLight As HighLightSettings = HighLightSettings.flexHighlightAlways
        Private mFocusRect As FocusRectSettings = FocusRectSettings.flexFocusLight
        Private mBorderStyle As BorderStyleSettings = BorderStyleSettings.flexBorderSingle
        Private mAppearance As AppearanceSettings = AppearanceSettings.flex3D
        Private mMergeCells As MergeCellsSettings = MergeCellsSettings.flexMergeNever
        Private mSelectionMode As SelectionModeSettings = SelectionModeSettings.flexSelectionFree
        Private mAllowUserResizing As AllowUserResizeSettings = AllowUserResizeSettings.flexResizeNone
        Private mBackColorBkg, mBackColorFixed, mBackColorSel, mForeColorFixed, mForeColorSel, mGridColor, mGridColorFixed As Color

        Private Sub InitView()
            MyBase.BackColor = SystemColors.Window
            mVScroll = New VScrollBar() With {.Visible = False, .TabStop = False}
            mHScroll = New HScrollBar() With {.Visible = False, .TabStop = False}
            AddHandler mVScroll.ValueChanged, Sub(s, e)
                                                  If mVScroll.Value <> mTopRow Then mTopRow = mVScroll.Value : Invalidate()
                                              End Sub
            AddHandler mHScroll.ValueChanged, Sub(s, e)
                                                  If mHScroll.Value <> mLeftCol Then mLeftCol = mHScroll.Value : Invalidate()
                                              End Sub
            Controls.Add(mVScroll)
            Controls.Add(mHScroll)
        End Sub

        ' Called after every change of content or look: repaints, unless Redraw is off; the scroll bars are laid
        ' out once before the next painting (a fill of many cells costs one layout).
        Private mLayoutDue As Boolean = True

        Friend Sub GridChanged()
            mLayoutDue = True
            If Not mRedraw OrElse mInitializing Then Return
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            GridChanged()
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            GridChanged()
        End Sub

        ' ---- sizes -------------------------------------------------------------------------------------------

        Private ReadOnly Property DefaultRowHeightPx() As Integer
            Get
                Return Font.Height + 3
            End Get
        End Property

        Private Const DefaultColWidthPx As Integer = 64

        Friend Function RowPx(ByVal r As Integer) As Integer
            Dim h As Integer = mRowList(r).Height
            Return If(h < 0, DefaultRowHeightPx, VB6Twips.ToPixels(h))
        End Function

        Friend Function ColPx(ByVal c As Integer) As Integer
            Dim w As Integer = mColList(c).Width
            Return If(w < 0, DefaultColWidthPx, VB6Twips.ToPixels(w))
        End Function

        ' Twips; -1 restores the default.
        Public Property ColWidth(ByVal Index As Integer) As Integer
            Get
                If Index < 0 OrElse Index >= mColList.Count Then InvalidCol()
                Dim w As Integer = mColList(Index).Width
                Return If(w < 0, VB6Twips.ToTwips(ColPx(Index)), w)
            End Get
            Set(ByVal value As Integer)
                If Index < 0 OrElse Index >= mColList.Count Then InvalidCol()
                mColList(Index).Width = If(value < 0, -1, value)
                GridChanged()
            End Set
        End Property

        Public Property RowHeight(ByVal Index As Integer) As Integer
            Get
                If Index < 0 OrElse Index >= mRowList.Count Then InvalidRow()
                Dim h As Integer = mRowList(Index).Height
                Return If(h < 0, VB6Twips.ToTwips(RowPx(Index)), h)
            End Get
            Set(ByVal value As Integer)
                If Index < 0 OrElse Index >= mRowList.Count Then InvalidRow()
                mRowList(Index).Height = If(value < 0, -1, value)
                GridChanged()
            End Set
        End Property

        ' ---- alignment and merging (AlignmentSettings values 0-9) ----------------------------------------------

        Public Property ColAlignment(ByVal Index As Integer) As Short
            Get
                If Index < 0 OrElse Index >= mColList.Count Then InvalidCol()
                Return mColList(Index).Alignment
            End Get
            Set(ByVal value As Short)
                If Index < 0 OrElse Index >= mColList.Count Then InvalidCol()
                mColList(Index).Alignment = value
                GridChanged()
            End Set
        End Property

        Public Property FixedAlignment(ByVal Index As Integer) As Short
            Get
                If Index < 0 OrElse Index >= mColList.Count Then InvalidCol()
                Dim a As Short = mColList(Index).FixedAlignment
                Return If(a < 0, mColList(Index).Alignment, a)
            End Get
            Set(ByVal value As Short)
                If Index < 0 OrElse Index >= mColList.Count Then InvalidCol()
                mColList(Index).FixedAlignment = value
                GridChanged()
            End Set
        End Property

        Public Property MergeCol(ByVal Index As Integer) As Boolean
            Get
                If Index < 0 OrElse Index >= mColList.Count Then InvalidCol()
                Return mColList(Index).Merge
            End Get
            Set(ByVal value As Boolean)
                If Index < 0 OrElse Index >= mColList.Count Then InvalidCol()
                mColList(Index).Merge = value
                GridChanged()
            End Set
        End Property

        Public Property MergeRow(ByVal Index As Integer) As Boolean
            Get
                If Index < 0 OrElse Index >= mRowList.Count Then InvalidRow()
                Return mRowList(Index).Merge
            End Get
            Set(ByVal value As Boolean)
                If Index < 0 OrElse Index >= mRowList.Count Then InvalidRow()
                mRowList(Index).Merge = value
                GridChanged()
            End Set
        End Property

        ' ---- formats of the current cell ------------------------------------------------------------------------

        Public Property CellAlignment() As Short
            Get
                Dim c As VB6GridCell = CellAt(Row, Col, False)
                If c Is Nothing OrElse c.Alignment < 0 Then Return mColList(Col).Alignment
                Return c.Alignment
            End Get
            Set(ByVal value As Short)
                ' Only the current cell changes in this stub, as VB6 does with its default
                ' FillStyle. VB6's flexFillRepeat setting, which applies Cell properties to the
                ' whole selection, has no counterpart here.
                CellAt(Row, Col, True).Alignment = value
                GridChanged()
            End Set
        End Property

        Public Property CellBackColor() As Color
            Get
                Dim c As VB6GridCell = CellAt(Row, Col, False)
                Return If(c Is Nothing, Color.Empty, c.BackColor)
            End Get
            Set(ByVal value As Color)
                CellAt(Row, Col, True).BackColor = value
                GridChanged()
            End Set
        End Property

        Public Property CellForeColor() As Color
            Get
                Dim c As VB6GridCell = CellAt(Row, Col, False)
                Return If(c Is Nothing, Color.Empty, c.ForeColor)
            End Get
            Set(ByVal value As Color)
                CellAt(Row, Col, True).ForeColor = value
                GridChanged()
            End Set
        End Property

        Public Property CellFontBold() As Boolean
            Get
                Dim c As VB6GridCell = CellAt(Row, Col, False)
                If c Is Nothing OrElse c.FontBold < 0 Then Return Font.Bold
                Return c.FontBold = 1
            End Get
            Set(ByVal value As Boolean)
                CellAt(Row, Col, True).FontBold = If(value, 1, 0)
                GridChanged()
            End Set
        End Property

        ' The very image set is given back (the code compares it with Is).
        Public Property CellPicture() As Image
            Get
                Dim c As VB6GridCell = CellAt(Row, Col, False)
                Return If(c Is Nothing, Nothing, c.Picture)
            End Get
            Set(ByVal value As Image)
                CellAt(Row, Col, True).Picture = value
                GridChanged()
            End Set
        End Property

        Public Property CellPictureAlignment() As Short
            Get
                Dim c As VB6GridCell = CellAt(Row, Col, False)
                Return If(c Is Nothing, 0S, c.PictureAlignment)
            End Get
            Set(ByVal value As Short)
                CellAt(Row, Col, True).PictureAlignment = value
                GridChanged()
            End Set
        End Property

        ' ---- look of the whole grid -----------------------------------------------------------------------------
        ' The designer writes the look properties of every grid; those VB6 left at their defaults come as 0, False
        ' or Color.Empty (Redraw = False, GridLineWidth = 0 are no VB6 design values). While it initialises the grid
        ' (BeginInit..EndInit) such a value keeps the VB6 default; Color.Empty always does. The code's own comments
        ' expect the highlighted row ("ColSel across all columns highlights the whole clicked row").

        Public Property Redraw() As Boolean
            Get
                Return mRedraw
            End Get
            Set(ByVal value As Boolean)
                If Not (mInitializing AndAlso Not value) Then mRedraw = value
                GridChanged()
            End Set
        End Property

        Public Property WordWrap() As Boolean
        Public Property AllowBigSelection() As Boolean = True
        ''' <summary>
        ''' Setting FormatString here only stores the string, and the drawing never reads it. VB6
        ''' parses FormatString into header texts, column widths and column alignments.
        ''' </summary>
        Public Property FormatString() As String

        Public Property AllowUserResizing() As AllowUserResizeSettings
            Get
                Return mAllowUserResizing
            End Get
            Set(ByVal value As AllowUserResizeSettings)
                mAllowUserResizing = value
            End Set
        End Property

        Public Property SelectionMode() As SelectionModeSettings
            Get
                Return mSelectionMode
            End Get
            Set(ByVal value As SelectionModeSettings)
                mSelectionMode = value
                GridChanged()
            End Set
        End Property

        Public Property MergeCells() As MergeCellsSettings
            Get
                Return mMergeCells
            End Get
            Set(ByVal value As MergeCellsSettings)
                mMergeCells = value
                GridChanged()
            End Set
        End Property

        Public Property ScrollBars() As ScrollBarsSettings
            Get
                Return mScrollBars
            End Get
            Set(ByVal value As ScrollBarsSettings)
                mScrollBars = value
                GridChanged()
            End Set
        End Property

        Public Property GridLines() As GridLineSettings
            Get
                Return mGridLines
            End Get
            Set(ByVal value As GridLineSettings)
                If Not (mInitializing AndAlso value = 0) Then mGridLines = value
                GridChanged()
            End Set
        End Property

        Public Property GridLinesFixed() As GridLineSettings
            Get
                Return mGridLinesFixed
            End Get
            Set(ByVal value As GridLineSettings)
                If Not (mInitializing AndAlso value = 0) Then mGridLinesFixed = value
                GridChanged()
            End Set
        End Property

        Public Property GridLineWidth() As Short
            Get
                Return mGridLineWidth
            End Get
            Set(ByVal value As Short)
                If value >= 1 Then mGridLineWidth = value
                GridChanged()
            End Set
        End Property

        Public Property HighLight() As HighLightSettings
            Get
                Return mHighLight
            End Get
            Set(ByVal value As HighLightSettings)
                If Not (mInitializing AndAlso value = 0) Then mHighLight = value
                GridChanged()
            End Set
        End Property

        Public Property FocusRect() As FocusRectSettings
            Get
                Return mFocusRect
            End Get
            Set(ByVal value As FocusRectSettings)
                If Not (mInitializing AndAlso value = 0) Then mFocusRect = value
                GridChanged()
            End Set
        End Property

        Public Property BorderStyle() As BorderStyleSettings
            Get
                Return mBorderStyle
            End Get
            Set(ByVal value As BorderStyleSettings)
                If Not (mInitializing AndAlso value = 0) Then mBorderStyle = value
                GridChanged()
            End Set
        End Property

        Public Property Appearance() As AppearanceSettings
            Get
                Return mAppearance
            End Get
            Set(ByVal value As AppearanceSettings)
                If Not (mInitializing AndAlso value = 0) Then mAppearance = value
                GridChanged()
            End Set
        End Property

        Private Shared Function Pick(ByVal c As Color, ByVal dflt As Color) As Color
            Return If(c.IsEmpty, dflt, c)
        End Function

        Public Property BackColorBkg() As Color
            Get
                Return Pick(mBackColorBkg, SystemColors.AppWorkspace)
            End Get
            Set(ByVal value As Color)
                mBackColorBkg = value : GridChanged()
            End Set
        End Property

        Public Property BackColorFixed() As Color
            Get
                Return Pick(mBackColorFixed, SystemColors.Control)
            End Get
            Set(ByVal value As Color)
                mBackColorFixed = value : GridChanged()
            End Set
        End Property

        Public Property BackColorSel() As Color
            Get
                Return Pick(mBackColorSel, SystemColors.Highlight)
            End Get
            Set(ByVal value As Color)
                mBackColorSel = value : GridChanged()
            End Set
        End Property

        Public Property ForeColorFixed() As Color
            Get
                Return Pick(mForeColorFixed, SystemColors.ControlText)
            End Get
            Set(ByVal value As Color)
                mForeColorFixed = value : GridChanged()
            End Set
        End Property

        Public Property ForeColorSel() As Color
            Get
                Return Pick(mForeColorSel, SystemColors.HighlightText)
            End Get
            Set(ByVal value As Color)
                mForeColorSel = value : GridChanged()
            End Set
        End Property

        Public Property GridColor() As Color
            Get
                Return Pick(mGridColor, Color.Silver)
            End Get
            Set(ByVal value As Color)
                mGridColor = value : GridChanged()
            End Set
        End Property

        Public Property GridColorFixed() As Color
            Get
                Return Pick(mGridColorFixed, SystemColors.ControlDark)
            End Get
            Set(ByVal value As Color)
                mGridColorFixed = value : GridChanged()
            End Set
        End Property

        Public Overrides Property BackColor() As Color
            Get
                Return MyBase.BackColor
            End Get
            Set(ByVal value As Color)
                MyBase.BackColor = Pick(value, SystemColors.Window)
            End Set
        End Property

        ' ---- layout ---------------------------------------------------------------------------------------------

        Friend ReadOnly Property BorderPx() As Integer
            Get
                If mBorderStyle = BorderStyleSettings.flexBorderNone Then Return 0
                Return If(mAppearance = AppearanceSettings.flex3D, 2, 1)
            End Get
        End Property

        ' The cells' area: the client area less the border and the shown scroll bars.
        Friend Function CellArea() As Rectangle
            If mLayoutDue AndAlso mVScroll IsNot Nothing AndAlso Not mInitializing Then
                mLayoutDue = False
                LayoutScrollBars()
            End If
            Dim b As Integer = BorderPx
            Dim w As Integer = ClientSize.Width - 2 * b - If(mVScroll.Visible, mVScroll.Width, 0)
            Dim h As Integer = ClientSize.Height - 2 * b - If(mHScroll.Visible, mHScroll.Height, 0)
            Return New Rectangle(b, b, Math.Max(0, w), Math.Max(0, h))
        End Function

        Private Function FixedRowsPx() As Integer
            Dim s As Integer = 0
            For r As Integer = 0 To Math.Min(mFixedRows, mRowList.Count) - 1
                s += RowPx(r)
            Next
            Return s
        End Function

        Private Function FixedColsPx() As Integer
            Dim s As Integer = 0
            For c As Integer = 0 To Math.Min(mFixedCols, mColList.Count) - 1
                s += ColPx(c)
            Next
            Return s
        End Function

        ' The last first-row that still fills the room, and how many rows fit below the first shown one.
        Private Function MaxFirst(ByVal count As Integer, ByVal first As Integer, ByVal room As Integer, ByVal size As Func(Of Integer, Integer)) As Integer
            Dim used As Integer = 0
            Dim i As Integer = count - 1
            While i >= first
                used += size(i)
                If used > room Then Return Math.Min(i + 1, count - 1)
                i -= 1
            End While
            Return first
        End Function

        Private Function TotalPx(ByVal from As Integer, ByVal count As Integer, ByVal size As Func(Of Integer, Integer)) As Integer
            Dim s As Integer = 0
            For i As Integer = from To count - 1
                s += size(i)
            Next
            Return s
        End Function

        Friend Sub LayoutScrollBars()
            If mVScroll Is Nothing Then Return
            Dim b As Integer = BorderPx
            Dim fullW As Integer = ClientSize.Width - 2 * b
            Dim fullH As Integer = ClientSize.Height - 2 * b
            Dim rowsH As Integer = TotalPx(mFixedRows, mRowList.Count, AddressOf RowPx)
            Dim colsW As Integer = TotalPx(mFixedCols, mColList.Count, AddressOf ColPx)
            Dim allowV As Boolean = (mScrollBars And ScrollBarsSettings.flexScrollBarVertical) <> 0
            Dim allowH As Boolean = (mScrollBars And ScrollBarsSettings.flexScrollBarHorizontal) <> 0
            Dim roomH As Integer = fullH - FixedRowsPx()
            Dim roomW As Integer = fullW - FixedColsPx()
            Dim needV As Boolean = allowV AndAlso rowsH > roomH
            Dim needH As Boolean = allowH AndAlso colsW > roomW - If(needV, SystemInformation.VerticalScrollBarWidth, 0)
            If needH AndAlso Not needV Then needV = allowV AndAlso rowsH > roomH - SystemInformation.HorizontalScrollBarHeight
            If needV Then roomW -= SystemInformation.VerticalScrollBarWidth
            If needH Then roomH -= SystemInformation.HorizontalScrollBarHeight

            Dim maxTop As Integer = If(needV, MaxFirst(mRowList.Count, mFixedRows, roomH, AddressOf RowPx), mFixedRows)
            Dim maxLeft As Integer = If(needH, MaxFirst(mColList.Count, mFixedCols, roomW, AddressOf ColPx), mFixedCols)
            If mTopRow > maxTop Then mTopRow = Math.Max(mFixedRows, maxTop)
            If mLeftCol > maxLeft Then mLeftCol = Math.Max(mFixedCols, maxLeft)
            If Not needV Then mTopRow = mFixedRows
            If Not needH Then mLeftCol = mFixedCols

            SetBar(mVScroll, needV, mFixedRows, maxTop, mTopRow, Math.Max(1, roomH \ Math.Max(1, DefaultRowHeightPx)))
            SetBar(mHScroll, needH, mFixedCols, maxLeft, mLeftCol, 1)
            If needV Then mVScroll.SetBounds(b + fullW - mVScroll.Width, b, mVScroll.Width, fullH - If(needH, mHScroll.Height, 0))
            If needH Then mHScroll.SetBounds(b, b + fullH - mHScroll.Height, fullW - If(needV, mVScroll.Width, 0), mHScroll.Height)
        End Sub

        Private Shared Sub SetBar(ByVal bar As ScrollBar, ByVal show As Boolean, ByVal min As Integer, ByVal maxFirst As Integer, ByVal value As Integer, ByVal page As Integer)
            bar.Visible = show
            If Not show Then Return
            bar.Minimum = min
            bar.LargeChange = page
            bar.SmallChange = 1
            bar.Maximum = Math.Max(min, maxFirst) + page - 1
            bar.Value = Math.Max(min, Math.Min(value, maxFirst))
        End Sub

        ' Rows (or columns) on screen and where each starts: the fixed ones, then the scrolled ones from first.
        Friend Function Shown(ByVal count As Integer, ByVal fixedCount As Integer, ByVal first As Integer, ByVal origin As Integer,
                              ByVal limit As Integer, ByVal size As Func(Of Integer, Integer)) As List(Of KeyValuePair(Of Integer, Integer))
            Dim list As New List(Of KeyValuePair(Of Integer, Integer))
            Dim p As Integer = origin
            For i As Integer = 0 To count - 1
                If i >= fixedCount AndAlso i < first Then Continue For
                If p >= limit Then Exit For
                Dim s As Integer = size(i)
                If s <= 0 Then Continue For
                list.Add(New KeyValuePair(Of Integer, Integer)(i, p))
                p += s
            Next
            Return list
        End Function

        Friend Function ShownRows() As List(Of KeyValuePair(Of Integer, Integer))
            Dim a As Rectangle = CellArea()
            Return Shown(mRowList.Count, mFixedRows, mTopRow, a.Top, a.Bottom, AddressOf RowPx)
        End Function

        Friend Function ShownCols() As List(Of KeyValuePair(Of Integer, Integer))
            Dim a As Rectangle = CellArea()
            Return Shown(mColList.Count, mFixedCols, mLeftCol, a.Left, a.Right, AddressOf ColPx)
        End Function

        ' Row and column under a point, -1 where there is no cell.
        Friend Sub HitTest(ByVal pt As Point, ByRef row As Integer, ByRef col As Integer)
            row = -1 : col = -1
            If Not CellArea().Contains(pt) Then Return
            For Each kv As KeyValuePair(Of Integer, Integer) In ShownRows()
                If pt.Y >= kv.Value AndAlso pt.Y < kv.Value + RowPx(kv.Key) Then row = kv.Key : Exit For
            Next
            For Each kv As KeyValuePair(Of Integer, Integer) In ShownCols()
                If pt.X >= kv.Value AndAlso pt.X < kv.Value + ColPx(kv.Key) Then col = kv.Key : Exit For
            Next
        End Sub

        ' Scrolls so that row r and column c are on screen.
        Friend Sub ShowCell(ByVal r As Integer, ByVal c As Integer)
            Dim a As Rectangle = CellArea()
            If r >= mFixedRows Then
                If r < mTopRow Then
                    mTopRow = r
                Else
                    While mTopRow < r AndAlso a.Top + FixedRowsPx() + TotalPxRange(mTopRow, r, AddressOf RowPx) > a.Bottom
                        mTopRow += 1
                    End While
                End If
            End If
            If c >= mFixedCols Then
                If c < mLeftCol Then
                    mLeftCol = c
                Else
                    While mLeftCol < c AndAlso a.Left + FixedColsPx() + TotalPxRange(mLeftCol, c, AddressOf ColPx) > a.Right
                        mLeftCol += 1
                    End While
                End If
            End If
            GridChanged()
        End Sub

        Private Function TotalPxRange(ByVal from As Integer, ByVal upTo As Integer, ByVal size As Func(Of Integer, Integer)) As Integer
            Dim s As Integer = 0
            For i As Integer = from To upTo
                s += size(i)
            Next
            Return s
        End Function

        ' ---- drawing ----------------------------------------------------------------------------------------------

        Friend Function InSelection(ByVal r As Integer, ByVal c As Integer) As Boolean
            Dim r1 As Integer = Math.Min(Row, RowSel), r2 As Integer = Math.Max(Row, RowSel)
            Dim c1 As Integer = Math.Min(Col, ColSel), c2 As Integer = Math.Max(Col, ColSel)
            Select Case mSelectionMode
                Case SelectionModeSettings.flexSelectionByRow : c1 = mFixedCols : c2 = mColList.Count - 1
                Case SelectionModeSettings.flexSelectionByColumn : r1 = mFixedRows : r2 = mRowList.Count - 1
            End Select
            Return r >= r1 AndAlso r <= r2 AndAlso c >= c1 AndAlso c <= c2
        End Function

        Private Function Highlighting() As Boolean
            Select Case mHighLight
                Case HighLightSettings.flexHighlightAlways : Return True
                Case HighLightSettings.flexHighlightWithFocus : Return Focused
                Case Else : Return False
            End Select
        End Function

        ' Merging joins neighbours of equal text: down a column with MergeCol set, along a row with MergeRow set;
        ' the Restrict settings join a pair only where the pair before it (left / above) is joined too.
        Private Function MergesUp(ByVal rPrev As Integer, ByVal r As Integer, ByVal c As Integer) As Boolean
            If mMergeCells = MergeCellsSettings.flexMergeNever OrElse Not mColList(c).Merge Then Return False
            If (rPrev < mFixedRows) <> (r < mFixedRows) Then Return False
            If TextMatrix(rPrev, c) <> TextMatrix(r, c) Then Return False
            If (mMergeCells = MergeCellsSettings.flexMergeRestrictColumns OrElse mMergeCells = MergeCellsSettings.flexMergeRestrictAll) _
               AndAlso c > 0 AndAlso mColList(c - 1).Merge Then
                Return MergesUp(rPrev, r, c - 1)
            End If
            Return True
        End Function

        Private Function MergesLeft(ByVal r As Integer, ByVal cPrev As Integer, ByVal c As Integer) As Boolean
            If mMergeCells = MergeCellsSettings.flexMergeNever OrElse Not mRowList(r).Merge Then Return False
            If (cPrev < mFixedCols) <> (c < mFixedCols) Then Return False
            If TextMatrix(r, cPrev) <> TextMatrix(r, c) Then Return False
            If (mMergeCells = MergeCellsSettings.flexMergeRestrictRows OrElse mMergeCells = MergeCellsSettings.flexMergeRestrictAll) _
               AndAlso r > 0 AndAlso mRowList(r - 1).Merge Then
                Return MergesLeft(r - 1, cPrev, c)
            End If
            Return True
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If mLayoutDue Then
                mLayoutDue = False
                LayoutScrollBars()
            End If
            Dim g As Graphics = e.Graphics
            g.Clear(BackColorBkg)
            Dim area As Rectangle = CellArea()
            Dim rows As List(Of KeyValuePair(Of Integer, Integer)) = ShownRows()
            Dim cols As List(Of KeyValuePair(Of Integer, Integer)) = ShownCols()
            Dim nr As Integer = rows.Count, nc As Integer = cols.Count
            Dim up(nr, nc), left(nr, nc) As Boolean
            For i As Integer = 0 To nr - 1
                For j As Integer = 0 To nc - 1
                    If i > 0 Then up(i, j) = MergesUp(rows(i - 1).Key, rows(i).Key, cols(j).Key)
                    If j > 0 Then left(i, j) = MergesLeft(rows(i).Key, cols(j - 1).Key, cols(j).Key)
                Next
            Next
            Dim hl As Boolean = Highlighting()
            Dim oneCell As Boolean = Row = RowSel AndAlso Col = ColSel AndAlso mSelectionMode = SelectionModeSettings.flexSelectionFree
            g.SetClip(area)
            For i As Integer = 0 To nr - 1
                For j As Integer = 0 To nc - 1
                    If up(i, j) OrElse left(i, j) Then Continue For
                    ' The group this cell starts: right along the joined row, down along the joined column.
                    Dim i2 As Integer = i, j2 As Integer = j
                    While j2 + 1 < nc AndAlso left(i, j2 + 1)
                        j2 += 1
                    End While
                    While i2 + 1 < nr AndAlso up(i2 + 1, j)
                        i2 += 1
                    End While
                    Dim r As Integer = rows(i).Key, c As Integer = cols(j).Key
                    Dim x As Integer = cols(j).Value, y As Integer = rows(i).Value
                    Dim rect As New Rectangle(x, y, cols(j2).Value + ColPx(cols(j2).Key) - x, rows(i2).Value + RowPx(rows(i2).Key) - y)
                    PaintCell(g, r, c, rect, hl AndAlso Not (oneCell AndAlso mFocusRect <> FocusRectSettings.flexFocusNone))
                Next
            Next
            ' The focus rectangle on the current cell.
            If Focused AndAlso mFocusRect <> FocusRectSettings.flexFocusNone AndAlso Row >= mFixedRows AndAlso Col >= mFixedCols Then
                For Each rv As KeyValuePair(Of Integer, Integer) In rows
                    If rv.Key <> Row Then Continue For
                    For Each cv As KeyValuePair(Of Integer, Integer) In cols
                        If cv.Key <> Col Then Continue For
                        Dim fr As New Rectangle(cv.Value + 1, rv.Value + 1, ColPx(Col) - 3, RowPx(Row) - 3)
                        If mFocusRect = FocusRectSettings.flexFocusHeavy Then
                            Using p As New Pen(ForeColor, 2)
                                g.DrawRectangle(p, fr)
                            End Using
                        Else
                            ControlPaint.DrawFocusRectangle(g, fr)
                        End If
                    Next
                Next
            End If
            g.ResetClip()
            PaintBorder(g)
            MyBase.OnPaint(e)
        End Sub

        Private Sub PaintCell(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rect As Rectangle, ByVal hl As Boolean)
            Dim fixedCell As Boolean = r < mFixedRows OrElse c < mFixedCols
            Dim cell As VB6GridCell = CellAt(r, c, False)
            Dim back As Color, fore As Color
            If fixedCell Then
                back = BackColorFixed : fore = ForeColorFixed
            ElseIf hl AndAlso InSelection(r, c) Then
                back = BackColorSel : fore = ForeColorSel
            Else
                back = BackColor : fore = ForeColor
            End If
            If cell IsNot Nothing Then
                If Not cell.BackColor.IsEmpty AndAlso Not (hl AndAlso Not fixedCell AndAlso InSelection(r, c)) Then back = cell.BackColor
                If Not cell.ForeColor.IsEmpty AndAlso Not (hl AndAlso Not fixedCell AndAlso InSelection(r, c)) Then fore = cell.ForeColor
            End If
            Using br As New SolidBrush(back)
                g.FillRectangle(br, rect)
            End Using

            Dim inner As Rectangle = Rectangle.Inflate(rect, -2, -1)
            If cell IsNot Nothing AndAlso cell.Picture IsNot Nothing Then
                Dim img As Image = cell.Picture
                Dim sz As Size = img.Size
                If sz.Height > rect.Height Then sz = New Size(sz.Width * rect.Height \ Math.Max(1, sz.Height), rect.Height)
                g.DrawImage(img, Place(rect, sz, cell.PictureAlignment))
            End If
            Dim text As String = If(cell Is Nothing, "", cell.Text)
            If text <> "" Then
                Dim align As Integer = If(cell IsNot Nothing AndAlso cell.Alignment >= 0, cell.Alignment,
                                          If(r < mFixedRows, FixedAlignment(c), mColList(c).Alignment))
                Dim sf As New StringFormat(StringFormat.GenericTypographic)
                sf.HotkeyPrefix = Drawing.Text.HotkeyPrefix.None
                If align = AlignmentSettings.flexAlignGeneral OrElse align < 0 OrElse align > AlignmentSettings.flexAlignGeneral Then align = If(IsNumeric(text), AlignmentSettings.flexAlignRightCenter, AlignmentSettings.flexAlignLeftCenter)
                sf.Alignment = CType(align \ 3, StringAlignment)
                sf.LineAlignment = CType(align Mod 3, StringAlignment)
                If Not WordWrap Then sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.NoWrap
                sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
                Dim f As Font = Font
                Dim bold As Boolean = cell IsNot Nothing AndAlso cell.FontBold >= 0 AndAlso (cell.FontBold = 1) <> Font.Bold
                If bold Then f = New Font(Font, Font.Style Xor FontStyle.Bold)
                Using br As New SolidBrush(fore)
                    g.DrawString(text, f, br, inner, sf)
                End Using
                sf.Dispose()
                If bold Then f.Dispose()
            End If

            ' Lines: grid lines right and below; fixed cells look raised or inset as GridLinesFixed says.
            Dim lines As GridLineSettings = If(fixedCell, mGridLinesFixed, mGridLines)
            If lines = GridLineSettings.flexGridNone Then Return
            Dim x2 As Integer = rect.Right - 1, y2 As Integer = rect.Bottom - 1
            ' Inset and raised lines get their 3D look only in fixed cells. Other cells draw such
            ' settings as flat lines in GridColor, whereas VB6 also gives non-fixed cells the
            ' inset or raised look.
            If fixedCell AndAlso (lines = GridLineSettings.flexGridInset OrElse lines = GridLineSettings.flexGridRaised) Then
                Dim lite As Color = SystemColors.ControlLightLight, dark As Color = GridColorFixed
                If lines = GridLineSettings.flexGridInset Then
                    Dim t As Color = lite : lite = dark : dark = t
                End If
                Using pl As New Pen(lite), pd As New Pen(dark)
                    g.DrawLine(pl, rect.Left, rect.Top, x2, rect.Top)
                    g.DrawLine(pl, rect.Left, rect.Top, rect.Left, y2)
                    g.DrawLine(pd, x2, rect.Top, x2, y2)
                    g.DrawLine(pd, rect.Left, y2, x2, y2)
                End Using
            Else
                Using p As New Pen(If(fixedCell, GridColorFixed, GridColor), mGridLineWidth)
                    g.DrawLine(p, x2, rect.Top, x2, y2)
                    g.DrawLine(p, rect.Left, y2, x2, y2)
                End Using
            End If
        End Sub

        ' Where a picture of size sz goes in rect for an AlignmentSettings value (0-8; others: left centre).
        Private Shared Function Place(ByVal rect As Rectangle, ByVal sz As Size, ByVal align As Integer) As Rectangle
            ' VB6's picture settings for stretch (9) and tile (10) fall back to left-centre in
            ' this stub, so the picture is placed once at its own size instead of being stretched
            ' or tiled.
            If align < 0 OrElse align > AlignmentSettings.flexAlignRightBottom Then align = AlignmentSettings.flexAlignLeftCenter
            Dim x As Integer = rect.Left + Choose3(align \ 3, 1, (rect.Width - sz.Width) \ 2, rect.Width - sz.Width - 1)
            Dim y As Integer = rect.Top + Choose3(align Mod 3, 0, (rect.Height - sz.Height) \ 2, rect.Height - sz.Height)
            Return New Rectangle(x, y, sz.Width, sz.Height)
        End Function

        Private Shared Function Choose3(ByVal i As Integer, ByVal a As Integer, ByVal b As Integer, ByVal c As Integer) As Integer
            Return If(i = 0, a, If(i = 1, b, c))
        End Function

        Private Sub PaintBorder(ByVal g As Graphics)
            Dim b As Integer = BorderPx
            If b = 0 Then Return
            Dim r As New Rectangle(0, 0, ClientSize.Width, ClientSize.Height)
            If b = 2 Then
                ControlPaint.DrawBorder3D(g, r, Border3DStyle.Sunken)
            Else
                ControlPaint.DrawBorder(g, r, SystemColors.WindowFrame, ButtonBorderStyle.Solid)
            End If
        End Sub

    End Class

End Namespace
