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

    ' What the code asks of any control through a VB6Control cast: its name and its height in twips.
    Public Interface VB6Control
        Property Name As String
        ReadOnly Property Height As Integer
    End Interface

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
                Case 1 : Return DockStyle.Top
                Case 2 : Return DockStyle.Bottom
                Case 3 : Return DockStyle.Left
                Case 4 : Return DockStyle.Right
                Case Else : Return DockStyle.None
            End Select
        End Function

        Public Overridable Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Overridable Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
