' Stand-in for the VB6 migration runtime: VB6Label and VB6Frame on Windows Forms Label and GroupBox.
Imports System.Drawing
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6Label
        Inherits Label

        Private mBackStyle As VB6BackStyleConstants = VB6BackStyleConstants.Opaque
        Private mAlignment As VBRUN.AlignmentConstants
        Private mOpaqueColor As Color

        Public Property Caption() As String
            Get
                Return Me.Text
            End Get
            Set(ByVal value As String)
                Me.Text = value
            End Set
        End Property

        ' 0 transparent (the container shows through), 1 opaque.
        Public Property BackStyle() As VB6BackStyleConstants
            Get
                Return mBackStyle
            End Get
            Set(ByVal value As VB6BackStyleConstants)
                If value = mBackStyle Then Return
                If value = VB6BackStyleConstants.vbTransparent Then
                    mOpaqueColor = Me.BackColor
                    mBackStyle = value
                    Me.BackColor = Color.Transparent
                Else
                    mBackStyle = value
                    If Not mOpaqueColor.IsEmpty Then Me.BackColor = mOpaqueColor
                End If
            End Set
        End Property

        ''' <summary>
        ''' This class only stores Appearance and draws nothing from it, unlike VB6, where 0 draws
        ''' the label flat and 1 three-dimensional.
        ''' </summary>
        Public Property Appearance() As VB6AppearanceConstants

        ' 0 left, 1 right, 2 centre.
        Public Property Alignment() As VBRUN.AlignmentConstants
            Get
                Return mAlignment
            End Get
            Set(ByVal value As VBRUN.AlignmentConstants)
                mAlignment = value
                Me.TextAlign = VB6ControlSupport.TopAlignment(value)
            End Set
        End Property

        ' VB6 geometry in twips; Move(left, top, width, height) sets them together.
        Public Shadows Property Left() As Integer
            Get
                Return VB6Twips.ToTwips(MyBase.Left)
            End Get
            Set(ByVal value As Integer)
                MyBase.Left = VB6Twips.ToPixels(value)
            End Set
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

        Public Sub Move(ByVal Left As Single, Optional ByVal Top As Object = Nothing, Optional ByVal Width As Object = Nothing, Optional ByVal Height As Object = Nothing)
            VB6ControlSupport.Move(Me, Left, Top, Width, Height)
        End Sub

        ' VB6 Container: the control (frame, picture, form) that holds this one.
        Public Shadows Property Container() As Control
            Get
                Return Me.Parent
            End Get
            Set(ByVal value As Control)
                VB6ControlSupport.SetContainer(Me, value)
            End Set
        End Property

        Public Sub SetFocus()
            Me.Focus()
        End Sub

        Public Sub ZOrder(Optional ByVal Position As Integer = 0)
            If Position = 0 Then Me.BringToFront() Else Me.SendToBack()
        End Sub

    End Class

    Public Class VB6Frame
        Inherits GroupBox

        Public Property Caption() As String
            Get
                Return Me.Text
            End Get
            Set(ByVal value As String)
                Me.Text = value
            End Set
        End Property

        ''' <summary>
        ''' This class only stores Appearance and draws nothing from it, unlike VB6, where 0 draws
        ''' the frame flat and 1 three-dimensional.
        ''' </summary>
        Public Property Appearance() As VB6AppearanceConstants

        ' VB6 geometry in twips; Move(left, top, width, height) sets them together.
        Public Shadows Property Left() As Integer
            Get
                Return VB6Twips.ToTwips(MyBase.Left)
            End Get
            Set(ByVal value As Integer)
                MyBase.Left = VB6Twips.ToPixels(value)
            End Set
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

        Public Sub Move(ByVal Left As Single, Optional ByVal Top As Object = Nothing, Optional ByVal Width As Object = Nothing, Optional ByVal Height As Object = Nothing)
            VB6ControlSupport.Move(Me, Left, Top, Width, Height)
        End Sub

        ' VB6 Container: the control (frame, picture, form) that holds this one.
        Public Shadows Property Container() As Control
            Get
                Return Me.Parent
            End Get
            Set(ByVal value As Control)
                VB6ControlSupport.SetContainer(Me, value)
            End Set
        End Property

        Public Sub SetFocus()
            Me.Focus()
        End Sub

        Public Sub ZOrder(Optional ByVal Position As Integer = 0)
            If Position = 0 Then Me.BringToFront() Else Me.SendToBack()
        End Sub

    End Class

End Namespace
