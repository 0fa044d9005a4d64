' Drives an infrared remote-control page hosted inside FrmRCU: it builds infrared command packets,
' wraps them with FillPacket and sends them through FrmRCU.SendData over the RS485 pass-through.
' Replies reach this form only through shared flags and buffers (IsFVer and Fw_Ver,
' _isInfraredreply, _isPrepare, ExportAnswer), and the senders poll those flags until the
' _timeouts limit runs out. Burning has a fixed order: a firmware query, a check against the
' minimum version, an A6 enquiry, and then A7 blocks sent on a worker thread with retries. Export
' sends A4 requests one by one and saves the result as a .dat file that can be imported and burned
' again.
Imports System.Windows.Forms.VisualStyles

Partial Public Class FrmInfraredFunction
    Inherits System.Windows.Forms.Form
    Implements IModuleForm

    Friend WithEvents BtnTVBelow As Button
    Friend WithEvents BtnTVHomePage As Button
    Friend WithEvents BtnTVLeft As Button
    Friend WithEvents BtnTVMenu As Button
    Friend WithEvents BtnTVRight As Button
    Friend WithEvents BtnTVVolumeAdd As Button
    Friend WithEvents BtnTVBurn As Button
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TboxBrand As TextBox
    Friend WithEvents TboxType As TextBox
    Friend WithEvents BtnRefresh As Button
    Friend WithEvents GrdSqlData As FlexCell.Grid
    Friend WithEvents BtnSelectFile As Button
    Friend WithEvents TboxModel As TextBox
    Friend WithEvents TboPacketName As TextBox
    Friend WithEvents TboxVersion As TextBox
    Friend WithEvents TboRemark As TextBox
    Friend WithEvents BtnEntry As Button
    Friend WithEvents Label77 As Label
    Friend WithEvents Label78 As Label
    Friend WithEvents Label79 As Label
    Friend WithEvents Label83 As Label
    Friend WithEvents Label84 As Label
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents CmsDataTable As ContextMenuStrip
    Friend WithEvents 刷新列表ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 删除记录ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents LblAuto As Label
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label

	Private Sub FrmInfraredFunction_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		' Setting the parent to Nothing takes this tab page out of its tab control, so users never
		' see it.
		TabPage2.Parent = Nothing
		TextBox2.Visible = False
		TextBox3.Visible = False
		Label2.Visible = False
		Label1.Visible = False
		' The air panel starts in its "off" look before the SQL table is set up.
		InfraredAirFormInit()
		InitSQLDataTable()

	End Sub

	''' <summary>
	''' The header must be 55 55 EE, and byte 5 is the command code. Only A3 (version reply) is
	''' handled. Any other command with a valid header returns False, while a buffer whose header
	''' does not match falls through and returns True.
	''' </summary>
	Private Function AnalyInfraredProcessingData(ByVal databuff As Byte()) As Boolean
		If (databuff(0) = &H55) Then '55
			If (databuff(1) = &H55) Then
				If (databuff(2) = &HEE) Then
					Select Case (databuff(5)) 'ctrl 包头确认相应事件
						Case &HA3 '询问版本时进
							DealInfraredSearchDatabuff(databuff)
							Return True
						Case Else
							Return False
					End Select
				End If
			End If
		End If

		Return True
	End Function

	''' <summary>
	''' Byte 8 becomes Fw_Ver only while a version query is pending. Clearing IsFVer is the signal
	''' that WaitFirmwareVersion polls for.
	''' </summary>
	Private Function DealInfraredSearchDatabuff(ByVal databuff As Byte()) As Boolean
		If (IsFVer) Then
			Fw_Ver = databuff(8)
			IsFVer = False
		End If
		Return True
	End Function

#Region "IModuleForm implementation"

	''' <summary>
	''' 显示并设置位置
	''' </summary>
	Public Sub ShowForm(parentControl As Control) Implements IModuleForm.ShowForm
		' Removing the border and TopLevel lets the form sit as a child control that fills
		' parentControl.
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.TopLevel = False
		Me.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Parent = parentControl
		Me.Show()
	End Sub

	Public Sub SendData(sendPacket As Byte()) Implements IModuleForm.SendData
		' Burn and export code calls this from the worker thread, so the send is marshalled onto
		' the UI thread before it reaches FrmRCU.SendData.
		If Me.InvokeRequired Then
			Me.Invoke(New Action(Sub() FrmRCU.SendData(sendPacket)))
		Else
			FrmRCU.SendData(sendPacket)
		End If

	End Sub

