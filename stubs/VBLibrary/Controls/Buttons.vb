' Stand-in for the VB6 migration runtime: VB6CommandButton, VB6OptionButton and VB6CheckBox on Windows Forms buttons.
Imports System.Drawing
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6CommandButton
        Inherits Button

        Private mPicture As Image
        Private mDisabledPicture As Image
        Private mStyle As VBRUN.ButtonConstants

        Public Property Caption() As String
            Get
                Return Me.Text
            End Get
            Set(ByVal value As String)
                Me.Text = value
            End Set
        End Property

        ' Picture and DisabledPicture: the image shown while enabled or disabled.
        Public Property Picture() As Image
            Get
                Return mPicture
            End Get
            Set(ByVal value As Image)
                mPicture = value
                ShowPicture()
            End Set
        End Property

        Public Property DisabledPicture() As Image
            Get
                Return mDisabledPicture
            End Get
            Set(ByVal value As Image)
                mDisabledPicture = value
                ShowPicture()
            End Set
        End Property

        Public Property Style() As VBRUN.ButtonConstants
            Get
                Return mStyle
            End Get
            Set(ByVal value As VBRUN.ButtonConstants)
                mStyle = value
                ShowPicture()
            End Set
        End Property

        ''' <summary>
        ''' Appearance is only stored. In VB6, 0 draws the button flat and 1 in 3D, but nothing here
        ''' reads the value or changes how the button is drawn.
        ''' </summary>
        Public Property Appearance() As VB6AppearanceConstants

        ' VB6 Value = True presses the button (its Click runs).
        Public Property Value() As Boolean
            Get
                Return False
            End Get
            Set(ByVal value As Boolean)
                If value Then Me.PerformClick()
            End Set
        End Property

        ' A graphical VB6 button shows its picture above the caption.
        Private Sub ShowPicture()
            If Not Me.Enabled AndAlso mDisabledPicture IsNot Nothing Then
                Me.Image = mDisabledPicture
            Else
                Me.Image = mPicture
            End If
            If mStyle = VBRUN.ButtonConstants.vbButtonGraphical AndAlso Me.Image IsNot Nothing AndAlso Me.Text <> "" Then
                Me.TextImageRelation = TextImageRelation.ImageAboveText
            End If
        End Sub

        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
            MyBase.OnEnabledChanged(e)
            ShowPicture()
        End Sub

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

    Public Class VB6OptionButton
        Inherits RadioButton

        ' VB6 Click runs when the option becomes selected, by the user or by code (Value = True).
        Public Shadows Event Click As EventHandler
        Public Event DblClick As EventHandler

        Public Property Value() As Boolean
            Get
                Return Me.Checked
            End Get
            Set(ByVal value As Boolean)
                Me.Checked = value
            End Set
        End Property

        Public Property Caption() As String
            Get
                Return Me.Text
            End Get
            Set(ByVal value As String)
                Me.Text = value
            End Set
        End Property

        ''' <summary>
        ''' As on the command button, Appearance is only kept, and the option button's look does not
        ''' follow it as it does in VB6.
        ''' </summary>
        Public Property Appearance() As VB6AppearanceConstants

        Protected Overrides Sub OnCheckedChanged(ByVal e As EventArgs)
            MyBase.OnCheckedChanged(e)
            If Me.Checked AndAlso VB6ControlSupport.RaisesEvents(Me) Then RaiseEvent Click(Me, e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            RaiseEvent DblClick(Me, e)
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            RaiseEvent DblClick(Me, e)
        End Sub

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

    Public Class VB6CheckBox
        Inherits CheckBox

        ' VB6 Click runs when the value changes, by the user or by code.
        Public Shadows Event Click As EventHandler

        ' 0 unchecked, 1 checked, 2 grayed.
        Public Property Value() As VBRUN.CheckBoxConstants
            Get
                Return CType(CInt(Me.CheckState), VBRUN.CheckBoxConstants)
            End Get
            Set(ByVal value As VBRUN.CheckBoxConstants)
                Select Case value
                    Case VBRUN.CheckBoxConstants.vbUnchecked : Me.CheckState = CheckState.Unchecked
                    Case VBRUN.CheckBoxConstants.vbGrayed : Me.CheckState = CheckState.Indeterminate
                    ' Any value other than 0 and 2 checks the box, where VB6 raises a run-time
                    ' error for a Value outside 0 to 2.
                    Case Else : Me.CheckState = CheckState.Checked
                End Select
            End Set
        End Property

        Public Property Caption() As String
            Get
                Return Me.Text
            End Get
            Set(ByVal value As String)
                Me.Text = value
            End Set
        End Property

        ''' <summary>
        ''' Appearance is only kept here, and the check box is drawn the same whether it holds 0
        ''' (flat) or 1 (3D), unlike VB6.
        ''' </summary>
        Public Property Appearance() As VB6AppearanceConstants

        Protected Overrides Sub OnCheckStateChanged(ByVal e As EventArgs)
            MyBase.OnCheckStateChanged(e)
            If VB6ControlSupport.RaisesEvents(Me) Then RaiseEvent Click(Me, e)
        End Sub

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
