' Stand-in for the VB6 migration runtime: VB6SSTab and VB6TabStrip over Windows Forms TabControl.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace VBLibrary

    ' VB6 SSTab: tabs keep their number (0-based, the designer's SSTab1_TabPage0..n) while hidden with TabVisible;
    ' Click(PreviousTab) follows every change of the shown tab, also one made by setting Tab.
    Public Class VB6SSTabBase
        Inherits TabControl
        Implements ISupportInitialize

        Private ReadOnly mPages As New List(Of TabPage)
        Private ReadOnly mDisabled As New HashSet(Of TabPage)
        Private mInitializing As Boolean
        Private mQuiet As Integer
        Private mLastTab As Short

        Public Shadows Event Click(ByRef PreviousTab As Short)

        Public Property TabCaptionAlignment() As StringAlignment = StringAlignment.Center
        ''' <summary>
        ''' TabMaxWidth is only stored here and tab widths never change with it, whereas the VB6
        ''' SSTab uses it to limit the width of each tab.
        ''' </summary>
        Public Property TabMaxWidth() As Single

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim p As TabPage = TryCast(e.Control, TabPage)
            If p IsNot Nothing AndAlso Not mPages.Contains(p) Then mPages.Add(p)
        End Sub

        Private Function Page(ByVal index As Integer) As TabPage
            If index < 0 OrElse index >= mPages.Count Then Err.Raise(380, "SSTab", "Invalid property value")
            Return mPages(index)
        End Function

        ' The number of the shown tab.
        Public Property Tab() As Short
            Get
                Dim p As TabPage = SelectedTab
                Return CShort(If(p Is Nothing, 0, Math.Max(0, mPages.IndexOf(p))))
            End Get
            Set(ByVal value As Short)
                If value = 0 AndAlso mPages.Count = 0 Then Return ' a designer sets tab 0 before it adds the pages
                Dim p As TabPage = Page(value)
                If TabPages.Contains(p) Then SelectedTab = p
            End Set
        End Property

        Public Property TabVisible(ByVal Index As Short) As Boolean
            Get
                Return TabPages.Contains(Page(Index))
            End Get
            Set(ByVal value As Boolean)
                Dim p As TabPage = Page(Index)
                If value = TabPages.Contains(p) Then Return
                mQuiet += 1
                Try
                    If value Then
                        ' Back in its place among the shown tabs.
                        Dim at As Integer = 0
                        For i As Integer = 0 To Index - 1
                            If TabPages.Contains(mPages(i)) Then at += 1
                        Next
                        TabPages.Insert(at, p)
                    Else
                        TabPages.Remove(p)
                    End If
                Finally
                    mQuiet -= 1
                End Try
                NoteTab()
            End Set
        End Property

        Public Property TabEnabled(ByVal Index As Short) As Boolean
            Get
                Return Not mDisabled.Contains(Page(Index))
            End Get
            Set(ByVal value As Boolean)
                Dim p As TabPage = Page(Index)
                If value Then mDisabled.Remove(p) Else mDisabled.Add(p)
                p.Enabled = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnSelecting(ByVal e As TabControlCancelEventArgs)
            If e.TabPage IsNot Nothing AndAlso mDisabled.Contains(e.TabPage) AndAlso mQuiet = 0 Then e.Cancel = True
            MyBase.OnSelecting(e)
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If mQuiet = 0 Then NoteTab()
        End Sub

        Private Sub NoteTab()
            Dim now As Short = Tab
            If now = mLastTab Then Return
            Dim previous As Short = mLastTab
            mLastTab = now
            If Not mInitializing Then RaiseEvent Click(previous)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mInitializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mInitializing = False
            mLastTab = Tab
        End Sub
    End Class

    ' The code calls the accessors of TabVisible by name; they can stand only beside a property of a base class.
    Public Class VB6SSTab
        Inherits VB6SSTabBase

        Public Shadows Function get_TabVisible(ByVal Index As Short) As Boolean
            Return TabVisible(Index)
        End Function

        Public Shadows Sub set_TabVisible(ByVal Index As Short, ByVal value As Boolean)
            TabVisible(Index) = value
        End Sub
    End Class

    ' A tab of a VB6TabStrip; Index counts from 1.
    Public Class VB6Tab
        Private ReadOnly mOwner As VB6TabStrip
        Friend ReadOnly Page As TabPage

        Friend Sub New(ByVal owner As VB6TabStrip, ByVal page As TabPage)
            mOwner = owner
            Me.Page = page
        End Sub

        Public ReadOnly Property Index() As Integer
            Get
                Return mOwner.TabPages.IndexOf(Page) + 1
            End Get
        End Property

        Public Property Caption() As String
            Get
                Return Page.Text
            End Get
            Set(ByVal value As String)
                Page.Text = value
            End Set
        End Property

        Public Property Key() As String
            Get
                Return Page.Name
            End Get
            Set(ByVal value As String)
                Page.Name = value
            End Set
        End Property

    End Class

    ' The Tabs collection of a VB6TabStrip: by 1-based index or by key.
    Public Class VB6Tabs

        Private ReadOnly mOwner As VB6TabStrip

        Friend Sub New(ByVal owner As VB6TabStrip)
            mOwner = owner
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return mOwner.TabPages.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As VB6Tab
            Get
                ' Every read builds a new VB6Tab around the page, so two reads of the same tab are
                ' not the same object for Is, unlike the VB6 TabStrip, whose Tabs collection hands
                ' back the same Tab object each time.
                Return New VB6Tab(mOwner, mOwner.TabPages(Find(Index)))
            End Get
        End Property

        Private Function Find(ByVal index As Object) As Integer
            If TypeOf index Is String AndAlso Not IsNumeric(index) Then
                Dim i As Integer = mOwner.TabPages.IndexOfKey(CStr(index))
                If i < 0 Then Err.Raise(35601, "TabStrip", "Element not found")
                Return i
            End If
            Dim n As Integer = CInt(index)
            If n < 1 OrElse n > mOwner.TabPages.Count Then Err.Raise(35600, "TabStrip", "Index out of bounds")
            Return n - 1
        End Function

        ' VB6 Add(Index, Key, Caption, Image): a new tab, at Index (1-based) or at the end.
        Public Function Add(Optional ByVal Index As Object = Nothing, Optional ByVal Key As Object = Nothing,
                            Optional ByVal Caption As Object = Nothing, Optional ByVal Image As Object = Nothing) As VB6Tab
            ' The Image argument is ignored, so no tab ever shows a picture, whereas VB6 uses it
            ' to pick an image for the tab from the TabStrip's ImageList.
            Dim p As New TabPage(If(Caption Is Nothing, "", CStr(Caption)))
            ' A key that another tab already has is accepted here without complaint, whereas VB6
            ' rejects a duplicate key in its Tabs collection with an error.
            If Key IsNot Nothing Then p.Name = CStr(Key)
            mOwner.Quietly(Sub()
                               If Index IsNot Nothing AndAlso IsNumeric(Index) AndAlso CInt(Index) >= 1 AndAlso CInt(Index) <= mOwner.TabPages.Count Then
                                   mOwner.TabPages.Insert(CInt(Index) - 1, p)
                               Else
                                   mOwner.TabPages.Add(p)
                               End If
                           End Sub)
            Return New VB6Tab(mOwner, p)
        End Function

        Public Sub Clear()
            mOwner.Quietly(Sub() mOwner.TabPages.Clear())
        End Sub

    End Class

    ' VB6 TabStrip: tabs without pages of their own; Click() follows a change of the selected tab.
    Public Class VB6TabStrip
        Inherits TabControl
        Implements ISupportInitialize

        Private ReadOnly mTabs As VB6Tabs
        Private mInitializing As Boolean
        Private mQuiet As Integer

        Public Shadows Event Click()

        Public Sub New()
            MyBase.New()
            mTabs = New VB6Tabs(Me)
        End Sub

        Public ReadOnly Property Tabs() As VB6Tabs
            Get
                Return mTabs
            End Get
        End Property

        Public Property SelectedItem() As VB6Tab
            Get
                If SelectedTab Is Nothing Then Return Nothing
                Return New VB6Tab(Me, SelectedTab)
            End Get
            Set(ByVal value As VB6Tab)
                If value Is Nothing Then Return
                If SelectedTab Is value.Page Then
                    RaiseEvent Click()
                Else
                    SelectedTab = value.Page
                End If
            End Set
        End Property

        ' The tabs' client area in the form's twips (VB6 placed frames over it).
        Public ReadOnly Property ClientLeft() As Single
            Get
                Return VB6Twips.ToTwips(Left + DisplayRectangle.Left)
            End Get
        End Property

        Public ReadOnly Property ClientTop() As Single
            Get
                Return VB6Twips.ToTwips(Top + DisplayRectangle.Top)
            End Get
        End Property

        Public ReadOnly Property ClientWidth() As Single
            Get
                Return VB6Twips.ToTwips(DisplayRectangle.Width)
            End Get
        End Property

        Public ReadOnly Property ClientHeight() As Single
            Get
                Return VB6Twips.ToTwips(DisplayRectangle.Height)
            End Get
        End Property

        Friend Sub Quietly(ByVal action As Action)
            mQuiet += 1
            Try
                action()
            Finally
                mQuiet -= 1
            End Try
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If mQuiet = 0 AndAlso Not mInitializing AndAlso SelectedTab IsNot Nothing Then RaiseEvent Click()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mInitializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mInitializing = False
        End Sub
    End Class

End Namespace
