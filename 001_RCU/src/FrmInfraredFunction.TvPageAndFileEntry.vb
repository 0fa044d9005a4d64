' Drives the TV page of the infrared form. Each key button builds a short infrared command for the
' TV address in NudTVAddress: the 55 55 EE head, a length byte, the content and a CRC16. It then
' sends the command through FillPacket and SendData, using the port and timeout taken from FrmRCU.
' Burning a TV file runs in stages: a firmware query sets IsFVer and Fw_Ver, a worker thread
' waits, and BtnTVBurnThread runs back on the UI thread to compare the device version with the
' file's minimum in Label5 and ask the host whether it may download. DownRCUTvFileToInfrared then
' sends the file on its own thread in 128-byte blocks, with up to three resends. One-click export
' reads blocks back until the device marks the last one, and the hidden entry page stores a
' type_brand_model_version.dat file, its MD5 and remarks in TBL_RCU_InfraredPacket.
Partial Public Class FrmInfraredFunction
    Inherits System.Windows.Forms.Form
    Implements IModuleForm

    ''' <summary>
    ''' Firmware version the device reported, used for the burn check; BtnTVBurn_Click sets it to -1
    ''' before each query, and BtnTVBurnThread refuses to burn while it is still -1.
    ''' </summary>
    Public Fw_Ver As Integer
    ''' <summary>
    ''' True while a firmware version query from BtnTVBurn_Click is outstanding; BtnTVBurnThread
    ''' treats a value still True after the wait as no answer, clears it and stops.
    ''' </summary>
    Public IsFVer As Boolean
    ''' <summary>
    ''' The data of the last export answer (A4) that FrmRCU took: kind, block number, the number of
    ''' blocks the device holds, then that block's bytes.
    ''' </summary>
    Public ExportAnswer As Byte()
    ''' <summary>
    ''' True from the moment the block-sending thread starts until the burn finishes or gives up;
    ''' while it is set, BtnTVBurn_Click routes clicks to DownloadTheTvData, which offers to abort.
    ''' </summary>
    Private _isDownInfraredFile As Boolean 'Rcu升级到红外文件游标
    ''' <summary>
    ''' Holds the thread running DownRCUTvFileToInfrared, so the stop prompt in DownloadTheTvData
    ''' and the loop itself can abort it.
    ''' </summary>
    Private _upDownInfraredTvThread As Threading.Thread 'Rcu升级红外的线程
    Private _change As Boolean
    Private _isTvDownload As Boolean

