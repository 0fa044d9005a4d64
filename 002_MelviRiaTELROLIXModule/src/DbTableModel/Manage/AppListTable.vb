' Builds the CREATE TABLE text for the app list table in SQLite or MySQL. Both dialects give the
' same seven columns, with ID as an auto-increment key and every other column nullable. MySQL
' qualifies the table with dbName and declares the key in a separate PRIMARY KEY clause, while
' SQLite ignores dbName. Any other database type throws.
Namespace DbTableModel.Manage
Public Class AppListTable
    ''' <summary>
    ''' Shared and settable, and read each time CreateTableString runs, so a change renames only
    ''' tables created afterwards.
    ''' </summary>
    Public Shared Property TableName As String = "TBL_TELROLIX_Manage_AppList"

    Enum ColNamesEnum
        ID
        ServiceID
        AppName
        AppVersion
        RegisterDateTime
        LastActiveDateTime
        Remark
    End Enum

    ''' <summary>
    ''' dbType defaults to Mysql. Example: dbName "m" with Mysql gives "Create Table If Not Exists
    ''' `m`.`TBL_TELROLIX_Manage_AppList` (`ID` int(11) NOT NULL AUTO_INCREMENT ,...".
    ''' </summary>
    Public Shared Function CreateTableString(ByVal dbName As String, Optional ByVal dbType As MelviRia.Database.DbExecutor.DbTypeEnum = MelviRia.Database.DbExecutor.DbTypeEnum.Mysql) As String
        Dim str As New Text.StringBuilder
        If dbType = MelviRia.Database.DbExecutor.DbTypeEnum.Sqlite Then
            str.Append(String.Format("Create Table If Not Exists `{0}`", TableName))
            str.Append(" (")
            str.Append(String.Format("`{0}` INTEGER PRIMARY KEY AUTOINCREMENT NOT NULL ,", ColNamesEnum.ID))
            str.Append(String.Format("`{0}` int(11) DEFAULT NULL ,", ColNamesEnum.ServiceID))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL ,", ColNamesEnum.AppName))
            str.Append(String.Format("`{0}` varchar(64) DEFAULT NULL ,", ColNamesEnum.AppVersion))
            str.Append(String.Format("`{0}` DateTime DEFAULT NULL ,", ColNamesEnum.RegisterDateTime))
            str.Append(String.Format("`{0}` DateTime DEFAULT NULL ,", ColNamesEnum.LastActiveDateTime))
            str.Append(String.Format("`{0}` text DEFAULT NULL ", ColNamesEnum.Remark))
            str.Append(" );")
        ElseIf dbType = MelviRia.Database.DbExecutor.DbTypeEnum.Mysql Then
            str.Append(String.Format("Create Table If Not Exists `{0}`.`{1}`", dbName, TableName))
            str.Append(" (")
            str.Append(String.Format("`{0}` int(11) NOT NULL AUTO_INCREMENT ,", ColNamesEnum.ID))
            str.Append(String.Format("`{0}` int(11) DEFAULT NULL ,", ColNamesEnum.ServiceID))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL ,", ColNamesEnum.AppName))
            str.Append(String.Format("`{0}` varchar(64) DEFAULT NULL ,", ColNamesEnum.AppVersion))
            str.Append(String.Format("`{0}` DateTime DEFAULT NULL ,", ColNamesEnum.RegisterDateTime))
            str.Append(String.Format("`{0}` DateTime DEFAULT NULL ,", ColNamesEnum.LastActiveDateTime))
            ' Remark ends with a comma only in MySQL, where the PRIMARY KEY clause follows; in
            ' SQLite it is the last column and has none.
            str.Append(String.Format("`{0}` text DEFAULT NULL ,", ColNamesEnum.Remark))
            str.Append(String.Format("PRIMARY KEY (`{0}`)", ColNamesEnum.ID))
            str.Append(" );")
        Else
            Throw New Exception(String.Format("Unknown Type{0}!", dbType))
        End If
        Return str.ToString
    End Function
End Class
End Namespace
