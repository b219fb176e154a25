' Stand-in for the VB6 migration runtime: VB6 file numbers (FreeFile6, FileOpen6, FilePrintLine6, FileLineInput6, EOF6, FileClose6) and a FileSystemObject.
Imports System.IO
Imports System.Text

Namespace VBLibrary

    Public Module VB6FileMethods

        Private NotInheritable Class OpenFile
            Public Reader As StreamReader
            Public Writer As StreamWriter
        End Class

        Private ReadOnly Files As New Dictionary(Of Integer, OpenFile)

        ' VB6 text files are in the Windows code page.
        Friend ReadOnly Property AnsiEncoding() As Encoding
            Get
                ' The code page is fixed at 1252, with a fixed fallback, unlike VB6, which uses
                ' the system's ANSI code page.
                Try
                    Return Encoding.GetEncoding(1252)
                Catch ex As Exception
                    Return Encoding.GetEncoding(28591)
                End Try
            End Get
        End Property

        ' A path written Windows-style works on this system too.
        ' Windows ignores the case of names (the code upper-cases folders it shows): a name that
        ' is not found as written is taken in the case that the folder holds it.
        Public Function NativePath(ByVal path As String) As String
            If path Is Nothing Then Return Nothing
            If IO.Path.DirectorySeparatorChar <> "/"c Then Return path
            path = path.Replace("\"c, "/"c)
            If path = "" OrElse File.Exists(path) OrElse Directory.Exists(path) Then Return path
            Dim sParte As String() = path.Split("/"c)
            Dim sFeito As String = If(sParte(0) = "", "/", sParte(0))
            For i As Integer = 1 To sParte.Length - 1
                Dim sNome As String = sParte(i)
                If sNome <> "" AndAlso Directory.Exists(sFeito) AndAlso Not File.Exists(IO.Path.Combine(sFeito, sNome)) AndAlso Not Directory.Exists(IO.Path.Combine(sFeito, sNome)) Then
                    sNome = If(Directory.EnumerateFileSystemEntries(sFeito).Select(Function(e) IO.Path.GetFileName(e)).FirstOrDefault(Function(e) String.Equals(e, sNome, StringComparison.OrdinalIgnoreCase)), sNome)
                End If
                sFeito = IO.Path.Combine(sFeito, sNome)
            Next
            Return If(path.EndsWith("/"), sFeito & "/", sFeito)
        End Function

        Public Function FreeFile6(Optional ByVal RangeNumber As Integer = 0) As Integer
            ' Numbers are searched upward without limit, unlike VB6 FreeFile, which raises error
            ' 67 when every number from 1 to 255 (256 to 511 for RangeNumber 1) is in use.
            Dim n As Integer = If(RangeNumber = 1, 256, 1)
            While Files.ContainsKey(n)
                n += 1
            End While
            Return n
        End Function

        Public Sub FileOpen6(ByVal FileNumber As Integer, ByVal FileName As String, ByVal Mode As OpenMode, Optional ByVal Access As OpenAccess = OpenAccess.Default, Optional ByVal Share As OpenShare = OpenShare.Default, Optional ByVal RecordLength As Integer = -1)
            If Files.ContainsKey(FileNumber) Then Throw New IOException("File already open")
            Dim path As String = NativePath(FileName)
            Dim f As New OpenFile()
            Select Case Mode
                Case OpenMode.Input
                    If Not File.Exists(path) Then Throw New FileNotFoundException("File not found", FileName)
                    f.Reader = New StreamReader(New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), AnsiEncoding, True)
                Case OpenMode.Append
                    f.Writer = New StreamWriter(New FileStream(path, FileMode.Append, FileAccess.Write, FileShare.Read), AnsiEncoding)
                ' Access, Share and RecordLength are ignored, and Random and Binary come here like
                ' Output, emptying the file and allowing only writes, unlike VB6, where those
                ' modes keep the contents and allow reading and writing.
                Case Else
                    f.Writer = New StreamWriter(New FileStream(path, FileMode.Create, FileAccess.Write, FileShare.Read), AnsiEncoding)
            End Select
            If f.Writer IsNot Nothing Then f.Writer.NewLine = vbCrLf
            Files(FileNumber) = f
        End Sub

        ' Print #n, a; b: the values one after the other, then a line end.
        Public Sub FilePrintLine6(ByVal FileNumber As Integer, ByVal ParamArray Output() As Object)
            Dim w As StreamWriter = GetFile(FileNumber).Writer
            If w Is Nothing Then Throw New IOException("Bad file mode")
            If Output IsNot Nothing Then
                For Each o As Object In Output
                    ' Values go through CStr alone, unlike VB6 Print #, which writes a space
                    ' before a positive number and one after every number.
                    If o IsNot Nothing AndAlso Not TypeOf o Is DBNull Then w.Write(CStr(o))
                Next
            End If
            w.WriteLine()
        End Sub

        Public Function FileLineInput6(ByVal FileNumber As Integer) As String
            Dim r As StreamReader = GetFile(FileNumber).Reader
            If r Is Nothing Then Throw New IOException("Bad file mode")
            Dim line As String = r.ReadLine()
            If line Is Nothing Then Throw New EndOfStreamException("Input past end of file")
            Return line
        End Function

        Public Function EOF6(ByVal FileNumber As Integer) As Boolean
            Dim r As StreamReader = GetFile(FileNumber).Reader
            If r Is Nothing Then Return True
            Return r.Peek() < 0
        End Function

        ' Close #n[, #m]; Close without numbers closes every file.
        Public Sub FileClose6(ByVal ParamArray FileNumbers() As Integer)
            Dim nums As IEnumerable(Of Integer) = If(FileNumbers Is Nothing OrElse FileNumbers.Length = 0, Files.Keys.ToList(), FileNumbers)
            For Each n As Integer In nums
                Dim f As OpenFile = Nothing
                If Files.TryGetValue(n, f) Then
                    If f.Reader IsNot Nothing Then f.Reader.Dispose()
                    If f.Writer IsNot Nothing Then f.Writer.Dispose()
                    Files.Remove(n)
                End If
            Next
        End Sub

        Private Function GetFile(ByVal n As Integer) As OpenFile
            Dim f As OpenFile = Nothing
            If Not Files.TryGetValue(n, f) Then Throw New IOException("Bad file name or number")
            Return f
        End Function

    End Module

    ' Scripting.FileSystemObject as the code uses it: folders and their files.
    Public Class VB6FileSystemObject
        Public Function GetFolder(ByVal FolderPath As String) As VB6FsoFolder
            Dim p As String = VB6FileMethods.NativePath(FolderPath)
            If Not Directory.Exists(p) Then Throw New DirectoryNotFoundException("Path not found: " & FolderPath)
            Return New VB6FsoFolder(p)
        End Function

        Public Function FolderExists(ByVal FolderSpec As String) As Boolean
            Return Directory.Exists(VB6FileMethods.NativePath(FolderSpec))
        End Function

        Public Function FileExists(ByVal FileSpec As String) As Boolean
            Return File.Exists(VB6FileMethods.NativePath(FileSpec))
        End Function
    End Class

    Public Class VB6FsoFolder
        Private ReadOnly mPath As String

        Friend Sub New(ByVal path As String)
            mPath = path
        End Sub

        Public ReadOnly Property Path() As String
            Get
                Return mPath
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return IO.Path.GetFileName(mPath.TrimEnd(IO.Path.DirectorySeparatorChar))
            End Get
        End Property

        Public ReadOnly Property Files() As List(Of VB6FsoFile)
            Get
                Return Directory.GetFiles(mPath).OrderBy(Function(f) f, StringComparer.OrdinalIgnoreCase).Select(Function(f) New VB6FsoFile(f)).ToList()
            End Get
        End Property
    End Class

    Public Class VB6FsoFile
        Private ReadOnly mPath As String

        Friend Sub New(ByVal path As String)
            mPath = path
        End Sub

        Public ReadOnly Property Path() As String
            Get
                Return mPath
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return IO.Path.GetFileName(mPath)
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return mPath
        End Function
    End Class

End Namespace
