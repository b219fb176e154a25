' Stand-in for the VB6 migration runtime: VB6MSFlexGridBase, the cell store of the MSFlexGrid (rows, columns, current cell, text).
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace VBLibrary

    ' One cell; created only when something is stored in it.
    Friend NotInheritable Class VB6GridCell
        Public Text As String = ""
        Public Picture As Image
        Public PictureAlignment As Short = 0
        Public Alignment As Short = -1          ' -1: the column's
        Public BackColor As Color = Color.Empty
        Public ForeColor As Color = Color.Empty
        Public FontBold As Integer = -1         ' -1: the grid's font; 0/1
    End Class

    Friend NotInheritable Class VB6GridRow
        Public Cells As New List(Of VB6GridCell)
        Public Height As Integer = -1           ' twips; -1: default
        Public Merge As Boolean
    End Class

    Friend NotInheritable Class VB6GridCol
        Public Width As Integer = -1            ' twips; -1: default
        Public Alignment As Short = MSFlexGridLib.AlignmentSettings.flexAlignGeneral
        Public FixedAlignment As Short = -1     ' -1: as Alignment
        Public Merge As Boolean
    End Class

    ' The MSFlexGrid's data: Rows x Cols cells, FixedRows/FixedCols headers, the current cell (Row, Col) and
    ' the selection's other corner (RowSel, ColSel). VB6 raised error 30009/30010 for a bad row/column.
    Partial Public Class VB6MSFlexGridBase
        Inherits VB6Control
        Implements ISupportInitialize

        Friend ReadOnly mRowList As New List(Of VB6GridRow)
        Friend ReadOnly mColList As New List(Of VB6GridCol)
        Private mFixedRows As Integer = 1
        Private mFixedCols As Integer = 1
        Private mRow As Integer = 1
        Private mCol As Integer = 1
        Private mRowSel As Integer = 1
        Private mColSel As Integer = 1
        Friend mTopRow As Integer = 1
        Friend mLeftCol As Integer = 1

        Public Sub New()
            MyBase.New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer _
                     Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            InitView()
            SetSize(2, 2)
        End Sub

        Friend Shared Sub InvalidRow()
            Err.Raise(30009, "MSFlexGrid", "Invalid Row value")
        End Sub

        Friend Shared Sub InvalidCol()
            Err.Raise(30010, "MSFlexGrid", "Invalid Col value")
        End Sub

        Private Sub SetSize(ByVal rows As Integer, ByVal cols As Integer)
            While mColList.Count < cols
                mColList.Add(New VB6GridCol())
            End While
            If mColList.Count > cols Then mColList.RemoveRange(cols, mColList.Count - cols)
            While mRowList.Count < rows
                mRowList.Add(New VB6GridRow())
            End While
            If mRowList.Count > rows Then mRowList.RemoveRange(rows, mRowList.Count - rows)
            For Each r As VB6GridRow In mRowList
                If r.Cells.Count > cols Then r.Cells.RemoveRange(cols, r.Cells.Count - cols)
            Next
            ' The current cell and the selection stay inside the grid.
            If mFixedRows > rows Then mFixedRows = rows
            If mFixedCols > cols Then mFixedCols = cols
            mRow = Clamp(mRow, mFixedRows, rows - 1)
            mRowSel = Clamp(mRowSel, 0, rows - 1)
            mCol = Clamp(mCol, mFixedCols, cols - 1)
            mColSel = Clamp(mColSel, 0, cols - 1)
            mTopRow = Clamp(mTopRow, mFixedRows, rows - 1)
            mLeftCol = Clamp(mLeftCol, mFixedCols, cols - 1)
            GridChanged()
        End Sub

        Private Shared Function Clamp(ByVal v As Integer, ByVal lo As Integer, ByVal hi As Integer) As Integer
            If v < lo Then v = lo
            If v > hi Then v = hi
            If v < 0 Then v = 0
            Return v
        End Function

        Friend Function CellAt(ByVal r As Integer, ByVal c As Integer, ByVal create As Boolean) As VB6GridCell
            If r < 0 OrElse r >= mRowList.Count Then InvalidRow()
            If c < 0 OrElse c >= mColList.Count Then InvalidCol()
            Dim cells As List(Of VB6GridCell) = mRowList(r).Cells
            If c >= cells.Count Then
                If Not create Then Return Nothing
                While cells.Count <= c
                    cells.Add(Nothing)
                End While
            End If
            If cells(c) Is Nothing AndAlso create Then cells(c) = New VB6GridCell()
            Return cells(c)
        End Function

        Public Property Rows() As Integer
            Get
                Return mRowList.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then InvalidRow()
                SetSize(value, mColList.Count)
            End Set
        End Property

        Public Property Cols() As Integer
            Get
                Return mColList.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then InvalidCol()
                SetSize(mRowList.Count, value)
            End Set
        End Property

        Public Property FixedRows() As Integer
            Get
                Return mFixedRows
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value > mRowList.Count Then InvalidRow()
                mFixedRows = value
                SetSize(mRowList.Count, mColList.Count)
            End Set
        End Property

        Public Property FixedCols() As Integer
            Get
                Return mFixedCols
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value > mColList.Count Then InvalidCol()
                mFixedCols = value
                SetSize(mRowList.Count, mColList.Count)
            End Set
        End Property

        ' Setting Row or Col moves the current cell and collapses the selection onto it, as in VB6.
        Public Property Row() As Integer
            Get
                Return mRow
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= mRowList.Count Then InvalidRow()
                mRow = value
                mRowSel = value
                GridChanged()
            End Set
        End Property

        Public Property Col() As Integer
            Get
                Return mCol
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= mColList.Count Then InvalidCol()
                mCol = value
                mColSel = value
                GridChanged()
            End Set
        End Property

        Public Property RowSel() As Integer
            Get
                Return mRowSel
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= mRowList.Count Then InvalidRow()
                mRowSel = value
                GridChanged()
            End Set
        End Property

        Public Property ColSel() As Integer
            Get
                Return mColSel
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= mColList.Count Then InvalidCol()
                mColSel = value
                GridChanged()
            End Set
        End Property

        ' First scrollable row / column shown.
        Public Property TopRow() As Integer
            Get
                Return mTopRow
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= mRowList.Count Then InvalidRow()
                mTopRow = Math.Max(value, mFixedRows)
                GridChanged()
            End Set
        End Property

        Public Property LeftCol() As Integer
            Get
                Return mLeftCol
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= mColList.Count Then InvalidCol()
                mLeftCol = Math.Max(value, mFixedCols)
                GridChanged()
            End Set
        End Property

        ' The text of the current cell.
        Public Overrides Property Text() As String
            Get
                If mRowList.Count = 0 OrElse mColList.Count = 0 Then Return ""
                Return TextMatrix(mRow, mCol)
            End Get
            Set(ByVal value As String)
                TextMatrix(mRow, mCol) = value
            End Set
        End Property

        Public Property TextMatrix(ByVal Row As Integer, ByVal Col As Integer) As String
            Get
                Dim c As VB6GridCell = CellAt(Row, Col, False)
                If c Is Nothing Then Return ""
                Return c.Text
            End Get
            Set(ByVal value As String)
                CellAt(Row, Col, True).Text = If(value, "")
                GridChanged()
            End Set
        End Property

        ' VB6 AddItem: a new row at the end (or before Index), its columns taken from the tab-separated text.
        Public Sub AddItem(ByVal Item As String, Optional ByVal Index As Object = Nothing)
            Dim at As Integer = mRowList.Count
            If Index IsNot Nothing AndAlso Not TypeOf Index Is System.Reflection.Missing AndAlso CInt(Index) >= 0 Then
                at = CInt(Index)
                If at > mRowList.Count Then InvalidRow()
            End If
            Dim r As New VB6GridRow()
            Dim parts() As String = If(Item, "").Split(ControlChars.Tab)
            For i As Integer = 0 To Math.Min(parts.Length, mColList.Count) - 1
                Dim cell As New VB6GridCell()
                cell.Text = parts(i)
                r.Cells.Add(cell)
            Next
            mRowList.Insert(at, r)
            GridChanged()
        End Sub

        Public Sub RemoveItem(ByVal Index As Integer)
            If Index < 0 OrElse Index >= mRowList.Count Then InvalidRow()
            ' Any row can be removed in this stub, including the last scrollable one, whereas VB6
            ' refuses to remove the last non-fixed row and raises an error.
            mRowList.RemoveAt(Index)
            SetSize(mRowList.Count, mColList.Count)
        End Sub

        ' VB6 Clear: empties every cell (text, pictures, cell formats); rows and columns stay.
        Public Sub Clear()
            For Each r As VB6GridRow In mRowList
                r.Cells.Clear()
            Next
            GridChanged()
        End Sub

        ' Row/column of the mouse at its last move or click.
        Public ReadOnly Property MouseRow() As Integer
            Get
                Return mMouseRow
            End Get
        End Property

        Public ReadOnly Property MouseCol() As Integer
            Get
                Return mMouseCol
            End Get
        End Property

        Friend mMouseRow As Integer
        Friend mMouseCol As Integer

        ''' <summary>
        ''' HelpContextID is only stored in this stub. In VB6 a nonzero value shows that Help topic
        ''' when F1 is pressed, provided a help file is set.
        ''' </summary>
        Public Property HelpContextID() As Integer

        ' While the designer initialises the grid, values it wrote for properties left at their VB6 defaults
        ' (0 and Color.Empty) keep the defaults; see FlexGrid.Format.vb.
        Friend mInitializing As Boolean

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mInitializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mInitializing = False
            GridChanged()
        End Sub
    End Class

End Namespace
