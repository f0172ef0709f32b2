''' <summary>DBAccessor and DBRequest against the stand-in; the class starts from a clean database with one table T1.</summary>
Public Class DataAccessorTests
    Implements IClassFixture(Of Fixture)

    ''' <summary>
    ''' IClassFixture makes xUnit build this once for the class, so all tests share T1 and each uses
    ''' keys of its own (p1, t1, a1 and a2).
    ''' </summary>
    Public Class Fixture
        Public Sub New()
            CleanDatabase()
            Dim lzAccessor As DBAccessor = NewAccessor()
            Execute(lzAccessor, "CREATE TABLE T1 (K VARCHAR(10) NOT NULL, V VARCHAR(50) NULL)")
            ' The unique index on K makes a second insert of a key fail, one more reason for keys
            ' to differ per test.
            Execute(lzAccessor, "CREATE UNIQUE INDEX T1PK ON T1 (K)")
            lzAccessor.Disconnect(New ErrorInfo)
        End Sub
    End Class

    <Fact>
    Public Sub WritesValuesAsParameters()
        Dim lzAccessor As DBAccessor = NewAccessor()
        Dim lzErr As New ErrorInfo
        Dim lzParms As New DBRequestParmList
        lzParms.Add("K", DbType.String, "p1")
        ' The quote is stored as given, because the value travels as a parameter and not inside
        ' the SQL text.
        lzParms.Add("V", DbType.String, "O'Brien")
        Assert.Equal(0, lzAccessor.ExecuteRequest(New DBRequest_INSERT(lzAccessor.DbInfo, "T1", lzParms), False, "test", lzErr))
        Assert.Equal({"O'Brien"}, Rows("SELECT V FROM T1 WHERE K='p1'"))

        lzParms = New DBRequestParmList
        lzParms.Add(New DBRequestParm("V", DbType.String, "it's ""new"""))
        ' Only the values are parameters; the WHERE clause is passed as raw SQL text.
        Assert.Equal(0, lzAccessor.ExecuteUPDATE("T1", lzParms, "K='p1'", False, "test", lzErr))
        Assert.Equal({"it's ""new"""}, Rows("SELECT V FROM T1 WHERE K='p1'"))
        lzAccessor.Disconnect(lzErr)
    End Sub

    <Fact>
    Public Sub CommandsRunInsideTheTransactionUntilItCommits()
        Dim lzAccessor As DBAccessor = NewAccessor()
        Dim lzErr As New ErrorInfo
        ' Once the transaction starts, the accessor reports InTransaction until the commit.
        Assert.Equal(0, lzAccessor.StartTransaction(lzErr))
        Assert.True(lzAccessor.InTransaction)
        Execute(lzAccessor, "INSERT INTO T1 (K,V) VALUES ('t1','x')")
        ' Rows reads outside this accessor's transaction, so the uncommitted row stays unseen
        ' until CommitTransaction.
        Assert.Empty(Rows("SELECT V FROM T1 WHERE K='t1'"))
        Assert.Equal(0, lzAccessor.CommitTransaction(lzErr))
        Assert.False(lzAccessor.InTransaction)
        Assert.Equal({"x"}, Rows("SELECT V FROM T1 WHERE K='t1'"))
        lzAccessor.Disconnect(lzErr)
    End Sub

    <Fact>
    Public Sub DataAdapterUpdateWritesAChangedRowBack()
        Dim lzAccessor As DBAccessor = NewAccessor()
        ' The a2 row is there to show that Update writes only the changed row.
        Execute(lzAccessor, "INSERT INTO T1 (K,V) VALUES ('a1','old'),('a2','keep')")
        Dim lzAdapter As IDataAdapter = Nothing
        Assert.Equal(0, lzAccessor.GetDataAdapter(lzAdapter, "SELECT K,V FROM T1 WHERE K LIKE 'a%'", New ErrorInfo))
        Dim lzData As New DataSet
        lzAdapter.Fill(lzData)
        ' Column 1 of the filled table is V; only a1's value changes.
        lzData.Tables(0).Select("K='a1'")(0)(1) = "new"
        ' Update returns the number of rows it wrote back: one.
        Assert.Equal(1, lzAdapter.Update(lzData))
        Assert.Equal({"a1|new", "a2|keep"}, Rows("SELECT K,V FROM T1 WHERE K LIKE 'a%' ORDER BY K"))
        lzAccessor.Disconnect(New ErrorInfo)
    End Sub

End Class

''' <summary>Schema files, DBAdministrator and SystemStatusControl; the class starts from a clean database.</summary>
Public Class DatabaseAdministrationTests
    Implements IClassFixture(Of Fixture)

    Public Class Fixture
        Public Sub New()
            ' Run once for the class; the tests then share the database in whatever order xUnit
            ' runs them.
            CleanDatabase()
        End Sub
    End Class

    <Fact>
    Public Sub EverySchemaFileLoadsAndAMissingOneIsAnErrorNamingItsPath()
        Dim lzSchema As DBSchema = Nothing
        ' Each schema file is named after its level, so the file name without its extension is the
        ' level to load.
        For Each lstrFile As String In Directory.GetFiles(SchemaFolder, "*.txt")
            Assert.Equal(0, DBSchema.LoadSchema(SchemaFolder, New SchemaLevel(Path.GetFileNameWithoutExtension(lstrFile)), lzSchema, New ErrorInfo))
        Next

        Dim lzErr As New ErrorInfo
        ' A level with no file gives code 8 and a message holding the full path that was looked
        ' for.
        Assert.Equal(8, DBSchema.LoadSchema(SchemaFolder, New SchemaLevel("1.2.3"), lzSchema, lzErr))
        Assert.Contains(SchemaFolder & "\1.2.3.txt", lzErr.Errors.Single.MessageText)
    End Sub

    <Fact>
    Public Sub InitialiseDatabaseMakesTheLevelsTablesIndexesViewsAndSysRow()
        ' Cleaned again because another test in this class may already have added table DDL1,
        ' which would break the comparison of columns.
        CleanDatabase()
        Dim lzSchema As DBSchema = Nothing
        Assert.Equal(0, DBSchema.LoadSchema(SchemaFolder, New SchemaLevel("9.1.0"), lzSchema, New ErrorInfo))
        Dim lzAccessor As DBAccessor = NewAccessor()
        Dim lzErr As New ErrorInfo
        Assert.True(New DBAdministrator(lzAccessor).InitialiseDatabase(lzSchema, lzSchema.Level, lzErr) = 0, String.Join("; ", lzErr.Errors.Select(Function(e) e.MessageText)))

        ' Ordinal sorting makes the two lists comparable whatever order the schema and the
        ' database return.
        Dim Sorted = Function(rzItems As IEnumerable(Of String)) rzItems.OrderBy(Function(s) s, StringComparer.Ordinal).ToList
        ' Joining TABLES on BASE TABLE keeps the views' columns out of the comparison.
        Assert.Equal(Sorted(lzSchema.Tables.SelectMany(Function(t) t.Columns.Select(Function(c) t.Name & "." & c.Name))),
                     Sorted(Rows("SELECT CONCAT(TABLE_NAME,'.',COLUMN_NAME) FROM information_schema.COLUMNS JOIN information_schema.TABLES USING (TABLE_SCHEMA,TABLE_NAME) WHERE TABLE_TYPE='BASE TABLE' AND TABLE_SCHEMA='CimeraDbo'")))
        ' IsUnique maps to NON_UNIQUE 0; DISTINCT is needed because STATISTICS has one row per
        ' indexed column.
        Assert.Equal(Sorted(lzSchema.Tables.SelectMany(Function(t) t.Indexes.Select(Function(i) t.Name & "." & i.Name & "." & If(i.IsUnique, 0, 1)))),
                     Sorted(Rows("SELECT DISTINCT CONCAT(TABLE_NAME,'.',INDEX_NAME,'.',NON_UNIQUE) FROM information_schema.STATISTICS WHERE TABLE_SCHEMA='CimeraDbo'")))
        Assert.Equal({"CISVIEW", "OBJVIEW"}, Rows("SELECT TABLE_NAME FROM information_schema.VIEWS WHERE TABLE_SCHEMA='CimeraDbo' ORDER BY 1"))

        Dim lzStatus As CimeraStatus = Nothing
        ' A freshly initialised database reports the schema level and the Stopped status.
        Assert.Equal(0, SystemStatusControl.GetSystemStatus(lzAccessor, lzStatus, lzErr))
        Assert.Equal("9.1.0", lzStatus.DBSchemaLevel.ToString)
        Assert.Equal(CimeraStatus.DBStatus.kDBStatusStopped, lzStatus.Status)
        Assert.Equal(0, SystemStatusControl.SetSystemStatus(lzAccessor, CimeraStatus.DBStatus.kDBStatusStarted, lzErr))
        SystemStatusControl.GetSystemStatus(lzAccessor, lzStatus, lzErr)
        Assert.Equal(CimeraStatus.DBStatus.kDBStatusStarted, lzStatus.Status)
        lzAccessor.Disconnect(lzErr)
    End Sub

    <Fact>
    Public Sub SqlServerDdlFormsRunOnTheStandIn()
        Dim lzAdmin As New DBAdministrator(NewAccessor())
        Dim lzErr As New ErrorInfo
        Dim lzTable As New DBTable("DDL1")
        lzTable.Columns.Add(New DBColumn("D1ID", DBDataType.ID, False))
        lzTable.Columns.Add(New DBColumn("D1Memo", DBDataType.LONGDATA, True))
        lzTable.AddIndexForColumn("D1ID", True, True, True)
        ' Table DDL1 with its ID column not null, a nullable memo column, and a unique index on
        ' D1ID.
        Assert.Equal(0, lzAdmin.CreateTable(lzTable, lzErr))
        Assert.Equal(0, lzAdmin.CreateColumn("DDL1", New DBColumn("D1Flag", DBDataType.BooleanValue, True), lzErr))
        ' The STATISTICS query below shows this index created descending (COLLATION D), while the
        ' index on D1ID is ascending (A).
        Dim lzIndex As New DBIndex("D1Flag", False, False, False)
        lzIndex.Columns.Add(New DBIndexColumn("D1Flag", False))
        Assert.Equal(0, lzAdmin.CreateIndex("DDL1", lzIndex, lzErr))
        Assert.Equal(0, lzAdmin.CreateView(New DBView("DDL1VIEW", New DBViewColumnList From {New DBViewColumn("D1ID", "ID")}, "DDL1"), lzErr))
        ' The types the schema uses map to these column types: ID to varchar(50), LONGDATA to
        ' text, BooleanValue to smallint(6).
        Assert.Equal({"D1ID|varchar(50)|NO", "D1Memo|text|YES", "D1Flag|smallint(6)|YES"},
                     Rows("SELECT COLUMN_NAME,COLUMN_TYPE,IS_NULLABLE FROM information_schema.COLUMNS WHERE TABLE_NAME='DDL1' ORDER BY ORDINAL_POSITION"))
        Assert.Equal({"D1Flag|D", "D1ID|A"}, Rows("SELECT INDEX_NAME,COLLATION FROM information_schema.STATISTICS WHERE TABLE_NAME='DDL1' ORDER BY 1"))
        Assert.Equal({"ID"}, Rows("SELECT COLUMN_NAME FROM information_schema.COLUMNS WHERE TABLE_NAME='DDL1VIEW'"))

        Assert.Equal(0, lzAdmin.DropIndex("DDL1", lzIndex, lzErr))
        Assert.Equal(0, lzAdmin.DropColumn("DDL1", "D1Flag", lzErr))
        ' Dropping the index and the column leaves only D1ID's index and two columns; lzErr has
        ' gathered no errors across all the calls.
        Assert.Equal({"D1ID"}, Rows("SELECT INDEX_NAME FROM information_schema.STATISTICS WHERE TABLE_NAME='DDL1'"))
        Assert.Equal(2, Rows("SELECT COLUMN_NAME FROM information_schema.COLUMNS WHERE TABLE_NAME='DDL1'").Count)
        Assert.Empty(lzErr.Errors)

        ' ALTER COLUMN is written in SQL Server's form, which the stand-in refuses.
        Assert.Equal(8, lzAdmin.AlterColumn("DDL1", New DBColumn("D1Memo", DBDataType.LONGDATA, False), False, True, lzErr))
        ' The accessor is reached through the administrator because no local variable holds it.
        lzAdmin.DBAccessor.Disconnect(lzErr)
    End Sub

End Class
