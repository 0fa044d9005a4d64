' Decodes byte frames reported by radio-frequency room devices and by serial-port upgrade replies,
' turns them into readable status text, and pushes that text into the tip log, the shared device
' lists and two helper forms. RF frames come in two layouts, the 16 path and the 51 path, and both
' branch on byte 1 as a device-type code; the 51 path further splits voice reports on bytes 11 to
' 14. The device decoders hand their text to RefreshDevControlInfo, which rebuilds type and
' address through DealDevType and DealDevAddr, stores the text on the matching RCUModule._devList
' entry and refreshes the RF form row. Upgrade replies are dispatched on byte 1, read their fields
' one byte later when _isDeviceC1 is set, and record progress in RCUModule._upgradeDevList before
' the 485 update form redraws. The last region fills the local IP drop-down.
Partial Public Class FrmRCU
    Inherits System.Windows.Forms.Form

#Region "Dev"
    ''' <summary>
    ''' Maps a device model string to the same category labels that DealDevType produces from a type
    ''' byte, so a model name and a type code resolve to comparable text. Several model strings
    ''' share one label, and an unmatched name comes back as the unknown prefix with the original
    ''' name appended, e.g. "X" gives "未知X".
    ''' </summary>
    Private Function GetDevType(devName As String) As String
        Select Case devName
            Case "RF-CR-1808"
                devName = "插卡取电"
            Case "RF_K9S"
                devName = "开关面板"
            Case "RF-K9S-1608"
                devName = "开关面板"
            Case "RF_VC2006"
                devName = "无线语音"
            Case "RF_KP_WKA8T"
                devName = "无线温控"
            Case "RF_RL1705"
                devName = "微信锁"
            Case "RF_EC2012"
                devName = "电动窗帘"
            Case Else
                devName = $"未知{devName}"
        End Select
        Return devName
    End Function

    ''' <summary>
    ''' Translates the device-type byte (byte 1 of every RF frame) into a category label. The codes
    ''' are the same ones DealRFDev16ReportData and DealRFDev51ReportData branch on; any other code
    ''' yields the generic unknown label rather than failing.
    ''' </summary>
    Private Function DealDevType(data As Byte) As String
        Dim devType As String

        Select Case data
            Case &H5
                devType = "插卡取电"
            Case &H7
                devType = "开关面板"
            Case &H8
                devType = "无线语音"
            Case &H9
                devType = "无线温控"
            Case &HA
                devType = "微信锁"
            Case &HB
                devType = "电动窗帘"
            Case Else
                devType = "未知设备"
        End Select

        Return devType
    End Function

    ''' <summary>
    ''' Renders the address byte in decimal, e.g. &amp;H1A gives "26", which matches the ToString
    ''' form used for devAddr in DealRFDev16ReportData, so both build the same address text.
    ''' </summary>
    Private Function DealDevAddr(data As Byte) As String
        Return $"{data}"
    End Function

    ''' <summary>
    ''' Only the value 1 counts as online; 0 and every other byte fall to offline.
    ''' </summary>
    Private Function DealDevState(data As Byte) As String

        Dim devState As String

        Select Case data

            Case &H1
                devState = "在线"

            Case Else
                devState = "离线"

        End Select

        Return devState
    End Function
#End Region

#Region "射频16进制数据处理"

    ''' <summary>
    ''' 处理射频16进制数据
    ''' </summary>
    ''' <param name="databuff">数据</param>
    Private Function DealRFDev16ReportData(databuff() As Byte)
        ' Both values are read before the type check, so every frame, whatever its type, must be
        ' at least 8 bytes long; the address is the decimal text of byte 2.
        Dim devCommunicationPercent As Integer = databuff(7) '设备通讯成功率
        Dim devAddr As String = databuff(2).ToString
        ' Byte 1 is the device-type code (see DealDevType). For card power and curtains the
        ' detailed decoder runs first and the test check after, so one frame can produce both a
        ' status line and a test-result line.
        Select Case databuff(1)
            Case &H5
                Call DealInsertCardReport16(databuff)
                ' A value of 6 in byte 6 marks the frame as a communication-test result; the
                ' label, address and rate go to the RF form's test view and a blue line goes to
                ' the tip log. Other byte-6 values produce no test output.
                If databuff(6) = 6 Then

                    _addRFWifiForm.RefreshCommTest("插卡取电", devAddr, $"{devCommunicationPercent}")
                    AppendTipText($"插卡取电--通讯测试成功率：{devCommunicationPercent}% {vbCrLf}", Color.Blue)
                End If
            Case &HB
                Call DealElectricCurtainReport16(databuff)
                If databuff(6) = 6 Then
                    _addRFWifiForm.RefreshCommTest("电动窗帘", devAddr, $"{devCommunicationPercent}")
                    AppendTipText($"电动窗帘--通讯测试成功率：{devCommunicationPercent}% {vbCrLf}", Color.Blue)
                End If
            ' Switch panels, voice units, thermostats and locks have no detailed decoder on this
            ' path; only their test result is reported.
            Case &H7
                If databuff(6) = 6 Then

                    _addRFWifiForm.RefreshCommTest("开关面板", devAddr, $"{devCommunicationPercent}")
                    AppendTipText($"开关面板--通讯测试成功率：{devCommunicationPercent}% {vbCrLf}", Color.Blue)
                End If
            Case &H8
                If databuff(6) = 6 Then

                    _addRFWifiForm.RefreshCommTest("无线语音", devAddr, $"{devCommunicationPercent}")
                    AppendTipText($"无线语音--通讯测试成功率：{devCommunicationPercent}% {vbCrLf}", Color.Blue)
                End If
            Case &H9
                If databuff(6) = 6 Then

                    _addRFWifiForm.RefreshCommTest("无线温控", devAddr, $"{devCommunicationPercent}")
                    AppendTipText($"无线温控--通讯测试成功率：{devCommunicationPercent}% {vbCrLf}", Color.Blue)
                End If
            Case &HA
                If databuff(6) = 6 Then

                    _addRFWifiForm.RefreshCommTest("微信锁", devAddr, $"{devCommunicationPercent}")
                    AppendTipText($"微信锁--通讯测试成功率：{devCommunicationPercent}% {vbCrLf}", Color.Blue)
                End If
        End Select

        Return True
    End Function
