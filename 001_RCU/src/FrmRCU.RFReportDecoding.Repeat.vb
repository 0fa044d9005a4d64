' Turns raw report frames from RF devices, and replies from devices on the 485 upgrade link, into
' readable Chinese text that is shown in the tip log and stored against each device. RF frames
' take one of two paths: DealRFDev16ReportData or DealRFDev51ReportData chooses a decoder from
' byte 1, and every decoder builds one text line, appends it with AppendTipText, and then calls
' RefreshDevControlInfo to write it into _devList and refresh _addRFWifiForm. Upgrade replies pass
' a command filter in AnalySerialPortUpgrade. Commands 0x11 and 0x73 record devices in
' _upgradeDevList and then call _add485UpdateForm.SearchPartition. Most other commands only log.
' The file also fills the local IPv4 combo box and prints a hex dump of each received frame with
' the time since the previous one.
Imports System.Data.SQLite
Imports System.IO.Ports
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports MySql.Data.MySqlClient

Partial Public Class FrmRCU
    Inherits System.Windows.Forms.Form

    '心跳包
    '设备模式

#Region "16组网数据分析"
    ''' <summary>
    ''' 处理RF设备上报数据
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DealRFDev16ReportData(databuff As Byte())
        ' The success rate in byte 7 is only shown when byte 6 is 6 (communication test). lboxMac
        ' is byte 2 as a decimal string, so address 0x1A becomes "26".
        Dim per As Integer = databuff(7)
        Dim lboxMac As String = databuff(2).ToString()
        ' Byte 1 is the device type. Types not listed here do nothing, and the function still
        ' returns True.
        Select Case databuff(1)
            Case &H5 '!!! 插卡取电
                ' Card decoding runs before the test-mode check, so a test frame also reaches
                ' DealInsertCardReport16. That decoder only builds text when byte 6 is 0x19, so
                ' for a test frame it logs and stores an empty string.
                DealInsertCardReport16(databuff)
                '如果进入了通讯测试模式
                If databuff(6) = &H6 Then
                    _addRFWifiForm.RefreshCommTest("插卡取电", lboxMac, $"{per}")
                    AppendTipText($"插卡取电--通讯测试成功率：{per}% {vbCrLf}", Color.Blue)
                End If
            ' Only frames with byte 6 = 0x27 produce curtain text. A test frame (byte 6 = 6)
            ' therefore reaches only the communication-test branch below.
            Case &HB  '电动窗帘
                DealElectricCurtainReport16(databuff)
                '如果进入了通讯测试模式
                If databuff(6) = &H6 Then
                    _addRFWifiForm.RefreshCommTest("电动窗帘", lboxMac, $"{per}")
                    AppendTipText($"电动窗帘--通讯测试成功率：{per}% {vbCrLf}", Color.Blue)
                End If
            ' For switch panel, voice, thermostat and lock, this protocol handles only
            ' communication-test frames. Every other frame of these types is ignored.
            Case &H7  '开关面板
                '如果进入了通讯测试模式
                If databuff(6) = &H6 Then
                    _addRFWifiForm.RefreshCommTest("开关面板", lboxMac, $"{per}")
                    AppendTipText($"开关面板--通讯测试成功率：{per}% {vbCrLf}", Color.Blue)
                End If
            Case &H8 ' 无线语音
                '如果进入了通讯测试模式
                If databuff(6) = &H6 Then
                    _addRFWifiForm.RefreshCommTest("无线语音", lboxMac, $"{per}")
                    AppendTipText($"无线语音--通讯测试成功率：{per}% {vbCrLf}", Color.Blue)
                End If
            Case &H9 '!!! 无线温控
                '如果进入了通讯测试模式
                If databuff(6) = &H6 Then
                    _addRFWifiForm.RefreshCommTest("无线温控", lboxMac, $"{per}")
                    AppendTipText($"无线温控--通讯测试成功率：{per}% {vbCrLf}", Color.Blue)
                End If
            Case &HA '微信锁
                '如果进入了通讯测试模式
                If databuff(6) = &H6 Then
                    _addRFWifiForm.RefreshCommTest("微信锁", lboxMac, $"{per}")
                    AppendTipText($"微信锁--通讯测试成功率：{per}% {vbCrLf}", Color.Blue)
                End If
        End Select
        ' The function has no As clause, so it returns Object. The value is True on every path.
        Return True
    End Function

    ''' <summary>
    ''' 插卡取电
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks></remarks>
    Private Sub DealInsertCardReport16(databuff As Byte())
        ' cardOpts stays empty unless byte 6 is 0x19 and byte 8 is 0 or 1. Even then it is still
        ' logged and passed on, which overwrites the device's stored control text with an empty
        ' string.
        Dim cardOpts As String = String.Empty
        If databuff(6) = &H19 Then
            If databuff(8) = 0 Then
                ' Hex prints uppercase digits without padding, so sector byte 0x0A shows as "A".
                cardOpts = $"当前扇区地址为: {Hex(databuff(7))}, 插卡状态：卡拔出"
            ElseIf databuff(8) = 1 Then
                cardOpts = $"当前扇区地址为: {Hex(databuff(7))}, 插卡状态：卡插入"
            End If
        End If

        AppendTipText($"{cardOpts} {vbCrLf}", Color.Green)
        RefreshDevControlInfo(databuff, cardOpts)
    End Sub

    ''' <summary>
    ''' 电动窗帘
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks></remarks>
    Private Sub DealElectricCurtainReport16(databuff As Byte())
        ' Reads byte 20, so the frame needs at least 21 bytes. Byte 20 values are 1 open, 2 stop
        ' and 0 close. Any other value leaves the text empty, but it is still logged and stored.
        Dim curtainText As String = String.Empty
        If databuff(6) = &H27 Then
            If databuff(20) = 1 Then
                curtainText = "窗帘打开"
            ElseIf databuff(20) = 2 Then
                curtainText = "窗帘停止"
            ElseIf databuff(20) = 0 Then
                curtainText = "窗帘关闭"
            End If
            AppendTipText($"{curtainText} {vbCrLf}", Color.Green)
            RefreshDevControlInfo(databuff, curtainText)
        End If
    End Sub

