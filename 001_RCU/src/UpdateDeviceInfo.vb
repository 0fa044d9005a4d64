Public Class UpdateDeviceInfo
    ''' <summary>
    ''' 设备地址
    ''' </summary>
    Property DevAddress As String = ""
    ''' <summary>
    ''' 设备ID
    ''' </summary>
    Property DevPartition As String = ""
    ''' <summary>
    ''' 设备名称
    ''' </summary>
    Property DevName As String = ""
    ''' <summary>
    ''' 设备升级结果
    ''' </summary>
    Property DevResult As String = ""

    ''' <summary>
    ''' Leaves every field, DevResult included, as an empty string rather than the not-upgraded
    ''' text.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' 创建设备数据类
    ''' </summary>
    ''' <param name="devAddr">设备地址</param>
    ''' <param name="devName">设备名称</param>
    Public Sub New(devAddr As String, devPartition As String, devName As String)
        Me.DevAddress = devAddr
        Me.DevPartition = devPartition
        Me.DevName = devName
        ' Every device created with an address starts as not upgraded.
        Me.DevResult = "未升级"
    End Sub
    ''' <summary>
    ''' 设置升级结果
    ''' </summary>
    Public Sub UpgradeResult()
        Me.DevResult = "未升级"
    End Sub
End Class
