' Loads the test-plan column definitions from the database into a dictionary keyed by column name,
' and defines the station model that belongs to a project. The connection overload reads every row
' of the TestPlanTipsTable through a DbExecutor and passes the table to the DataTable overload.
' That overload builds one PlanColHelper per row from the row's second to fourth columns.
' ProcessStation's constructor sets placeholder defaults and creates its StationPacket with a
' reference back to the station.
Imports System.Data.OleDb
Imports MelviRia.Database
Imports MelviRia.Database.DbExecutor
Imports MelviRia.TELROLIXModule.DbTableModel.Manage

Namespace Station
Public Class PlanColHelper
    Public Property ColName As String
    Public Property ColType As String
    Public Property ColDesc As String
    ''' <summary>
    ''' Opens its own connection, and the Using block disposes it when the function returns, even if
    ''' the query throws.
    ''' </summary>
    Private Shared Function SearchPlanCol(ByVal type As DbTypeEnum, ByVal connString As String) As DataTable

        Using dbe As New DbExecutor(type, connString)
            dbe.Open()
            Dim tableName As String = TestPlanTipsTable.TableName
            Dim strCmd As String = dbe.CmdHelper.SearchAll(tableName, "")
            Return dbe.ExecuteDataTable(strCmd)
        End Using
    End Function

    Public Shared Function InitPlanColHelper(ByVal dtPlanCol As DataTable) As Dictionary(Of String, PlanColHelper)
        Dim res As New Dictionary(Of String, PlanColHelper)

        For i As Integer = 0 To dtPlanCol.Rows.Count - 1
            Dim colHelper As New PlanColHelper
            colHelper.InitPlanColHelper(dtPlanCol.Rows(i))
            ' Dictionary.Add throws ArgumentException if two rows share a column name, so names
            ' must be unique in the table; an empty table yields an empty dictionary.
            res.Add(colHelper.ColName, colHelper)
        Next
        Return res
    End Function
    Public Shared Function InitPlanColHelper(ByVal type As DbTypeEnum, ByVal connString As String) As Dictionary(Of String, PlanColHelper)
        Dim dtTestPlanTipsCol As DataTable = SearchPlanCol(type, connString)

        Return InitPlanColHelper(dtTestPlanTipsCol)
    End Function
    Public Function InitPlanColHelper(ByVal dtRow As DataRow) As Boolean
        ' Columns are read by position: index 0 is skipped, and indexes 1, 2 and 3 supply name,
        ' type and description, so a row with fewer than four columns throws here; success always
        ' returns True.
        Me.ColName = dtRow(1).ToString
        Me.ColType = dtRow(2).ToString
        Me.ColDesc = dtRow(3).ToString
        Return True
    End Function
End Class
''' <summary>
''' 测试平台 = 站点
''' </summary>
Public Class ProcessStation

    Public Property StationID As Integer
    Public Property Name As String
    Public Property StationType As StationTypeEnum
    Public Property ArtworkOrder As Integer 'test stations order
    Public Property Description As String
    Public Property PreViewImage As Image
    Public Property DevType As String  'Device
    Public Property DevApp As String   'Application
    Public Property UserId As Integer
    Public Property Packet As StationPacket
    Public Property ParentProject As Project.ProjectInfo
    Public Property InfoChanged As Boolean
    Public Property PreviewImageChanged As Boolean
    Public Enum StationTypeEnum
        Test = 0
        Assem = 1
        QA = 2
        Test2 = 3
    End Enum
    Sub New(ByVal project As Project.ProjectInfo)
        ' -1 marks a station or user id that has not been assigned yet.
        Me.StationID = -1
        Me.Name = String.Empty
        Me.Description = String.Empty
        Me.StationType = StationTypeEnum.Test
        Me.PreViewImage = Nothing
        Me.UserId = -1
        Me.DevType = String.Empty
        Me.DevApp = String.Empty
        ' The packet receives this instance while ParentProject is still Nothing, so it cannot
        ' read the project during its own construction.
        Me.Packet = New StationPacket(Me)
        Me.ParentProject = project
    End Sub
End Class
End Namespace