#End Region


    '51协议设备数据解析 2019.9.15
#Region "三代设备RF数据解析"
    ''' <summary>
    ''' 三代设备RF数据解析
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <returns></returns>
    ''' <remarks>新增接口必须在此
    ''' </remarks>
    Private Function DealRFDev51ReportData(databuff As Byte())
        ' Byte 1 selects the device decoder. Unlike the 16-style path there is no curtain (0x0B)
        ' case, and unmatched types are ignored. The function returns True on every path.
        Dim Cmd As Byte = databuff(1)
        Select Case Cmd
            Case &H5 '! 插卡取电
                DealInsertCardReport51(databuff)
            Case &H7 '! 开关面板
                DealSwitchReport51(databuff)
            Case &H8 '无线语音
                DealWirelessVoice51(databuff)
            Case &H9 '无线温控
                DealWirelessTempControlReport51(databuff)
            Case &HA '微信锁
                DealWeChatLockReport51(databuff)
        End Select
        Return True
    End Function

    ''' <summary>
    ''' 处理插卡通知
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks></remarks>
    Private Sub DealInsertCardReport51(databuff As Byte())
        '更新RF配置窗体数据
        _addRFWifiForm.ReplyData(databuff)
        ' ReplyData receives the raw frame before any text is built. Byte 7 = 0 means card removed
        ' and 1 means card inserted. Any other value logs and stores an empty string.
        Dim cardOpts As String = String.Empty
        If databuff(7) = 0 Then
            cardOpts = "卡拔出"
        ElseIf databuff(7) = 1 Then
            cardOpts = "卡插入"
        End If
        AppendTipText($"{cardOpts} {vbCrLf}", Color.Green)
        RefreshDevControlInfo(databuff, cardOpts)
    End Sub

    ''' <summary>
    ''' 开关面板-按键触发数据
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks>触发按键--更新数据
    ''' 多个按键分批次触发数据反馈到UI, 用户感受不到
    ''' </remarks>
    Private Sub DealSwitchReport51(databuff As Byte())
        ' The whole frame is printed to the console first. Frames with byte 4 = 1 then stop before
        ' any text, log entry or device-list update.
        Console.WriteLine($"排查开关数据：{ByteToString(databuff)}")
        '! 导入数据
        If databuff(4) = 1 Then Exit Sub
        ' Byte 7 is the key count shown in the text. The state of each key comes from bytes 8 to
        ' 10 through KeyText.
        Dim keyNum As Byte = databuff(7)
        Dim keyState As String = KeyText(databuff)    '按键触摸状态

        Dim KeyInfo As String = $"开关按键数: {databuff(7)} 键, {keyState}"

        AppendTipText($"{KeyInfo}{vbCrLf}", Color.Green)
        RefreshDevControlInfo(databuff, KeyInfo)
    End Sub

    ''' <summary>
    ''' Each key has a 2-bit state, starting from the low bits. Byte 8 holds keys 1 to 4, byte 9
    ''' holds keys 5 to 8, and bits 0 to 3 of byte 10 hold keys 9 and 10. Example: byte 8 = 0x0C
    ''' gives m20 = 0 and m21 = 3, so the result is "2号按键：长按". The function returns an empty string
    ''' when every pair is 0, and the frame needs at least 11 bytes.
    ''' </summary>
    Private Function KeyText(ByVal dataBuff As Byte()) As String
        Dim text As String = String.Empty
        Dim m0 As Byte = dataBuff(8)
        Dim m1 As Byte = dataBuff(9)
        Dim m2 As Byte = dataBuff(10)

        '第三个字节0-1位，0x1
        Dim m20 As Byte = m0 And 3
        '第三个字节2-3位，0x4
        Dim m21 As Byte = m0 >> 2
        ' Shifting first and then masking with 3 keeps just the two bits for this key. A Byte
        ' shift never carries in higher bits.
        m21 = m21 And 3
        '第三个字节 4-5位，0x10
        Dim m22 As Byte = m0 >> 4
        m22 = m22 And 3
        '第三个字节6-7位, 0x40
        Dim m23 As Byte = m0 >> 6
        m23 = m23 And 3

        '第四个字节0-1位,0x100
        Dim m30 As Byte = m1 And 3
        '第四个字节2-3位,0x400
        Dim m31 As Byte = m1 >> 2
        m31 = m31 And 3
        ' 第四个字节4-5位，0x1000
        Dim m32 As Byte = m1 >> 4
        m32 = m32 And 3
        '第四个字节6-7位, 0x4000
        Dim m33 As Byte = m1 >> 6
        m33 = m33 And 3

        ' 第五个字节0-1位
        Dim m40 As Byte = m2 And 3
        ' 第五个字节2-3位
        Dim m41 As Byte = m2 >> 2
        m41 = m41 And 3

        ' The ElseIf chain reports only the first key whose state is not 0, starting with key 1.
        ' If several keys change in one frame, only the lowest-numbered one appears.
        If LigthTipInfo(m20) <> String.Empty Then
            text = $"1号按键：{LigthTipInfo(m20)}"
        ElseIf LigthTipInfo(m21) <> String.Empty Then
            text = $"2号按键：{LigthTipInfo(m21)}"
        ElseIf LigthTipInfo(m22) <> String.Empty Then
            text = $"3号按键：{LigthTipInfo(m22)}"
        ElseIf LigthTipInfo(m23) <> String.Empty Then
            text = $"4号按键：{LigthTipInfo(m23)}"
        ElseIf LigthTipInfo(m30) <> String.Empty Then
            text = $"5号按键：{LigthTipInfo(m30)}"
        ElseIf LigthTipInfo(m31) <> String.Empty Then
            text = $"6号按键：{LigthTipInfo(m31)}"
        ElseIf LigthTipInfo(m32) <> String.Empty Then
            text = $"7号按键：{LigthTipInfo(m32)}"
        ElseIf LigthTipInfo(m33) <> String.Empty Then
            text = $"8号按键：{LigthTipInfo(m33)}"
        ElseIf LigthTipInfo(m40) <> String.Empty Then
            text = $"9号按键：{LigthTipInfo(m40)}"
        ElseIf LigthTipInfo(m41) <> String.Empty Then
            text = $"10号按键：{LigthTipInfo(m41)}"
        End If
        Return text
    End Function

    ''' <summary>
    ''' Maps a 2-bit key state: 1 is tap, 2 is release, 3 is long press. For 0, and any other value,
    ''' it returns an empty string, and KeyText takes that to mean the key did nothing.
    ''' </summary>
    Private Function LigthTipInfo(data As Byte) As String
        Dim tipInfo As String = String.Empty
        Select Case data
            Case &H1
                tipInfo = "点按"
            Case &H2
                tipInfo = "松开"
            Case &H3
                tipInfo = "长按"
        End Select
        Return tipInfo
    End Function

    ''' <summary>
    ''' 无线温控
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks></remarks>
    Private Sub DealWirelessTempControlReport51(databuff As Byte())
        ' As with the switch panel, frames with byte 4 = 1 produce no text and no update.
        If databuff(4) = &H1 Then Exit Sub
        Dim roomTemp As Byte
        Dim settingTemp As Byte
        ' If either read fails, the exception is only printed. Both bytes then stay 0 and decoding
        ' goes on with zeros.
        Try
            '阀门状态：bit2，展示方式0-关阀，1-开阀
            roomTemp = databuff(7)
            settingTemp = databuff(8)
        Catch ex As Exception
            Console.WriteLine($"温控异常：{ex.Message}")
        End Try

        ' Room temperature is the low 5 bits of byte 7 (0 to 31). Set temperature is a 5-bit
        ' value: its high 2 bits come from bits 0 and 1 of byte 8, and its low 3 bits from the top
        ' 3 bits of byte 7. Example: byte 7 = 0xB8 gives m0 = 24 and m1 = 5. With byte 8 = 0x03,
        ' m2 = 24, so m3 = 24 Or 5 = 29.
        Dim m0 As Byte = roomTemp And &H1F
        Dim m1 As Byte = roomTemp >> 5
        Dim m2 As Byte = settingTemp And &H3 'm2只取最后两位
        m2 <<= 3 '左移3位
        Dim m3 As Byte = m2 Or m1

        ' Bit 2 of byte 8 is the valve state: 0 closed, 1 open. The single-bit mask means both
        ' branches below cover every case.
        Dim m4 As Byte = settingTemp >> 2
        m4 = m4 And &H1

        Dim valveStatus As String = String.Empty
        If m4 = 0 Then
            valveStatus = "关阀"
        ElseIf m4 = 1 Then
            valveStatus = "开阀"
        End If

        ' Bits 3 and 4 of byte 8 give the fan speed: 0 auto, 1 low, 2 medium, 3 high. All four
        ' values have a label.
        Dim m5 As Byte = settingTemp >> 3
        m5 = m5 And &H3

        Dim windSpeed As String = String.Empty
        If m5 = 0 Then
            windSpeed = "自动"
        ElseIf m5 = 1 Then
            windSpeed = "低速"
        ElseIf m5 = 2 Then
            windSpeed = "中速"
        ElseIf m5 = 3 Then
            windSpeed = "高速"
        End If

        ' Bits 5 and 6 give the mode: 1 cool, 2 heat, 3 fan only. A value of 0 leaves modelStatus
        ' empty, so the final text has an empty field between commas.
        Dim m6 As Byte = settingTemp >> 5
        m6 = m6 And &H3

        Dim modelStatus As String = String.Empty
        If m6 = 1 Then
            modelStatus = "制冷"
        ElseIf m6 = 2 Then
            modelStatus = "制热"
        ElseIf m6 = 3 Then
            modelStatus = "送风"
        End If
        Console.WriteLine($"模式:{m6}{modelStatus}")

        ' Shifting a Byte right by 7 leaves only bit 7, so m7 is always 0 (off) or 1 (on).
        Dim m7 As Byte = settingTemp >> 7
        Dim modeltStatus As String = String.Empty
        If m7 = 0 Then
            modeltStatus = "关机"
        ElseIf m7 = 1 Then
            modeltStatus = "开机"
        End If
        Console.WriteLine($"开关:{m7}{modeltStatus}")

        ' Example: with byte 7 = 0xB8 and byte 8 = 0x03 this gives room 24, set 29, valve closed,
        ' auto fan, an empty mode and power off.
        Dim tempInfo As String = $"室内温度:{m0}, 设置温度:{m3}, {valveStatus}, {windSpeed}, {modelStatus}, {modeltStatus}"
        AppendTipText($"{tempInfo}{vbCrLf}", Color.Green)
        RefreshDevControlInfo(databuff, tempInfo)
    End Sub


    ''' <summary>
    ''' 微信锁
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks></remarks>
    Private Sub DealWeChatLockReport51(databuff As Byte())
        ' Battery voltage in millivolts, with byte 8 as the high byte and byte 9 as the low byte.
        ' Example: 0x0C and 0xE4 give 12*256+228 = 3300.
        Dim voltage0 As Byte = databuff(8)
        Dim voltage1 As Byte = databuff(9)
        Dim voltageTotal As Int16 = voltage0 * 256 + voltage1

        Dim Text As String = String.Empty
        ' Byte 7 = 1 means unlocked and 2 means locked. Any other value logs and stores an empty
        ' string.
        If databuff(7) = 1 Then
            Text = $"锁状态:开锁, 电池电量：{voltageTotal} mV"
        ElseIf databuff(7) = 2 Then
            Text = $"锁状态:关锁, 电池电量：{voltageTotal} mV"
        End If
        AppendTipText($"{Text} {vbCrLf}", Color.Green)
        RefreshDevControlInfo(databuff, Text)
    End Sub

    ''' <summary>
    ''' 无线语音
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks></remarks>
    Private Sub DealWirelessVoice51(databuff As Byte())
        ' Byte 11 selects what the voice command targets. Types 0x02, 0x03, 0x06, 0x11, 0x13 and
        ' 0x14 have empty cases, so they and any unlisted type produce no log line and no device
        ' update.
        Dim wirelessVoiceDevType As Byte = databuff(11)
        Select Case wirelessVoiceDevType
            Case &H0 '! 场景面板
                WirelessVoiceScenario(databuff)
            Case &H1 '! 继电器
                WirelessVoiceRelay(databuff)
            Case &H4 '! 服务面板
                WirelessVoiceService(databuff)
            Case &H5 '! 窗帘窗纱
                WirelessVoiceCurtainScreen(databuff)
            Case &H7 '空调控制
                WirelessVoiceAirControl(databuff)
            Case &H10 '调光面板
                WirelessVoiceDimmer(databuff)
            Case &H15 '背景音乐
                WirelessVoiceBackgroundMusic(databuff)
            Case &HF 'TV和电视盒
                WirelessVoiceRelayTV(databuff)
            Case &H12 '继电器-带灯
                WirelessVoiceLampWith(databuff)
            Case &H2  '声音播放设备
            Case &H3  'SD卡
            Case &H6  '温控面板
            Case &H11 'RGB彩灯
            Case &H13  '触摸按键
            Case &H14  '空气质量
        End Select
    End Sub

    '场景面板
    Private Sub WirelessVoiceScenario(databuff As Byte())
        ' Byte 12 selects the scene. Only 0x0E (all lights) also reads byte 13: 1 means on and 2
        ' means off. Any other byte 13 there leaves the text empty, but it is still logged and
        ' stored.
        Dim text As String = String.Empty
        '-- 设备地址0xe, 开关0xf, 按键值0x10, 空字节0x11  (0x12 = 18开始为用户自定义字符)
        Select Case databuff(12)
            Case &HE
                If databuff(13) = &H1 Then
                    text = "打开所有灯"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭所有灯"
                End If
            Case &HC
                text = "明亮模式"
            Case &H2
                text = "睡眠模式"
            Case &HA
                text = "温馨模式"
            Case &H1
                text = "会客模式"
            Case &H9
                text = "观影模式"
            Case &H4
                text = "休闲模式"
            Case &H6
                text = "阅读模式"
            Case &H15
                text = "电视模式"
            Case &HF
                text = "柔和模式"
            Case &H8
                text = "浪漫模式"
            Case Else
                ' An unknown byte 12 is labelled as an unrecognised wake word. A known byte 12
                ' with an unexpected switch byte gives empty text instead.
                text = "未识别唤醒词"
        End Select
        AppendTipText($"{text} {vbCrLf}", Color.Green)
        RefreshDevControlInfo(databuff, text)
    End Sub

    '中央控制面板 - 继电器
    Private Sub WirelessVoiceRelay(databuff As Byte())
        ' Byte 12 selects which lamp or fan, and byte 13 gives the action: 1 on, 2 off. For a
        ' known lamp, any other action value leaves the text empty.
        Dim text As String = String.Empty
        '-- 设备地址0xe, 开关0xf, 按键值0x10, 空字节0x11  (0x12 = 18开始为用户自定义字符)
        Select Case databuff(12)

            ' ! ---------------- 智能照明 -----------------
            Case &H14 '淋浴灯
                If databuff(13) = &H1 Then
                    text = "打开淋浴灯"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭淋浴灯"
                End If
            Case &H1 '卫生间灯
                If databuff(13) = &H1 Then
                    text = "打开卫生间灯"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭卫生间灯"
                End If
            Case &H2 '浴室灯
                If databuff(13) = &H1 Then
                    text = "打开浴室灯"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭浴室灯"
                End If
            Case &H3 '镜前灯
                If databuff(13) = &H1 Then
                    text = "打开镜前灯"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭镜前灯"
                End If
            Case &H4 '排风扇
                If databuff(13) = &H1 Then
                    text = "打开排风扇"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭排风扇"
                End If
            Case &H5 '廊灯
                If databuff(13) = &H1 Then
                    text = "打开廊灯"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭廊灯"
                End If
            Case &H6 '吧台灯
                If databuff(13) = &H1 Then
                    text = "打开吧台灯"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭吧台灯"
                End If
            Case &HF '筒灯
                If databuff(13) = &H1 Then
                    text = "打开筒灯"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭筒灯"
                End If
            Case &H18 '阅读灯
                If databuff(13) = &H1 Then
                    text = "打开阅读灯"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭阅读灯"
                End If
            Case &H8 '左阅读灯 
                If databuff(13) = &H1 Then
                    text = "打开左阅读"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭左阅读"
                End If
            Case &H9 '右阅读灯 
                If databuff(13) = &H1 Then
                    text = "打开右阅读"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭右阅读"
                End If
            Case &H19 '壁灯 
                If databuff(13) = &H1 Then
                    text = "打开壁灯"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭壁灯"
                End If
            Case &H1B '房灯
                If databuff(13) = &H1 Then
                    text = "打开房灯"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭房灯"
                End If
            Case &H12
                If databuff(13) = &H1 Then
                    text = "打开背景灯"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭背景灯"
                End If
            Case &H13
                If databuff(13) = &H1 Then
                    text = "打开夜灯"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭夜灯"
                End If
            Case &H16 '阳台灯
                If databuff(13) = &H1 Then
                    text = "打开阳台灯"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭阳台灯"
                End If
            Case &HA '书桌灯（0xA=10）
                If databuff(13) = &H1 Then
                    text = "打开书桌灯"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭书桌灯"
                End If
            Case Else
                text = "未识别唤醒词"
        End Select
        AppendTipText($"{text} {vbCrLf}", Color.Green)
        RefreshDevControlInfo(databuff, text)
    End Sub

    '服务面板
    Private Sub WirelessVoiceService(databuff As Byte())
        ' Codes 0x01 (cleaning) and 0x02 (do not disturb) read byte 13 as on or off. The other
        ' service requests ignore byte 13 and map straight from byte 12.
        Dim text As String = String.Empty
        '-- 设备地址0xe, 开关0xf, 按键值0x10, 空字节0x11  (0x12 = 18开始为用户自定义字符)
        Select Case databuff(12)
            Case &H1
                If databuff(13) = &H1 Then
                    text = "打开清理"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭清理"
                End If
            Case &H2
                If databuff(13) = &H1 Then
                    text = "打开勿扰"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭勿扰"
                End If
            Case &H4
                text = "我要退房"
            '酒店-服务清单
            Case &H15
                text = "送牙刷"
            Case &H16
                text = "送瓶水"
            Case &H6
                text = "送双拖鞋"
            Case &H7
                text = "我需要护发素"
            Case &H8
                text = "我需要洗发水"
            Case &H9
                text = "我需要沐浴露"
            Case &HB
                text = "送一块香皂"
            Case &HC
                text = "我需要浴帽"
            Case &HD
                text = "送一把梳子"
            Case &HF
                text = "我需要吹风机"
            Case &H12
                text = "送一支笔"
            Case &H13
                text = "送一套充电器数据线"
            Case &H14
                text = "呼叫服务员"
            Case Else
                text = "未识别唤醒词"
        End Select
        AppendTipText($"{text} {vbCrLf}", Color.Green)
        RefreshDevControlInfo(databuff, text)
    End Sub

    ''' <summary>
    ''' 窗帘窗纱
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks></remarks>
    Private Sub WirelessVoiceCurtainScreen(databuff As Byte())
        ' Byte 12 selects curtain, sheer or roller blind. Byte 13 gives the action: 1 open, 2
        ' close, 6 stop.
        Dim text As String = String.Empty
        '-- 设备地址0xe, 开关0xf, 按键值0x10, 空字节0x11  (0x12 = 18开始为用户自定义字符)
        Select Case databuff(12)
            Case &H1
                If databuff(13) = &H1 Then
                    text = "打开窗帘"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭窗帘"
                ElseIf databuff(13) = &H6 Then
                    text = "窗帘停"
                End If
            Case &H2
                If databuff(13) = &H1 Then
                    text = "打开窗纱"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭窗纱"
                ElseIf databuff(13) = &H6 Then
                    text = "窗纱停"
                End If
            Case &H7
                If databuff(13) = &H1 Then
                    text = "打开卷帘"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭卷帘"
                ElseIf databuff(13) = &H6 Then
                    text = "卷帘停"
                End If
            Case Else
                text = "未识别唤醒词"
        End Select
        AppendTipText($"{text} {vbCrLf}", Color.Green)
        RefreshDevControlInfo(databuff, text)
    End Sub

    ''' <summary>
    ''' Unlike the other voice decoders, this one switches on byte 13. Codes 0x10 to 0x1E give
    ''' set-points whose hex value read as a number is the temperature: 0x10 is 16 degrees and 0x1E
    ''' is 30 degrees.
    ''' </summary>
    Private Sub WirelessVoiceAirControl(databuff As Byte())
        Dim text As String = String.Empty
        '-- 设备地址0xe, 开关0xf, 按键值0x10, 空字节0x11  (0x12 = 18开始为用户自定义字符)
        Select Case databuff(13)
            Case &H0
                ' Code 0x00 hands the whole frame to WirelessVoiceAirControl0x00, which does its
                ' own logging and update. Exit Sub stops a second, empty entry from being appended
                ' here.
                WirelessVoiceAirControl0x00(databuff)
                Exit Sub
            Case &H21
                text = "温度调高"
            Case &HF
                text = "温度调低"
            Case &H10
                text = "十六度"
            Case &H11
                text = "十七度"
            Case &H12
                text = "十八度"
            Case &H13
                text = "十九度"
            Case &H14
                text = "二十度"
            Case &H15
                text = "二十一度"
            Case &H16
                text = "二十二度"
            Case &H17
                text = "二十三度"
            Case &H18
                text = "二十四度"
            Case &H19
                text = "二十五度"
            Case &H1A
                text = "二十六度"
            Case &H1B
                text = "二十七度"
            Case &H1C
                text = "二十八度"
            Case &H1D
                text = "二十九度"
            Case &H1E
                text = "三十度"
            Case &H22
                text = "风速调大"
            Case &HE
                text = "风速调小"
            Case Else
                text = "未识别唤醒词"
        End Select
        AppendTipText($"{text} {vbCrLf}", Color.Green)
        RefreshDevControlInfo(databuff, text)
    End Sub

    ''' <summary>
    ''' Byte 14 is compared as a whole value, not tested bit by bit. A byte that sets several fields
    ''' at once, such as 0x44, matches no case and logs an empty text. Byte 14 = 0 is read as auto
    ''' fan speed.
    ''' </summary>
    Private Sub WirelessVoiceAirControl0x00(databuff As Byte())
        Dim text As String = String.Empty
        '-- 设备地址0xe, 开关0xf, 按键值0x10   --0x10=16,  0x11=17
        Select Case databuff(14)
            Case &H40
                text = "打开空调"
            Case &H80
                text = "关闭空调"
            '小中大风速 P1 0-2bit
            Case &H4
                text = "低风速"
            Case &H8
                text = "中风速"
            Case &HC
                text = "高风速"
            Case &H0
                text = "自动风速"
            '模式P1 5-7 bit
            Case &H10
                text = "制冷模式"
            Case &H20
                text = "制热模式"
            Case &H30
                text = "送风模式"
        End Select
        AppendTipText($"{text} {vbCrLf}", Color.Green)
        RefreshDevControlInfo(databuff, text)
    End Sub

    ''' <summary>
    ''' 背景音乐
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks></remarks>
    Private Sub WirelessVoiceBackgroundMusic(databuff As Byte())
        ' When byte 13 is 0, only byte 14 = 2 (music off) is named. When byte 13 is 1, byte 14
        ' selects play, pause, track or volume actions. An unmatched byte 14 in either case gives
        ' an empty text, not the unrecognised label.
        Dim text As String = String.Empty
        '-- 设备地址0xe, 开关0xf, 按键值0x10, 空字节0x11  (0x12 = 18开始为用户自定义字符)
        Select Case databuff(13)
            Case &H0
                If databuff(14) = &H2 Then
                    text = "关闭背景音乐"
                End If
            Case &H1 '音量和语音播报
                Select Case databuff(14)
                    Case &H1
                        text = "打开背景音乐"
                    Case &H2
                        text = "音乐暂停"
                    Case &H3
                        text = "上一首"
                    Case &H4
                        text = "下一首"
                    Case &H5
                        text = "音量调大"
                    Case &HA0
                        text = "音量最大"
                    Case &H6
                        text = "音量调小"
                    Case &H10
                        text = "音量最小"
                End Select
            Case Else
                text = "未识别唤醒词"
        End Select
        AppendTipText($"{text} {vbCrLf}", Color.Green)
        RefreshDevControlInfo(databuff, text)
    End Sub

    '调光面板
    Private Sub WirelessVoiceDimmer(databuff As Byte())
        ' Byte 12 = 0x1F is the general light and 0x18 is the reading lamp. For both, byte 13 =
        ' 0x0A brightens and 0x0B dims. For the general light, 1 also sets maximum and 2 sets
        ' minimum.
        Dim text As String = String.Empty
        '-- 设备地址0xe, 开关0xf, 按键值0x10, 空字节0x11  (0x12 = 18开始为用户自定义字符)
        Select Case databuff(12)
            Case &H1F
                Select Case databuff(13)
                    Case &HA
                        text = "灯光调亮"
                    Case &H1
                        text = "灯光最亮"
                    Case &HB
                        text = "灯光调暗"
                    Case &H2
                        text = "灯光最暗"
                End Select
            Case &H18
                If databuff(13) = &HB Then
                    text = "阅读灯调暗"
                ElseIf databuff(13) = &HA Then
                    text = "阅读灯调亮"
                End If
            Case Else
                text = "未识别唤醒词"
        End Select
        AppendTipText($"{text} {vbCrLf}", Color.Green)
        RefreshDevControlInfo(databuff, text)
    End Sub
    '继电器-电视
    Private Sub WirelessVoiceRelayTV(databuff As Byte())
        ' Byte 12 is not checked, so any TV frame is decoded from byte 13 alone: 1 on, 2 off, and
        ' anything else gives empty text.
        Dim text As String = String.Empty
        If databuff(13) = &H1 Then
            text = "打开电视"
        ElseIf databuff(13) = &H2 Then
            text = "关闭电视"
        End If
        AppendTipText($"{text} {vbCrLf}", Color.Green)
        RefreshDevControlInfo(databuff, text)
    End Sub

    ''' <summary>
    ''' 继电器-带灯
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks></remarks>
    Private Sub WirelessVoiceLampWith(databuff As Byte())
        ' Byte 12 = 0x04 is the light strip and 0x0A the bathroom light strip. Byte 13 gives the
        ' action: 1 on, 2 off.
        Dim text As String = String.Empty
        '-- 设备地址0xe, 开关0xf, 按键值0x10, 空字节0x11  (0x12 = 18开始为用户自定义字符)
        Select Case databuff(12)
            Case &H4
                If databuff(13) = &H1 Then
                    text = "打开灯带"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭灯带"
                End If
            Case &HA
                If databuff(13) = &H1 Then
                    text = "打开卫生间灯带"
                ElseIf databuff(13) = &H2 Then
                    text = "关闭卫生间灯带"
                End If
            Case Else
                text = "未识别唤醒词"
        End Select
        AppendTipText($"{text} {vbCrLf}", Color.Green)
        RefreshDevControlInfo(databuff, text)
    End Sub

    ''' <summary>
    ''' 无线面板上报
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks></remarks>
    Private Sub RefreshDevControlInfo(databuff As Byte(), Controltxt As String)
        ' Every RF decoder ends here, so this is the one place where decoded text reaches
        ' _devList. The key is built from the type in byte 1 and the address in byte 2. If no
        ' device has that key, the text is dropped silently, but the RF form is still told to
        ' refresh that type and address.
        Dim devType = DealDevType(databuff(1))
        Dim mac = DealDevAddr(databuff(2))
        Dim picKey = DeviceListInfo.GetDevName(devType, mac)
        If _devList.ContainsKey(picKey) Then
            _devList(picKey).DevControlInfo = Controltxt
        End If
        _addRFWifiForm.RefreshDevListControl(devType, mac)
    End Sub
