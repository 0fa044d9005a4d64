' Produces the create-table statement for the service log in MySQL or SQLite form, with column
' names taken from the enum member text. Here the name is a read-only shared field, and neither
' branch qualifies it with a database name, so under MySQL the table goes into the connection's
' current database. A type matching neither branch leaves the builder empty, and the method
' returns an empty string instead of throwing.
Imports System.Text
Imports MelviRia.Database.DbExecutor

Namespace DbTableModel.Manage
    Public Class ServiceLogTable
        ''' <summary>
        ''' A ReadOnly field, so callers cannot reassign it and the name stays fixed.
        ''' </summary>
        Public Shared ReadOnly TableName As String = "TBL_TELROLIX_Manage_ServiceLog"

        ''' <summary>
        ''' MySQL is the default and is tested first. With no argument, the text begins Create Table
        ''' If Not Exists `TBL_TELROLIX_Manage_ServiceLog` (`ID` int(11) NOT NULL AUTO_INCREMENT
        ''' ,`CompanyName` varchar(254),.
        ''' </summary>
        Public Shared Function CreateTableString(Optional dbType As DbTypeEnum = DbTypeEnum.Mysql) As String
            Dim res As New StringBuilder()
            If dbType = DbTypeEnum.Mysql Then
                res.Append(String.Format("Create Table If Not Exists `{0}`", TableName))
                res.Append(" (")
                res.Append(String.Format("`{0}` int(11) NOT NULL AUTO_INCREMENT ,", ServiceLogTable.ColNamesEnum.ID))
                ' Columns without a constraint accept NULL; only ID and DateTime are declared NOT
                ' NULL.
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.CompanyName))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.AppName))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.AppVersion))
                ' Inserts must supply DateTime, since it has no default and rejects NULL in both
                ' forms.
                res.Append(String.Format("`{0}` DateTime NOT NULL ,", ServiceLogTable.ColNamesEnum.DateTime))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.DevPublicIP))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.DevPrivateIP))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.DevMac))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.DevOS))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.DevName))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.DevUserName))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.DevOnline))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.LogType))
                res.Append(String.Format("`{0}` text,", ServiceLogTable.ColNamesEnum.LogText))
                ' The key names ID as a literal rather than through the enum, so it stays correct
                ' only while the ID member keeps that name.
                res.Append("PRIMARY KEY (`ID`)")
                res.Append(" );")
            ElseIf dbType = DbTypeEnum.Sqlite Then
                res.Append(String.Format("Create Table If Not Exists `{0}`", TableName))
                res.Append(" (")
                ' SQLite accepts AUTOINCREMENT only on a column declared exactly INTEGER PRIMARY
                ' KEY, which also makes it the key.
                res.Append(String.Format("`{0}` INTEGER PRIMARY KEY AUTOINCREMENT NOT NULL ,", ServiceLogTable.ColNamesEnum.ID))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.CompanyName))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.AppName))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.AppVersion))
                res.Append(String.Format("`{0}` DateTime NOT NULL ,", ServiceLogTable.ColNamesEnum.DateTime))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.DevPublicIP))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.DevPrivateIP))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.DevMac))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.DevOS))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.DevName))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.DevUserName))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.DevOnline))
                res.Append(String.Format("`{0}` varchar(254),", ServiceLogTable.ColNamesEnum.LogType))
                ' No trailing comma, since no separate key clause follows in the SQLite form.
                res.Append(String.Format("`{0}` text", ServiceLogTable.ColNamesEnum.LogText))
                res.Append(" );")
            End If
            Return res.ToString
        End Function
        ''' <summary>
        ''' 字段名称
        ''' </summary>
        Public Enum ColNamesEnum
            ID
            CompanyName
            AppName
            AppVersion
            ''' <summary>
            ''' The brackets only escape the identifier; formatting still yields the text DateTime
            ''' for the column.
            ''' </summary>
            [DateTime]
            DevPublicIP
            DevPrivateIP
            DevMac
            DevOS
            DevName
            DevUserName
            DevOnline
            LogType
            LogText
        End Enum
    End Class
End Namespace