#End Region

	''' <summary>
	''' Sets the powered-off look: gold temperature, the switch offering "on", every mode and speed
	''' label grey, and the four action buttons disabled. It does not reset _airVelocity or
	''' _airModel.
	''' </summary>
	Private Sub InfraredAirFormInit()
		LblDegreeValue.ForeColor = Color.Gold
		LblDegree.ForeColor = Color.Gold

		BtnAirSwitch.ForeColor = Color.Green
		BtnAirSwitch.Text = "开"

		LblAirHigh.ForeColor = Color.DimGray
		LblAirCentre.ForeColor = Color.DimGray
		LblAirLow.ForeColor = Color.DimGray
		LblAuto.Visible = False

		LblAirCold.ForeColor = Color.DimGray
		LblAirHot.ForeColor = Color.DimGray
		LblAirSupply.ForeColor = Color.DimGray

		BtnAirAdd.ForeColor = Color.Gray
		BtnAirMinus.ForeColor = Color.Gray
		BtnAirVelocity.ForeColor = Color.Gray
		BtnAirModel.ForeColor = Color.Gray
		BtnAirAdd.Enabled = False
		BtnAirMinus.Enabled = False
		BtnAirVelocity.Enabled = False
		BtnAirModel.Enabled = False


	End Sub

	''' <summary>
	''' Content 1 asks the air-conditioner unit to identify itself with an A3 search packet.
	''' </summary>
	Private Sub BtnInfraredSearch_Click(sender As Object, e As EventArgs) Handles BtnInfraredSearch.Click
		_InfraredReceProcessing = True

		Dim iContent As Byte = CType(&H1, Byte)
		' The hex string "&H.." converts back to the same number, so address 31 becomes "&H1F" and
		' then 31. Values above 255 do not fit in a Byte.
		Dim byAddr As Byte = CType(String.Format("&H{0}", Hex(NudAirAddress.Value)), Byte)   'Byte 255
		Dim searchByte As Byte() = FillInfraredSearchPacket(iContent, byAddr)

		'send to port
		_port485 = CByte(String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value)))
		_timeouts = CByte(String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value)))

		searchByte = FillPacket(searchByte)
		SendData(searchByte)
	End Sub

	Private Sub BtnAirFirmwareSearch_Click(sender As Object, e As EventArgs) Handles BtnAirFirmwareSearch.Click
		_InfraredReceProcessing = True

		' Content 0 turns the A3 packet into a firmware-version query.
		Dim iContent As Byte = CType(&H0, Byte)
		Dim byAddr As Byte = CType(String.Format("&H{0}", Hex(NudAirAddress.Value)), Byte)
		Dim searchByte As Byte() = FillInfraredSearchPacket(iContent, byAddr)

		'send to port
		_port485 = CByte(String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value)))
		_timeouts = CByte(String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value)))

		searchByte = FillPacket(searchByte)
		SendData(searchByte)
	End Sub

	Private Sub BtnAKeyToRead_Click(sender As Object, e As EventArgs) Handles BtnAKeyToRead.Click
		_InfraredReceProcessing = True

		Dim content As Byte = CType(&H1, Byte)
		Dim byAddr As Byte = CType(String.Format("&H{0}", Hex(NudAirAddress.Value)), Byte)
		Dim ReadByte As Byte()


		'send to port
		_port485 = CByte(String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value)))
		_timeouts = CByte(String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value)))

		' The same button both starts and stops the export. A second click clears _isRead, and the
		' running loop sees that on its next pass.
		If (Not _isRead) Then   '控件上显示开始导出
			_isRead = True
			BtnAKeyToRead.Text = "停止导出"
			BtnAirBurn.Text = "开始烧录"

			' The export sends packets 1 to 19 at most and stops after the last one the device holds;
			' the progress bar shows i out of 19.
			Dim exported As New List(Of Byte)
			Dim last As Boolean
			' For example, if the device reports 4 packets, the loop stops after i = 4 with last
			' True and saves 4 packets of data.
			For i As Integer = 1 To 19
				If (_isRead) Then
					' A Nothing result means either no reply or an index beyond the device's
					' count, and both cases end the export without saving.
					ReadByte = ReadExportBlock(i, content, byAddr, last)
					If ReadByte Is Nothing Then
						AppendTipText($"导出第{i}包数据失败!" & vbCrLf, Color.Red)
						Exit For
					End If
					exported.AddRange(ReadByte)
					AppendTipText($"导出第{i}包数据成功!" & vbCrLf, Color.Blue)
					' The third argument 1 converts to True, so BtnAirBurn also gets its start
					' text. For i = 5 the bar shows 5*100\19 = 26.
					ChangePrgValue(i, 19, 1)
					If last Then
						SaveExportedDAT(exported)
						Exit For
					End If
				Else
					PrgAirBurn.Value = 0
					AppendTipText("停止导出!" & vbCrLf, Color.Blue)
					Exit Sub
				End If
			Next
		Else
			' This path runs when the button is clicked while an export is already in progress,
			' and it only resets the flag and the texts.
			_isRead = False
			BtnAKeyToRead.Text = "导出"
			BtnAirBurn.Text = "开始烧录"
			Exit Sub
		End If
		_isRead = False
		BtnAKeyToRead.Text = "导出"
		AppendTipText("一键导出完成!" & vbCrLf, Color.Green)
		PrgAirBurn.Value = 0
	End Sub

	Private Sub BtnAirImport_Click(sender As Object, e As EventArgs) Handles BtnAirImport.Click
		' A new file path clears the brand, type and version choices, so a version's remark and
		' minimum firmware do not stay attached to a different file.
		If (OpenFileDialog1.ShowDialog() = DialogResult.OK) Then
			TBoAirImport.Text = OpenFileDialog1.FileName
			CBoAirBrand.Text = Nothing											'AV补丁后要清空对应选择项
			CBoAirType.Text = Nothing
			CboVersion.Text = Nothing
		End If
	End Sub

	''' <summary>
	''' 开始烧录：先询问固件版本（IsFVer 置位，FrmRCU 收到 A3 应答时填入 Fw_Ver 并清除它），在线程中等到应答或
	''' 透传超时后执行 BtnAirBurnThread；烧录中再点击时由 DownloadTheData 询问是否结束烧录
	''' </summary>
	Private Sub BtnAirBurn_Click(sender As Object, e As EventArgs) Handles BtnAirBurn.Click
		' A click during a burn goes straight to DownloadTheData, which asks whether to stop.
		If _isDownInfraredFile Then
			DownloadTheData()
			Return
		End If
		' -1 means "no version received". It stays -1 if no A3 reply arrives before the timeout.
		Fw_Ver = -1
		IsFVer = True
		' This sends the query and also sets _timeouts, which the wait on the new thread depends
		' on.
		BtnAirFirmwareSearch_Click(sender, e)
		' The wait runs off the UI thread, and only the burn logic itself is invoked back onto the
		' form.
		Dim burnThread As New Threading.Thread(Sub()
												   WaitFirmwareVersion()
												   RunAirBurnOnUiThread()
											   End Sub)
		burnThread.Start()
	End Sub

	''' <summary>
	''' 选中的文件版本：备注显示在 TextBox2，所需最低固件版本显示在 Label6（BtnAirBurnThread 据此比较）
	''' </summary>
	Private Sub CboVersion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboVersion.SelectedIndexChanged
		Dim version As String = CStr(CboVersion.SelectedItem)
		' An unknown version, or no version lists at all, leaves both fields blank and hides the
		' remark.
		Dim known As Boolean = version IsNot Nothing AndAlso Remark_Li IsNot Nothing AndAlso Remark_Li.ContainsKey(version)
		TextBox2.Text = If(known, Remark_Li(version), "")
		' An empty Label6 later parses as minimum version 0 in BtnAirBurnThread.
		Label6.Text = If(known, FW_Ver_Li(version), "")
		TextBox2.Visible = known
		Label1.Visible = known
	End Sub

#Region "空调按键"

	''' <summary>风速：0 低、1 中、2 高、3 自动</summary>
	Private _airVelocity As Integer
	''' <summary>模式：0 冷、1 热、2 送风</summary>
	Private _airModel As Integer

	''' <summary>
	''' 空调按键（命令 01），与电视按键同一格式：01 开关、02 温度加、03 温度减、04 风速、05 模式
	''' </summary>
	Private Sub SendAirKey(key As Byte)
		_InfraredReceProcessing = True
		Dim address As Byte = CByte(String.Format("&H{0}", Hex(NudAirAddress.Value)))
		' Command 01 carries a single key byte. The air panel updates before the send, so it shows
		' the requested state whether or not the unit answers.
		Dim sendByte() As Byte = FillInfraredPackage(&H1, address, New Byte() {key})
		_port485 = CByte(String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value)))
		_timeouts = CByte(String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value)))
		sendByte = FillPacket(sendByte)
		SendData(sendByte)
	End Sub

	''' <summary>
	''' 面板显示当前风速与模式（金色），其余为灰色
	''' </summary>
	Private Sub ShowAirState()
		' Array positions match the state numbers, so _airVelocity 2 highlights LblAirHigh.
		Dim velocity As Label() = {LblAirLow, LblAirCentre, LblAirHigh, LblAuto}
		Dim model As Label() = {LblAirCold, LblAirHot, LblAirSupply}
		For i As Integer = 0 To velocity.Length - 1
			velocity(i).ForeColor = If(i = _airVelocity, Color.Gold, Color.DimGray)
		Next
		For i As Integer = 0 To model.Length - 1
			model(i).ForeColor = If(i = _airModel, Color.Gold, Color.DimGray)
		Next
		' LblAuto is only shown while speed 3 (auto) is selected.
		LblAuto.Visible = (_airVelocity = 3)
	End Sub

	''' <summary>
	''' 开关：打开后温度、风速、模式按键可用；关闭后面板回到初始状态
	''' </summary>
	Private Sub BtnAirSwitch_Click(sender As Object, e As EventArgs) Handles BtnAirSwitch.Click
		' Key 01 goes out for both on and off. The panel only tracks which of the two was last
		' requested.
		_isAirSwitch = Not _isAirSwitch
		If _isAirSwitch Then
			BtnAirSwitch.ForeColor = Color.Red
			BtnAirSwitch.Text = "关"
			For Each btn As Button In {BtnAirAdd, BtnAirMinus, BtnAirVelocity, BtnAirModel}
				btn.Enabled = True
				btn.ForeColor = Color.Black
			Next
			ShowAirState()
		Else
			' Turning off greys the panel, but speed and mode keep their values and come back when
			' the unit is turned on again.
			InfraredAirFormInit()
		End If
		SendAirKey(&H1)
	End Sub

	''' <summary>温度加，最高 30℃</summary>
	Private Sub BtnAirAdd_Click(sender As Object, e As EventArgs) Handles BtnAirAdd.Click
		' At 30 the value stays 30, but key 02 is still sent.
		LblDegreeValue.Text = CStr(Math.Min(CInt(LblDegreeValue.Text) + 1, 30))
		SendAirKey(&H2)
	End Sub

	''' <summary>温度减，最低 16℃</summary>
	Private Sub BtnAirMinus_Click(sender As Object, e As EventArgs) Handles BtnAirMinus.Click
		LblDegreeValue.Text = CStr(Math.Max(CInt(LblDegreeValue.Text) - 1, 16))
		SendAirKey(&H3)
	End Sub

	''' <summary>风速：低、中、高、自动依次切换</summary>
	Private Sub BtnAirVelocity_Click(sender As Object, e As EventArgs) Handles BtnAirVelocity.Click
		' Cycles 0→1→2→3→0, so auto wraps back to low.
		_airVelocity = (_airVelocity + 1) Mod 4
		ShowAirState()
		SendAirKey(&H4)
	End Sub

	''' <summary>模式：冷、热、送风依次切换</summary>
	Private Sub BtnAirModel_Click(sender As Object, e As EventArgs) Handles BtnAirModel.Click
		_airModel = (_airModel + 1) Mod 3
		ShowAirState()
		SendAirKey(&H5)
	End Sub

