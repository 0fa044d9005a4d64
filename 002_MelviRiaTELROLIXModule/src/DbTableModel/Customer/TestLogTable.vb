' Builds CREATE TABLE text for test log tables, one per project and station, in SQLite or MySQL.
' TableName derives the table name from two indices. One CreateTableString overload adds only the
' columns the given station type needs, and the other always adds every column. Both put ID first
' as the auto-increment key, qualify the table with dbName only for MySQL, and throw for any other
' database type. The enum supplies the column names, but its member order is not the column order
' in the generated tables.
Imports MelviRia.TELROLIXModule.Station
Imports MelviRia.Database
Namespace DbTableModel.Customer
Public Class TestLogTable

    ''' <summary>
    ''' Example: projectIndex 3 and stationIndex 7 give TBL_3_7_TestLog.
    ''' </summary>
    Public Shared Function TableName(ByVal projectIndex As Integer, ByVal stationIndex As Integer) As String
        Return String.Format("TBL_{0}_{1}_TestLog", projectIndex, stationIndex)
    End Function

    ''' <summary>
    ''' The trailing remarks note column types, but the CREATE strings below are what set them; in
    ''' the tables, ProductionLineID and OrderID come after FailSteps.
    ''' </summary>
    Enum ColNamesEnum
        ID
        UserID
        ServiceID         'int 50
        ProductionLineID  'int 50
        OrderID           'int 50
        AppName           'varchar 254
        TestPlan   'varchar 254
        Tester_SN         'varchar 254
        DUT_SN            'varchar 254
        StartTime         'DateTime
        UsedTime          'varchar 254
        TestResult        'bit true false
        ErrCode           'varchar 254
        FailSteps         'varchar 254
        AssemblySn        'varchar 254
        QA_FlowLog        'text 
        QA_CheckResult    'varchar 254
    End Enum
    ''' <summary>
    ''' Column type text kept as a shared read-only string; the CREATE builders in this class write
    ''' their varchar(254) literally rather than reading it.
    ''' </summary>
    Public Shared ReadOnly RecordColType As String = "varchar(254)"

    ''' <summary>
    ''' dbType defaults to Mysql. The column list is built first, without ID or parentheses, so the
    ''' station-type columns can be appended; the dialect's header and key are then wrapped around
    ''' it.
    ''' </summary>
    Public Shared Function CreateTableString(ByVal dbName As String, ByVal tableName As String, ByVal type As TELROLIXModule.Station.ProcessStation.StationTypeEnum, Optional ByVal dbType As MelviRia.Database.DbExecutor.DbTypeEnum = MelviRia.Database.DbExecutor.DbTypeEnum.Mysql) As String
        Dim str As New Text.StringBuilder
        str.Append(String.Format("`{0}` int,", ColNamesEnum.UserID))
        str.Append(String.Format("`{0}` int,", ColNamesEnum.ServiceID))
        str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.AppName))
        str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.TestPlan))
        str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.Tester_SN))
        str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.DUT_SN))
        str.Append(String.Format("`{0}` datetime DEFAULT NULL,", ColNamesEnum.StartTime))
        str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.UsedTime))
        str.Append(String.Format("`{0}` tinyint(1) DEFAULT NULL,", ColNamesEnum.TestResult))
        str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ErrCode))
        str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.FailSteps))
        str.Append(String.Format("`{0}` int DEFAULT NULL,", ColNamesEnum.ProductionLineID))
        ' OrderID has no trailing comma, and each optional column below starts with a leading
        ' comma instead, so the list stays valid whichever branch runs, including station types
        ' that add nothing.
        str.Append(String.Format("`{0}` int DEFAULT NULL", ColNamesEnum.OrderID))
        ' Assem stations add AssemblySn and QA stations add QA_FlowLog and QA_CheckResult; every
        ' other type keeps only the common columns.
        If type = Station.ProcessStation.StationTypeEnum.Assem Then
            str.Append(String.Format(",`{0}` varchar(254) DEFAULT NULL", ColNamesEnum.AssemblySn))
        ElseIf type = Station.ProcessStation.StationTypeEnum.QA Then
            str.Append(String.Format(",`{0}` text DEFAULT NULL,", ColNamesEnum.QA_FlowLog))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL", ColNamesEnum.QA_CheckResult))
        End If
        ' The SQLite branch ignores dbName and leaves the table name unqualified.
        If dbType = MelviRia.Database.DbExecutor.DbTypeEnum.Sqlite Then
            str.Append(" );")
            ' Each Insert(0) puts text before what is already there, so the three inserts end up
            ' in reverse call order: header, then " (", then the ID column. Example: table T gives
            ' "Create Table If Not Exists `T` (`ID` INTEGER PRIMARY KEY AUTOINCREMENT NOT NULL
            ' ,`UserID` int,...".
            str.Insert(0, String.Format("`{0}` INTEGER PRIMARY KEY AUTOINCREMENT NOT NULL ,", ColNamesEnum.ID))
            str.Insert(0, (" ("))
            str.Insert(0, String.Format("Create Table If Not Exists `{0}`", tableName))
        ElseIf dbType = MelviRia.Database.DbExecutor.DbTypeEnum.Mysql Then
            ' MySQL names the key in a separate PRIMARY KEY clause, so a comma must follow the
            ' last column before it.
            str.Append(",")
            str.Append(String.Format("PRIMARY KEY (`{0}`)", ColNamesEnum.ID))
            str.Append(" );")
            str.Insert(0, String.Format("`{0}` int(11) NOT NULL AUTO_INCREMENT ,", ColNamesEnum.ID))
            str.Insert(0, (" ("))
            ' Uses the same reverse-order prepending as the SQLite branch, here qualifying the
            ' table as `dbName`.`tableName`.
            str.Insert(0, String.Format("Create Table If Not Exists `{0}`.`{1}`", dbName, tableName))
        Else
            Throw New Exception(String.Format("Unknown DB Type{0}!", dbType))
        End If
        Return str.ToString
    End Function

    ''' <summary>
    ''' Always adds AssemblySn, QA_FlowLog and QA_CheckResult whatever the station type, so one
    ''' table can hold assembly and QA records alike; dbType defaults to Mysql.
    ''' </summary>
    Public Shared Function CreateTableString(ByVal dbName As String, ByVal tableName As String, Optional ByVal dbType As MelviRia.Database.DbExecutor.DbTypeEnum = MelviRia.Database.DbExecutor.DbTypeEnum.Mysql) As String
        Dim str As New Text.StringBuilder
        If dbType = MelviRia.Database.DbExecutor.DbTypeEnum.Sqlite Then
            str.Append(String.Format("Create Table If Not Exists `{0}`", tableName))
            str.Append(" (")
            str.Append(String.Format("`{0}` INTEGER PRIMARY KEY AUTOINCREMENT NOT NULL ,", ColNamesEnum.ID))
            str.Append(String.Format("`{0}` INTEGER,", ColNamesEnum.UserID))
            str.Append(String.Format("`{0}` INTEGER,", ColNamesEnum.ServiceID))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.AppName))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.TestPlan))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.Tester_SN))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.DUT_SN))
            str.Append(String.Format("`{0}` datetime DEFAULT NULL,", ColNamesEnum.StartTime))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.UsedTime))
            ' The SQLite branch stores TestResult as int, where the MySQL branch uses tinyint(1).
            str.Append(String.Format("`{0}` int DEFAULT NULL,", ColNamesEnum.TestResult))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ErrCode))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.FailSteps))
            str.Append(String.Format("`{0}` int DEFAULT NULL,", ColNamesEnum.ProductionLineID))
            str.Append(String.Format("`{0}` int DEFAULT NULL,", ColNamesEnum.OrderID))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.AssemblySn))
            str.Append(String.Format("`{0}` text DEFAULT NULL,", ColNamesEnum.QA_FlowLog))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL", ColNamesEnum.QA_CheckResult))
            str.Append(" );")
        ElseIf dbType = MelviRia.Database.DbExecutor.DbTypeEnum.Mysql Then
            str.Append(String.Format("Create Table If Not Exists `{0}`.`{1}`", dbName, tableName))
            str.Append(" (")
            str.Append(String.Format("`{0}` int(11) NOT NULL AUTO_INCREMENT ,", ColNamesEnum.ID))
            str.Append(String.Format("`{0}` int,", ColNamesEnum.UserID))
            str.Append(String.Format("`{0}` int,", ColNamesEnum.ServiceID))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.AppName))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.TestPlan))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.Tester_SN))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.DUT_SN))
            str.Append(String.Format("`{0}` datetime DEFAULT NULL,", ColNamesEnum.StartTime))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.UsedTime))
            str.Append(String.Format("`{0}` tinyint(1) DEFAULT NULL,", ColNamesEnum.TestResult))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ErrCode))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.FailSteps))
            str.Append(String.Format("`{0}` int DEFAULT NULL,", ColNamesEnum.ProductionLineID))
            str.Append(String.Format("`{0}` int DEFAULT NULL,", ColNamesEnum.OrderID))
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.AssemblySn))
            str.Append(String.Format("`{0}` text DEFAULT NULL,", ColNamesEnum.QA_FlowLog))
            ' QA_CheckResult keeps a trailing comma here because the PRIMARY KEY clause follows
            ' it.
            str.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.QA_CheckResult))
            str.Append(String.Format("PRIMARY KEY (`{0}`)", ColNamesEnum.ID))
            str.Append(" );")
        Else
            Throw New Exception(String.Format("Unknown Type{0}!", dbType))
        End If
        Return str.ToString
    End Function
End Class
End Namespace
