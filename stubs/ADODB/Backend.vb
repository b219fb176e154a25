' Stand-in for classic ADO (ADODB) over PostgreSQL through Npgsql: where the database is, the session
' settings that database kind 3 expects, ADO's errors, and the "?" markers of commands.
'
' Every connection string the code builds (DSN=..., Driver=..., Provider=...) opens the one PostgreSQL
' that db/settings.conf names (DB_HOST, DB_PORT, DB_NAME, DB_USER, DB_PASSWORD). The file is found by
' DB_SETTINGS=<file>, else as db/settings.conf in the program's folder or one above it (or above the
' current folder); an environment variable of a key's name wins over the file. A data source that a
' setting DB_DSN_<NAME> names (DSN=<name>) opens that other database of the same server instead.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports Npgsql

Namespace ADODB

    Friend Module AdoBackend

        ' ADO sets no cap of 100 open connections, and the code opens one for each data object it sets up
        ' (SetaConexao) and closes none: the pool takes as many as db/start.sh lets the server take.
        Private Const MaxConnections As Integer = 400

        ' Day-first dates as the code writes them ('31/12/2024'), and backslash escapes in string
        ' literals, which the code doubles for kind 3.
        Private Const SessionOptions As String =
            "-c DateStyle=ISO,DMY -c standard_conforming_strings=off -c escape_string_warning=off"

        Private mConnectionString As String
        Private mSettings As Dictionary(Of String, String)

        ''' <summary>The connection for the code's connection string: the settings' database, or the one
        ''' that DB_DSN_&lt;NAME&gt; gives its data source.</summary>
        Friend Function PgConnectionString(codeConnectionString As String) As String
            Dim main As String = PgConnectionString()
            Dim dsn As String = Nothing
            For Each part As String In If(codeConnectionString, "").Split(";"c)
                Dim eq As Integer = part.IndexOf("="c)
                If eq > 0 AndAlso part.Substring(0, eq).Trim().Equals("DSN", StringComparison.OrdinalIgnoreCase) Then dsn = part.Substring(eq + 1).Trim()
            Next
            If String.IsNullOrEmpty(dsn) Then Return main
            Dim key As String = "DB_DSN_" & dsn.ToUpperInvariant()
            Dim database As String = Environment.GetEnvironmentVariable(key)
            If String.IsNullOrEmpty(database) AndAlso mSettings.ContainsKey(key) Then database = mSettings(key)
            If String.IsNullOrEmpty(database) Then Return main
            Return New NpgsqlConnectionStringBuilder(main) With {.Database = database}.ConnectionString
        End Function

        Friend Function PgConnectionString() As String
            If mConnectionString IsNot Nothing Then Return mConnectionString
            Dim settings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                {"DB_HOST", "127.0.0.1"}, {"DB_PORT", "55432"}, {"DB_NAME", "suite"}, {"DB_USER", "suite"},
                {"DB_PASSWORD", ""}}
            Dim file As String = Environment.GetEnvironmentVariable("DB_SETTINGS")
            If String.IsNullOrEmpty(file) Then file = FindSettingsFile()
            If file IsNot Nothing AndAlso IO.File.Exists(file) Then
                For Each line As String In IO.File.ReadAllLines(file)
                    Dim eq As Integer = line.IndexOf("="c)
                    If eq > 0 AndAlso Not line.TrimStart().StartsWith("#") Then
                        settings(line.Substring(0, eq).Trim()) = line.Substring(eq + 1).Trim()
                    End If
                Next
            End If
            For Each key As String In New List(Of String)(settings.Keys)
                Dim value As String = Environment.GetEnvironmentVariable(key)
                If Not String.IsNullOrEmpty(value) Then settings(key) = value
            Next
            Dim builder As New NpgsqlConnectionStringBuilder With {
                .Host = settings("DB_HOST"), .Port = CInt(settings("DB_PORT")), .Database = settings("DB_NAME"),
                .Username = settings("DB_USER"), .Password = settings("DB_PASSWORD"), .Options = SessionOptions,
                .Enlist = False, .CommandTimeout = 0, .SslMode = SslMode.Disable, .MaxPoolSize = MaxConnections}
            mSettings = settings
            mConnectionString = builder.ConnectionString
            Return mConnectionString
        End Function

        Private Function FindSettingsFile() As String
            For Each start As String In {AppDomain.CurrentDomain.BaseDirectory, Environment.CurrentDirectory}
                Dim folder As DirectoryInfo = New DirectoryInfo(start)
                Do While folder IsNot Nothing
                    Dim candidate As String = Path.Combine(Path.Combine(folder.FullName, "db"), "settings.conf")
                    If IO.File.Exists(candidate) Then Return candidate
                    folder = folder.Parent
                Loop
            Next
            Return Nothing
        End Function

        ''' <summary>ADO's own errors come as HRESULT 0x800A0000 + n, which VB's Err shows as n.</summary>
        Friend Function AdoError(number As ErrorValueEnum, description As String) As COMException
            Return New COMException(description, &H800A0000 Or number)
        End Function

        ''' <summary>A database error as the OLE DB provider raises it: a missing table is
        ''' DB_E_NOTABLE, a key or constraint violation DB_E_INTEGRITYVIOLATION, other SQL errors
        ''' DB_E_ERRORSINCOMMAND, anything else E_FAIL.</summary>
        Friend Function ProviderError(ex As Exception) As COMException
            Dim hr As Integer = &H80004005
            Dim message As String = ex.Message
            Dim pg As PostgresException = TryCast(ex, PostgresException)
            If pg IsNot Nothing Then
                message = pg.SqlState & ": " & pg.MessageText
                If pg.SqlState = "42P01" Then
                    hr = &H80040E37
                ElseIf pg.SqlState.StartsWith("23") Then
                    hr = &H80040E2F
                Else
                    hr = &H80040E14
                End If
            End If
            Return New COMException(message, hr)
        End Function

        ''' <summary>Turns each "?" outside quotes into $1, $2...</summary>
        Friend Function PositionalSql(sql As String) As String
            Dim result As New StringBuilder(sql.Length + 8)
            Dim n As Integer = 0
            Dim i As Integer = 0
            Do While i < sql.Length
                Dim c As Char = sql(i)
                If c = "'"c OrElse c = """"c Then
                    Dim j As Integer = i + 1
                    Do While j < sql.Length
                        If c = "'"c AndAlso sql(j) = "\"c Then
                            j += 1
                        ElseIf sql(j) = c Then
                            If j + 1 < sql.Length AndAlso sql(j + 1) = c Then j += 1 Else Exit Do
                        End If
                        j += 1
                    Loop
                    j = Math.Min(j, sql.Length - 1)
                    result.Append(sql, i, j - i + 1)
                    i = j + 1
                Else
                    If c = "?"c Then
                        n += 1
                        result.Append("$"c).Append(n)
                    Else
                        result.Append(c)
                    End If
                    i += 1
                End If
            Loop
            Return result.ToString()
        End Function

        ''' <summary>A value for a command parameter: bytes as bytea, anything else as text of
        ''' unknown type, which PostgreSQL reads as the type the statement needs there.</summary>
        Friend Function PgParameter(type As DataTypeEnum, value As Object) As NpgsqlParameter
            Dim p As New NpgsqlParameter()
            If value Is Nothing OrElse TypeOf value Is DBNull Then
                p.Value = DBNull.Value
            ElseIf TypeOf value Is Byte() Then
                p.NpgsqlDbType = NpgsqlTypes.NpgsqlDbType.Bytea
                p.Value = value
            Else
                p.NpgsqlDbType = NpgsqlTypes.NpgsqlDbType.Unknown
                p.Value = ValueText(type, value)
            End If
            Return p
        End Function

        Private Function ValueText(type As DataTypeEnum, value As Object) As String
            If TypeOf value Is Date Then
                Dim d As Date = CDate(value)
                Return d.ToString(If(d.TimeOfDay = TimeSpan.Zero, "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss.FFFFFFF"), CultureInfo.InvariantCulture)
            ElseIf TypeOf value Is Boolean Then
                If type = DataTypeEnum.adBoolean Then Return If(CBool(value), "true", "false")
                Return If(CBool(value), "-1", "0")
            ElseIf TypeOf value Is IFormattable Then
                Return DirectCast(value, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
            End If
            Return value.ToString()
        End Function

    End Module

End Namespace
