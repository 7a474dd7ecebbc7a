''' <summary>
''' Runtime module of the PostgreSQL plug-in: the host adds this file (the actions' ClassCode) to
''' the generated program, whose steps call CyvoLio_PostgreSQLPlugin.X(...). It runs on Npgsql 5.
'''
''' - One current connection, opened by Connect_PostgreSQL and used by every other function. It is
'''   not pooled, so Disconnect_PostgreSQL really closes it.
''' - Table and column names are quoted as identifiers (case kept, "" doubled); values always go
'''   as parameters, sent as text of unknown type so that the server converts them to the column's
'''   type ("12" fits an integer column, True a boolean one).
''' - Rows are numbered from 0, in the order of the table's first column (then physical order for
'''   equal values). The first column must therefore be sortable (not xml or json).
''' - Types: the SQL Server names that the Creer_Table dialog offers are mapped to PostgreSQL types
'''   (SqlServerTypes below); any other simple name ("integer", "double precision", "varchar(20)")
'''   goes to the server as written.
''' - Nothing throws. On failure (no connection, unknown table or column, server error, row out of
'''   range, bad argument) the functions return: False for those that give a Boolean, -1 for the
'''   counts, Nothing for the lists, the cell and the query. A NULL cell is read as Nothing too.
''' </summary>
Public Module CyvoLio_PostgreSQLPlugin

    Private Connection As Npgsql.NpgsqlConnection
    Private Settings As String

    ' SQL Server type name -> PostgreSQL type. Sizes such as (50) or (10,2) are kept for the types
    ' that take one (varchar, char, numeric); (MAX) and the others' sizes are dropped. TIMESTAMP
    ' stays a date and time. UNIQUEIDENTIFER is spelled as the dialog offers it.
    Private ReadOnly SqlServerTypes As New System.Collections.Generic.Dictionary(Of String, String)(System.StringComparer.OrdinalIgnoreCase) From {
        {"BIGINT", "bigint"}, {"BINARY", "bytea"}, {"BIT", "boolean"}, {"CHAR", "char"}, {"DATE", "date"},
        {"DATETIME", "timestamp"}, {"DATETIME2", "timestamp"}, {"DATETIMEOFFSET", "timestamptz"},
        {"DECIMAL", "numeric"}, {"FLOAT", "double precision"}, {"GEOGRAPHY", "text"}, {"GEOMETRY", "text"},
        {"HIERARCHYID", "text"}, {"IMAGE", "bytea"}, {"MONEY", "numeric(19,4)"}, {"NCHAR", "char"},
        {"NTEXT", "text"}, {"NUMERIC", "numeric"}, {"NVARCHAR", "varchar"}, {"REAL", "real"},
        {"SMALLDATETIME", "timestamp(0)"}, {"SMALLINT", "smallint"}, {"SMALLMONEY", "numeric(10,4)"},
        {"SQL_VARIANT", "text"}, {"TEXT", "text"}, {"TIME", "time"}, {"TIMESTAMP", "timestamp"},
        {"TINYINT", "smallint"}, {"UDT", "text"}, {"UNIQUEIDENTIFER", "uuid"}, {"UNIQUEIDENTIFIER", "uuid"},
        {"VARBINARY", "bytea"}, {"VARCHAR", "varchar"}, {"XML", "xml"}}

    ''' <summary>Opens the current connection (closing any previous one). ssl asks for an encrypted
    ''' link without checking the server's certificate (as libpq's sslmode=require). Empty port or
    ''' database: 5432 and the user's database.</summary>
    Public Function Connect_PostgreSQL(server As String, port As Object, password As String, database As String, user As String, ssl As Boolean) As Boolean
        Disconnect_PostgreSQL()
        Return Attempt(False, Function()
                                  Dim b As New Npgsql.NpgsqlConnectionStringBuilder With {.Host = server, .Username = user, .Password = password, .Pooling = False}
                                  If CStr(port) <> "" Then b.Port = CInt(port)
                                  If database <> "" Then b.Database = database
                                  If ssl Then
                                      b.SslMode = Npgsql.SslMode.Require
                                      b.TrustServerCertificate = True
                                  End If
                                  Connection = Open(b.ConnectionString)
                                  Settings = b.ConnectionString
                                  Return True
                              End Function)
    End Function

    ''' <summary>True when a connection was closed, False when there was none.</summary>
    Public Function Disconnect_PostgreSQL() As Boolean
        If Connection Is Nothing Then Return False
        Connection.Dispose()
        Connection = Nothing
        Return True
    End Function

    ''' <summary>True while the current connection is open.</summary>
    Public Function GetConnectStatus_PostgreSQL() As Boolean
        Return Connection IsNot Nothing AndAlso Connection.State = System.Data.ConnectionState.Open
    End Function

    ''' <summary>Reconnects to another database with the same settings. On failure the current
    ''' connection stays as it was.</summary>
    Public Function ChangeDataBase_PostgreSQL(database As String) As Boolean
        Return Attempt(False, Function()
                                  If Not GetConnectStatus_PostgreSQL() Then Return False
                                  Dim b As New Npgsql.NpgsqlConnectionStringBuilder(Settings) With {.Database = database}
                                  Dim c As Npgsql.NpgsqlConnection = Open(b.ConnectionString)
                                  Connection.Dispose()
                                  Connection = c
                                  Settings = b.ConnectionString
                                  Return True
                              End Function)
    End Function

    Public Function CreateNewDataBase_PostgreSQL(name As String) As Boolean
        Return Done("CREATE DATABASE " & Quote(name))
    End Function

    ''' <summary>The databases of the server (templates left out), sorted by name.</summary>
    Public Function GetDatabases_PostgreSQL() As String()
        Return Attempt(Nothing, Function() TextList("SELECT datname::text FROM pg_database WHERE NOT datistemplate ORDER BY 1"))
    End Function

    ''' <summary>The tables of a schema of the current database, sorted by name; an empty schema
    ''' means the current one (public).</summary>
    Public Function GetTables_PostgreSQL(schema As String) As String()
        Return Attempt(Nothing, Function() TextList("SELECT table_name::text FROM information_schema.tables WHERE table_schema = COALESCE(NULLIF(@p0, ''), current_schema()) AND table_type = 'BASE TABLE' ORDER BY 1", schema))
    End Function

    ''' <summary>Creates a table with columns names(i) of types types(i) (see SqlServerTypes).</summary>
    Public Function CreateNewTable_PostgreSQL(table As String, names As System.Collections.Generic.List(Of String), types As System.Collections.Generic.List(Of String)) As Boolean
        Return Attempt(False, Function()
                                  Dim columns As New System.Collections.Generic.List(Of String)
                                  For i As Integer = 0 To names.Count - 1
                                      columns.Add(Quote(names(i)) & " " & PgType(types(i)))
                                  Next
                                  Return Done("CREATE TABLE " & Quote(table) & " (" & String.Join(", ", columns) & ")")
                              End Function)
    End Function

    Public Function DeleteTable_PostgreSQL(table As String) As Boolean
        Return Done("DROP TABLE " & Quote(table))
    End Function

    Public Function RenameTable_PostgreSQL(table As String, newName As String) As Boolean
        Return Done("ALTER TABLE " & Quote(table) & " RENAME TO " & Quote(newName))
    End Function

    Public Function AddColumnTable_PostgreSQL(table As String, column As String, type As String) As Boolean
        Return Attempt(False, Function() Done("ALTER TABLE " & Quote(table) & " ADD COLUMN " & Quote(column) & " " & PgType(type)))
    End Function

    ''' <summary>The table's column names, in their order.</summary>
    Public Function GetColumnsList_PostgreSQL(table As String) As String()
        Return Attempt(Nothing, Function() Columns(table))
    End Function

    Public Function GetColumnsCountTable_PostgreSQL(table As String) As Integer
        Return Attempt(-1, Function() Columns(table).Length)
    End Function

    Public Function GetRowsCountTable_PostgreSQL(table As String) As Long
        Return Attempt(-1L, Function() CLng(Scalar("SELECT count(*) FROM " & Quote(table))))
    End Function

    ''' <summary>The value of a column in row number row (from 0).</summary>
    Public Function GetSingleValueOfRow_PostgreSQL(table As String, column As String, row As Object) As Object
        Return Attempt(Nothing, Function() Scalar("SELECT " & Quote(column) & " FROM " & Quote(table) & RowNumber(table), CLng(row)))
    End Function

    ''' <summary>Sets a column of row number row (from 0); False when that row does not exist.</summary>
    Public Function ChangeRowTable_PostgreSQL(table As String, row As Object, column As String, value As Object) As Boolean
        Return Attempt(False, Function() Execute("UPDATE " & Quote(table) & " SET " & Quote(column) & " = @p1" & RowNumber(table), CLng(row), value) = 1)
    End Function

    ''' <summary>Deletes row number row (from 0); False when that row does not exist.</summary>
    Public Function DeleteRowTable_PostgreSQL(table As String, row As Object) As Boolean
        Return Attempt(False, Function() Execute("DELETE FROM " & Quote(table) & RowNumber(table), CLng(row)) = 1)
    End Function

    ''' <summary>Adds one row: values fill the columns in their order from column number first
    ''' (0 = the first column; 1 leaves the first one, e.g. a serial id, to its default); the other
    ''' columns take their defaults. False when there are more values than columns.</summary>
    Public Function AddRowTable_PostgreSQL(table As String, first As Object, values As System.Collections.Generic.List(Of Object)) As Boolean
        Return Attempt(False, Function()
                                  If values.Count = 0 Then Return Execute("INSERT INTO " & Quote(table) & " DEFAULT VALUES") = 1
                                  Dim all As String() = Columns(table)
                                  Dim names(values.Count - 1) As String, places(values.Count - 1) As String
                                  For i As Integer = 0 To values.Count - 1
                                      names(i) = Quote(all(CInt(first) + i))
                                      places(i) = "@p" & i
                                  Next
                                  Return Execute("INSERT INTO " & Quote(table) & " (" & String.Join(", ", names) & ") VALUES (" & String.Join(", ", places) & ")", values.ToArray()) = 1
                              End Function)
    End Function

    ''' <summary>Runs the given SQL. Returns one element per row of its result: the value itself
    ''' when the result has one column, else an Object() of the row's values; a command that
    ''' returns no rows gives an empty array; an error gives Nothing.</summary>
    Public Function ExecuteRequest_PostgreSQL(sql As String) As Object()
        Return Attempt(Nothing, Function()
                                    Dim result As New System.Collections.Generic.List(Of Object)
                                    For Each r As Object() In Query(sql)
                                        result.Add(If(r.Length = 1, r(0), r))
                                    Next
                                    Return result.ToArray()
                                End Function)
    End Function

    ' --- helpers ---

    ''' <summary>A name as a PostgreSQL identifier: "name" with its " doubled.</summary>
    Private Function Quote(name As String) As String
        Return """" & name.Replace("""", """""") & """"
    End Function

    Private Function PgType(type As String) As String
        Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(type, "^\s*([A-Za-z][A-Za-z0-9_ ]*?)\s*(\(\s*(MAX|\d+\s*(,\s*\d+\s*)?)\))?\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        If Not m.Success Then Throw New System.ArgumentException("Type inconnu : " & type)
        Dim size As String = If(m.Groups(3).Value.ToUpperInvariant() = "MAX", "", m.Groups(2).Value)
        Dim mapped As String = Nothing
        If Not SqlServerTypes.TryGetValue(m.Groups(1).Value, mapped) Then Return m.Groups(1).Value & size
        Return If(mapped = "varchar" OrElse mapped = "char" OrElse mapped = "numeric", mapped & size, mapped)
    End Function

    ''' <summary>WHERE clause picking row number @p0 (from 0), ordered by the first column.</summary>
    Private Function RowNumber(table As String) As String
        Return " WHERE ctid = (SELECT ctid FROM " & Quote(table) & " ORDER BY " & Quote(Columns(table)(0)) & ", ctid OFFSET @p0 LIMIT 1)"
    End Function

    Private Function Columns(table As String) As String()
        Return TextList("SELECT attname::text FROM pg_attribute WHERE attrelid = @p0::regclass AND attnum > 0 AND NOT attisdropped ORDER BY attnum", Quote(table))
    End Function

    Private Function Attempt(Of T)(failure As T, work As System.Func(Of T)) As T
        Try
            Return work()
        Catch
            Return failure
        End Try
    End Function

    Private Function Open(connectionString As String) As Npgsql.NpgsqlConnection
        Dim c As New Npgsql.NpgsqlConnection(connectionString)
        Try
            c.Open()
        Catch
            c.Dispose()
            Throw
        End Try
        Return c
    End Function

    ''' <summary>A command on the current connection; values become @p0, @p1... (text of unknown
    ''' type, or bytea for a Byte()).</summary>
    Private Function Command(sql As String, values As Object()) As Npgsql.NpgsqlCommand
        If Not GetConnectStatus_PostgreSQL() Then Throw New System.InvalidOperationException("Aucune connexion PostgreSQL.")
        Dim cmd As New Npgsql.NpgsqlCommand(sql, Connection)
        For i As Integer = 0 To values.Length - 1
            Dim p As New Npgsql.NpgsqlParameter("p" & i, NpgsqlTypes.NpgsqlDbType.Unknown)
            Dim v As Object = values(i)
            If v Is Nothing OrElse TypeOf v Is System.DBNull Then
                p.Value = System.DBNull.Value
            ElseIf TypeOf v Is Byte() Then
                p.NpgsqlDbType = NpgsqlTypes.NpgsqlDbType.Bytea
                p.Value = v
            ElseIf TypeOf v Is Date Then
                p.Value = CDate(v).ToString("yyyy-MM-dd HH:mm:ss.FFFFFFF", System.Globalization.CultureInfo.InvariantCulture)
            Else
                p.Value = System.Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture)
            End If
            cmd.Parameters.Add(p)
        Next
        Return cmd
    End Function

    Private Function Done(sql As String) As Boolean
        Return Attempt(False, Function()
                                  Execute(sql)
                                  Return True
                              End Function)
    End Function

    Private Function Execute(sql As String, ParamArray values As Object()) As Integer
        Using cmd As Npgsql.NpgsqlCommand = Command(sql, values)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Private Function Scalar(sql As String, ParamArray values As Object()) As Object
        Using cmd As Npgsql.NpgsqlCommand = Command(sql, values)
            Dim v As Object = cmd.ExecuteScalar()
            Return If(TypeOf v Is System.DBNull, Nothing, v)
        End Using
    End Function

    ''' <summary>The rows of the first result, NULL read as Nothing.</summary>
    Private Function Query(sql As String, ParamArray values As Object()) As System.Collections.Generic.List(Of Object())
        Dim rows As New System.Collections.Generic.List(Of Object())
        Using cmd As Npgsql.NpgsqlCommand = Command(sql, values), reader As Npgsql.NpgsqlDataReader = cmd.ExecuteReader()
            While reader.Read()
                Dim row(reader.FieldCount - 1) As Object
                For i As Integer = 0 To reader.FieldCount - 1
                    row(i) = If(reader.IsDBNull(i), Nothing, reader.GetValue(i))
                Next
                rows.Add(row)
            End While
        End Using
        Return rows
    End Function

    Private Function TextList(sql As String, ParamArray values As Object()) As String()
        Dim result As New System.Collections.Generic.List(Of String)
        For Each r As Object() In Query(sql, values)
            result.Add(CStr(r(0)))
        Next
        Return result.ToArray()
    End Function

End Module
