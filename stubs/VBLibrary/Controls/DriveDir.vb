' Stand-in for the VB6 migration runtime: VB6DriveListBox and VB6DirListBox, the VB6 drive and folder pickers, on Windows Forms lists.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms

Namespace VBLibrary

    ' The drives (roots) of this machine; Change runs when another one is chosen.
    Public Class VB6DriveListBox
        Inherits ComboBox
        Implements ISupportInitialize

        Public Event Change As EventHandler

        Public Sub New()
            MyBase.New()
            Me.DropDownStyle = ComboBoxStyle.DropDownList
            ' The items are the roots as GetLogicalDrives gives them, such as "C:\", so Drive
            ' returns that form. VB6 listed lowercase drive letters followed by the volume label,
            ' as in "c: [label]".
            For Each d As String In Directory.GetLogicalDrives()
                Me.Items.Add(d)
            Next
            If Me.Items.Count > 0 Then Me.SelectedIndex = 0
        End Sub

        Public Property Drive() As String
            Get
                Return CStr(Me.SelectedItem)
            End Get
            Set(ByVal value As String)
                ' A value that matches no item leaves the selection unchanged in this stub,
                ' whereas VB6 raises error 68 (device unavailable) for a drive that does not
                ' exist.
                For i As Integer = 0 To Me.Items.Count - 1
                    If String.Equals(CStr(Me.Items(i)), value, StringComparison.OrdinalIgnoreCase) OrElse CStr(Me.Items(i)).StartsWith(value, StringComparison.OrdinalIgnoreCase) Then
                        Me.SelectedIndex = i
                        Return
                    End If
                Next
            End Set
        End Property

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            RaiseEvent Change(Me, e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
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

    ' The folders from the root down to Path, then the folders inside it; a double click opens one. Change runs when Path changes.
    Public Class VB6DirListBox
        Inherits ListBox
        Implements ISupportInitialize

        Private mPath As String
        Private ReadOnly mPaths As New List(Of String)

        Public Event Change As EventHandler

        Public Sub New()
            MyBase.New()
            mPath = Directory.GetCurrentDirectory()
            Fill()
        End Sub

        Public Property Path() As String
            Get
                Return mPath
            End Get
            Set(ByVal value As String)
                Dim p As String = VB6FileMethods.NativePath(value)
                If Not Directory.Exists(p) Then Throw New DirectoryNotFoundException("Path not found: " & value)
                p = IO.Path.GetFullPath(p)
                If String.Equals(p, mPath, StringComparison.Ordinal) Then Return
                mPath = p
                Fill()
                RaiseEvent Change(Me, EventArgs.Empty)
            End Set
        End Property

        Public Overrides Sub Refresh()
            Fill()
            MyBase.Refresh()
        End Sub

        Private Sub Fill()
            Me.BeginUpdate()
            Try
                Me.Items.Clear()
                mPaths.Clear()
                Dim chain As New List(Of String)
                Dim d As DirectoryInfo = New DirectoryInfo(mPath)
                While d IsNot Nothing
                    chain.Insert(0, d.FullName)
                    d = d.Parent
                End While
                ' Items are indexed from 0 at the root, down through Path and then its subfolders.
                ' VB6 numbers Path as ListIndex -1 and its parents as -2, -3 and so on, gives only
                ' the subfolders indexes from 0, and counts only those in ListCount.
                For i As Integer = 0 To chain.Count - 1
                    Dim name As String = If(i = 0, chain(i), IO.Path.GetFileName(chain(i)))
                    Me.Items.Add(New String(" "c, i * 2) & name)
                    mPaths.Add(chain(i))
                Next
                Dim depth As Integer = chain.Count
                Try
                    For Each s As String In Directory.GetDirectories(mPath).OrderBy(Function(x) x, StringComparer.OrdinalIgnoreCase)
                        Me.Items.Add(New String(" "c, depth * 2) & IO.Path.GetFileName(s))
                        mPaths.Add(s)
                    Next
                Catch ex As UnauthorizedAccessException
                End Try
                Me.SelectedIndex = Math.Max(0, chain.Count - 1)
            Finally
                Me.EndUpdate()
            End Try
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            If Me.SelectedIndex >= 0 AndAlso Me.SelectedIndex < mPaths.Count Then Me.Path = mPaths(Me.SelectedIndex)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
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
