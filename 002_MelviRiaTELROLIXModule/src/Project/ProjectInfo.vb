' Holds a project and its list of process stations, and moves that data between memory and three
' stores: a per-project XML file, a local database and a remote database. The loading constructors
' set Index to -1 and then pick a store through InitializeProject. Database loads read the project
' row first, because the station rows are then queried by the project's Index. Release writes the
' XML file and then pushes to the remote database in this order: the project row (inserting it and
' reading back its ID when Index is -1), the deletions queued in DeleteStation, then each station
' and its test log table. The InfoChanged and PreviewImageChanged flags, on the project and on
' each station, decide which columns an update writes, and they are reset once written.
Imports System.ComponentModel
Imports System.Drawing
Imports MelviRia.Database
Imports MelviRia.TELROLIXModule.Station

Namespace Project
    Public Class ProjectInfo

        ''' <summary>
        ''' Chooses the store a project is read from. The Description attributes carry the display
        ''' labels: cloud database, local file, local database and new project. InitializeProject
        ''' and LoadProjectList branch on it, and Create loads nothing.
        ''' </summary>
        Public Enum InitializeModeEnum
            <Description("云数据库加载")> RemoteDatabaseLoad = 0
            <Description("本地文件加载")> LocalXmlLoad
            <Description("本地数据库加载")> LocalDatabaseLoad
            <Description("新建项目")> Create
        End Enum
        Public Property InitializeMode As InitializeModeEnum
        ''' <summary>
        ''' Project ID in the database. -1 means the project has no database row yet, which makes
        ''' UploadProjectTable insert a row instead of updating one.
        ''' </summary>
        Public Property Index As Integer
        Public Property Name As String
        Public Property PreviewImage As Image
        Public Property Description As String
        Public Property Remark As String
        Public Property Price As Decimal
        ''' <summary>
        ''' Stations in load order. Database loads sort them by ArtworkOrder. Each station is
        ''' created with this project as its parent, so queries can use its ParentProject.Index.
        ''' </summary>
        Public Property Station As List(Of ProcessStation)
        ''' <summary>
        ''' Stations queued for removal. DeleteStationInfo deletes their rows by project index and
        ''' name, then empties this list.
        ''' </summary>
        Public Property DeleteStation As List(Of ProcessStation)
        ''' <summary>
        ''' When True, UpdateProjectTable writes the name, description, remark and price columns,
        ''' and then resets the flag.
        ''' </summary>
        Public Property InfoChanged As Boolean
        ''' <summary>
        ''' When True, UpdateProjectTable writes the PreviewImage column, and then resets the flag.
        ''' </summary>
        Public Property PreviewImageChanged As Boolean
        ''' <summary>
        ''' Written into the UserID column only when the project row is first inserted.
        ''' </summary>
        Public Property UserId As Integer
        ''' <summary>
        ''' Builds an empty new project with no database row (Index -1) and loads nothing. The two
        ''' lists are created here so that stations can be added and saved without a prior load.
        ''' </summary>
        Public Sub New(userId As Integer, projectName As String)
            Me.UserId = userId
            Me.Index = -1
            Me.Name = projectName
            Me.Description = String.Empty
            InitializeMode = InitializeModeEnum.Create
            'Init List
            Station = New List(Of ProcessStation)
            DeleteStation = New List(Of ProcessStation)
        End Sub

        ''' <summary>
        ''' Loads a project by name from the store chosen by mode. The lists must exist before
        ''' InitializeProject runs, because the loaders clear and refill Station. For LocalXmlLoad
        ''' the name also selects the file through TelrolixPath.ProjectFilePath.
        ''' </summary>
        Public Sub New(userId As Integer, projectName As String, mode As InitializeModeEnum)
            Me.UserId = userId
            Me.Index = -1
            Me.Name = projectName
            Me.Description = String.Empty
            InitializeMode = mode
            'Init List
            Station = New List(Of ProcessStation)
            DeleteStation = New List(Of ProcessStation)
            'Load project data
            InitializeProject(projectName, InitializeMode)
        End Sub

        ''' <summary>
        ''' Loads a project by ID. Index starts as the given ID and is overwritten from the database
        ''' row. For LocalXmlLoad the ID's text is used as the project name, so ID 12 reads the
        ''' project named "12".
        ''' </summary>
        Public Sub New(userId As Integer, projectId As Integer, mode As InitializeModeEnum)
            Me.UserId = userId
            Me.Index = projectId
            Me.Name = String.Empty
            Me.Description = String.Empty
            InitializeMode = mode
            'Init List
            Station = New List(Of ProcessStation)
            DeleteStation = New List(Of ProcessStation)
            'Load project data
            InitializeProject(projectId, InitializeMode)
        End Sub

        ''' <summary>
        ''' Dispatches a name-based load. Create does nothing, since a new project has no stored
        ''' data, and values outside the enum are only logged.
        ''' </summary>
        Public Sub InitializeProject(projectName As String, mode As InitializeModeEnum)
            If mode = InitializeModeEnum.RemoteDatabaseLoad Then
                LoadRemoteDbProject(projectName)
            ElseIf mode = InitializeModeEnum.LocalDatabaseLoad Then
                LoadLocalDbProject(projectName)
            ElseIf mode = InitializeModeEnum.LocalXmlLoad Then
                LoadLocalXmlProject(projectName)
            ElseIf mode = InitializeModeEnum.Create Then
            Else
                Console.WriteLine($"InitializeProject Untreated Mode:{mode}")
            End If

        End Sub

        ''' <summary>
        ''' Same dispatch for an ID. The database loaders query by ID directly, while the XML branch
        ''' turns the number into a project name.
        ''' </summary>
        Public Sub InitializeProject(projectId As Integer, mode As InitializeModeEnum)
            If mode = InitializeModeEnum.RemoteDatabaseLoad Then
                LoadRemoteDbProject(projectId)
            ElseIf mode = InitializeModeEnum.LocalDatabaseLoad Then
                LoadLocalDbProject(projectId)
            ElseIf mode = InitializeModeEnum.LocalXmlLoad Then
                LoadLocalXmlProject(projectId.ToString)
            ElseIf mode = InitializeModeEnum.Create Then
            Else
                Console.WriteLine($"InitializeProject Untreated Mode:{mode}")
            End If

        End Sub

        ''' <summary>
        ''' Prepares text to sit inside a single-quoted SQL literal by doubling backslashes and
        ''' single quotes, e.g. a'b\c becomes a''b\\c. Nothing is returned unchanged. Every
        ''' condition that splices in a project or station name goes through here.
        ''' </summary>
        Private Shared Function EscapeSqlText(value As String) As String
            If value Is Nothing Then Return value
            Return value.Replace("\", "\\").Replace("'", "''")
        End Function

#Region " Xml "

        '-----------------Xml I/O------------------
        Private Sub LoadLocalXmlProject(ByVal projectName As String)
            ' Reads the file written by SaveProjectToLocalFile.
            Dim fileName = TelrolixPath.ProjectFilePath(projectName)
            Dim xmlDoc As New Xml.XmlDocument
            xmlDoc.Load(fileName)

            ' The root element must be named Project; otherwise SelectSingleNode yields Nothing
            ' and reading ChildNodes throws.
            Dim projectNode As Xml.XmlNodeList = xmlDoc.SelectSingleNode("Project").ChildNodes
            For Each rootNode As Xml.XmlNode In projectNode
                ' Every child is cast to XmlElement, so a comment or text node under Project makes
                ' CType throw. Unknown element names are only logged.
                Dim nodeElement As Xml.XmlElement = CType(rootNode, Xml.XmlElement)
                Select Case nodeElement.LocalName
                    Case "Index"
                        Index = CInt(nodeElement.InnerText)
                    Case "Name"
                        Name = nodeElement.InnerText
                    Case "PreviewImage"
                        ' The image is stored as text, converted back with StringToImage and
                        ' passed through CompressImageWithSize(400, 400), the same size used on
                        ' save.
                        PreviewImage = ImageProcessor.ImageProcessor.CompressImageWithSize(ImageProcessor.ImageProcessor.StringToImage(nodeElement.InnerText), 400, 400)
                    Case "Description"
                        Description = nodeElement.InnerText
                    Case "Remark"
                        Remark = nodeElement.InnerText
                    Case "Price"
                        ' CDec parses with the current culture, as Price.ToString formats it on
                        ' save. A file therefore keeps its price when read under the same number
                        ' format.
                        Price = CDec(nodeElement.InnerText)
                    Case "Stations"
                        ' The Station list is rebuilt from the Stations element; LoadAllStation
                        ' clears it first, so stations loaded earlier do not survive.
                        LoadAllStation(rootNode.ChildNodes)
                    Case Else : Console.WriteLine($"LoadLocalProject Unknow XmlNodeName:{nodeElement.LocalName}")
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Accepts both Station, the name written on save, and ProcessStation. Other element names
        ''' are skipped, so each matching child adds exactly one station.
        ''' </summary>
        Private Sub LoadAllStation(nodeList As Xml.XmlNodeList)
            Station.Clear()
            For Each xmlNode As Xml.XmlNode In nodeList
                Dim nodeElement As Xml.XmlElement = CType(xmlNode, Xml.XmlElement)
                Select Case nodeElement.LocalName
                    Case "ProcessStation", "Station"
                    Case Else
                        Continue For
                End Select

                LoadStation(nodeElement.ChildNodes)
            Next
        End Sub

        Private Sub LoadStation(nodeList As Xml.XmlNodeList)
            ' The station is bound to this project before its fields are set. Child elements
            ' missing from the file leave the station's own defaults. Stations are appended in
            ' file order, not sorted by ArtworkOrder.
            Dim processStation As New ProcessStation(Me)
            For Each xmlNode As Xml.XmlNode In nodeList
                Dim nodeElement As Xml.XmlElement = CType(xmlNode, Xml.XmlElement)
                Select Case nodeElement.LocalName
                    Case "StationID"
                        processStation.StationID = CInt(nodeElement.InnerText)
                    Case "ArtworkOrder"
                        processStation.ArtworkOrder = CInt(nodeElement.InnerText)
                    Case "Name"
                        processStation.Name = nodeElement.InnerText
                    Case "Type"
                        ' Type holds the enum name as written by StationType.ToString.
                        ' [Enum].Parse throws on a name that is not a StationTypeEnum member.
                        processStation.StationType = CType([Enum].Parse(GetType(ProcessStation.StationTypeEnum), nodeElement.InnerText), ProcessStation.StationTypeEnum)
                    Case "PreviewImage"
                        processStation.PreViewImage = ImageProcessor.ImageProcessor.CompressImageWithSize(ImageProcessor.ImageProcessor.StringToImage(nodeElement.InnerText), 400, 400)
                    Case "DevType"
                        processStation.DevType = nodeElement.InnerText
                    Case "DevApp"
                        processStation.DevApp = nodeElement.InnerText
                    Case "Description"
                        processStation.Description = nodeElement.InnerText
                    Case "PacketName"
                        processStation.Packet.FileName = nodeElement.InnerText
                    Case Else : Console.WriteLine($"LoadStationInfo Unknow XmlNodeName:{nodeElement.LocalName}")
                End Select
            Next
            Station.Add(processStation)
        End Sub

#End Region


#Region "From Local And Remote DB "

        '-----------------Database I/O------------------
        Private Sub UpdateStationFromDataTable(dtStation As DataTable)
            ' Rebuilds the Station list from query rows, which the query has already ordered by
            ' ArtworkOrder. DevType and DevApp are not read here, so stations loaded from a
            ' database keep their defaults for them.
            Station.Clear()
            For Each rowData As DataRow In dtStation.Rows
                Dim newStation As New ProcessStation(Me)
                With newStation
                    .StationID = CInt(rowData(DbTableModel.Customer.StationListTable.ColNamesEnum.StationID.ToString))
                    .ArtworkOrder = CInt(rowData(DbTableModel.Customer.StationListTable.ColNamesEnum.ArtworkOrder.ToString))
                    ' The column holds the enum name written by InsertRowStationTable, so it
                    ' parses back to the same member.
                    .StationType = CType([Enum].Parse(GetType(ProcessStation.StationTypeEnum), CStr(rowData(DbTableModel.Customer.StationListTable.ColNamesEnum.StationType.ToString))), ProcessStation.StationTypeEnum)
                    .Name = rowData(DbTableModel.Customer.StationListTable.ColNamesEnum.StationName.ToString).ToString
                    .Description = rowData(DbTableModel.Customer.StationListTable.ColNamesEnum.StationDesc.ToString).ToString
                    .Packet.FileName = rowData(DbTableModel.Customer.StationListTable.ColNamesEnum.PacketName.ToString).ToString
                    Dim img As Object = rowData(DbTableModel.Customer.StationListTable.ColNamesEnum.PreviewImage.ToString)
                    ' A NULL image column becomes Nothing instead of a failed cast to Byte().
                    If IsDBNull(img) Then
                        .PreViewImage = Nothing
                    Else
                        .PreViewImage = ImageProcessor.ImageProcessor.BytesToImage(CType(img, Byte()))
                    End If
                End With
                Station.Add(newStation)
            Next
        End Sub

        Private Sub UpdateProjectFromDataTable(dtProject As DataTable)
            ' Only the first row is read. Callers throw before this point when there are no rows,
            ' and when several rows match a name the first one is used. Setting Index here is what
            ' lets the name-based loaders query stations next.
            Index = CInt(dtProject.Rows(0).Item(DbTableModel.Customer.ProjectTable.ColNamesEnum.ProjectID.ToString))
            Name = (dtProject.Rows(0).Item(DbTableModel.Customer.ProjectTable.ColNamesEnum.ProjectName.ToString)).ToString
            Description = dtProject.Rows(0).Item(DbTableModel.Customer.ProjectTable.ColNamesEnum.Description.ToString).ToString
            Remark = dtProject.Rows(0).Item(DbTableModel.Customer.ProjectTable.ColNamesEnum.Remark.ToString).ToString
            Price = CDec(dtProject.Rows(0).Item(DbTableModel.Customer.ProjectTable.ColNamesEnum.Price.ToString))
            Dim img As Object = dtProject.Rows(0).Item(DbTableModel.Customer.ProjectTable.ColNamesEnum.PreviewImage.ToString)
            If IsDBNull(img) Then
                PreviewImage = Nothing
            Else
                PreviewImage = ImageProcessor.ImageProcessor.BytesToImage(CType(img, Byte()))
            End If
        End Sub

        ''' <summary>
        ''' Remote variant: DbSearchAll is given the database name along with the table. The
        ''' condition text also carries an ORDER BY, so station rows with ArtworkOrder 3, 1, 2 fill
        ''' the list as 1, 2, 3.
        ''' </summary>
        Private Sub LoadProjectStation(db As DbExecutor, dbName As String, projectId As Integer)
            Dim tableName As String
            Dim condition As String
            Dim dtStation As DataTable

            tableName = DbTableModel.Customer.StationListTable.TableName
            condition = $"`{DbTableModel.Customer.StationListTable.ColNamesEnum.ProjectID}` = {projectId} ORDER BY `{DbTableModel.Customer.StationListTable.ColNamesEnum.ArtworkOrder}`"

            dtStation = db.ExecuteDataTable(db.CmdHelper.DbSearchAll(dbName, tableName, condition))
            UpdateStationFromDataTable(dtStation)
        End Sub

        Private Sub LoadProjectInfo(db As DbExecutor, dbName As String, projectId As Integer)
            Dim tableName As String
            Dim condition As String
            Dim dtProject As DataTable
            tableName = DbTableModel.Customer.ProjectTable.TableName
            condition = $"`{DbTableModel.Customer.ProjectTable.ColNamesEnum.ProjectID}` = {projectId}"

            dtProject = db.ExecuteDataTable(db.CmdHelper.DbSearchAll(dbName, tableName, condition))
            ' An ID with no row raises an exception instead of leaving an empty project, so the
            ' loading constructor fails rather than return a half-filled object.
            If dtProject.Rows.Count <= 0 Then
                Throw New Exception($"Not Find ProjectID: {projectId}")
            Else
                UpdateProjectFromDataTable(dtProject)
            End If
        End Sub

        '-----------------Remote Database I/O------------------
        Private Sub LoadRemoteDbProject(projectId As Integer)
            ' Project info loads before stations, and both queries share one open connection.
            ' Using disposes the executor even when a query throws.
            Using db As New DbExecutor(TelrolixDb.RemoteDbType, TelrolixDb.RemoteConnString)
                db.Open()
                LoadProjectInfo(db, TelrolixDb.RemotePrivateDb, projectId)
                LoadProjectStation(db, TelrolixDb.RemotePrivateDb, projectId)
                db.Close()
            End Using
        End Sub

#End Region

#Region "From Local DB "

        '-----------------Local Database I/O------------------
        Private Sub LoadProjectStation(db As DbExecutor, projectId As Integer)
            ' Local variant of the station query: the same ordered condition, built with SearchAll
            ' and no database name.
            Dim tableName As String
            Dim condition As String
            Dim dtStation As DataTable

            tableName = DbTableModel.Customer.StationListTable.TableName
            condition = $"`{DbTableModel.Customer.StationListTable.ColNamesEnum.ProjectID}` = {projectId} ORDER BY `{DbTableModel.Customer.StationListTable.ColNamesEnum.ArtworkOrder}`"

            dtStation = db.ExecuteDataTable(db.CmdHelper.SearchAll(tableName, condition))
            UpdateStationFromDataTable(dtStation)
        End Sub

        ''' <summary>
        ''' Local variant of the load by ID, with the same not-found rule.
        ''' </summary>
        Private Sub LoadProjectInfo(db As DbExecutor, projectId As Integer)
            Dim tableName As String
            Dim condition As String
            Dim dtProject As DataTable
            tableName = DbTableModel.Customer.ProjectTable.TableName
            condition = $"`{DbTableModel.Customer.ProjectTable.ColNamesEnum.ProjectID}` = {projectId}"
            dtProject = db.ExecuteDataTable(db.CmdHelper.SearchAll(tableName, condition))
            If dtProject.Rows.Count <= 0 Then
                Throw New Exception($"Not Find ProjectID: {projectId}")
            Else
                UpdateProjectFromDataTable(dtProject)
            End If

        End Sub

        Private Sub LoadLocalDbProject(projectId As Integer)
            Using db As New DbExecutor(TelrolixDb.LocalDbType, TelrolixDb.LocalConnString)
                db.Open()
                LoadProjectInfo(db, projectId)
                LoadProjectStation(db, projectId)
                db.Close()
            End Using
        End Sub

        ''' <summary>
        ''' Looks a project up by name in the named remote database. The name is escaped before it
        ''' is placed in quotes.
        ''' </summary>
        Private Sub LoadProjectInfo(db As DbExecutor, dbName As String, projectName As String)
            Dim tableName As String
            Dim condition As String
            Dim dtProject As DataTable

            tableName = DbTableModel.Customer.ProjectTable.TableName
            condition = $"`{DbTableModel.Customer.ProjectTable.ColNamesEnum.ProjectName}` = '{EscapeSqlText(projectName)}'"
            dtProject = db.ExecuteDataTable(db.CmdHelper.DbSearchAll(dbName, tableName, condition))
            If dtProject.Rows.Count <= 0 Then
                Throw New Exception($"Not Find projectName: {projectName}")
            Else
                UpdateProjectFromDataTable(dtProject)
            End If
        End Sub

        ''' <summary>
        ''' Order matters here. LoadProjectInfo sets Me.Index from the found row, and
        ''' LoadProjectStation then queries stations with that Index. Swapped, the station query
        ''' would run with -1.
        ''' </summary>
        Private Sub LoadRemoteDbProject(projectName As String)
            Using db As New DbExecutor(TelrolixDb.RemoteDbType, TelrolixDb.RemoteConnString)
                db.Open()
                LoadProjectInfo(db, TelrolixDb.RemotePrivateDb, projectName)
                LoadProjectStation(db, TelrolixDb.RemotePrivateDb, Me.Index)
                db.Close()
            End Using
        End Sub

        ''' <summary>
        ''' Local variant of the lookup by name, with the same escaping and not-found rule.
        ''' </summary>
        Private Sub LoadProjectInfo(db As DbExecutor, projectName As String)
            Dim tableName As String
            Dim condition As String
            Dim dtProject As DataTable

            tableName = DbTableModel.Customer.ProjectTable.TableName
            condition = $"`{DbTableModel.Customer.ProjectTable.ColNamesEnum.ProjectName}` = '{EscapeSqlText(projectName)}'"
            dtProject = db.ExecuteDataTable(db.CmdHelper.SearchAll(tableName, condition))

            If dtProject.Rows.Count <= 0 Then
                Throw New Exception($"Not Find projectName: {projectName}")
            Else
                UpdateProjectFromDataTable(dtProject)
            End If
        End Sub

        ''' <summary>
        ''' Same order as the remote load by name: info first sets Index, then the stations are read
        ''' with it.
        ''' </summary>
        Private Sub LoadLocalDbProject(projectName As String)
            Using db As New DbExecutor(TelrolixDb.LocalDbType, TelrolixDb.LocalConnString)
                db.Open()
                LoadProjectInfo(db, projectName)
                LoadProjectStation(db, Me.Index)
                db.Close()
            End Using
        End Sub



#End Region

#Region "From Local Folder/Xml"

        ''' <summary>
        ''' Lists projects stored as folders. A subfolder counts when it holds a file whose name
        ''' without extension ends the folder path, e.g. Design\Alpha\Alpha.xml yields Alpha. Only
        ''' the first match in each folder is taken, and a missing directory gives an empty array.
        ''' </summary>
        Private Shared Function LoadLocalProjectList(projectDirPath As String) As String()
            If Not IO.Directory.Exists(projectDirPath) Then Return {}
            Dim projectList As New List(Of String)
            Dim folderList As String() = IO.Directory.GetDirectories(projectDirPath)
            For Each folderPath As String In folderList
                Dim xmlList As String() = IO.Directory.GetFiles(folderPath)
                For Each xmlPath As String In xmlList
                    Dim xmlFileName As String = IO.Path.GetFileNameWithoutExtension(xmlPath)
                    Dim xmlDirName As String = IO.Path.GetDirectoryName(xmlPath)
                    If xmlDirName.EndsWith(xmlFileName) Then
                        projectList.Add(xmlFileName)
                        Exit For
                    End If
                Next
            Next
            Return projectList.ToArray
        End Function

#End Region

#Region "From Local Database Or Remote Database "

        ''' <summary>
        ''' Collects the ProjectName value of every row in row order. An empty table gives an empty
        ''' array.
        ''' </summary>
        Private Shared Function GetProjectsNameFromDataTable(dtProject As DataTable) As String()
            Dim projectList As New List(Of String)
            For Each rowData As DataRow In dtProject.Rows
                projectList.Add(rowData($"{DbTableModel.Customer.ProjectTable.ColNamesEnum.ProjectName}").ToString)
            Next
            Return projectList.ToArray
        End Function

        '-----------------RemoteDatabase I/O------------------
        Private Shared Function LoadRemoteProjectList() As String()
            ' Selects only the ProjectName column from the remote database with an empty
            ' condition, so the names of all project rows come back.
            Using db As New DbExecutor(TelrolixDb.RemoteDbType, TelrolixDb.RemoteConnString)
                db.Open()
                Dim tableName As String = DbTableModel.Customer.ProjectTable.TableName
                Dim targetCol As String = $"`{DbTableModel.Customer.ProjectTable.ColNamesEnum.ProjectName}`"
                Dim dtProject As DataTable = db.ExecuteDataTable(db.CmdHelper.DbSearch(TelrolixDb.RemotePrivateDb, targetCol, tableName, ""))
                db.Close()
                Return GetProjectsNameFromDataTable(dtProject)
            End Using
        End Function

        ''' <summary>
        ''' Local database counterpart, built with Search and no database name. This overload has no
        ''' parameters and reads the database; the overload taking a path reads folders.
        ''' </summary>
        Private Shared Function LoadLocalProjectList() As String()
            Using db As New DbExecutor(TelrolixDb.LocalDbType, TelrolixDb.LocalConnString)
                db.Open()
                Dim tableName As String = DbTableModel.Customer.ProjectTable.TableName
                Dim targetCol As String = $"`{DbTableModel.Customer.ProjectTable.ColNamesEnum.ProjectName}`"
                Dim dtProject As DataTable = db.ExecuteDataTable(db.CmdHelper.Search(targetCol, tableName, ""))
                db.Close()
                Return GetProjectsNameFromDataTable(dtProject)
            End Using
        End Function
#End Region


        '--Load Project List Name
        Public Shared Function LoadProjectList(mode As InitializeModeEnum) As String()
            ' Picks the listing source from the mode. Create has nothing to list, so it returns an
            ' empty array after logging, as unknown values do.
            Select Case mode
                Case InitializeModeEnum.RemoteDatabaseLoad
                    Return LoadRemoteProjectList()
                Case InitializeModeEnum.LocalDatabaseLoad
                    Return LoadLocalProjectList()
                Case InitializeModeEnum.LocalXmlLoad
                    Dim projectDirPath As String = TelrolixPath.ProjectDesignDirPath()
                    Return LoadLocalProjectList(projectDirPath)
                Case InitializeModeEnum.Create
                    Console.WriteLine($"LoadProjectList Untreated Mode:{mode}")
                    Return {}
                Case Else
                    Console.WriteLine($"LoadProjectList Untreated Mode:{mode}")
                    Return {}
            End Select
        End Function

#Region "Save To Files"

        '--------For Local Xml---------
        Private Sub SaveProjectAllStation(xw As Xml.XmlWriter)
            ' Writes one Station element per entry, using the element names LoadStation reads
            ' back. This includes DevType and DevApp, which the database loaders do not read.
            xw.WriteStartElement("Stations")
            For Each processStation In Station
                xw.WriteStartElement("Station")
                xw.WriteElementString("StationID", processStation.StationID.ToString)
                xw.WriteElementString("ArtworkOrder", processStation.ArtworkOrder.ToString)
                xw.WriteElementString("Name", processStation.Name)
                xw.WriteElementString("Type", processStation.StationType.ToString)
                ' Station images go through CompressImageWithSize(400, 400) and become text with
                ' ImageToString, the counterpart of StringToImage on load.
                xw.WriteElementString("PreviewImage", ImageProcessor.ImageProcessor.ImageToString(ImageProcessor.ImageProcessor.CompressImageWithSize(processStation.PreViewImage, 400, 400)))
                xw.WriteElementString("DevType", processStation.DevType)
                xw.WriteElementString("DevApp", processStation.DevApp)
                xw.WriteElementString("Description", processStation.Description)
                xw.WriteElementString("PacketName", processStation.Packet.FileName)
                xw.WriteEndElement()
            Next
            xw.WriteEndElement()
        End Sub

        Private Sub SaveProjectToLocalFile(filePath As String)
            ' UTF8Encoding(False) writes no byte-order mark, and Indent puts each element on its
            ' own line.
            Dim xws As New Xml.XmlWriterSettings
            With xws
                .Indent = True
                .NewLineOnAttributes = False
                .Encoding = New System.Text.UTF8Encoding(False)
            End With
            ' Element order mirrors LoadLocalXmlProject, although the loader matches elements by
            ' name and does not depend on their order.
            Using xmlWriter = System.Xml.XmlWriter.Create(filePath, xws)
                xmlWriter.WriteStartDocument()
                xmlWriter.WriteStartElement("Project")
                xmlWriter.WriteElementString("Index", Index.ToString)
                xmlWriter.WriteElementString("Name", Name)
                xmlWriter.WriteElementString("PreviewImage", ImageProcessor.ImageProcessor.ImageToString(ImageProcessor.ImageProcessor.CompressImageWithSize(PreviewImage, 400, 400)))
                xmlWriter.WriteElementString("Description", Description)
                xmlWriter.WriteElementString("Remark", Remark)
                xmlWriter.WriteElementString("Price", Price.ToString)
                SaveProjectAllStation(xmlWriter)
                xmlWriter.WriteEndElement()
                xmlWriter.WriteEndDocument()
                xmlWriter.Flush()
                xmlWriter.Close()
            End Using
        End Sub

        ''' <summary>
        ''' filePath must contain a backslash: the folder is taken up to the last one, and with none
        ''' LastIndexOf gives -1 and Substring throws. The folder is created when absent and any
        ''' existing file is removed, so the file is written from scratch.
        ''' </summary>
        Public Sub ExportToXml(filePath As String)
            Dim folderPath = filePath.Substring(0, filePath.LastIndexOf("\"c))
            If Not System.IO.Directory.Exists(folderPath) Then
                System.IO.Directory.CreateDirectory(folderPath)
            End If
            If System.IO.File.Exists(filePath) Then
                System.IO.File.Delete(filePath)
            End If
            SaveProjectToLocalFile(filePath)
        End Sub

#End Region

#Region "Release To Database"

        Private Function ProjectExists(db As DbExecutor, projectName As String) As Boolean
            Dim tableName As String = DbTableModel.Customer.ProjectTable.TableName
            Dim targetCol As String = "Count(*)"
            Dim condition As String = $"`{DbTableModel.Customer.ProjectTable.ColNamesEnum.ProjectName}` = '{EscapeSqlText(projectName)}'"
            ' Counts the rows with this name; a count above zero means the project exists.
            Dim firstRowFirstColumnResult As Integer = CInt(db.ExecuteScalar(db.CmdHelper.Search(targetCol, tableName, condition)))
            Return (firstRowFirstColumnResult > 0)
        End Function

        ''' <summary>
        ''' Same existence check, keyed by project ID.
        ''' </summary>
        Private Function ProjectExists(db As DbExecutor, projectIndex As Integer) As Boolean
            Dim tableName As String = DbTableModel.Customer.ProjectTable.TableName
            Dim targetCol As String = "Count(*)"
            Dim condition As String = $"`{DbTableModel.Customer.ProjectTable.ColNamesEnum.ProjectID}` = '{projectIndex}'"
            Dim firstRowFirstColumnResult As Integer = CInt(db.ExecuteScalar(db.CmdHelper.Search(targetCol, tableName, condition)))
            Return (firstRowFirstColumnResult > 0)
        End Function

        ''' <summary>
        ''' Same check by name, run against the named database.
        ''' </summary>
        Private Function ProjectExists(db As DbExecutor, dbName As String, projectName As String) As Boolean
            Dim tableName As String = DbTableModel.Customer.ProjectTable.TableName
            Dim targetCol As String = "Count(*)"
            Dim condition As String = $"`{DbTableModel.Customer.ProjectTable.ColNamesEnum.ProjectName}` = '{EscapeSqlText(projectName)}'"
            Dim firstRowFirstColumnResult As Integer = CInt(db.ExecuteScalar(db.CmdHelper.DbSearch(dbName, targetCol, tableName, condition)))
            Return (firstRowFirstColumnResult > 0)
        End Function

        Private Sub UpdateProjectTable(db As DbExecutor, dbName As String, project As ProjectInfo)
            Dim tableName As String = DbTableModel.Customer.ProjectTable.TableName
            Dim condition As String = $"`{DbTableModel.Customer.ProjectTable.ColNamesEnum.ProjectID}` = '{project.Index}'"
            '--UpdateColName
            Dim targetCol As String
            '--UpdateColNames
            Dim colList As New List(Of String)()
            ' The same executor runs several statements during a release, so parameters left from
            ' an earlier statement are cleared before this one is built.
            db.ClearDbParameter()
            ' Only changed column groups go into colList, and each flag is reset as its group is
            ' added. With neither flag set, no statement is sent. The flags are read from this
            ' instance while the values come from project; ReleaseDataToDatabase passes Me for
            ' both.
            If PreviewImageChanged Then
                PreviewImageChanged = False
                targetCol = $"{DbTableModel.Customer.ProjectTable.ColNamesEnum.PreviewImage}"
                colList.Add(targetCol)
                db.AddDbParameter(DbType.Binary, targetCol, ImageProcessor.ImageProcessor.ImageToBytes(project.PreviewImage))
            End If
            If InfoChanged Then
                InfoChanged = False
                targetCol = $"{DbTableModel.Customer.ProjectTable.ColNamesEnum.ProjectName}"
                colList.Add(targetCol)
                db.AddDbParameter(DbType.AnsiString, targetCol, project.Name)
                targetCol = $"{DbTableModel.Customer.ProjectTable.ColNamesEnum.Description}"
                colList.Add(targetCol)
                db.AddDbParameter(DbType.AnsiString, targetCol, project.Description)
                targetCol = $"{DbTableModel.Customer.ProjectTable.ColNamesEnum.Remark}"
                colList.Add(targetCol)
                db.AddDbParameter(DbType.AnsiString, targetCol, project.Remark)
                targetCol = $"{DbTableModel.Customer.ProjectTable.ColNamesEnum.Price}"
                colList.Add(targetCol)
                db.AddDbParameter(DbType.AnsiString, targetCol, project.Price)
            End If
            If colList.Count = 0 Then Return

            db.ExecuteNonQuery(db.CmdHelper.DbUpdateParam(dbName, tableName, colList, condition))
        End Sub

        ''' <summary>
        ''' Inserts a full project row from the current values. ProjectID is not supplied, so
        ''' UploadProjectTable reads it back by name afterwards. CreateTime is passed as text
        ''' formatted yyyy-MM-dd HH:mm:ss.
        ''' </summary>
        Private Sub InsertProjectTable(db As DbExecutor, dbName As String, project As ProjectInfo)
            Dim tableName As String = DbTableModel.Customer.ProjectTable.TableName
            Dim targetCol As String
            Dim colList As New List(Of String)()
            db.ClearDbParameter()
            targetCol = $"{DbTableModel.Customer.ProjectTable.ColNamesEnum.ProjectName}"
            colList.Add(targetCol)
            db.AddDbParameter(DbType.AnsiString, targetCol, project.Name)
            targetCol = $"{DbTableModel.Customer.ProjectTable.ColNamesEnum.Description}"
            colList.Add(targetCol)
            db.AddDbParameter(DbType.AnsiString, targetCol, project.Description)
            targetCol = $"{DbTableModel.Customer.ProjectTable.ColNamesEnum.UserID}"
            colList.Add(targetCol)
            db.AddDbParameter(DbType.Int32, targetCol, project.UserId)
            targetCol = $"{DbTableModel.Customer.ProjectTable.ColNamesEnum.CreateTime}"
            colList.Add(targetCol)
            db.AddDbParameter(DbType.DateTime, targetCol, $"{Now:yyyy-MM-dd HH:mm:ss}")
            targetCol = $"{DbTableModel.Customer.ProjectTable.ColNamesEnum.PreviewImage}"
            colList.Add(targetCol)
            db.AddDbParameter(DbType.Binary, targetCol, ImageProcessor.ImageProcessor.ImageToBytes(project.PreviewImage))
            targetCol = $"{DbTableModel.Customer.ProjectTable.ColNamesEnum.Price}"
            colList.Add(targetCol)
            db.AddDbParameter(DbType.AnsiString, targetCol, project.Price)
            targetCol = $"{DbTableModel.Customer.ProjectTable.ColNamesEnum.Remark}"
            colList.Add(targetCol)
            db.AddDbParameter(DbType.AnsiString, targetCol, project.Remark)

            db.ExecuteNonQuery(db.CmdHelper.DbInsertParam(dbName, tableName, colList))
        End Sub

        ''' <summary>
        ''' Reads the ProjectID of the row with this name. It is used right after an insert to learn
        ''' the ID the new row received.
        ''' </summary>
        Private Function UpdateProjectIndex(db As DbExecutor, dbName As String, projectName As String) As Integer
            Dim tableName As String = DbTableModel.Customer.ProjectTable.TableName
            '--targetCol
            Dim targetCol = $"{DbTableModel.Customer.ProjectTable.ColNamesEnum.ProjectID}"
            '--ConditionStr
            Dim condition As String = $"`{DbTableModel.Customer.ProjectTable.ColNamesEnum.ProjectName}` = '{EscapeSqlText(projectName)}'"
            'SearchOne
            Return CInt(db.ExecuteScalar(db.CmdHelper.DbSearch(dbName, targetCol, tableName, condition)))
        End Function

        Private Sub UploadProjectTable(db As DbExecutor, dbName As String, project As ProjectInfo)
            ' Index -1 means the project was never stored. After an insert, the new ID is read
            ' back and both flags are cleared, since the insert wrote every column. Stations
            ' written later use this Index as their ProjectID.
            If project.Index <> -1 Then

                UpdateProjectTable(db, dbName, project)
            Else
                InsertProjectTable(db, dbName, project)
                project.Index = UpdateProjectIndex(db, dbName, project.Name)

                project.PreviewImageChanged = False
                project.InfoChanged = False
            End If
        End Sub

        Private Sub UploadProjectInfo(db As DbExecutor, dbName As String, project As ProjectInfo)
            UploadProjectTable(db, dbName, project)
        End Sub

        ''' <summary>
        ''' Station rows are matched by project index and station name, not by StationID, so a
        ''' station whose Name differs from its stored row is treated as new.
        ''' </summary>
        Private Function StationExists(db As DbExecutor, dbName As String, processStation As ProcessStation) As Boolean
            Dim tableName As String = DbTableModel.Customer.StationListTable.TableName
            Dim targetCol As String = "Count(*)"
            Dim condition As String = $"`{DbTableModel.Customer.StationListTable.ColNamesEnum.ProjectID}` = {processStation.ParentProject.Index} and `{DbTableModel.Customer.StationListTable.ColNamesEnum.StationName}` = '{EscapeSqlText(processStation.Name)}'"
            Dim firstRowFirstColumnResult As Integer = CInt(db.ExecuteScalar(db.CmdHelper.DbSearch(dbName, targetCol, tableName, condition)))
            Return (firstRowFirstColumnResult > 0)
        End Function

        ''' <summary>
        ''' Writes every station column. StationID is not supplied; UploadStationTable reads it back
        ''' through UpdateStationIndex.
        ''' </summary>
        Private Sub InsertRowStationTable(db As DbExecutor, dbName As String, processStation As ProcessStation)
            Dim tableName As String = DbTableModel.Customer.StationListTable.TableName
            Dim targetCol As String
            Dim colList As New List(Of String)()
            db.ClearDbParameter()

            targetCol = $"{DbTableModel.Customer.StationListTable.ColNamesEnum.ProjectID}"
            colList.Add(targetCol)
            db.AddDbParameter(DbType.Int32, targetCol, processStation.ParentProject.Index)

            targetCol = $"{DbTableModel.Customer.StationListTable.ColNamesEnum.StationName}"
            colList.Add(targetCol)
            db.AddDbParameter(DbType.AnsiString, targetCol, processStation.Name)

            targetCol = $"{DbTableModel.Customer.StationListTable.ColNamesEnum.StationType}"
            colList.Add(targetCol)
            db.AddDbParameter(DbType.AnsiString, targetCol, processStation.StationType.ToString())

            targetCol = $"{DbTableModel.Customer.StationListTable.ColNamesEnum.ArtworkOrder}"
            colList.Add(targetCol)
            db.AddDbParameter(DbType.Int32, targetCol, processStation.ArtworkOrder)

            targetCol = $"{DbTableModel.Customer.StationListTable.ColNamesEnum.StationDesc}"
            colList.Add(targetCol)
            db.AddDbParameter(DbType.AnsiString, targetCol, processStation.Description)

            targetCol = $"{DbTableModel.Customer.StationListTable.ColNamesEnum.LastUpdateDate}"
            colList.Add(targetCol)
            db.AddDbParameter(DbType.DateTime, targetCol, Now.ToString("yyyy-MM-dd HH:mm:ss"))

            targetCol = $"{DbTableModel.Customer.StationListTable.ColNamesEnum.PacketName}"
            colList.Add(targetCol)
            db.AddDbParameter(DbType.AnsiString, targetCol, processStation.Packet.FileName)

            targetCol = $"{DbTableModel.Customer.StationListTable.ColNamesEnum.PreviewImage}"
            colList.Add(targetCol)
            db.AddDbParameter(DbType.Binary, targetCol, ImageProcessor.ImageProcessor.ImageToBytes(processStation.PreViewImage))

            db.ExecuteNonQuery(db.CmdHelper.DbInsertParam(dbName, tableName, colList))
        End Sub

        ''' <summary>
        ''' Rows are located by project index and the station's current name, the same key
        ''' StationExists uses.
        ''' </summary>
        Private Sub UpdateRowStationTable(db As DbExecutor, dbName As String, processStation As ProcessStation)
            Dim tableName As String = DbTableModel.Customer.StationListTable.TableName
            Dim condition As String = $"`{DbTableModel.Customer.StationListTable.ColNamesEnum.ProjectID}` = {processStation.ParentProject.Index} and `{DbTableModel.Customer.StationListTable.ColNamesEnum.StationName}` = '{EscapeSqlText(processStation.Name)}'"
            '--UpdateColName
            Dim targetCol As String
            '--UpdateColNames
            Dim colList As New List(Of String)()
            db.ClearDbParameter()
            ' Same change-flag scheme as UpdateProjectTable. InfoChanged covers name, type, order,
            ' description, update date and packet name; PreviewImageChanged covers the image.
            ' Nothing is sent when both flags are False.
            If processStation.InfoChanged Then
                processStation.InfoChanged = False
                targetCol = $"{DbTableModel.Customer.StationListTable.ColNamesEnum.StationName}"
                colList.Add(targetCol)
                db.AddDbParameter(DbType.AnsiString, targetCol, processStation.Name)

                targetCol = $"{DbTableModel.Customer.StationListTable.ColNamesEnum.StationType}"
                colList.Add(targetCol)
                db.AddDbParameter(DbType.AnsiString, targetCol, processStation.StationType.ToString())

                targetCol = $"{DbTableModel.Customer.StationListTable.ColNamesEnum.ArtworkOrder}"
                colList.Add(targetCol)
                db.AddDbParameter(DbType.Int32, targetCol, processStation.ArtworkOrder)

                targetCol = $"{DbTableModel.Customer.StationListTable.ColNamesEnum.StationDesc}"
                colList.Add(targetCol)
                db.AddDbParameter(DbType.AnsiString, targetCol, processStation.Description)

                targetCol = $"{DbTableModel.Customer.StationListTable.ColNamesEnum.LastUpdateDate}"
                colList.Add(targetCol)
                db.AddDbParameter(DbType.DateTime, targetCol, Now.ToString("yyyy-MM-dd HH:mm:ss"))

                targetCol = $"{DbTableModel.Customer.StationListTable.ColNamesEnum.PacketName}"
                colList.Add(targetCol)
                db.AddDbParameter(DbType.AnsiString, targetCol, processStation.Packet.FileName)

            End If
            If processStation.PreviewImageChanged Then
                processStation.PreviewImageChanged = False
                targetCol = $"{DbTableModel.Customer.StationListTable.ColNamesEnum.PreviewImage}"
                colList.Add(targetCol)
                db.AddDbParameter(DbType.Binary, targetCol, ImageProcessor.ImageProcessor.ImageToBytes(processStation.PreViewImage))
            End If
            If colList.Count = 0 Then Return

            db.ExecuteNonQuery(db.CmdHelper.DbUpdateParam(dbName, tableName, colList, condition))
        End Sub

        ''' <summary>
        ''' Reads the StationID of the row matching the project index and station name, the same key
        ''' used by StationExists.
        ''' </summary>
        Private Function UpdateStationIndex(db As DbExecutor, dbName As String, processStation As ProcessStation) As Integer
            Dim tableName As String = DbTableModel.Customer.StationListTable.TableName
            '--targetCol
            Dim targetCol As String = $"{DbTableModel.Customer.StationListTable.ColNamesEnum.StationID}"
            '--ConditionStr
            Dim condition As String = $"`{DbTableModel.Customer.StationListTable.ColNamesEnum.ProjectID}` = {processStation.ParentProject.Index} And `{DbTableModel.Customer.StationListTable.ColNamesEnum.StationName}` = '{EscapeSqlText(processStation.Name)}'"
            'SearchOne
            Return CInt(db.ExecuteScalar(db.CmdHelper.DbSearch(dbName, targetCol, tableName, condition)))
        End Function

        ''' <summary>
        ''' Updates an existing row or inserts a new one. After an insert, StationID is read back,
        ''' because UploadTestLogTable needs it next to name the station's log table. The flags are
        ''' then cleared, since every column was written.
        ''' </summary>
        Private Sub UploadStationTable(db As DbExecutor, dbName As String, processStation As ProcessStation)
            If StationExists(db, dbName, processStation) Then
                UpdateRowStationTable(db, dbName, processStation)
            Else
                InsertRowStationTable(db, dbName, processStation)
                processStation.StationID = UpdateStationIndex(db, dbName, processStation)

                processStation.PreviewImageChanged = False
                processStation.InfoChanged = False
            End If
        End Sub

        Private Sub UploadTestLogTable(db As DbExecutor, dbName As String, processStation As ProcessStation)
            ' The table name is derived from the project index and StationID, so both must already
            ' hold their stored values. The statement from CreateTableString runs on every release
            ' for every station.
            Dim tableName As String = DbTableModel.Customer.TestLogTable.TableName(processStation.ParentProject.Index, processStation.StationID)
            db.ExecuteNonQuery(DbTableModel.Customer.TestLogTable.CreateTableString(dbName, tableName, db.DatabaseType))
        End Sub

        Private Sub UploadStationInfo(db As DbExecutor, dbName As String, project As ProjectInfo)
            ' Each station's row is written before its log table, so a newly inserted station
            ' already has its StationID when the table name is built.
            For Each processStation In project.Station
                UploadStationTable(db, dbName, processStation)
                UploadTestLogTable(db, dbName, processStation)
            Next
        End Sub

        ''' <summary>
        ''' The project row is written first, so a new project has an Index. Queued deletions
        ''' follow, and then the stations, which use that Index as their ProjectID. All three steps
        ''' share one remote connection.
        ''' </summary>
        Private Sub ReleaseDataToDatabase()
            Using db As New DbExecutor(TelrolixDb.RemoteDbType, TelrolixDb.RemoteConnString)
                db.Open()
                UploadProjectInfo(db, TelrolixDb.RemotePrivateDb, Me)
                DeleteStationInfo(db, TelrolixDb.RemotePrivateDb, Me)
                UploadStationInfo(db, TelrolixDb.RemotePrivateDb, Me)
                db.Close()
            End Using
        End Sub

        ''' <summary>
        ''' Exports the XML file first and then uploads to the remote database; if the export
        ''' throws, nothing is uploaded.
        ''' </summary>
        Public Sub Release(filePath As String)
            ExportToXml(filePath)
            'UploadToDb
            ReleaseDataToDatabase()
        End Sub

        '-----------------RemoteDbDelete-------------------------
        Private Sub DeleteStationInfo(db As DbExecutor, dbName As String, project As ProjectInfo)
            Dim tableName As String = DbTableModel.Customer.StationListTable.TableName
            ' Each queued station is deleted by project index and escaped name. The queue is
            ' cleared only after every delete has run, so if one throws the list stays intact, and
            ' a second call after success deletes nothing.
            For Each processStation In project.DeleteStation
                Dim condition As String = $"`{DbTableModel.Customer.StationListTable.ColNamesEnum.ProjectID}` = '{project.Index}' And `{DbTableModel.Customer.StationListTable.ColNamesEnum.StationName}` = '{EscapeSqlText(processStation.Name)}'"
                db.ExecuteNonQuery(db.CmdHelper.DbDeleteRows(dbName, tableName, condition))
            Next
            project.DeleteStation.Clear()
        End Sub

        '----------Only Delete Station Table------------------
        Public Sub Delete()
            ' Removes only the queued station rows from the remote database. The project row and
            ' the Station list are left as they are.
            Using db As New DbExecutor(TelrolixDb.RemoteDbType, TelrolixDb.RemoteConnString)
                db.Open()
                DeleteStationInfo(db, TelrolixDb.RemotePrivateDb, Me)
                db.Close()
            End Using
        End Sub

#End Region
    End Class
End Namespace
