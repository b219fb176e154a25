' Stand-in for the VB6 migration runtime: VB6MainMenu (a MenuStrip) and VB6Menu (a ToolStripMenuItem with the VB6 names).
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6MainMenu
        Inherits MenuStrip
    End Class

    Public Class VB6Menu
        Inherits ToolStripMenuItem

        Public Property Caption() As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property

        Public Property HelpContextID() As Integer

        Public Property Shortcut() As Keys
            Get
                Return ShortcutKeys
            End Get
            Set(ByVal value As Keys)
                ShortcutKeys = value
            End Set
        End Property

        ' VB6 Visible is the item's own setting, also while its menu is closed.
        Public Shadows Property Visible() As Boolean
            Get
                Return Available
            End Get
            Set(ByVal value As Boolean)
                Available = value
            End Set
        End Property
    End Class

End Namespace
