' Stand-in for the VB6 migration runtime: VB6Form's VB6 properties (twips geometry, Caption, MousePointer, BorderStyle, ToolTip1, Controls6, Line ...).
Imports System.Drawing
Imports System.Windows.Forms

Namespace VBLibrary

    Partial Public Class VB6Form

        Private mToolTip As ToolTip
        Private mMousePointer As VBRUN.MousePointerConstants
        Private mBorderStyle As VBRUN.FormBorderStyleConstants = VBRUN.FormBorderStyleConstants.vbSizable
        Private mStartUpPosition As VBRUN.StartUpPositionConstants = VBRUN.StartUpPositionConstants.vbStartUpWindowsDefault
        Private mMoveable As Boolean = True
        Private ReadOnly mLines As New List(Of Tuple(Of Point, Point, Color))

        Public Property Caption() As String
            Get
                Return Me.Text
            End Get
            Set(ByVal value As String)
                Me.Text = value
            End Set
        End Property

        ' The tool tip every migrated form uses (Me.ToolTip1.SetToolTip).
        Public ReadOnly Property ToolTip1() As ToolTip
            Get
                If mToolTip Is Nothing Then mToolTip = New ToolTip()
                Return mToolTip
            End Get
        End Property

        Public Property MousePointer() As VBRUN.MousePointerConstants
            Get
                Return mMousePointer
            End Get
            Set(ByVal value As VBRUN.MousePointerConstants)
                mMousePointer = value
                Me.Cursor = VB6Cursors.FromPointer(value)
                Me.UseWaitCursor = (value = VBRUN.MousePointerConstants.vbHourglass)
            End Set
        End Property

        ' VB6 BorderStyle of a form (0 none, 1 fixed single, 2 sizable, 3 fixed dialog, 4/5 tool windows).
        Public Shadows Property BorderStyle() As VBRUN.FormBorderStyleConstants
            Get
                Return mBorderStyle
            End Get
            Set(ByVal value As VBRUN.FormBorderStyleConstants)
                mBorderStyle = value
                Select Case value
                    Case VBRUN.FormBorderStyleConstants.vbBSNone : Me.FormBorderStyle = FormBorderStyle.None
                    Case VBRUN.FormBorderStyleConstants.vbFixedSingle : Me.FormBorderStyle = FormBorderStyle.FixedSingle
                    Case VBRUN.FormBorderStyleConstants.vbFixedDialog : Me.FormBorderStyle = FormBorderStyle.FixedDialog
                    Case VBRUN.FormBorderStyleConstants.vbFixedToolWindow : Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
                    Case VBRUN.FormBorderStyleConstants.vbSizableToolWindow : Me.FormBorderStyle = FormBorderStyle.SizableToolWindow
                    Case Else : Me.FormBorderStyle = FormBorderStyle.Sizable
                End Select
            End Set
        End Property

        Public Property MaxButton() As Boolean
            Get
                Return Me.MaximizeBox
            End Get
            Set(ByVal value As Boolean)
                Me.MaximizeBox = value
            End Set
        End Property

        Public Property MinButton() As Boolean
            Get
                Return Me.MinimizeBox
            End Get
            Set(ByVal value As Boolean)
                Me.MinimizeBox = value
            End Set
        End Property

        ' A form with MDIChild = True opens inside the MDI form when shown.
        Public Property MDIChild() As Boolean

        Public Property HelpContextID() As Integer

        Public Property FillStyle() As VBRUN.FillStyleConstants = VBRUN.FillStyleConstants.vbFSTransparent

        Public Property OLEDropMode() As VBRUN.OLEDropConstants

        Public Property StartUpPosition() As VBRUN.StartUpPositionConstants
            Get
                Return mStartUpPosition
            End Get
            Set(ByVal value As VBRUN.StartUpPositionConstants)
                mStartUpPosition = value
                Select Case value
                    Case VBRUN.StartUpPositionConstants.vbStartUpManual : Me.StartPosition = FormStartPosition.Manual
                    Case VBRUN.StartUpPositionConstants.vbStartUpOwner : Me.StartPosition = FormStartPosition.CenterParent
                    Case VBRUN.StartUpPositionConstants.vbStartUpScreen : Me.StartPosition = FormStartPosition.CenterScreen
                    Case Else : Me.StartPosition = FormStartPosition.WindowsDefaultLocation
                End Select
            End Set
        End Property

        ' VB6 Moveable = False keeps the form where it is.
        Public Property Moveable() As Boolean
            Get
                Return mMoveable
            End Get
            Set(ByVal value As Boolean)
                mMoveable = value
            End Set
        End Property

        Protected Overrides Sub WndProc(ByRef m As Message)
            Const WM_SYSCOMMAND As Integer = &H112
            Const SC_MOVE As Integer = &HF010
            If Not mMoveable AndAlso m.Msg = WM_SYSCOMMAND AndAlso (m.WParam.ToInt32() And &HFFF0) = SC_MOVE Then Return
            If m.Msg = &H10 AndAlso mInLoad AndAlso Not Me.Modal Then mCloseAfterLoad = True : Return ' WM_CLOSE in Load
            MyBase.WndProc(m)
        End Sub

        Public ReadOnly Property hWnd() As Integer
            Get
                Return Me.Handle.ToInt32()
            End Get
        End Property

        ' Twips geometry. Left(s, n) and Right(s, n) inside the forms are VB's string functions.
        Public Shadows Property Left(Optional ByVal s As Object = Nothing, Optional ByVal n As Object = Nothing) As Object
            Get
                If s IsNot Nothing OrElse n IsNot Nothing Then Return Strings.Left(CStr(s), CInt(n))
                Return VB6Twips.ToTwips(MyBase.Left)
            End Get
            Set(ByVal value As Object)
                MyBase.Left = VB6Twips.ToPixels(CDbl(value))
            End Set
        End Property

        Public Shadows ReadOnly Property Right(Optional ByVal s As Object = Nothing, Optional ByVal n As Object = Nothing) As Object
            Get
                If s IsNot Nothing OrElse n IsNot Nothing Then Return Strings.Right(CStr(s), CInt(n))
                Return VB6Twips.ToTwips(MyBase.Right)
            End Get
        End Property

        Public Shadows Property Top() As Integer
            Get
                Return VB6Twips.ToTwips(MyBase.Top)
            End Get
            Set(ByVal value As Integer)
                MyBase.Top = VB6Twips.ToPixels(value)
            End Set
        End Property

        Public Shadows Property Width() As Integer
            Get
                Return VB6Twips.ToTwips(MyBase.Width)
            End Get
            Set(ByVal value As Integer)
                MyBase.Width = VB6Twips.ToPixels(value)
            End Set
        End Property

        Public Shadows Property Height() As Integer
            Get
                Return VB6Twips.ToTwips(MyBase.Height)
            End Get
            Set(ByVal value As Integer)
                MyBase.Height = VB6Twips.ToPixels(value)
            End Set
        End Property

        ' Inner size in twips (the default ScaleMode); an MDI form's is the area its children use.
        Public ReadOnly Property ScaleWidth() As Integer
            Get
                Return VB6Twips.ToTwips(InnerArea().Width)
            End Get
        End Property

        Public ReadOnly Property ScaleHeight() As Integer
            Get
                Return VB6Twips.ToTwips(InnerArea().Height)
            End Get
        End Property

        Private Function InnerArea() As Size
            If Me.IsMdiContainer Then
                For Each c As Control In Me.Controls
                    If TypeOf c Is MdiClient Then Return c.ClientSize
                Next
            End If
            Return Me.ClientSize
        End Function

        ' A control of the form by name (and index of a control array); also the wrappers (Toolbar, StatusBar).
        Public Function Controls6(ByVal Name As String, Optional ByVal Index As Object = Nothing) As Object
            Dim key As String = Name
            If Index IsNot Nothing AndAlso Not TypeOf Index Is Reflection.Missing Then
                Dim arr As Object = FindMember(Name)
                If TypeOf arr Is IVB6ControlArray Then Return DirectCast(arr, IVB6ControlArray).ItemAt(CInt(Index))
                key = Name & "_" & CInt(Index).ToString("000")
            End If
            Dim found As Object = FindMember(key)
            If found IsNot Nothing Then Return found
            Dim ctls() As Control = Me.Controls.Find(key, True)
            If ctls.Length > 0 Then Return ctls(0)
            Throw New ArgumentException("Control '" & key & "' not found on " & Me.Name)
        End Function

        Private Function FindMember(ByVal name As String) As Object
            Const flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.IgnoreCase
            Dim t As Type = Me.GetType()
            While t IsNot Nothing AndAlso t IsNot GetType(VB6Form)
                Dim p As Reflection.PropertyInfo = t.GetProperty(name, flags Or Reflection.BindingFlags.DeclaredOnly)
                If p IsNot Nothing AndAlso p.GetIndexParameters().Length = 0 Then Return p.GetValue(Me, Nothing)
                Dim f As Reflection.FieldInfo = t.GetField(name, flags Or Reflection.BindingFlags.DeclaredOnly)
                If f IsNot Nothing Then Return f.GetValue(Me)
                t = t.BaseType
            End While
            Return Nothing
        End Function

        ' VB6 Line (x1, y1)-(x2, y2), color in twips; the lines stay drawn (AutoRedraw).
        Public Sub Line(ByVal Options As VBRUN.GraphicsOptions, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, Optional ByVal Color As Integer = -1)
            Dim c As Color = If(Color = -1, Me.ForeColor, ColorTranslator.FromOle(Color))
            Dim p1 As New Point(VB6Twips.ToPixels(X1), VB6Twips.ToPixels(Y1))
            Dim p2 As New Point(VB6Twips.ToPixels(X2), VB6Twips.ToPixels(Y2))
            ' Drawn from the form's Paint event (as VB6 does without AutoRedraw): on this paint only, so
            ' that the drawing does not ask for another paint.
            Dim vLinhas As List(Of Tuple(Of Point, Point, Color)) = If(mPintura Is Nothing, mLines, New List(Of Tuple(Of Point, Point, Color)))
            If Options = VBRUN.GraphicsOptions.None Then
                vLinhas.Add(Tuple.Create(p1, p2, c))
            Else
                vLinhas.Add(Tuple.Create(p1, New Point(p2.X, p1.Y), c))
                vLinhas.Add(Tuple.Create(New Point(p2.X, p1.Y), p2, c))
                vLinhas.Add(Tuple.Create(p2, New Point(p1.X, p2.Y), c))
                vLinhas.Add(Tuple.Create(New Point(p1.X, p2.Y), p1, c))
            End If
            If mPintura Is Nothing Then
                Me.Invalidate()
            Else
                For Each l As Tuple(Of Point, Point, Color) In vLinhas
                    Using pen As New Pen(l.Item3)
                        mPintura.Graphics.DrawLine(pen, l.Item1, l.Item2)
                    End Using
                Next
            End If
        End Sub

        Private mPintura As PaintEventArgs

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            mPintura = e
            Try
                MyBase.OnPaint(e)
            Finally
                mPintura = Nothing
            End Try
            For Each l As Tuple(Of Point, Point, Color) In mLines
                Using pen As New Pen(l.Item3)
                    e.Graphics.DrawLine(pen, l.Item1, l.Item2)
                End Using
            Next
        End Sub

    End Class

    ' VB6 MousePointer values as Windows Forms cursors.
    Friend NotInheritable Class VB6Cursors
        Public Shared Function FromPointer(ByVal p As Integer) As Cursor
            Select Case p
                Case VBRUN.MousePointerConstants.vbArrow : Return Cursors.Arrow
                Case VBRUN.MousePointerConstants.vbCrosshair : Return Cursors.Cross
                Case VBRUN.MousePointerConstants.vbIbeam : Return Cursors.IBeam
                Case VBRUN.MousePointerConstants.vbSizePointer, VBRUN.MousePointerConstants.vbSizeAll : Return Cursors.SizeAll
                Case VBRUN.MousePointerConstants.vbSizeNESW : Return Cursors.SizeNESW
                Case VBRUN.MousePointerConstants.vbSizeNS : Return Cursors.SizeNS
                Case VBRUN.MousePointerConstants.vbSizeNWSE : Return Cursors.SizeNWSE
                Case VBRUN.MousePointerConstants.vbSizeWE : Return Cursors.SizeWE
                Case VBRUN.MousePointerConstants.vbUpArrow : Return Cursors.UpArrow
                Case VBRUN.MousePointerConstants.vbHourglass : Return Cursors.WaitCursor
                Case VBRUN.MousePointerConstants.vbNoDrop : Return Cursors.No
                Case VBRUN.MousePointerConstants.vbArrowHourglass : Return Cursors.AppStarting
                Case VBRUN.MousePointerConstants.vbArrowQuestion : Return Cursors.Help
                Case Else : Return Cursors.Default
            End Select
        End Function
    End Class