#Region "红外电视"

    ''' <summary>
    ''' 选择电视按键：向下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVBelow_Click(sender As Object, e As EventArgs) Handles BtnTVBelow.Click
        ' Every TV key handler follows the same order: mark an infrared exchange in progress,
        ' build the key packet, refresh _port485 and _timeouts from FrmRCU so edits there apply to
        ' the next key, wrap the packet with FillPacket, then send it.
        _InfraredReceProcessing = True
        ' Key codes used by these handlers: &H1 power, &H2 mute, &H3 volume up, &H4 volume down,
        ' &H5 channel up, &H6 channel down, &H7 up, &H8 down, &H9 left, &HA right, &HB OK,
        ' &HC home page, &HD menu, &HE source, &HF back.
        Dim keyPress As Byte = &H8
        Dim sendByte() As Byte = FillTVCommPackage(keyPress)
        ' Hex and the "&H" prefix turn the value into a hex literal that CByte parses back, so the
        ' byte equals the box value: 30 gives "&H1E" and then 30. A value above 255 makes CByte
        ' throw an OverflowException.
        _port485 = CByte(String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value)))
        _timeouts = CByte(String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value)))
        sendByte = FillPacket(sendByte)
        SendData(sendByte)
    End Sub

    ''' <summary>
    ''' 选择电视按键：向左
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVLeft_Click(sender As Object, e As EventArgs) Handles BtnTVLeft.Click
        _InfraredReceProcessing = True
        Dim keyPress As Byte = &H9
        Dim sendByte() As Byte = FillTVCommPackage(keyPress)
        _port485 = CByte(String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value)))
        _timeouts = CByte(String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value)))
        sendByte = FillPacket(sendByte)
        SendData(sendByte)
    End Sub

    ''' <summary>
    ''' 选择电视按键：向右
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVRight_Click(sender As Object, e As EventArgs) Handles BtnTVRight.Click
        _InfraredReceProcessing = True
        Dim keyPress As Byte = &HA
        Dim sendByte() As Byte = FillTVCommPackage(keyPress)
        _port485 = CByte(String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value)))
        _timeouts = CByte(String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value)))
        sendByte = FillPacket(sendByte)
        SendData(sendByte)
    End Sub

    ''' <summary>
    ''' 选择电视按键：OK
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVOK_Click(sender As Object, e As EventArgs) Handles BtnTVOK.Click
        _InfraredReceProcessing = True
        Dim keyPress As Byte = &HB
        Dim sendByte() As Byte = FillTVCommPackage(keyPress)
        _port485 = CByte(String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value)))
        _timeouts = CByte(String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value)))
        sendByte = FillPacket(sendByte)
        SendData(sendByte)
    End Sub

    ''' <summary>
    ''' 选择电视按键：HOMEPAGE
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVHomePage_Click(sender As Object, e As EventArgs) Handles BtnTVHomePage.Click
        _InfraredReceProcessing = True
        Dim keyPress As Byte = &HC
        Dim sendByte() As Byte = FillTVCommPackage(keyPress)
        _port485 = CByte(String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value)))
        _timeouts = CByte(String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value)))
        sendByte = FillPacket(sendByte)
        SendData(sendByte)
    End Sub

    ''' <summary>
    ''' 选择电视按键：MENU
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVMenu_Click(sender As Object, e As EventArgs) Handles BtnTVMenu.Click
        _InfraredReceProcessing = True
        Dim keyPress As Byte = &HD
        Dim sendByte() As Byte = FillTVCommPackage(keyPress)
        _port485 = CByte(String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value)))
        _timeouts = CByte(String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value)))
        sendByte = FillPacket(sendByte)
        SendData(sendByte)
    End Sub

    ''' <summary>
    ''' 选择电视按键：SOURCE
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVSource_Click(sender As Object, e As EventArgs) Handles BtnTVSource.Click
        _InfraredReceProcessing = True
        Dim keyPress As Byte = &HE
        Dim sendByte() As Byte = FillTVCommPackage(keyPress)
        _port485 = CByte(String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value)))
        _timeouts = CByte(String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value)))
        sendByte = FillPacket(sendByte)
        SendData(sendByte)
    End Sub

    ''' <summary>
    ''' 选择电视按键：返回
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVGetBack_Click(sender As Object, e As EventArgs) Handles BtnTVGetBack.Click
        _InfraredReceProcessing = True
        Dim keyPress As Byte = &HF
        Dim sendByte() As Byte = FillTVCommPackage(keyPress)
        _port485 = CByte(String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value)))
        _timeouts = CByte(String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value)))
        sendByte = FillPacket(sendByte)
        SendData(sendByte)
    End Sub

    ''' <summary>
    ''' 选择电视按键：开关
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVSwitch_Click(sender As Object, e As EventArgs) Handles BtnTVSwitch.Click
        ' 按钮文字在"开"与"关"之间切换，发送的都是开关键
        _isTvSwitch = Not _isTvSwitch
        BtnTVSwitch.Text = If(_isTvSwitch, "关", "开")
        SendTvKey(&H1)
    End Sub

    ''' <summary>
    ''' 选择电视按键：静音
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVMute_Click(sender As Object, e As EventArgs) Handles BtnTVMute.Click
        SendTvKey(&H2)
    End Sub

    ''' <summary>
    ''' 选择电视按键：音量加
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVVolumeAdd_Click(sender As Object, e As EventArgs) Handles BtnTVVolumeAdd.Click
        SendTvKey(&H3)
    End Sub

    ''' <summary>
    ''' 选择电视按键：音量减
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVVolumeMinus_Click(sender As Object, e As EventArgs) Handles BtnTVVolumeMinus.Click
        SendTvKey(&H4)
    End Sub

    ''' <summary>
    ''' 选择电视按键：频道加
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVChannelAdd_Click(sender As Object, e As EventArgs) Handles BtnTVChannelAdd.Click
        SendTvKey(&H5)
    End Sub

    ''' <summary>
    ''' 选择电视按键：频道减
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVChannelMinus_Click(sender As Object, e As EventArgs) Handles BtnTVChannelMinus.Click
        SendTvKey(&H6)
    End Sub

    ''' <summary>
    ''' 选择电视按键：向上
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVGetOn_Click(sender As Object, e As EventArgs) Handles BtnTVGetOn.Click
        SendTvKey(&H7)
    End Sub

    ''' <summary>
    ''' 电视按键：与上面的电视按键相同的包，发往透传端口
    ''' </summary>
    Private Sub SendTvKey(keyPress As Byte)
        _InfraredReceProcessing = True
        Dim sendByte() As Byte = FillTVCommPackage(keyPress)
        _port485 = CByte(String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value)))
        _timeouts = CByte(String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value)))
        sendByte = FillPacket(sendByte)
        SendData(sendByte)
    End Sub

#Region "一键导出"

    ''' <summary>
    ''' 一键导出电视
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVAKeyToRead_Click(sender As Object, e As EventArgs) Handles BtnTVAKeyToRead.Click
        _InfraredReceProcessing = True
        ProgressBar1.Value = 0
        Dim dataByte() As Byte
        Dim packetContent As Byte = &H2
        ' The TV address becomes the packet code passed to every ReadExportBlock call, and
        ' packetContent 2 is passed unchanged for each block.
        Dim packetCode As Byte = CByte(String.Format("&H{0}", Hex(NudTVAddress.Value)))
        _port485 = CByte(String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value))) '串口1
        _timeouts = CByte(String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value))) '超时时间
        ' _isRead doubles as the button's state: the first click starts the loop, and a click
        ' while it runs lands in the Else branch, which only clears the flag and resets the
        ' button.
        If Not _isRead Then
            _isRead = True
            BtnTVAKeyToRead.Text = "停止导出"
            ' Block by block up to the last one the device holds. The sends and waits run on the UI
            ' thread; a second click clears _isRead and stops after the current block.
            Dim exported As New List(Of Byte)
            Dim last As Boolean
            Dim index As Integer = 0
            ' Stops at whichever comes first: a cleared _isRead, the block ReadExportBlock flags
            ' as last, or a Nothing result. index starts at 1 for the first block.
            Do While _isRead AndAlso Not last
                index += 1
                dataByte = ReadExportBlock(index, packetContent, packetCode, last)
                If dataByte Is Nothing Then Exit Do
                exported.AddRange(dataByte)
            Loop
            ' When last is set, every block up to the final one was gathered, so the collected
            ' bytes go to SaveExportedDAT.
            If last Then
                AppendTipText("导出电视包数据成功!" & vbCrLf, Color.Green)
                SaveExportedDAT(exported)
            ElseIf Not _isRead Then
                ' A cleared _isRead here means the stop click already reset the button, so nothing
                ' more is reported.
                Return
            Else
                ' Any other exit came from a Nothing result for some block.
                AppendTipText("导出电视包数据失败!" & vbCrLf, Color.Red)
            End If
            ProgressBar1.Value = 100
        Else
            _isRead = False
            BtnTVAKeyToRead.Text = "导出"
            Return
        End If

        ' Reached after both success and failure, so the flag and button text are restored either
        ' way.
        _isRead = False
        BtnTVAKeyToRead.Text = "导出"
        AppendTipText("一键导出完成!" & vbCrLf, Color.Green)
    End Sub

#End Region

    ''' <summary>
    ''' 搜索电视
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVSearch_Click(sender As Object, e As EventArgs) Handles BtnTVSearch.Click
        _InfraredReceProcessing = True
        Dim keyPress As Byte = &H2
        ' Sends the TV address with key 2 for a search; BtnTVFirmwareSearch_Click builds the same
        ' packet with key 0.
        Dim address As Byte = CByte(String.Format("&H{0}", Hex(NudTVAddress.Value)))
        Dim sendByte() As Byte = FillInfraredSearchPacket(keyPress, address)
        _port485 = CByte(String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value)))
        _timeouts = CByte(String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value)))
        sendByte = FillPacket(sendByte)
        SendData(sendByte)
    End Sub

    ''' <summary>
    ''' 电视固件版本查询
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVFirmwareSearch_Click(sender As Object, e As EventArgs) Handles BtnTVFirmwareSearch.Click
        _InfraredReceProcessing = True
        ' BtnTVBurn_Click calls this handler directly to start the version check before burning.
        Dim keyPress As Byte = &H0
        Dim address As Byte = CByte(String.Format("&H{0}", Hex(NudTVAddress.Value)))
        Dim sendByte() As Byte = FillInfraredSearchPacket(keyPress, address)
        _port485 = CByte(String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value)))
        _timeouts = CByte(String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value)))
        sendByte = FillPacket(sendByte)
        SendData(sendByte)
    End Sub

    ''' <summary>
    ''' 选择电视烧录文件
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnTVImport_Click(sender As Object, e As EventArgs) Handles BtnTVImport.Click
        ' A file picked here empties the brand, model and version boxes; BtnTVBurnThread reads the
        ' file path from TextBox1 alone.
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            TextBox1.Text = (OpenFileDialog1.FileName)
            CBoTVBrand.Text = Nothing
            CBoTVModel.Text = Nothing
            CBoTVVersion.Text = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Returns False only when the file's required minimum (newver) is above the device's version
    ''' (oldver). Minimum 5 with device 3 gives False and a forced-burn prompt; 3 with 3, or 3 with
    ''' 5, gives True.
    ''' </summary>
    Private Function ComparativeVersion(newver As Integer, oldver As Integer) As Boolean
        If newver > oldver Then
            Return False '不满足
        End If
        Return True '满足
    End Function

    ''' <summary>
    ''' 电视开始烧录：与空调相同，先询问固件版本（IsFVer），在线程中等到应答或超时后执行 BtnTVBurnThread；
    ''' 烧录中再点击时由 DownloadTheTvData 询问是否结束烧录
    ''' </summary>
    Private Sub BtnTVBurn_Click(sender As Object, e As EventArgs) Handles BtnTVBurn.Click
        ' A click while blocks are being sent does not start another burn; DownloadTheTvData then
        ' asks whether to abort.
        If _isDownInfraredFile Then
            DownloadTheTvData()
            Return
        End If
        ' Setting Fw_Ver to -1 and IsFVer to True before the query marks the answer as
        ' outstanding, so a version left over from an earlier burn cannot pass the check.
        Fw_Ver = -1
        IsFVer = True
        BtnTVFirmwareSearch_Click(sender, e)
        ' The wait runs off the UI thread. RunTvBurnOnUiThread then brings BtnTVBurnThread back to
        ' the UI thread, because that method reads labels, shows dialogs and updates controls.
        Dim burnThread As New Threading.Thread(Sub()
                                                   WaitFirmwareVersion()
                                                   RunTvBurnOnUiThread()
                                               End Sub)
        burnThread.Start()
    End Sub

    ''' <summary>
    ''' 选中的电视文件版本：备注显示在 TextBox3，所需最低固件版本显示在 Label5（BtnTVBurnThread 据此比较）
    ''' </summary>
    Private Sub CBoTVVersion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBoTVVersion.SelectedIndexChanged
        ' The selected version string keys both Remark_Li and FW_Ver_Li. An unknown version or a
        ' missing list leaves both boxes blank and hides the remark, and a blank Label5 counts as
        ' minimum 0 in BtnTVBurnThread.
        Dim version As String = CStr(CBoTVVersion.SelectedItem)
        Dim known As Boolean = version IsNot Nothing AndAlso Remark_Li IsNot Nothing AndAlso Remark_Li.ContainsKey(version)
        TextBox3.Text = If(known, Remark_Li(version), "")
        Label5.Text = If(known, FW_Ver_Li(version), "")
        TextBox3.Visible = known
        Label2.Visible = known
    End Sub

    Public Sub RunTvBurnOnUiThread() ' 红外板传线程
        ' Invoke waits until BtnTVBurnThread has finished on the UI thread, so the calling worker
        ' ends only after the burn set-up is done.
        If InvokeRequired Then
            Dim _del As New System.Action(AddressOf BtnTVBurnThread)
            Invoke(_del)
        Else
            BtnTVBurnThread()
        End If
    End Sub

    Public Sub BtnTVBurnThread()
        If IsFVer = True Then
            IsFVer = False  '此操作需要询问版本
            MsgBox("询问版本失败！！烧录停止！")
            Return
        End If
        Dim FileFwMin As Integer = -1 '本地文件最小版本
        ' An empty Label5 means no minimum (0); text that is not a number gives -1.
        If Not Integer.TryParse(Label5.Text, FileFwMin) AndAlso Label5.Text.Trim <> "" Then FileFwMin = -1
        ' Either value at -1 stops the burn: Fw_Ver when no version arrived, FileFwMin when Label5
        ' holds non-numeric text.
        If Fw_Ver = -1 OrElse FileFwMin = -1 Then  '其中一个版本号获取失败
            MsgBox($"获取版本异常！！烧录停止！所需最低固件版本{FileFwMin}，红外目前版本{Fw_Ver}")
            Return
        End If

        ' Example: Label5 "4" with Fw_Ver 2 makes ComparativeVersion return False, so the user
        ' must confirm before going on.
        If ComparativeVersion(FileFwMin, Fw_Ver) = False Then
            ' The empty Then branch means OK falls through to the burn steps; Cancel returns
            ' below.
            If MsgBox($"强制烧录可能导致无法常工作{vbCrLf}最低固件版本{FileFwMin}，红外目前版本{Fw_Ver}{vbCrLf}是否强制烧录？", vbOKCancel) = MsgBoxResult.Ok Then
            Else
                Return
            End If
        End If

        _InfraredReceProcessing = True
        ProgressBar1.Value = 0
        ' The path is checked only after the version steps, so a missing file is reported after
        ' the query round trip.
        If TextBox1.Text = Nothing Then
            MsgBox("文件为空，请选择要烧录的文件!")
            Return
        End If
        _isTvDownload = True
        Dim packetContent As Byte = &H2
        Dim packetCode As Byte = CByte(String.Format("&H{0}", Hex(NudTVAddress.Value)))
        Dim padData() As Byte
        ' The file is read here to send its data with the download enquiry;
        ' DownRCUTvFileToInfrared reads it again on its own thread.
        padData = OpenTvDATFile()
        If padData Is Nothing Then
            MsgBox("文件错误，请重新选择文件!")
            Return
        End If
        ' Only a True result from ReplyToDownload goes on to DownloadTheTvData, and that method
        ' still needs _isPrepare before it starts the sending thread.
        EnquiryToDownload(packetContent, packetCode, padData)
        AppendTipText("询问RCU主机是否可以下发电视..." & vbCrLf, Color.Green)
        ' The button reads "停止烧录" during the wait and reverts to "开始烧录" when the reply is not
        ' positive.
        BtnTVBurn.Text = "停止烧录"
        If ReplyToDownload() Then
            DownloadTheTvData()
        Else
            BtnTVBurn.Text = "开始烧录"
        End If


    End Sub


    ''' <summary>
    ''' Key packet: the 55 55 EE head followed by the section from FillTVDataPackage. For key 8 at
    ''' address 1 the result is 55 55 EE 07 04 02 01 08 plus two CRC bytes, ten bytes in all.
    ''' </summary>
    Private Function FillTVCommPackage(content As Byte)

        Dim tvCommBytes = New List(Of Byte)

        tvCommBytes.AddRange(AirPackageHead())
        tvCommBytes.AddRange(FillTVDataPackage(content))
        Return tvCommBytes.ToArray()
    End Function


    ''' <summary>
    ''' Builds the length, content and CRC section without the head; the content is 04, 02, the TV
    ''' address and the key byte.
    ''' </summary>
    Private Function FillTVDataPackage(content As Byte)
        '填充数据包(除去包头)：包长度+内容+校验
        Dim dataPackCont() As Byte
        Dim packetLen As Byte

        Dim packetContent As Byte = &H4

        Dim packetCMD As Byte = &H2

        ' The address comes from NudTVAddress through the same hex round trip as the port, so
        ' values above 255 throw.
        Dim address As Byte = CByte(String.Format("&H{0}", Hex(NudTVAddress.Value)))

        Dim packetContent1 As Byte = content

        Dim dpcList = New List(Of Byte)
        dpcList.Add(packetContent)
        dpcList.Add(packetCMD)
        dpcList.Add(address)
        dpcList.Add(packetContent1)

        '包长度：数据长度 + 2校验 + 1长度
        packetLen = CByte(String.Format("&H{0}", Hex(dpcList.ToArray().Length + 3)))


        Dim packetLenList = New List(Of Byte)
        packetLenList.Add(packetLen)
        packetLenList.AddRange(dpcList)

        ' The CRC covers the length byte and the content only, never the 55 55 EE head.
        dataPackCont = FillPacketFileCRC(packetLenList.ToArray())

        Dim tvDatePackage = New List(Of Byte)
        tvDatePackage.AddRange(packetLenList)
        tvDatePackage.AddRange(dataPackCont)

        Return tvDatePackage.ToArray()
    End Function

    ''' <summary>
    ''' Both starts and stops block sending: BtnTVBurnThread calls it after a positive host reply,
    ''' and BtnTVBurn_Click calls it while a burn runs.
    ''' </summary>
    Private Sub DownloadTheTvData()
        ' Does nothing unless _isPrepare is True, so a click without a positive host reply is
        ' ignored.
        If _isPrepare Then
            AppendTipText("当前RCU主机已准备就绪" & vbCrLf, Color.Green)
            ProgressBar1.Value = 0
            If Not _isDownInfraredFile Then
                ' Starts the sending thread only when none is active, then sets the flag so the
                ' next click reaches the abort prompt below.
                _upDownInfraredTvThread = New Threading.Thread(AddressOf DownRCUTvFileToInfrared)
                _upDownInfraredTvThread.Start()
                _isDownInfraredFile = True
                BtnTVBurn.Text = "停止烧录"
            Else
                If MsgBox("当前处于红外烧录状态,确定结束烧录?", vbYesNo, "Tip") = vbYes Then
                    ' Abort ends the sending thread mid-block. Clearing _isPrepare as well means
                    ' the next burn must ask the host again.
                    _upDownInfraredTvThread.Abort()
                    _isDownInfraredFile = False
                    _isPrepare = False
                    BtnTVBurn.Text = "开始烧录"
                    ProgressBar1.Value = 0
                    AppendTipText("已终止下载，下载失败！" & vbCrLf, Color.Red)
                End If
            End If
        End If
    End Sub

    Private Sub DownRCUTvFileToInfrared()
        Dim padData() As Byte
        ' Runs on _upDownInfraredTvThread and reads the file afresh from the path in TextBox1.
        padData = OpenTvDATFile()
        If padData Is Nothing Then
            MsgBox("文件错误，请重新选择文件!")
            Return
        End If
        Console.WriteLine(String.Format("电视文件为：{0}", ByteToString(padData)))
        '获取包数
        Dim blockCount As Integer
        ' Example: a 300-byte file gives 3 blocks of 128, 128 and 44 bytes.
        blockCount = GetBlocks(padData)
        Dim burnByte() As Byte
        Dim blockIndex As Integer
        ' The bar starts at 5% so it moves before the first reply arrives.
        ChangePrgTVBurnValue(5, False)
        For blockIndex = 1 To blockCount
            ' Cleared before each send, so a True value checked after the wait cannot be left over
            ' from the previous block.
            _isInfraredreply = False
            burnByte = FillTvBurnPackage(padData, blockIndex, blockCount)

            ' Each pass builds the full burn packet and wraps it with FillPacket. It then sends
            ' the packet, moves the bar to blockIndex * 100 \ blockCount and waits for the relay
            ' before checking _isInfraredreply.
            AppendTipText($"开始发送第{blockIndex}包数据..." & vbCrLf, Color.Blue)
            '添加包头
            burnByte = FillPacket(burnByte)
            '发送文件
            SendData(burnByte)
            Console.WriteLine($"第{blockIndex}包:{ByteToString(burnByte)}")
            '更新进度
            ChangeTvPrgValue(blockIndex, blockCount, False) '烧录信息
            '等待中继回复
            WaitInfraredForRelay()
            '查询是否成功
            If _isInfraredreply Then
                '完成烧录
                If blockIndex = blockCount Then
                    ' A reply to the last block ends the burn: the flag is cleared so the next
                    ' click starts a new burn, the bar shows 100 and the button text resets.
                    _isDownInfraredFile = False
                    ChangePrgTVBurnValue(100, True)
                    AppendTipText("电视烧录完成!" & vbCrLf, Color.Blue)
                    Invoke(Sub() MsgBox("电视烧录完成!"))    ' on the UI thread: under Mono a dialog on this thread can hang the window
                    ' _upDownInfraredTvThread is the thread running this loop, so this call ends
                    ' it here.
                    _upDownInfraredTvThread.Abort()
                    Exit For
                End If
            Else
                '无回复，尝试重发
                _resend += 1
                ' Allows up to three resends; the next failure after that gives up.
                If _resend <= 3 Then
                    '重发
                    AppendTipText($"开始重发次数：{_resend}次" & vbCrLf, Color.Blue)
                    ' Stepping blockIndex back makes Next send the same block again: a failure on
                    ' block 4 sets 3, and the loop then sends 4.
                    blockIndex -= 1
                Else
                    AppendTipText("已超出最大重发次数！" & vbCrLf, Color.Red)
                    AppendTipText("下载失败！" & vbCrLf, Color.Red)
                    ' Giving up resets the bar to 0, the button text, _resend and both state
                    ' flags, so the next burn click starts again from the version query.
                    ChangePrgTVBurnValue(0, True)
                    _change = True
                    _resend = 0
                    _isPrepare = False
                    _isDownInfraredFile = False
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' 填充烧录数据
    ''' </summary>
    ''' <param name="padData">源文件数据</param>
    ''' <param name="blockIndex">当前包序号</param>
    ''' <param name="blockCount">总包数</param>
    ''' <returns></returns>
    Private Function FillTvBurnPackage(padData() As Byte, blockIndex As Integer, blockCount As Integer) As Byte()
        '填充数据包(除去包头)：包长度+内容+校验
        Dim packetLen As Byte
        ' Burn packet layout: 55 55 EE, length, 04, A7, address, 02, block number, block data, two
        ' CRC bytes. A 128-byte block makes 133 content bytes and a length of 136, and with the
        ' head and CRC the packet is 139 bytes.
        Dim packetContent As Byte = &H4
        Dim packetCode As Byte = &HA7
        Dim keyType As Byte = CByte(String.Format("&H{0}", Hex(NudTVAddress.Value)))
        Dim packageType As Byte = &H2

        Dim burnOnePackage() As Byte

        Dim burnBytes = New List(Of Byte)
        burnBytes.Add(packetContent)
        burnBytes.Add(packetCode)
        burnBytes.Add(keyType)
        burnBytes.Add(packageType)
        ' Block numbers start at 1. CByte throws an OverflowException from block 256 on, that is
        ' for files over 32640 bytes.
        burnBytes.Add(CByte(blockIndex))

        burnBytes.AddRange(FillBurnOnePackage(padData, blockIndex, blockCount)) '添加一包数据
        '包长度：数据长度 + 2校验 + 1长度
        packetLen = CByte(String.Format("&H{0}", Hex(burnBytes.ToArray().Length + 3)))

        Dim packetLenList = New List(Of Byte)
        packetLenList.Add(packetLen)
        packetLenList.AddRange(burnBytes)

        ' The CRC is computed over the length byte and content, before the head is put in front.
        burnOnePackage = FillPacketFileCRC(packetLenList.ToArray())
        Dim fillTvBurnBytes = New List(Of Byte)

        ' The head is already added here, before DownRCUTvFileToInfrared passes the result to
        ' FillPacket.
        fillTvBurnBytes.AddRange(AirPackageHead()) '添加包头
        fillTvBurnBytes.AddRange(packetLenList)
        fillTvBurnBytes.AddRange(burnOnePackage)

        Return fillTvBurnBytes.ToArray()
    End Function

