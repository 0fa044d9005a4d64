Public Interface IModuleForm
    ''' <summary>
    ''' Shows the module's screen inside the given host control.
    ''' </summary>
    Sub ShowForm(parentControl As Control)
    ''' <summary>
    ''' Sends a finished packet through the main window's link (UDP or serial).
    ''' </summary>
    Sub SendData(sendPacket As Byte())
End Interface
