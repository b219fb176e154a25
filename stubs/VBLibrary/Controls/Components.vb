' Stand-in for the VB6 migration runtime: windowless VB6 controls (VB6ImageList, VB6Timer, VB6CommonDialog, VB6Shape, VB6Line).
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace VBLibrary

    ' VB6 ImageList: holds the designer's Windows Forms ImageList.
    Public Class VB6ImageList
        Inherits VB6Component

        Public Property ImageList() As ImageList
        Public Property MaskColor() As Color
        Public Property BackColor() As Color
    End Class

    ' VB6 Timer: Enabled from the start, as VB6 had it; it ticks while Enabled and Interval > 0 and raises Timer().
    Public Class VB6Timer
        Inherits VB6Component

        Private ReadOnly mTimer As New System.Windows.Forms.Timer()
        Private mEnabled As Boolean = True
        Private mInterval As Integer

        Public Event Timer()

        Public Sub New()
            MyBase.New()
            AddHandler mTimer.Tick, AddressOf OnTick
        End Sub

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
            AddHandler mTimer.Tick, AddressOf OnTick
        End Sub

        Public Property Enabled() As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal value As Boolean)
                mEnabled = value
                Restart()
            End Set
        End Property

        Public Property Interval() As Integer
            Get
                Return mInterval
            End Get
            Set(ByVal value As Integer)
                mInterval = value
                Restart()
            End Set
        End Property

        Private Sub Restart()
            mTimer.Stop()
            If mEnabled AndAlso mInterval > 0 Then
                mTimer.Interval = mInterval
                mTimer.Start()
            End If
        End Sub

        Private Sub OnTick(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Timer()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then mTimer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ' VB6 CommonDialog: Action 1 opens, 2 saves, 3 colour, 4 font, 5 printer; with CancelError, Cancel raises error 32755.
    Public Class VB6CommonDialog
        Inherits VB6Component

        Public Const CancelErrorNumber As Integer = 32755

        Public Property OpenFileDialog() As OpenFileDialog
        Public Property SaveFileDialog() As SaveFileDialog
        Public Property ColorDialog() As ColorDialog
        Public Property FontDialog() As FontDialog
        Public Property PrintDialog() As PrintDialog

        Public Property FileName() As String = ""
        Public Property FileTitle() As String = ""
        Public Property DialogTitle() As String = ""
        Public Property Filter() As String = ""
        Public Property FilterIndex() As Integer = 1
        Public Property InitDir() As String = ""
        Public Property DefaultExt() As String = ""
        Public Property CancelError() As Boolean
        ''' <summary>
        ''' MaxFileSize is stored but never passed to the dialogs in this stub, whereas VB6 uses it
        ''' as the size of the buffer that receives the chosen file names.
        ''' </summary>
        Public Property MaxFileSize() As Short = 260
        Public Property FontSize() As Single
        Public Property Color() As Color

        Public Property Action() As Short
            Get
                Return 0
            End Get
            Set(ByVal value As Short)
                ' Only the values 1 to 5 open a dialog in this stub. The value 6, which VB6 uses
                ' to show Help, and any other value do nothing.
                Select Case value
                    Case 1 : ShowOpen()
                    Case 2 : ShowSave()
                    Case 3 : ShowColor()
                    Case 4 : ShowFont()
                    Case 5 : ShowPrinter()
                End Select
            End Set
        End Property

        Public Sub ShowOpen()
            If OpenFileDialog Is Nothing Then OpenFileDialog = New OpenFileDialog()
            RunFileDialog(OpenFileDialog)
        End Sub

        Public Sub ShowSave()
            If SaveFileDialog Is Nothing Then SaveFileDialog = New SaveFileDialog()
            RunFileDialog(SaveFileDialog)
        End Sub

        Public Sub ShowColor()
            If ColorDialog Is Nothing Then ColorDialog = New ColorDialog()
            ' The current Color is always preset in the dialog in this stub, whereas VB6 presets
            ' it only when Flags include cdlCCRGBInit.
            ColorDialog.Color = Color
            If Ask(ColorDialog) Then Color = ColorDialog.Color
        End Sub

        Public Sub ShowFont()
            If FontDialog Is Nothing Then FontDialog = New FontDialog()
            ' Only FontSize passes into and out of the dialog in this stub, and the dialog always
            ' opens. VB6 also carries FontName, FontBold, FontItalic and the other font
            ' properties, and it raises error 24574 when Flags name neither screen nor printer
            ' fonts.
            If FontSize > 0 Then FontDialog.Font = New Font(FontDialog.Font.FontFamily, FontSize)
            If Ask(FontDialog) Then FontSize = FontDialog.Font.Size
        End Sub

        Public Sub ShowPrinter()
            If PrintDialog Is Nothing Then PrintDialog = New PrintDialog()
            Ask(PrintDialog)
        End Sub

        Private Sub RunFileDialog(ByVal dlg As FileDialog)
            dlg.Title = DialogTitle
            dlg.Filter = VB6Filter(Filter)
            If dlg.Filter <> "" Then dlg.FilterIndex = FilterIndex
            dlg.InitialDirectory = InitDir
            dlg.DefaultExt = DefaultExt.TrimStart("."c)
            dlg.FileName = FileName
            If Ask(dlg) Then
                FileName = dlg.FileName
                FileTitle = System.IO.Path.GetFileName(dlg.FileName)
            Else
                FileName = ""
                FileTitle = ""
            End If
        End Sub

        ' VB6 took a filter of pairs "text|pattern|…" and also a lone pattern; Windows Forms wants pairs.
        Private Shared Function VB6Filter(ByVal f As String) As String
            If String.IsNullOrEmpty(f) Then Return ""
            Dim parts() As String = f.Split("|"c)
            If parts.Length Mod 2 = 1 Then Return f & "|" & parts(parts.Length - 1).Trim()
            Return f
        End Function

        Private Function Ask(ByVal dlg As CommonDialog) As Boolean
            Dim r As DialogResult = If(ParentForm IsNot Nothing, dlg.ShowDialog(ParentForm), dlg.ShowDialog())
            If r = DialogResult.OK Then Return True
            If CancelError Then Err.Raise(CancelErrorNumber, DialogTitle, "Cancel was selected.")
            Return False
        End Function
    End Class

    ' Base of VB6Shape and VB6Line: drawn on the control set as Container; coordinates in twips.
    Public MustInherit Class VB6Graphic
        Inherits VB6Component

        Private mContainer As Control

        Public Property BorderColor() As Color = SystemColors.WindowText
        Public Property BorderWidth() As Short = 1
        Public Property Visible() As Boolean = True

        Public Shadows Property Container() As Control
            Get
                Return mContainer
            End Get
            Set(ByVal value As Control)
                If mContainer IsNot Nothing Then RemoveHandler mContainer.Paint, AddressOf Container_Paint
                mContainer = value
                If mContainer IsNot Nothing Then
                    AddHandler mContainer.Paint, AddressOf Container_Paint
                    mContainer.Invalidate()
                End If
            End Set
        End Property

        Private Sub Container_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
            If Not Visible Then Return
            Using pen As New Pen(BorderColor, Math.Max(1, CInt(BorderWidth)))
                Draw(e.Graphics, pen)
            End Using
        End Sub

        Protected MustOverride Sub Draw(ByVal g As Graphics, ByVal pen As Pen)

        Protected Sub Changed()
            If mContainer IsNot Nothing Then mContainer.Invalidate()
        End Sub

        Protected Shared Function Px(ByVal twips As Single) As Integer
            Return VB6Twips.ToPixels(twips)
        End Function
    End Class

    ' VB6 Shape (a rectangle).
    Public Class VB6Shape
        Inherits VB6Graphic

        Private mLeft, mTop, mWidth, mHeight As Single

        Public Property Left() As Single
            Get
                Return mLeft
            End Get
            Set(ByVal value As Single)
                mLeft = value : Changed()
            End Set
        End Property

        Public Property Top() As Single
            Get
                Return mTop
            End Get
            Set(ByVal value As Single)
                mTop = value : Changed()
            End Set
        End Property

        Public Property Width() As Single
            Get
                Return mWidth
            End Get
            Set(ByVal value As Single)
                mWidth = value : Changed()
            End Set
        End Property

        Public Property Height() As Single
            Get
                Return mHeight
            End Get
            Set(ByVal value As Single)
                mHeight = value : Changed()
            End Set
        End Property

        Protected Overrides Sub Draw(ByVal g As Graphics, ByVal pen As Pen)
            ' Only a rectangle outline is drawn, and it is always measured in twips. The VB6 Shape
            ' also drew squares, ovals, circles and rounded shapes, could be filled, and took its
            ' coordinates in the container's ScaleMode.
            g.DrawRectangle(pen, Px(mLeft), Px(mTop), Math.Max(0, Px(mWidth) - 1), Math.Max(0, Px(mHeight) - 1))
        End Sub
    End Class

    ' VB6 Line, from (X1, Y1) to (X2, Y2).
    Public Class VB6Line
        Inherits VB6Graphic

        Private mX1, mY1, mX2, mY2 As Single

        Public Property X1() As Single
            Get
                Return mX1
            End Get
            Set(ByVal value As Single)
                mX1 = value : Changed()
            End Set
        End Property

        Public Property Y1() As Single
            Get
                Return mY1
            End Get
            Set(ByVal value As Single)
                mY1 = value : Changed()
            End Set
        End Property

        Public Property X2() As Single
            Get
                Return mX2
            End Get
            Set(ByVal value As Single)
                mX2 = value : Changed()
            End Set
        End Property

        Public Property Y2() As Single
            Get
                Return mY2
            End Get
            Set(ByVal value As Single)
                mY2 = value : Changed()
            End Set
        End Property

        Protected Overrides Sub Draw(ByVal g As Graphics, ByVal pen As Pen)
            g.DrawLine(pen, Px(mX1), Px(mY1), Px(mX2), Px(mY2))
        End Sub
    End Class

End Namespace
