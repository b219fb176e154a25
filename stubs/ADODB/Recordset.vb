' Stand-in for classic ADO (ADODB) over PostgreSQL: Recordset (and RecordsetClass, which the code
' creates with New). Rows are read whole when the statement runs (a client-side static cursor), so
' recordsets nest on one connection as they do in ADO. AddNew/Update/Delete write back to the table of
' a "SELECT ... FROM table ..." (or a table name) through SQL with parameters.
Imports System.Collections.Generic
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Npgsql

Namespace ADODB

    Public Class Recordset

        Private mColumns As New List(Of ColumnInfo)
        Private mRows As New List(Of Object())
        Private mPosition As Integer
        Private mOpen As Boolean
        Private mFields As Fields
        Private mConnection As Connection
        Private mSource As String
        Private mEdit As Object()
        Private mChanged As Boolean()
        Private mAdding As Boolean
        Private mDeletedHere As Boolean

        ''' <summary>At most this many rows are read (0: all).</summary>
        Public Property MaxRecords As Integer

        Public ReadOnly Property State As Integer
            Get
                Return If(mOpen, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                MustBeOpen()
                Return mFields
            End Get
        End Property

        ''' <summary>rs("x") and rs!x.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Field
            Get
                Return Fields.Item(Index)
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                MustBeOpen()
                Return mPosition >= mRows.Count
            End Get
        End Property

        Public ReadOnly Property BOF As Boolean
            Get
                MustBeOpen()
                Return mPosition < 0 OrElse mRows.Count = 0
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                MustBeOpen()
                Return mRows.Count
            End Get
        End Property

        ''' <summary>Source: a SELECT or a table name, run on ActiveConnection (a Connection or a
        ''' connection string); or a Stream written by Save.</summary>
        Public Sub Open(Optional Source As Object = Nothing, Optional ActiveConnection As Object = Nothing,
                        Optional CursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified,
                        Optional LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified,
                        Optional Options As Integer = -1)
            ' CursorType, LockType and Options are ignored here, so every recordset can scroll,
            ' counts its rows and can be written back. In ADO, the default forward-only, read-only
            ' open gives RecordCount -1 and refuses AddNew, Update and Delete.
            If mOpen Then Throw AdoError(ErrorValueEnum.adErrObjectOpen, "Operation is not allowed when the object is open.")
            If TypeOf Source Is Stream Then
                Restore(DirectCast(Source, Stream).Buffer)
                Return
            End If
            Dim cn As Connection = TryCast(ActiveConnection, Connection)
            If cn Is Nothing Then
                cn = New Connection()
                cn.Open(CStr(ActiveConnection))
            End If
            Dim sql As String = CStr(Source).Trim()
            If Not Regex.IsMatch(sql, "\s") Then sql = "SELECT * FROM " & sql
            Dim affected As Integer
            cn.Run(sql, Nothing, affected, MaxRecords, Me)
        End Sub

        Friend Sub Load(reader As NpgsqlDataReader, cn As Connection, sql As String, maxRecords As Integer)
            mColumns = New List(Of ColumnInfo)
            For i As Integer = 0 To reader.FieldCount - 1
                mColumns.Add(New ColumnInfo(reader.GetName(i), reader.GetFieldType(i), reader.GetDataTypeName(i)))
            Next
            mRows = New List(Of Object())
            Do While (maxRecords <= 0 OrElse mRows.Count < maxRecords) AndAlso reader.Read()
                Dim row(mColumns.Count - 1) As Object
                For i As Integer = 0 To row.Length - 1
                    row(i) = ColumnInfo.AdoValue(reader.GetValue(i))
                Next
                mRows.Add(row)
            Loop
            mConnection = cn
            mSource = sql
            Opened()
        End Sub

        Private Sub Opened()
            mPosition = 0
            mEdit = Nothing
            mDeletedHere = False
            mFields = New Fields(Me, mColumns)
            mOpen = True
        End Sub

        ''' <summary>
        ''' Close drops a pending edit without writing it. ADO raises an error when Close is called
        ''' while an edit is in progress.
        ''' </summary>
        Public Sub Close()
            MustBeOpen()
            mOpen = False
            mRows = New List(Of Object())
            mEdit = Nothing
        End Sub

        Public Sub MoveNext()
            If EOF Then Throw NoCurrentRecord()
            FlushEdit()
            If mDeletedHere Then mDeletedHere = False Else mPosition += 1
        End Sub

        Public Sub MovePrevious()
            If BOF Then Throw NoCurrentRecord()
            MoveTo(mPosition - 1)
        End Sub

        Public Sub MoveFirst()
            MustBeOpen()
            MoveTo(0)
        End Sub

        Public Sub MoveLast()
            MustBeOpen()
            MoveTo(mRows.Count - 1)
        End Sub

        Private Sub MoveTo(position As Integer)
            FlushEdit()
            mDeletedHere = False
            mPosition = position
        End Sub

        Public Sub AddNew()
            MustBeOpen()
            FlushEdit()
            mEdit = New Object(mColumns.Count - 1) {}
            For i As Integer = 0 To mEdit.Length - 1
                mEdit(i) = DBNull.Value
            Next
            mChanged = New Boolean(mColumns.Count - 1) {}
            mAdding = True
        End Sub

        ''' <summary>Writes the row begun by AddNew (INSERT) or the values set on the current row
        ''' (UPDATE) to the table.</summary>
        Public Sub Update()
            MustBeOpen()
            If mEdit Is Nothing Then Return
            Dim table As String = WritableTable()
            Dim values As New List(Of NpgsqlParameter)
            Dim sql As New StringBuilder()
            If mAdding Then
                Dim names As New List(Of String)
                For i As Integer = 0 To mEdit.Length - 1
                    If mChanged(i) Then
                        names.Add(Quoted(mColumns(i).Name))
                        values.Add(PgParameter(mColumns(i).Type, mEdit(i)))
                    End If
                Next
                sql.Append("INSERT INTO ").Append(table)
                If names.Count = 0 Then
                    sql.Append(" DEFAULT VALUES")
                Else
                    sql.Append(" (").Append(String.Join(", ", names)).Append(") VALUES (")
                    For i As Integer = 1 To names.Count
                        sql.Append(If(i > 1, ", $", "$")).Append(i)
                    Next
                    sql.Append(")")
                End If
            Else
                sql.Append("UPDATE ").Append(table).Append(" SET ")
                For i As Integer = 0 To mEdit.Length - 1
                    If mChanged(i) Then
                        values.Add(PgParameter(mColumns(i).Type, mEdit(i)))
                        sql.Append(If(values.Count > 1, ", ", "")).Append(Quoted(mColumns(i).Name)).Append(" = $").Append(values.Count)
                    End If
                Next
                If values.Count = 0 Then
                    mEdit = Nothing
                    Return
                End If
                sql.Append(CurrentRowWhere(table, values))
            End If
            Dim affected As Integer
            mConnection.Run(sql.ToString(), values, affected, -1, Nothing)
            If affected = 0 Then Throw RowNotFound()
            If mAdding Then
                mRows.Add(mEdit)
                mPosition = mRows.Count - 1
            Else
                mRows(mPosition) = mEdit
            End If
            mEdit = Nothing
        End Sub

        ''' <summary>Deletes the current row from the table; MoveNext then reaches the row after it.</summary>
        Public Sub Delete(Optional AffectRecords As Integer = 1)
            ' AffectRecords is ignored, so only the current row is ever deleted. In ADO, other
            ' values widen the delete to a group of rows.
            If EOF OrElse BOF Then Throw NoCurrentRecord()
            mEdit = Nothing
            Dim table As String = WritableTable()
            Dim values As New List(Of NpgsqlParameter)
            Dim affected As Integer
            mConnection.Run("DELETE FROM " & table & CurrentRowWhere(table, values), values, affected, -1, Nothing)
            If affected = 0 Then Throw RowNotFound()
            mRows.RemoveAt(mPosition)
            mDeletedHere = True
        End Sub

        ''' <summary>Writes the recordset (columns and rows) to a Stream, to be read back by Open.</summary>
        Public Sub Save(Optional Destination As Object = Nothing,
                        Optional PersistFormat As PersistFormatEnum = PersistFormatEnum.adPersistADTG)
            ' PersistFormat is ignored, and Destination must be a Stream. The layout written below
            ' is readable only by this stub's Open, not as ADTG or XML the way ADO writes it. A
            ' file name, which ADO accepts, fails the cast.
            MustBeOpen()
            Dim target As Stream = DirectCast(Destination, Stream)
            If target.State = ObjectStateEnum.adStateClosed Then target.Open()
            Dim buffer As MemoryStream = target.Buffer
            buffer.SetLength(0)
            Dim w As New BinaryWriter(buffer)
            w.Write(SaveMark)
            w.Write(mColumns.Count)
            For Each c As ColumnInfo In mColumns
                w.Write(c.Name)
                w.Write(CInt(c.Type))
                w.Write(c.DefinedSize)
            Next
            w.Write(mRows.Count)
            For Each row As Object() In mRows
                For Each v As Object In row
                    ColumnInfo.WriteValue(w, v)
                Next
            Next
            w.Flush()
            buffer.Position = 0
        End Sub

        Private Const SaveMark As String = "ADODB-PG-RS1"

        Private Sub Restore(buffer As MemoryStream)
            Dim r As New BinaryReader(buffer)
            If r.ReadString() <> SaveMark Then Throw AdoError(3001, "The stream holds no saved recordset.")
            mColumns = New List(Of ColumnInfo)
            Dim n As Integer = r.ReadInt32()
            For i As Integer = 1 To n
                mColumns.Add(New ColumnInfo(r.ReadString(), CType(r.ReadInt32(), DataTypeEnum), r.ReadInt32()))
            Next
            mRows = New List(Of Object())
            Dim count As Integer = r.ReadInt32()
            For i As Integer = 1 To count
                Dim row(n - 1) As Object
                For j As Integer = 0 To n - 1
                    row(j) = ColumnInfo.ReadValue(r)
                Next
                mRows.Add(row)
            Next
            mConnection = Nothing
            mSource = Nothing
            Opened()
        End Sub

        Friend Function GetValue(ordinal As Integer) As Object
            MustBeOpen()
            If mEdit IsNot Nothing Then Return mEdit(ordinal)
            If mPosition < 0 OrElse mPosition >= mRows.Count Then Throw NoCurrentRecord()
            Return mRows(mPosition)(ordinal)
        End Function

        Friend Sub SetValue(ordinal As Integer, value As Object)
            MustBeOpen()
            If mEdit Is Nothing Then
                If mPosition < 0 OrElse mPosition >= mRows.Count Then Throw NoCurrentRecord()
                mEdit = CType(mRows(mPosition).Clone(), Object())
                mChanged = New Boolean(mColumns.Count - 1) {}
                mAdding = False
            End If
            mEdit(ordinal) = If(value, DBNull.Value)
            mChanged(ordinal) = True
        End Sub

        Private Sub FlushEdit()
            If mEdit IsNot Nothing Then Update()
        End Sub

        Private Sub MustBeOpen()
            If Not mOpen Then Throw AdoError(ErrorValueEnum.adErrObjectClosed, "Operation is not allowed when the object is closed.")
        End Sub

        Private Shared Function NoCurrentRecord() As Exception
            Return AdoError(ErrorValueEnum.adErrNoCurrentRecord, "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
        End Function

        Private Shared Function RowNotFound() As Exception
            Return New Runtime.InteropServices.COMException("Row cannot be located for updating. Some values may have been changed since it was last read.", &H80040E38)
        End Function

        ''' <summary>The table of a single-table SELECT (or a table name), which updates go to.</summary>
        Private Function WritableTable() As String
            Dim m As Match = Regex.Match(If(mSource, ""), "^\s*SELECT\s.*?\sFROM\s+([\w.""]+)\s*(?:$|;|WHERE\s|ORDER\s|GROUP\s)",
                                         RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If mConnection Is Nothing OrElse Not m.Success Then Throw AdoError(3251, "Current Recordset does not support updating.")
            Return m.Groups(1).Value
        End Function

        ''' <summary>" WHERE ctid = (the first row of the table equal to the current row as read)".</summary>
        Private Function CurrentRowWhere(table As String, values As List(Of NpgsqlParameter)) As String
            Dim row As Object() = mRows(mPosition)
            Dim parts As New List(Of String)
            For i As Integer = 0 To row.Length - 1
                Dim c As ColumnInfo = mColumns(i)
                If TypeOf row(i) Is DBNull Then
                    parts.Add(Quoted(c.Name) & " IS NULL")
                ElseIf Not (TypeOf row(i) Is Double OrElse TypeOf row(i) Is Single OrElse TypeOf row(i) Is Byte()) Then
                    values.Add(PgParameter(c.Type, row(i)))
                    parts.Add(Quoted(c.Name) & " = $" & values.Count)
                End If
            Next
            Return " WHERE ctid = (SELECT ctid FROM " & table & If(parts.Count > 0, " WHERE " & String.Join(" AND ", parts), "") & " LIMIT 1)"
        End Function

        Private Shared Function Quoted(name As String) As String
            Return """" & name.Replace("""", """""") & """"
        End Function

    End Class

    Public Class RecordsetClass
        Inherits Recordset
    End Class

End Namespace