#Region "插卡取电"

    ''' <summary>
    ''' Only when byte 6 is &amp;H19 is byte 7 shown as a hex sector address and byte 8 as the card
    ''' state (0 removed, 1 inserted). Otherwise cardState stays empty, yet a blank green line is
    ''' still appended and the device row is still refreshed with empty text.
    ''' </summary>
    Private Sub DealInsertCardReport16(databuff() As Byte)
        Dim cardState As String = String.Empty

        If databuff(6) = &H19 Then

            If databuff(8) = &H0 Then
                cardState = $"当前扇区地址为: {Hex(databuff(7))}, 插卡状态：卡拔出"
            ElseIf databuff(8) = &H1 Then
                cardState = $"当前扇区地址为: {Hex(databuff(7))}, 插卡状态：卡插入"
            End If
        End If

        AppendTipText($"{cardState} {vbCrLf}", Color.Green)

        Call RefreshDevControlInfo(databuff, cardState)

    End Sub

#End Region

#Region "电动窗帘"
    ''' <summary>
    ''' Acts only when byte 6 is &amp;H27, reading byte 20 as the curtain state (1 open, 2 stop, 0
    ''' close), so the frame needs at least 21 bytes. Any other byte-6 value leaves the log and the
    ''' device row untouched, and an unknown state byte logs and stores empty text.
    ''' </summary>
    Private Sub DealElectricCurtainReport16(databuff() As Byte)

        Dim curtainControlInfo As String = String.Empty
        If databuff(6) = &H27 Then
            If databuff(20) = 1 Then
                curtainControlInfo = "窗帘打开"
            ElseIf databuff(20) = 2 Then
                curtainControlInfo = "窗帘停止"
            ElseIf databuff(20) = 0 Then
                curtainControlInfo = "窗帘关闭"
            End If
            AppendTipText($"{curtainControlInfo} {vbCrLf}", Color.Green)

            Call RefreshDevControlInfo(databuff, curtainControlInfo)
        End If
    End Sub

#End Region

#End Region

#Region "射频51进制数据处理"

    ''' <summary>
    ''' 处理射频51进制数据
    ''' </summary>
    ''' <param name="databuff">数据</param>
    Private Function DealRFDev51ReportData(databuff() As Byte)
        ' Same type codes as the 16 path, but each type has its own decoder here; curtains (&HB)
        ' and unknown codes are ignored on this path. The result is True whatever the input.
        Select Case databuff(1)
            Case &H5
                Call DealInsertCardReport51(databuff)
            Case &H7
                Call DealSwitchReport51(databuff)
            Case &H8
                Call DealWirelessVoice51(databuff)
            Case &H9
                Call DealWirelessTempControlReport51(databuff)
            Case &HA
                Call DealWeChatLockReport51(databuff)
        End Select
        Return True
    End Function

