' Stand-in for the VB6 migration runtime: VB6Form, the base of the migrated forms (lifecycle, loaded-forms list, control-array wiring).
Imports System.Reflection
Imports System.Windows.Forms

Namespace VBLibrary

    Partial Public Class VB6Form
        Inherits Form

        ' The VB6 Forms collection: every form loaded and not yet unloaded.
        Friend Shared ReadOnly LoadedForms As New List(Of VB6Form)

        Private mObjectIsInitializing As Boolean
        Private mArraysWired As Boolean
        Private mLoadRaised As Boolean

        Public Sub New()
            MyBase.New()
        End Sub

        ' The designers' New calls this; the derived form runs InitializeComponent and builds its control arrays here.
        Protected Overridable Sub InitializeComponents()
        End Sub

        ' True while InitializeComponents runs; when it turns False the control arrays get their handlers.
        Public Property ObjectIsInitializing() As Boolean
            Get
                Return mObjectIsInitializing
            End Get
            Set(ByVal value As Boolean)
                mObjectIsInitializing = value
                If Not value Then WireControlArrays()
            End Set
        End Property

        ' Joins each VB6ControlArray field of the form to the handlers named <array>_<Event>(Index, ...).
        Private Sub WireControlArrays()
            If mArraysWired Then Return
            mArraysWired = True
            Dim t As Type = Me.GetType()
            While t IsNot Nothing AndAlso t IsNot GetType(VB6Form)
                For Each f As FieldInfo In t.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                    Dim arr As IVB6ControlArray = TryCast(f.GetValue(Me), IVB6ControlArray)
                    ' (a WithEvents array is the field _<name> behind its property)
                    If arr IsNot Nothing Then arr.Wire(Me, If(f.Name.StartsWith("_"), f.Name.Substring(1), f.Name))
                Next
                t = t.BaseType
            End While
        End Sub

        ' VB6 Load: the Load event runs once, whether the form is loaded by Load6 or by its first Show.
        Friend Sub LoadForm()
            If mLoadRaised Then Return
            Me.CreateControl()
            If Not mLoadRaised Then OnLoad(EventArgs.Empty)
        End Sub

        Friend ReadOnly Property IsLoaded() As Boolean
            Get
                Return mLoadRaised
            End Get
        End Property

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            If mLoadRaised Then Return
            mLoadRaised = True
            WireControlArrays()
            If Not LoadedForms.Contains(Me) Then LoadedForms.Add(Me)
            LoadDepth += 1
            mInLoad = True
            Try
                MyBase.OnLoad(e)
            Finally
                LoadDepth -= 1
                mInLoad = False
            End Try
        End Sub

        ' A form that unloads itself in its Load (Unload Me / Me.Close) while Show makes its window: Mono
        ' can't close a form half made (its MDI manager then fails and the application exits), so the
        ' close waits until Show has made it.
        Private mInLoad As Boolean
        Private mCloseAfterLoad As Boolean

        ' How many Load events are running now (a Show inside Form_Load is not the program's top level).
        Private Shared LoadDepth As Integer
        Private Shared LoopContext As ApplicationContext

        Private Sub RemoveLoaded()
            LoadedForms.Remove(Me)
            If LoopContext IsNot Nothing Then AddHandler Application.Idle, AddressOf EndWhenNoWindow
        End Sub

        ' Once the event that unloaded a form is over (it may show another one), the program ends if none of its windows is left on screen.
        Private Shared Sub EndWhenNoWindow(ByVal sender As Object, ByVal e As EventArgs)
            RemoveHandler Application.Idle, AddressOf EndWhenNoWindow
            If LoopContext Is Nothing Then Return
            If LoadedForms.Any(Function(f) Not f.IsDisposed AndAlso f.Visible) Then Return
            LoopContext.ExitThread()
        End Sub

        ' A VB6 program goes on after Sub Main has ended while its forms are up. When the program's own Sub Main
        ' (not a test or another host) shows its first window, the message loop runs here until no window of it is left.
        Friend Shared Sub RunWhileFormsLoaded(ByVal f As VB6Form)
            If LoopContext IsNot Nothing OrElse Application.MessageLoop OrElse LoadDepth > 0 Then Return
            If f.IsDisposed OrElse Not f.Visible Then Return
            If f.GetType().Assembly IsNot Assembly.GetEntryAssembly() Then Return
            LoopContext = New ApplicationContext()
            Try
                Application.Run(LoopContext)
            Finally
                LoopContext = Nothing
            End Try
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            RemoveLoaded()
            If disposing AndAlso mToolTip IsNot Nothing Then
                mToolTip.Dispose()
                mToolTip = Nothing
            End If
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