End Namespace

Namespace VBLibrary

    ' What the VB6 controls share: Move in twips, a new container, alignment, bold font.
    Friend NotInheritable Class VB6ControlSupport
        Public Shared Sub Move(ByVal c As Control, ByVal left As Single, ByVal top As Object, ByVal width As Object, ByVal height As Object)
            Dim b As Rectangle = c.Bounds
            b.X = VB6Twips.ToPixels(left)
            If IsGiven(top) Then b.Y = VB6Twips.ToPixels(CDbl(top))
            If IsGiven(width) Then b.Width = VB6Twips.ToPixels(CDbl(width))
            If IsGiven(height) Then b.Height = VB6Twips.ToPixels(CDbl(height))
            c.Bounds = b
        End Sub

        Private Shared Function IsGiven(ByVal v As Object) As Boolean
            Return v IsNot Nothing AndAlso Not TypeOf v Is Reflection.Missing
        End Function

        Public Shared Sub SetContainer(ByVal c As Control, ByVal container As Control)
            If container Is Nothing OrElse container Is c.Parent Then Return
            If c.Parent IsNot Nothing Then c.Parent.Controls.Remove(c)
            container.Controls.Add(c)
            c.BringToFront()
        End Sub

        ' VB6 Alignment (0 left, 1 right, 2 centre) as a top-aligned content alignment.
        Public Shared Function TopAlignment(ByVal a As Integer) As ContentAlignment
            Select Case a
                Case VBRUN.AlignmentConstants.vbRightJustify : Return ContentAlignment.TopRight
                Case VBRUN.AlignmentConstants.vbCenter : Return ContentAlignment.TopCenter
                Case Else : Return ContentAlignment.TopLeft
            End Select
        End Function

        Public Shared Function HorizontalAlignment(ByVal a As Integer) As HorizontalAlignment
            Select Case a
                Case VBRUN.AlignmentConstants.vbRightJustify : Return Windows.Forms.HorizontalAlignment.Right
                Case VBRUN.AlignmentConstants.vbCenter : Return Windows.Forms.HorizontalAlignment.Center
                Case Else : Return Windows.Forms.HorizontalAlignment.Left
            End Select
        End Function

        ' VB6 raised no Change or Click for the values a form is designed with: none while the designer builds the form.
        Public Shared Function RaisesEvents(ByVal c As Control) As Boolean
            Dim f As Form = c.FindForm()
            If f Is Nothing Then Return False
            Dim vf As VB6Form = TryCast(f, VB6Form)
            Return vf Is Nothing OrElse Not vf.ObjectIsInitializing
        End Function

        Public Shared Sub SetBold(ByVal c As Control, ByVal bold As Boolean)
            Dim style As FontStyle = If(bold, c.Font.Style Or FontStyle.Bold, c.Font.Style And Not FontStyle.Bold)
            If style <> c.Font.Style Then c.Font = New Font(c.Font, style)
        End Sub
    End Class

End Namespace
