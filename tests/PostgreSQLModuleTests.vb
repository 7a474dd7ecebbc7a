''' <summary>
''' The 003 runtime module, called as the generated programs call it, against the PostgreSQL
''' server named by PGHOST, PGPORT, PGUSER and PGPASSWORD (.ci/run starts one), each test on a
''' throw-away database.
''' </summary>
Public Class PostgreSQLModuleTests

    Private Shared Function Connect(Optional password As String = Nothing) As Boolean
        Dim env = Function(name As String) Environment.GetEnvironmentVariable(name)
        ' Only Nothing falls back to PGPASSWORD. An empty password would be sent as it is. The
        ' database is always "postgres".
        Return CyvoLio_PostgreSQLPlugin.Connect_PostgreSQL(env("PGHOST"), env("PGPORT"), If(password, env("PGPASSWORD")), "postgres", env("PGUSER"), False)
    End Function

    ' Connects, creates a database with a unique name, moves to it, runs body, then drops it.
    Private Shared Sub InNewDatabase(body As Action(Of String))
        ' The prefix plus the first 10 lowercase hex digits of the Guid gives a name such as
        ' cyvolio_test_ followed by ten characters, 23 in all.
        Dim name = "cyvolio_test_" & Guid.NewGuid().ToString("N").Substring(0, 10)
        Assert.True(Connect())
        ' This runs before the Try, so if creation fails nothing tries to drop a database that was
        ' never made.
        Assert.True(CyvoLio_PostgreSQLPlugin.CreateNewDataBase_PostgreSQL(name))
        Try
            Assert.True(CyvoLio_PostgreSQLPlugin.ChangeDataBase_PostgreSQL(name))
            body(name)
        Finally
            ' PostgreSQL cannot drop the database a session is connected to. The test therefore
            ' reconnects to postgres first, and FORCE ends any other session on it.
            Connect()
            CyvoLio_PostgreSQLPlugin.ExecuteRequest_PostgreSQL("DROP DATABASE """ & name & """ WITH (FORCE)")
            ' Disconnecting last leaves no open connection, which a later status check relies on.
            CyvoLio_PostgreSQLPlugin.Disconnect_PostgreSQL()
        End Try
    End Sub

    <Fact>
    Public Sub RefusedConnection_LeavesNoConnection_AndEveryStepReportsFailure()
        ' A refused login makes every later call report failure with its own marker: False,
        ' Nothing or -1L.
        Assert.False(Connect("wrong password"))
        Assert.False(CyvoLio_PostgreSQLPlugin.GetConnectStatus_PostgreSQL())
        Assert.False(CyvoLio_PostgreSQLPlugin.Disconnect_PostgreSQL())
        Assert.False(CyvoLio_PostgreSQLPlugin.ChangeDataBase_PostgreSQL("postgres"))
        Assert.False(CyvoLio_PostgreSQLPlugin.CreateNewDataBase_PostgreSQL("x"))
        Assert.Null(CyvoLio_PostgreSQLPlugin.GetDatabases_PostgreSQL())
        Assert.Null(CyvoLio_PostgreSQLPlugin.GetTables_PostgreSQL(""))
        ' The row count is a Long, so the failure marker is -1L.
        Assert.Equal(-1L, CyvoLio_PostgreSQLPlugin.GetRowsCountTable_PostgreSQL("t"))
        Assert.False(CyvoLio_PostgreSQLPlugin.AddRowTable_PostgreSQL("t", 0, New System.Collections.Generic.List(Of Object)({})))
        Assert.Null(CyvoLio_PostgreSQLPlugin.ExecuteRequest_PostgreSQL("SELECT 1"))
    End Sub

    <Fact>
    Public Sub Databases_AreCreatedListedAndChanged_AndABadChangeKeepsTheConnection()
        InNewDatabase(
            Sub(name)
                Assert.True(CyvoLio_PostgreSQLPlugin.GetConnectStatus_PostgreSQL())
                Assert.Contains(name, CyvoLio_PostgreSQLPlugin.GetDatabases_PostgreSQL())
                ' System templates such as template0 are not listed.
                Assert.DoesNotContain("template0", CyvoLio_PostgreSQLPlugin.GetDatabases_PostgreSQL())
                Assert.False(CyvoLio_PostgreSQLPlugin.CreateNewDataBase_PostgreSQL(name))
                ' A failed change of database still leaves the earlier connection open.
                Assert.False(CyvoLio_PostgreSQLPlugin.ChangeDataBase_PostgreSQL(name & "_missing"))
                Assert.True(CyvoLio_PostgreSQLPlugin.GetConnectStatus_PostgreSQL())
                ' A result with one column gives the bare values, not one-element arrays.
                Assert.Equal(New Object() {name}, CyvoLio_PostgreSQLPlugin.ExecuteRequest_PostgreSQL("SELECT current_database()"))
                Assert.Empty(CyvoLio_PostgreSQLPlugin.GetTables_PostgreSQL(""))
            End Sub)
        ' Checked after InNewDatabase has dropped the database and disconnected.
        Assert.False(CyvoLio_PostgreSQLPlugin.GetConnectStatus_PostgreSQL())
    End Sub

    <Fact>
    Public Sub Tables_TakeQuotedNamesAndMappedTypes_GainColumns_AreRenamedAndDeleted()
        InNewDatabase(
            Sub(name)
                ' A space, capitals and embedded quotes check that the name is quoted as an
                ' identifier and comes back unchanged.
                Dim table = "Clients ""VIP"""
                Dim columns = {"id", "Nom", "Créé", "Actif", "Clé", "Prix", "Note"}
                ' The SQL Server style names become PostgreSQL types. BIGINT becomes bigint,
                ' NVARCHAR(40) becomes character varying(40), DATETIME2 becomes timestamp, BIT
                ' becomes boolean, UNIQUEIDENTIFER becomes uuid, MONEY becomes numeric(19,4),
                ' nvarchar(max) becomes character varying, and TINYINT becomes smallint.
                Assert.True(CyvoLio_PostgreSQLPlugin.CreateNewTable_PostgreSQL(table, New System.Collections.Generic.List(Of String)(columns), New System.Collections.Generic.List(Of String)({"BIGINT", "NVARCHAR(40)", "DATETIME2", "BIT", "UNIQUEIDENTIFER", "MONEY", "nvarchar(max)"})))
                Assert.False(CyvoLio_PostgreSQLPlugin.CreateNewTable_PostgreSQL(table, New System.Collections.Generic.List(Of String)({"id"}), New System.Collections.Generic.List(Of String)({"BIGINT"})))
                Assert.Equal({table}, CyvoLio_PostgreSQLPlugin.GetTables_PostgreSQL(""))
                ' An empty schema and "public" list the same tables.
                Assert.Equal({table}, CyvoLio_PostgreSQLPlugin.GetTables_PostgreSQL("public"))

                Assert.True(CyvoLio_PostgreSQLPlugin.AddColumnTable_PostgreSQL(table, "Stock", "TINYINT"))
                ' A type text that contains a semicolon is refused.
                Assert.False(CyvoLio_PostgreSQLPlugin.AddColumnTable_PostgreSQL(table, "x", "INT; DROP TABLE t"))
                Assert.False(CyvoLio_PostgreSQLPlugin.AddColumnTable_PostgreSQL("missing", "x", "INT"))
                Assert.Equal(columns.Concat({"Stock"}), CyvoLio_PostgreSQLPlugin.GetColumnsList_PostgreSQL(table))
                Assert.Equal(8, CyvoLio_PostgreSQLPlugin.GetColumnsCountTable_PostgreSQL(table))
                Assert.Equal(New Object() {"bigint", "character varying(40)", "timestamp without time zone", "boolean", "uuid", "numeric(19,4)", "character varying", "smallint"},
                             CyvoLio_PostgreSQLPlugin.ExecuteRequest_PostgreSQL("SELECT format_type(atttypid, atttypmod) FROM pg_attribute WHERE attrelid = '""Clients """"VIP""""""'::regclass AND attnum > 0 ORDER BY attnum"))

                Assert.True(CyvoLio_PostgreSQLPlugin.RenameTable_PostgreSQL(table, "Anciens"))
                ' The old name no longer exists once the table is renamed.
                Assert.False(CyvoLio_PostgreSQLPlugin.RenameTable_PostgreSQL(table, "Autres"))
                Assert.Equal({"Anciens"}, CyvoLio_PostgreSQLPlugin.GetTables_PostgreSQL(""))
                Assert.True(CyvoLio_PostgreSQLPlugin.DeleteTable_PostgreSQL("Anciens"))
                Assert.False(CyvoLio_PostgreSQLPlugin.DeleteTable_PostgreSQL("Anciens"))
                Assert.Empty(CyvoLio_PostgreSQLPlugin.GetTables_PostgreSQL(""))
                Assert.Null(CyvoLio_PostgreSQLPlugin.GetColumnsList_PostgreSQL("Anciens"))
                ' The column count is an Integer, so its failure marker is -1, while the row count
                ' uses -1L.
                Assert.Equal(-1, CyvoLio_PostgreSQLPlugin.GetColumnsCountTable_PostgreSQL("Anciens"))
                Assert.Equal(-1L, CyvoLio_PostgreSQLPlugin.GetRowsCountTable_PostgreSQL("Anciens"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Rows_NumberedFromZeroByTheFirstColumn_AreAddedChangedReadAndDeleted()
        InNewDatabase(
            Sub(name)
                Assert.True(CyvoLio_PostgreSQLPlugin.CreateNewTable_PostgreSQL("Notes", New System.Collections.Generic.List(Of String)({"id", "nom", "quand"}), New System.Collections.Generic.List(Of String)({"BIGINT", "NVARCHAR(20)", "DATETIME2"})))
                Assert.True(CyvoLio_PostgreSQLPlugin.AddRowTable_PostgreSQL("Notes", 0, New System.Collections.Generic.List(Of Object)({"2", "b", New Date(2024, 1, 2, 3, 4, 5)})))
                Assert.True(CyvoLio_PostgreSQLPlugin.AddRowTable_PostgreSQL("Notes", 0, New System.Collections.Generic.List(Of Object)({1, "l'a ""x""", Nothing})))
                ' The second argument is the column where the values start. With "1", "sans id"
                ' lands in nom and id stays NULL. The index is also accepted as a String.
                Assert.True(CyvoLio_PostgreSQLPlugin.AddRowTable_PostgreSQL("Notes", "1", New System.Collections.Generic.List(Of Object)({"sans id"})))
                ' Starting at column 2, two values would overrun the three columns.
                Assert.False(CyvoLio_PostgreSQLPlugin.AddRowTable_PostgreSQL("Notes", 2, New System.Collections.Generic.List(Of Object)({"a", "b"})))
                ' Text that cannot be stored in the BIGINT id column is refused.
                Assert.False(CyvoLio_PostgreSQLPlugin.AddRowTable_PostgreSQL("Notes", 0, New System.Collections.Generic.List(Of Object)({"pas un nombre"})))
                Assert.Equal(3L, CyvoLio_PostgreSQLPlugin.GetRowsCountTable_PostgreSQL("Notes"))

                ' Rows are numbered by ascending first column with NULL last. Id 1 is row 0, id 2
                ' is row 1, and the row with a NULL id is row 2. The single and double quotes come
                ' back intact.
                Assert.Equal("l'a ""x""", CyvoLio_PostgreSQLPlugin.GetSingleValueOfRow_PostgreSQL("Notes", "nom", 0))
                ' A NULL cell reads back as Nothing.
                Assert.Null(CyvoLio_PostgreSQLPlugin.GetSingleValueOfRow_PostgreSQL("Notes", "quand", 0))
                Assert.Equal(New Date(2024, 1, 2, 3, 4, 5), CyvoLio_PostgreSQLPlugin.GetSingleValueOfRow_PostgreSQL("Notes", "quand", 1))
                Assert.Equal("sans id", CyvoLio_PostgreSQLPlugin.GetSingleValueOfRow_PostgreSQL("Notes", "nom", "2"))
                ' A row number past the end gives Nothing, and so does a missing column.
                Assert.Null(CyvoLio_PostgreSQLPlugin.GetSingleValueOfRow_PostgreSQL("Notes", "nom", 3))
                Assert.Null(CyvoLio_PostgreSQLPlugin.GetSingleValueOfRow_PostgreSQL("Notes", "absente", 0))

                Assert.True(CyvoLio_PostgreSQLPlugin.ChangeRowTable_PostgreSQL("Notes", 0, "nom", "changé"))
                Assert.Equal("changé", CyvoLio_PostgreSQLPlugin.GetSingleValueOfRow_PostgreSQL("Notes", "nom", 0))
                ' A change to a missing row, or to a missing column, returns False.
                Assert.False(CyvoLio_PostgreSQLPlugin.ChangeRowTable_PostgreSQL("Notes", 5, "nom", "x"))
                Assert.False(CyvoLio_PostgreSQLPlugin.ChangeRowTable_PostgreSQL("Notes", 0, "absente", "x"))

                Assert.True(CyvoLio_PostgreSQLPlugin.DeleteRowTable_PostgreSQL("Notes", 0))
                ' Only two rows remain after the deletion, so row 2 no longer exists.
                Assert.False(CyvoLio_PostgreSQLPlugin.DeleteRowTable_PostgreSQL("Notes", 2))
                Assert.Equal(2L, CyvoLio_PostgreSQLPlugin.GetRowsCountTable_PostgreSQL("Notes"))
                ' Once id 1 is gone, the row with id 2 becomes row 0.
                Assert.Equal("b", CyvoLio_PostgreSQLPlugin.GetSingleValueOfRow_PostgreSQL("Notes", "nom", 0))

                Dim rows = CyvoLio_PostgreSQLPlugin.ExecuteRequest_PostgreSQL("SELECT id, nom FROM ""Notes"" ORDER BY id")
                ' Rows with several columns come back as Object() arrays. The id inserted as "2"
                ' reads back as the Long 2L.
                Assert.Equal(New Object() {2L, "b"}, DirectCast(rows(0), Object()))
                Assert.Equal(New Object() {Nothing, "sans id"}, DirectCast(rows(1), Object()))
                ' A statement that returns no rows gives an empty result. A syntax error gives
                ' Nothing.
                Assert.Empty(CyvoLio_PostgreSQLPlugin.ExecuteRequest_PostgreSQL("UPDATE ""Notes"" SET nom = 'x'"))
                Assert.Null(CyvoLio_PostgreSQLPlugin.ExecuteRequest_PostgreSQL("SELEC nom"))
            End Sub)
    End Sub

End Class
