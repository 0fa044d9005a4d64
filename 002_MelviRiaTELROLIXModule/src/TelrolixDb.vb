' Turns a license into shared connection settings: a remote MySQL target built from the license's
' server, port, user id and password, and a local SQLite database with a password.
' InitConnectParams must run before any shared field is read, because until then the strings are
' Nothing and the type fields hold the enum default. The remote private and public database names
' are stored apart from RemoteConnString.
Imports System.Data.Common

Public Class TelrolixDb
                Public Shared RemoteDbType As Database.DbExecutor.DbTypeEnum
                Public Shared RemoteConnString As String
                Public Shared RemotePrivateDb As String
                Public Shared RemotePublicDb As String
                Public Shared LocalDbType As Database.DbExecutor.DbTypeEnum
                Public Shared LocalConnString As String

                Public Shared Sub InitConnectParams(license As License.License)
                    RemoteDbType = Database.DbExecutor.DbTypeEnum.Mysql
                    Dim builder As New DbConnectionStringBuilder()

                    builder.Add("Server", license.MysqlServer)
                    builder.Add("Port", license.MysqlPort)
                    builder.Add("User id", license.MysqlUserID)
                    builder.Add("Password", license.MysqlPassword)

                    RemoteConnString = builder.ToString()
                    RemotePrivateDb = license.MysqlDatabase
                    RemotePublicDb = license.PublicDb
                    LocalDbType = Database.DbExecutor.DbTypeEnum.Sqlite
                    Dim lb As New DbConnectionStringBuilder()
                    ' The SQLite file sits in the LocalDB folder under TelrolixRegistry.RootPath,
                    ' as in RootPath\LocalDB\<SqliteName>. That folder is not created here.
                    lb.Add("Data Source", $"{TelrolixRegistry.RootPath}\LocalDB\{license.SqliteName}")
                    lb.Add("Password", license.SqlitePassword)
                    LocalConnString = lb.ToString
                End Sub
End Class
