' Stand-in for classic ADO (ADODB) over PostgreSQL: Connection (and ConnectionClass, which the code
' creates with New), its Properties and Errors. Whatever the connection string says, Open opens the
' PostgreSQL of db/settings.conf (see Backend.vb).
Imports System.Collections
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports Npgsql

Namespace ADODB

    Public Class Connection

        Private mDb As NpgsqlConnection
        Private mTransaction As NpgsqlTransaction
        Private ReadOnly mErrors As New Errors()

        Public Property ConnectionString As String = ""
        ''' <summary>
        ''' Open never reads this value, whereas ADO applies it while opening the connection.
        ''' </summary>
        Public Property ConnectionTimeout As Integer = 15
        Public Property CommandTimeout As Integer = 30
        Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer

        Public ReadOnly Property State As Integer
            Get
                Return If(mDb IsNot Nothing, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
            End Get
        End Property

        Public ReadOnly Property Errors As Errors
            Get
                Return mErrors
            End Get
        End Property

        ''' <summary>Provider properties: "DBMS Name" answers PostgreSQL.</summary>
        Public ReadOnly Property Properties As Properties
            Get
                Dim version As String = If(mDb IsNot Nothing, mDb.ServerVersion, "")
                ' Only these two names exist in this stub. Any other provider property that ADO
                ' would list raises adErrItemNotFound in Item.
                Return New Properties(New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
                    {"DBMS Name", "PostgreSQL"}, {"DBMS Version", version}})
            End Get
        End Property

        Public Sub Open(Optional ConnectionString As String = "", Optional UserID As String = "",
                        Optional Password As String = "", Optional Options As Integer = -1)
            If mDb IsNot Nothing Then Throw AdoError(ErrorValueEnum.adErrObjectOpen, "Operation is not allowed when the object is open.")
            If Not String.IsNullOrEmpty(ConnectionString) Then Me.ConnectionString = ConnectionString
            ' UserID, Password and Options go unused here. In ADO, UserID and Password override
            ' the connection string's credentials, and adAsyncConnect opens the connection
            ' asynchronously.
            Dim db As New NpgsqlConnection(PgConnectionString(Me.ConnectionString))
            Try
                db.Open()
            Catch ex As Exception
                db.Dispose()
                Throw Failed(ex)
            End Try
            mDb = db
        End Sub

        Public Sub Close()
            If mDb Is Nothing Then Throw AdoError(ErrorValueEnum.adErrObjectClosed, "Operation is not allowed when the object is closed.")
            If mTransaction IsNot Nothing Then mTransaction.Dispose()
            mTransaction = Nothing
            mDb.Dispose()
            mDb = Nothing
        End Sub

        ''' <summary>Runs a statement; a statement with rows gives an open Recordset, any other a closed
        ''' one. Options (adCmdText, adExecuteNoRecords...) change nothing here.</summary>
        Public Function Execute(CommandText As String, Optional ByRef RecordsAffected As Object = Nothing,
                                Optional Options As Integer = -1) As Recordset
            Dim affected As Integer
            Dim rs As Recordset = Run(CommandText, Nothing, affected, -1, Nothing)
            RecordsAffected = affected
            Return rs
        End Function

        Public Function BeginTrans() As Integer
            MustBeOpen()
            If mTransaction IsNot Nothing Then Throw AdoError(3251, "Only one transaction at a time is supported.")
            mTransaction = mDb.BeginTransaction()
            ' This always returns 1, and a second BeginTrans raises an error. ADO returns the
            ' nesting level for providers that support nested transactions.
            Return 1
        End Function

        Public Sub CommitTrans()
            EndTransaction(True)
        End Sub

        Public Sub RollbackTrans()
            EndTransaction(False)
        End Sub

        Private Sub EndTransaction(commit As Boolean)
            MustBeOpen()
            If mTransaction Is Nothing Then Throw AdoError(3251, "No transaction is active.")
            Try
                If commit Then mTransaction.Commit() Else mTransaction.Rollback()
            Catch ex As Exception
                Throw Failed(ex)
            Finally
                mTransaction.Dispose()
                mTransaction = Nothing
            End Try
        End Sub

        Private Sub MustBeOpen()
            If mDb Is Nothing Then Throw AdoError(ErrorValueEnum.adErrObjectClosed, "Operation is not allowed when the object is closed.")
        End Sub

        ''' <summary>Runs sql (with $n parameters when given) and reads the first result that has
        ''' columns into target (a new Recordset when Nothing). Inside a transaction a failed statement is undone alone, as the
        ''' servers the code was written for do, and the transaction goes on.</summary>
        Friend Function Run(sql As String, parameters As IList(Of NpgsqlParameter), ByRef affected As Integer,
                            maxRecords As Integer, target As Recordset) As Recordset
            MustBeOpen()
            mErrors.Clear()
            Dim rs As Recordset = If(target, New RecordsetClass())
            affected = 0
            Using cmd As New NpgsqlCommand(sql, mDb, mTransaction)
                cmd.CommandTimeout = CommandTimeout
                If parameters IsNot Nothing Then
                    For Each p As NpgsqlParameter In parameters
                        cmd.Parameters.Add(p)
                    Next
                End If
                If mTransaction IsNot Nothing Then mTransaction.Save("adodb_statement")
                Try
                    Using reader As NpgsqlDataReader = cmd.ExecuteReader()
                        Do
                            If reader.FieldCount > 0 AndAlso rs.State = ObjectStateEnum.adStateClosed Then
                                rs.Load(reader, Me, sql, maxRecords)
                            End If
                        Loop While reader.NextResult()
                        affected = Math.Max(reader.RecordsAffected, 0)
                    End Using
                Catch ex As Exception
                    If mTransaction IsNot Nothing Then mTransaction.Rollback("adodb_statement")
                    Throw Failed(ex)
                End Try
                If mTransaction IsNot Nothing Then mTransaction.Release("adodb_statement")
            End Using
            Return rs
        End Function

        Private Function Failed(ex As Exception) As COMException
            Dim e As COMException = ProviderError(ex)
            mErrors.Add(New [Error](e.ErrorCode, e.Message, If(TryCast(ex, PostgresException)?.SqlState, "")))
            Return e
        End Function

    End Class

    Public Class ConnectionClass
        Inherits Connection
    End Class

    Public Class [Property]
        Public ReadOnly Property Name As String
        Public ReadOnly Property Value As Object

        Friend Sub New(name As String, value As Object)
            Me.Name = name
            Me.Value = value
        End Sub
    End Class

    Public Class Properties
        Private ReadOnly mItems As Dictionary(Of String, Object)

        Friend Sub New(items As Dictionary(Of String, Object))
            mItems = items
        End Sub

        Default Public ReadOnly Property Item(Index As Object) As [Property]
            Get
                Dim name As String = CStr(Index)
                If Not mItems.ContainsKey(name) Then Throw AdoError(ErrorValueEnum.adErrItemNotFound, "Item cannot be found in the collection corresponding to the requested name or ordinal.")
                Return New [Property](name, mItems(name))
            End Get
        End Property
    End Class

    ''' <summary>A provider error of the last statement that failed on a connection.</summary>
    Public Class [Error]
        Public ReadOnly Property Number As Integer
        Public ReadOnly Property Description As String
        Public ReadOnly Property SQLState As String
        ''' <summary>
        ''' Nothing ever sets this, so it stays 0, whereas ADO fills it with the provider's native
        ''' error code.
        ''' </summary>
        Public ReadOnly Property NativeError As Integer
        Public ReadOnly Property Source As String = "Npgsql"

        Friend Sub New(number As Integer, description As String, sqlState As String)
            Me.Number = number
            Me.Description = description
            Me.SQLState = sqlState
        End Sub
    End Class

    Public Class Errors
        Implements IEnumerable

        Private ReadOnly mItems As New List(Of [Error])

        Public ReadOnly Property Count As Integer
            Get
                Return mItems.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As [Error]
            Get
                ' An index out of range raises .NET's ArgumentOutOfRangeException here rather than
                ' ADO's adErrItemNotFound.
                Return mItems(CInt(Index))
            End Get
        End Property

        Public Sub Clear()
            mItems.Clear()
        End Sub

        Friend Sub Add(e As [Error])
            mItems.Add(e)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mItems.GetEnumerator()
        End Function
    End Class

End Namespace
