Imports MelviRia.TELROLIXModule
Namespace Global.MelviRia.DebugLog
''' <summary>
''' 调试打印类
''' </summary>
Public Class DebugPrintClass
    ''' <summary>
    ''' 上次显示时间
    ''' </summary>
    Private Shared _lastShowTime As Date = Now
    Private Shared _timeSpan As TimeSpan ''两次打印时间间隔  

    Public Enum DebugPrintType
        System = 0              ''系统打印信息
        Comport
        Database
        NetWork
        Ftp
    End Enum

    ''' <summary>
    ''' 是否显示所有数据
    ''' </summary>
    ''' <returns></returns>
    Public Shared Property ShowAllData As Boolean = True

    ''' <summary>
    ''' 是否显示系统数据
    ''' 0X01
    ''' </summary>
    ''' <returns></returns>
    Public Shared Property ShowSystemData As Byte = &H1

    ''' <summary>
    ''' 是否显示串口相关数据
    ''' 0X02
    ''' </summary>
    ''' <returns></returns>
    Public Shared Property ShowComportData As Byte = &H1

    ''' <summary>
    ''' 是否显示数据库相关数据
    ''' 0X04
    ''' </summary>
    ''' <returns></returns>
    Public Shared Property ShowDatabaseData As Byte = &H1

    ''' <summary>
    ''' 是否显示网络相关数据
    ''' 0X08
    ''' </summary>
    ''' <returns></returns>
    Public Shared Property ShowNetWorkData As Byte = &H1

    ''' <summary>
    ''' 是否显示Ftp相关数据
    ''' 0X10
    ''' </summary>
    ''' <returns></returns>
    Public Shared Property ShowFtpData As Byte = &H1

    Public Shared Property ShowDataType As Int32 = ShowSystemData << DebugPrintType.System Or ShowComportData << DebugPrintType.Comport Or ShowDatabaseData << DebugPrintType.Database Or ShowNetWorkData << DebugPrintType.NetWork Or ShowFtpData << DebugPrintType.Ftp

    ''' <summary>
    ''' 显示当前时间
    ''' </summary>
    ''' <returns></returns>
    Public Shared Property ShowTime As Boolean = True


    ''' <summary>
    ''' 显示时间差
    ''' </summary>
    ''' <returns></returns>
    Public Shared Property ShowTimeSpan As Boolean = True


    Private Shared Sub DebugPrint(ByVal printString As String)
        Console.WriteLine(printString)
    End Sub

    ''' <summary>
    ''' 调试打印参数
    ''' </summary>
    ''' <param name="type"></param>
    ''' <param name="printString"></param>
    Public Shared Sub DebugPrint(ByVal type As DebugPrintType, ByVal printString As String)
        If ShowAllData = False Then Return

        '查询是否有
        Dim dataType As Int32 = ShowDataType >> type And &H1
        If dataType = &H0 Then '不显示当前类型数据
            Return
        End If

        '时间差
        _timeSpan = Now - _lastShowTime
        _lastShowTime = Now
        '创建一个 StringBuilder 对象来高效地构建字符串
        Dim builder As New Text.StringBuilder()
        '添加时间格式
        If ShowTime = True Then builder.Append($"{DateAndTime.Now:yyyy-MM-dd HH:mm:ss} - ")
        '添加时间差
        If ShowTimeSpan = True Then builder.Append($"{_timeSpan.TotalMilliseconds,8} - ")
        builder.Append($"{type} - ")
        '添加打印内容
        builder.Append($"{printString}")
        DebugPrint(builder.ToString())
    End Sub


    ''' <summary>
    ''' 调试打印参数
    ''' </summary>
    ''' <param name="tip"></param>
    ''' <param name="printString"></param>
    Public Shared Sub DebugPrint(ByVal type As DebugPrintType, ByVal tip As String, ByVal printString As String)
        DebugPrint(type, $"{tip}:{printString}")
    End Sub
End Class
End Namespace