#End Region

#Region "红外数据包"

    ''' <summary>
    ''' 每包烧录数据的字节数。包长度字节 = 5 + 数据 + 3，须不超过 255。
    ''' </summary>
    Private Const _blockSize As Integer = 128

    ''' <summary>
    ''' 红外包头 55 55 EE，与 FrmRCU 解析红外应答时检查的包头相同
    ''' </summary>
    Private Function AirPackageHead() As Byte()
        Return New Byte() {&H55, &H55, &HEE}
    End Function

    ''' <summary>
    ''' 红外命令包：包头 + 包长度 + 04 + 命令 + 地址 + 数据 + 2校验，与 FillTVCommPackage 的电视按键包同一格式。
    ''' 应答的命令在第 5 字节，如 A3 搜索、A6 下发询问、A7 烧录。
    ''' </summary>
    Private Function FillInfraredPackage(cmd As Byte, address As Byte, data As Byte()) As Byte()
        ' Same layout as FillTVDataPackage with the head added. The length byte is data count + 6,
        ' so data may hold at most 249 bytes before CByte throws.
        Dim dpcList = New List(Of Byte) From {&H4, cmd, address}
        dpcList.AddRange(data)
        '包长度：数据长度 + 2校验 + 1长度
        Dim packetLenList = New List(Of Byte) From {CByte(dpcList.Count + 3)}
        packetLenList.AddRange(dpcList)

        Dim packet = New List(Of Byte)
        packet.AddRange(AirPackageHead())
        packet.AddRange(packetLenList)
        ' The CRC again covers only the length byte and content.
        packet.AddRange(FillPacketFileCRC(packetLenList.ToArray()))
        Return packet.ToArray()
    End Function

    ''' <summary>
    ''' 2 字节校验：CRC16/MODBUS（初值 FFFF，多项式 A001），低字节在前
    ''' </summary>
    Private Function FillPacketFileCRC(data As Byte()) As Byte()
        ' The register never exceeds 16 bits, so both CByte calls below stay in range. Example:
        ' the ASCII bytes "123456789" give 4B37, returned as 37 4B.
        Dim crc As Integer = &HFFFF
        For Each b As Byte In data
            crc = crc Xor b
            For j As Integer = 0 To 7
                If (crc And &H1) = 0 Then
                    crc >>= 1
                Else
                    crc = (crc >> 1) Xor &HA001
                End If
            Next
        Next
        Return New Byte() {CByte(crc And &HFF), CByte(crc >> 8)}
    End Function

    ''' <summary>
    ''' 文件分包数：每包 _blockSize 字节，最后一包为余下的字节
    ''' </summary>
    Private Function GetBlocks(padData() As Byte) As Integer
        ' Ceiling division: 256 bytes give 2 blocks and 257 give 3. An empty array would give 0,
        ' but ReadDATFile returns Nothing instead of an empty array.
        Return (padData.Length + _blockSize - 1) \ _blockSize
    End Function

    ''' <summary>
    ''' 第 blockIndex 包（从 1 起）的文件数据
    ''' </summary>
    Private Function FillBurnOnePackage(padData() As Byte, blockIndex As Integer, blockCount As Integer) As Byte()
        ' Example with 300 bytes and blockCount 3: block 3 has offset 256 and size 300 - 256 = 44,
        ' and blocks 1 and 2 copy 128 bytes each. A file that is an exact multiple of 128 ends on
        ' a full block.
        Dim offset As Integer = (blockIndex - 1) * _blockSize
        Dim size As Integer = If(blockIndex = blockCount, padData.Length - offset, _blockSize)
        Dim block(size - 1) As Byte
        Array.Copy(padData, offset, block, 0, size)
        Return block
    End Function

    ''' <summary>
    ''' 读取红外 .dat 文件：以逗号、空格或换行分隔的十六进制字节，可带 0x 前缀（FrmRCU 保存的格式）。
    ''' 文件不存在、为空或含非十六进制字节时返回 Nothing。
    ''' </summary>
    Private Function ReadDATFile(filePath As String) As Byte()
        If String.IsNullOrWhiteSpace(filePath) OrElse Not IO.File.Exists(filePath) Then
            Return Nothing
        End If
        ' Example: "0x55, 0xAA" followed by a line break and "01" loses its "0x" prefixes and
        ' splits into 55, AA and 01. Replace matches only lowercase "0x", so "0X55" stays whole
        ' and fails the parse below.
        Dim items As String() = IO.File.ReadAllText(filePath).Replace("0x", "").Split(
            New Char() {","c, " "c, ControlChars.Cr, ControlChars.Lf, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
        If items.Length = 0 Then
            Return Nothing
        End If
        Dim data(items.Length - 1) As Byte
        For i As Integer = 0 To items.Length - 1
            ' A token such as "1FF" overflows a byte and fails as well; any one bad token makes
            ' the whole file return Nothing.
            If Not Byte.TryParse(items(i), Globalization.NumberStyles.HexNumber, Nothing, data(i)) Then
                Return Nothing
            End If
        Next
        Return data
    End Function

    ''' <summary>
    ''' 电视烧录文件（TextBox1 中的路径）
    ''' </summary>
    Private Function OpenTvDATFile() As Byte()
        Return ReadDATFile(TextBox1.Text)
    End Function

    ''' <summary>
    ''' 电视烧录进度（百分比）；isEnd 为 True 时烧录结束，按钮恢复为"开始烧录"。可在烧录线程中调用。
    ''' </summary>
    Private Sub ChangePrgTVBurnValue(value As Integer, isEnd As Boolean)
        ' When called from the burn thread, it re-enters itself through Invoke so ProgressBar1 and
        ' BtnTVBurn are touched only on the UI thread. Invoke blocks the caller until the update
        ' is done.
        If InvokeRequired Then
            Invoke(New Action(Of Integer, Boolean)(AddressOf ChangePrgTVBurnValue), value, isEnd)
        Else
            ProgressBar1.Value = value
            If isEnd Then
                BtnTVBurn.Text = "开始烧录"
            End If
        End If
    End Sub

    ''' <summary>
    ''' 电视烧录进度：已发送 blockIndex 包，共 blockCount 包
    ''' </summary>
    Private Sub ChangeTvPrgValue(blockIndex As Integer, blockCount As Integer, isEnd As Boolean)
        ' Example: block 2 of 3 gives 200 \ 3 = 66. Integer division keeps the value at most 100
        ' while blockIndex does not exceed blockCount.
        ChangePrgTVBurnValue(blockIndex * 100 \ blockCount, isEnd)
    End Sub

