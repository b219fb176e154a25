' Stand-in for the VB6 migration runtime: VB6TextBox and VB6MaskEdBox on Windows Forms TextBox and MaskedTextBox.
Imports System.Drawing
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6TextBox
        Inherits TextBox

        Private mAlignment As VBRUN.AlignmentConstants

        ' VB6 Change runs whenever the text changes.
        Public Event Change As EventHandler
        Public Shadows Event KeyPress(ByRef KeyAscii As Short)
        Public Shadows Event KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Public Event DblClick As EventHandler

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            If VB6ControlSupport.RaisesEvents(Me) Then RaiseEvent Change(Me, e)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            ' The VB6 event comes first: KeyCode = 0 keeps the key from the control.
            Dim keyCode As Short = CShort(e.KeyCode And Keys.KeyCode)
            Dim shift As Short = VB6KeyArgs.ShiftOf(e)
            RaiseEvent KeyDown(keyCode, shift)
            If keyCode = 0 Then
                e.Handled = True
                e.SuppressKeyPress = True
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            ' The VB6 event comes first: a changed KeyAscii is the character the control gets, 0 none.
            Dim keyAscii As Short = CShort(AscW(e.KeyChar))
            RaiseEvent KeyPress(keyAscii)
            VB6KeyArgs.Apply(e, keyAscii)
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            RaiseEvent DblClick(Me, e)
        End Sub

        Public Property SelStart() As Integer
            Get
                Return Me.SelectionStart
            End Get
            Set(ByVal value As Integer)
                Me.SelectionStart = Math.Max(0, Math.Min(value, Me.TextLength))
            End Set
        End Property

        Public Property SelLength() As Integer
            Get
                Return Me.SelectionLength
            End Get
            Set(ByVal value As Integer)
                Me.SelectionLength = Math.Max(0, value)
            End Set
        End Property

        Public Property SelText() As String
            Get
                Return Me.SelectedText
            End Get
            Set(ByVal value As String)
                Me.SelectedText = value
            End Set
        End Property

        Public Property FontBold() As Boolean
            Get
                Return Me.Font.Bold
            End Get
            Set(ByVal value As Boolean)
                VB6ControlSupport.SetBold(Me, value)
            End Set
        End Property

        ''' <summary>
        ''' Appearance is only stored and never changes how the border is drawn, whereas in VB6 it
        ''' chooses between a flat and a 3-D look for the box.
        ''' </summary>
        Public Property Appearance() As VB6AppearanceConstants

        ' VB6 Locked: the text can't be edited; the box keeps its colour.
        Public Property Locked() As Boolean
            Get
                Return Me.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                Dim back As Color = Me.BackColor
                Me.ReadOnly = value
                Me.BackColor = back
            End Set
        End Property

        ' 0 left, 1 right, 2 centre.
        Public Property Alignment() As VBRUN.AlignmentConstants
            Get
                Return mAlignment
            End Get
            Set(ByVal value As VBRUN.AlignmentConstants)
                mAlignment = value
                Me.TextAlign = VB6ControlSupport.HorizontalAlignment(value)
            End Set
        End Property

        ' The designer's name for VB6 PasswordChar ("" for none).
        Public Property PasswordChar_() As String
            Get
                Return If(Me.PasswordChar = ChrW(0), "", CStr(Me.PasswordChar))
            End Get
            Set(ByVal value As String)
                Me.PasswordChar = If(String.IsNullOrEmpty(value), ChrW(0), value(0))
            End Set
        End Property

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

    Public Class VB6MaskEdBox
        Inherits MaskedTextBox

        Private mFormat As String = ""

        ' VB6 Change runs whenever the text changes.
        Public Event Change As EventHandler
        Public Shadows Event KeyPress(ByRef KeyAscii As Short)
        Public Shadows Event KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Public Event DblClick As EventHandler

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            If VB6ControlSupport.RaisesEvents(Me) Then RaiseEvent Change(Me, e)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            ' The VB6 event comes first: KeyCode = 0 keeps the key from the control.
            Dim keyCode As Short = CShort(e.KeyCode And Keys.KeyCode)
            Dim shift As Short = VB6KeyArgs.ShiftOf(e)
            RaiseEvent KeyDown(keyCode, shift)
            If keyCode = 0 Then
                e.Handled = True
                e.SuppressKeyPress = True
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            ' The VB6 event comes first: a changed KeyAscii is the character the control gets, 0 none.
            Dim keyAscii As Short = CShort(AscW(e.KeyChar))
            RaiseEvent KeyPress(keyAscii)
            VB6KeyArgs.Apply(e, keyAscii)
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            RaiseEvent DblClick(Me, e)
        End Sub

        Public Property SelStart() As Integer
            Get
                Return Me.SelectionStart
            End Get
            Set(ByVal value As Integer)
                Me.SelectionStart = Math.Max(0, Math.Min(value, Me.TextLength))
            End Set
        End Property

        Public Property SelLength() As Integer
            Get
                Return Me.SelectionLength
            End Get
            Set(ByVal value As Integer)
                Me.SelectionLength = Math.Max(0, value)
            End Set
        End Property

        Public Property SelText() As String
            Get
                Return Me.SelectedText
            End Get
            Set(ByVal value As String)
                Me.SelectedText = value
            End Set
        End Property

        Public Property FontBold() As Boolean
            Get
                Return Me.Font.Bold
            End Get
            Set(ByVal value As Boolean)
                VB6ControlSupport.SetBold(Me, value)
            End Set
        End Property

        ''' <summary>
        ''' As in VB6TextBox, Appearance is only stored here and the border looks the same whatever
        ''' its value, unlike VB6, where it picks a flat or a 3-D look.
        ''' </summary>
        Public Property Appearance() As VB6AppearanceConstants

        ' The format the text is shown with (VB6 Format), used by FormattedText.
        Public Property Format() As String
            Get
                Return mFormat
            End Get
            Set(ByVal value As String)
                mFormat = If(value, "")
            End Set
        End Property

        ''' <summary>
        ''' ClipMode is only stored: copying and cutting behave the same whatever its value, whereas
        ''' in the VB6 MaskEdBox it decides whether the mask's literal characters go to the
        ''' clipboard with the typed ones.
        ''' </summary>
        Public Property ClipMode() As Integer

        ' VB6 raises Change on every assignment of Text, also of the text it holds (code reloads lists so).
        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                Dim antes As String = MyBase.Text
                MyBase.Text = value
                If MyBase.Text = antes AndAlso VB6ControlSupport.RaisesEvents(Me) Then RaiseEvent Change(Me, EventArgs.Empty)
            End Set
        End Property

        ' Setting the mask the box already has keeps its text, as in VB6 (Mono's MaskedTextBox clears it);
        ' a new mask keeps the TextMaskFormat, as WinForms does (Mono's resets it to IncludeLiterals).
        Public Shadows Property Mask() As String
            Get
                Return MyBase.Mask
            End Get
            Set(ByVal value As String)
                If value = MyBase.Mask Then Exit Property
                Dim formato As MaskFormat = Me.TextMaskFormat
                MyBase.Mask = value
                Me.TextMaskFormat = formato
            End Set
        End Property

        ' With AutoTab the focus goes on to the next control once the mask is full.
        Public Property AutoTab() As Boolean

        ' The characters typed, without the mask's literals and unfilled positions.
        Public Property ClipText() As String
            Get
                If String.IsNullOrEmpty(Me.Mask) Then Return Me.Text
                Dim p As System.ComponentModel.MaskedTextProvider = Me.MaskedTextProvider
                If p Is Nothing Then Return Me.Text
                Dim sb As New System.Text.StringBuilder()
                For i As Integer = 0 To p.Length - 1
                    If p.IsEditPosition(i) AndAlso p.IsAvailablePosition(i) = False Then sb.Append(p(i))
                Next
                Return sb.ToString()
            End Get
            Set(ByVal value As String)
                If String.IsNullOrEmpty(Me.Mask) Then
                    Me.Text = value
                Else
                    Dim saved As MaskFormat = Me.TextMaskFormat
                    Me.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
                    Me.Text = value
                    Me.TextMaskFormat = saved
                End If
            End Set
        End Property

        ' The text as shown without the focus: with the Format applied, or with literals and no prompts.
        Public ReadOnly Property FormattedText() As String
            Get
                Dim shown As String
                If String.IsNullOrEmpty(Me.Mask) OrElse Me.MaskedTextProvider Is Nothing Then
                    shown = Me.Text
                Else
                    shown = Me.MaskedTextProvider.ToString(False, True)
                End If
                If mFormat <> "" AndAlso ClipText <> "" Then Return VB6Methods.Format6(shown, mFormat)
                Return shown
            End Get
        End Property

        Public Sub New()
            MyBase.New()
            AddHandler MyBase.TextChanged, AddressOf CheckAutoTab
        End Sub

        Private Sub CheckAutoTab(ByVal sender As Object, ByVal e As EventArgs)
            If AutoTab AndAlso Me.Focused AndAlso Me.MaskFull AndAlso Me.FindForm() IsNot Nothing Then
                Me.FindForm().SelectNextControl(Me, True, True, True, True)
            End If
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
