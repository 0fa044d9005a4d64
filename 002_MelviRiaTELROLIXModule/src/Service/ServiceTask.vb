' Defines the shared base for scheduled service tasks. Each task has a type, a name and a
' Start/Stop status, and subclasses supply the start, stop, restart and parameter methods.
' CreateServiceTask builds a concrete task from a parameter dictionary and hands it the whole
' dictionary, so the parameters are applied while the task is built.
Imports Newtonsoft.Json.Serialization
Imports System.Xml.Serialization
Imports Newtonsoft.Json

Namespace Service
''' <summary>
''' The XmlInclude attributes let XmlSerializer handle both derived task types where a ServiceTask
''' is expected.
''' </summary>
<Serializable>
<XmlInclude(GetType(DbSyncServiceTask))>
<XmlInclude(GetType(ListenJsonFileServiceTask))>
Public MustInherit Class ServiceTask
    Implements IServiceTask

    Public Enum ServiceTaskTypeEnum
        DbSync
        ListenJsonFile
    End Enum

    ''' <summary>
    ''' Start is the zero value, so a status that was never assigned reads as Start, not Stop.
    ''' </summary>
    Public Enum ServiceTaskStatusEnum
        Start
        [Stop]
    End Enum

    Public Property TaskType As ServiceTaskTypeEnum
    Public Property TaskName As String
    Public Property TaskStatus As ServiceTaskStatusEnum

    Protected Sub New()
    End Sub

    Public Shared Function CreateServiceTask(taskInfo As Dictionary(Of String, String)) As ServiceTask
        If taskInfo.ContainsKey("Type") AndAlso taskInfo.ContainsKey("Name") Then
            Dim jobType = taskInfo("Type")
            ' Type is compared with the enum member names, so it must be the text DbSync or
            ' ListenJsonFile.
            Select Case True
                Case jobType = $"{ServiceTaskTypeEnum.DbSync}"
                    Return New DbSyncServiceTask(taskInfo("Name"), taskInfo)
                Case jobType = $"{ServiceTaskTypeEnum.ListenJsonFile}"
                    Return New ListenJsonFileServiceTask(taskInfo("Name"), taskInfo)
                Case Else
                    Throw New Exception($"Invalid taskInfo.Unknown Type:{taskInfo("Type")}")
            End Select
        Else
            Throw New Exception("Invalid taskInfo,Type and name not found!")
        End If
    End Function

    Public MustOverride Sub Start() Implements IServiceTask.Start
    Public MustOverride Sub [Stop]() Implements IServiceTask.Stop
    Public MustOverride Sub Restart() Implements IServiceTask.Restart
    Public MustOverride Sub SetParams(params As Dictionary(Of String, String)) Implements IServiceTask.SetParams
    Public MustOverride Function GetParams() As Dictionary(Of String, String) Implements IServiceTask.GetParams
End Class
End Namespace