#End Region

#Region "485升级包逻辑处理"

    ''' <summary>
    ''' 串口分析升级包
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks></remarks>
    Private Sub AnalySerialPortUpgrade(databuff As Byte())
        ' Only these fourteen command bytes go on. Commands 0x71, 0x74 to 0x76, 0x90 and 0x91 pass
        ' this filter but have empty cases below, so they do nothing.
        If databuff(1) <> &H11 AndAlso databuff(1) <> &H12 AndAlso
           databuff(1) <> &H70 AndAlso databuff(1) <> &H71 AndAlso
           databuff(1) <> &H72 AndAlso databuff(1) <> &H73 AndAlso
           databuff(1) <> &H74 AndAlso databuff(1) <> &H75 AndAlso
           databuff(1) <> &H76 AndAlso databuff(1) <> &H77 AndAlso
           databuff(1) <> &H78 AndAlso databuff(1) <> &H79 AndAlso
           databuff(1) <> &H90 AndAlso databuff(1) <> &H91 Then
            Exit Sub
        End If
        Select Case databuff(1)
            Case &H11 '查询工作时间
                DealSerialPortCmd11(databuff)
            Case &H12 '时间信息同步设置
                DealSerialPortCmd12(databuff)
            Case &H70 '写入Flash数据
                DealSerialPortCmd70(databuff)
            Case &H71 '跳转到_Boot区
                '串口透传模式不能跳转到Boot区
            Case &H72 '擦除Flash
                DealSerialPortCmd72(databuff)
            Case &H73 '查询分区信息
                DealSerialPortCmd73(databuff)
            Case &H74
            Case &H75
            Case &H76
            Case &H77 '校验Flash
                DealSerialPortCmd77(databuff)
            Case &H78 '跳转到_App区
                DealSerialPortCmd78(databuff)
            Case &H79 '设置参数
                DealSerialPortCmd79(databuff)
            Case &H90 '直接跳转_App区
            Case &H91 '直接跳转_Boot区
        End Select
    End Sub

    ''' <summary>
    ''' 533D4自定义命令11，查询工作时间
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks></remarks>
    Private Sub DealSerialPortCmd11(databuff As Byte())
        ' When _isDeviceC1 is set, the frame layout is one byte longer. The address is at byte 5
        ' and the name at byte 10, instead of byte 4 and byte 9.
        Dim devAddr As Byte
        ' The 16-byte buffer gets only 15 copied bytes, so its last byte stays 0. GetString keeps
        ' that NUL, and any NULs inside the frame, in devName.
        Dim devInfoArr(15) As Byte '设备信息
        If _isDeviceC1 Then '独立条码
            devAddr = databuff(5)
            Array.Copy(databuff, 10, devInfoArr, 0, devInfoArr.Length - 1)
        Else '双条码
            devAddr = databuff(4)
            Array.Copy(databuff, 9, devInfoArr, 0, devInfoArr.Length - 1)
        End If

        ' Before this reply is recorded, every entry already in the upgrade list is told
        ' UpgradeResult.
        For Each upDevInfo In _upgradeDevList.Values
            upDevInfo.UpgradeResult()
        Next
        Dim devRegion As String = "App"
        Dim devName As String = Encoding.UTF8.GetString(devInfoArr)
        Console.WriteLine($"缓存区-App： 设备名称：{devName}, 设备地址：{devAddr}, 设备分区：{devRegion}")
        ' If the address is already listed, only DevResult is reset. The stored region and name
        ' stay as first recorded, and a new entry is created only for an unseen address.
        If _upgradeDevList.ContainsKey(devAddr) Then
            _upgradeDevList(devAddr).DevResult = $"准备升级..."
        Else
            _upgradeDevList.Add(devAddr, New UpdateDeviceInfo(devAddr, devRegion, devName))
        End If
        ' SearchPartition runs only after the list has been updated, so it sees this reply's
        ' device.
        _add485UpdateForm.SearchPartition()
    End Sub

    ''' <summary>
    ''' Works the same as DealSerialPortCmd11 but records the region as "Boot". An address already
    ''' listed as "App" keeps that region, because existing entries are only given a new DevResult.
    ''' </summary>
    Private Sub DealSerialPortCmd73(databuff As Byte())
        Dim devAddr As Byte
        Dim devInfoArr(15) As Byte '设备信息
        If _isDeviceC1 Then '独立条码
            devAddr = databuff(5)
            Array.Copy(databuff, 10, devInfoArr, 0, devInfoArr.Length - 1)
        Else '双条码
            devAddr = databuff(4)
            Array.Copy(databuff, 9, devInfoArr, 0, devInfoArr.Length - 1)
        End If

        For Each upDevInfo In _upgradeDevList.Values
            upDevInfo.UpgradeResult()
        Next
        Dim devRegion As String = "Boot"
        Dim devName As String = Encoding.UTF8.GetString(devInfoArr)
        Console.WriteLine($"缓存区-Boot： 设备名称：{devName}, 设备地址：{devAddr}, 设备分区：{devRegion}")
        If _upgradeDevList.ContainsKey(devAddr) Then
            _upgradeDevList(devAddr).DevResult = $"准备升级..."
        Else
            _upgradeDevList.Add(devAddr, New UpdateDeviceInfo(devAddr, devRegion, devName))
        End If
        _add485UpdateForm.SearchPartition()
    End Sub

    ''' <summary>
    ''' 时间信息同步设置
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks></remarks>
    Private Sub DealSerialPortCmd12(databuff As Byte())
        ' Only logs the 485 address. The address byte position depends on _isDeviceC1, as in the
        ' other handlers.
        If _isDeviceC1 Then '独立条码
            Console.WriteLine($"跳转_App区-485地址: {databuff(5)}")
        Else '双条码
            Console.WriteLine($"跳转_App区-485地址: {databuff(4)}")
        End If
    End Sub

    ''' <summary>
    ''' 写入Flash数据
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks></remarks>
    Private Sub DealSerialPortCmd70(databuff As Byte())
        If _isDeviceC1 Then '独立条码
            Console.WriteLine($"写入Flash数据-485地址: {databuff(5)}")
        Else '双条码
            Console.WriteLine($"写入Flash数据-485地址: {databuff(4)}")
        End If
    End Sub

    ''' <summary>
    ''' 擦除Flash
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks></remarks>
    Private Sub DealSerialPortCmd72(databuff As Byte())
        If _isDeviceC1 Then '独立条码
            Console.WriteLine($"擦除Flash-485地址: {databuff(5)}")
        Else '双条码
            Console.WriteLine($"擦除Flash-485地址: {databuff(4)}")
        End If
    End Sub

    ''' <summary>
    ''' 校验Flash
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks></remarks>
    Private Sub DealSerialPortCmd77(databuff As Byte())
        ' The console log takes the address from byte 5 or byte 4, depending on _isDeviceC1. That
        ' same byte is then passed to GetFlashCheckResult.
        If _isDeviceC1 Then '独立条码
            Console.WriteLine($"校验Flash-485地址: {databuff(5)}")
            GetFlashCheckResult(databuff(5))
        Else '双条码
            Console.WriteLine($"校验Flash-485地址: {databuff(4)}")
            GetFlashCheckResult(databuff(4))
        End If
    End Sub

    ''' <summary>
    ''' A result of 1 prints success and 0 prints failure. Any other value prints nothing.
    ''' </summary>
    Private Sub GetFlashCheckResult(result As Byte)
        If (result = 1) Then
            Console.WriteLine("校验Flash成功!")
        ElseIf (result = 0) Then
            Console.WriteLine("校验Flash失败!")
        End If
    End Sub

    ''' <summary>
    ''' 跳转到_App区
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks></remarks>
    Private Sub DealSerialPortCmd78(databuff As Byte())
        ' Only logs the 485 address. The byte position depends on _isDeviceC1.
        If _isDeviceC1 Then '独立条码
            Console.WriteLine($"跳转_Boot区-485地址: {databuff(5)}")
        Else '双条码
            Console.WriteLine($"跳转_Boot区-485地址: {databuff(4)}")
        End If
    End Sub

    ''' <summary>
    ''' 设置IP,PORT 参数
    ''' </summary>
    ''' <param name="databuff"></param>
    ''' <remarks></remarks>
    Private Sub DealSerialPortCmd79(databuff As Byte())
        ' Only logs the 485 address. The byte position depends on _isDeviceC1.
        If _isDeviceC1 Then '独立条码
            Console.WriteLine($"设置参数-485地址: {databuff(5)}")
        Else '双条码
            Console.WriteLine($"设置参数-485地址: {databuff(4)}")
        End If
    End Sub

