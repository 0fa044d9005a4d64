' Defines the JSON command message used for both requests and replies when managing service tasks.
' SerializeToJson builds a contract resolver from the command and the IsReply flag, so only the
' fields that command needs are written. DeserializeFormJson reads any field that is present.
' TaskJsonSettings is that resolver: it keeps or drops properties by name.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Serialization

Namespace Service
Public Class TaskJsonParam

    Public Enum CmdNamesEnum
        'Scheduled Tasks Command
        AddTasks
        SetTasks
        GetTasks
        GetAllTasks
        DeleteTasks
        DeleteAllTasks
        StartTasks
        StartAllTasks
        StopTasks
        StopAllTasks
        RestartTasks
        RestartAllTasks

        'Service Command
        GetServiceVersion
    End Enum

    Public Enum CmdStatusEnum
        [Pass]
        [Fail]
    End Enum

    ''' <summary>
    ''' The serializer treats these public fields as properties, and their names are what the filter
    ''' lists must match.
    ''' </summary>
    Public User As String
    Public AppName As String
    ''' <summary>
    ''' CmdName is written as its member name, such as "StopTasks", not as its number.
    ''' </summary>
    <JsonConverter(GetType(Converters.StringEnumConverter))>
    Public CmdName As CmdNamesEnum
    'Scheduled Task Param
    Public TasksInfo As List(Of Dictionary(Of String, String))
    Public TasksName As List(Of String)

    Public CmdStatus As String
    Public CmdMsg As String
    Public ServiceVersion As String

    ''' <summary>
    ''' IsReply never appears in the JSON, so a deserialized message always has it False. The sender
    ''' sets it only to pick the reply field set.
    ''' </summary>
    <JsonIgnore>
    Public IsReply As Boolean = False
    ''' <summary>
    ''' Both settings are shared, so changing them alters every later serialization in the process;
    ''' Formatting.None writes the JSON on one line.
    ''' </summary>
    <JsonIgnore>
    Public Shared Property JsonFilter As Boolean = True
    <JsonIgnore>
    Public Shared Property JsonFormat As Formatting = Formatting.None

    ''' <summary>
    ''' Both lists start empty, so a message read from JSON that omits them still has non-Nothing
    ''' lists.
    ''' </summary>
    Public Sub New()
        TasksName = New List(Of String)
        TasksInfo = New List(Of Dictionary(Of String, String))
    End Sub

    Public Sub New(reply As Boolean)
        IsReply = reply
        TasksName = New List(Of String)
        TasksInfo = New List(Of Dictionary(Of String, String))
    End Sub

    Public Sub New(cmd As CmdNamesEnum)
        Me.New()
        CmdName = cmd
    End Sub

    Public Sub New(cmd As CmdNamesEnum, reply As Boolean)
        Me.New(reply)
        CmdName = cmd
    End Sub

    Public Sub New(cmd As CmdNamesEnum, usr As String, app As String)
        Me.New()
        CmdName = cmd
        User = usr
        AppName = app
    End Sub

    Public Sub New(cmd As CmdNamesEnum, usr As String, app As String, reply As Boolean)
        Me.New(reply)
        CmdName = cmd
        User = usr
        AppName = app
    End Sub

    Public Shared Function SerializeToJson(jsonParam As TaskJsonParam) As String
        If JsonFilter Then
            Dim settings = New JsonSerializerSettings()
            settings.ContractResolver = FilterFiled(jsonParam.CmdName, jsonParam.IsReply)
            Return JsonConvert.SerializeObject(jsonParam, JsonFormat, settings)
        Else
            ' With JsonFilter off, every field except the ignored ones is written, whatever the
            ' command.
            Return JsonConvert.SerializeObject(jsonParam, JsonFormat)
        End If
    End Function

    Public Shared Function DeserializeFormJson(jsonString As String) As TaskJsonParam
        Return JsonConvert.DeserializeObject(Of TaskJsonParam)(jsonString)
    End Function

    Private Shared Function FilterFiled(cmd As CmdNamesEnum, Optional isReply As Boolean = False) As TaskJsonSettings
        If isReply Then
            Return FilterReplyFiled(cmd)
        Else
            Return FilterSendFiled(cmd)
        End If
    End Function

    ''' <summary>
    ''' Every request carries User, AppName and CmdName. StopTasks adds TasksName and AddTasks adds
    ''' TasksInfo, while the All commands and GetServiceVersion send only those three fields.
    ''' </summary>
    Private Shared Function FilterSendFiled(cmd As CmdNamesEnum) As TaskJsonSettings
        Dim fields = New List(Of String)
        fields.Add("User")
        fields.Add("AppName")
        fields.Add("CmdName")
        Select Case cmd
            Case CmdNamesEnum.AddTasks, CmdNamesEnum.SetTasks
                fields.Add("TasksInfo")
            Case CmdNamesEnum.GetTasks, CmdNamesEnum.DeleteTasks, CmdNamesEnum.StartTasks, CmdNamesEnum.StopTasks, CmdNamesEnum.RestartTasks
                fields.Add("TasksName")
        End Select

        Return New TaskJsonSettings(fields.ToArray)
    End Function

    ''' <summary>
    ''' Every reply carries CmdName, CmdStatus and CmdMsg. GetTasks and GetAllTasks add TasksInfo
    ''' and GetServiceVersion adds ServiceVersion, so a StartTasks reply holds just the three.
    ''' </summary>
    Private Shared Function FilterReplyFiled(cmd As CmdNamesEnum) As TaskJsonSettings
        Dim fields = New List(Of String)
        fields.Add("CmdName")
        fields.Add("CmdStatus")
        fields.Add("CmdMsg")
        Select Case cmd
            Case CmdNamesEnum.GetTasks
                fields.Add("TasksInfo")
            Case CmdNamesEnum.GetAllTasks
                fields.Add("TasksInfo")
            Case CmdNamesEnum.GetServiceVersion
                fields.Add("ServiceVersion")
        End Select

        Return New TaskJsonSettings(fields.ToArray)
    End Function
End Class

Public Class TaskJsonSettings
    Inherits DefaultContractResolver
    Private ReadOnly _name As String()
    'Retain or Ignore the names
    Private ReadOnly _retain As Boolean

    ''' <summary>
    ''' With retain2 True only the listed names are kept; with False the listed names are dropped
    ''' and the rest are kept.
    ''' </summary>
    Public Sub New(name2 As String(), Optional retain2 As Boolean = True)
        _name = name2
        _retain = retain2
    End Sub

    Protected Overrides Function CreateProperties(type As Type, memberSerialization As MemberSerialization) As IList(Of JsonProperty)
        Dim list = MyBase.CreateProperties(type, memberSerialization)
        ' Names are matched exactly against each property's JSON name, which here equals the field
        ' name.
        Return list.Where(Function(x)
                              If _retain Then
                                  Return _name.Contains(x.PropertyName)
                              Else
                                  Return Not _name.Contains(x.PropertyName)
                              End If
                          End Function).ToList()
    End Function
End Class
End Namespace
