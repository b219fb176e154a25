' Stand-in for the VB6 migration runtime: VB6 functions and statements (Format6, MsgBox6, Load6, Unload6, Dir6, String6, IsDate6, ...).
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms

Namespace VBLibrary

    Public Module VB6Methods

        ' VB6 Format(expression, format): number, date and text formats, named formats, sections.
        Public Function Format6(ByVal Expression As Object, Optional ByVal Style As String = "", Optional ByVal DayOfWeek As FirstDayOfWeek = FirstDayOfWeek.Sunday, Optional ByVal WeekOfYear As FirstWeekOfYear = FirstWeekOfYear.Jan1) As String
            Return VB6Format.Format(VB6VariantMethods.VariantValue(Expression), Style, DayOfWeek, WeekOfYear)
        End Function

        ' VB6 MsgBox in a real message box; the answer is VB's MsgBoxResult (vbYes, vbNo ...).
        Public Function MsgBox6(ByVal Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing) As MsgBoxResult
            Dim text As String = If(Prompt Is Nothing OrElse TypeOf Prompt Is DBNull, "", CStr(Prompt))
            Dim caption As String = If(Title Is Nothing OrElse TypeOf Title Is Reflection.Missing OrElse TypeOf Title Is DBNull, VisualBasic6_Support.App6.Title, CStr(Title))
            Dim style As Integer = CInt(Buttons)
            Dim mbButtons As MessageBoxButtons
            Select Case style And 7
                Case MsgBoxStyle.OkCancel : mbButtons = MessageBoxButtons.OKCancel
                Case MsgBoxStyle.AbortRetryIgnore : mbButtons = MessageBoxButtons.AbortRetryIgnore
                Case MsgBoxStyle.YesNoCancel : mbButtons = MessageBoxButtons.YesNoCancel
                Case MsgBoxStyle.YesNo : mbButtons = MessageBoxButtons.YesNo
                Case MsgBoxStyle.RetryCancel : mbButtons = MessageBoxButtons.RetryCancel
                Case Else : mbButtons = MessageBoxButtons.OK
            End Select
            Dim icon As MessageBoxIcon
            Select Case style And &H70
                Case MsgBoxStyle.Critical : icon = MessageBoxIcon.Error
                Case MsgBoxStyle.Question : icon = MessageBoxIcon.Question
                Case MsgBoxStyle.Exclamation : icon = MessageBoxIcon.Warning
                Case MsgBoxStyle.Information : icon = MessageBoxIcon.Information
                Case Else : icon = MessageBoxIcon.None
            End Select
            ' Style bits above &H300, such as vbSystemModal, vbMsgBoxRight and vbMsgBoxRtlReading,
            ' are dropped in this stub; VB6 applies them to the message box.
            Dim defButton As MessageBoxDefaultButton
            Select Case style And &H300
                Case MsgBoxStyle.DefaultButton2 : defButton = MessageBoxDefaultButton.Button2
                Case MsgBoxStyle.DefaultButton3 : defButton = MessageBoxDefaultButton.Button3
                Case Else : defButton = MessageBoxDefaultButton.Button1
            End Select
            Dim owner As Form = Form.ActiveForm
            Dim r As DialogResult
            If owner IsNot Nothing AndAlso owner.Visible Then
                r = MessageBox.Show(owner, text, caption, mbButtons, icon, defButton)
            Else
                r = MessageBox.Show(text, caption, mbButtons, icon, defButton)
            End If
            Return CType(CInt(r), MsgBoxResult)
        End Function

        ' VB6 Load: a form is loaded (its Load event runs) without being shown; a control array element is created by its index.
        Public Sub Load6(ByVal [Object] As Object)
            ' Load of anything that is not a VB6Form does nothing in this stub, so no control
            ' array element is ever created; VB6 creates the new element at the given index.
            Dim f As VB6Form = TryCast([Object], VB6Form)
            If f IsNot Nothing Then
                f.LoadForm()
                VB6Form.RunWhileFormsLoaded(f)
            End If
        End Sub

        ' VB6 Unload: QueryUnload and Unload run, and the form goes (a control array element is removed).
        Public Sub Unload6(ByVal [Object] As Object)
            Dim f As VB6Form = TryCast([Object], VB6Form)
            If f IsNot Nothing Then
                If f.IsDisposed Then Return
                If f.Visible OrElse f.Modal Then
                    f.UnloadingByCode = True
                    f.Close()
                    If f.Modal Then Return
                    If Not f.Visible AndAlso Not f.IsDisposed Then f.Dispose()
                ElseIf Not f.IsLoaded OrElse f.UnloadHidden() Then
                    f.Dispose()
                End If
                Return
            End If
            Dim arr As IVB6ControlArray = Nothing
            If [Object] IsNot Nothing AndAlso VB6ControlArrays.Owners.TryGetValue([Object], arr) Then arr.Remove([Object])
            Dim c As Control = TryCast([Object], Control)
            If c IsNot Nothing Then
                If c.Parent IsNot Nothing Then c.Parent.Controls.Remove(c)
                c.Dispose()
            ElseIf TypeOf [Object] Is ToolStripItem Then
                DirectCast([Object], ToolStripItem).Dispose()
            End If
        End Sub

        ' VB6 String(n, character): the character (or character code) n times.
        Public Function String6(ByVal Number As Integer, ByVal Character As Object) As String
            ' A negative count gives "" in this stub; VB6 raises error 5, Invalid procedure call
            ' or argument.
            If Number <= 0 Then Return ""
            Dim ch As Char
            If TypeOf Character Is String Then
                ch = CStr(Character)(0)
            ElseIf TypeOf Character Is Char Then
                ch = CChar(Character)
            Else
                ch = ChrW(CInt(Character) And &HFF)
            End If
            Return New String(ch, Number)
        End Function

        Public Function DoEvents6() As Integer
            Application.DoEvents()
            Return Application.OpenForms.Count
        End Function

        ' VB6 Len of a Variant: the length of its text; Null and Empty are 0. Of a user-defined type
        ' (a Structure): its size in bytes.
        Public Function Len6(ByVal Expression As Object) As Integer
            Expression = VB6VariantMethods.VariantValue(Expression)
            If Expression Is Nothing OrElse TypeOf Expression Is DBNull Then Return 0
            If TypeOf Expression Is String Then Return DirectCast(Expression, String).Length
            Dim t As Type = Expression.GetType()
            If t.IsValueType AndAlso Not (t.IsPrimitive OrElse t.IsEnum OrElse TypeOf Expression Is Date OrElse TypeOf Expression Is Decimal) Then Return Runtime.InteropServices.Marshal.SizeOf(Expression)
            Return CStr(Expression).Length
        End Function

        Public Function IsDate6(ByVal Expression As Object) As Boolean
            Expression = VB6VariantMethods.VariantValue(Expression)
            If Expression Is Nothing OrElse TypeOf Expression Is DBNull Then Return False
            Return Information.IsDate(Expression)
        End Function

        Public Function IsNumeric6(ByVal Expression As Object) As Boolean
            Expression = VB6VariantMethods.VariantValue(Expression)
            If Expression Is Nothing OrElse TypeOf Expression Is DBNull Then Return False
            If TypeOf Expression Is Date Then Return False
            If TypeOf Expression Is String Then
                Dim s As String = DirectCast(Expression, String).Trim()
                If s = "" Then Return False
                Dim d As Double
                Return Double.TryParse(s, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, d) OrElse
                       (s.StartsWith("&H", StringComparison.OrdinalIgnoreCase) AndAlso Information.IsNumeric(s))
            End If
            Return Information.IsNumeric(Expression)
        End Function

        ' Seconds since midnight.
        Public Function Timer6() As Single
            Return CSng(DateTime.Now.TimeOfDay.TotalSeconds)
        End Function

        Public Function CDate6(ByVal Expression As Object) As Date
            Return VB6VariantMethods.ToDate(VB6VariantMethods.VariantValue(Expression))
        End Function

        ' VB6 Str: a number as text, a leading space when it is not negative.
        Public Function Str6(ByVal Number As Object) As String
            Number = VB6VariantMethods.VariantValue(Number)
            If TypeOf Number Is DBNull Then Throw New InvalidCastException("Invalid use of Null")
            Return Conversion.Str(Number)
        End Function

        Public Function Abs6(ByVal Number As Object) As Object
            Number = VB6VariantMethods.VariantValue(Number)
            If Number Is Nothing Then Return 0
            If TypeOf Number Is DBNull Then Return Number
            If TypeOf Number Is Decimal Then Return Math.Abs(CDec(Number))
            If TypeOf Number Is Integer OrElse TypeOf Number Is Short OrElse TypeOf Number Is Byte Then Return Math.Abs(CInt(Number))
            If TypeOf Number Is Long Then Return Math.Abs(CLng(Number))
            Return Math.Abs(CDbl(Number))
        End Function

        ' An Optional Variant that was left out is Missing: it stays so, anything else stays as it is.
        Public Sub FixOptionalParameter6(ByRef Parameter As Object)
            If TypeOf Parameter Is Reflection.Missing Then Parameter = Nothing
        End Sub

        ' VB6 Split: an empty text gives an empty array (UBound -1).
        Public Function Split6(ByVal Expression As String, Optional ByVal Delimiter As String = " ", Optional ByVal Limit As Integer = -1, Optional ByVal Compare As CompareMethod = CompareMethod.Binary) As String()
            If String.IsNullOrEmpty(Expression) Then Return New String() {}
            Return Strings.Split(Expression, Delimiter, Limit, Compare)
        End Function

        ' VB6 LoadPicture: no file gives no picture.
        Public Function LoadPicture6(Optional ByVal FileName As Object = Nothing, Optional ByVal Size As Object = Nothing, Optional ByVal ColorDepth As Object = Nothing, Optional ByVal X As Object = Nothing, Optional ByVal Y As Object = Nothing) As Image
            ' Size, ColorDepth, X and Y are ignored in this stub; VB6 uses them to pick the icon
            ' or cursor image of the asked size and colour depth.
            If FileName Is Nothing OrElse TypeOf FileName Is Reflection.Missing OrElse CStr(FileName) = "" Then Return Nothing
            Dim path As String = VB6FileMethods.NativePath(CStr(FileName))
            If Not File.Exists(path) Then Throw New FileNotFoundException("File not found", CStr(FileName))
            Using fs As New FileStream(path, FileMode.Open, FileAccess.Read)
                Return New Bitmap(Image.FromStream(fs))
            End Using
        End Function

        ' CreateObject for the one ProgId the code names; other classes come from the programs' own types.
        Public Function CreateObject6(ByVal ProgId As String, Optional ByVal ServerName As String = "") As Object
            ' Only Scripting.FileSystemObject is made and ServerName is ignored in this stub; VB6
            ' CreateObject creates any registered COM class, on the named remote server when one
            ' is given.
            If String.Equals(ProgId, "Scripting.FileSystemObject", StringComparison.OrdinalIgnoreCase) Then Return New VB6FileSystemObject()
            Throw New Exception("ActiveX component can't create object: " & ProgId)
        End Function

        ' VB6 Dir: the first name that fits the pattern (Dir6() gives the next); "" when none is left.
        Public Function Dir6(Optional ByVal PathName As String = Nothing, Optional ByVal Attributes As FileAttribute = FileAttribute.Normal) As String
            Return VB6Dir.Dir(PathName, Attributes)
        End Function

        ' DAO's DBEngine: opens an Access database (DBEngine6.OpenDatabase).
        Public ReadOnly Property DBEngine6() As DAODBEngine
            Get
                Return DAODBEngine.Instance
            End Get
        End Property

    End Module

    ' The state of Dir between calls.
    Friend NotInheritable Class VB6Dir
        Private Shared pending As Queue(Of String)
        Private Shared pendingAttr As FileAttribute

        Public Shared Function Dir(ByVal pathName As String, ByVal attr As FileAttribute) As String
            If pathName Is Nothing Then
                If pending Is Nothing Then Throw New ArgumentException("Invalid procedure call or argument")
                Return NextName()
            End If
            pending = New Queue(Of String)
            pendingAttr = attr
            Dim path As String = VB6FileMethods.NativePath(pathName)
            If path = "" Then Return ""
            Dim folder As String = IO.Path.GetDirectoryName(path)
            Dim pattern As String = IO.Path.GetFileName(path)
            If String.IsNullOrEmpty(folder) Then folder = "."
            If pattern = "" Then pattern = "*"
            Dim wantDirs As Boolean = (attr And FileAttribute.Directory) <> 0
            If pattern.IndexOfAny(New Char() {"*"c, "?"c}) < 0 Then
                If File.Exists(path) Then Return pattern
                If wantDirs AndAlso Directory.Exists(path) Then Return pattern
                Return ""
            End If
            If Not Directory.Exists(folder) Then Return ""
            Dim names As New List(Of String)
            If wantDirs AndAlso (pattern = "*" OrElse pattern = "*.*") Then
                names.Add(".")
                names.Add("..")
            End If
            ' Names come out sorted case-insensitively, and system files are kept, in this stub;
            ' VB6 returns them in the file system's own order and leaves out system files unless
            ' vbSystem is among the attributes.
            For Each e As String In Directory.GetFiles(folder, pattern).OrderBy(Function(s) s, StringComparer.OrdinalIgnoreCase)
                Dim fa As FileAttributes = File.GetAttributes(e)
                If (fa And FileAttributes.Hidden) <> 0 AndAlso (attr And FileAttribute.Hidden) = 0 Then Continue For
                names.Add(IO.Path.GetFileName(e))
            Next
            If wantDirs Then
                For Each e As String In Directory.GetDirectories(folder, pattern).OrderBy(Function(s) s, StringComparer.OrdinalIgnoreCase)
                    names.Add(IO.Path.GetFileName(e))
                Next
            End If
            For Each n As String In names
                pending.Enqueue(n)
            Next
            Return NextName()
        End Function

        Private Shared Function NextName() As String
            If pending.Count = 0 Then Return ""
            Return pending.Dequeue()
        End Function
    End Class

End Namespace
