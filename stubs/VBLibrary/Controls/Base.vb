' Stand-in for the VB6 migration runtime: base types of its controls (VB6Control, VB6ControlWrapper, VB6Component, VB6UserControl).
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace VBLibrary

    ' VB6 measures in twips; the screen here has 96 dots per inch, 15 twips to a pixel.
    Friend NotInheritable Class VB6Twips
        Public Const PerPixel As Integer = 15

        Public Shared Function ToPixels(ByVal twips As Double) As Integer
            Return CInt(Math.Round(twips / PerPixel))
        End Function

        Public Shared Function ToTwips(ByVal pixels As Integer) As Integer
            Return pixels * PerPixel
        End Function
    End Class

    ' A control measured as VB6 measured it: Left, Top, Width and Height in twips. It is a class, not an
    ' interface, because the code also names it in an Imports line.
    Public Class VB6Control
        Inherits Control

        Public Shadows Property Height() As Integer
            Get
                Return VB6Twips.ToTwips(MyBase.Height)
            End Get
            Set(ByVal value As Integer)
                MyBase.Height = VB6Twips.ToPixels(value)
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

        Public Shadows Property Top() As Integer
            Get
                Return VB6Twips.ToTwips(MyBase.Top)
            End Get
            Set(ByVal value As Integer)
                MyBase.Top = VB6Twips.ToPixels(value)
            End Set
        End Property

        Public Shadows Property Left() As Integer
            Get
                Return VB6Twips.ToTwips(MyBase.Left)
            End Get
            Set(ByVal value As Integer)
                MyBase.Left = VB6Twips.ToPixels(value)
            End Set
        End Property
    End Class

    ' A placeholder control that stands for a VB6 control whose work a real Windows Forms control does
    ' (the status bar's StatusStrip, the toolbar's ToolStrip); the designer adds both to the form.
    Public Class VB6ControlWrapper
        Inherits Control
        Implements ISupportInitialize

        Public Sub New()
            MyBase.New()
            Me.TabStop = False
        End Sub

        Public Overridable Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Overridable Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' A VB6 control without a window (image list, timer, common dialog, shape, line): a component that knows its form.
    Public Class VB6Component
        Inherits Component
        Implements ISupportInitialize

        Private mName As String = ""
        Private mName6 As String = ""

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            MyBase.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                mName = value
            End Set
        End Property

        Public Property Name6() As String
            Get
                Return mName6
            End Get
            Set(ByVal value As String)
                mName6 = value
            End Set
        End Property

        Public Property ParentForm() As Form

        Public Overridable Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Overridable Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' Base of the user controls: VB6 Align docks the control to an edge of its form.
    Public Class VB6UserControl
        Inherits UserControl
        Implements ISupportInitialize

        Private mAlign As Integer

        ' VBRUN.AlignConstants: 0 none, 1 top, 2 bottom, 3 left, 4 right.
        Public Property Align() As Integer
            Get
                Return mAlign
            End Get
            Set(ByVal value As Integer)
                mAlign = value
                Me.Dock = VB6UserControl.AlignToDock(value)
            End Set
        End Property

        Friend Shared Function AlignToDock(ByVal align As Integer) As DockStyle
            Select Case align
                Case VBRUN.AlignConstants.vbAlignTop : Return DockStyle.Top
                Case VBRUN.AlignConstants.vbAlignBottom : Return DockStyle.Bottom
                Case VBRUN.AlignConstants.vbAlignLeft : Return DockStyle.Left
                Case VBRUN.AlignConstants.vbAlignRight : Return DockStyle.Right
                Case Else : Return DockStyle.None
            End Select
        End Function

        Public Overridable Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Overridable Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