#End Region

#Region "IP地址列表"
    ''' <summary>
    ''' The combo box is rebuilt from scratch each time. The first address is selected only if one
    ''' exists, so on a host with no IPv4 address the box stays empty with no selection.
    ''' </summary>
    Private Sub InitLocalIP()
        CboLocalIp.Items.Clear()
        CboLocalIp.Items.AddRange(GetLocalIp().ToArray())
        If CboLocalIp.Items.Count > 0 Then
            CboLocalIp.SelectedIndex = 0
        End If
    End Sub

    '获取环境IP列表
    Private Function GetLocalIp() As List(Of System.Net.IPAddress)
        Dim ipList As New List(Of System.Net.IPAddress)()
        ' Resolves the machine's own host name through DNS and keeps only the IPv4 (InterNetwork)
        ' results, in the order the resolver returns them.
        Dim hostEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName())
        Dim ipAddr As System.Net.IPAddress() = hostEntry.AddressList
        For Each ip In ipAddr
            If ip.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then '选择IPV4 AddressFamily.InterNetwork
                ipList.Add(ip)
            End If
        Next
        Return ipList
    End Function

#End Region

    ''' <summary>
    ''' Writes one log line per received frame: a label, a timestamp, the milliseconds since the
    ''' previous call, and a hex dump of the first length bytes. length must not exceed dataBuff's
    ''' size.
    ''' </summary>
    Private Sub ShowReceiveData(ByRef dataBuff As Byte(), length As Short)
        Dim text As String = String.Empty

        '计算数据接收时间间隔
        _nowTime = Now
        ' _lastTime is shared between calls, so the interval is measured between successive
        ' frames. The first call measures from whatever _lastTime held before.
        _timeInterbval = _nowTime - _lastTime
        _lastTime = _nowTime
        ' Math.Round defaults to rounding half to even, so 12.5 ms shows as 12. The value is
        ' padded to 6 characters to keep columns lined up, so 15.4 becomes "15" followed by four
        ' spaces.
        Dim span = $"{Math.Round(_timeInterbval.TotalMilliseconds, 0)}".PadRight(6)
        Dim currentTime = $"{Now:HH:mm:ss:fff}"

        For i As Integer = 0 To length - 1
            ' Each byte is written as two uppercase hex digits after a space, so 0x05 becomes "
            ' 05".
            text &= $" {Hex(dataBuff(i)).PadLeft(2, "0"c)}"
        Next

        ' The five appends must stay in this order because together they form one coloured line,
        ' and only the last one ends it with a line break.
        AppendTipText("UDP-RX:", Color.Blue)
        AppendTipText("(" + currentTime + "-", Color.Black)
        AppendTipText(span, Color.BlueViolet)
        AppendTipText("):", Color.Black)
        AppendTipText(text + vbCrLf, Color.Blue)
    End Sub

End Class