#Region "插卡取电"
    ''' <summary>
    ''' The whole frame is handed to the RF form's ReplyData before decoding. Here the card state
    ''' sits in byte 7 (0 removed, 1 inserted), one byte earlier than in the 16 layout, and no
    ''' sector address is shown.
    ''' </summary>
    Private Sub DealInsertCardReport51(databuff() As Byte)
        _addRFWifiForm.ReplyData(databuff)
        Dim cardState As String = String.Empty

        If databuff(7) = &H0 Then
            cardState = "卡拔出"
        ElseIf databuff(7) = &H1 Then
            cardState = "卡插入"
        End If

        AppendTipText($"{cardState} {vbCrLf}", Color.Green)

        Call RefreshDevControlInfo(databuff, cardState)
    End Sub
#End Region

#Region "开关面板"
    ''' <summary>
    ''' Frames whose byte 4 is 1 are dropped before any text is built. Byte 7 is shown as the key
    ''' count and bytes 8 to 10 are decoded by KeyText.
    ''' </summary>
    Private Sub DealSwitchReport51(databuff() As Byte)
        Console.WriteLine($"排查开关数据：{Me.ByteToString(databuff)}")
        If databuff(4) = &H1 Then Return

        Dim keyNum As Byte = databuff(7)
        Dim keyStateByte As String = KeyText(databuff)
        Dim controlInfo = $"开关按键数: {databuff(7)} 键, {keyStateByte}"

        AppendTipText($"{controlInfo}{vbCrLf}", Color.Green)
        Call RefreshDevControlInfo(databuff, controlInfo)

    End Sub

    ''' <summary>
    ''' Each key has a 2-bit state: keys 1 to 4 fill byte 8 from the low bits up, keys 5 to 8 fill
    ''' byte 9 the same way, and keys 9 and 10 use the low four bits of byte 10. Only the
    ''' lowest-numbered key with a non-zero state is reported; e.g. byte 8 = 0 and byte 9 = &amp;H0C
    ''' give key5 = 0 and key6 = 3, so the text is the long-press label for key 6. When every state
    ''' is zero an empty string is returned.
    ''' </summary>
    Private Function KeyText(dataBuff() As Byte) As String
        Dim keys1To4Byte As Byte = dataBuff(8)
        Dim keys5To8Byte As Byte = dataBuff(9)
        Dim keys9To10Byte As Byte = dataBuff(10)
        Dim key1 As Byte = keys1To4Byte And &H3
        ' Shift binds tighter than And, so this is (byte >> 2) And 3, isolating bits 2 and 3; the
        ' other keys follow the same pattern with shifts of 4 and 6.
        Dim key2 As Byte = keys1To4Byte >> 2 And &H3
        Dim key3 As Byte = keys1To4Byte >> 4 And &H3
        Dim key4 As Byte = keys1To4Byte >> 6 And &H3
        Dim key5 As Byte = keys5To8Byte And &H3
        Dim key6 As Byte = keys5To8Byte >> 2 And &H3
        Dim key7 As Byte = keys5To8Byte >> 4 And &H3
        Dim key8 As Byte = keys5To8Byte >> 6 And &H3
        Dim key9 As Byte = keys9To10Byte And &H3
        Dim key10 As Byte = keys9To10Byte >> 2 And &H3

        Dim keyInfo As String = String.Empty

        If LigthTipInfo(key1) IsNot Nothing Then
            keyInfo = $"1号按键：{LigthTipInfo(key1)}"

        ElseIf LigthTipInfo(key2) IsNot Nothing Then
            keyInfo = $"2号按键：{LigthTipInfo(key2)}"

        ElseIf LigthTipInfo(key3) IsNot Nothing Then
            keyInfo = $"3号按键：{LigthTipInfo(key3)}"

        ElseIf LigthTipInfo(key4) IsNot Nothing Then
            keyInfo = $"4号按键：{LigthTipInfo(key4)}"

        ElseIf LigthTipInfo(key5) IsNot Nothing Then
            keyInfo = $"5号按键：{LigthTipInfo(key5)}"

        ElseIf LigthTipInfo(key6) IsNot Nothing Then
            keyInfo = $"6号按键：{LigthTipInfo(key6)}"

        ElseIf LigthTipInfo(key7) IsNot Nothing Then
            keyInfo = $"7号按键：{LigthTipInfo(key7)}"

        ElseIf LigthTipInfo(key8) IsNot Nothing Then
            keyInfo = $"8号按键：{LigthTipInfo(key8)}"

        ElseIf LigthTipInfo(key9) IsNot Nothing Then
            keyInfo = $"9号按键：{LigthTipInfo(key9)}"

        ElseIf LigthTipInfo(key10) IsNot Nothing Then
            keyInfo = $"10号按键：{LigthTipInfo(key10)}"

        End If

        Return keyInfo
    End Function

    ''' <summary>
    ''' Input is already masked to 0 to 3. The values 1, 2 and 3 map to the press, release and
    ''' long-press labels, while 0 returns Nothing, which KeyText treats as no activity on that key.
    ''' </summary>
    Private Function LigthTipInfo(data As Byte) As String
        Dim lightText As String = Nothing

        Select Case data
            Case &H1
                lightText = "点按"
            Case &H2
                lightText = "松开"
            Case &H3
                lightText = "长按"

        End Select
        Return lightText
    End Function
#End Region

#Region "无线温控"
    ''' <summary>
    ''' Frames with byte 4 equal to 1 are ignored. Bytes 7 and 8 pack six fields that are unpacked
    ''' below.
    ''' </summary>
    Private Sub DealWirelessTempControlReport51(databuff() As Byte)
        If databuff(4) = &H1 Then Return

        Dim roomTempByte As Byte
        Dim setTempByte As Byte

        ' If the frame is too short, the exception is only logged and both bytes stay 0, so
        ' decoding continues with zeros: room and set temperature 0, valve closed, automatic fan,
        ' empty mode, power off.
        Try
            roomTempByte = databuff(7)
            setTempByte = databuff(8)
        Catch ex As Exception
            Console.WriteLine($"温控异常：{ex.Message}")
        End Try

        '室内温度
        Dim roomTemp As Byte = roomTempByte And &H1F

        '比如18度： 开关低电平，设置温度18是10000,室内温度18是1000,室内温度先记为: 18 * 8 = 144 (10010000），然后和10000做位或运算，让11付给设置温度的3个bit位
        Dim setTempHigh As Byte = setTempByte And &H3
        ' Room temperature is the low 5 bits of byte 7. The set temperature is a 5-bit value split
        ' across both bytes: its top two bits are the low two bits of byte 8, shifted up by 3
        ' here, and its low three bits are the top three bits of byte 7. Worked example: byte 7 =
        ' &H52 gives room temperature &H52 And &H1F = 18 and low part &H52 >> 5 = 2; byte 8 = &H02
        ' gives high part 2 << 3 = 16; set temperature = 16 Or 2 = 18.
        setTempHigh = setTempHigh << 3

        Dim setTempLow As Byte = roomTempByte >> 5
        Dim setTemp As Byte = setTempHigh Or setTempLow

        'D4位
        Dim valveOpen As Byte = setTempByte >> 2 And &H1
        Dim valveText As String = String.Empty

        '风速
        Dim windSpeed As Byte = setTempByte >> 3 And &H3
        ' The valve flag is bit 2 of byte 8 and the fan speed is bits 3 and 4. With byte 8 = &H02
        ' both are 0, giving a closed valve and automatic speed.
        If valveOpen = 0 Then
            valveText = "关阀"
        ElseIf valveOpen = 1 Then
            valveText = "开阀"
        End If

        Dim windSpeedText As String = String.Empty

        If windSpeed = 0 Then
            windSpeedText = "自动"
        ElseIf windSpeed = 1 Then
            windSpeedText = "低速"
        ElseIf windSpeed = 2 Then
            windSpeedText = "中速"
        ElseIf windSpeed = 3 Then
            windSpeedText = "高速"
        End If

        '模式
        Dim workMode As Byte = setTempByte >> 5 And &H3
        Dim workModeText As String = String.Empty
        ' Mode is bits 5 and 6 of byte 8; value 0 has no label, so the mode field stays empty in
        ' the text.
        If workMode = 1 Then
            workModeText = "制冷"
        ElseIf workMode = 2 Then
            workModeText = "制热"
        ElseIf workMode = 3 Then
            workModeText = "送风"
        End If
        Console.WriteLine($"模式:{workMode}{workModeText}")

        '开关
        Dim switchState As Byte = setTempByte >> 7
        Dim swTxt As String = String.Empty
        ' Bit 7 of byte 8 alone is the power state, and a Byte shifted right by 7 can only be 0 or
        ' 1. E.g. byte 8 = &H92 (1001 0010) gives power on, mode 0, fan 2 (medium), valve 0 and a
        ' set-temperature high part of 16.
        If switchState = 0 Then
            swTxt = "关机"
        ElseIf switchState = 1 Then
            swTxt = "开机"
        End If
        Console.WriteLine($"开关:{switchState}{swTxt}")

        ' Fields that got no label appear as empty slots between the commas.
        Dim wkTempCtrlInfo = $"室内温度:{roomTemp}, 设置温度:{setTemp}, {valveText}, {windSpeedText}, {workModeText}, {swTxt}"

        AppendTipText($"{wkTempCtrlInfo}{vbCrLf}", Color.Green)

        Call RefreshDevControlInfo(databuff, wkTempCtrlInfo)

    End Sub