#End Region

	''' <summary>
	''' Called from the burn thread after the version wait. BtnAirBurnThread touches controls and
	''' shows dialogs, so it runs on the UI thread.
	''' </summary>
	Public Sub RunAirBurnOnUiThread()
		If Me.InvokeRequired Then
			Dim d As New Action(AddressOf BtnAirBurnThread)
			Me.Invoke(d)
		Else
			BtnAirBurnThread()
		End If

	End Sub

	Public Sub BtnAirBurnThread()
		'询问版本
		If (IsFVer) Then '询问版本中
			' IsFVer still being set means no A3 reply cleared it within the timeout.
			IsFVer = False
			MsgBox($"询问版本失败！！烧录停止！")
			Return
		End If

		Dim minVer As Integer = -1
		' TryParse leaves 0 on failure, so blank text gives minimum version 0, text that is not a
		' number gives -1, and "5" gives 5.
		If Not Integer.TryParse(Label6.Text, minVer) AndAlso Label6.Text.Trim <> "" Then minVer = -1
		If (Fw_Ver = -1 OrElse minVer = -1) Then
			MsgBox(String.Format("获取版本异常！！烧录停止！所需最低固件版本{0}，红外目前版本{1}", minVer, Fw_Ver))
			Exit Sub
		End If

		' When ComparativeVersion returns False, the burn continues only if the user confirms a
		' forced burn.
		If ComparativeVersion(minVer, Fw_Ver) Then

		Else
			If (MsgBox(String.Format("强制烧录可能导致无法常工作{0}最低固件版本{1}，红外目前版本{2}{3}是否强制烧录？", vbNewLine, minVer, Fw_Ver, vbNewLine), MsgBoxStyle.OkCancel) = MsgBoxResult.Ok) Then '弹出提示

			Else
				Exit Sub
			End If
		End If
		_InfraredReceProcessing = True

		If (TBoAirImport.Text = Nothing) Then
			MsgBox("文件为空，请选择要烧录的文件!")
			Exit Sub
		End If

		' ReplyToDownload clears _isDownload again if the host does not get ready.
		_isDownload = True
		'询问是否可以执行下发
		Dim iContent As Byte = CType(&H1, Byte)
		Dim byAddr As Byte = CType(String.Format("&H{0}", Hex(NudAirAddress.Value)), Byte)
		Dim dataFile As Byte() = OpenAirDATFile()

		If (dataFile Is Nothing) Then
			MsgBox("文件错误，请重新选择文件!")
			Exit Sub
		End If

		'询问
		EnquiryToDownload(iContent, byAddr, dataFile)
		AppendTipText("询问RCU主机是否可以下发..." & vbCrLf, Color.Green)

		BtnAirBurn.Text = "停止烧录"

		' DownloadTheData starts the block thread only when _isPrepare was set by the host's
		' reply.
		If (ReplyToDownload()) Then
			DownloadTheData()
		Else
			BtnAirBurn.Text = "开始烧录"
		End If
	End Sub

	Private Sub EnquiryToDownload(content As Byte, addr As Byte, dataFile As Byte())
		Dim prepareByte As Byte() = WhetherIssuedPacket(content, addr, dataFile)

		_port485 = CByte(String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value)))
		_timeouts = CByte(String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value)))

		prepareByte = FillPacket(prepareByte)
		_isPrepare = False : _isInfraredreply = False    ' ReplyToDownload reads the answer to this enquiry
		SendData(prepareByte)
		Console.WriteLine($"[{content}]询问下发数据：{ByteToString(prepareByte)}")
	End Sub

	Private Function ReplyToDownload() As Boolean
		' The short pauses come before and after the wait, and the wait ends early as soon as
		' _isInfraredreply is set.
		PauseWait(10)
		AppendTipText("等待回复..." & vbCrLf, Color.Green)

		WaitInfraredForRelay()
		Console.WriteLine($"[ReplyToDownload] after Wait _isPrepare={_isPrepare} _isInfraredreply={_isInfraredreply}")
		' A reply can set _isInfraredreply without setting _isPrepare, so only _isPrepare counts
		' as "ready".
		If (_isPrepare) Then
			AppendTipText("RCU主机已回复，正在处理..." & vbCrLf, Color.Green)
		Else
			AppendTipText("RCU主机回复超时..." & vbCrLf, Color.Red)
		End If

		PauseWait(10)
		' Without a prepare reply, the download flag set by the burn is cleared. The caller then puts
		' the burn button back to its start text.
		If Not _isPrepare Then
			AppendTipText("当前RCU主机未准备好升级" & vbCrLf, Color.Green)
			_isDownload = False
			Return False
		End If

		Return True
	End Function

