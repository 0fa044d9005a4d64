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
		' Removing the page from its TabControl hides the tab without deleting it.
		TabPage2.Parent = Nothing
		TextBox2.Visible = False
		TextBox3.Visible = False
		Label2.Visible = False
		Label1.Visible = False
		InfraredAirFormInit()
		InitSQLDataTable()

	End Sub

	Private Function AnalyInfraredProcessingData(ByVal databuff As Byte()) As Boolean
		' A frame is handled only if it starts with 55 55 EE. The control byte is at index 5, so
		' the buffer needs at least 6 bytes, and an A3 reply needs at least 9.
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

		' A frame without the 55 55 EE header also returns True. Only a matching header with a
		' control byte other than A3 returns False.
		Return True
	End Function

	Private Function DealInfraredSearchDatabuff(ByVal databuff As Byte()) As Boolean
		' The firmware version is taken from the first A3 reply after a version query. Clearing
		' the flag stops later replies from overwriting it.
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
		' TopLevel must be False before Parent is set to a control. Windows Forms rejects a
		' top-level form as a child control.
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.TopLevel = False
		Me.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Parent = parentControl
		Me.Show()
	End Sub

	Public Sub SendData(sendPacket As Byte()) Implements IModuleForm.SendData
		If Me.InvokeRequired Then
			Me.Invoke(New Action(Sub() FrmRCU.SendData(sendPacket)))
		Else
			FrmRCU.SendData(sendPacket)
		End If

	End Sub

#End Region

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

	Private Sub BtnInfraredSearch_Click(sender As Object, e As EventArgs) Handles BtnInfraredSearch.Click
		_InfraredReceProcessing = True

		Dim iContent As Byte = CType(&H1, Byte)
		' The value goes through a "&H" hex string so VB's string-to-Byte conversion reads it back
		' as the same number, e.g. 200 becomes "&HC8", which gives 200. Anything above 255
		' overflows Byte and throws.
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

		' The button toggles. A second click clears _isRead, and the loop checks it before each
		' packet, so the export stops at the next packet.
		If (Not _isRead) Then   '控件上显示开始导出
			_isRead = True
			BtnAKeyToRead.Text = "停止导出"
			BtnAirBurn.Text = "开始烧录"

			' The export always sends packets 1 to 19, and the progress bar shows i out of 19.
			For i As Integer = 1 To 19
				If (_isRead) Then
					ReadByte = FillAKeyToReadPacket(i, content, byAddr)
					ReadByte = FillPacket(ReadByte)
					SendData(ReadByte)
					Console.WriteLine($"一键导出-第{i}数据：{ByteToString(ReadByte)}")
					WaitInfraredForRelay()
					AppendTipText($"导出第{i}包数据成功!" & vbCrLf, Color.Blue)
					ChangePrgValue(i, 19, 1)
				Else
					PrgAirBurn.Value = 0
					AppendTipText("停止导出!" & vbCrLf, Color.Blue)
					Exit For
				End If
			Next
		Else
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
		If (OpenFileDialog1.ShowDialog() = DialogResult.OK) Then
			TBoAirImport.Text = OpenFileDialog1.FileName
			CBoAirBrand.Text = Nothing											'AV补丁后要清空对应选择项
			CBoAirType.Text = Nothing
			CboVersion.Text = Nothing
		End If
	End Sub

	''' <summary>
	''' The burn sequence updates controls and shows message boxes, so it is run on the UI thread.
	''' </summary>
	Public Sub BtnAirBuThread()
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
			IsFVer = False
			MsgBox($"询问版本失败！！烧录停止！")
			Return
		End If

		Dim minVer As Integer = -1
		Integer.TryParse(Label6.Text, minVer)
		If (Fw_Ver = -1 OrElse minVer = -1) Then
			MsgBox(String.Format("获取版本异常！！烧录停止！所需最低固件版本{0}，红外目前版本{1}", minVer, Fw_Ver))
			Exit Sub
		End If

		If ComparativeVersion(minVer, Fw_Ver) Then

		Else
			' The firmware is below the required minimum. Burning goes on only if the user presses
			' OK.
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
		SendData(prepareByte)
		Console.WriteLine($"[{content}]询问下发数据：{ByteToString(prepareByte)}")
	End Sub

	Private Function ReplyToDownload() As Boolean
		PauseWait(10)
		AppendTipText("等待回复..." & vbCrLf, Color.Green)

		WaitInfraredForRelay()
		Console.WriteLine($"[ReplyToDownload] after Wait _isPrepare={_isPrepare} _isInfraredreply={_isInfraredreply}")
		If (_isPrepare) Then
			AppendTipText("RCU主机已回复，正在处理..." & vbCrLf, Color.Green)
		Else
			AppendTipText("RCU主机回复超时..." & vbCrLf, Color.Red)
		End If

		PauseWait(10)
		' Without a prepare reply, the file-download flag is cleared. The caller then puts the
		' burn button back to its start text.
		If Not _isPrepare Then
			AppendTipText("当前RCU主机未准备好升级" & vbCrLf, Color.Green)
			_isDownInfraredFile = False
			Return False
		End If

		Return True
	End Function

End Class
