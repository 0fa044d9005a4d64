' Holds the sync list table name and column enum, and builds a SQLite create statement whose
' identifiers are written without backtick quoting.
Imports System.Text
Imports MelviRia.Database.DbExecutor

Namespace DbTableModel.Manage
    ''' <summary>
    ''' 同步列表
    ''' </summary>
    Public Class SyncListTable
        Public Shared Property TableName As String = "TBL_TELROLIX_Manage_SyncList"

        ''' <summary>
        ''' Column names come from Customer.SyncListTable.ColNamesEnum rather than this class's
        ''' enum, so renaming members here leaves the generated text unchanged; the table name is
        ''' this class's TableName.
        ''' </summary>
        Public Shared Function CreateString(type As DbTypeEnum) As String
            Dim res As New StringBuilder()

            Select Case type
                Case DbTypeEnum.Sqlite
                    res.Append(String.Format("Create Table If Not Exists {0}", SyncListTable.TableName))
                    res.Append(" (")
                    res.Append(String.Format("{0} INTEGER PRIMARY KEY AUTOINCREMENT NOT NULL ,", Customer.SyncListTable.ColNamesEnum.ID))
                    ' The stored table name and revision number are both required; only SyncType
                    ' may be NULL, and as the last column it takes no comma.
                    res.Append(String.Format("{0} varchar(254) NOT NULL ,", Customer.SyncListTable.ColNamesEnum.TableName))
                    res.Append(String.Format("{0} integer NOT NULL ,", Customer.SyncListTable.ColNamesEnum.RevisionID))
                    res.Append(String.Format("{0} varchar(254)", Customer.SyncListTable.ColNamesEnum.SyncType))
                    res.Append(" );")
                Case DbTypeEnum.Mysql
            End Select

            Return res.ToString
        End Function
        ''' <summary>
        ''' 字段名称
        ''' </summary>
        Public Enum ColNamesEnum
            ID
            TableName
            RevisionID
            SyncType
        End Enum
    End Class
End Namespace