#End Region

#Region "微信锁"
    ''' <summary>
    ''' Byte 7 is the lock state (1 open, 2 closed) and bytes 8 and 9 hold a high-byte-first battery
    ''' value. E.g. byte 8 = &amp;H0C and byte 9 = &amp;H1C give 12 * 256 + 28 = 3100 mV. Any other
    ''' state byte leaves the text empty, so no battery value is shown.
    ''' </summary>
    Private Sub DealWeChatLockReport51(databuff() As Byte)
        Dim powerHeight As Byte = databuff(8)
        Dim powerLow As Byte = databuff(9)
        Dim batteryLevel As Short = powerHeight * 256 + powerLow

        Dim weChatLockStateTxt As String = String.Empty
        If databuff(7) = 1 Then
            weChatLockStateTxt = $"锁状态:开锁, 电池电量：{batteryLevel} mV"
        ElseIf databuff(7) = 2 Then
            weChatLockStateTxt = $"锁状态:关锁, 电池电量：{batteryLevel} mV"
        End If

        AppendTipText($"{weChatLockStateTxt} {vbCrLf}", Color.Green)

        Call RefreshDevControlInfo(databuff, weChatLockStateTxt)

    End Sub
#End Region

#Region "无线语音"
    ''' <summary>
    ''' Byte 11 selects the voice category, byte 12 usually the target item and byte 13 the action.
    ''' Categories 2, 3, 6, &amp;H11, &amp;H13, &amp;H14 and unlisted values produce no log line and
    ''' no device-row refresh.
    ''' </summary>
    Private Sub DealWirelessVoice51(databuff() As Byte)


        Select Case databuff(11)

            Case &H0 '场景

                Call WirelessVoiceScenario(databuff)
                Return
            Case &H1 '继电器
                Call WirelessVoiceRelay(databuff)
                Return
            Case &H2 '多媒体

            Case &H3

            Case &H4 '智能服务
                Call WirelessVoiceService(databuff)
                Return
            Case &H5 '窗帘
                Call WirelessVoiceCurtainScreen(databuff)
                Return
            Case &H6

            Case &H7 '空调
                Call WirelessVoiceAirControl(databuff)
                Return
            Case &H10 '智能调光
                Call WirelessVoiceDimmer(databuff)
                Return
            Case &H15 '背景音乐
                Call WirelessVoiceBackgroundMusic(databuff)
                Return
            Case &HF '中继器
                Call WirelessVoiceRelayTV(databuff)
                Return
            Case &H12 '灯带
                Call WirelessVoiceLampWith(databuff)
                Return
            Case &H11

            Case &H13

            Case &H14

        End Select

    End Sub

#Region "场景"
    ''' <summary>
    ''' Byte 12 picks the scene. Only the all-lights item (&amp;HE) looks at byte 13 (1 on, 2 off),
    ''' and the named modes ignore it. An all-lights frame with another byte-13 value logs empty
    ''' text, while an unknown scene logs the unrecognised-word label.
    ''' </summary>
    Private Sub WirelessVoiceScenario(databuff() As Byte)
        Dim voicePrintInfo As String = String.Empty

        Select Case databuff(12)
            Case &HE
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开所有灯"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭所有灯"
                End If
            Case &HC
                voicePrintInfo = "明亮模式"
            Case &H2
                voicePrintInfo = "睡眠模式"
            Case &HA
                voicePrintInfo = "温馨模式"
            Case &H1
                voicePrintInfo = "会客模式"
            Case &H9
                voicePrintInfo = "观影模式"
            Case &H4
                voicePrintInfo = "休闲模式"
            Case &H6
                voicePrintInfo = "阅读模式"
            Case &H15
                voicePrintInfo = "电视模式"
            Case &HF
                voicePrintInfo = "柔和模式"
            Case &H8
                voicePrintInfo = "浪漫模式"
            Case Else
                voicePrintInfo = "未识别唤醒词"
        End Select

        AppendTipText($"{voicePrintInfo} {vbCrLf}", Color.Green)

        Call RefreshDevControlInfo(databuff, voicePrintInfo)
    End Sub
#End Region

#Region "继电器"
    ''' <summary>
    ''' Byte 12 is the fixture number (written in decimal here, unlike the hex cases elsewhere) and
    ''' byte 13 the action, 1 for on and 2 for off. Any other action on a known fixture leaves empty
    ''' text, and an unknown fixture number gives the unrecognised label.
    ''' </summary>
    Private Sub WirelessVoiceRelay(databuff() As Byte)
        Dim voicePrintInfo As String = String.Empty

        Select Case databuff(12)
            Case 20
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开淋浴灯"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭淋浴灯"
                End If
            Case 1
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开卫生间灯"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭卫生间灯"
                End If
            Case 2
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开浴室灯"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭浴室灯"
                End If
            Case 3
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开镜前灯"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭镜前灯"
                End If
            Case 4
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开排风扇"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭排风扇"
                End If
            Case 5
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开廊灯"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭廊灯"
                End If
            Case 6
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开吧台灯"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭吧台灯"
                End If
            Case 15
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开筒灯"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭筒灯"
                End If
            Case 24
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开阅读灯"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭阅读灯"
                End If
            Case 8
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开左阅读"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭左阅读"
                End If
            Case 9
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开右阅读"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭右阅读"
                End If
            Case 25
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开壁灯"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭壁灯"
                End If
            Case 27
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开房灯"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭房灯"
                End If
            Case 18
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开背景灯"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭背景灯"
                End If
            Case 19
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开夜灯"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭夜灯"
                End If
            Case 22
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开阳台灯"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭阳台灯"
                End If
            Case 10
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开书桌灯"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭书桌灯"
                End If
            Case Else
                voicePrintInfo = "未识别唤醒词"
        End Select

        AppendTipText($"{voicePrintInfo} {vbCrLf}", Color.Green)

        Call RefreshDevControlInfo(databuff, voicePrintInfo)
    End Sub
