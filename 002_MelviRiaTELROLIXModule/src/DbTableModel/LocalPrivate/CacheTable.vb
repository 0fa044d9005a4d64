' Keeps a cache table of SQL command texts, each stored with a timestamp and an upload flag.
' CreateTableString builds the table definition from TableColNames, indexed by ColNamesEnum.
' SaveCommandToCacheTable first makes sure the target table exists and then inserts the command
' text. Both steps reuse the caller's DbCommand and overwrite its CommandText, so the caller must
' set it again before reuse.
Imports System.Data.Common
Imports System.Data.SQLite
Imports System.Text

Namespace DbTableModel.LocalPrivate
Public Class CacheTable

    Public Shared ReadOnly TableName As String = "TBL_Table_CaChe"

    Public Enum ColNamesEnum
        Sn
        User
        DateTime
        SqlCmd
        IsUpload
        ErrorCode
        ErrorMessage
        Remark
    End Enum

    ''' <summary>
    ''' SQL uses these strings, not the ColNamesEnum names, which index them. Index 1 is "Operator"
    ''' while the enum says User.
    ''' </summary>
    Public Shared ReadOnly TableColNames() As String = {"Sn", "Operator", "DateTime", "SqlCmd", "IsUpload", "ErrorCode", "ErrorMessage", "Remark"}
    ''' <summary>
    ''' Text values for the IsUpload column; new rows get IsNotUploadString.
    ''' </summary>
    Public Shared IsUploadString As String = "True"
    Public Shared IsNotUploadString As String = "False"

    ''' <summary>
    ''' Columns come out as Sn, DateTime, Operator, SqlCmd and so on, which differs from the enum
    ''' order; Sn is the auto-increment key.
    ''' </summary>
    Public Shared Function CreateTableString() As String
        Dim str As New StringBuilder
        str.Append(String.Format("Create Table If Not Exists `{0}`", TableName))
        str.Append(" (")
        str.Append(String.Format("`{0}` INTEGER PRIMARY KEY AUTOINCREMENT NOT NULL ,", TableColNames(ColNamesEnum.Sn)))
        str.Append(String.Format("`{0}` DateTime NOT NULL ,", TableColNames(ColNamesEnum.DateTime)))
        str.Append(String.Format("`{0}` integer,", TableColNames(ColNamesEnum.User)))
        str.Append(String.Format("`{0}` text NOT NULL ,", TableColNames(ColNamesEnum.SqlCmd)))
        str.Append(String.Format("`{0}` bit NOT NULL ,", TableColNames(ColNamesEnum.IsUpload)))
        str.Append(String.Format("`{0}` varchar(64) ,", TableColNames(ColNamesEnum.ErrorCode)))
        str.Append(String.Format("`{0}` varchar(255) ,", TableColNames(ColNamesEnum.ErrorMessage)))
        str.Append(String.Format("`{0}` varchar(255)", TableColNames(ColNamesEnum.Remark)))
        str.Append(" );")
        Return str.ToString
    End Function

    Public Shared Sub SaveCommandToCacheTable(ByVal command As DbCommand, ByVal commandText As String)
        ' The create must run first, because the insert fails on a database without the table; If
        ' Not Exists leaves an existing table as it is.
        CreateCacheTableWhenNotExists(command)
        CacheTableInsertCommand(command, TableName, commandText)
    End Sub

    ''' <summary>
    ''' Works like the other overload but targets table tbName: only the backtick-quoted default
    ''' name in the CREATE text is replaced, so `TBL_Table_CaChe` becomes, for example, `TBL_Other`.
    ''' </summary>
    Public Shared Sub SaveCommandToCacheTable(ByVal command As DbCommand, ByVal tbName As String, ByVal commandText As String)
        command.CommandText = CreateTableString().Replace(String.Format("`{0}`", TableName), String.Format("`{0}`", tbName))
        command.ExecuteNonQuery()
        CacheTableInsertCommand(command, tbName, commandText)
    End Sub

    Private Shared Sub CreateCacheTableWhenNotExists(ByVal sqLiteCommand As DbCommand)
        sqLiteCommand.CommandText = CreateTableString()
        sqLiteCommand.ExecuteNonQuery()
    End Sub

    Private Shared Sub CacheTableInsertCommand(ByVal command As DbCommand, ByVal tbName As String, ByVal commandText As String)
        Dim colNames As New StringBuilder
        ' Only DateTime, SqlCmd and IsUpload are supplied; Sn is assigned by autoincrement, and
        ' Operator, ErrorCode, ErrorMessage and Remark stay null.
        colNames.Append(String.Format("{0},", TableColNames(ColNamesEnum.DateTime)))
        colNames.Append(String.Format("{0},", TableColNames(ColNamesEnum.SqlCmd)))
        colNames.Append(String.Format("{0}", TableColNames(ColNamesEnum.IsUpload)))

        Dim dataValues As New StringBuilder
        dataValues.Append(String.Format("'{0:yyyy-MM-dd HH:mm:ss}',", Now))
        ' Single quotes in the command become double quotes so the text fits inside the '...'
        ' literal; for example, WHERE a='x' is stored as WHERE a="x".
        dataValues.Append(String.Format("'{0}',", commandText.Replace("'"c, Chr(34))))
        dataValues.Append(String.Format("'{0}'", IsNotUploadString))

        command.CommandText = String.Format("Insert into {0} ({1}) Values ( {2} );", tbName, colNames, dataValues)
        command.ExecuteNonQuery()
    End Sub

End Class
End Namespace
