' Stand-in for the VB6 migration runtime: the global module VisualBasic6_Support (App6, Screen6, Forms6, fixed-length strings, and the VB6 names the code uses without imports).
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>
''' Keeps one App object and one Screen object, made when the module loads and returned by App6 and
''' Screen6, and passes VB6-named calls such as IsNull, Format6, MsgBox6 and Kill on to the
''' library's modules. PrevInstance is worked out only on its first read: a pid file in the temp
''' folder is read, and this process's id and start time are then written there unless a live
''' earlier process matches. EnsureVB6LibraryInitialization makes that first read happen at start.
''' FixedString pads or cuts the text on every assignment, so it always keeps the length it was made
''' with.
''' </summary>
Public Module VisualBasic6_Support

    Private ReadOnly mApp As New VB6App()
    Private ReadOnly mScreen As New VB6Screen()

    ' VB6's App object.
    Public ReadOnly Property App6() As VB6App
        Get
            Return mApp
        End Get
    End Property

    ' VB6's Screen object (sizes in twips).
    Public ReadOnly Property Screen6() As VB6Screen
        Get
            Return mScreen
        End Get
    End Property

    ' VB6's Forms collection: the forms loaded now, the MDI form among them.
    Public ReadOnly Property Forms6() As List(Of VB6Form)
        Get
            Return New List(Of VB6Form)(VB6Form.LoadedForms.Where(Function(f) Not f.IsDisposed))
        End Get
    End Property

    ' Called first by a program's Sub Main: the application's state (PrevInstance) is taken at start.
    Public Sub EnsureVB6LibraryInitialization()
        Dim unused As Boolean = mApp.PrevInstance
    End Sub

    ' VB6 names used by files without the library's imports.
    Public Const vbDefault As VBLibrary.VBRUN.MousePointerConstants = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    Public Const vbHourglass As VBLibrary.VBRUN.MousePointerConstants = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
    Public Const vbKeyF4 As Short = VBLibrary.KeyCodeConstants.vbKeyF4
    Public Const vbKeyReturn As Short = VBLibrary.KeyCodeConstants.vbKeyReturn

    Public Function LoadPicture(Optional ByVal FileName As Object = Nothing) As System.Drawing.Image
        Return VB6Methods.LoadPicture6(FileName)
    End Function

    Public Function IsNull(ByVal Expression As Object) As Boolean
        Return VB6VariantMethods.IsNull6(Expression)
    End Function

    Public Function DoEvents() As Integer
        Return VB6Methods.DoEvents6()
    End Function

    Public Function IsNull6(ByVal Expression As Object) As Boolean
        Return VB6VariantMethods.IsNull6(Expression)
    End Function

    Public Function Format6(ByVal Expression As Object, Optional ByVal Style As String = "", Optional ByVal DayOfWeek As FirstDayOfWeek = FirstDayOfWeek.Sunday, Optional ByVal WeekOfYear As FirstWeekOfYear = FirstWeekOfYear.Jan1) As String
        Return VB6Methods.Format6(Expression, Style, DayOfWeek, WeekOfYear)
    End Function

    Public Function String6(ByVal Number As Integer, ByVal Character As Object) As String
        Return VB6Methods.String6(Number, Character)
    End Function

    Public Function MsgBox6(ByVal Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing) As MsgBoxResult
        Return VB6Methods.MsgBox6(Prompt, Buttons, Title)
    End Function

    Public Function UBound6(ByVal Array As Object, Optional ByVal Dimension As Integer = 1) As Integer
        Return VB6ArrayMethods.UBound6(Array, Dimension)
    End Function

    ' VB6 Kill: the name is found as Windows finds it, whatever its case (as Dir6 does).
    Public Sub Kill(ByVal PathName As String)
        Microsoft.VisualBasic.FileSystem.Kill(VB6FileMethods.NativePath(PathName))
    End Sub

    ' A VB6 fixed-length string (String * n): always n characters, filled with spaces or cut.
    Public Class FixedString
        Private ReadOnly mLength As Integer
        Private mValue As String

        Public Sub New(ByVal Length As Integer)
            mLength = Length
            mValue = New String(" "c, Length)
        End Sub

        Public Property Value() As String
            Get
                Return mValue
            End Get
            Set(ByVal v As String)
                v = If(v, "")
                mValue = If(v.Length >= mLength, v.Substring(0, mLength), v.PadRight(mLength))
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return mValue
        End Function

        Public Shared Widening Operator CType(ByVal f As FixedString) As String
            Return If(f Is Nothing, Nothing, f.Value)
        End Operator
    End Class

    ' A VB6 String * 1.
    Public Class VB6FixedString_1
        Inherits FixedString

        Public Sub New()
            MyBase.New(1)
        End Sub
    End Class

    Public Class VB6App
        Private mPrevInstance As Boolean?

        Private Shared Function MainAssembly() As Assembly
            Return If(Assembly.GetEntryAssembly(), Assembly.GetExecutingAssembly())
        End Function

        ' The program's folder, without a closing separator.
        Public ReadOnly Property Path() As String
            Get
                Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar)
            End Get
        End Property

        Public ReadOnly Property EXEName() As String
            Get
                Return IO.Path.GetFileNameWithoutExtension(MainAssembly().Location)
            End Get
        End Property

        Public Property Title() As String
            Get
                If mTitle Is Nothing Then
                    Dim a As AssemblyTitleAttribute = MainAssembly().GetCustomAttribute(Of AssemblyTitleAttribute)()
                    mTitle = If(a IsNot Nothing AndAlso a.Title <> "", a.Title, EXEName)
                End If
                Return mTitle
            End Get
            Set(ByVal value As String)
                mTitle = value
            End Set
        End Property
        Private mTitle As String

        Public ReadOnly Property Major() As Integer
            Get
                Return MainAssembly().GetName().Version.Major
            End Get
        End Property

        Public ReadOnly Property Minor() As Integer
            Get
                Return MainAssembly().GetName().Version.Minor
            End Get
        End Property

        Public ReadOnly Property Revision() As Integer
            Get
                Return Math.Max(0, MainAssembly().GetName().Version.Build)
            End Get
        End Property

        Public Property HelpFile() As String = ""

        ' True when the same program was already running when this one started (a file in the temp folder records
        ' the running one's process id and start time, so that a reused id is not taken for it).
        Public ReadOnly Property PrevInstance() As Boolean
            Get
                If Not mPrevInstance.HasValue Then mPrevInstance = CheckPrevInstance()
                Return mPrevInstance.Value
            End Get
        End Property

        Private Function CheckPrevInstance() As Boolean
            Dim thisProcess As Process = Process.GetCurrentProcess()
            Dim pidFile As String = IO.Path.Combine(IO.Path.GetTempPath(), EXEName & ".vb6app.pid")
            Try
                If File.Exists(pidFile) Then
                    Dim parts() As String = File.ReadAllText(pidFile).Trim().Split(" "c)
                    Dim pid As Integer
                    Dim started As Long
                    If parts.Length = 2 AndAlso Integer.TryParse(parts(0), pid) AndAlso Long.TryParse(parts(1), started) AndAlso pid <> thisProcess.Id Then
                        Try
                            Dim other As Process = Process.GetProcessById(pid)
                            If Not other.HasExited AndAlso Math.Abs(other.StartTime.Ticks - started) < TimeSpan.TicksPerSecond Then Return True
                        Catch ex As ArgumentException
                        Catch ex As InvalidOperationException
                        End Try
                    End If
                End If
                File.WriteAllText(pidFile, thisProcess.Id.ToString() & " " & thisProcess.StartTime.Ticks.ToString())
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
            Return False
        End Function
    End Class

    Public Class VB6Screen
        Private mMousePointer As VBLibrary.VBRUN.MousePointerConstants

        ' Setting it changes the pointer over every window of the program (vbHourglass while working).
        Public Property MousePointer() As VBLibrary.VBRUN.MousePointerConstants
            Get
                Return mMousePointer
            End Get
            Set(ByVal value As VBLibrary.VBRUN.MousePointerConstants)
                mMousePointer = value
                Dim c As Cursor = VB6Cursors.FromPointer(value)
                Application.UseWaitCursor = (value = VBLibrary.VBRUN.MousePointerConstants.vbHourglass OrElse value = VBLibrary.VBRUN.MousePointerConstants.vbArrowHourglass)
                Cursor.Current = c
            End Set
        End Property

        Public ReadOnly Property TwipsPerPixelX() As Integer
            Get
                Return VB6Twips.PerPixel
            End Get
        End Property

        Public ReadOnly Property TwipsPerPixelY() As Integer
            Get
                Return VB6Twips.PerPixel
            End Get
        End Property

        Public ReadOnly Property Width() As Integer
            Get
                Return VB6Twips.ToTwips(Screen.PrimaryScreen.Bounds.Width)
            End Get
        End Property

        Public ReadOnly Property Height() As Integer
            Get
                Return VB6Twips.ToTwips(Screen.PrimaryScreen.Bounds.Height)
            End Get
        End Property

        ' The active window; inside an MDI form, its active child.
        Public ReadOnly Property ActiveForm() As Form
            Get
                Dim f As Form = Form.ActiveForm
                If f IsNot Nothing AndAlso f.IsMdiContainer AndAlso f.ActiveMdiChild IsNot Nothing Then Return f.ActiveMdiChild
                Return f
            End Get
        End Property

        ' The control with the focus in the active window.
        Public ReadOnly Property ActiveControl() As Object
            Get
                Dim f As Form = Form.ActiveForm
                If f Is Nothing Then Return Nothing
                Dim c As Control = f.ActiveControl
                If f.IsMdiContainer AndAlso f.ActiveMdiChild IsNot Nothing Then c = f.ActiveMdiChild.ActiveControl
                Return c
            End Get
        End Property
    End Class

End Module