#Region "红外数据包"

	''' <summary>
	''' 搜索/版本询问包（命令 A3）：content 为 1 空调搜索、2 电视搜索、0 固件版本；应答第 8-10 字节为版本
	''' </summary>
	Private Function FillInfraredSearchPacket(content As Byte, address As Byte) As Byte()
		' Search and version query share command A3, and the single content byte selects which one
		' is meant.
		Return FillInfraredPackage(&HA3, address, New Byte() {content})
	End Function

	''' <summary>
	''' 一键导出第 index 包（命令 A4）：content 为 1 空调、2 电视。A4 取自 A3 搜索与 A6 询问之间未用的命令码；
	''' 应答数据为类型、包序号、设备保存的总包数和该包数据（FrmRCU 放入 ExportAnswer）。
	''' </summary>
	Private Function FillAKeyToReadPacket(index As Integer, content As Byte, address As Byte) As Byte()
		' The index is one byte, and export only asks for 1 to 19.
		Return FillInfraredPackage(&HA4, address, New Byte() {content, CByte(index)})
	End Function

	''' <summary>
	''' 导出第 index 包：发送 A4，等到应答（ExportAnswer）或透传超时。返回该包的数据，last 表示它是设备
	''' 保存的最后一包；无应答或设备没有这一包时返回 Nothing。
	''' </summary>
	Private Function ReadExportBlock(index As Integer, content As Byte, address As Byte, ByRef last As Boolean) As Byte()
		' FillPacket wraps the infrared packet for the RCU pass-through, as every other send here
		' does.
		Dim readByte As Byte() = FillPacket(FillAKeyToReadPacket(index, content, address))
		_isInfraredreply = False    ' WaitInfraredForRelay waits for the answer to this packet
		SendData(readByte)
		Console.WriteLine($"一键导出-第{index}数据：{ByteToString(readByte)}")
		WaitInfraredForRelay()
		' ExportAnswer(2) is the total the device holds. With a total of 3, index 4 returns
		' Nothing.
		If Not _isInfraredreply OrElse index > ExportAnswer(2) Then Return Nothing
		' last is only assigned when data is returned.
		last = index = ExportAnswer(2)
		' Bytes 0 to 2 are type, index and total, so the data starts at byte 3.
		Return ExportAnswer.Skip(3).ToArray()
	End Function

	''' <summary>
	''' 导出的数据存为 .dat：逗号分隔的 0x 十六进制字节，即 ReadDATFile 读取的格式，可再导入烧录
	''' </summary>
	Private Sub SaveExportedDAT(data As List(Of Byte))
		Using sfd As New SaveFileDialog With {.Filter = "Logic File|*.dat"}
			If sfd.ShowDialog() = DialogResult.OK Then
				' Each byte is padded to two hex digits, so 10 is written as 0x0A.
				IO.File.WriteAllText(sfd.FileName, String.Join(",", data.Select(Function(b) $"0x{Hex(b).PadLeft(2, "0"c)}")))
				AppendTipText($"导出数据已保存：{sfd.FileName}" & vbCrLf, Color.Green)
			End If
		End Using
	End Sub

	''' <summary>
	''' 下发询问包（命令 A6）：类型、总包数、文件长度（高字节在前）。应答第 8 字节 0 为准备就绪。
	''' </summary>
	Private Function WhetherIssuedPacket(content As Byte, address As Byte, dataFile As Byte()) As Byte()
		' The length is split high byte first, so a 1000-byte file gives 3 and 232 (0x03E8). The
		' block count and the high byte must each fit in a byte.
		Dim info As Byte() = {content, CByte(GetBlocks(dataFile)), CByte(dataFile.Length >> 8), CByte(dataFile.Length And &HFF)}
		Return FillInfraredPackage(&HA6, address, info)
	End Function

	''' <summary>
	''' 空调烧录文件（TBoAirImport 中的路径）
	''' </summary>
	Private Function OpenAirDATFile() As Byte()
		' Both the enquiry and the burn thread read the file again from this path.
		Return ReadDATFile(TBoAirImport.Text)
	End Function

	''' <summary>
	''' 等待中继（RCU主机）转回红外应答：直到 _isInfraredreply 为 True，或过了透传超时 _timeouts（单位 100ms）
	''' </summary>
	Private Sub WaitInfraredForRelay()
		' With _timeouts = 30 the wait lasts at most 3000 ms.
		Dim stopAt As Date = Now.AddMilliseconds(_timeouts * 100)
		Do While Not _isInfraredreply AndAlso Now < stopAt
			PauseWait(10)
		Loop
	End Sub

	''' <summary>
	''' 等待固件版本应答：直到 IsFVer 被应答清除，或过了透传超时 _timeouts（单位 100ms）。在烧录线程中调用。
	''' </summary>
	Private Sub WaitFirmwareVersion()
		' Thread.Sleep is used here because this runs on the burn thread, not the UI thread.
		Dim stopAt As Date = Now.AddMilliseconds(_timeouts * 100)
		Do While IsFVer AndAlso Now < stopAt
			Threading.Thread.Sleep(10)
		Loop
	End Sub

	''' <summary>
	''' 空调进度：value / total；isEnd 为 True 时按钮恢复为"开始烧录"。可在烧录线程中调用。
	''' </summary>
	Private Sub ChangePrgValue(value As Integer, total As Integer, isEnd As Boolean)
		If InvokeRequired Then
			Invoke(New Action(Of Integer, Integer, Boolean)(AddressOf ChangePrgValue), value, total, isEnd)
		Else
			' Integer division, so block 3 of 7 shows 42.
			PrgAirBurn.Value = value * 100 \ total
			If isEnd Then
				BtnAirBurn.Text = "开始烧录"
			End If
		End If
	End Sub

	''' <summary>
	''' RCU主机准备就绪后开始空调烧录线程；烧录中再次调用时询问是否结束烧录（与 DownloadTheTvData 相同）
	''' </summary>
	Private Sub DownloadTheData()
		' With no ready host the call does nothing, so clicks before the A6 reply are ignored.
		If _isPrepare Then
			AppendTipText("当前RCU主机已准备就绪" & vbCrLf, Color.Green)
			PrgAirBurn.Value = 0
			If Not _isDownInfraredFile Then
				_upDownInfraredFileThread = New Threading.Thread(AddressOf DownRCUFileToInfrared)
				_upDownInfraredFileThread.Start()
				_isDownInfraredFile = True
				BtnAirBurn.Text = "停止烧录"
			Else
				If MsgBox("当前处于红外烧录状态,确定结束烧录?", vbYesNo, "Tip") = vbYes Then
					' The thread is aborted mid-block, and the flags are reset so the next click
					' starts over from the version query.
					_upDownInfraredFileThread.Abort()
					_isDownInfraredFile = False
					_isPrepare = False
					BtnAirBurn.Text = "开始烧录"
					PrgAirBurn.Value = 0
					AppendTipText("已终止下载，下载失败！" & vbCrLf, Color.Red)
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' 在 _upDownInfraredFileThread 上逐包烧录空调文件（A7），无应答时同一包最多重发 3 次
	''' </summary>
	Private Sub DownRCUFileToInfrared()
		Dim padData() As Byte = OpenAirDATFile()
		If padData Is Nothing Then
			MsgBox("文件错误，请重新选择文件!")
			Return
		End If
		Dim blockCount As Integer = GetBlocks(padData)
		Dim burnByte() As Byte
		Dim blockIndex As Integer
		' blockIndex starts at 1, matching the block numbering used by FillBurnOnePackage and the
		' A6 block count.
		For blockIndex = 1 To blockCount
			' The flag is cleared before each send, so a reply to an earlier block cannot count
			' for this one.
			_isInfraredreply = False
			burnByte = FillAirBurnPackage(padData, blockIndex, blockCount)
			AppendTipText($"开始发送第{blockIndex}包数据..." & vbCrLf, Color.Blue)
			burnByte = FillPacket(burnByte)
			SendData(burnByte)
			Console.WriteLine($"第{blockIndex}包:{ByteToString(burnByte)}")
			' Progress is updated when a block is sent, not when it is confirmed.
			ChangePrgValue(blockIndex, blockCount, False)
			WaitInfraredForRelay()
			If _isInfraredreply Then
				' Only the final block's reply ends the burn. Earlier replies just let the loop go
				' on.
				If blockIndex = blockCount Then
					_isDownInfraredFile = False
					ChangePrgValue(blockCount, blockCount, True)
					AppendTipText("空调烧录完成!" & vbCrLf, Color.Blue)
					Invoke(Sub() MsgBox("空调烧录完成!"))    ' on the UI thread: under Mono a dialog on this thread can hang the window
				End If
			Else
				' _resend counts retries across the whole run and is set back to 0 only when the
				' limit is passed.
				_resend += 1
				If _resend <= 3 Then
					AppendTipText($"开始重发次数：{_resend}次" & vbCrLf, Color.Blue)
					' Stepping back one means Next sends the same block again. For example, a
					' missed block 4 is resent as block 4.
					blockIndex -= 1
				Else
					AppendTipText("已超出最大重发次数！" & vbCrLf, Color.Red)
					AppendTipText("下载失败！" & vbCrLf, Color.Red)
					ChangePrgValue(0, blockCount, True)
					_resend = 0
					_isPrepare = False
					_isDownInfraredFile = False
					Exit For
				End If
			End If
		Next
	End Sub

	''' <summary>
	''' 空调烧录包：与 FillTvBurnPackage 同一格式，包类型 1，地址取 NudAirAddress
	''' </summary>
	Private Function FillAirBurnPackage(padData() As Byte, blockIndex As Integer, blockCount As Integer) As Byte()
		Dim address As Byte = CByte(String.Format("&H{0}", Hex(NudAirAddress.Value)))
		' The payload starts with type 1 (air) and the block index, followed by the block data
		' from FillBurnOnePackage.
		Dim burnBytes = New List(Of Byte) From {&H1, CByte(blockIndex)}
		burnBytes.AddRange(FillBurnOnePackage(padData, blockIndex, blockCount))
		Return FillInfraredPackage(&HA7, address, burnBytes.ToArray())
	End Function

#End Region

End Class
