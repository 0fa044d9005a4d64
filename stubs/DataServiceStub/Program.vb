''' <summary>
''' DataServiceStub: a small working stand-in for the data service that the module's AutsTcpClient
''' commands; the real service is not part of this project. It listens on the loopback address and
''' port of its settings (DataServiceStub.exe.config) and hands each connection to DataService.
''' The tasks need TelrolixDb's connection fields. The stub takes them from its own settings (this
''' machine's MariaDB and a local SQLite file beside the program), not from a licence file: the licence
''' check belongs to LoginForm and stays in force there; the stub does not pass or bypass it, it is
''' simply not the sign-in path.
''' </summary>
Module Program
    Sub Main()
        TelrolixPath.CheckDirectory()
        With My.Settings
            TelrolixDb.RemoteDbType = MelviRia.Database.DbExecutor.DbTypeEnum.Mysql
            TelrolixDb.RemoteConnString = $"Server={ .MysqlServer};Port={ .MysqlPort};User id={ .MysqlUserID};Password={ .MysqlPassword}"
            TelrolixDb.RemotePrivateDb = .MysqlDatabase
            TelrolixDb.RemotePublicDb = .PublicDb
            TelrolixDb.LocalDbType = MelviRia.Database.DbExecutor.DbTypeEnum.Sqlite
            TelrolixDb.LocalConnString = $"Data Source={IO.Path.Combine(TelrolixPath.SystemDirPath, .SqliteName)}"
        End With

        Dim listener As New TcpListener(IPAddress.Parse(My.Settings.ServiceHost), My.Settings.ServicePort)
        listener.Start()
        Console.WriteLine($"DataServiceStub listening on {listener.LocalEndpoint}, local database {TelrolixDb.LocalConnString}")
        Call New DataService().Serve(listener)
    End Sub
End Module
