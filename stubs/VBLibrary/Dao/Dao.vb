' Stand-in for the VB6 migration runtime: the DAO objects the code names (DBEngine6.OpenDatabase, TableDefs, fields). There is no Jet engine here:
' a database file opens when it exists and its table definitions are those it was given (none read from the file); field settings are kept in memory.
Imports System.IO

Namespace VBLibrary

    Public Enum DAODataTypeEnum
        dbBoolean = 1
        dbByte = 2
        dbInteger = 3
        dbLong = 4
        dbCurrency = 5
        dbSingle = 6
        dbDouble = 7
        dbDate = 8
        dbBinary = 9
        dbText = 10
        dbLongBinary = 11
        dbMemo = 12
        dbGUID = 15
    End Enum

    Public Enum DAOTableDefAttributeEnum
        dbAttachExclusive = 65536
        dbAttachSavePWD = 131072
        dbSystemObject = -2147483646
        dbAttachedTable = 1073741824
        dbAttachedODBC = 536870912
        dbHiddenObject = 1
    End Enum

    Public Class DAODBEngine
        Friend Shared ReadOnly Instance As New DAODBEngine()

        ' DAO error 3024 when the file is not there.
        Public Function OpenDatabase(ByVal Name As String, Optional ByVal Options As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing, Optional ByVal Connect As Object = Nothing) As DAODatabase
            ' Options, ReadOnly and Connect are ignored, and the name is only checked for an
            ' existing file; nothing is opened or locked.
            Dim path As String = VB6FileMethods.NativePath(Name)
            ' A missing file throws FileNotFoundException instead of raising DAO error 3024, so a
            ' handler that tests Err.Number for 3024 does not see it.
            If Not File.Exists(path) Then Throw New FileNotFoundException("Could not find file '" & Name & "'.", Name)
            Return New DAODatabase(Name)
        End Function
    End Class

    Public Class DAODatabase
        Private ReadOnly mName As String
        Private ReadOnly mTableDefs As New DAOTableDefs()

        Friend Sub New(ByVal name As String)
            mName = name
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return mName
            End Get
        End Property

        Public ReadOnly Property TableDefs() As DAOTableDefs
            Get
                Return mTableDefs
            End Get
        End Property

        Public Sub Close()
        End Sub
    End Class

    Public Class DAOTableDefs
        Inherits List(Of DAOTableDef)

        Default Public Shadows ReadOnly Property Item(ByVal Index As Object) As DAOTableDef
            Get
                If TypeOf Index Is String Then
                    Dim t As DAOTableDef = Me.Find(Function(x) String.Equals(x.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If t Is Nothing Then Throw New KeyNotFoundException("Item not found in this collection.")
                    Return t
                End If
                Return MyBase.Item(CInt(Index))
            End Get
        End Property
    End Class

    Public Class DAOTableDef
        Public Property Name() As String = ""
        Public Property Attributes() As Integer
        Public ReadOnly Property Fields() As New DAOFields()
    End Class

    Public Class DAOFields
        Inherits List(Of DAOField)

        Default Public Shadows ReadOnly Property Item(ByVal Index As Object) As DAOField
            Get
                If TypeOf Index Is String Then
                    Dim f As DAOField = Me.Find(Function(x) String.Equals(x.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If f Is Nothing Then Throw New KeyNotFoundException("Item not found in this collection.")
                    Return f
                End If
                Return MyBase.Item(CInt(Index))
            End Get
        End Property
    End Class

    Public Class DAOField
        Public Property Name() As String = ""
        Public Property Type() As Short
        Public Property Size() As Integer
        Public Property Required() As Boolean
        Public Property AllowZeroLength() As Boolean
    End Class

End Namespace