#End Region

#Region "智能服务"
    ''' <summary>
    ''' Items 1 and 2 are toggles that use byte 13, and every other listed item is a one-shot
    ''' request that ignores byte 13. The case list mixes hex and decimal literals, so &amp;H15 and
    ''' &amp;H16 are 21 and 22, not 15 and 16.
    ''' </summary>
    Private Sub WirelessVoiceService(databuff() As Byte)
        Dim voicePrintInfo As String = String.Empty

        Select Case databuff(12)
            Case 1
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开清理"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭清理"
                End If
            Case 2
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开勿扰"
                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭勿扰"
                End If
            Case 4
                voicePrintInfo = "我要退房"
            Case &H15
                voicePrintInfo = "送牙刷"
            Case &H16
                voicePrintInfo = "送瓶水"
            Case 6
                voicePrintInfo = "送双拖鞋"
            Case 7
                voicePrintInfo = "我需要护发素"
            Case 8
                voicePrintInfo = "我需要洗发水"
            Case 9
                voicePrintInfo = "我需要沐浴露"
            Case &HB
                voicePrintInfo = "送一块香皂"
            Case &HC
                voicePrintInfo = "我需要浴帽"
            Case &HD
                voicePrintInfo = "送一把梳子"
            Case &HF
                voicePrintInfo = "我需要吹风机"
            Case &H12
                voicePrintInfo = "送一支笔"
            Case &H13
                voicePrintInfo = "送一套充电器数据线"
            Case &H14
                voicePrintInfo = "呼叫服务员"
            Case Else
                voicePrintInfo = "未识别唤醒词"
        End Select

        AppendTipText($"{voicePrintInfo} {vbCrLf}", Color.Green)

        Call RefreshDevControlInfo(databuff, voicePrintInfo)
    End Sub

#End Region

#Region "窗帘、窗纱、卷帘"

    ''' <summary>
    ''' Byte 12 selects curtain (1), sheer (2) or roller blind (7). Byte 13 adds a stop action, 6,
    ''' to the usual 1 open and 2 close.
    ''' </summary>
    Private Sub WirelessVoiceCurtainScreen(databuff() As Byte)
        Dim voicePrintInfo As String = String.Empty
        Select Case databuff(12)
            Case 1 '窗帘
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开窗帘"

                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭窗帘"

                ElseIf databuff(13) = 6 Then
                    voicePrintInfo = "窗帘停"

                End If
            Case 2 '窗纱
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开窗纱"

                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭窗纱"

                ElseIf databuff(13) = 6 Then
                    voicePrintInfo = "窗纱停"

                End If
            Case 7 '卷帘
                If databuff(13) = 1 Then
                    voicePrintInfo = "打开卷帘"

                ElseIf databuff(13) = 2 Then
                    voicePrintInfo = "关闭卷帘"

                ElseIf databuff(13) = 6 Then
                    voicePrintInfo = "卷帘停"

                End If
            Case Else
                voicePrintInfo = "未识别唤醒词"
        End Select

        AppendTipText($"{voicePrintInfo} {vbCrLf}", Color.Green)
        Call RefreshDevControlInfo(databuff, voicePrintInfo)
    End Sub

#End Region

#Region "空调"
    ''' <summary>
    ''' Byte 13 carries the command. A 0 means the detailed code is in byte 14, handled by
    ''' WirelessVoiceAirControl0x00, after which this method returns without logging a second time.
    ''' Values 16 to 30 are target temperatures named by the number itself, e.g. 20 gives the
    ''' twenty-degree label; 33 and 15 step the temperature, 34 and 14 the fan.
    ''' </summary>
    Private Sub WirelessVoiceAirControl(databuff() As Byte)
        Dim voiceAirText As String = String.Empty
        Select Case databuff(13)
            Case &H0
                Call WirelessVoiceAirControl0x00(databuff)
                Return
            Case 33
                voiceAirText = "温度调高"
            Case 15
                voiceAirText = "温度调低"
            Case 16
                voiceAirText = "十六度"
            Case 17
                voiceAirText = "十七度"
            Case 18
                voiceAirText = "十八度"
            Case 19
                voiceAirText = "十九度"
            Case 20
                voiceAirText = "二十度"
            Case 21
                voiceAirText = "二十一度"
            Case 22
                voiceAirText = "二十二度"
            Case 23
                voiceAirText = "二十三度"
            Case 24
                voiceAirText = "二十四度"
            Case 25
                voiceAirText = "二十五度"
            Case 26
                voiceAirText = "二十六度"
            Case 27
                voiceAirText = "二十七度"
            Case 28
                voiceAirText = "二十八度"
            Case 29
                voiceAirText = "二十九度"
            Case 30
                voiceAirText = "三十度"
            Case 34
                voiceAirText = "风速调大"
            Case 14
                voiceAirText = "风速调小"
            Case Else
                voiceAirText = "未识别唤醒词"
        End Select

        AppendTipText($"{voiceAirText} {vbCrLf}", Color.Green)
        Call RefreshDevControlInfo(databuff, voiceAirText)
    End Sub

    ''' <summary>
    ''' Byte 14 is matched as exact values: &amp;H40 and &amp;H80 for power, &amp;H04, &amp;H08,
    ''' &amp;H0C and &amp;H00 for fan speed, and &amp;H10, &amp;H20 and &amp;H30 for mode. A
    ''' combined byte such as &amp;H44 matches none and logs empty text.
    ''' </summary>
    Private Sub WirelessVoiceAirControl0x00(databuff() As Byte)
        Dim voiceAirText As String = String.Empty

        Select Case databuff(14)
            Case &H40
                voiceAirText = "打开空调"
            Case &H80
                voiceAirText = "关闭空调"
            Case &H4
                voiceAirText = "低风速"
            Case &H8
                voiceAirText = "中风速"
            Case &HC
                voiceAirText = "高风速"
            Case &H0
                voiceAirText = "自动风速"
            Case &H10
                voiceAirText = "制冷模式"
            Case &H20
                voiceAirText = "制热模式"
            Case &H30
                voiceAirText = "送风模式"
        End Select

        AppendTipText($"{voiceAirText} {vbCrLf}", Color.Green)
        Call RefreshDevControlInfo(databuff, voiceAirText)
    End Sub
