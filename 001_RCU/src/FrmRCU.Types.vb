' Declares the form's delegate signatures and connection-status enum, plus RuningLogConfig, which
' holds one log entry's text, color and font. Its constructor reads arguments by position (text,
' then color, then font) and fills in defaults for whatever is missing.
Imports System.IO.Ports
Imports Newtonsoft

Partial Public Class FrmRCU
    Inherits System.Windows.Forms.Form

    Public Delegate Function Deleg_OutputLogsToTheControl(ByVal c As System.Windows.Forms.Control, ByVal config As RuningLogConfig, ByVal Controltype As Integer) As Boolean

    Public Enum EnConnectStatus
        Connect = 0
        DisConnect = 1
    End Enum

    Public Delegate Sub delegateRefreshCaptureText()

    Public Delegate Sub delegate_State_Change(ByRef fontTxt As String, ByVal fontCol As System.Drawing.Color)

End Class

Public Class RuningLogConfig
    '创建实例时，如果无参则默认预设值

    '日志内容
    Public logstr As String
    '日志颜色
    Public logstrColor As Color
    '日志字体(备用)
    Public logstrFont As Font
    '日志字体背景颜色(备用)
    Public logstrFontBackColor As Color


    ''' <summary>
    ''' A Nothing first argument makes ToString throw, and a non-Color second or non-Font third
    ''' argument makes its CType cast throw.
    ''' </summary>
    Public Sub New(ByVal ParamArray args() As Object)
        If args.Length > 0 Then
            '1）文本+颜色
            '2) 文本+颜色+字体

            logstr = args(0).ToString()

            If args.Length > 1 Then
                logstrColor = CType(args(1), Color) '提取参数值
                If args.Length > 2 Then '3个
                    logstrFont = CType(args(2), Font)
                Else '2位参数
                    logstrFont = New Font("宋体", 8)
                End If
            Else '参数小于2个时
                ' With text alone, logstrFont stays Nothing, unlike the two- and three-argument
                ' cases.
                logstrColor = Color.Black
            End If
        Else
            logstr = "输空文本"
            logstrColor = Color.Black
            logstrFont = New Font("宋体", 12)
        End If

    End Sub

End Class
 
