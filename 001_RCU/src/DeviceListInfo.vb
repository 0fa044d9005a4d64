''' <summary>
''' One row of the device list: type, address, derived name, state and test result.
''' </summary>
Public Class DeviceListInfo

    ''' <summary>
    ''' 设备类型
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property DevType As String
    ''' <summary>
    ''' 设备地址
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property DevAddr As String
    ''' <summary>
    ''' 设备状态
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property DevState As String
    ''' <summary>
    ''' 设备名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property DevName As String
    ''' <summary>
    ''' 控制点个数
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property DevControlCount As Integer
    ''' <summary>
    ''' 控制点状态
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property DevControlInfo As String
    ''' <summary>
    ''' 设备测试结果
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property DevTest As String

    Public Sub New()
        DevType = ""
        DevAddr = ""
        ' With both parts empty the name is "_".
        DevName = GetDevName(DevType, DevAddr)
        DevState = "未知"
        DevControlCount = 0
        DevControlInfo = ""
        DevTest = ""
    End Sub

    ''' <summary>
    ''' 设备基本信息构造
    ''' </summary>
    ''' <param name="devType"></param>
    ''' <param name="devAddr"></param>
    Public Sub New(ByVal devType As String, ByVal devAddr As String)
        Me.DevType = devType
        Me.DevAddr = devAddr
        ' DevName is computed only here; changing DevType or DevAddr later leaves it unchanged.
        Me.DevName = GetDevName(devType, devAddr)
        Me.DevState = "未知"
        Me.DevControlCount = 0
        Me.DevControlInfo = ""
        Me.DevTest = ""
    End Sub
    ''' <summary>
    ''' 设备基本信息构造
    ''' </summary>
    ''' <param name="devType"></param>
    ''' <param name="devAddr"></param>
    ''' <param name="devState"></param>
    Public Sub New(ByVal devType As String, ByVal devAddr As String, ByVal devState As String)
        Me.DevType = devType
        Me.DevAddr = devAddr
        Me.DevName = GetDevName(devType, devAddr)
        Me.DevState = devState
        Me.DevControlCount = 0
        Me.DevControlInfo = ""
        Me.DevTest = ""
    End Sub

    ''' <summary>
    ''' 获取设备名
    ''' </summary>
    ''' <param name="devType"></param>
    ''' <param name="devAddr"></param>
    ''' <returns></returns>
    Public Shared Function GetDevName(ByVal devType As String, ByVal devAddr As String) As String
        ' Example: type "A" and address "12" give "A_12"; a Nothing part is written as empty, e.g.
        ' "_12".
        Return String.Format("{0}_{1}", devType, devAddr)
    End Function
    ''' <summary>
    ''' 重置设备状态
    ''' </summary>
    Public Sub ResetState()
        ' Uses the same "未知" value the constructors start with.
        Me.DevState = "未知"
    End Sub

End Class