#End Region

#Region "背景音乐"
    ''' <summary>
    ''' With byte 13 = 0, only byte 14 = 2 is recognised; with byte 13 = 1, byte 14 selects a
    ''' playback command, matched as exact values. Unmatched combinations log empty text, and only
    ''' byte-13 values other than 0 and 1 give the unrecognised label.
    ''' </summary>
    Private Sub WirelessVoiceBackgroundMusic(databuff() As Byte)
        Dim workMode As String = String.Empty

        Select Case databuff(13)
            Case 0
                If databuff(14) = 2 Then
                    workMode = "关闭背景音乐"
                End If
            Case 1
                Select Case databuff(14)
                    Case &H1
                        workMode = "打开背景音乐"
                    Case &H2
                        workMode = "音乐暂停"
                    Case &H3
                        workMode = "上一首"
                    Case &H4
                        workMode = "下一首"
                    Case &H5
                        workMode = "音量调大"
                    Case &HA0
                        workMode = "音量最大"
                    Case &H6
                        workMode = "音量调小"
                    Case &H10
                        workMode = "音量最小"
                End Select
            Case Else
                workMode = "未识别唤醒词"
        End Select

        AppendTipText($"{workMode} {vbCrLf}", Color.Green)

        Call RefreshDevControlInfo(databuff, workMode)
    End Sub
#End Region

#Region "智能调光"
    ''' <summary>
    ''' Byte 12 &amp;H1F addresses the general lighting and &amp;H18 the reading light. For both,
    ''' &amp;HA in byte 13 brightens and &amp;HB dims, and only &amp;H1F also accepts 1 and 2 for
    ''' brightest and dimmest.
    ''' </summary>
    Private Sub WirelessVoiceDimmer(databuff() As Byte)
        Dim voiceDimmerText As String = String.Empty
        Select Case databuff(12)
            Case &H1F
                Select Case databuff(13)
                    Case &HA
                        voiceDimmerText = "灯光调亮"
                    Case &H1
                        voiceDimmerText = "灯光最亮"
                    Case &HB
                        voiceDimmerText = "灯光调暗"
                    Case &H2
                        voiceDimmerText = "灯光最暗"
                End Select
            Case &H18
                If databuff(13) = &HB Then
                    voiceDimmerText = "阅读灯调暗"
                ElseIf databuff(13) = &HA Then
                    voiceDimmerText = "阅读灯调亮"
                End If
            Case Else
                voiceDimmerText = "未识别唤醒词"
        End Select

        AppendTipText($"{voiceDimmerText} {vbCrLf}", Color.Green)

        Call RefreshDevControlInfo(databuff, voiceDimmerText)
    End Sub
#End Region

#Region "继电器,电视中继器"
    ''' <summary>
    ''' Byte 12 is not examined; only byte 13 matters, 1 for on and 2 for off, and any other value
    ''' logs and stores empty text.
    ''' </summary>
    Private Sub WirelessVoiceRelayTV(databuff() As Byte)
        Dim tvText As String = String.Empty

        If databuff(13) = 1 Then
            tvText = "打开电视"
        ElseIf databuff(13) = 2 Then
            tvText = "关闭电视"
        End If

        AppendTipText($"{tvText} {vbCrLf}", Color.Green)

        Call RefreshDevControlInfo(databuff, tvText)
    End Sub
#End Region

