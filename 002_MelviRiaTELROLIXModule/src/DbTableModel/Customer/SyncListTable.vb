' Builds SQL text for the TBL_SyncList table, which holds one revision counter per watched table,
' and for triggers that raise that counter. CreateString gives the table definition. The three
' trigger builders return CREATE TRIGGER statements that add one to the RevisionID of the
' sync-list row whose TableName column names the watched table, after each inserted, updated or
' deleted row. Nothing is executed here; callers run the strings, and a table's sync-list row must
' exist before its counter can move.
Imports System.Data.Common
Imports System.Data.SQLite
Imports System.Text
Imports MelviRia.Database.DbExecutor.DbTypeEnum

Namespace DbTableModel.Customer
Public Class SyncListTable
    ''' <summary>
    ''' Shared and settable; the trigger builders read it when they run, so a change affects only
    ''' triggers built afterwards.
    ''' </summary>
    Public Shared Property TableName As String = "TBL_SyncList"

    Enum ColNamesEnum
        ID
        TableName
        RevisionID
        SyncType
    End Enum

    ''' <summary>
    ''' Enum members format as their names, so the Sqlite branch yields "ID INTEGER PRIMARY KEY
    ''' AUTOINCREMENT NOT NULL ,TableName varchar(254) NOT NULL ,..." inside the parentheses; any
    ''' other type returns an empty string.
    ''' </summary>
    Public Shared Function CreateString(ByVal type As MelviRia.Database.DbExecutor.DbTypeEnum) As String
        Dim str As New StringBuilder
        Select Case type
            Case Is = Sqlite
                str.Append(String.Format("Create Table If Not Exists {0}", TableName))
                str.Append(" (")
                str.Append(String.Format("{0} INTEGER PRIMARY KEY AUTOINCREMENT NOT NULL ,", ColNamesEnum.ID))
                str.Append(String.Format("{0} varchar(254) NOT NULL ,", ColNamesEnum.TableName))
                str.Append(String.Format("{0} integer NOT NULL ,", ColNamesEnum.RevisionID))
                str.Append(String.Format("{0} varchar(254)", ColNamesEnum.SyncType))
                str.Append(" );")
            Case Is = MelviRia.Database.DbExecutor.DbTypeEnum.Mysql

        End Select
        Return str.ToString
    End Function

    Public Shared Function DbAfterInsertDataTrigger(ByVal dbName As String, ByVal tbName As String) As String
        Dim trigger As New StringBuilder
        ' The trigger name is tbName plus _AfterInsert, so the three kinds of trigger on one table
        ' get distinct names and If Not Exists skips one that is already there.
        trigger.Append(String.Format("Create Trigger If Not Exists `{0}`.`{1}_AfterInsert` ", dbName, tbName))
        trigger.Append(String.Format("After Insert On `{0}`.`{1}` ", dbName, tbName))
        trigger.Append("For Each Row ")
        trigger.Append("Begin ")
        ' Example: dbName "db" and tbName "TBL_Orders" give UPDATE `db`.`TBL_SyncList` SET
        ' `RevisionID` = `RevisionID` + 1 where `TableName` = 'TBL_Orders'; For Each Row means one
        ' statement inserting five rows adds five.
        trigger.Append(String.Format("UPDATE `{0}`.`{1}` SET `{2}` = `{3}` + 1  where `{4}` = '{5}';", dbName, TableName, ColNamesEnum.RevisionID, ColNamesEnum.RevisionID, ColNamesEnum.TableName, tbName))
        trigger.Append("End")
        Return trigger.ToString
    End Function

    Public Shared Function DbAfterUpdateDataTrigger(ByVal dbName As String, ByVal tbName As String) As String
        Dim trigger As New StringBuilder
        trigger.Append(String.Format("Create Trigger If Not Exists `{0}`.`{1}_AfterUpdate` ", dbName, tbName))
        trigger.Append(String.Format("After Update On `{0}`.`{1}` ", dbName, tbName))
        trigger.Append("For Each Row ")
        trigger.Append("Begin ")
        trigger.Append(String.Format("UPDATE `{0}`.`{1}` SET `{2}` = `{3}` + 1 where `{4}` = '{5}';", dbName, TableName, ColNamesEnum.RevisionID, ColNamesEnum.RevisionID, ColNamesEnum.TableName, tbName))
        trigger.Append("End")
        Return trigger.ToString
    End Function

    Public Shared Function DbAfterDeleteDataTrigger(ByVal dbName As String, ByVal tbName As String) As String
        Dim trigger As New StringBuilder
        trigger.Append(String.Format("Create Trigger If Not Exists `{0}`.`{1}_AfterDelete` ", dbName, tbName))
        trigger.Append(String.Format("After Delete On `{0}`.`{1}` ", dbName, tbName))
        trigger.Append("For Each Row ")
        trigger.Append("Begin ")
        trigger.Append(String.Format("UPDATE `{0}`.`{1}` SET `{2}` = `{3}` + 1 where `{4}` = '{5}';", dbName, TableName, ColNamesEnum.RevisionID, ColNamesEnum.RevisionID, ColNamesEnum.TableName, tbName))
        trigger.Append("End")
        Return trigger.ToString
    End Function

End Class
End Namespace
