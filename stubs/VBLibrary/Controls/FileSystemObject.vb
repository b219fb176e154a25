' Stand-in for the VB6 migration runtime: VB6FileSystemObject, the Scripting.FileSystemObject the code asks for (GetFolder, Files, Name).
Imports System.Collections.Generic
Imports System.IO

Namespace VBLibrary

    Public Class VB6FileSystemObject
        ' VB6 raised error 76 "Path not found" for a missing folder.
        Public Function GetFolder(ByVal FolderPath As String) As VB6Folder
            If Not Directory.Exists(FolderPath) Then Err.Raise(76, "FileSystemObject", "Path not found")
            Return New VB6Folder(FolderPath)
        End Function
    End Class

    Public Class VB6Folder
        Private ReadOnly mPath As String

        Friend Sub New(ByVal path As String)
            mPath = path
        End Sub

        Public ReadOnly Property Path() As String
            Get
                Return mPath
            End Get
        End Property

        Public ReadOnly Property Files() As List(Of VB6File)
            Get
                Dim list As New List(Of VB6File)
                For Each f As String In Directory.GetFiles(mPath)
                    list.Add(New VB6File(f))
                Next
                Return list
            End Get
        End Property
    End Class

    Public Class VB6File
        Private ReadOnly mPath As String

        Friend Sub New(ByVal path As String)
            mPath = path
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return System.IO.Path.GetFileName(mPath)
            End Get
        End Property

        Public ReadOnly Property Path() As String
            Get
                Return mPath
            End Get
        End Property
    End Class

End Namespace