#Region "灯带"
    ''' <summary>
    ''' Byte 12 is 4 for the strip and 10 for the bathroom strip, with byte 13 as 1 on and 2 off.
    ''' </summary>
    Private Sub WirelessVoiceLampWith(databuff() As Byte)
        Dim lampWithText As String = String.Empty

        Select Case databuff(12)
            Case 4
                If databuff(13) = 1 Then
                    lampWithText = "打开灯带"
                ElseIf databuff(13) = 2 Then
                    lampWithText = "关闭灯带"
                End If
            Case 10
                If databuff(13) = 1 Then
                    lampWithText = "打开卫生间灯带"
                ElseIf databuff(13) = 2 Then
                    lampWithText = "关闭卫生间灯带"
                End If
            Case Else
                lampWithText = "未识别唤醒词"
        End Select

        AppendTipText($"{lampWithText} {vbCrLf}", Color.Green)
        Call RefreshDevControlInfo(databuff, lampWithText)
    End Sub
#End Region

#End Region

#Region "刷新射频页数据"
    ''' <summary>
    ''' Rebuilds the type label and decimal address from bytes 1 and 2, as the decoders see them,
    ''' and asks DeviceListInfo.GetDevName for the dictionary key. The text is stored only when
    ''' RCUModule._devList already holds that name, but the RF form row is refreshed in both cases.
    ''' </summary>
    Private Sub RefreshDevControlInfo(databuff() As Byte, Controltxt As String)
        Dim devType As String = DealDevType(databuff(1))
        Dim devAddr As String = DealDevAddr(databuff(2))
        Dim devName As String = DeviceListInfo.GetDevName(devType, devAddr)

        If RCUModule._devList.ContainsKey(devName) Then

            RCUModule._devList(devName).DevControlInfo = Controltxt
        End If

        _addRFWifiForm.RefreshDevListControl(devType, devAddr)

    End Sub

#End Region

#End Region

