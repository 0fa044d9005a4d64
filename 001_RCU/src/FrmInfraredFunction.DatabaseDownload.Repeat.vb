' Manages infrared packet files stored in one remote database table: uploading a packet under a
' type/brand/model/version key, listing the records in a grid, deleting a selected record behind a
' password dialog, and downloading an air-conditioner packet to a local folder with an MD5 check.
' Each operation opens its own DbExecutor, registers named parameters on it, has CmdHelper build
' the SQL text and then runs that text on the same connection, so the parameters bind by name. The
' air-conditioner and TV selectors cascade from brand to model to version. Opening a combo box
' reloads its items filtered by the combos before it and clears the text of the combos after it.
' The four key columns identify a record, and an upload that matches an existing key replaces that
' record only after the user confirms.
Imports System.IO

Partial Public Class FrmInfraredFunction
    Inherits System.Windows.Forms.Form
    Implements IModuleForm

    ''' <summary>
    ''' 录入信息
    ''' </summary>
    Private Sub ConnectingToDatabase()
        ' The type, brand, model and version entered here together form the key that the existence
        ' check, the overwrite delete and the insert below all match on.
        Dim irType = TboxType.Text '设备类型
        Dim irBrand = TboxBrand.Text '设备厂商
        Dim irModel = TboxModel.Text '设备模型
        Dim irVersion = TboxVersion.Text '设备版本号
        ' The packet name is built from the four key fields. For example, type "T", brand "B",
        ' model "M1" and version "2" give "T_B_M1_2.dat", and a later download writes the file
        ' under this name.
        Dim irPacketName = String.Format("{0}_{1}_{2}_{3}.dat", irType, irBrand, irModel, irVersion) '文件包名
        ' TboPacketName holds the path of the local packet file. It is read before the Try block,
        ' so a missing or unreadable file throws out of this method and is not caught by the
        ' handler below.
        Dim irPacketData = TboPacketName.Text ' 文件包
        ' Despite its name, dataMD5 holds the whole raw file contents, and these bytes are what go
        ' into the PacketData column.
        Dim dataMD5 As Byte() = File.ReadAllBytes(irPacketData)
        ' The file hash is stored next to the data so that StartDownload can recompute it on the
        ' written file and compare the two strings.
        Dim getPacketMD5 As String = RCUModule.GetFileMd5(irPacketData)
        Dim irRemark As String = TboRemark.Text '备注

        ' TextBox4 supplies the firmware version string that is stored in the FW_Ver column.
        Dim fw_Ver As String = TextBox4.Text 'FW_Ver

        Try
            Dim connStr = RCUModule.ConnSQLString()
            ' The Using block disposes the connection even when a step throws; the explicit Close
            ' calls only end it earlier on the normal paths.
            Using conn As New DbExecutor(RCUModule.RemoteDbType, connStr)
                conn.Open()

                Dim dbName = RCUModule.RemoteDbName
                Dim irTableName = "TBL_RCU_InfraredPacket"
                Dim cmdText As String
                Dim getValue As String

                ' The column names collect here in the same order as the parameters are added.
                ' DbInsertParam later builds the insert from this list, so each listed name needs
                ' a parameter registered under that exact name.
                Dim inertValueDic As List(Of String) = New List(Of String)()

                ' getValue serves as both the column name and the parameter name, which is why the
                ' @Type, @Brand, @Model and @Version placeholders in the conditions below bind to
                ' these values.
                getValue = "Type"
                inertValueDic.Add(getValue)
                conn.AddDbParameter(System.Data.DbType.AnsiString, getValue, irType)

                getValue = "Brand"
                inertValueDic.Add(getValue)
                conn.AddDbParameter(System.Data.DbType.AnsiString, getValue, irBrand)

                getValue = "Model"
                inertValueDic.Add(getValue)
                conn.AddDbParameter(System.Data.DbType.AnsiString, getValue, irModel)

                getValue = "Version"
                inertValueDic.Add(getValue)
                conn.AddDbParameter(System.Data.DbType.AnsiString, getValue, irVersion)

                getValue = "CreateDate"
                inertValueDic.Add(getValue)
                ' The creation time is passed as text formatted to whole seconds under
                ' DbType.DateTime, so any sub-second part of Now is dropped.
                conn.AddDbParameter(System.Data.DbType.DateTime, getValue, String.Format("{0:yyyy-MM-dd HH:mm:ss}", Now)) '创建时间

                getValue = "PacketName"
                inertValueDic.Add(getValue)
                conn.AddDbParameter(System.Data.DbType.AnsiString, getValue, irPacketName) '包名

                getValue = "PacketData"
                inertValueDic.Add(getValue)
                ' The packet bytes are bound as Binary, so the file goes into the row unchanged.
                conn.AddDbParameter(System.Data.DbType.Binary, getValue, dataMD5) '包数据

                getValue = "PacketMD5"
                inertValueDic.Add(getValue)
                conn.AddDbParameter(System.Data.DbType.AnsiString, getValue, getPacketMD5) 'MD5

                getValue = "Remark"
                inertValueDic.Add(getValue)
                ' Remark and FW_Ver are bound as DbType.String (Unicode), while the key columns
                ' are bound as AnsiString.
                conn.AddDbParameter(System.Data.DbType.String, getValue, irRemark) '备注

                getValue = "FW_Ver"
                inertValueDic.Add(getValue)
                conn.AddDbParameter(System.Data.DbType.String, getValue, fw_Ver) 'FW_Ver

                ' The four key columns are both the selected columns and the columns compared in
                ' the condition, so any returned row means a record with this key already exists.
                Dim whereCondition As List(Of String) = New List(Of String) From {"Type", "Brand", "Model", "Version"}
                ' FPrefix wraps each column name on both sides. The parameters registered above
                ' serve this search, the delete and the insert, because all three run on this one
                ' connection.
                Dim selectCmd = conn.CmdHelper.DbSearch(dbName, whereCondition, irTableName,
                                              $"{RCUModule.FPrefix}Type{RCUModule.FPrefix} = @Type And {RCUModule.FPrefix}Brand{RCUModule.FPrefix} = @Brand And {RCUModule.FPrefix}Model{RCUModule.FPrefix} = @Model And {RCUModule.FPrefix}Version{RCUModule.FPrefix} = @Version")
                Dim selectViewData = conn.ExecuteDataTable(selectCmd, True)
                Console.WriteLine($"查询语句：{selectViewData.Rows.Count}")
                ' When a match exists, choosing OK deletes the old rows and falls through to the
                ' insert, while Cancel closes the connection and leaves the table unchanged.
                If selectViewData.Rows.Count > 0 Then
                    Dim result = MessageBox.Show("文件已存在! 是否覆盖？", "提示",
                                   MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                    If result = DialogResult.OK Then
                        Dim delCmd = conn.CmdHelper.DbDeleteRows(dbName, irTableName,
                            $"{RCUModule.FPrefix}Type{RCUModule.FPrefix} = @Type And {RCUModule.FPrefix}Brand{RCUModule.FPrefix} = @Brand And {RCUModule.FPrefix}Model{RCUModule.FPrefix} = @Model And {RCUModule.FPrefix}Version{RCUModule.FPrefix} = @Version")
                        ' The delete runs before the insert, so the upload replaces the existing
                        ' record instead of adding a second row with the same key.
                        conn.ExecuteNonQuery(delCmd)
                        Console.WriteLine($"删除语句：{delCmd}")
                    Else
                        conn.Close()
                        Exit Sub
                    End If
                End If
                '键指定字段列表 inertValueDic,不需要是全部字段,但strValue的值需要对应字段的数量和顺序,否则插入失败
                cmdText = conn.CmdHelper.DbInsertParam(dbName, irTableName, inertValueDic)

                ' The insert text is logged before it runs, and any exception from running it goes
                ' to the catch below.
                Console.WriteLine($"录入 cmdText:{cmdText}")
                ' The row count is not checked, so every insert that does not throw is reported as
                ' a success.
                conn.ExecuteNonQuery(cmdText)
                MsgBox("录入成功")
                conn.Close()
            End Using
        Catch ex As Exception
            ' Failures are written to the console and shown to the user in a message.
            Console.WriteLine($"Error:{ex.Message}")
            ' A database failure anywhere in the block reports its exception message to the user;
            ' nothing is retried.
            MsgBox($"录入失败: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' 写入保护
    ''' </summary>
    ''' <returns></returns>
    Private Function WriteProtect() As Boolean
        ' Returns True only when the packet path and all four key fields contain more than
        ' whitespace. Remark and FW_Ver may be left empty.
        If String.IsNullOrWhiteSpace(TboPacketName.Text) Then Return False
        If String.IsNullOrWhiteSpace(TboxType.Text) Then Return False
        If String.IsNullOrWhiteSpace(TboxBrand.Text) Then Return False
        If String.IsNullOrWhiteSpace(TboxVersion.Text) Then Return False
        If String.IsNullOrWhiteSpace(TboxModel.Text) Then Return False
        Return True
    End Function


    ''' <summary>
    ''' 查询数据
    ''' </summary>
    Private Sub RefreshDataTable()
        ' The grid is prepared first, and the rows read below are then appended to it with
        ' AddItem.
        InitSQLDataTable()

        Dim connStr = RCUModule.ConnSQLString()
        Try
            Using conn As New DbExecutor(RCUModule.RemoteDbType, connStr)
                conn.Open()

                Dim dbName = RCUModule.RemoteDbName
                Dim tableName = "TBL_RCU_InfraredPacket"
                ' The order of these columns fixes the grid columns: 1 is Type, 2 Brand, 3 Model
                ' and 4 Version, and DeleteRecord reads the key back by these indexes. PacketData
                ' is not selected, so the listing does not load the binary contents.
                Dim selectKey As List(Of String) = New List(Of String) From {"Type", "Brand", "Model", "Version", "CreateDate", "PacketMD5", "Remark", "FW_Ver"}
                ' An empty condition returns every row in the table.
                Dim selectCmd = conn.CmdHelper.DbSearch(dbName, selectKey, tableName, "")
                Dim selectViewData = conn.ExecuteDataTable(selectCmd, True)

                ' Grid coordinates are offset by one from result coordinates. For example, result
                ' row 0, column 0 (Type) lands in cell (1, 1), which leaves grid row 0 and column
                ' 0 outside the data.
                For i As Integer = 0 To selectViewData.Rows.Count - 1
                    GrdSqlData.AddItem("", True)

                    For j As Integer = 0 To selectViewData.Columns.Count - 1
                        '显示时可以根据自己需求来赋值
                        GrdSqlData.Cell(i + 1, j + 1).Text = selectViewData(i)(j).ToString()
                    Next
                Next

                conn.Close()
            End Using
        Catch ex As Exception
            ' Errors are only logged, so the grid keeps whatever rows were filled before the
            ' failure.
            Console.WriteLine($"Error:{ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' The refresh button and the refresh menu item both just reload the grid through
    ''' RefreshDataTable.
    ''' </summary>
    Private Sub BtnRefresh_Click(sender As Object, e As EventArgs)
        RefreshDataTable()
    End Sub

    Private Sub 刷新列表ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        RefreshDataTable()
    End Sub

    Private Sub 删除记录ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        DeleteRecord()
    End Sub

#Region "删除操作"

    Private Sub DeleteRecord()
        ' The key is read from grid columns 1 to 4 of the active row, which matches the column
        ' order selected in RefreshDataTable.
        Dim types As String = GrdSqlData.Cell(GrdSqlData.ActiveCell.Row, 1).Text
        Dim brand As String = GrdSqlData.Cell(GrdSqlData.ActiveCell.Row, 2).Text
        Dim model As String = GrdSqlData.Cell(GrdSqlData.ActiveCell.Row, 3).Text
        Dim version As String = GrdSqlData.Cell(GrdSqlData.ActiveCell.Row, 4).Text
        ' Row 0 holds no data, so the confirmation and the deletion are offered only for rows 1
        ' and above.
        If GrdSqlData.ActiveCell.Row > 0 Then
            Dim result = MessageBox.Show($"要删除的文件信息如下{vbNewLine}{vbNewLine}类型：{types}{vbCr}品牌：{brand}{vbCr}型号：{model}{vbCr}版本：{version}{vbNewLine}{vbNewLine}是否继续删除？", "警告!!!", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            If result = DialogResult.OK Then
                ' The user confirmed the key shown in the message; the password check still comes
                ' before anything is removed.
                ExecuteDelete(types, brand, model, version)
            End If
        End If
    End Sub

    ''' <summary>
    ''' 执行删除 
    ''' </summary>
    ''' <param name="types"></param>
    ''' <param name="brand"></param>
    ''' <param name="model"></param>
    ''' <param name="version"></param>
    Private Sub ExecuteDelete(types As String, brand As String, model As String, version As String)
        ' A fresh modal password form is created on every attempt and kept in _frmPass so that
        ' IsDelete can be read after the dialog closes.
        _frmPass = New FrmPassword()
        Dim dlgResult As DialogResult = _frmPass.ShowDialog()
        If dlgResult = DialogResult.OK Then
            Console.WriteLine("OK")
            ' IsDelete on the closed dialog decides whether the entered password permits deletion.
            Dim getDel = _frmPass.IsDelete()
            If getDel Then
                DelRecord(types, brand, model, version)
                Console.WriteLine("删除完成")
                ' After the delete, the grid is rebuilt from the database so it matches the table.
                RefreshDataTable()
            Else
                '密码错误
                MsgBox("密码错误")
                ' A wrong password reopens the dialog by calling this method again. This repeats
                ' until the password is accepted or the dialog closes without OK, and each wrong
                ' attempt adds one nested call.
                ExecuteDelete(types, brand, model, version)
            End If
        Else
            ' Closing the dialog without OK deletes nothing.
            Console.WriteLine("NO")
        End If
    End Sub

    ''' <summary>
    ''' 删除一行
    ''' </summary>
    ''' <param name="types"></param>
    ''' <param name="brand"></param>
    ''' <param name="model"></param>
    ''' <param name="version"></param>
    Private Sub DelRecord(types As String, brand As String, model As String, version As String)
        Dim dbName = RCUModule.RemoteDbName
        Dim dbTable = "TBL_RCU_InfraredPacket"
        Try
            Dim connStr = RCUModule.ConnSQLString()
            Using conn As New DbExecutor(RCUModule.RemoteDbType, connStr)
                conn.Open()
                Console.WriteLine("开始删除...")
                ' The four parameters bind to the placeholders of the delete condition, so every
                ' row with this exact key is removed.
                conn.AddDbParameter(System.Data.DbType.AnsiString, "Type", types)
                conn.AddDbParameter(System.Data.DbType.AnsiString, "Brand", brand)
                conn.AddDbParameter(System.Data.DbType.AnsiString, "Model", model)
                conn.AddDbParameter(System.Data.DbType.AnsiString, "Version", version)
                Dim delCmd = conn.CmdHelper.DbDeleteRows(dbName, dbTable, $"`Type` = @Type And `Brand` = @Brand And `Model` = @Model And `Version` = @Version ")
                conn.ExecuteNonQuery(delCmd)
                Console.WriteLine($"删除语句：{delCmd}")
                ' The selected grid row is removed locally right after the database delete, before
                ' ExecuteDelete reloads the whole grid.
                GrdSqlData.Selection.DeleteByRow()
                conn.Close()
            End Using
        Catch ex As Exception
            Console.WriteLine($"Start Delete Record Error:{ex.Message}")
            ' A failure leaves the grid and the table unchanged from this call and shows the
            ' exception message.
            MsgBox($"删除失败: {ex.Message}")
        End Try
    End Sub

#End Region

#Region "空调下载"

    ''' <summary>
    ''' A download starts only when a brand, a model and a version are all chosen.
    ''' </summary>
    Private Sub BtnAirDownload_Click(sender As Object, e As EventArgs) Handles BtnAirDownload.Click
        If Not DoenloadProtect() Then
            MsgBox("请选择要下载的空调文件信息!")
        Else
            StartDownload()
        End If
    End Sub

    Private Function DoenloadProtect() As Boolean
        ' DoenloadProtect treats empty text or a single space as no selection, while other
        ' whitespace passes. Type is not checked because the query fixes it to air conditioners.
        If CBoAirBrand.Text = "" Or CBoAirBrand.Text = " " Then Return False
        If CBoAirType.Text = "" Or CBoAirType.Text = " " Then Return False
        If CboVersion.Text = "" Or CboVersion.Text = " " Then Return False
        Return True
    End Function

    Private Sub StartDownload()
        ' The download folder _downFile is created when it is missing, since WriteAllBytes below
        ' does not create directories.
        If Not Directory.Exists(_downFile) Then Directory.CreateDirectory(_downFile)
        Dim brand As String = CBoAirBrand.Text '厂商
        Dim model As String = CBoAirType.Text '型号
        Dim vo As String = CboVersion.Text '版本
        Dim connStr = RCUModule.ConnSQLString()
        Try
            Using conn As New DbExecutor(RCUModule.RemoteDbType, connStr)
                conn.Open()
                Dim dbName = RCUModule.RemoteDbName
                Dim tableName = "TBL_RCU_InfraredPacket"
                ' PacketData is selected this time so the stored file bytes come back with the
                ' row.
                Dim selectKey As List(Of String) = New List(Of String) From {"Type", "Brand", "Model", "Version", "PacketName", "PacketData", "PacketMD5"}
                conn.AddDbParameter(System.Data.DbType.AnsiString, "Brand", brand)
                conn.AddDbParameter(System.Data.DbType.AnsiString, "Model", model)
                conn.AddDbParameter(System.Data.DbType.AnsiString, "Version", vo)
                ' Type is compared against the literal '空调' (air conditioner) in the SQL text,
                ' while brand, model and version are bound as parameters.
                Dim selectCmd = conn.CmdHelper.DbSearch(dbName, selectKey, tableName,
                                              $"{RCUModule.FPrefix}Type{RCUModule.FPrefix} = '空调' And {RCUModule.FPrefix}Brand{RCUModule.FPrefix} = @Brand And {RCUModule.FPrefix}Model{RCUModule.FPrefix} = @Model And {RCUModule.FPrefix}Version{RCUModule.FPrefix} = @Version")
                Console.WriteLine($"下载语句：{selectCmd}")
                Dim selectViewData = conn.ExecuteDataTable(selectCmd, True)
                ' Only the first matching row is used. If nothing matches, indexing row 0 throws
                ' and the catch below reports a verification failure.
                Dim fileName As String = CStr(selectViewData(0)("PacketName"))
                Dim downMd5 As String = CStr(selectViewData(0)("PacketMD5"))
                Console.WriteLine($"包名:{selectViewData(0)("PacketName")}")
                Dim downByteData = CType(selectViewData(0)("PacketData"), Byte())
                ' The packet bytes are logged after decoding them as UTF-8 text.
                Console.WriteLine($"数据包数据：{System.Text.Encoding.UTF8.GetString(downByteData)}")
                ' The file is written as _downFile\PacketName, replacing any existing file with
                ' that name.
                File.WriteAllBytes($"{_downFile}\{fileName}", downByteData)
                ' The code pauses before re-reading the file that was just written in order to
                ' hash it.
                PauseWait(200)
                ' The local hash uses the same GetFileMd5 as the upload, so a file that arrives
                ' intact gives the same string that is stored in PacketMD5.
                Dim getPacketMD5 As String = GetFileMd5($"{_downFile}\{fileName}")
                Console.WriteLine($"云端MD5值：{downMd5}")
                Console.WriteLine($"本地MD5值：{getPacketMD5}")
                ' String.Compare returns 0 only for equal strings. Only then does the local path
                ' go into TBoAirImport for import.
                If String.Compare(downMd5, getPacketMD5) = 0 Then
                    TBoAirImport.Text = $"{_downFile}\{fileName}"
                    '下载导入成功
                    MsgBox("校验完成,文件无误,已导入成功!")
                Else
                    MsgBox("校验失败! 请重试")
                End If
                conn.Close()
            End Using
        Catch ex As Exception
            ' Every exception, including the no-row case, is reported with the same retry message
            ' as a hash mismatch.
            MsgBox("校验失败! 请重试")
        End Try

    End Sub

    ''' <summary>
    ''' Reopening the brand list refills it from the database and clears the model and version text,
    ''' because those choices depend on the brand.
    ''' </summary>
    Private Sub CBoAirBrand_DropDown(sender As Object, e As EventArgs) Handles CBoAirBrand.DropDown
        CBoAirBrand.Items.Clear()
        SelectBrand()
        CBoAirType.Text = Nothing
        CboVersion.Text = Nothing
    End Sub

    ''' <summary>
    ''' Opening the model list queries by the current brand text and clears the version text, which
    ''' depends on the model.
    ''' </summary>
    Private Sub CBoAirType_DropDown(sender As Object, e As EventArgs) Handles CBoAirType.DropDown
        CBoAirType.Items.Clear()
        SelectModel()
        CboVersion.Text = Nothing
    End Sub

    ''' <summary>
    ''' The versions are reloaded on each opening so that they follow the current brand and model
    ''' text.
    ''' </summary>
    Private Sub CboVersion_DropDown(sender As Object, e As EventArgs) Handles CboVersion.DropDown
        CboVersion.Items.Clear()
        SelectVersion()
    End Sub

    Private Sub SelectBrand()
        Dim brandDownloadList = New List(Of String)
        Dim connStr = RCUModule.ConnSQLString()
        Try
            Using conn As New DbExecutor(RCUModule.RemoteDbType, connStr)
                conn.Open()
                Dim dbName = RCUModule.RemoteDbName
                Dim tableName = "TBL_RCU_InfraredPacket"
                Dim selectKey As List(Of String) = New List(Of String) From {"Brand"}
                ' Group by Brand returns one row per distinct brand among the air-conditioner
                ' records.
                Dim selectCmd = conn.CmdHelper.DbSearch(dbName, selectKey, tableName,
                                              $"{RCUModule.FPrefix}Type{RCUModule.FPrefix} = '空调' Group by {RCUModule.FPrefix}Brand{RCUModule.FPrefix}")
                Console.WriteLine($"TextXXX: {selectCmd}")
                Dim selectViewData = conn.ExecuteDataTable(selectCmd, True)
                For i As Integer = 0 To selectViewData.Rows.Count - 1
                    ' Column 0 of each row is the only selected column, Brand.
                    brandDownloadList.Add(CStr(selectViewData(i)(0)))
                Next
                CBoAirBrand.Items.AddRange(brandDownloadList.ToArray)
                conn.Close()
            End Using
        Catch ex As Exception
            ' On failure the error is only logged and the brand list stays empty.
            Console.WriteLine($"厂商 Error:{ex.Message}")
        End Try
    End Sub

    Private Sub SelectModel()
        ' The brand comes from the combo text at the moment the model list opens.
        Dim brand As String = CBoAirBrand.Text '厂商

        Dim modelDownloadList = New List(Of String)
        Dim connStr = RCUModule.ConnSQLString()
        Try
            Using conn As New DbExecutor(RCUModule.RemoteDbType, connStr)
                conn.Open()
                Dim dbName = RCUModule.RemoteDbName
                Dim tableName = "TBL_RCU_InfraredPacket"
                Dim selectKey As List(Of String) = New List(Of String) From {"Model"}
                conn.AddDbParameter(System.Data.DbType.AnsiString, "Brand", brand)
                ' Filtering on type and brand and grouping by Model gives one entry per distinct
                ' model of that brand.
                Dim selectCmd = conn.CmdHelper.DbSearch(dbName, selectKey, tableName,
                                              $"{RCUModule.FPrefix}Type{RCUModule.FPrefix} = '空调' And {RCUModule.FPrefix}Brand{RCUModule.FPrefix} = @Brand Group by {RCUModule.FPrefix}Model{RCUModule.FPrefix}")
                Console.WriteLine($"Model: {selectCmd}")
                Dim selectViewData = conn.ExecuteDataTable(selectCmd, True)
                For i As Integer = 0 To selectViewData.Rows.Count - 1
                    modelDownloadList.Add(CStr(selectViewData(i)(0)))
                Next
                CBoAirType.Items.AddRange(modelDownloadList.ToArray)
                conn.Close()
            End Using
        Catch ex As Exception
            ' Errors are only logged, which leaves the model list empty.
            Console.WriteLine($"型号 Error:{ex.Message}")
        End Try
    End Sub

    Private Sub SelectVersion()
        Dim brand As String = CBoAirBrand.Text '厂商
        Dim model As String = CBoAirType.Text '型号

        Dim versionDownlodeList = New List(Of String)

        Dim connStr = RCUModule.ConnSQLString()
        Try
            Using conn As New DbExecutor(RCUModule.RemoteDbType, connStr)
                conn.Open()
                Dim dbName = RCUModule.RemoteDbName
                Dim tableName = "TBL_RCU_InfraredPacket"
                ' No grouping is applied here, so a version stored in several rows appears several
                ' times in the list.
                Dim selectKey As List(Of String) = New List(Of String) From {"Version", "Remark", "FW_Ver"}
                conn.AddDbParameter(System.Data.DbType.AnsiString, "Brand", brand)
                conn.AddDbParameter(System.Data.DbType.AnsiString, "Model", model)
                Dim selectCmd = conn.CmdHelper.DbSearch(dbName, selectKey, tableName,
                                              $"{RCUModule.FPrefix}Type{RCUModule.FPrefix} = '空调' And {RCUModule.FPrefix}Brand{RCUModule.FPrefix} = @Brand And {RCUModule.FPrefix}Model{RCUModule.FPrefix} = @Model ")
                Console.WriteLine($"Version: {selectCmd}")
                Dim selectViewData = conn.ExecuteDataTable(selectCmd, True)
                ' Remark_Li and FW_Ver_Li are rebuilt on each opening, keyed by version text, so
                ' they hold only versions of the current brand and model.
                Remark_Li = New Dictionary(Of String, String)
                FW_Ver_Li = New Dictionary(Of String, String)
                For i As Integer = 0 To selectViewData.Rows.Count - 1
                    versionDownlodeList.Add(CStr(selectViewData(i)(0)))
                    ' The ContainsKey check on Remark_Li guards both dictionaries because they are
                    ' always filled together. When a version repeats, the remark and FW_Ver of its
                    ' first row are kept.
                    If Not Remark_Li.ContainsKey(CStr(selectViewData(i)(0))) Then
                        Remark_Li.Add(CStr(selectViewData(i)(0)), CStr(selectViewData(i)(1)))
                        FW_Ver_Li.Add(CStr(selectViewData(i)(0)), CStr(selectViewData(i)(2)))
                    End If
                Next
                ' The version combo receives every version read, including repeats, while the
                ' dictionaries hold one entry for each version.
                CboVersion.Items.AddRange(versionDownlodeList.ToArray)
                conn.Close()
            End Using
        Catch ex As Exception
            ' Errors are only logged, which leaves the version list and the two dictionaries empty
            ' or partly filled.
            Console.WriteLine($"版本 Error:{ex.Message}")
        End Try
    End Sub

#End Region


#Region "电视下载"

    ''' <summary>
    ''' The TV download uses the same gate-then-download pattern as the air-conditioner button,
    ''' through DoenloadTvProtect and StartTvDownload.
    ''' </summary>
    Private Sub BtnTvDownload_Click(sender As Object, e As EventArgs) Handles BtnTvDownload.Click
        If Not DoenloadTvProtect() Then
            MsgBox("请选择要下载的电视文件信息!")
        Else
            StartTvDownload()
        End If
    End Sub

    ''' <summary>
    ''' Reopening the TV brand list refills it and clears the dependent TV model and version text.
    ''' </summary>
    Private Sub CBoTVBrand_DropDown(sender As Object, e As EventArgs) Handles CBoTVBrand.DropDown
        CBoTVBrand.Items.Clear()
        SelectTVBrand()
        CBoTVModel.Text = Nothing
        CBoTVVersion.Text = Nothing
    End Sub

    ''' <summary>
    ''' Opening the TV model list queries by the current TV brand text and clears the version text.
    ''' </summary>
    Private Sub CBoTVModel_DropDown(sender As Object, e As EventArgs) Handles CBoTVModel.DropDown
        CBoTVModel.Items.Clear()
        SelectTVModel()
        CBoTVVersion.Text = Nothing
    End Sub

    ''' <summary>
    ''' The TV versions are reloaded on every opening through SelectTvVersion.
    ''' </summary>
    Private Sub CBoTVVersion_DropDown(sender As Object, e As EventArgs) Handles CBoTVVersion.DropDown
        CBoTVVersion.Items.Clear()
        SelectTvVersion()
    End Sub

    Private Sub SelectTVBrand()
        Dim tvBrandDownloadList = New List(Of String)
        Dim connStr = RCUModule.ConnSQLString()
        Try
            Using conn As New DbExecutor(RCUModule.RemoteDbType, connStr)
                conn.Open()
                Dim dbName = RCUModule.RemoteDbName
                Dim tableName = "TBL_RCU_InfraredPacket"
                Dim selectKey As List(Of String) = New List(Of String) From {"Brand"}
                ' The TV queries fix Type to the literal '电视' (television) and group by Brand so
                ' that each brand appears once.
                Dim selectCmd = conn.CmdHelper.DbSearch(dbName, selectKey, tableName,
                                              $"{RCUModule.FPrefix}Type{RCUModule.FPrefix} = '电视' Group by {RCUModule.FPrefix}Brand{RCUModule.FPrefix}")
                Console.WriteLine($"查询厂商语句： {selectCmd}")
                Dim selectViewData = conn.ExecuteDataTable(selectCmd, True)
                For i As Integer = 0 To selectViewData.Rows.Count - 1
                    tvBrandDownloadList.Add(CStr(selectViewData(i)(0)))
                Next
                CBoTVBrand.Items.AddRange(tvBrandDownloadList.ToArray)
                conn.Close()
            End Using
        Catch ex As Exception
            Console.WriteLine($"电视厂商 Error:{ex.Message}")
        End Try
    End Sub

    Private Sub SelectTVModel()
        ' The TV brand is read from the combo text at the moment the model list opens.
        Dim brand As String = CBoTVBrand.Text '厂商

        Dim tvModelDownloadList = New List(Of String)
        Dim connStr = RCUModule.ConnSQLString()
        Try
            Using conn As New DbExecutor(RCUModule.RemoteDbType, connStr)
                conn.Open()
                Dim dbName = RCUModule.RemoteDbName
                Dim tableName = "TBL_RCU_InfraredPacket"
                Dim selectKey As List(Of String) = New List(Of String) From {"Model"}
                conn.AddDbParameter(System.Data.DbType.AnsiString, "Brand", brand)
                ' Filtering on the TV type and the chosen brand and grouping by Model gives one
                ' entry per distinct model.
                Dim selectCmd = conn.CmdHelper.DbSearch(dbName, selectKey, tableName,
                                              $"{RCUModule.FPrefix}Type{RCUModule.FPrefix} = '电视' And {RCUModule.FPrefix}Brand{RCUModule.FPrefix} = @Brand Group by {RCUModule.FPrefix}Model{RCUModule.FPrefix}")
                Console.WriteLine($"Model: {selectCmd}")
                Dim selectViewData = conn.ExecuteDataTable(selectCmd, True)
                For i As Integer = 0 To selectViewData.Rows.Count - 1
                    tvModelDownloadList.Add(CStr(selectViewData(i)(0)))
                Next
                CBoTVModel.Items.AddRange(tvModelDownloadList.ToArray)
                conn.Close()
            End Using
        Catch ex As Exception
            ' Errors are only logged, which leaves the TV model list empty.
            Console.WriteLine($"型号 Error:{ex.Message}")
        End Try
    End Sub

#End Region


End Class
