' Lists, deletes and downloads infrared packet records kept in the remote TBL_RCU_InfraredPacket
' table, with separate paths for air conditioners and TVs. Each action builds its own DbExecutor
' from RemoteDbType and ConnSQLString, runs one statement made by CmdHelper, and closes it. To
' pick a packet, the user opens the brand, model and version drop-downs in that order, because
' each query filters on the text already chosen in the boxes above it. The download button then
' checks the three boxes, writes the packet bytes into _downFile and compares their MD5 with the
' stored value. Deleting a record needs a confirmation and then a password dialog.
Imports FlexCell
Imports System.IO
Imports RCU.RCUModule
Imports RCU.DbExecutor
Imports RCU.DbHelper

Partial Public Class FrmInfraredFunction
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A new FrmPassword is created on every ExecuteDelete attempt, so this field holds only the
    ''' dialog from the latest attempt.
    ''' </summary>
    Private _frmPass As FrmPassword
    ''' <summary>
    ''' This is the folder that downloaded packets are written to: DownFile beside the program, which
    ''' FrmRCU.DeleteFiles removes when the window closes. StartDownload creates it if it is
    ''' missing, and the file name comes from the PacketName column.
    ''' </summary>
    Private _downFile As String = Path.Combine(Application.StartupPath, "DownFile")
    ''' <summary>
    ''' Maps each Version value to its Remark from the most recent version query. A new dictionary
    ''' replaces it each time, so it reflects whichever air conditioner or TV version drop-down was
    ''' opened last.
    ''' </summary>
    Private Remark_Li As Dictionary(Of String, String)
    ''' <summary>
    ''' Uses the same Version keys as Remark_Li but holds FW_Ver. Both dictionaries are rebuilt
    ''' together in the same loop.
    ''' </summary>
    Private FW_Ver_Li As Dictionary(Of String, String)