#Region "串口升级"
    ''' <summary>
    ''' Byte 1 is the command code of an upgrade reply. Codes outside the listed set are ignored,
    ''' and &amp;H71, &amp;H74 to &amp;H76, &amp;H90 and &amp;H91 pass the check but lead to no
    ''' action.
    ''' </summary>
    Private Sub AnalySerialPortUpgrade(databuff() As Byte)

        If databuff(1) = &H11 OrElse databuff(1) = &H12 OrElse databuff(1) = &H70 OrElse databuff(1) = &H71 OrElse
            databuff(1) = &H72 OrElse databuff(1) = &H73 OrElse databuff(1) = &H74 OrElse databuff(1) = &H75 OrElse
            databuff(1) = &H76 OrElse databuff(1) = &H77 OrElse databuff(1) = &H78 OrElse databuff(1) = &H79 OrElse
            databuff(1) = &H90 OrElse databuff(1) = &H91 Then

            Select Case databuff(1)
                Case &H11
                    Call DealSerialPortCmd11(databuff)
                Case &H12
                    Call DealSerialPortCmd12(databuff)
                Case &H70
                    Call DealSerialPortCmd70(databuff)
                Case &H71

                Case &H72
                    Call DealSerialPortCmd72(databuff)
                Case &H73
                    Call DealSerialPortCmd73(databuff)
                Case &H74

                Case &H75

                Case &H76

                Case &H77
                    Call DealSerialPortCmd77(databuff)
                Case &H78
                    Call DealSerialPortCmd78(databuff)
                Case &H79
                    Call DealSerialPortCmd79(databuff)
                Case &H90

                Case &H91

            End Select
        End If

    End Sub

    ''' <summary>
    ''' Handles the reply announcing a device in its App partition. When _isDeviceC1 is set the
    ''' reply has one extra leading byte, so the address moves from byte 4 to 5 and the name from
    ''' byte 9 to 10. The frame must reach the end of the 15-byte name copy (at least 24 or 25
    ''' bytes) or Array.Copy throws.
    ''' </summary>
    Private Sub DealSerialPortCmd11(databuff() As Byte)
        Dim partitionName As String
        Dim devName As String
        Dim devAddr As Byte

        ' 16 bytes are allocated but only 15 are copied, so the last byte is always zero;
        ' UTF8.GetString keeps zero bytes as characters, so the decoded name ends with at least
        ' one U+0000.
        Dim nameBuff As Byte() = New Byte(15) {}

        If _isDeviceC1 Then
            devAddr = databuff(5)

            Array.Copy(databuff, 10, nameBuff, 0, nameBuff.Length - 1)
        Else
            devAddr = databuff(4)

            Array.Copy(databuff, 9, nameBuff, 0, nameBuff.Length - 1)
        End If
        '清除所有节点测试状态
        For Each updateDev As UpdateDeviceInfo In RCUModule._upgradeDevList.Values

            ' Runs for every entry before this device is added or updated, so the reset also
            ' covers the device being announced.
            Call updateDev.UpgradeResult()
        Next

        partitionName = "App"

        devName = System.Text.Encoding.UTF8.GetString(nameBuff)

        Console.WriteLine($"缓存区-App： 设备名称：{devName}, 设备地址：{devAddr}, 设备分区：{partitionName}")

        ' The dictionary key is the decimal address text. An existing entry only has its status
        ' text reset; partition and name are not passed again, so the entry keeps what it was
        ' created with.
        If RCUModule._upgradeDevList.ContainsKey(CStr(devAddr)) Then

            RCUModule._upgradeDevList(CStr(devAddr)).DevResult = "准备升级..."
        Else

            RCUModule._upgradeDevList.Add(CStr(devAddr), New UpdateDeviceInfo(CStr(devAddr), partitionName, devName))
        End If

        ' Redraws the upgrade list on the 485 update form after the dictionary change.
        _add485UpdateForm.SearchPartition()

    End Sub

    ''' <summary>
    ''' Same layout and handling as DealSerialPortCmd11, differing only in recording the Boot
    ''' partition, so a change to the frame layout has to be made in both.
    ''' </summary>
    Private Sub DealSerialPortCmd73(databuff() As Byte)
        Dim partitionName As String
        Dim devName As String
        Dim devAddr As Byte

        Dim nameBuff As Byte() = New Byte(15) {}

        If _isDeviceC1 Then
            devAddr = databuff(5)

            Array.Copy(databuff, 10, nameBuff, 0, nameBuff.Length - 1)
        Else
            devAddr = databuff(4)
            Array.Copy(databuff, 9, nameBuff, 0, nameBuff.Length - 1)
        End If
        '清除所有节点测试状态
        For Each updateDev As UpdateDeviceInfo In RCUModule._upgradeDevList.Values

            Call updateDev.UpgradeResult()
        Next

        partitionName = "Boot"

        devName = System.Text.Encoding.UTF8.GetString(nameBuff)

        Console.WriteLine($"缓存区-Boot： 设备名称：{devName}, 设备地址：{devAddr}, 设备分区：{partitionName}")

        If RCUModule._upgradeDevList.ContainsKey(CStr(devAddr)) Then

            RCUModule._upgradeDevList(CStr(devAddr)).DevResult = "准备升级..."
        Else

            RCUModule._upgradeDevList.Add(CStr(devAddr), New UpdateDeviceInfo(CStr(devAddr), partitionName, devName))
        End If

        _add485UpdateForm.SearchPartition()
    End Sub

    ''' <summary>
    ''' The jump-to-App, flash-write and erase replies (&amp;H12, &amp;H70, &amp;H72) are only
    ''' logged to the console with the address and leave the upgrade list unchanged.
    ''' </summary>
    Private Sub DealSerialPortCmd12(databuff() As Byte)
        If _isDeviceC1 Then
            Console.WriteLine($"跳转_App区-485地址: {databuff(5)}")
        Else
            Console.WriteLine($"跳转_App区-485地址: {databuff(4)}")
        End If
    End Sub

    Private Sub DealSerialPortCmd70(databuff() As Byte)
        If _isDeviceC1 Then
            Console.WriteLine($"写入Flash数据-485地址: {databuff(5)}")
        Else
            Console.WriteLine($"写入Flash数据-485地址: {databuff(4)}")
        End If

    End Sub

    Private Sub DealSerialPortCmd72(databuff() As Byte)
        If _isDeviceC1 Then
            Console.WriteLine($"擦除Flash-485地址: {databuff(5)}")
        Else
            Console.WriteLine($"擦除Flash-485地址: {databuff(4)}")
        End If
    End Sub

    ''' <summary>
    ''' The verify result is taken from byte 10 or 9 depending on _isDeviceC1, paired with the
    ''' address from byte 5 or 4.
    ''' </summary>
    Private Sub DealSerialPortCmd77(databuff() As Byte)

        If _isDeviceC1 Then
            Console.WriteLine($"校验Flash-485地址: {databuff(5)}")
            Call GetFlashCheckResult(databuff(5), databuff(10))
        Else
            Console.WriteLine($"校验Flash-485地址: {databuff(4)}")
            Call GetFlashCheckResult(databuff(4), databuff(9))
        End If

    End Sub

    ''' <summary>
    ''' The result byte follows the header like the name of the 11/73 replies. Only 1 and 0 are
    ''' reported; any other value prints nothing.
    ''' </summary>
    Private Sub GetFlashCheckResult(devAddr As Byte, result As Byte)

        ' Both outcomes are also written to the device's row through SetUpgradeResult.
        If result = 1 Then
            Console.WriteLine("校验Flash成功!")
            SetUpgradeResult(devAddr, "校验Flash成功")
        ElseIf result = 0 Then
            Console.WriteLine("校验Flash失败!")
            SetUpgradeResult(devAddr, "校验Flash失败")
        End If
    End Sub

    ''' <summary>
    ''' Writes a step's result into the row of a listed device and shows the list again.
    ''' </summary>
    Private Sub SetUpgradeResult(devAddr As Byte, result As String)
        ' An address not in the list is ignored entirely, including the redraw.
        If RCUModule._upgradeDevList.ContainsKey(CStr(devAddr)) Then
            RCUModule._upgradeDevList(CStr(devAddr)).DevResult = result
            _add485UpdateForm.SearchPartition()
        End If
    End Sub

    ''' <summary>
    ''' The Boot-jump and parameter-set replies (&amp;H78, &amp;H79) go through SetUpgradeResult, so
    ''' they change a row only for devices already in RCUModule._upgradeDevList.
    ''' </summary>
    Private Sub DealSerialPortCmd78(databuff() As Byte)
        If _isDeviceC1 Then
            Console.WriteLine($"跳转_Boot区-485地址: {databuff(5)}")
            SetUpgradeResult(databuff(5), "已跳转Boot区")
        Else
            Console.WriteLine($"跳转_Boot区-485地址: {databuff(4)}")
            SetUpgradeResult(databuff(4), "已跳转Boot区")
        End If
    End Sub

    Private Sub DealSerialPortCmd79(databuff() As Byte)
        If _isDeviceC1 Then
            Console.WriteLine($"设置参数-485地址: {databuff(5)}")
            SetUpgradeResult(databuff(5), "已设置参数")
        Else
            Console.WriteLine($"设置参数-485地址: {databuff(4)}")
            SetUpgradeResult(databuff(4), "已设置参数")
        End If
    End Sub

#End Region

#Region "初始化本地IP地址"
    ''' <summary>
    ''' Rebuilds the local IP drop-down from GetLocalIp on each call. The first address is selected
    ''' when any exist; an empty result leaves the list empty with nothing selected.
    ''' </summary>
    Private Sub InitLocalIP()
        CboLocalIp.Items.Clear()
        CboLocalIp.Items.AddRange(GetLocalIp().ToArray)
        If CboLocalIp.Items.Count > 0 Then CboLocalIp.SelectedIndex = 0
    End Sub
#End Region


End Class
