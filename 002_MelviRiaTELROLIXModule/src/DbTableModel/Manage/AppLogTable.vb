' Builds the create-table statement for the application run log, in SQLite or MySQL form, from the
' shared table name and the column enum. Each column name is the text of an enum member, so
' renaming a member renames that column in any table created afterwards, and the enum and the
' appended column lines must be kept in step.
Imports System.Text
Imports MelviRia.Database.DbExecutor

Namespace DbTableModel.Manage
    ''' <summary>
    ''' 应用程序运行日志表
    ''' </summary>
    Public Class AppLogTable
        ''' <summary>
        ''' Shared and writable, so assigning it changes the name used by every later call,
        ''' including the generated statement.
        ''' </summary>
        Public Shared Property TableName As String = "TBL_TELROLIX_Manage_AppLog"

        ''' <summary>
        ''' dbName is read only in the MySQL branch; the SQLite statement uses the bare table name.
        ''' Formatting an enum value gives its member name, so with dbName "logs" the MySQL text
        ''' begins Create Table If Not Exists `logs`.`TBL_TELROLIX_Manage_AppLog` (`ID` int(11) NOT
        ''' NULL AUTO_INCREMENT ,.
        ''' </summary>
        Public Shared Function CreateTableString(dbName As String, Optional dbType As DbTypeEnum = DbTypeEnum.Mysql) As String
            Dim res As New System.Text.StringBuilder
            If dbType = DbTypeEnum.Sqlite Then
                res.Append(String.Format("Create Table If Not Exists `{0}`", TableName))
                res.Append(" (")
                ' SQLite allows AUTOINCREMENT only on a column declared exactly INTEGER PRIMARY
                ' KEY, hence INTEGER here instead of int(11) and no separate key clause.
                res.Append(String.Format("`{0}` INTEGER PRIMARY KEY AUTOINCREMENT NOT NULL ,", AppLogTable.ColNamesEnum.ID))
                res.Append(String.Format("`{0}` int(11) DEFAULT NULL ,", AppLogTable.ColNamesEnum.ServiceID))
                res.Append(String.Format("`{0}` varchar(254) DEFAULT NULL ,", AppLogTable.ColNamesEnum.AppName))
                res.Append(String.Format("`{0}` varchar(64) DEFAULT NULL ,", AppLogTable.ColNamesEnum.AppVersion))
                res.Append(String.Format("`{0}` varchar(64) DEFAULT NULL ,", AppLogTable.ColNamesEnum.ProjectName))
                res.Append(String.Format("`{0}` varchar(64) DEFAULT NULL ,", AppLogTable.ColNamesEnum.StationName))
                res.Append(String.Format("`{0}` varchar(254) DEFAULT NULL ,", AppLogTable.ColNamesEnum.TestPlan))
                res.Append(String.Format("`{0}` DateTime DEFAULT NULL ,", AppLogTable.ColNamesEnum.DateTime))
                res.Append(String.Format("`{0}` varchar(32) DEFAULT NULL ,", AppLogTable.ColNamesEnum.LogType))
                ' This is the last column in the SQLite branch, so it has no trailing comma before
                ' the closing parenthesis.
                res.Append(String.Format("`{0}` text DEFAULT NULL ", AppLogTable.ColNamesEnum.LogText))
                res.Append(" );")
            ElseIf dbType = DbTypeEnum.Mysql Then
                res.Append(String.Format("Create Table If Not Exists `{0}`.`{1}`", dbName, TableName))
                res.Append(" (")
                ' MySQL requires an AUTO_INCREMENT column to be a key, and the PRIMARY KEY clause
                ' at the end supplies that.
                res.Append(String.Format("`{0}` int(11) NOT NULL AUTO_INCREMENT ,", AppLogTable.ColNamesEnum.ID))
                res.Append(String.Format("`{0}` int(11) DEFAULT NULL ,", AppLogTable.ColNamesEnum.ServiceID))
                res.Append(String.Format("`{0}` varchar(254) DEFAULT NULL ,", AppLogTable.ColNamesEnum.AppName))
                res.Append(String.Format("`{0}` varchar(64) DEFAULT NULL ,", AppLogTable.ColNamesEnum.AppVersion))
                res.Append(String.Format("`{0}` varchar(64) DEFAULT NULL ,", AppLogTable.ColNamesEnum.ProjectName))
                res.Append(String.Format("`{0}` varchar(64) DEFAULT NULL ,", AppLogTable.ColNamesEnum.StationName))
                res.Append(String.Format("`{0}` varchar(254) DEFAULT NULL ,", AppLogTable.ColNamesEnum.TestPlan))
                res.Append(String.Format("`{0}` DateTime DEFAULT NULL ,", AppLogTable.ColNamesEnum.DateTime))
                res.Append(String.Format("`{0}` varchar(32) DEFAULT NULL ,", AppLogTable.ColNamesEnum.LogType))
                res.Append(String.Format("`{0}` text DEFAULT NULL ,", AppLogTable.ColNamesEnum.LogText))
                res.Append(String.Format("PRIMARY KEY (`{0}`)", AppLogTable.ColNamesEnum.ID))
                res.Append(" );")
            Else
                ' Any other type fails with a general Exception naming the value, instead of
                ' returning text.
                Throw New Exception($"Unknown Type{dbType}!")
            End If

            Return res.ToString
        End Function
        ''' <summary>
        ''' 字段名称
        ''' </summary>
        Public Enum ColNamesEnum
            ID
            ServiceID
            AppName
            AppVersion
            ProjectName
            StationName
            TestPlan
            DateTime
            LogType
            LogText
        End Enum
    End Class
End Namespace
