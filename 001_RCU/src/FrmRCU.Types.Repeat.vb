' Adds to the form a connection status enum and a delegate whose text argument is ByRef, letting
' handlers change the caller's string.
Imports System.Net.Sockets
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Threading
Imports System.Threading.Timer
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb


Partial Public Class FrmRCU
    Inherits System.Windows.Forms.Form

    Public Enum EnConnectStatus
        ''' <summary>
        ''' An unassigned EnConnectStatus defaults to zero, which is Connect.
        ''' </summary>
        Connect = 0 '连接
        DisConnect = 1 '未连接
    End Enum
    '定义一个连接状态枚举体

    Public Delegate Sub delegate_State_Change(ByRef fontTxt As String, ByVal fontCol As Color)
    '定义一个状态改变的委托 当改变时主线程更新状态栏
End Class