#End Region

#Region "录入红外文件"

    Private Sub InitSQLDataTable()
        ' Column 0 is left for row numbers. The header texts go into row 0, columns 1 to 8, with 9
        ' columns in all and 3 rows to start.
        GrdSqlData.DisplayRowNumber = True

        GrdSqlData.ExtendLastCol = True
        GrdSqlData.Cols = 9
        GrdSqlData.Rows = 3


        With GrdSqlData.Cell(0, 1)
            .Text = "产品类型"
            .BackColor = Color.LightGray
            .ForeColor = Color.Blue
            .Font = New Font("Arial", 8, FontStyle.Bold)
        End With

        With GrdSqlData.Cell(0, 2)
            .Text = "产品厂商"
            .BackColor = Color.LightGray
            .ForeColor = Color.Blue
            .Font = New Font("Arial", 8, FontStyle.Bold)
        End With

        With GrdSqlData.Cell(0, 3)
            .Text = "产品型号"
            .BackColor = Color.LightGray
            .ForeColor = Color.Blue
            .Font = New Font("Arial", 8, FontStyle.Bold)
        End With

        With GrdSqlData.Cell(0, 4)
            .Text = "版本信息"
            .BackColor = Color.LightGray
            .ForeColor = Color.Blue
            .Font = New Font("Arial", 8, FontStyle.Bold)
        End With

        With GrdSqlData.Cell(0, 5)
            .Text = "创建时间"
            .BackColor = Color.LightGray
            .ForeColor = Color.Blue
            .Font = New Font("Arial", 8, FontStyle.Bold)
        End With

        With GrdSqlData.Cell(0, 6)
            .Text = "数据校验"
            .BackColor = Color.LightGray
            .ForeColor = Color.Blue
            .Font = New Font("Arial", 8, FontStyle.Bold)
        End With

        With GrdSqlData.Cell(0, 7)
            .Text = "备注"
            .BackColor = Color.LightGray
            .ForeColor = Color.Blue
            .Font = New Font("Arial", 8, FontStyle.Bold)
        End With

        With GrdSqlData.Cell(0, 8)
            .Text = "固件版本"
            .BackColor = Color.LightGray
            .ForeColor = Color.Blue
            .Font = New Font("Arial", 8, FontStyle.Bold)
        End With

    End Sub


    ''' <summary>
    ''' 数据入库页在载入时隐藏：连续点击"电视品牌"标签五次后显示，其间的点击把它隐藏（与 FrmRCU 的本地IP标签相同）
    ''' </summary>
    Private Sub Label89_Click(sender As Object, e As EventArgs) Handles Label89.Click
        ' Example: clicks one to four set the page's parent to Nothing, which hides it. The fifth
        ' click attaches it to TabControl3 and resets the count, so the next four clicks hide it
        ' again.
        BrandLabelClickCount += 1
        If BrandLabelClickCount = 5 Then
            TabPage2.Parent = TabControl3
            BrandLabelClickCount = 0
        Else
            TabPage2.Parent = Nothing
        End If
    End Sub

    ''' <summary>
    ''' 固件版本（FW_Ver）是烧录前比较的最低固件版本，为整数：只接受数字和控制键（退格等）
    ''' </summary>
    Private Sub TextBox4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox4.KeyPress
        ' Digits and control keys such as backspace pass; every other key is swallowed by setting
        ' Handled.
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' 打开文件选择
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub BtnSelectFile_Click(sender As Object, e As EventArgs) Handles BtnSelectFile.Click

        GetFileInfo()
    End Sub

    ''' <summary>
    ''' 获取选择的文件信息
    ''' </summary>
    Private Sub GetFileInfo()

        ' The boxes are cleared before the dialog opens, so a cancelled or badly named choice
        ' leaves them empty and WriteProtect then blocks entry.
        TboPacketName.Text = Nothing
        TboxType.Text = Nothing
        TboxBrand.Text = Nothing
        TboxModel.Text = Nothing
        TboxVersion.Text = Nothing


        Dim fileName As String = SelectFileHandling()
        If fileName Is Nothing Then
            MsgBox("文件为空! 请重新选择文件")
            Return
        End If
        Console.WriteLine(String.Format("选择文件名：{0}", fileName))

        '拆分文件名，文件名格式：类型_品牌_型号_版本.dat

        Dim fileList = New List(Of String)
        ' Example: "RC-05M_BrandA_M1_V2.dat" splits into RC-05M, BrandA, M1 and V2.dat.
        ' RemoveEmptyEntries collapses double underscores, and parts after the fourth are ignored.
        Dim s() As String = fileName.Split(New Char() {"_"c}, StringSplitOptions.RemoveEmptyEntries)
        fileList.AddRange(s)
        If fileList.Count < 4 Then
            MsgBox("文件名格式错误! 请重新选择文件")
            Return
        End If

        Dim type As String = fileList(0)  '产品类型 红外线 ：RC-05M  无线 ：RC-05S
        Dim brand As String = fileList(1) '品牌名称
        Dim model As String = fileList(2)  '品牌型号
        Dim lastfile As String = fileList(3) '最后固件版本

        Dim lastfileList = New List(Of String)
        ' The version is the text of the fourth part before its first dot, so V2.dat gives V2.
        Dim p() As String = lastfile.Split(New Char() {"."c}, StringSplitOptions.RemoveEmptyEntries)
        lastfileList.AddRange(p)

        Dim version As String = lastfileList(0)  '版本信息
        Console.WriteLine(String.Format("类型：{0} 厂商：{1} 型号：{2} 版本：{3}", type, brand, model, version))

        TboxType.Text = type
        TboxBrand.Text = brand
        TboxModel.Text = model
        TboxVersion.Text = version

    End Sub

    ''' <summary>
    ''' 选择文件，获取文件名
    ''' </summary>
    ''' <returns></returns>
    Private Function SelectFileHandling() As String
        '打开文件获取路径
        Using ofDlg As New OpenFileDialog()
            If (ofDlg.ShowDialog() = DialogResult.OK) Then
                ' SafeFileName is the bare name used for parsing, while the full path goes to
                ' TboPacketName for ConnectingToDatabase to read. Cancel returns Nothing after the
                ' boxes were already cleared.
                Dim fileName As String = ofDlg.SafeFileName   '文件名
                TboPacketName.Text = ofDlg.FileName
                Return fileName
            End If
        End Using

        Return Nothing
    End Function

    ''' <summary>
    ''' 数据录入操作
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub BtnEntry_Click(sender As Object, e As EventArgs) Handles BtnEntry.Click

        ' WriteProtect requires the path and the four name parts; the remark and firmware version
        ' may be empty.
        If WriteProtect() = False Then
            MsgBox("录入信息不完整，请填写完整信息!")
            Return
        End If
        ' RefreshDataTable runs after the insert attempt whatever its outcome.
        ConnectingToDatabase()
        RefreshDataTable()


    End Sub


    ''' <summary>
    ''' 录入数据操作
    ''' </summary>
    Private Sub ConnectingToDatabase()
        Dim type As String = TboxType.Text
        Dim brand As String = TboxBrand.Text
        Dim model As String = TboxModel.Text
        Dim version As String = TboxVersion.Text

        ' The stored PacketName is rebuilt from the four text boxes, so editing them changes the
        ' name and the duplicate keys, but not the file read from TboPacketName.
        Dim packetName As String = $"{type}_{brand}_{model}_{version}.dat"
        Dim filePath As String = TboPacketName.Text
        ' The file is read and hashed before the Try, so a missing or locked file raises its
        ' exception here instead of reaching the message box below.
        Dim padData() As Byte = IO.File.ReadAllBytes(filePath)
        Dim md5 As String = GetFileMd5(filePath)
        Dim remark As String = TboRemark.Text
        Dim fwVersion As String = TextBox4.Text
        ' Database errors inside this block are written to the console and shown in a message box.
        Try
            Dim connStr As String = ConnSQLString()
            Using dbe = New DbExecutor(RemoteDbType, connStr)
                dbe.Open()
                Dim dbName As String = RemoteDbName
                Dim tblName As String = "TBL_RCU_InfraredPacket"
                Dim columns1 As String
                ' columnList and the parameters are added pair by pair under the same names, so
                ' DbInsertParam gets the columns in the same order as the parameters.
                Dim columnList = New List(Of String)
                columns1 = "Type"
                columnList.Add(columns1)
                dbe.AddDbParameter(DbType.AnsiString, columns1, type)
                columns1 = "Brand"
                columnList.Add(columns1)
                dbe.AddDbParameter(DbType.AnsiString, columns1, brand)
                columns1 = "Model"
                columnList.Add(columns1)
                dbe.AddDbParameter(DbType.AnsiString, columns1, model)
                columns1 = "Version"
                columnList.Add(columns1)
                dbe.AddDbParameter(DbType.AnsiString, columns1, version)
                columns1 = "CreateDate"
                columnList.Add(columns1)
                ' CreateDate is passed as formatted text under DbType.DateTime.
                dbe.AddDbParameter(DbType.DateTime, columns1, String.Format("{0:yyyy-MM-dd HH:mm:ss}", Now))
                columns1 = "PacketName"
                columnList.Add(columns1)
                dbe.AddDbParameter(DbType.AnsiString, columns1, packetName)
                columns1 = "PacketData"
                columnList.Add(columns1)
                dbe.AddDbParameter(DbType.Binary, columns1, padData)
                columns1 = "PacketMD5"
                columnList.Add(columns1)
                dbe.AddDbParameter(DbType.AnsiString, columns1, md5)
                columns1 = "Remark"
                columnList.Add(columns1)
                dbe.AddDbParameter(DbType.String, columns1, remark)
                columns1 = "FW_Ver"
                columnList.Add(columns1)
                dbe.AddDbParameter(DbType.String, columns1, fwVersion)

                Dim tvKeyValue As List(Of String)
                tvKeyValue = New List(Of String) From {"Type", "Brand", "Model", "Version"}

                '查询语句

                Dim cmdText As String = dbe.CmdHelper.DbSearch(dbName, tvKeyValue, tblName, $"{FPrefix}Type{FPrefix} = '{SqlText(type)}' And {FPrefix}Brand{FPrefix} = '{SqlText(brand)}' And {FPrefix}Model{FPrefix} = '{SqlText(model)}' And {FPrefix}Version{FPrefix} = '{SqlText(version)}'")

                Dim dt As DataTable = dbe.ExecuteDataTable(cmdText, True)
                Console.WriteLine(String.Format("查询语句：{0}", dt.Rows.Count))

                ' An existing match asks before replacing. OK deletes the matching rows and the
                ' insert below follows; Cancel closes and returns with nothing written.
                If dt.Rows.Count > 0 Then
                    Dim dgr = MessageBox.Show("文件已存在! 是否覆盖？", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                    If dgr = DialogResult.OK Then
                        '删除
                        Dim delete As String = dbe.CmdHelper.DbDeleteRows(dbName, tblName, $"{FPrefix}Type{FPrefix} = '{SqlText(type)}' And {FPrefix}Brand{FPrefix} = '{SqlText(brand)}' And {FPrefix}Model{FPrefix} = '{SqlText(model)}' And {FPrefix}Version{FPrefix} = '{SqlText(version)}'")
                        dbe.ExecuteNonQuery(delete)
                        Console.WriteLine(String.Format("删除语句：{0}", delete))
                    Else
                        dbe.Close()
                        Return
                    End If
                End If

                Dim insertCmdText As String
                ' The insert uses the parameters registered above, so PacketData is passed as
                ' binary, not as text.
                insertCmdText = dbe.CmdHelper.DbInsertParam(dbName, tblName, columnList)
                Console.WriteLine(String.Format("录入 cmdText:{0}", insertCmdText))
                dbe.ExecuteNonQuery(insertCmdText)
                MsgBox("录入成功")
                dbe.Close()
            End Using
        Catch ex As Exception
            Console.WriteLine(String.Format("Error:{0}", ex.Message))
            MsgBox($"录入失败: {ex.Message}")
        End Try

    End Sub

    ''' <summary>
    ''' SQL 字符串值转义
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Private Shared Function SqlText(value As String) As String
        ' Doubles each single quote, so it's becomes it''s; Nothing is returned unchanged.
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    Private Function WriteProtect() As Boolean
        ' Returns False at the first field that is empty or whitespace; the order of the checks
        ' does not change the result.
        If String.IsNullOrWhiteSpace(TboPacketName.Text) Then
            Return False
        End If

        If String.IsNullOrWhiteSpace(TboxType.Text) Then
            Return False
        End If

        If String.IsNullOrWhiteSpace(TboxBrand.Text) Then
            Return False
        End If

        If String.IsNullOrWhiteSpace(TboxVersion.Text) Then
            Return False
        End If

        If String.IsNullOrWhiteSpace(TboxModel.Text) Then
            Return False
        End If
        Return True
    End Function

#End Region

End Class
