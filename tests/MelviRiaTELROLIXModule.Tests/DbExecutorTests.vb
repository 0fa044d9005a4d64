''' <summary>
''' Exercises the database executor against a throwaway SQLite file named by a new GUID, so no two
''' tests share rows. The constructor opens it and creates the Packet table, and Dispose closes and
''' deletes it. One test runs the command helper's generated SQL through inserts, search, update,
''' count, delete and drop, checking the table after each step. The other shows that a bad statement
''' throws from ExecuteNonQuery while ExecuteDataTable returns an empty table.
''' </summary>
Public Class DbExecutorTests
    Implements IDisposable

    Private ReadOnly _file As String = Path.Combine(Path.GetTempPath(), $"dbexec_{Guid.NewGuid():N}.db")
    Private ReadOnly _db As DbExecutor

    Public Sub New()
        _db = New DbExecutor(DbExecutor.DbTypeEnum.Sqlite, $"Data Source={_file}")
        _db.Open()
        ' Autoincrement numbers rows from 1, so the literal insert at the test's second step gets
        ' Id 2, which the DbSearch check relies on.
        _db.ExecuteNonQuery("create table [Packet] ([Id] integer primary key autoincrement, [Name] varchar(32), [Data] blob);")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The executor is disposed before the file is deleted, since an open connection can still
        ' hold the file.
        _db.Dispose()
        File.Delete(_file)
    End Sub

    <Fact>
    Public Sub ParamInsertSearchUpdateDeleteRoundTrip()
        Dim helper = _db.CmdHelper
        _db.AddDbParameter(DbType.String, "Name", "it's")
        _db.AddDbParameter(DbType.Binary, "Data", New Byte() {1, 2, 3})
        Assert.Equal(1, _db.ExecuteNonQuery(helper.DbInsertParam("main", "Packet", New List(Of String) From {"Name", "Data"})))
        ' Parameters are cleared so the first insert's values do not ride along with the literal
        ' insert that follows.
        _db.ClearDbParameter()
        _db.ExecuteNonQuery(helper.Insert("Packet", New Dictionary(Of String, String) From {{"Name", "b'c"}}))

        Dim rows = _db.ExecuteDataTable(helper.Search(New List(Of String) From {"Name", "Data"}, "Packet", "[Name] = 'it''s'"))
        Assert.Equal(1, rows.Rows.Count)
        Assert.Equal(New Byte() {1, 2, 3}, CType(rows.Rows(0)("Data"), Byte()))

        _db.ExecuteNonQuery(helper.Update("Packet", New Dictionary(Of String, String) From {{"Name", "x"}}, "[Name] = 'b''c'"))
        ' SQLite returns count(*) as a 64-bit integer, hence 2L; the empty where clause counts the
        ' whole table.
        Assert.Equal(2L, _db.ExecuteScalar(helper.Search("count(*)", "Packet", "")))
        Assert.Equal("x", _db.ExecuteScalar(helper.DbSearch("main", "[Name]", "Packet", "[Id] = 2")))

        ' Only the updated row, Id 2, has Name 'x', so one row remains.
        _db.ExecuteNonQuery(helper.DbDeleteRows("main", "Packet", "[Name] = 'x'"))
        Assert.Equal(1, _db.ExecuteDataTable(helper.SearchAll("Packet")).Rows.Count)
        _db.ExecuteNonQuery(helper.DropTableWhenExists("Packet"))
        Assert.Equal(0, _db.ExecuteDataTable(helper.SearchTableInfo("Packet")).Rows.Count)
    End Sub

    <Fact>
    Public Sub BadStatementThrowsAndDataTableSwallows()
        Assert.ThrowsAny(Of Exception)(Sub() _db.ExecuteNonQuery("insert into [NoSuchTable] values (1);"))
        Assert.Equal(0, _db.ExecuteDataTable("select * from [NoSuchTable];").Rows.Count)
    End Sub

End Class
