Imports Newtonsoft.Json.Linq
Imports MelviRia.TELROLIXModule

''' <summary>
''' Points the module at the databases the way the licence would: the remote MariaDB named in
''' testdb.json (loaded by .ci/run) and a fresh local SQLite file in a fresh system folder. Tests
''' begin behind the licence check by setting TelrolixDb's connection fields themselves.
''' </summary>
Public Class TestDb
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), $"telrolix_{Guid.NewGuid():N}")
    Public ReadOnly Settings As JObject = JObject.Parse(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "testdb.json")))

    Public Sub New()
        Directory.CreateDirectory(Root)
        TelrolixPath.SystemDirPath = Root
        TelrolixPath.CheckDirectory()
        TelrolixDb.RemoteDbType = DbExecutor.DbTypeEnum.Mysql
        TelrolixDb.RemoteConnString = $"Server={Settings("MysqlServer")};Port={Settings("MysqlPort")};User id={Settings("MysqlUserID")};Password={Settings("MysqlPassword")}"
        TelrolixDb.RemotePublicDb = Settings("PublicDb").ToString()
        TelrolixDb.RemotePrivateDb = Settings("PrivateDb").ToString()
        TelrolixDb.LocalDbType = DbExecutor.DbTypeEnum.Sqlite
        TelrolixDb.LocalConnString = $"Data Source={Path.Combine(Root, "local.db")}"
    End Sub

    Public Function Remote() As DbExecutor
        Dim db As New DbExecutor(TelrolixDb.RemoteDbType, TelrolixDb.RemoteConnString)
        db.Open()
        Return db
    End Function

    Public Function Local() As DbExecutor
        Dim db As New DbExecutor(TelrolixDb.LocalDbType, TelrolixDb.LocalConnString)
        db.Open()
        Return db
    End Function

    ''' <summary>A name no other test or run uses.</summary>
    Public Shared Function Unique(prefix As String) As String
        Return $"{prefix}_{Guid.NewGuid().ToString("N").Substring(0, 8)}"
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Data.SQLite.SQLiteConnection.ClearAllPools()
        Try
            Directory.Delete(Root, True)
        Catch ex As IOException
        End Try
    End Sub
End Class
