Imports System.Data.Common
Imports System.Threading
Imports MelviRia.Security

''' <summary>
''' 公共模块：FrmRCU 与各功能页共用的设备状态、远端数据库设置和数据包工具
''' </summary>
Public Module RCUModule

#Region "设备状态"
    ''' <summary>RF设备缓存表，键为设备名称（DeviceListInfo.GetDevName）</summary>
    Public _devList As New Dictionary(Of String, DeviceListInfo)
    ''' <summary>485升级设备表，键为十进制设备地址</summary>
    Public _upgradeDevList As New Dictionary(Of String, UpdateDeviceInfo)
    ''' <summary>透传端口（FrmRCU.NudSerialAppPort）</summary>
    Public _port485 As Byte
    ''' <summary>透传超时，单位 100ms（FrmRCU.NudTimeOut3）</summary>
    Public _timeouts As Byte
    ''' <summary>一键导出进行中</summary>
    Public _isRead As Boolean
    ''' <summary>RCU主机已回复可以下发（A6 应答 0）</summary>
    Public _isPrepare As Boolean
    ''' <summary>已收到红外应答（A6/A7）</summary>
    Public _isInfraredreply As Boolean
    ''' <summary>串口数据只交给红外解析</summary>
    Public _InfraredReceProcessing As Boolean
    ''' <summary>RF配对模式</summary>
    Public _pairingModel As Boolean
    ''' <summary>当前包的重发次数</summary>
    Public _resend As Integer
#End Region

#Region "远端数据库"
    ''' <summary>远端数据库类型</summary>
    Public ReadOnly Property RemoteDbType As DbExecutor.DbTypeEnum = DbExecutor.DbTypeEnum.Mysql

    ''' <summary>
    ''' 远端数据库连接字符串，取自设置 ConnSQL（指向本机的 MariaDB）
    ''' </summary>
    Public Function ConnSQLString() As String
        Return My.Settings.ConnSQL
    End Function

    ''' <summary>远端数据库名，取自连接字符串的 Database 项</summary>
    Public ReadOnly Property RemoteDbName As String
        Get
            Dim builder As New DbConnectionStringBuilder With {.ConnectionString = ConnSQLString()}
            Return CStr(builder("Database"))
        End Get
    End Property

    ''' <summary>字段名的引用符，如 MySQL 的 `</summary>
    Public ReadOnly Property FPrefix As String
        Get
            Return DbCmdHelper.CreateCmdHelper(RemoteDbType).FiledPrefix
        End Get
    End Property
#End Region

#Region "数据包"
    ''' <summary>
    ''' 和校验：所有字节之和的低 8 位。RF 包先把校验位（第 3 字节）置 0 再计算。
    ''' </summary>
    Public Function GetSumCheckMod(data As Byte()) As Byte
        Dim sum As Integer = 0
        For Each b As Byte In data
            sum += b
        Next
        Return CByte(sum Mod 256)
    End Function

    ''' <summary>
    ''' 透传打包：命令 03、透传端口 _port485、超时 _timeouts，后接设备数据包，再由
    ''' FrmRCU.FillSendDataPacket 加帧头、长度、系统ID和 CRC16，与 BtnSend_Click 的透传相同。
    ''' </summary>
    Public Function FillPacket(data As Byte()) As Byte()
        Dim packet As New List(Of Byte) From {&H3, _port485, _timeouts}
        packet.AddRange(data)
        Return MainForm.FillSendDataPacket(packet.ToArray())
    End Function

    ''' <summary>
    ''' 已打开的主窗口。FrmRCU 的默认实例每个线程各有一个：烧录线程里用它会另建一个看不见的窗口，日志和
    ''' 帧头设置都不是界面上那一个的。
    ''' </summary>
    Private ReadOnly Property MainForm As FrmRCU
        Get
            Return If(Application.OpenForms.OfType(Of FrmRCU)().FirstOrDefault(), FrmRCU)
        End Get
    End Property

    ''' <summary>
    ''' 每个字节写成一个空格加两位大写十六进制，如 {&amp;H55, &amp;HA} 得 " 55 0A"
    ''' </summary>
    Public Function ByteToString(data As Byte()) As String
        Dim strdata As String = String.Empty
        For i As Integer = 0 To data.Length - 1
            strdata &= $" {Hex(data(i)).PadLeft(2, "0"c)}"
        Next
        Return strdata
    End Function

    ''' <summary>在主窗口的通讯记录中追加一段文字</summary>
    Public Sub AppendTipText(recordString As String, col As Color)
        MainForm.AppendTipText(recordString, col)
    End Sub

    ''' <summary>
    ''' 等待 ms 毫秒；在界面线程上等待时照常处理窗口消息（界面线程由其 WindowsFormsSynchronizationContext 认出：
    ''' Mono 上由 My.Application 启动的消息循环中 Application.MessageLoop 为 False）
    ''' </summary>
    Public Sub PauseWait(ms As Integer)
        Dim stopAt As Date = Now.AddMilliseconds(ms)
        Do While Now < stopAt
            If TypeOf SynchronizationContext.Current Is WindowsFormsSynchronizationContext Then Application.DoEvents()
            Thread.Sleep(1)
        Loop
    End Sub

    ''' <summary>文件的 MD5（32 位大写十六进制）</summary>
    Public Function GetFileMd5(filePath As String) As String
        Return Md5.GetFileMd5(filePath)
    End Function
#End Region

End Module
