' Stand-in for the VB6 migration runtime: VB6StatusBar and VB6Toolbar over StatusStrip/ToolStrip, with VB6Button.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace VBLibrary

    ' The designer keeps a VB6 panel's or button's properties in its Tag: "Name" & CR & "Value" & LF, repeated.
    Friend NotInheritable Class VB6TagProps
        Public Shared Function Value(ByVal tag As Object, ByVal name As String) As String
            Dim s As String = TryCast(tag, String)
            If s Is Nothing Then Return ""
            For Each pair As String In s.Split(ChrW(10))
                Dim p As Integer = pair.IndexOf(ChrW(13))
                If p > 0 AndAlso String.Equals(pair.Substring(0, p), name, StringComparison.OrdinalIgnoreCase) Then
                    Return pair.Substring(p + 1)
                End If
            Next
            Return ""
        End Function
    End Class

    ' A toolbar button as VB6 passed it to ButtonClick (and the maker's toolbar to its Clicado event).
    Public Class VB6Button
        Private mItem As ToolStripItem
        Private mKey As String = ""
        Private mIndex As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal key As String)
            mKey = If(key, "")
        End Sub

        Public Sub New(ByVal item As ToolStripItem, ByVal index As Integer)
            mItem = item
            mIndex = index
            If item IsNot Nothing Then mKey = VB6TagProps.Value(item.Tag, "Key")
        End Sub

        Public Property Key() As String
            Get
                Return mKey
            End Get
            Set(ByVal value As String)
                mKey = If(value, "")
            End Set
        End Property

        ' 1-based position on its toolbar.
        Public Property Index() As Integer
            Get
                Return mIndex
            End Get
            Set(ByVal value As Integer)
                mIndex = value
            End Set
        End Property

        Private mEnabled As Boolean = True
        Public Property Enabled() As Boolean
            Get
                If mItem IsNot Nothing Then Return mItem.Enabled
                Return mEnabled
            End Get
            Set(ByVal value As Boolean)
                mEnabled = value
                If mItem IsNot Nothing Then mItem.Enabled = value
            End Set
        End Property

        Private mVisible As Boolean = True
        Public Property Visible() As Boolean
            Get
                If mItem IsNot Nothing Then Return mItem.Available
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                If mItem IsNot Nothing Then mItem.Available = value
            End Set
        End Property

        Private mCaption As String = ""
        Public Property Caption() As String
            Get
                If mItem IsNot Nothing Then Return mItem.Text
                Return mCaption
            End Get
            Set(ByVal value As String)
                mCaption = value
                If mItem IsNot Nothing Then mItem.Text = value
            End Set
        End Property

        Public ReadOnly Property Item() As ToolStripItem
            Get
                Return mItem
            End Get
        End Property
    End Class

    ' Items of a strip, reached by 1-based index or by the Key in their Tag.
    Public MustInherit Class VB6StripItems
        Protected ReadOnly Owner As VB6ControlWrapper

        Protected Sub New(ByVal owner As VB6ControlWrapper)
            Me.Owner = owner
        End Sub

        Protected MustOverride ReadOnly Property Strip() As ToolStrip

        Public ReadOnly Property Count() As Integer
            Get
                If Strip Is Nothing Then Return 0
                Return Strip.Items.Count
            End Get
        End Property

        Protected Function Find(ByVal index As Object) As Integer
            If Strip Is Nothing Then Throw New ArgumentException("Invalid key or index")
            If TypeOf index Is String AndAlso Not IsNumeric(index) Then
                Dim key As String = CStr(index)
                For i As Integer = 0 To Strip.Items.Count - 1
                    If String.Equals(VB6TagProps.Value(Strip.Items(i).Tag, "Key"), key, StringComparison.OrdinalIgnoreCase) Then Return i
                Next
                Throw New ArgumentException("Element not found: " & key)
            End If
            Dim n As Integer = CInt(index)
            If n < 1 OrElse n > Strip.Items.Count Then Throw New ArgumentOutOfRangeException("Index", "Index out of bounds")
            Return n - 1
        End Function
    End Class

    Public Class VB6StatusBarPanels
        Inherits VB6StripItems

        Friend Sub New(ByVal owner As VB6StatusBar)
            MyBase.New(owner)
        End Sub

        Protected Overrides ReadOnly Property Strip() As ToolStrip
            Get
                Return CType(Owner, VB6StatusBar).StatusStrip
            End Get
        End Property

        ''' <summary>
        ''' Unlike VB6, whose Panels(index) gives a Panel object, this gives the strip's
        ''' ToolStripItem itself, so only ToolStripItem members such as Text are there.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Object) As ToolStripItem
            Get
                Return Strip.Items(Find(index))
            End Get
        End Property
    End Class

    Public Class VB6ToolbarButtons
        Inherits VB6StripItems

        Friend Sub New(ByVal owner As VB6Toolbar)
            MyBase.New(owner)
        End Sub

        Protected Overrides ReadOnly Property Strip() As ToolStrip
            Get
                Return CType(Owner, VB6Toolbar).ToolStrip
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Object) As VB6Button
            Get
                Dim i As Integer = Find(index)
                ' Each Buttons(index) builds a new VB6Button over the item, where VB6 hands back
                ' the same Button object each time. Two reads here are different objects (Is gives
                ' False), though their Enabled, Visible and Caption still go to the one
                ' ToolStripItem.
                Return New VB6Button(Strip.Items(i), i + 1)
            End Get
        End Property
    End Class

    ' VB6 StatusBar: the designer's StatusStrip does the work; Panels are its items, counted from 1.
    Public Class VB6StatusBar
        Inherits VB6ControlWrapper

        Private mStrip As StatusStrip
        Private ReadOnly mPanels As VB6StatusBarPanels

        Public Sub New()
            MyBase.New()
            mPanels = New VB6StatusBarPanels(Me)
        End Sub

        Public Property StatusStrip() As StatusStrip
            Get
                Return mStrip
            End Get
            Set(ByVal value As StatusStrip)
                mStrip = value
                ApplyPanelProps()
            End Set
        End Property

        ' The designer fills the strip and the panels' Tags after it sets StatusStrip: they are read at EndInit.
        Public Overrides Sub EndInit()
            ApplyPanelProps()
        End Sub

        ' A panel with AutoSize = sbrSpring (1) takes the room that is left.
        Private Sub ApplyPanelProps()
            If mStrip Is Nothing Then Return
            For Each it As ToolStripItem In mStrip.Items
                Dim lbl As ToolStripStatusLabel = TryCast(it, ToolStripStatusLabel)
                ' Only AutoSize 1 (sbrSpring) is acted on. VB6's sbrContents (2), which sizes a
                ' panel to its text, does nothing in this stub.
                If lbl IsNot Nothing AndAlso VB6TagProps.Value(lbl.Tag, "AutoSize") = "1" Then lbl.Spring = True
            Next
        End Sub

        Public ReadOnly Property Panels() As VB6StatusBarPanels
            Get
                Return mPanels
            End Get
        End Property
    End Class

    ' VB6 Toolbar: the designer's ToolStrip does the work; a click on an item raises ButtonClick with its Key.
    Public Class VB6Toolbar
        Inherits VB6ControlWrapper

        Private mStrip As ToolStrip
        Private ReadOnly mButtons As VB6ToolbarButtons
        Private mImageList As VB6ImageList

        Public Event ButtonClick(ByVal Button As VB6Button)

        Public Sub New()
            MyBase.New()
            mButtons = New VB6ToolbarButtons(Me)
        End Sub

        ' The designer sets ToolStrip before it adds the buttons: each button is joined as it comes.
        Public Property ToolStrip() As ToolStrip
            Get
                Return mStrip
            End Get
            Set(ByVal value As ToolStrip)
                If mStrip IsNot Nothing Then
                    RemoveHandler mStrip.ItemAdded, AddressOf Strip_ItemAdded
                    For Each it As ToolStripItem In mStrip.Items
                        RemoveHandler it.Click, AddressOf Item_Click
                    Next
                End If
                mStrip = value
                If mStrip IsNot Nothing Then
                    AddHandler mStrip.ItemAdded, AddressOf Strip_ItemAdded
                    For Each it As ToolStripItem In mStrip.Items
                        AddHandler it.Click, AddressOf Item_Click
                    Next
                End If
            End Set
        End Property

        Public ReadOnly Property Buttons() As VB6ToolbarButtons
            Get
                Return mButtons
            End Get
        End Property

        Public Property ImageList() As VB6ImageList
            Get
                Return mImageList
            End Get
            Set(ByVal value As VB6ImageList)
                mImageList = value
                If mStrip IsNot Nothing AndAlso value IsNot Nothing AndAlso value.ImageList IsNot Nothing Then mStrip.ImageList = value.ImageList
            End Set
        End Property

        ' Twips, as VB6 kept them.
        Public Property ButtonHeight() As Single
        ''' <summary>
        ''' ButtonHeight and ButtonWidth are only stored. In VB6, setting them resizes the toolbar's
        ''' buttons, but nothing here passes them to the ToolStrip.
        ''' </summary>
        Public Property ButtonWidth() As Single

        Private Sub Strip_ItemAdded(ByVal sender As Object, ByVal e As ToolStripItemEventArgs)
            AddHandler e.Item.Click, AddressOf Item_Click
        End Sub

        Private Sub Item_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As ToolStripItem = TryCast(sender, ToolStripItem)
            If item Is Nothing OrElse TypeOf item Is ToolStripSeparator OrElse mStrip Is Nothing Then Return
            RaiseEvent ButtonClick(New VB6Button(item, mStrip.Items.IndexOf(item) + 1))
        End Sub
    End Class

End Namespace
