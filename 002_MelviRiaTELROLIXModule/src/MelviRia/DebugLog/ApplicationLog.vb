Imports MelviRia.TELROLIXModule
Namespace Global.MelviRia.DebugLog
''' <summary>
''' 应用日志类：按日写入 Log 文件夹下的 yyyy-MM-dd.log
''' </summary>
Public Class ApplicationLog

    Public Enum LogType
        Trace
        Warning
        [Error]
    End Enum

    ''' <summary>
    ''' Shared by all callers, so concurrent writes neither collide on the file nor interleave
    ''' lines.
    ''' </summary>
    Private Shared ReadOnly _lock As New Object

    ''' <summary>
    ''' 写日志
    ''' </summary>
    Public Shared Sub WriteLog(ByVal type As LogType, ByVal logString As String)
        DebugPrintClass.DebugPrint(DebugPrintClass.DebugPrintType.System, $"{type}", logString)
        ' The timestamp is taken before the lock, while the file name reads Now again inside it,
        ' so a line written around midnight can land in the next day's file.
        Dim line As String = $"{Now:yyyy-MM-dd HH:mm:ss} - {type} - {logString}"
        SyncLock _lock
            ' Creating a directory that already exists does nothing, so each write recreates the
            ' log folder if it was removed.
            IO.Directory.CreateDirectory(TelrolixPath.LogDirPath())
            IO.File.AppendAllText($"{TelrolixPath.LogDirPath()}\{Now:yyyy-MM-dd}.log", line & vbCrLf)
        End SyncLock
    End Sub

    ''' <summary>
    ''' 写错误日志
    ''' </summary>
    Public Shared Sub WriteErrorLog(ByVal logString As String)
        WriteLog(LogType.Error, logString)
    End Sub

End Class
End Namespace