#Region "删除数据库中记录"

    ''' <summary>
    ''' Calls InitSQLDataTable before adding rows, then fills the grid with eight columns in this
    ''' order: Type, Brand, Model, Version, CreateDate, PacketMD5, Remark, FW_Ver. DeleteRecord
    ''' depends on the first four columns staying in this order.
    ''' </summary>
    Private Sub RefreshDataTable()
        InitSQLDataTable()
        Dim strSQLInfo As String = ConnSQLString()
        Try
            Using dbExecutorObj As New DbExecutor(RemoteDbType, strSQLInfo)
                dbExecutorObj.Open()
                '执行查询
                Dim searchCmd As String = dbExecutorObj.CmdHelper.DbSearch(RemoteDbName,
                                                                                New List(Of String) From {"Type", "Brand", "Model", "Version", "CreateDate", "PacketMD5", "Remark", "FW_Ver"},
                                                                                "TBL_RCU_InfraredPacket", "")

                Dim databuffer As DataTable = dbExecutorObj.ExecuteDataTable(searchCmd, True)
                ' Table row i goes to grid row i+1 and column j to grid column j+1, so the first
                ' record starts at cell (1,1). For example, the Version of the third record lands
                ' in cell (3,4).
                For i As Integer = 0 To databuffer.Rows.Count - 1 Step +1
                    Me.GrdSqlData.AddItem("", True)
                    For j As Integer = 0 To databuffer.Columns.Count - 1 Step +1
                        Me.GrdSqlData.Cell(i + 1, j + 1).Text = databuffer.Rows(i).Item(j).ToString
                    Next
                Next
                dbExecutorObj.Close()
            End Using
        Catch ex As Exception
            ' Errors are written only to the console. Any rows added before the failure stay in
            ' the grid.
            Console.WriteLine($"Error:{ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' The button and the context-menu item below run the same refresh.
    ''' </summary>
    Private Sub BtnRefresh_Click(sender As Object, e As EventArgs) Handles BtnRefresh.Click
        RefreshDataTable()

    End Sub

    Private Sub 刷新列表ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 刷新列表ToolStripMenuItem.Click
        RefreshDataTable()
    End Sub

    ''' <summary>
    ''' Acts on the grid row that holds the active cell.
    ''' </summary>
    Private Sub 删除记录ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 删除记录ToolStripMenuItem.Click
        DeleteRecord()
    End Sub

    Private Sub DeleteRecord()
        ' Columns 1 to 4 are Type, Brand, Model and Version, in the order RefreshDataTable used in
        ' its search list. These four values identify the rows to delete.
        Dim types As String = Me.GrdSqlData.Cell(GrdSqlData.ActiveCell.Row, 1).Text
        Dim brand As String = Me.GrdSqlData.Cell(GrdSqlData.ActiveCell.Row, 2).Text
        Dim model As String = Me.GrdSqlData.Cell(GrdSqlData.ActiveCell.Row, 3).Text
        Dim version As String = Me.GrdSqlData.Cell(GrdSqlData.ActiveCell.Row, 4).Text

        ' Only rows above zero count as records, so the confirmation and the delete never start
        ' for row 0.
        If GrdSqlData.ActiveCell.Row > 0 Then
            Dim result As DialogResult = MessageBox.Show($"要删除的文件信息如下{vbCrLf}{vbCrLf}类型：{types}{vbCr}品牌：{brand}{vbCr}型号：{model}{vbCr}版本：{version}{vbCrLf}{vbCrLf}是否继续删除？", "警告!!!", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            ' Cancel leaves both the database and the grid unchanged.
            If result = DialogResult.OK Then
                ExecuteDelete(types, brand, model, version)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Repeats by calling itself each time IsDelete is false after OK, until the password is
    ''' accepted or the dialog is cancelled. For example, two wrong passwords followed by a correct
    ''' one show three dialogs and two error boxes, and perform one delete.
    ''' </summary>
    Private Sub ExecuteDelete(types As String, brand As String, model As String, version As String)
        _frmPass = New FrmPassword
        If _frmPass.ShowDialog() = DialogResult.OK Then
            Console.WriteLine("OK")
            If (_frmPass.IsDelete) Then
                DelRecord(types, brand, model, version)    ' DelRecord removes the grid row once the record is gone
                Console.WriteLine("删除完成")
            Else
                MsgBox("密码错误")
                ExecuteDelete(types, brand, model, version)
            End If
        Else
            Console.WriteLine("NO")
        End If
    End Sub

    ''' <summary>
    ''' Deletes every table row whose four key columns equal the given values, so duplicate records
    ''' with the same Type, Brand, Model and Version are removed together.
    ''' </summary>
    Private Sub DelRecord(types As String, brand As String, model As String, version As String)
        Dim sqlDb As String = RemoteDbName
        Dim sqlTb As String = "TBL_RCU_InfraredPacket"
        Try
            Dim strSQLInfo As String = ConnSQLString()
            Using dbExecutorObj As New DbExecutor(RCUModule.RemoteDbType, strSQLInfo)
                dbExecutorObj.Open()
                Console.WriteLine("开始删除...")
                ' Each value has its single quotes doubled so it stays inside its quoted literal.
                ' For example, a brand of O'Neil becomes 'O''Neil'. Column names here are quoted
                ' with backticks written directly, not with FPrefix.
                Dim delCMd As String = dbExecutorObj.CmdHelper.DbDeleteRows(sqlDb, sqlTb, $"`Type` = '{Replace(types, "'", "''")}' And `Brand` = '{Replace(brand, "'", "''")}' And `Model` = '{Replace(model, "'", "''")}' And `Version` = '{Replace(version, "'", "''")}' ")
                dbExecutorObj.ExecuteNonQuery(delCMd)
                Console.WriteLine($"删除语句：{delCMd}")
                ' Reached only if ExecuteNonQuery returned without throwing, so a failed delete
                ' leaves the grid as it was. The rows removed are the grid's current selection,
                ' and the table is not queried again.
                GrdSqlData.Selection.DeleteByRow()
                dbExecutorObj.Close()
            End Using
        Catch ex As Exception
            Console.WriteLine($"Start Delete Record Error:{ex.Message}")
            ' Failures are reported both on the console and to the user.
            MsgBox($"删除失败: {ex.Message}")
        End Try
    End Sub

#End Region


