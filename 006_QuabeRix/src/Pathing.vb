' Turns a drive-letter path into its network share form by asking the Windows API which remote
' name the drive maps to, and returns the input unchanged when the drive isn't mapped or the call
' fails.
Option Strict Off
Option Explicit On 

Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Text

Module Pathing

    <DllImport("mpr.dll", EntryPoint:="WNetGetConnection", CharSet:=CharSet.Unicode, SetLastError:=True)> _
    Public Function WNetGetConnection(<MarshalAs(UnmanagedType.LPTStr)> ByVal localName As String, _
    <MarshalAs(UnmanagedType.LPTStr)> ByVal remoteName As StringBuilder, ByRef length As Integer) As Integer
    End Function

    ''' <summary>
    ''' Converts a path on a mapped drive letter to its UNC path; other paths are returned unchanged.
    ''' </summary>
    Public Function GetUNCPath2(ByVal originalPath As String) As String
        Dim builder As StringBuilder
        Dim startIndex As Int32
        Dim currentPath As String
        builder = New StringBuilder(512)
        ' The buffer's capacity of 512 is passed as its length in characters.
        startIndex = builder.Capacity

        ' Only paths starting with a letter and a colon are looked up.
        If originalPath.Length >= 2 AndAlso originalPath(1) = ":"c _
        AndAlso (originalPath(0) >= "a"c AndAlso originalPath(0) <= "z"c _
            OrElse originalPath(0) >= "A"c AndAlso originalPath(0) <= "Z"c) Then

            ' A zero result means success; any other value falls through to the unchanged path.
            If WNetGetConnection(originalPath.Substring(0, 2), builder, startIndex) = 0 Then
                Dim directory As New DirectoryInfo(originalPath)
                ' The "X:" prefix is dropped from the full path, so "Z:\docs\a.txt" on a drive
                ' mapped to "\\srv\share" gives "\\srv\share\docs\a.txt".
                currentPath = Path.GetFullPath(originalPath).Substring(2)
                Return builder.ToString().Trim() & currentPath
            End If
        End If

        Return originalPath
    End Function

End Module
