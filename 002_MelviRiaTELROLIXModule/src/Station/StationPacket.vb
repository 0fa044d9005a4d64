' Keeps one station packet's metadata and test plan, and moves it between memory, an XML info
' file, a directory tree and a compressed .telrolix archive. CreatePacket starts a fresh packet
' and its folders. LoadPacket checks and extracts an archive, then reads the info file and
' Main.xml. ReleasePacket renames the working folder, saves both XML files, archives and moves the
' result, and records the new file name in the database. FileName drives Name, and Name picks
' every working folder, so FileName must be set before paths or ImageFileName are used.
Imports System.Xml
Imports MelviRia.Compress
Imports MelviRia.Database
Imports MelviRia.ImageProcessor
Imports MelviRia.Security
Imports MelviRia.TELROLIXModule.DbTableModel

Namespace Station

Public Class StationPacket

    ''' <summary>
    ''' Cached thumbnail; only the ImageFileName setter assigns it.
    ''' </summary>
    Private _image As Image

    ''' <summary>
    ''' Version starts at 1, so a packet that is never created or loaded still formats as REV_01.
    ''' </summary>
    Public Sub New(processStation As ProcessStation)
        ParentProcessStation = processStation
        StationVersion = 1
    End Sub

    '项目包名称,没有文件后缀名
    Public ReadOnly Property Name As String
        Get
            Return _name
        End Get
    End Property

    Private _fileName As String

    '项目包文件名:TP_00001_004_REV_01_20220101000000.telrolix
    Public Property FileName As String
        Get
            Return _fileName
        End Get
        Set(value As String)
            _fileName = value
            ' Null, empty or whitespace-only file names clear Name, so later folder lookups use an
            ' empty packet name instead of throwing here.
            If String.IsNullOrWhiteSpace(_fileName) Then
                _name = String.Empty
                Return
            End If

            ' The extension is dropped, so "TP_00001_004_REV_01_20220101000000.telrolix" gives the name
            ' "TP_00001_004_REV_01_20220101000000".
            _name = IO.Path.GetFileNameWithoutExtension(_fileName)
        End Set
    End Property

    Private _name As String
    '项目站版本
    Public Property StationVersion As Integer

    '项目站包解压密码
    Public Property PassWord As String

    '项目站包使用有效期
    Public Property ValidDate As Date

    '项目站包创建时间
    Public Property CreateTime As Date

    '项目站包修改时间
    Public Property ModifiedTime As Date

    '设计项目站包时候的软件版本号
    Public Property AppVersion As Version

    Public ReadOnly Property StationImage As Image
        Get
            Return _image
        End Get
    End Property

    '历史品名序列
    Public Property HistoryImprints As New List(Of StationPacketImprint)

    '当前品名序列
    Public Property CurrentImprint As New StationPacketImprint

    '所属项目站对象
    Public Property ParentProcessStation As ProcessStation

    ''' <summary>
    ''' Counts the current imprint as well as the history, so two history entries give 3.
    ''' </summary>
    Public ReadOnly Property PackageFileCount As Integer
        Get
            Return HistoryImprints.Count + 1
        End Get
    End Property

    ''' <summary>
    ''' Each imprint becomes a block: file name line, creator line, a blank line, the imprint's own
    ''' text, then a 40-dash separator line.
    ''' </summary>
    Public Shared Function PacketImprintsToString(imprints As List(Of StationPacketImprint)) As String
        Dim result As New Text.StringBuilder
        For Each item In imprints
            result.Append($"{item.FileName}{vbCrLf}")
            result.Append($"{item.Creator}{vbCrLf}")
            result.Append(vbCrLf)
            result.Append($"{item.ToString()}")
            result.Append(vbCrLf)
            result.Append(String.Empty.PadRight(40, "-"))
            result.Append(vbCrLf)
        Next

        Return result.ToString
    End Function

    Private _imageFileName As String
    '项目站缩略图片名称
    Public Property ImageFileName As String
        Get
            Return _imageFileName
        End Get

        Set(value As String)
            ' The image is resolved against the resource folder of the current Name, so FileName
            ' must already hold the right packet name when this is set.
            _imageFileName = value
            Try
                Dim imgPath = $"{TelrolixPath.StationPacketResourceDirPath(Name)}\{_imageFileName}"
                '获取站包的图片路径
                If IO.File.Exists(imgPath) Then
                    _image = ImageProcessor.ImageProcessor.GetBitmapImage(imgPath)
                Else
                    _image = Nothing
                End If
            Catch ex As Exception
                Console.WriteLine($"ImageName Convert To Image Error:{ex.Message}")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The plan holds a reference back to this packet; CreatePacket replaces it with a fresh
    ''' instance.
    ''' </summary>
    Public Property StationPlan As New StationPlan(Me)

#Region "创建/加载/更新/保存/发布PacketXml"

    ''' <summary>
    ''' Both parent links are required, because NewPacketFileName reads the project index and
    ''' station ID from them.
    ''' </summary>
    Public Sub CreatePacket()
        If ParentProcessStation Is Nothing Then _
            Throw New Exception("项目站包未关联项目站!")

        If ParentProcessStation.ParentProject Is Nothing Then _
            Throw New Exception("项目站包未关联项目!")

        StationVersion = 1
        PassWord = String.Empty
        ValidDate = DateAndTime.Now.AddMonths(1)
        CreateTime = DateAndTime.Now
        ModifiedTime = DateAndTime.Now
        ' ModifiedTime is assigned just before this, and the name embeds it as yyyyMMddHHmmss and
        ' version 1 as REV_01.
        FileName = NewPacketFileName()
        AppVersion = New Version(Application.ProductVersion)

        HistoryImprints = New List(Of StationPacketImprint)
        CurrentImprint = New StationPacketImprint
        StationPlan = New StationPlan(Me)

        '创建对应的文件夹
        IO.Directory.CreateDirectory(TelrolixPath.StationPacketDirPath(name))
        IO.Directory.CreateDirectory(TelrolixPath.StationPacketResourceDirPath(name))
        IO.Directory.CreateDirectory(TelrolixPath.StationPacketTestPlanDirPath(name))
    End Sub

    '加载StationPacket.xml文件
    Private Sub LoadStationPacketInfoFile(packetInfoFilePath As String)
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(packetInfoFilePath)

        ' A file without a Configs/StationInfo node makes SelectSingleNode return Nothing, and
        ' reading ChildNodes then throws.
        Dim nodeList As XmlNodeList = xmlDoc.SelectSingleNode("Configs/StationInfo").ChildNodes

        Dim elem As XmlElement
        For Each node As XmlNode In nodeList
            elem = CType(node, XmlElement)
            Select Case elem.LocalName
                Case "AppVersion"
                    ' The version, dates and decrypted ValidDate are parsed strictly; any
                    ' unparsable value aborts the load with an exception.
                    If Not Version.TryParse(elem.InnerText, AppVersion) Then _
                        Throw New Exception("AppVersionError!")
                Case "CreateTime"
                    If Not Date.TryParse(elem.InnerText, CreateTime) Then _
                        Throw New Exception("CreateTimeError!")
                Case "ModifiedTime"
                    If Not Date.TryParse(elem.InnerText, ModifiedTime) Then _
                        Throw New Exception("ModifiedTimeError!")
                Case "PassWord"
                    PassWord = Aes128.DecryptStr(elem.InnerText, Aes128.ServerAesKey)
                Case "ValidDate"
                    If Not Date.TryParse(Aes128.DecryptStr(elem.InnerText, Aes128.ServerAesKey), ValidDate) Then _
                        Throw New Exception("ValidDateError!")
                Case "StationVersion"
                    ' A non-numeric version falls back to 1 instead of failing the load.
                    If Not IsNumeric(elem.InnerText) Then
                        StationVersion = 1
                    Else
                        StationVersion = CInt(elem.InnerText)
                    End If
                Case "ImageName"
                    ' Goes through the property setter, so the thumbnail is loaded at once from
                    ' the resource folder of the current Name.
                    ImageFileName = elem.InnerText
                Case "HistoryImprints"
                    ' The whole history list is replaced. The saved imprint that was current at
                    ' save time comes back here as the first history entry, and CurrentImprint is
                    ' not read from the file.
                    HistoryImprints = LoadHistoryImprintsNode(node.ChildNodes)
                Case Else
                    Console.WriteLine($"LoadStationPacketFile Unknown NodeName:{elem.LocalName}")
            End Select
        Next
    End Sub

    '加载Imprint子节点
    Private Function LoadImprintNode(nodeList As XmlNodeList) As List(Of String)
        ' Collects the text of every Imprint child and ignores other elements, so an Imprints
        ' element with no children yields an empty list.
        Dim result As New List(Of String)
        Dim elem As XmlElement
        For Each node As XmlNode In nodeList
            elem = CType(node, XmlElement)
            Select Case elem.LocalName
                Case "Imprint"
                    result.Add(elem.InnerText)
                Case Else
                    Continue For
            End Select
        Next
        Return result
    End Function

    '加载Imprints子节点
    Private Function LoadImprintsNode(nodeList As XmlNodeList) As List(Of String)
        ' Returns an empty list if no Imprints child exists. If several exist, the last one
        ' replaces the earlier results.
        Dim result As New List(Of String)
        Dim elem As XmlElement
        For Each node As XmlNode In nodeList
            elem = CType(node, XmlElement)
            Select Case elem.LocalName
                Case "Imprints"
                    result = LoadImprintNode(node.ChildNodes)
                Case Else
                    Continue For
            End Select
        Next
        Return result
    End Function

    '加载所有历史品名序列
    Private Function LoadHistoryImprintsNode(nodeList As XmlNodeList) As List(Of StationPacketImprint)
        Dim result As New List(Of StationPacketImprint)
        Dim elem As XmlElement
        For Each node As XmlNode In nodeList
            elem = CType(node, XmlElement)
            Select Case elem.LocalName
                Case "HistoryImprint"
                    Dim imprint As New StationPacketImprint
                    ' GetAttribute returns an empty string rather than Nothing when the attribute
                    ' is absent.
                    imprint.FileName = elem.GetAttribute("PacketName")
                    imprint.Creator = elem.GetAttribute("Creator")
                    imprint.Imprints = LoadImprintsNode(node.ChildNodes)
                    result.Add(imprint)
                Case Else
                    Console.WriteLine($"LoadHistoryImprintsNode Unknown NodeName:{elem.LocalName}")
            End Select
        Next

        Return result
    End Function

    '检查项目包是否传入路径:
    '若没有想要的项目站包文件,则直接弹出错误提示
    Private Sub LoadCheckPath(packetPath As String)
        ' The name check runs first, so a packet with no recorded file name gives the
        ' design-and-release message instead of a missing-path error.
        If String.IsNullOrEmpty(FileName) Then _
            Throw New Exception($"未搜索到项目站 {ParentProcessStation.Name} 的项目站包包名,请自行设计发布！")

        If Not IO.File.Exists(packetPath) Then
            Console.WriteLine($"UpdateStationInfo, {packetPath} File Not Exists")
            Throw New Exception($"未搜索到项目包 {packetPath},请自行设计发布！")
        End If
    End Sub

    '解压开始项目包
    Private Sub LoadExtractFile(packetPath As String)
        ' The archive is extracted into the same design directory that ReleaseTarFile uses as the
        ' tar base, so entries land back under their packet-name folder.
        Dim stationDesignFolderPath = TelrolixPath.StationDesignDirPath()
        If Not IO.Directory.Exists(stationDesignFolderPath) Then _
            IO.Directory.CreateDirectory(stationDesignFolderPath)

        Compress.Compress.TarExtractToDirectory(packetPath, stationDesignFolderPath)
    End Sub

    '从文件更新项目包信息
    Private Sub LoadFileUpdatePacketInfo(packetName As String)
        ' Expects the extracted folder of packetName to contain the info file and
        ' TestPlan\Main.xml.
        Dim packetInfoFilePath = $"{TelrolixPath.StationPacketInfoPath(packetName)}" '获取xml文档地址
        LoadStationPacketInfoFile(packetInfoFilePath)

        Dim mainPath = $"{TelrolixPath.StationPacketTestPlanDirPath(packetName)}\Main.xml"
        StationPlan.LoadFromXml(mainPath)

    End Sub

    '生成新的项目站包解压文件夹
    Public Sub LoadPacket()
        ' Resolves the archive under the project index and station ID, using the current FileName.
        Dim packetDirPath As String = TelrolixPath.StationPacketPath(
        ParentProcessStation.ParentProject.Index,
        ParentProcessStation.StationId, FileName)

        ' Order matters: check the archive exists, extract it, then read the files it produced.
        LoadCheckPath(packetDirPath)
        LoadExtractFile(packetDirPath)
        LoadFileUpdatePacketInfo(name)

    End Sub

    '将历史Imprint写入Config文件
    Private Sub SavePacketHistoryImprints(xw As XmlWriter)
        '保存当前Imprint
        xw.WriteStartElement("HistoryImprint")
        xw.WriteAttributeString("PacketName", CurrentImprint.FileName)
        xw.WriteAttributeString("Creator", CurrentImprint.Creator)
        xw.WriteStartElement("Imprints")
        For Each imprint In CurrentImprint.Imprints
            xw.WriteElementString("Imprint", imprint)
        Next
        xw.WriteEndElement()
        xw.WriteEndElement()

        '保存全部ImprintsHistory
        For Each history In HistoryImprints
            ' The current imprint is written first, then the history in list order, which is
            ' newest first because releases insert at index 0.
            xw.WriteStartElement("HistoryImprint")
            xw.WriteAttributeString("PacketName", history.FileName)
            xw.WriteAttributeString("Creator", history.Creator)
            xw.WriteStartElement("Imprints")
            For Each imprint In history.Imprints
                xw.WriteElementString("Imprint", imprint)
            Next
            xw.WriteEndElement()
            xw.WriteEndElement()
        Next

    End Sub

    ''' <summary>
    ''' AppVersion must be set (by CreatePacket or a load), or ToString here throws.
    ''' </summary>
    Private Sub SavePacketInfoNode(xw As XmlWriter)
        xw.WriteElementString("AppVersion", AppVersion.ToString())

        ' The dates use a fixed format that Date.TryParse accepts on reload; ValidDate keeps only
        ' its date part, so its time of day is lost on a round trip.
        xw.WriteElementString("CreateTime", $"{CreateTime:yyyy-MM-dd HH:mm:ss}")

        xw.WriteElementString("ModifiedTime", $"{ModifiedTime:yyyy-MM-dd HH:mm:ss}")

        xw.WriteElementString("PassWord", Aes128.EncryptStr(PassWord, Aes128.ServerAesKey))

        ' Password and ValidDate are stored encrypted with the Aes128 helper;
        ' LoadStationPacketInfoFile decrypts them with the same key.
        xw.WriteElementString("ValidDate", Aes128.EncryptStr(ValidDate.ToString("yyyy-MM-dd"), Aes128.ServerAesKey))

        xw.WriteElementString("StationVersion", StationVersion.ToString())

        xw.WriteElementString("ImageName", ImageFileName)

        xw.WriteStartElement("HistoryImprints")
        SavePacketHistoryImprints(xw)
        xw.WriteEndElement()

    End Sub

    Private Sub SavePacketInfoFile(configPath As String)
        Dim xwSetting As New XmlWriterSettings
        With xwSetting
            .Indent = True
            .NewLineOnAttributes = False
            ' UTF-8 without a byte-order mark, indented for readability.
            .Encoding = New Text.UTF8Encoding(False)
        End With


        ' Disposing the writer flushes and closes the file, so the XML is complete only after this
        ' block ends.
        Using xw = XmlWriter.Create(configPath, xwSetting)
            xw.WriteStartDocument()
            xw.WriteStartElement("Configs")
            xw.WriteStartElement("StationInfo")

            SavePacketInfoNode(xw)

            xw.WriteEndElement()
            xw.WriteEndElement()

            xw.WriteEndDocument()
        End Using

    End Sub


    '检查发布所需的文件夹
    Private Sub ReleaseCheckPath()
        ' The release root must already exist. The project and station release folders beneath it
        ' are created as needed, and CreateDirectory does nothing for folders that exist.
        Dim releaseFilePath = TelrolixPath.StationReleaseDirPath()
        If Not IO.Directory.Exists(releaseFilePath) Then _
            Throw New Exception($"未搜索到项目站包发布文件夹 {releaseFilePath}")
        IO.Directory.CreateDirectory(TelrolixPath.StationProjectReleaseDirPath(ParentProcessStation.ParentProject.Index))
        IO.Directory.CreateDirectory(TelrolixPath.StationPacketReleaseDirPath(ParentProcessStation.ParentProject.Index, ParentProcessStation.StationID))

        Dim designPath = TelrolixPath.StationDesignDirPath()
        If Not IO.Directory.Exists(designPath) Then _
            Throw New Exception($"未搜索到项目站包文件夹 {designPath}")
        ' Ensures the working packet's resource and test-plan folders exist before the folder is
        ' renamed and saved.
        IO.Directory.CreateDirectory(TelrolixPath.StationPacketResourceDirPath(name))
        IO.Directory.CreateDirectory(TelrolixPath.StationPacketTestPlanDirPath(name))

    End Sub


    '根据更新时间重新获取项目包文件夹的地址
    Private Sub ReleaseRenamePacketDir(revPacketName As String)
        ' Uses the old Name, because FileName is only switched to the new name in
        ' ReleaseUpdatePacketInfo.
        Dim formerPath As String = TelrolixPath.StationPacketDirPath(name)
        Dim revPath As String = TelrolixPath.StationPacketDirPath(revPacketName)
        ' Directory.Move throws if the destination already exists, for example when the new name
        ' equals the old one.
        IO.Directory.Move(formerPath, revPath)
    End Sub

    Private Sub ReleaseSaveFile(revPacketName As String)
        ' Writes into the folder that ReleaseRenamePacketDir just renamed.
        Dim packetInfoFilePath = $"{TelrolixPath.StationPacketInfoPath(revPacketName)}"
        SavePacketInfoFile(packetInfoFilePath)

        Dim mainPath = $"{TelrolixPath.StationPacketTestPlanDirPath(revPacketName)}\Main.xml"
        StationPlan.ExportToXml(mainPath)
    End Sub

    '更新文件发布压缩包
    Private Sub ReleaseTarFile(revPacketName As String, revFileName As String)
        ' Gathers the renamed folder's files with entry names under revPacketName, then tars them
        ' relative to the design directory.
        Dim tpDirFileList As New List(Of String)
        Compress.Compress.FillFileList(tpDirFileList, TelrolixPath.StationPacketDirPath(revPacketName), revPacketName)

        Dim revPacketPath As String = $"{TelrolixPath.StationDesignDirPath()}\{revFileName}"
        Compress.Compress.TarFiles(tpDirFileList, revPacketPath, TelrolixPath.StationDesignDirPath())

        Dim finalPacketPath As String = $"{TelrolixPath.StationPacketPath(ParentProcessStation.ParentProject.Index, ParentProcessStation.StationId, revFileName)}"
        ' An older archive of the same name at the final location is removed, because File.Move
        ' does not overwrite.
        If IO.File.Exists(finalPacketPath) Then _
            IO.File.Delete(finalPacketPath)

        IO.File.Move(revPacketPath, finalPacketPath)
    End Sub

    Private Sub ReleaseUpdateDatabase(revFileName As String)
        Using executor As New DbExecutor(TelrolixDb.LocalDbType, TelrolixDb.LocalConnString)
            executor.Open()
            ' The local update and the cached remote command share one transaction, so both commit
            ' together or neither does.
            executor.BeginTransaction()

            '更新本地StationList表的项目站包名,事务执行
            Dim instTable = Customer.StationListTable.TableName

            Dim instProperty As New Dictionary(Of String, String)
            instProperty.Add(Customer.StationListTable.ColNamesEnum.PacketName.ToString, revFileName)

            ' The station ID is inserted directly into the condition text without quotes.
            Dim whereString = $"{Customer.StationListTable.ColNamesEnum.StationID} = {ParentProcessStation.StationID}"

            '开始执行本地Update语句
            Dim locCmd As String = executor.CmdHelper.Update(instTable, instProperty, whereString)
            executor.ExecuteNonQuery(locCmd)

            '生成远端更新语句
            Dim remCmdHelper = DbCmdHelper.CreateCmdHelper(TelrolixDb.RemoteDbType)
            ' The remote update is not run here; it is built for the remote database type and
            ' stored in the cache table through the local command.
            Dim remCmd = remCmdHelper.DbUpdate(TelrolixDb.RemotePrivateDb, instTable, instProperty, whereString)
            LocalPrivate.CacheTable.SaveCommandToCacheTable(executor.Command, remCmd)

            executor.CommitTransaction()
            executor.Close()
        End Using

    End Sub

    Private Sub ReleaseUpdatePacketInfo(revFileName As String)
        ' Runs only after the files and database are updated, so Name still gives the old folder
        ' during the earlier steps.
        FileName = revFileName
        ' The imprint just released becomes the newest history entry, and a blank imprint starts
        ' the next revision.
        HistoryImprints.Insert(0, CurrentImprint)
        CurrentImprint = New StationPacketImprint
    End Sub

    Private Function NewPacketName() As String
        ' The version is padded to at least two digits, so 1 becomes "01" and 12 stays "12". It
        ' combines the project index, station ID, version and ModifiedTime.
        Return $"TP_{ParentProcessStation.ParentProject.Index}_{ParentProcessStation.StationID}_REV_{StationVersion.ToString.PadLeft(2, "0")}_{ModifiedTime:yyyyMMddHHmmss}"

    End Function

    Private Function NewPacketFileName() As String
        Return $"{NewPacketName()}.telrolix"

    End Function

    ''' <summary>
    ''' Releases the working packet as a new archive named from the current version and
    ''' ModifiedTime.
    ''' </summary>
    Public Sub ReleasePacket()
        '检查文件夹：
        '1.发布文件夹或设计文件夹不存在，则抛出错误
        '2.创建对应的项目及工站发布文件夹
        ReleaseCheckPath()

        '生成新的项目站包
        Dim newPacketName = Me.NewPacketName()
        Dim newPacketFileName = $"{newPacketName}.telrolix"

        ' The current imprint is stamped with the releasing user and the new archive name, so it
        ' is written into the info file as the first HistoryImprint.
        CurrentImprint.Creator = ParentProcessStation.UserID.ToString
        CurrentImprint.FileName = newPacketFileName

        '保存配置文件:1).重命名文件夹,2).改PacketInfo.xml的Version，ModifiedDate、加入CurrentImprint配置
        '3).重保存MainTestPlan.xml文档
        '将文件重命名Rev_XX_YYYYMMDDHHmmss
        ReleaseRenamePacketDir(newPacketName)

        '保存PacketInfo.xml和MainTestPlan.xml文档
        ReleaseSaveFile(newPacketName)

        ' Archiving needs the saved files from the previous step.
        ReleaseTarFile(newPacketName, newPacketFileName)

        ' The database is updated only after the archive is in its final location.
        ReleaseUpdateDatabase(newPacketFileName)

        ' Switches FileName, and with it Name, to the new packet, and rotates the imprints.
        ReleaseUpdatePacketInfo(newPacketFileName)

        GC.Collect()

    End Sub

#End Region


End Class
End Namespace
