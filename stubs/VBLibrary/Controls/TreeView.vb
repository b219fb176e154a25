' Stand-in for the VB6 migration runtime: VB6TreeView with VB6 nodes (VB6Node, Nodes.Add with six arguments) and VB6ProgressBar.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports VBLibrary.MSComctlLib

Namespace VBLibrary

    ' A VB6 node over a TreeNode; Index counts from 1 in the order of adding, Image from 1 in the image list.
    Public Class VB6Node
        Friend ReadOnly TreeNode As TreeNode
        Friend mIndex As Integer
        Private mImage As Object

        Friend Sub New(ByVal key As String, ByVal text As String)
            TreeNode = New TreeNode(text)
            TreeNode.Name = key
            TreeNode.Tag = Me
        End Sub

        Public Property Tag() As Object

        Public ReadOnly Property Index() As Integer
            Get
                Return mIndex
            End Get
        End Property

        Public Property Text() As String
            Get
                Return TreeNode.Text
            End Get
            Set(ByVal value As String)
                TreeNode.Text = value
            End Set
        End Property

        Public ReadOnly Property Parent() As VB6Node
            Get
                If TreeNode.Parent Is Nothing Then Return Nothing
                Return TryCast(TreeNode.Parent.Tag, VB6Node)
            End Get
        End Property

        Public Property Expanded() As Boolean
            Get
                Return TreeNode.IsExpanded
            End Get
            Set(ByVal value As Boolean)
                If value Then TreeNode.Expand() Else TreeNode.Collapse()
            End Set
        End Property

        ' A 1-based number or a key of the tree's image list; 0 or Nothing: no image.
        Public Property Image() As Object
            Get
                Return mImage
            End Get
            Set(ByVal value As Object)
                mImage = value
                SetImage(TreeNode, value, False)
            End Set
        End Property

        Friend Shared Sub SetImage(ByVal n As TreeNode, ByVal value As Object, ByVal selectedOnly As Boolean)
            ' A value of 0, Nothing or "" returns without touching the node. Setting Image to 0
            ' therefore leaves an image already shown in place. A node never given an image keeps
            ' the WinForms default, the tree's ImageIndex, which is 0 once an image list is set,
            ' so it shows the first picture rather than none as in VB6.
            If value Is Nothing OrElse (IsNumeric(value) AndAlso CInt(value) <= 0) OrElse CStr(value) = "" Then Return
            If IsNumeric(value) Then
                If Not selectedOnly Then n.ImageIndex = CInt(value) - 1
                n.SelectedImageIndex = CInt(value) - 1
            Else
                If Not selectedOnly Then n.ImageKey = CStr(value)
                n.SelectedImageKey = CStr(value)
            End If
        End Sub
    End Class

    ' The VB6 Nodes collection: by 1-based index or by key.
    Public Class VB6Nodes
        Private ReadOnly mTree As VB6TreeView
        Private ReadOnly mAll As New List(Of VB6Node)
        Private ReadOnly mByKey As New Dictionary(Of String, VB6Node)(StringComparer.Ordinal)

        Friend Sub New(ByVal tree As VB6TreeView)
            mTree = tree
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return mAll.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As VB6Node
            Get
                Return Find(Index)
            End Get
        End Property

        Private Function Find(ByVal index As Object) As VB6Node
            If TypeOf index Is VB6Node Then Return CType(index, VB6Node)
            If TypeOf index Is String Then
                Dim n As VB6Node = Nothing
                If Not mByKey.TryGetValue(CStr(index), n) Then Err.Raise(35601, "TreeView", "Element not found")
                Return n
            End If
            Dim i As Integer = CInt(index)
            If i < 1 OrElse i > mAll.Count Then Err.Raise(35600, "TreeView", "Index out of bounds")
            Return mAll(i - 1)
        End Function

        ' VB6 Add(Relative, Relationship, Key, Text, Image, SelectedImage).
        Public Function Add(Optional ByVal Relative As Object = Nothing, Optional ByVal Relationship As Object = Nothing,
                            Optional ByVal Key As Object = Nothing, Optional ByVal Text As Object = Nothing,
                            Optional ByVal Image As Object = Nothing, Optional ByVal SelectedImage As Object = Nothing) As VB6Node
            Dim k As String = If(Key Is Nothing, "", CStr(Key))
            If k <> "" AndAlso mByKey.ContainsKey(k) Then Err.Raise(35602, "TreeView", "Key is not unique in collection")
            Dim node As New VB6Node(k, If(Text Is Nothing, "", CStr(Text)))
            Dim rel As VB6Node = Nothing
            If Relative IsNot Nothing AndAlso Not (TypeOf Relative Is String AndAlso CStr(Relative) = "") Then rel = Find(Relative)
            Dim how As TreeRelationshipConstants = If(Relationship Is Nothing, TreeRelationshipConstants.tvwLast, CType(CInt(Relationship), TreeRelationshipConstants))
            Dim tn As TreeNode = node.TreeNode
            If rel Is Nothing Then
                mTree.BaseNodes.Add(tn)
            Else
                Dim siblings As TreeNodeCollection = If(rel.TreeNode.Parent Is Nothing, mTree.BaseNodes, rel.TreeNode.Parent.Nodes)
                Select Case how
                    Case TreeRelationshipConstants.tvwChild : rel.TreeNode.Nodes.Add(tn)
                    Case TreeRelationshipConstants.tvwFirst : siblings.Insert(0, tn)
                    Case TreeRelationshipConstants.tvwPrevious : siblings.Insert(rel.TreeNode.Index, tn)
                    Case TreeRelationshipConstants.tvwNext : siblings.Insert(rel.TreeNode.Index + 1, tn)
                    Case Else : siblings.Add(tn)
                End Select
            End If
            If Image IsNot Nothing Then node.Image = Image
            VB6Node.SetImage(tn, SelectedImage, True)
            mAll.Add(node)
            node.mIndex = mAll.Count
            If k <> "" Then mByKey(k) = node
            Return node
        End Function

        Public Sub Clear()
            mTree.BaseNodes.Clear()
            mAll.Clear()
            mByKey.Clear()
        End Sub
    End Class

    ' VB6 TreeView: Nodes, SelectedItem, an ImageList given as VB6ImageList, VB6 Style/LabelEdit, NodeClick(Node).
    Public Class VB6TreeView
        Inherits TreeView

        Private ReadOnly mNodes As VB6Nodes
        Private mImageList As VB6ImageList
        Private mLabelEdit As LabelEditConstants
        Private mStyle As TreeStyleConstants = TreeStyleConstants.tvwTreelinesPlusMinusPictureText
        Private mLineStyle As TreeLineStyleConstants

        Public Event NodeClick(ByVal Node As VB6Node)

        Public Sub New()
            MyBase.New()
            mNodes = New VB6Nodes(Me)
            MyBase.LabelEdit = True
        End Sub

        Friend ReadOnly Property BaseNodes() As TreeNodeCollection
            Get
                Return MyBase.Nodes
            End Get
        End Property

        Public Shadows ReadOnly Property Nodes() As VB6Nodes
            Get
                Return mNodes
            End Get
        End Property

        Public Property SelectedItem() As VB6Node
            Get
                If SelectedNode Is Nothing Then Return Nothing
                Return TryCast(SelectedNode.Tag, VB6Node)
            End Get
            Set(ByVal value As VB6Node)
                SelectedNode = If(value Is Nothing, Nothing, value.TreeNode)
            End Set
        End Property

        Public Shadows Property ImageList() As VB6ImageList
            Get
                Return mImageList
            End Get
            Set(ByVal value As VB6ImageList)
                mImageList = value
                MyBase.ImageList = If(value Is Nothing, Nothing, value.ImageList)
            End Set
        End Property

        ' tvwAutomatic (0) lets the user edit a node's text; tvwManual (1) does not.
        Public Shadows Property LabelEdit() As LabelEditConstants
            Get
                Return mLabelEdit
            End Get
            Set(ByVal value As LabelEditConstants)
                mLabelEdit = value
                MyBase.LabelEdit = (value = LabelEditConstants.tvwAutomatic)
            End Set
        End Property

        Public Property Style() As TreeStyleConstants
            Get
                Return mStyle
            End Get
            Set(ByVal value As TreeStyleConstants)
                mStyle = value
                ' Only the lines and the plus/minus buttons follow the style. The picture part is
                ' not applied, so images still show under tvwTextOnly or tvwTreelinesText, where
                ' VB6 shows none.
                ShowLines = value >= TreeStyleConstants.tvwTreelinesText
                ShowPlusMinus = (value = TreeStyleConstants.tvwPlusMinusText OrElse value = TreeStyleConstants.tvwPlusPictureText _
                                 OrElse value = TreeStyleConstants.tvwTreelinesPlusMinusText OrElse value = TreeStyleConstants.tvwTreelinesPlusMinusPictureText)
            End Set
        End Property

        Public Property LineStyle() As TreeLineStyleConstants
            Get
                Return mLineStyle
            End Get
            Set(ByVal value As TreeLineStyleConstants)
                mLineStyle = value
                ' Until LineStyle is set, ShowRootLines keeps its WinForms default of True
                ' although mLineStyle reads tvwTreeLines, so root lines show, which VB6's default
                ' tvwTreeLines does not draw.
                ShowRootLines = (value = TreeLineStyleConstants.tvwRootLines)
            End Set
        End Property

        ' Twips, as VB6 kept it.
        Public Property Indentation() As Single

        Public Sub SetFocus()
            Focus()
        End Sub

        Protected Overrides Sub OnNodeMouseClick(ByVal e As TreeNodeMouseClickEventArgs)
            MyBase.OnNodeMouseClick(e)
            If e.Button <> MouseButtons.Left Then Return
            Dim hit As TreeViewHitTestInfo = HitTest(e.Location)
            If hit.Location = TreeViewHitTestLocations.PlusMinus Then Return
            SelectedNode = e.Node
            Dim n As VB6Node = TryCast(e.Node.Tag, VB6Node)
            If n IsNot Nothing Then RaiseEvent NodeClick(n)
        End Sub

        Protected Overrides Sub OnAfterSelect(ByVal e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            If e.Action <> TreeViewAction.ByKeyboard Then Return
            Dim n As VB6Node = TryCast(e.Node.Tag, VB6Node)
            If n IsNot Nothing Then RaiseEvent NodeClick(n)
        End Sub
    End Class

    ' VB6 ProgressBar: Align docks it like a VB6 aligned control.
    Public Class VB6ProgressBar
        Inherits ProgressBar

        Private mAlign As Integer

        Public Property Align() As Integer
            Get
                Return mAlign
            End Get
            Set(ByVal value As Integer)
                mAlign = value
                Dock = VB6UserControl.AlignToDock(value)
            End Set
        End Property
    End Class

End Namespace
