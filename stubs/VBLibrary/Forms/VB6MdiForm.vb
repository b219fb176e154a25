' Stand-in for the VB6 migration runtime: VB6MdiForm, the base of the migrated MDI main windows.
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6MdiForm
        Inherits VB6Form

        ' The application's MDI form: forms with MDIChild = True open inside it.
        Friend Shared Current As VB6MdiForm

        Public Sub New()
            MyBase.New()
            Me.IsMdiContainer = True
            Current = Me
        End Sub

        ' VB6 MDIForm.ActiveForm: the active child form, Nothing when no child is open.
        Public Shadows ReadOnly Property ActiveForm() As Form
            Get
                Return Me.ActiveMdiChild
            End Get
        End Property

        ' VB6 App.PrevInstance, for the MDI form's start (the code imports this class to call it).
        Public Shared Function PrevInstance() As Boolean
            Return VisualBasic6_Support.App6.PrevInstance
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If Current Is Me Then Current = Nothing
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
