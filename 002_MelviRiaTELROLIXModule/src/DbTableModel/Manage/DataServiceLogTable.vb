' Produces the create-table statement for the data service log in SQLite or MySQL form, taking
' each column name from the enum member text. The statement lists PrivateIp, PublicIp and then
' DateTime, while the enum puts DateTime first. Enum integer values therefore do not give column
' positions and must not be used as ordinal indexes into rows read from this table.
Imports System.Text
Imports MelviRia.Database.DbExecutor

Namespace DbTableModel.Manage
    ''' <summary>
    ''' 数据服务日志表
    ''' </summary>
    Public Class DataServiceLogTable
        ''' <summary>
        ''' Shared and writable, so assigning it changes the name in every statement built
        ''' afterwards.
        ''' </summary>
        Public Shared Property TableName As String = "TBL_TELROLIX_Manage_DataServiceLog"

        ''' <summary>
        ''' With dbType omitted, MySQL is assumed and dbName qualifies the table; for SQLite, dbName
        ''' is ignored. For example, the SQLite branch yields Create Table If Not Exists
        ''' `TBL_TELROLIX_Manage_DataServiceLog` (`ID` INTEGER PRIMARY KEY AUTOINCREMENT NOT NULL ,…
        ''' </summary>
        Public Shared Function CreateTableString(dbName As String, Optional dbType As DbTypeEnum = DbTypeEnum.Mysql) As String
            Dim res As New System.Text.StringBuilder
            If dbType = DbTypeEnum.Sqlite Then
                res.Append(String.Format("Create Table If Not Exists `{0}`", TableName))
                res.Append(" (")
                ' SQLite accepts AUTOINCREMENT only on a column declared exactly INTEGER PRIMARY
                ' KEY, so int(11) cannot be used here.
                res.Append(String.Format("`{0}` INTEGER PRIMARY KEY AUTOINCREMENT NOT NULL ,", DataServiceLogTable.ColNamesEnum.ID))
                res.Append(String.Format("`{0}` int(11) DEFAULT NULL ,", DataServiceLogTable.ColNamesEnum.ServiceID))
                res.Append(String.Format("`{0}` varchar(64) DEFAULT NULL ,", DataServiceLogTable.ColNamesEnum.ServiceVersion))
                res.Append(String.Format("`{0}` varchar(64) DEFAULT NULL ,", DataServiceLogTable.ColNamesEnum.UpdateServiceVersion))
                res.Append(String.Format("`{0}` varchar(254) DEFAULT NULL ,", DataServiceLogTable.ColNamesEnum.VendorName))
                res.Append(String.Format("`{0}` varchar(64) DEFAULT NULL ,", DataServiceLogTable.ColNamesEnum.PrivateIp))
                res.Append(String.Format("`{0}` varchar(64) DEFAULT NULL ,", DataServiceLogTable.ColNamesEnum.PublicIp))
                res.Append(String.Format("`{0}` DateTime DEFAULT NULL ,", DataServiceLogTable.ColNamesEnum.DateTime))
                res.Append(String.Format("`{0}` varchar(32) DEFAULT NULL ,", DataServiceLogTable.ColNamesEnum.LogType))
                ' No trailing comma, because no key clause follows in the SQLite form.
                res.Append(String.Format("`{0}` text DEFAULT NULL ", DataServiceLogTable.ColNamesEnum.LogText))
                res.Append(" );")
            ElseIf dbType = DbTypeEnum.Mysql Then
                res.Append(String.Format("Create Table If Not Exists `{0}`.`{1}`", dbName, TableName))
                res.Append(" (")
                res.Append(String.Format("`{0}` int(11) NOT NULL AUTO_INCREMENT ,", DataServiceLogTable.ColNamesEnum.ID))
                res.Append(String.Format("`{0}` int(11) DEFAULT NULL ,", DataServiceLogTable.ColNamesEnum.ServiceID))
                res.Append(String.Format("`{0}` varchar(64) DEFAULT NULL ,", DataServiceLogTable.ColNamesEnum.ServiceVersion))
                res.Append(String.Format("`{0}` varchar(64) DEFAULT NULL ,", DataServiceLogTable.ColNamesEnum.UpdateServiceVersion))
                res.Append(String.Format("`{0}` varchar(254) DEFAULT NULL ,", DataServiceLogTable.ColNamesEnum.VendorName))
                res.Append(String.Format("`{0}` varchar(64) DEFAULT NULL ,", DataServiceLogTable.ColNamesEnum.PrivateIp))
                res.Append(String.Format("`{0}` varchar(64) DEFAULT NULL ,", DataServiceLogTable.ColNamesEnum.PublicIp))
                res.Append(String.Format("`{0}` DateTime DEFAULT NULL ,", DataServiceLogTable.ColNamesEnum.DateTime))
                res.Append(String.Format("`{0}` varchar(32) DEFAULT NULL ,", DataServiceLogTable.ColNamesEnum.LogType))
                res.Append(String.Format("`{0}` text DEFAULT NULL ,", DataServiceLogTable.ColNamesEnum.LogText))
                ' This clause closes the MySQL column list. It keys ID, which MySQL requires for
                ' the AUTO_INCREMENT column.
                res.Append(String.Format("PRIMARY KEY (`{0}`)", DataServiceLogTable.ColNamesEnum.ID))
                res.Append(" );")
            Else
                ' Any type besides SQLite or MySQL raises a general Exception naming the value.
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
            ServiceVersion
            UpdateServiceVersion
            VendorName
            DateTime
            PublicIp
            PrivateIp
            LogType
            LogText
        End Enum
    End Class
End Namespace
