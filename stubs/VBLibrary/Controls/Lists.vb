' Stand-in for the VB6 migration runtime: VB6ListBox, VB6CheckedListBox (VB6 list with check boxes) and VB6ComboBox on the Windows Forms lists.
' The parameterised VB6 properties (List, Selected, ItemData) sit in a base class so that the derived class can offer the get_/set_ methods the code calls.
Imports System.Windows.Forms

Namespace VBLibrary

    ' An entry of a VB6 list: its text and its ItemData number.
    Friend NotInheritable Class VB6ListItem
        Public Text As String
        Public Data As Integer

        Public Sub New(ByVal text As String, ByVal data As Integer)
            Me.Text = text
            Me.Data = data
        End Sub

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Friend NotInheritable Class VB6ListSupport
        Public Shared Function TextAt(ByVal items As IList, ByVal i As Integer) As String
            Dim o As Object = items(i)
            If TypeOf o Is VB6ListItem Then Return DirectCast(o, VB6ListItem).Text
            Return If(o Is Nothing, "", o.ToString())
        End Function

        Public Shared Sub SetTextAt(ByVal items As IList, ByVal i As Integer, ByVal text As String)
            items(i) = New VB6ListItem(text, DataAt(items, i))
        End Sub

        Public Shared Function DataAt(ByVal items As IList, ByVal i As Integer) As Integer
            Dim o As Object = items(i)
            If TypeOf o Is VB6ListItem Then Return DirectCast(o, VB6ListItem).Data
            Return 0
        End Function

        Public Shared Sub SetDataAt(ByVal items As IList, ByVal i As Integer, ByVal data As Integer)
            Dim o As Object = items(i)
            If TypeOf o Is VB6ListItem Then
                DirectCast(o, VB6ListItem).Data = data
            Else
                items(i) = New VB6ListItem(If(o Is Nothing, "", o.ToString()), data)
            End If
        End Sub

        ' AddItem: at the end, at Index, or in order for a sorted list; gives the new position (NewIndex).
        Public Shared Function Add(ByVal items As IList, ByVal sorted As Boolean, ByVal item As Object, ByVal index As Object) As Integer
            Dim entry As New VB6ListItem(If(item Is Nothing OrElse TypeOf item Is DBNull, "", CStr(item)), 0)
            ' An index of -1 is how the migrated code writes an omitted one: the item goes last.
            If Not sorted AndAlso index IsNot Nothing AndAlso Not TypeOf index Is Reflection.Missing AndAlso CInt(index) <> -1 Then
                Dim i As Integer = CInt(index)
                items.Insert(i, entry)
                Return i
            End If
            Return items.Add(entry)
        End Function

        ' The designer's ItemDataValues: text and ItemData pairs separated by \r, spaces written "\ ".
        Public Shared Function ParseItemData(ByVal s As String) As List(Of VB6ListItem)
            Dim result As New List(Of VB6ListItem)
            If String.IsNullOrEmpty(s) Then Return result
            Dim parts As New List(Of String)
            Dim sb As New System.Text.StringBuilder()
            Dim i As Integer = 0
            While i < s.Length
                If s(i) = "\"c AndAlso i + 1 < s.Length Then
                    If s(i + 1) = "r"c Then
                        parts.Add(sb.ToString())
                        sb.Clear()
                    Else
                        sb.Append(s(i + 1))
                    End If
                    i += 2
                Else
                    sb.Append(s(i))
                    i += 1
                End If
            End While
            parts.Add(sb.ToString())
            For k As Integer = 0 To parts.Count - 2 Step 2
                Dim d As Integer = 0
                Integer.TryParse(parts(k + 1), d)
                result.Add(New VB6ListItem(parts(k), d))
            Next
            Return result
        End Function

        ' A VB6 list box shows its own name while empty at design time; the designer kept it as a single entry without ItemData.
        Public Shared Function IsDesignName(ByVal entries As List(Of VB6ListItem)) As Boolean
            Return entries.Count = 1 AndAlso entries(0).Data = 0 AndAlso System.Text.RegularExpressions.Regex.IsMatch(entries(0).Text, "^[A-Za-z_]\w*$")
        End Function
    End Class

    Public Class VB6ListBoxBase
        Inherits ListBox

        Private mNewIndex As Integer = -1
        ' While the list itself changes (Clear, AddItem, RemoveItem) VB6 raised no Click.
        Private mQuiet As Integer

        ' VB6 Click runs when the selection changes, by the user or by code.
        Public Shadows Event Click As EventHandler
        Public Event DblClick As EventHandler

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If mQuiet = 0 AndAlso VB6ControlSupport.RaisesEvents(Me) Then RaiseEvent Click(Me, e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            RaiseEvent DblClick(Me, e)
        End Sub

        Public Property List(ByVal Index As Integer) As String
            Get
                If Index < 0 OrElse Index >= Me.Items.Count Then Return ""
                Return VB6ListSupport.TextAt(Me.Items, Index)
            End Get
            Set(ByVal value As String)
                VB6ListSupport.SetTextAt(Me.Items, Index, value)
            End Set
        End Property

        Public Property Selected(ByVal Index As Integer) As Boolean
            Get
                Return Me.GetSelected(Index)
            End Get
            Set(ByVal value As Boolean)
                If Me.SelectionMode = SelectionMode.None Then Return
                Me.SetSelected(Index, value)
            End Set
        End Property

        Public Property ItemData(ByVal Index As Integer) As Integer
            Get
                Return VB6ListSupport.DataAt(Me.Items, Index)
            End Get
            Set(ByVal value As Integer)
                VB6ListSupport.SetDataAt(Me.Items, Index, value)
            End Set
        End Property

        Public ReadOnly Property ListCount() As Integer
            Get
                Return Me.Items.Count
            End Get
        End Property

        Public Property ListIndex() As Integer
            Get
                Return Me.SelectedIndex
            End Get
            Set(ByVal value As Integer)
                Me.SelectedIndex = value
            End Set
        End Property

        Public ReadOnly Property NewIndex() As Integer
            Get
                Return mNewIndex
            End Get
        End Property

        Public ReadOnly Property SelCount() As Integer
            Get
                Return Me.SelectedIndices.Count
            End Get
        End Property

        ' 0 one item, 1 simple, 2 extended.
        Public Property MultiSelect() As VBRUN.MultiSelectConstants
            Get
                Select Case Me.SelectionMode
                    Case SelectionMode.MultiSimple : Return VBRUN.MultiSelectConstants.vbMultiSelectSimple
                    Case SelectionMode.MultiExtended : Return VBRUN.MultiSelectConstants.vbMultiSelectExtended
                    Case Else : Return VBRUN.MultiSelectConstants.vbMultiSelectNone
                End Select
            End Get
            Set(ByVal value As VBRUN.MultiSelectConstants)
                Select Case value
                    Case VBRUN.MultiSelectConstants.vbMultiSelectSimple : Me.SelectionMode = SelectionMode.MultiSimple
                    Case VBRUN.MultiSelectConstants.vbMultiSelectExtended : Me.SelectionMode = SelectionMode.MultiExtended
                    Case Else : Me.SelectionMode = SelectionMode.One
                End Select
            End Set
        End Property

        Public Sub AddItem(ByVal Item As Object, Optional ByVal Index As Object = Nothing)
            mQuiet += 1
            Try
                mNewIndex = VB6ListSupport.Add(Me.Items, Me.Sorted, Item, Index)
            Finally
                mQuiet -= 1
            End Try
        End Sub

        Public Sub RemoveItem(ByVal Index As Integer)
            mQuiet += 1
            Try
                Me.Items.RemoveAt(Index)
            Finally
                mQuiet -= 1
            End Try
        End Sub

        Public Sub Clear()
            mQuiet += 1
            Try
                Me.Items.Clear()
                mNewIndex = -1
            Finally
                mQuiet -= 1
            End Try
        End Sub

        Public WriteOnly Property ItemDataValues() As String
            Set(ByVal value As String)
                Dim entries As List(Of VB6ListItem) = VB6ListSupport.ParseItemData(value)
                If VB6ListSupport.IsDesignName(entries) Then Return
                For Each e As VB6ListItem In entries
                    Me.Items.Add(e)
                Next
            End Set
        End Property

        ''' <summary>
        ''' This class only stores Appearance and draws nothing from it, unlike VB6, where 0 draws
        ''' the list box flat and 1 three-dimensional.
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

    Public Class VB6ListBox
        Inherits VB6ListBoxBase

        Public Shadows Function get_List(ByVal Index As Integer) As String
            Return Me.List(Index)
        End Function

        Public Shadows Function get_Selected(ByVal Index As Integer) As Boolean
            Return Me.Selected(Index)
        End Function

        Public Shadows Sub set_Selected(ByVal Index As Integer, ByVal Value As Boolean)
            Me.Selected(Index) = Value
        End Sub

        Public Shadows Function get_ItemData(ByVal Index As Integer) As Integer
            Return Me.ItemData(Index)
        End Function

        Public Shadows Sub set_ItemData(ByVal Index As Integer, ByVal Value As Integer)
            Me.ItemData(Index) = Value
        End Sub
    End Class

    ' A VB6 list box with Style = check boxes: Selected(i) is the check of item i.
    Public Class VB6CheckedListBoxBase
        Inherits CheckedListBox

        Private mNewIndex As Integer = -1
        ' While the list itself changes (Clear, AddItem, RemoveItem) VB6 raised no Click.
        Private mQuiet As Integer
        Private mPendingIndex As Integer = -1
        Private mPendingValue As Boolean
        Private mByCode As Boolean
        Private mUserCheck As Boolean

        ' VB6 Click runs when the selection changes or the user ticks an item; ItemCheck(Item) runs after an item's check changes.
        Public Shadows Event Click As EventHandler
        Public Shadows Event ItemCheck(ByRef Item As Short)

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            mUserCheck = False
            If mQuiet = 0 AndAlso VB6ControlSupport.RaisesEvents(Me) Then RaiseEvent Click(Me, e)
        End Sub

        Protected Overrides Sub OnItemCheck(ByVal ice As ItemCheckEventArgs)
            MyBase.OnItemCheck(ice)
            If ice.NewValue = ice.CurrentValue Then Return
            mPendingIndex = ice.Index
            mPendingValue = (ice.NewValue <> CheckState.Unchecked)
            Try
                Dim item As Short = CShort(ice.Index)
                RaiseEvent ItemCheck(item)
            Finally
                mPendingIndex = -1
            End Try
            If Not mByCode Then mUserCheck = True
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            RaiseUserClick()
        End Sub

        Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
            MyBase.OnKeyUp(e)
            RaiseUserClick()
        End Sub

        Private Sub RaiseUserClick()
            If Not mUserCheck Then Return
            mUserCheck = False
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub

        Public Property List(ByVal Index As Integer) As String
            Get
                If Index < 0 OrElse Index >= Me.Items.Count Then Return ""
                Return VB6ListSupport.TextAt(Me.Items, Index)
            End Get
            Set(ByVal value As String)
                Dim checkedNow As Boolean = Me.GetItemChecked(Index)
                VB6ListSupport.SetTextAt(Me.Items, Index, value)
                Me.SetItemChecked(Index, checkedNow)
            End Set
        End Property

        Public Property Selected(ByVal Index As Integer) As Boolean
            Get
                If Index = mPendingIndex Then Return mPendingValue
                Return Me.GetItemChecked(Index)
            End Get
            Set(ByVal value As Boolean)
                mByCode = True
                Try
                    Me.SetItemChecked(Index, value)
                Finally
                    mByCode = False
                End Try
            End Set
        End Property

        Public Property ItemData(ByVal Index As Integer) As Integer
            Get
                Return VB6ListSupport.DataAt(Me.Items, Index)
            End Get
            Set(ByVal value As Integer)
                Dim checkedNow As Boolean = Me.GetItemChecked(Index)
                VB6ListSupport.SetDataAt(Me.Items, Index, value)
                Me.SetItemChecked(Index, checkedNow)
            End Set
        End Property

        Public ReadOnly Property ListCount() As Integer
            Get
                Return Me.Items.Count
            End Get
        End Property

        Public Property ListIndex() As Integer
            Get
                Return Me.SelectedIndex
            End Get
            Set(ByVal value As Integer)
                Me.SelectedIndex = value
            End Set
        End Property

        Public ReadOnly Property NewIndex() As Integer
            Get
                Return mNewIndex
            End Get
        End Property

        ' The number of ticked items.
        Public ReadOnly Property SelCount() As Integer
            Get
                Dim n As Integer = Me.CheckedIndices.Count
                If mPendingIndex >= 0 AndAlso mPendingValue <> Me.GetItemChecked(mPendingIndex) Then n += If(mPendingValue, 1, -1)
                Return n
            End Get
        End Property

        Public Sub AddItem(ByVal Item As Object, Optional ByVal Index As Object = Nothing)
            mQuiet += 1
            Try
                mNewIndex = VB6ListSupport.Add(Me.Items, Me.Sorted, Item, Index)
            Finally
                mQuiet -= 1
            End Try
        End Sub

        Public Sub RemoveItem(ByVal Index As Integer)
            mQuiet += 1
            Try
                Me.Items.RemoveAt(Index)
            Finally
                mQuiet -= 1
            End Try
        End Sub

        Public Sub Clear()
            mQuiet += 1
            Try
                Me.Items.Clear()
                mNewIndex = -1
            Finally
                mQuiet -= 1
            End Try
        End Sub

        Public WriteOnly Property ItemDataValues() As String
            Set(ByVal value As String)
                Dim entries As List(Of VB6ListItem) = VB6ListSupport.ParseItemData(value)
                If VB6ListSupport.IsDesignName(entries) Then Return
                For Each e As VB6ListItem In entries
                    Me.Items.Add(e)
                Next
            End Set
        End Property

        ''' <summary>
        ''' This class only stores Appearance and draws nothing from it, unlike VB6, where 0 draws
        ''' the list flat and 1 three-dimensional.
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

    Public Class VB6CheckedListBox
        Inherits VB6CheckedListBoxBase

        Public Shadows Function get_List(ByVal Index As Integer) As String
            Return Me.List(Index)
        End Function

        Public Shadows Function get_Selected(ByVal Index As Integer) As Boolean
            Return Me.Selected(Index)
        End Function

        Public Shadows Sub set_Selected(ByVal Index As Integer, ByVal Value As Boolean)
            Me.Selected(Index) = Value
        End Sub

        Public Shadows Function get_ItemData(ByVal Index As Integer) As Integer
            Return Me.ItemData(Index)
        End Function

        Public Shadows Sub set_ItemData(ByVal Index As Integer, ByVal Value As Integer)
            Me.ItemData(Index) = Value
        End Sub
    End Class

    Public Class VB6ComboBoxBase
        Inherits ComboBox

        Private mNewIndex As Integer = -1
        ' While the list itself changes (Clear, AddItem, RemoveItem) VB6 raised no Click.
        Private mQuiet As Integer

        ' VB6 Click runs when an item is chosen (by the user or ListIndex); Change when the user edits the text.
        Public Shadows Event Click As EventHandler
        Public Event Change As EventHandler
        Public Shadows Event KeyPress(ByRef KeyAscii As Short)
        Public Shadows Event KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If mQuiet = 0 AndAlso VB6ControlSupport.RaisesEvents(Me) Then RaiseEvent Click(Me, e)
        End Sub

        ''' <summary>
        ''' Change is raised only from TextUpdate, so it follows user edits and not a Text value set
        ''' by code, unlike VB6, where setting Text in code on a drop-down or simple combo also
        ''' raises Change.
        ''' </summary>
        Protected Overrides Sub OnTextUpdate(ByVal e As EventArgs)
            MyBase.OnTextUpdate(e)
            RaiseEvent Change(Me, e)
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

        Public Property List(ByVal Index As Integer) As String
            Get
                If Index < 0 OrElse Index >= Me.Items.Count Then Return ""
                Return VB6ListSupport.TextAt(Me.Items, Index)
            End Get
            Set(ByVal value As String)
                VB6ListSupport.SetTextAt(Me.Items, Index, value)
            End Set
        End Property

        Public Property ItemData(ByVal Index As Integer) As Integer
            Get
                Return VB6ListSupport.DataAt(Me.Items, Index)
            End Get
            Set(ByVal value As Integer)
                Dim sel As Integer = Me.SelectedIndex
                VB6ListSupport.SetDataAt(Me.Items, Index, value)
                If Me.SelectedIndex <> sel Then Me.SelectedIndex = sel
            End Set
        End Property

        Public ReadOnly Property ListCount() As Integer
            Get
                Return Me.Items.Count
            End Get
        End Property

        Public Property ListIndex() As Integer
            Get
                Return Me.SelectedIndex
            End Get
            Set(ByVal value As Integer)
                Me.SelectedIndex = value
            End Set
        End Property

        Public ReadOnly Property NewIndex() As Integer
            Get
                Return mNewIndex
            End Get
        End Property

        ' 0 drop-down combo, 1 simple combo, 2 drop-down list.
        Public Property Style() As VBRUN.ComboBoxConstants
            Get
                Select Case Me.DropDownStyle
                    Case ComboBoxStyle.Simple : Return VBRUN.ComboBoxConstants.vbComboSimple
                    Case ComboBoxStyle.DropDownList : Return VBRUN.ComboBoxConstants.vbComboDropdownList
                    Case Else : Return VBRUN.ComboBoxConstants.vbComboDropdown
                End Select
            End Get
            Set(ByVal value As VBRUN.ComboBoxConstants)
                Select Case value
                    Case VBRUN.ComboBoxConstants.vbComboSimple : Me.DropDownStyle = ComboBoxStyle.Simple
                    Case VBRUN.ComboBoxConstants.vbComboDropdownList : Me.DropDownStyle = ComboBoxStyle.DropDownList
                    Case Else : Me.DropDownStyle = ComboBoxStyle.DropDown
                End Select
            End Set
        End Property

        Public Sub AddItem(ByVal Item As Object, Optional ByVal Index As Object = Nothing)
            mQuiet += 1
            Try
                mNewIndex = VB6ListSupport.Add(Me.Items, Me.Sorted, Item, Index)
            Finally
                mQuiet -= 1
            End Try
        End Sub

        Public Sub RemoveItem(ByVal Index As Integer)
            mQuiet += 1
            Try
                Me.Items.RemoveAt(Index)
            Finally
                mQuiet -= 1
            End Try
        End Sub

        Public Sub Clear()
            mQuiet += 1
            Try
                Me.Items.Clear()
                mNewIndex = -1
            Finally
                mQuiet -= 1
            End Try
        End Sub

        Public WriteOnly Property ItemDataValues() As String
            Set(ByVal value As String)
                For Each e As VB6ListItem In VB6ListSupport.ParseItemData(value)
                    Me.Items.Add(e)
                Next
            End Set
        End Property

        ''' <summary>
        ''' This class only stores Appearance and draws nothing from it, unlike VB6, where 0 draws
        ''' the combo box flat and 1 three-dimensional.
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

    Public Class VB6ComboBox
        Inherits VB6ComboBoxBase

        Public Shadows Function get_List(ByVal Index As Integer) As String
            Return Me.List(Index)
        End Function

        Public Shadows Function get_ItemData(ByVal Index As Integer) As Integer
            Return Me.ItemData(Index)
        End Function

        Public Shadows Sub set_ItemData(ByVal Index As Integer, ByVal Value As Integer)
            Me.ItemData(Index) = Value
        End Sub
    End Class

End Namespace
