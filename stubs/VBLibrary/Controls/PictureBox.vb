' Stand-in for the VB6 migration runtime: VB6PictureBox on a Windows Forms PictureBox that also holds other controls.
Imports System.Drawing
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6PictureBox
        Inherits PictureBox

        Private mAlign As VBRUN.AlignConstants

        ' The migrated designers put the VB6 Picture of a picture box into BackgroundImage (a grid's
        ' tick is compared with picOk.Picture), so that is the picture when none was set in code.
        Public Property Picture() As Image
            Get
                ' never Nothing, as VB6's: an empty picture when there is none (f77ESOS2299Deslig's picOk)
                If Me.Image Is Nothing AndAlso Me.BackgroundImage Is Nothing Then Me.Image = New Bitmap(1, 1)
                Return If(Me.Image, Me.BackgroundImage)
            End Get
            Set(ByVal value As Image)
                Me.Image = value
            End Set
        End Property

        Public Property AutoRedraw() As Boolean

        Public Property Appearance() As VB6AppearanceConstants

        Public Property AutoScaleMode() As AutoScaleMode

        Public Property ScaleMode() As VBRUN.ScaleModeConstants = VBRUN.ScaleModeConstants.vbTwips

        ' VB6 Align: the picture box sticks to an edge of its form (0 none, 1 top, 2 bottom, 3 left, 4 right).
        Public Property Align() As VBRUN.AlignConstants
            Get
                Return mAlign
            End Get
            Set(ByVal value As VBRUN.AlignConstants)
                mAlign = value
                Me.Dock = VB6UserControl.AlignToDock(value)
            End Set
        End Property

        ' The inner size in ScaleMode units (twips, pixels with vbPixels); setting it makes a user scale (vbUser).
        Private mScaleWidth As Single
        Private mScaleHeight As Single

        Public Property ScaleWidth() As Single
            Get
                Select Case ScaleMode
                    Case VBRUN.ScaleModeConstants.vbPixels : Return Me.ClientSize.Width
                    Case VBRUN.ScaleModeConstants.vbUser : If mScaleWidth <> 0 Then Return mScaleWidth
                End Select
                Return VB6Twips.ToTwips(Me.ClientSize.Width)
            End Get
            Set(ByVal value As Single)
                mScaleWidth = value
                ScaleMode = VBRUN.ScaleModeConstants.vbUser
            End Set
        End Property

        Public Property ScaleHeight() As Single
            Get
                Select Case ScaleMode
                    Case VBRUN.ScaleModeConstants.vbPixels : Return Me.ClientSize.Height
                    Case VBRUN.ScaleModeConstants.vbUser : If mScaleHeight <> 0 Then Return mScaleHeight
                End Select
                Return VB6Twips.ToTwips(Me.ClientSize.Height)
            End Get
            Set(ByVal value As Single)
                mScaleHeight = value
                ScaleMode = VBRUN.ScaleModeConstants.vbUser
            End Set
        End Property

        Public Sub BeginInit()
            CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        End Sub

        Public Sub EndInit()
            CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        End Sub

        Public ReadOnly Property hWnd() As Integer
            Get
                Return Me.Handle.ToInt32()
            End Get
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

End Namespace