#Region "空调下载"

    ''' <summary>
    ''' The download runs only when brand, model and version are all filled in.
    ''' </summary>
    Private Sub BtnAirDownload_Click(sender As Object, e As EventArgs) Handles BtnAirDownload.Click
        If Not DoenloadProtect() Then
            MsgBox("请选择要下载的空调文件信息!")
        Else
            StartDownload()
        End If
    End Sub

    ''' <summary>
    ''' A box counts as empty when its text is "" or exactly one space. Two spaces, or any other
    ''' text, pass the check. The check does not verify that the text matches a row in the table.
    ''' </summary>
    Private Function DoenloadProtect() As Boolean
        '检查厂商
        If (CBoAirBrand.Text = "") Or (CBoAirBrand.Text = " ") Then
            Return False
        End If
        '空调
        If (CBoAirType.Text = "") Or (CBoAirType.Text = " ") Then
            Return False
        End If
        '版本
        If (CboVersion.Text = "") Or (CboVersion.Text = " ") Then
            Return False
        End If


        Return True
    End Function

    ''' <summary>
    ''' Creates the folder, fetches the matching air-conditioner row, writes PacketData to a file
    ''' named by PacketName, then hashes that file and compares the result with PacketMD5.
    ''' </summary>
    Private Sub StartDownload()
        If Not Directory.Exists(_downFile) Then
            Directory.CreateDirectory(_downFile)
        End If
        Dim cBrand As String = CBoAirBrand.Text
        Dim [cType] As String = CBoAirType.Text
        Dim cVersion As String = CboVersion.Text
        '从远端数据库下载
        Dim strSQLInfo As String = ConnSQLString()
        Try
            Using dbExecutorObj As New DbExecutor(RCUModule.RemoteDbType, strSQLInfo)
                dbExecutorObj.Open()
                '执行查询
                Dim sqlDb As String = RemoteDbName
                Dim sqlTb As String = "TBL_RCU_InfraredPacket"
                ' Type is fixed to the air-conditioner value. Brand, model and version come from
                ' the three combo boxes, with their quotes doubled as in DelRecord.
                Dim searchCmd As String = dbExecutorObj.CmdHelper.DbSearch(sqlDb, New List(Of String) From {"Type", "Brand", "Model", "Version", "PacketName", "PacketData", "PacketMD5"}, sqlTb, $"{FPrefix}Type{FPrefix} = '空调' And {FPrefix}Brand{FPrefix} = '{Replace(cBrand, "'", "''")}' And {FPrefix}Model{FPrefix} = '{Replace([cType], "'", "''")}'And {FPrefix}Version{FPrefix} = '{Replace(cVersion, "'", "''")}'")

                Console.WriteLine($"下载语句：{searchCmd}")

                Dim databuffer As DataTable = dbExecutorObj.ExecuteDataTable(searchCmd, True)

                ' Only the first matching row is used. With no match, databuffer.Rows(0) throws, and
                ' the catch shows the same failure message as a checksum mismatch.
                Dim packetName As String = databuffer.Rows(0)("PacketName")
                Dim mdFive As String = databuffer.Rows(0)("PacketMD5")

                Console.WriteLine($"包名:{databuffer.Rows(0)("PacketName")}")

                ' PacketData is converted straight to a byte array. A null value makes the
                ' conversion throw, and the catch handles it.
                Dim bytes() As Byte = databuffer.Rows(0)("PacketData")
                ' Logs the packet bytes decoded as UTF-8 text.
                Console.WriteLine($"数据包数据：{System.Text.Encoding.UTF8.GetString(bytes)}")
                ' File.WriteAllBytes replaces any existing file with the same packet name.
                File.WriteAllBytes($"{_downFile}\{packetName}", bytes)

                PauseWait(200)
                ' Hashes the file as it was written to disk rather than the bytes held in memory,
                ' so the check covers the write as well.
                Dim localMD5 As String = GetFileMd5($"{_downFile}\{packetName}")

                Console.WriteLine($"云端MD5值：{mdFive}")
                Console.WriteLine($"本地MD5值：{localMD5}")
                ' String.Compare is case-sensitive, so the stored PacketMD5 must match
                ' GetFileMd5's output exactly, including the case of letters. On a mismatch the
                ' written file stays in _downFile.
                If (String.Compare(mdFive, localMD5) = 0) Then
                    ' The import box gets the path only when the checksums match.
                    TBoAirImport.Text = $"{_downFile}\{packetName}"
                    MsgBox("校验完成,文件无误,已导入成功!")
                Else
                    MsgBox("校验失败! 请重试")
                End If
                dbExecutorObj.Close()
            End Using

        Catch ex As Exception
            ' Any exception shows the same message as a checksum mismatch: no matching row, a null
            ' column, or a failure to write or hash the file.
            MsgBox("校验失败! 请重试")
        End Try
    End Sub

#Region "空调品牌"

    ''' <summary>
    ''' Reloads the brand list on every open and clears the model and version text, because both
    ''' depend on the brand.
    ''' </summary>
    Private Sub CBoAirBrand_DropDown(sender As Object, e As EventArgs) Handles CBoAirBrand.DropDown
        CBoAirBrand.Items.Clear()

        SelectBrand()

        '当前版本和类型清空
        CBoAirType.Text = Nothing
        CboVersion.Text = Nothing
    End Sub

    ''' <summary>
    ''' Group by Brand returns one row per distinct air-conditioner brand, so the list has no
    ''' duplicates.
    ''' </summary>
    Private Sub SelectBrand()
        Dim strList As New List(Of String)
        Dim strSQLInfo As String = ConnSQLString()
        Try
            Using dbExecutorObj As New DbExecutor(RemoteDbType, strSQLInfo)
                dbExecutorObj.Open()

                '执行查询
                Dim sqlDb As String = RemoteDbName
                Dim sqlTb As String = "TBL_RCU_InfraredPacket"
                Dim searchCmdStr As String = dbExecutorObj.CmdHelper.DbSearch(sqlDb,
                                                                       New List(Of String) From {
                                                                        "Brand"},
                                                                       sqlTb, $"{FPrefix}Type{FPrefix} = '空调' Group by {FPrefix}Brand{FPrefix}")

                Console.WriteLine($"TextXXX: {searchCmdStr}")

                Dim databuffer As DataTable = dbExecutorObj.ExecuteDataTable(searchCmdStr, True)
                For i As Integer = 0 To databuffer.Rows.Count - 1 Step 1
                    ' Each value is converted from Object to String. A null value throws, and
                    ' because AddRange runs only after the loop, the box is then left empty.
                    strList.Add(databuffer.Rows(i)(0))
                Next

                CBoAirBrand.Items.AddRange(strList.ToArray())
                dbExecutorObj.Close()
            End Using
        Catch ex As Exception
            Console.WriteLine($"厂商 Error:{ex.Message}")
        End Try
    End Sub

#End Region

#Region "空调型号"

    ''' <summary>
    ''' Clears the version text because the version list depends on the model being chosen here.
    ''' </summary>
    Private Sub CBoAirType_DropDown(sender As Object, e As EventArgs) Handles CBoAirType.DropDown
        CBoAirType.Items.Clear()
        SelectModel()
        CboVersion.Text = Nothing
    End Sub

    Private Sub SelectModel()
        ' Reads the brand text as it is at open time. The query matches only rows whose Brand
        ' equals that text exactly.
        Dim strBrand As String = CBoAirBrand.Text
        Dim strList As New List(Of String)

        Dim strSQLInfo As String = ConnSQLString()
        Try
            Using dbExecutorObj As New DbExecutor(RCUModule.RemoteDbType, strSQLInfo)
                dbExecutorObj.Open()

                '执行查询
                Dim sqlDb As String = RCUModule.RemoteDbName
                Dim sqlTb As String = "TBL_RCU_InfraredPacket"
                Dim searchCmd As String = dbExecutorObj.CmdHelper.DbSearch(sqlDb,
                                                                       New List(Of String) From {
                                                                        "Model"},
                                                                       sqlTb, $"{FPrefix}Type{FPrefix} = '空调' And {FPrefix}Brand{FPrefix} = '{Replace(strBrand, "'", "''")}' Group by {FPrefix}Model{FPrefix}")
                Console.WriteLine($"Model: {searchCmd}")
                Dim databuffer As DataTable = dbExecutorObj.ExecuteDataTable(searchCmd, True)
                For i As Integer = 0 To databuffer.Rows.Count - 1 Step 1
                    strList.Add(databuffer.Rows(i)(0))
                Next

                CBoAirType.Items.AddRange(strList.ToArray())
                dbExecutorObj.Close()
            End Using
        Catch ex As Exception
            Console.WriteLine($"型号 Error:{ex.Message}")
        End Try
    End Sub

#End Region

#Region "空调版本"

    ''' <summary>
    ''' Unlike the brand and model drop-downs, this one clears nothing else, because no box depends
    ''' on the version.
    ''' </summary>
    Private Sub CboVersion_DropDown(sender As Object, e As EventArgs) Handles CboVersion.DropDown
        CboVersion.Items.Clear()
        SelectVersion()
    End Sub

    ''' <summary>
    ''' Also fills Remark_Li and FW_Ver_Li for the versions listed.
    ''' </summary>
    Private Sub SelectVersion()
        Dim strBrand As String = CBoAirBrand.Text
        Dim strTypeStr As String = CBoAirType.Text
        Dim strList As New List(Of String)
        Dim strSQLInfo As String = ConnSQLString()
        Try
            Using dbExecutorObj As New DbExecutor(RCUModule.RemoteDbType, strSQLInfo)
                dbExecutorObj.Open()
                '执行查询

                Dim sqlDb As String = RemoteDbName
                Dim sqlTb As String = "TBL_RCU_InfraredPacket"
                ' There is no Group by here, so every matching row comes back. A version stored
                ' twice appears twice in the list.
                Dim searchCmd As String = dbExecutorObj.CmdHelper.DbSearch(sqlDb, New List(Of String) From {
                                                                        "Version", "Remark", "FW_Ver"
                                                                       }, sqlTb, $"{FPrefix}Type{FPrefix} = '空调' And {FPrefix}Brand{FPrefix} = '{Replace(strBrand, "'", "''")}' And {FPrefix}Model{FPrefix} = '{Replace(strTypeStr, "'", "''")}' ")
                Console.WriteLine($"Version: {searchCmd}")

                Dim databuffer As DataTable = dbExecutorObj.ExecuteDataTable(searchCmd, True)
                ' Both dictionaries are replaced before the loop, so entries from an earlier query
                ' never carry over.
                Remark_Li = New Dictionary(Of String, String)
                FW_Ver_Li = New Dictionary(Of String, String)
                For i As Integer = 0 To databuffer.Rows.Count - 1 Step 1
                    strList.Add(databuffer.Rows(i)(0))
                    ' When a version repeats, the first row's Remark and FW_Ver are kept, and the
                    ' later rows are added to the list only.
                    If Not Remark_Li.ContainsKey(databuffer.Rows(i)(0)) Then
                        Remark_Li.Add(databuffer.Rows(i)(0), databuffer.Rows(i)(1))
                        FW_Ver_Li.Add(databuffer.Rows(i)(0), databuffer.Rows(i)(2))
                    End If
                Next
                CboVersion.Items.AddRange(strList.ToArray())
                dbExecutorObj.Close()
            End Using
        Catch ex As Exception
            Console.WriteLine($"版本 Error:{ex.Message}")
        End Try
    End Sub

#End Region

#End Region
#Region "电视下载"

    ''' <summary>
    ''' Same check-then-download path as the air-conditioner button, using the TV boxes.
    ''' </summary>
    Private Sub BtnTvDownload_Click(sender As Object, e As EventArgs) Handles BtnTvDownload.Click
        If Not DoenloadTvProtect() Then
            MsgBox("请选择要下载的电视文件信息!")
        Else
            StartTvDownload()
        End If
    End Sub

#Region "名称"

    ''' <summary>
    ''' Same as the air-conditioner brand drop-down: reloads and clears the TV model and version
    ''' text.
    ''' </summary>
    Private Sub CBoTVBrand_DropDown(sender As Object, e As EventArgs) Handles CBoTVBrand.DropDown
        CBoTVBrand.Items.Clear()

        SelectTVBrand()

        '当前版本和类型清空
        CBoTVModel.Text = Nothing
        CBoTVVersion.Text = Nothing
    End Sub

    ''' <summary>
    ''' Same query as SelectBrand except Type is the TV value.
    ''' </summary>
    Private Sub SelectTVBrand()
        Dim strList As New List(Of String)
        Dim strSQLInfo As String = ConnSQLString()
        Try
            Using dbExecutorObj As New DbExecutor(RCUModule.RemoteDbType, strSQLInfo)
                dbExecutorObj.Open()

                '执行查询
                Dim sqlDb As String = RCUModule.RemoteDbName
                Dim sqlTb As String = "TBL_RCU_InfraredPacket"
                Dim searchCmdStr As String = dbExecutorObj.CmdHelper.DbSearch(sqlDb,
                                                                       New List(Of String) From {
                                                                        "Brand"},
                                                                       sqlTb, $"{FPrefix}Type{FPrefix} = '电视' Group by {FPrefix}Brand{FPrefix}")

                Console.WriteLine($"查询厂商语句： {searchCmdStr}")
                Dim databuffer As DataTable = dbExecutorObj.ExecuteDataTable(searchCmdStr, True)
                For i As Integer = 0 To databuffer.Rows.Count - 1 Step 1
                    strList.Add(databuffer.Rows(i)(0))
                Next

                CBoTVBrand.Items.AddRange(strList.ToArray())
                dbExecutorObj.Close()
            End Using
        Catch ex As Exception
            Console.WriteLine($"电视厂商 Error:{ex.Message}")
        End Try
    End Sub

#End Region

#Region "型号"

    ''' <summary>
    ''' Clears the TV version text, which depends on the model.
    ''' </summary>
    Private Sub CBoTVModel_DropDown(sender As Object, e As EventArgs) Handles CBoTVModel.DropDown
        CBoTVModel.Items.Clear()
        SelectTVModel()
        CBoTVVersion.Text = Nothing
    End Sub
    ''' <summary>
    ''' Lists the distinct models for the chosen TV brand. An empty or failed result leaves the box
    ''' empty.
    ''' </summary>
    Private Sub SelectTVModel()
        Dim strBrand As String = CBoTVBrand.Text
        Dim strList As New List(Of String)

        Dim strSQLInfo As String = ConnSQLString()
        Try
            Using dbExecutorObj As New DbExecutor(RCUModule.RemoteDbType, strSQLInfo)
                dbExecutorObj.Open()

                '执行查询
                Dim sqlDb As String = RCUModule.RemoteDbName
                Dim sqlTb As String = "TBL_RCU_InfraredPacket"
                Dim searchCmd As String = dbExecutorObj.CmdHelper.DbSearch(sqlDb,
                                                                       New List(Of String) From {
                                                                        "Model"},
                                                                       sqlTb, $"{FPrefix}Type{FPrefix} = '电视' And {FPrefix}Brand{FPrefix} = '{Replace(strBrand, "'", "''")}' Group by {FPrefix}Model{FPrefix}")
                Console.WriteLine($"Model: {searchCmd}")
                Dim databuffer As DataTable = dbExecutorObj.ExecuteDataTable(searchCmd, True)
                For i As Integer = 0 To databuffer.Rows.Count - 1 Step 1
                    strList.Add(databuffer.Rows(i)(0))
                Next

                CBoTVModel.Items.AddRange(strList.ToArray())
                dbExecutorObj.Close()
            End Using
        Catch ex As Exception
            Console.WriteLine($"型号 Error:{ex.Message}")
        End Try
    End Sub

#End Region

#Region "版本"

    ''' <summary>
    ''' Reloads the TV versions for the current brand and model.
    ''' </summary>
    Private Sub CBoTVVersion_DropDown(sender As Object, e As EventArgs) Handles CBoTVVersion.DropDown
        CBoTVVersion.Items.Clear()
        SelectTvVersion()

    End Sub

    ''' <summary>
    ''' Replaces the same Remark_Li and FW_Ver_Li used by the air-conditioner versions, so after
    ''' this runs they hold TV data.
    ''' </summary>
    Private Sub SelectTvVersion()
        Dim strBrand As String = CBoTVBrand.Text
        Dim strTypeStr As String = CBoTVModel.Text
        Dim strList As New List(Of String)
        Dim strSQLInfo As String = ConnSQLString()
        Try
            Using dbExecutorObj As New DbExecutor(RCUModule.RemoteDbType, strSQLInfo)
                dbExecutorObj.Open()
                '执行查询
                Dim sqlDb As String = RemoteDbName
                Dim sqlTb As String = "TBL_RCU_InfraredPacket"
                Dim searchCmd As String = dbExecutorObj.CmdHelper.DbSearch(sqlDb, New List(Of String) From {
                                                                        "Version", "Remark", "FW_Ver"
                                                                       }, sqlTb, $"{FPrefix}Type{FPrefix} = '电视' And {FPrefix}Brand{FPrefix} = '{Replace(strBrand, "'", "''")}' And {FPrefix}Model{FPrefix} = '{Replace(strTypeStr, "'", "''")}' ")
                Console.WriteLine($"Version: {searchCmd}")

                Dim databuffer As DataTable = dbExecutorObj.ExecuteDataTable(searchCmd, True)
                FW_Ver_Li = New Dictionary(Of String, String)
                Remark_Li = New Dictionary(Of String, String)
                For i As Integer = 0 To databuffer.Rows.Count - 1 Step 1
                    strList.Add(databuffer.Rows(i)(0))
                    If Not Remark_Li.ContainsKey(databuffer.Rows(i)(0)) Then
                        Remark_Li.Add(databuffer.Rows(i)(0), databuffer.Rows(i)(1))
                        FW_Ver_Li.Add(databuffer.Rows(i)(0), databuffer.Rows(i)(2))
                    End If
                Next
                CBoTVVersion.Items.AddRange(strList.ToArray())
                dbExecutorObj.Close()
            End Using
        Catch ex As Exception
            Console.WriteLine($"版本 Error:{ex.Message}")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Same rule as DoenloadProtect: "" or a single space counts as empty.
    ''' </summary>
    Private Function DoenloadTvProtect() As Boolean
        '检查厂商
        If (CBoTVBrand.Text = "") Or (CBoTVBrand.Text = " ") Then
            Return False
        End If
        If (CBoTVModel.Text = "") Or (CBoTVModel.Text = " ") Then
            Return False
        End If
        '版本
        If (CBoTVVersion.Text = "") Or (CBoTVVersion.Text = " ") Then
            Return False
        End If


        Return True
    End Function

    ''' <summary>
    ''' Downloads the chosen TV packet from the remote database into _downFile, checks its MD5 and
    ''' puts its path in the TV import box, as StartDownload does for the air conditioner.
    ''' </summary>
    Private Sub StartTvDownload()
        If Not Directory.Exists(_downFile) Then
            Directory.CreateDirectory(_downFile)
        End If
        Dim strSQLInfo As String = ConnSQLString()
        Try
            Using dbExecutorObj As New DbExecutor(RCUModule.RemoteDbType, strSQLInfo)
                dbExecutorObj.Open()
                ' The three values are passed as parameters named to match @Brand, @Model and
                ' @Version in the condition below, instead of being written into the statement
                ' text.
                dbExecutorObj.AddDbParameter(DbType.AnsiString, "Brand", CBoTVBrand.Text)
                dbExecutorObj.AddDbParameter(DbType.AnsiString, "Model", CBoTVModel.Text)
                dbExecutorObj.AddDbParameter(DbType.AnsiString, "Version", CBoTVVersion.Text)
                Dim searchCmd As String = dbExecutorObj.CmdHelper.DbSearch(RemoteDbName, New List(Of String) From {"Type", "Brand", "Model", "Version", "PacketName", "PacketData", "PacketMD5"}, "TBL_RCU_InfraredPacket", $"{FPrefix}Type{FPrefix} = '电视' And {FPrefix}Brand{FPrefix} = @Brand And {FPrefix}Model{FPrefix} = @Model And {FPrefix}Version{FPrefix} = @Version")
                Console.WriteLine($"下载语句：{searchCmd}")

                Dim databuffer As DataTable = dbExecutorObj.ExecuteDataTable(searchCmd, True)
                ' As in StartDownload, only the first matching row is used. With no match, Rows(0)
                ' throws into the catch.
                Dim packetName As String = databuffer.Rows(0)("PacketName")
                Dim mdFive As String = databuffer.Rows(0)("PacketMD5")
                Dim bytes() As Byte = databuffer.Rows(0)("PacketData")
                File.WriteAllBytes($"{_downFile}\{packetName}", bytes)

                PauseWait(200)
                Dim localMD5 As String = GetFileMd5($"{_downFile}\{packetName}")
                Console.WriteLine($"云端MD5值：{mdFive}")
                Console.WriteLine($"本地MD5值：{localMD5}")
                ' The same case-sensitive comparison as StartDownload.
                If (String.Compare(mdFive, localMD5) = 0) Then
                    ' The verified TV packet path goes into TextBox1, not into the air-conditioner
                    ' import box.
                    TextBox1.Text = $"{_downFile}\{packetName}"
                    MsgBox("校验完成,文件无误,已导入成功!")
                Else
                    MsgBox("校验失败! 请重试")
                End If
                dbExecutorObj.Close()
            End Using

        Catch ex As Exception
            ' Every exception is reported with the checksum failure message.
            MsgBox("校验失败! 请重试")
        End Try
    End Sub


#End Region


End Class
