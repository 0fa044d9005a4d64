' Handles device replies and the infrared decode page of the main form. Reply handlers read status
' bytes at fixed offsets and report through AppendTipText. The four append-and-colour pairs write
' coloured text into four rich text boxes from any thread. SendData sends by UDP or serial port
' depending on the connection state. On the decode page, a tree holds device types with named
' commands (alias in Text, hex bytes in Name); ToolStripButton2 or a .dat file fills Grid1,
' Grid1_Click splits one byte into Grid2 bits, and Button4 writes the edited value back into Grid1
' and the tree.
Option Strict Off
Option Explicit On

Imports System.Net.Sockets
Imports MySql.Data.MySqlClient
Imports System.IO.Ports
Imports Newtonsoft.Json
Imports System.IO

Partial Public Class FrmRCU
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the status byte at offset 24, so the reply must hold at least 25 bytes or indexing
    ''' throws. Only the value 1 counts as success and returns True; any other value is logged in
    ''' red and returns False.
    ''' </summary>
    Private Function DealTvControlData(ByVal databuff() As Byte) As Boolean
        Dim Flag As Byte = databuff(24)
        Select Case Flag
            Case 1
                AppendTipText("电视设备接收成功! " & vbCrLf, Color.Green)
            Case Else
                AppendTipText("电视设备接收失败! " & vbCrLf, Color.Red)
                Return False
        End Select
        Return True

    End Function

    ''' <summary>
    ''' The three version bytes at offsets 25 to 27 are shown as decimal numbers joined by dots, so
    ''' bytes 1, 2, 10 give "1.2.10". Only the major byte is copied to the infrared form, and only
    ''' while its IsFVer flag is set. Clearing the flag means just the first reply after it is
    ''' raised updates Fw_Ver. The result is always True.
    ''' </summary>
    Private Function DealInfraredSearchData(ByVal databuff() As Byte) As Boolean
        Dim Main_Ver As String = (databuff(25)).ToString   ' 主版本
        Dim Sub_Ver As String = (databuff(26)).ToString    ' 次版本号
        Dim Cor_Ver As String = (databuff(27)).ToString    ' 小版本号
        AppendTipText("红外透传搜索成功! ", Color.Green)
        AppendTipText($"搜索版本为：{Main_Ver}.{Sub_Ver}.{Cor_Ver}" & vbCrLf, Color.Green)

        If _addInfraredForm.IsFVer Then
            ' 修改成获取设备里的版本号，而不是下发的版本号
            _addInfraredForm.Fw_Ver = databuff(25)
            _addInfraredForm.IsFVer = False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Status byte 25 selects the case: 0 raises the shared _isPrepare flag, 1 and 2 only log. The
    ''' function has no declared type, so it returns Object. It gives False on every path, so the
    ''' outcome reaches other code only through _isPrepare and the log text.
    ''' </summary>
    Private Function DealInfraredPrepareData(ByVal databuff() As Byte)
        System.Console.WriteLine($"[DealInfraredPrepareData] status={Hex(databuff(25))}")
        Select Case databuff(25)
            Case &H0
                ' 准备就绪，可以传输
                _isPrepare = True
                System.Console.WriteLine("[DealInfraredPrepareData] _isPrepare set to True")
                AppendTipText("红外下发准备就绪!" & vbCrLf, Color.Green)
            Case &H1
                ' 当前设备已经存在该数据（可选，自动增量传输机制）
                AppendTipText("红外下发成功!" & vbCrLf, Color.Green)
            Case &H2
                AppendTipText("红外下发失败!" & vbCrLf, Color.Green)
                Return False
            Case Else
                Return False
        End Select
        Return False
    End Function


    ''' <summary>
    ''' Byte 26 is the burn status and byte 25 the packet number shown in the message. A status of 1
    ''' resets _resend to 0 and returns True. A status of 2, or any other value, returns False; only
    ''' 2 is logged.
    ''' </summary>
    Private Function DealInfraredBurnData(ByVal databuff() As Byte) As Boolean
        Select Case databuff(26)
            Case &H1
                ' 烧录成功
                AppendTipText($"烧录成功，当前为透传数据第{databuff(25)}包!" & vbCrLf, Color.Green)
                _resend = &H0
            Case &H2
                AppendTipText($"烧录失败，当前为透传数据第{databuff(25)}包!" & vbCrLf, Color.Red)
                Return False
            Case Else
                Return False
        End Select
        Return True
    End Function


    ''' <summary>
    ''' Colours only the text just added. It remembers the old length, appends, then selects from
    ''' the old length for the number of characters added. Example: 100 characters before and "OK"
    ''' plus CRLF appended gives a selection of 100 to 103. The selection stays on the new text
    ''' afterwards.
    ''' </summary>
    Public Sub AppendTextAndSetStyle(ByVal str As String, ByVal cor As Color)
        Dim txtlen As Integer = RtxRecord.TextLength
        RtxRecord.AppendText(str)
        Dim addlen As Integer = RtxRecord.TextLength - txtlen
        RtxRecord.Select(txtlen, addlen)
        RtxRecord.SelectionColor = cor
    End Sub

    ''' <summary>
    ''' Does nothing while the form is closing or while _isShowTip is off. Each call also refreshes
    ''' LblRXCount from _countRXData, so the counter changes only when a tip is written.
    ''' </summary>
    Public Sub AppendTipText(ByVal recordString As String, ByVal col As Color)
        If _isClosing Then Return
        If _isShowTip Then
            ' Invoke is synchronous, so a receive thread that calls this waits until the UI thread
            ' has appended the text. Setting _isClosing first in FormClosing makes such calls
            ' return before they reach Invoke.
            If RtxRecord.InvokeRequired Then
                RtxRecord.Invoke(New Action(Sub()
                                                ' Once the box holds 256 lines or more it is emptied
                                                ' completely rather than trimmed, so the new line
                                                ' starts a fresh log.
                                                If RtxRecord.Lines.Count >= 256 Then
                                                    RtxRecord.Clear()
                                                End If
                                                AppendTextAndSetStyle($"{recordString}", col)
                                                RtxRecord.ScrollToCaret()
                                                LblRXCount.Text = _countRXData

                                            End Sub))
            Else
                ' The same steps as the marshalled branch, run directly when already on the UI
                ' thread.
                If RtxRecord.Lines.Count >= 256 Then
                    RtxRecord.Clear()
                End If
                AppendTextAndSetStyle($"{recordString}", col)
                RtxRecord.ScrollToCaret()
                LblRXCount.Text = _countRXData
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same colour-the-appended-span logic as AppendTextAndSetStyle, applied to RtxCountOne.
    ''' </summary>
    Private Sub AppendTextOne(ByVal str As String, ByVal cor As Color)
        Dim txtlen As Integer = RtxCountOne.TextLength
        RtxCountOne.AppendText(str)
        Dim addlen As Integer = RtxCountOne.TextLength - txtlen
        RtxCountOne.Select(txtlen, addlen)
        RtxCountOne.SelectionColor = cor
    End Sub

    ''' <summary>
    ''' Same guard, thread marshalling and 256-line reset as AppendTipText, but for RtxCountOne,
    ''' with LblCountPort1RX refreshed from _countPort1RXData.
    ''' </summary>
    Private Sub AppendTipTextOne(ByVal recordString As String, ByVal col As Color)
        If _isClosing Then Return
        If _isShowTip Then
            If RtxCountOne.InvokeRequired Then
                RtxCountOne.Invoke(New Action(Sub()
                                                  If RtxCountOne.Lines.Count >= 256 Then
                                                      RtxCountOne.Clear()
                                                  End If
                                                  AppendTextOne($"{recordString}", col)
                                                  RtxCountOne.ScrollToCaret()
                                                  LblCountPort1RX.Text = _countPort1RXData
                                              End Sub))
            Else
                If RtxCountOne.Lines.Count >= 256 Then
                    RtxCountOne.Clear()
                End If
                AppendTextOne($"{recordString}", col)
                RtxCountOne.ScrollToCaret()
                LblCountPort1RX.Text = _countPort1RXData
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same colour-the-appended-span logic, applied to RtxCountTwo.
    ''' </summary>
    Private Sub AppendTextTwo(ByVal str As String, ByVal cor As Color)
        Dim txtlen As Integer = RtxCountTwo.TextLength
        RtxCountTwo.AppendText(str)
        Dim addlen As Integer = RtxCountTwo.TextLength - txtlen
        RtxCountTwo.Select(txtlen, addlen)
        RtxCountTwo.SelectionColor = cor
    End Sub
    ''' <summary>
    ''' Same pattern as AppendTipText for RtxCountTwo, refreshing LblCountPort2RX from
    ''' _countPort2RXData.
    ''' </summary>
    Private Sub AppendTipTextTwo(ByVal recordString As String, ByVal col As Color)
        If _isClosing Then Return
        If _isShowTip Then
            If RtxCountTwo.InvokeRequired Then
                RtxCountTwo.Invoke(New Action(Sub()
                                                  If RtxCountTwo.Lines.Count >= 256 Then
                                                      RtxCountTwo.Clear()
                                                  End If
                                                  AppendTextTwo($"{recordString}", col)
                                                  RtxCountTwo.ScrollToCaret()
                                                  LblCountPort2RX.Text = _countPort2RXData
                                              End Sub))
            Else
                If RtxCountTwo.Lines.Count >= 256 Then
                    RtxCountTwo.Clear()
                End If
                AppendTextTwo($"{recordString}", col)
                RtxCountTwo.ScrollToCaret()
                LblCountPort2RX.Text = _countPort2RXData
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same colour-the-appended-span logic, applied to RtxCountThree.
    ''' </summary>
    Private Sub AppendTextThree(ByVal str As String, ByVal cor As Color)
        Dim txtlen As Integer = RtxCountThree.TextLength
        RtxCountThree.AppendText(str)
        Dim addlen As Integer = RtxCountThree.TextLength - txtlen
        RtxCountThree.Select(txtlen, addlen)
        RtxCountThree.SelectionColor = cor
    End Sub
    ''' <summary>
    ''' Same pattern as AppendTipText for RtxCountThree, refreshing LblCountPort3RX from
    ''' _countPort3RXData.
    ''' </summary>
    Private Sub AppendTipTextThree(ByVal recordString As String, ByVal col As Color)
        If _isClosing Then Return
        If _isShowTip Then
            If RtxCountThree.InvokeRequired Then
                RtxCountThree.Invoke(New Action(Sub()
                                                    If RtxCountThree.Lines.Count >= 256 Then
                                                        RtxCountThree.Clear()
                                                    End If
                                                    AppendTextThree($"{recordString}", col)
                                                    RtxCountThree.ScrollToCaret()
                                                    LblCountPort3RX.Text = _countPort3RXData
                                                End Sub))
            Else
                If RtxCountThree.Lines.Count >= 256 Then
                    RtxCountThree.Clear()
                End If
                AppendTextThree($"{recordString}", col)
                RtxCountThree.ScrollToCaret()
                LblCountPort3RX.Text = _countPort3RXData
            End If
        End If
    End Sub

    ''' <summary>
    ''' The route is chosen again on every call from the current connection status, so one buffer
    ''' can go by UDP and the next by serial port if the status changes in between.
    ''' </summary>
    Public Sub SendData(ByVal dataBuff As Byte())
        '检测网络是否异常 赋值发送标志位
        _isSendByUdp = IsNetworkConnected()
        '区分udp串口发送 
        SendDataMode(dataBuff)
    End Sub

    ''' <summary>
    ''' Only the DisConnect state counts as not connected; every other value of _connectStatus
    ''' selects UDP.
    ''' </summary>
    Private Function IsNetworkConnected() As Boolean
        '网络异常
        If _connectStatus = EnConnectStatus.DisConnect Then Return False
        Return True
    End Function


    ''' <summary>
    ''' On the UDP path the bytes are counted and UpdateSendData is also called. On the serial path
    ''' they are only counted, and only if the port is open. With a closed port the buffer is not
    ''' sent and no count or message is produced.
    ''' </summary>
    Private Sub SendDataMode(ByVal databuff As Byte())
        If _isSendByUdp = True Then
            SendUDPData(databuff)
            CountBytesSum(databuff)
            UpdateSendData(databuff)
        Else
            If SerialPort.IsOpen Then
                SendPortData(databuff)
                CountBytesSum(databuff)
            End If
        End If
    End Sub

    ''' <summary>
    ''' _isClosing is set before the socket and port are closed, so log calls still coming from
    ''' receive threads return early instead of invoking on a form that is going away.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        _localIpClickCount = 0
        Timer1.Stop()
        _isClosing = True
        If _connectStatus = EnConnectStatus.Connect Then
            _connectStatus = EnConnectStatus.DisConnect
            CloseUdpSocket()
            SerialPort.Close()
        End If

        Timer3.Stop()
        My.Settings.CBoLongIP = (CboLongIP.Text)
        My.Settings.NumRemotePort = (NudRemotePort.Value)
        My.Settings.NumLocalPort = (NudLocalPort.Value)
        My.Settings.CBoBaud = (CBoBaud.Text)
        My.Settings.CBoMode = (CboMode.Text)
        My.Settings.CboSerialBaud = (CboSerialBaud.Text)
        My.Settings.CboSerialPort = (CboSerialPort.Text)
        My.Settings.CboProtocol = (CboProtocol.Text)
        ' The page's curtain command and data are kept here too: a page never shown gets no FormClosing.
        My.Settings.CurtainsCMD = _addRFWifiForm.TextBox1.Text
        My.Settings.CurtainsData = _addRFWifiForm.TxtCurtainData.Text
        _addRFWifiForm.Close()

        ' The decode dictionaries are stored as JSON only when both exist; initComboBox reads
        ' these two settings back on the next start.
        If Not IsNothing(DecodeDevBrand) AndAlso Not IsNothing(DecodeDevType) Then
            My.Settings.DecodeDevBrand = JsonConvert.SerializeObject(DecodeDevBrand)
            My.Settings.DecodeDevType = JsonConvert.SerializeObject(DecodeDevType)
        End If


        ' Settings are saved before DeleteFiles runs, so an exception while deleting the folder
        ' cannot lose them.
        My.Settings.Save()

        DeleteFiles()
    End Sub

    ''' <summary>
    ''' Removes the infrared packets downloaded from the database, kept in the DownFile folder
    ''' beside the program, when the window closes.
    ''' </summary>
    Private Sub DeleteFiles()
        ' The folder sits under the program's start-up path, and the recursive delete removes
        ' everything inside it.
        Dim downPath As String = Path.Combine(Application.StartupPath, "DownFile")
        If Directory.Exists(downPath) Then
            Directory.Delete(downPath, True)
        End If
    End Sub


    Private Sub LblLocalIp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LblLocalIp.Click
        ' The click that finds _localIpClickCount at 5 attaches both tabs. _localIpClickCount then
        ' ends at 1, so the fifth click after that shows them again. Any click in between detaches them.
        If (_localIpClickCount = 5) Then
            ' Setting Parent adds each page back at the end of TabFunction's tab list, and setting
            ' it to Nothing removes the page.
            tpfrm3.Parent = TabFunction
            tpfrm4.Parent = TabFunction
            _localIpClickCount = 0
        Else
            tpfrm3.Parent = Nothing
            tpfrm4.Parent = Nothing
        End If
        _localIpClickCount = _localIpClickCount + 1
    End Sub

    ''' <summary>
    ''' 初始化红外解码下拉列表
    ''' </summary>
    Sub initComboBox()
        ' Reload discards any unsaved changes to the settings, so the lists come from what was
        ' last saved. All three combo boxes are emptied first, so repeated calls do not duplicate
        ' entries.
        Dim i As Integer
        My.Settings.Reload()
        C_DecodeDevType.Items.Clear()
        C_Version.Items.Clear()
        C_DecodeDevBrand.Items.Clear()

        ' The built-in brand and type tables are used only when both saved settings are empty;
        ' otherwise both are read back from their JSON.
        If String.IsNullOrEmpty(My.Settings.DecodeDevBrand) AndAlso String.IsNullOrEmpty(My.Settings.DecodeDevType) Then

            DecodeDevBrand = New Dictionary(Of String, Integer)
            DecodeDevBrand.Add("空调", 1)
            DecodeDevBrand.Add("电视", 2)
            DecodeDevBrand.Add("特殊空调", 3)
            DecodeDevBrand.Add("特殊电视", 4)

            C_DecodeDevBrand.Items.AddRange(DecodeDevBrand.Keys.ToArray)


            ' Several names share the same code (17, 2, 4, 22, 24 and 32 each appear more than
            ' once). Only the names must stay distinct, because Dictionary.Add throws on a
            ' repeated key.
            DecodeDevType = New Dictionary(Of String, Integer)
            DecodeDevType.Add("春兰(CHUNLAN)", 21)
            DecodeDevType.Add("TCL", 4)
            DecodeDevType.Add("大金(DAIKIN)", 11)
            DecodeDevType.Add("格力", 2)
            DecodeDevType.Add("惠而浦", 19)
            DecodeDevType.Add("美的", 3)
            DecodeDevType.Add("三菱", 17)
            DecodeDevType.Add("三菱重工海尔", 17)
            DecodeDevType.Add("特灵(TRANE)", 20)
            DecodeDevType.Add("创维(SKYWORTH)", 2)
            DecodeDevType.Add("日立(HITACHI)", 15)
            DecodeDevType.Add("奥克斯(AUX)", 1)
            DecodeDevType.Add("海信(Hisense)", 7)
            DecodeDevType.Add("正菱电梯", 22)
            DecodeDevType.Add("天加(TICA)", 18)
            DecodeDevType.Add("三星(SAMSUNG)", 23)
            DecodeDevType.Add("东芝(TOSHIBA)", 24)
            DecodeDevType.Add("海尔", 12)
            DecodeDevType.Add("海信", 4)
            DecodeDevType.Add("欧科(EK)", 25)
            DecodeDevType.Add("富士通(FUJITSU)", 13)
            DecodeDevType.Add("坚果(JMGO)", 9)
            DecodeDevType.Add("开利(Carrier)", 26)
            DecodeDevType.Add("松下(Panasonic)", 5)
            DecodeDevType.Add("长虹", 8)
            DecodeDevType.Add("麦克维尔(Mcquay)", 27)
            DecodeDevType.Add("酷风", 28)
            DecodeDevType.Add("杂牌", 29)
            DecodeDevType.Add("约克", 30)
            DecodeDevType.Add("东芝", 24)
            DecodeDevType.Add("小米", 31)
            DecodeDevType.Add("CHIGO", 32)
            DecodeDevType.Add("飞利浦(PHILIPS)", 32)
            DecodeDevType.Add("科瑞莱", 22)
            DecodeDevType.Add("积微(GCHV)", 35)
            DecodeDevType.Add("欧特斯", 32)
            DecodeDevType.Add("小超人", 36)
            DecodeDevType.Add("舒风", 37)

            C_DecodeDevType.Items.AddRange(DecodeDevType.Keys.ToArray)

        Else
            DecodeDevBrand = JsonConvert.DeserializeObject(Of Dictionary(Of String, Integer))(My.Settings.DecodeDevBrand)
            DecodeDevType = JsonConvert.DeserializeObject(Of Dictionary(Of String, Integer))(My.Settings.DecodeDevType)

            C_DecodeDevBrand.Items.AddRange(DecodeDevBrand.Keys.ToArray)
            C_DecodeDevType.Items.AddRange(DecodeDevType.Keys.ToArray)
        End If

        ' Offers versions 1 to 255, the same range that ToolStripButton1_Click accepts, so every
        ' listed value fits in one byte.
        For i = 1 To 255
            C_Version.Items.Add(i)
        Next
    End Sub
    ''' <summary>
    ''' 初始化红外解码
    ''' </summary>
    ''' <returns></returns>
    Private Function DecodeInit() As Boolean

        ' Fills the combo boxes, then lays out Grid2, then replaces Serialdatelist with an empty
        ' list, dropping any earlier entries. Returning Nothing from a Boolean function yields
        ' False.
        initComboBox()
        initGrid2()

        Serialdatelist = New List(Of String)

        Return Nothing
    End Function


    ''' <summary>
    ''' Grid2's tag, set by Grid1_Click as "row,col", picks the Grid1 cell that receives Grid2
    ''' column 9. The active-cell test only checks that some data cell is selected. Column 0 of that
    ''' row holds the command alias, which is used to find matching tree nodes.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button4.Click
        If Grid1.ActiveCell.Row = 0 OrElse Grid1.ActiveCell.Col = 0 Then
            MsgBox("保存失败！未选择修改数值")
            Exit Sub
        End If
        If String.IsNullOrEmpty(Grid2.Cell(1, 1).Tag) Then
            MsgBox("保存失败！未选择修改数值")
            Exit Sub
        End If
        Dim point() As String = Grid2.Cell(1, 1).Tag.Split(New String() {","}, System.StringSplitOptions.RemoveEmptyEntries)

        Dim value As String = Grid1.Cell(CInt(point(0)), 0).Text
        Grid1.Cell(CInt(point(0)), CInt(point(1))).Text = Grid2.Cell(1, 9).Text
        Dim commandText As String = String.Empty
        For i As Integer = 1 To Grid1.Cols - 1
            ' Rebuilds the command from columns 1 onward, joined by spaces. Example: cells "01",
            ' "02", "" give "01 02  ", and Trim leaves "01 02". Empty cells in the middle keep
            ' their doubled spaces.
            commandText = commandText + Grid1.Cell(CInt(point(0)), i).Text.Trim + " "
        Next

        ' Every command node whose alias matches gets the new bytes, in every device type, not
        ' only the one the row came from.
        For Each tnOne As TreeNode In TreeView1.Nodes(0).Nodes

            For Each item As System.Windows.Forms.TreeNode In tnOne.Nodes
                If item.Text = value Then
                    item.Name = commandText.Trim
                End If
            Next
        Next
    End Sub
    Private Sub TabFunction_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
        TabFunction.SelectedIndexChanged
        ' Keeps the selected tab index in _selectedTabIndex.
        _selectedTabIndex = TabFunction.SelectedIndex
    End Sub

    ''' <summary>
    ''' Adds or overwrites a command under the device type named in ComboBox1. TextBox2 supplies the
    ''' hex bytes, stored in the node's Name, and TextBox3 the alias, stored in its Text.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button5.Click
        If String.IsNullOrEmpty(ComboBox1.Text) Then
            MsgBox("请选择设备类型")
            Exit Sub
        End If
        If String.IsNullOrEmpty(TextBox2.Text) Then
            MsgBox("命令为空")
            Exit Sub
        End If
        If String.IsNullOrEmpty(TextBox3.Text) Then
            MsgBox("命令别名为空")
            Exit Sub
        End If

        Dim t As System.Windows.Forms.TreeNode
        For Each tnOne As System.Windows.Forms.TreeNode In TreeView1.Nodes(0).Nodes


            If tnOne.Text = ComboBox1.Text Then
                t = tnOne
                Exit For
            End If
        Next

        ' When no device node has exactly the combo text, a new one is added under the root with
        ' the trimmed text.
        If IsNothing(t) Then
            t = New System.Windows.Forms.TreeNode
            t.Text = ComboBox1.Text.Trim
            TreeView1.Nodes(0).Nodes.Add(t)
        End If
        TreeView1.Nodes(0).Expand()
        Dim cmd As System.Windows.Forms.TreeNode
        ' An alias match asks once per matching node; answering No leaves without changes.
        ' Answering Yes replaces that node's bytes, so cmd stays Nothing only when no alias
        ' matched.
        For Each item In t.Nodes

            If item.Text = TextBox3.Text Then
                If MsgBox("命令别名重复，是否覆盖", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If

                item.Name = TextBox2.Text.Trim
                cmd = item
            End If
        Next
        If IsNothing(cmd) Then
            cmd = New System.Windows.Forms.TreeNode
            cmd.Text = TextBox3.Text.Trim
            cmd.Name = TextBox2.Text.Trim
            t.Nodes.Add(cmd)
        End If

        t.Expand()

    End Sub

    ''' <summary>
    ''' Marks TextBox2 as valid only when it is non-empty and holds nothing but hex digits and
    ''' spaces. Letters are upper-cased before the range test, so "a" to "f" pass. After the first
    ''' bad character the text stays red, because the ElseIf branch needs TextBox2check still True.
    ''' </summary>
    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox2.TextChanged
        TextBox2check = True
        If String.IsNullOrEmpty(TextBox2.Text.Trim) Then TextBox2check = False
        TextBox2.ForeColor = Color.Black

        For index As Integer = 0 To TextBox2.Text.Length - 1

            Dim c As String = TextBox2.Text.Substring(index, 1)
            If Not ((c >= "0") And (c <= "9")) AndAlso Not ((c.ToUpper >= "A") And (c.ToUpper <= "F")) AndAlso Not c.Equals(" ") Then
                TextBox2.ForeColor = Color.Red
                TextBox2check = False
                Console.WriteLine($"【{c}】:{ ((c >= "0") And (c <= "9"))}")
                Console.WriteLine($"【{c}】:{ ((c.ToUpper >= "A") And (c.ToUpper <= "F"))}")
                Console.WriteLine($"【{c}】:{ c.Equals(" ")}")
            ElseIf TextBox2check Then
                TextBox2.ForeColor = Color.Black
            End If
        Next

    End Sub

    ''' <summary>
    ''' Level 0 is the root and cannot be removed. At level 1, only device nodes at position 5 or
    ''' later can be deleted, so the first five device types are kept. At level 2, a single command
    ''' node is removed from its parent.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button6.Click
        If IsNothing(TreeView1.SelectedNode) Then Exit Sub
        Console.WriteLine(TreeView1.SelectedNode.Level)
        Select Case TreeView1.SelectedNode.Level
            Case 0

            Case 1
                '删除设备信息
                If TreeView1.SelectedNode.Index > 4 Then
                    If MsgBox($"是否删除【{TreeView1.SelectedNode.Text}】节点,该节点包含【{TreeView1.SelectedNode.Nodes.Count}】包数据", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ' RemoveAt on the root's children works here because a level-1 node's
                        ' Index is its position under the root.
                        TreeView1.Nodes(0).Nodes.RemoveAt(TreeView1.SelectedNode.Index)
                    End If
                End If
            Case 2
                '删除指令数据
                If MsgBox($"是否删除【{TreeView1.SelectedNode.Text}】节点{vbLf}节点信息：【{TreeView1.SelectedNode.Name}】", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    TreeView1.SelectedNode.Parent.Nodes.RemoveAt(TreeView1.SelectedNode.Index)
                End If
        End Select
    End Sub

    Private Sub Grid1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Grid1.Load

    End Sub

    ''' <summary>
    ''' Flips _isInfraredDecodeEnabled, and the button text and colour show the new state, green for
    ''' on and red for off.
    ''' </summary>
    Private Sub ToolStripBtnDecodeSwitch_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ToolStripBtnDecodeSwitch.Click
        _isInfraredDecodeEnabled = Not _isInfraredDecodeEnabled
        If _isInfraredDecodeEnabled Then
            ToolStripBtnDecodeSwitch.Text = "解析：开"
            ToolStripBtnDecodeSwitch.ForeColor = Color.Green
        Else
            ToolStripBtnDecodeSwitch.Text = "解析：关"
            ToolStripBtnDecodeSwitch.ForeColor = Color.Red
        End If
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton1.Click
        Dim i As Integer = 1

        ' The parsed version must be within 1 to 255 so it fits in one byte.
        If Not Integer.TryParse(C_Version.Text, i) OrElse i < 1 OrElse i > 255 Then
            MsgBox("红外解码版本号输入错误")
            Exit Sub
        End If
        If Not DecodeDevBrand.ContainsKey(C_DecodeDevBrand.Text) Then
            MsgBox("红外解码品牌输入错误")
            Exit Sub
        End If
        If Not DecodeDevType.ContainsKey(C_DecodeDevType.Text) Then
            MsgBox("红外解码品牌输入错误")
            Exit Sub
        End If

        '拼接升级信息
        Dim str As String


        ' Only a device node with this exact label is updated. If none exists, the validated
        ' values are not stored anywhere.
        For Each tnOne As TreeNode In TreeView1.Nodes(0).Nodes
            If tnOne.Text = "红外编码版本号" Then

                ' Each value becomes two hex digits. For example brand 1, type 2 and version 10
                ' give "01 02 0A". The version is checked above to be 1 to 255; PadLeft only
                ' widens, so a brand or type above 255 would still give more than two digits.
                str = $"{Hex(DecodeDevBrand(C_DecodeDevBrand.Text)).PadLeft(2, "0")} {Hex(DecodeDevType(C_DecodeDevType.Text)).PadLeft(2, "0")} {Hex(i).PadLeft(2, "0")}"
                ' That device keeps a single child: an existing first child is overwritten, and
                ' otherwise one is created. Its Text is brand_type_version and its Name holds the
                ' hex bytes.
                If tnOne.Nodes.Count > 0 Then
                    tnOne.Nodes(0).Text = $"{C_DecodeDevBrand.Text}_{C_DecodeDevType.Text}_{i}"
                    tnOne.Nodes(0).Name = str
                Else
                    Dim newtn As New TreeNode
                    newtn.Name = str
                    newtn.Text = $"{C_DecodeDevBrand.Text}_{C_DecodeDevType.Text}_{i}"
                    tnOne.Nodes.Add(newtn)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds Grid1 from the tree. Setting Rows to 1 drops all data rows and the header row is
    ''' hidden. Each command becomes one row, with the alias in column 0 and one byte per following
    ''' column.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton2.Click
        Grid1.Rows = 1
        Grid1.Row(0).Visible = False
        Dim temp As String = ""

        For Each tnOne As TreeNode In TreeView1.Nodes(0).Nodes

            For Each item As System.Windows.Forms.TreeNode In tnOne.Nodes
                temp = $"{item.Name.Trim}"
                ' Splits on single spaces, so "01  02" yields an empty middle cell. Cols grows to
                ' the cell count plus one, leaving room for the alias column; it never shrinks.
                ' Example: "01 02 0A" needs 4 columns.
                Dim cell As String() = temp.Split(" ")
                If cell.Length >= Grid1.Cols Then
                    Grid1.Cols = cell.Length + 1
                End If
                ' AddItem appends the row, and the loop below then writes each cell again, so the
                ' cell values come from the split, not from AddItem's own parsing.
                Grid1.AddItem(temp, True)
                Grid1.Cell(Grid1.Rows - 1, 0).Text = item.Text
                For index As Integer = 0 To cell.Length - 1

                    Grid1.Cell(Grid1.Rows - 1, index + 1).Text = cell(index).Trim
                Next
            Next
        Next

    End Sub

    Private Sub GrpBaseSet_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles GrpBaseSet.Enter

    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ToolStripButton4.Click
        ' SelectBinFile also returns False when the dialog is cancelled, so cancelling shows the
        ' same failure message as a bad file.
        If Not SelectBinFile() Then
            MsgBox("文件导入失败")
        End If
    End Sub

    Public Function SelectBinFile() As Boolean

        Dim _openFileDialog As New OpenFileDialog

        _openFileDialog.InitialDirectory = Application.StartupPath
        _openFileDialog.Filter = "Logic File|*.dat"

        ' Only an OK result parses the chosen file; any other dialog result returns False.
        If _openFileDialog.ShowDialog() = DialogResult.OK Then
            Return ParsSelectedUpgradeFile(_openFileDialog.FileName)
        End If
        Return False
    End Function
    ''' <summary>
    ''' Returns False only when the file is missing. Otherwise Grid1 gets one row per non-empty
    ''' line, and the comma-separated values fill columns 1 onward. Example: "0x01,0x02" gives "01"
    ''' and "02". Column 0 is not filled from the file, so loaded rows have no alias.
    ''' </summary>
    Public Function ParsSelectedUpgradeFile(ByVal filePath As String) As Boolean
        If Not File.Exists(filePath) Then
            Return False
        End If

        Dim data As String = File.ReadAllText(filePath)
        ' Lines end with CRLF, as ToolStripButton5_Click writes them; the empty lines between
        ' groups are dropped.
        Dim lines As String() = data.Replace("0x", "").Split(New String() {vbCrLf},
                StringSplitOptions.RemoveEmptyEntries)

        Grid1.Rows = 1
        Grid1.Row(0).Visible = False

        ' Rows are sized once from the line count, and the header row stays hidden.
        Grid1.Rows = lines.Length + 1

        For index As Integer = 0 To lines.Length - 1

            Dim cell As String() = lines(index).Split(New String() {","},
                StringSplitOptions.RemoveEmptyEntries)
            ' Like ToolStripButton2_Click, the column count only grows, to the widest line plus
            ' one.
            If cell.Length >= Grid1.Cols Then
                Grid1.Cols = cell.Length + 1
            End If
            For j As Integer = 0 To cell.Length - 1

                Grid1.Cell(index + 1, j + 1).Text = cell(j)
            Next
        Next

        Return True
    End Function
    ''' <summary>
    ''' Column 0 is hidden and columns 1 to 8 are headed B7 down to B0, so the most significant bit
    ''' sits on the left. Column 9, headed "Val", holds the value that Button4_Click writes back
    ''' into Grid1. Row 1 is the only data row.
    ''' </summary>
    Public Sub initGrid2()
        With Grid2
            .Column(0).Visible = False
            .Rows = 2
            .Cols = 10

            For I As Integer = 0 To 7
                .Column(I + 1).Width = 30
                .Column(I + 1).Alignment = FlexCell.AlignmentEnum.CenterCenter
                .Cell(0, I + 1).Text = $"B{7 - I}"
            Next
            .Column(9).Width = 30
            .Column(9).Alignment = FlexCell.AlignmentEnum.CenterCenter
            .Cell(0, 9).Text = "Val"
        End With

    End Sub

    Private Sub Grid1_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles Grid1.Click
        If Grid1.ActiveCell.Row = 0 Then Exit Sub
        Dim str As String = String.Empty
        For i As Integer = 1 To Grid1.Cols - 1
            str = str + Grid1.Cell(Grid1.ActiveCell.Row, i).Text.Trim + " "
        Next
        ' Setting TextBox2 runs TextBox2_TextChanged, so the whole clicked row is validated as a
        ' command.
        TextBox2.Text = str.Trim

        str = Grid1.Cell(Grid1.ActiveCell.Row, Grid1.ActiveCell.Col).Text.Trim
        ' A single digit is padded on the left, so "A" becomes "0A". Longer or non-hex text skips
        ' the bit display below.
        If str.Length < 2 Then
            str = str.PadLeft(2, "0")
        End If
        ' Values that are not exactly two hex digits are not decoded, so Grid2 keeps the bits
        ' and tag of the previous cell.
        Dim parsed As Byte
        If str.Length = 2 AndAlso Byte.TryParse(str, System.Globalization.NumberStyles.HexNumber, Nothing, parsed) Then
            Dim b As Byte = HexStrToByte(str)

            For i As Integer = 0 To 7
                ' Shifting right by 7 - i makes Grid2 column i + 1 hold bit 7 - i. Example: 0x0A
                ' is 00001010, so i = 4 shifts by 3 and gives 1 in column 5, under B3.
                Dim bit As Integer = CType((b >> (7 - i)) And &H1, Integer)   '取最低位
                Grid2.Cell(1, i + 1).Text = bit.ToString
                If i = 0 Then
                    ' Records the source cell so Button4_Click knows where to write the edited
                    ' value. It is set only when a byte was decoded.
                    Grid2.Cell(1, 1).Tag = $"{Grid1.ActiveCell.Row},{Grid1.ActiveCell.Col}"
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Convert.ToByte with base 16 throws on text that is not hex or is above FF. Grid1_Click calls
    ''' it only after TryParse has accepted the two digits.
    ''' </summary>
    Public Function HexStrToByte(ByVal hex As String) As Byte
        Return Convert.ToByte(hex, 16)
    End Function
End Class
