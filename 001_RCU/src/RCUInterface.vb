Namespace RCUInterface

    ''' <summary>在界面线程上显示读到的 RF 网络号（FrmRFFunction.ReadRFWifi）</summary>
    Public Delegate Sub delegate_ReadRFWifi_Change(data As Byte)

    ''' <summary>在界面线程上重建设备列表（FrmRFFunction.RefreshDeviceList）</summary>
    Public Delegate Sub delegate_DevList_Change()

    ''' <summary>在界面线程上添加配对上报的设备（FrmRFFunction.RefreshPairingDeviceList）</summary>
    Public Delegate Sub delegate_PairingDevList_Change(devName As String, devType As String, devAddr As String)

    ''' <summary>在界面线程上刷新设备的控制信息（FrmRFFunction.RefreshDevListControl）</summary>
    Public Delegate Sub delegate_ControlDevList_Change(devType As String, devAddr As String)

End Namespace
