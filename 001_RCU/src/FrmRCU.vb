' Holds the form-wide state of a Windows Forms window that works over a Socket: local and remote
' endpoint values, counters of received and sent data (overall and for three ports), time stamps
' with an interval, mode flags, two frame heads with a system id, decoding lookup tables, and the
' designer's control references. Only the read-only byte arrays get initial values here, so every
' Integer starts at zero, every Boolean at False, and the socket, dictionaries and list stay
' Nothing until other code assigns them.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports FlexCell

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmRCU
    Inherits System.Windows.Forms.Form

#Region "加载其他窗体字段"

#End Region

#Region "声明窗体变量"

    ''' <summary>
    ''' Nothing until a socket is created and assigned, so any use before that throws
    ''' NullReferenceException.
    ''' </summary>
    Private _socket As Socket                                                           '套接字
    Private _localPort As Integer                                                       '端口
    ''' <summary>
    ''' These two totals are Public, unlike the per-port counters, so code outside the form can read
    ''' or reset them.
    ''' </summary>
    Public _countRXData As Integer                                                            '总共
    Public _countTxData As Integer
    Private _countPort1RXData As Integer
    Private _countPort2RXData As Integer
    Private _countPort3RXData As Integer
    Private _stopRefresh As Boolean                                                     '停止刷新
    ''' <summary>
    ''' Kept as text, unlike the Integer _localPort, so any numeric use needs a conversion first.
    ''' </summary>
    Private _remoteIp As String                                                         '远端IP
    Private _remotePort As String                                                       '远端端口
    Private _nowTime As DateTime                                                         '当前时间
    Private _lastTime As DateTime                                                          '最终时间
    Private _timeInterbval As TimeSpan                                                     '时间间隔

    Private _recvOffset As Integer

    Private _skewing As Integer
    Private _rfMonitoring As Boolean
    Public _isDeviceC1 As Boolean
    Public _isReceiving As Boolean                                                      'UDP接收中
    Private _isC1P As Boolean                                                           'C1P协议
    Private _isSendByUdp As Boolean                                                     '经UDP发送
    ''' <summary>
    ''' Frame heads of the C1F and C1P protocols and the system id that follows the length.
    ''' ReceivingDataProcessing accepts only these and FillSendDataPacket writes them. No file of
    ''' the project gives their values; they must match the room control unit's firmware.
    ''' </summary>
    Private ReadOnly _fixedHead As Byte() = {&HAA, &H55}
    ''' <summary>
    ''' Differs from _fixedHead only in the second byte (&amp;H66 against &amp;H55), so telling the
    ''' two heads apart needs both bytes checked.
    ''' </summary>
    Private ReadOnly _fixedHeadC1P As Byte() = {&HAA, &H66}
    Private ReadOnly _fixeSystemId As Byte() = {&H52, &H43, &H55, &H31}

#End Region

#Region "解码"
    '解码
    Public DecodeDevType As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Declared without New, like Serialdatelist, so a lookup or Add before assignment throws
    ''' NullReferenceException.
    ''' </summary>
    Public DecodeDevBrand As Dictionary(Of String, Integer)
    Public Serialdatelist As List(Of String)
    Public TextBox2check As Boolean
#End Region

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Being WithEvents, assigning a new control to any of these moves every Handles-clause handler
    ''' to that object.
    ''' </summary>
    Friend WithEvents ToolStripButton4 As Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As Windows.Forms.ToolStripButton
    Friend WithEvents TextBox2 As Windows.Forms.TextBox
    Friend WithEvents TextBox1 As Windows.Forms.TextBox
    Friend WithEvents Button6 As Windows.Forms.Button
    Friend WithEvents Button5 As Windows.Forms.Button
    Friend WithEvents ComboBox1 As Windows.Forms.ComboBox
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents TextBox3 As Windows.Forms.TextBox
    Friend WithEvents ToolStripButton6 As Windows.Forms.ToolStripButton
    Friend WithEvents Button7 As Windows.Forms.Button
End Class
