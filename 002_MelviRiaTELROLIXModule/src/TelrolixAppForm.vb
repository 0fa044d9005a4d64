' Holds the session state of a test station application and drives it. Initialize runs login,
' production line loading, app registration and test result setup, in that order, and starts two
' thread-pool loops that refresh the alive time and flush the service log until disposal. A
' station is chosen with LoadStation or ChangeStation; StationChanged then sets the test log
' table, updates the register and notifies observers. CommitTestResult reads the station and the
' log table name, so it depends on a station having been chosen. Serial-number rules and orders
' are cached and fetched again only when they stop matching.
Imports System.Threading
Imports MelviRia.Database
Imports MelviRia.TELROLIXModule.DbConnect
Imports MelviRia.TELROLIXModule.DbTableModel
Imports MelviRia.TELROLIXModule.Login
Imports MelviRia.TELROLIXModule.Production
Imports MelviRia.TELROLIXModule.License
Imports MelviRia.TELROLIXModule.Service
Imports MelviRia.TELROLIXModule.Station
Imports MelviRia.TELROLIXModule.Test
Public Class TelrolixAppForm
    Implements IDisposable

#Region "App Info"
    Private _serviceIndex As Integer
    Private _appName As String
    Private _appVersion As String
    ''' <summary>
    ''' Empty until a station is chosen; StationChanged sets it from the project index and station
    ''' ID.
    ''' </summary>
    Private _testLogTableName As String = String.Empty
#End Region

#Region "Field and Property"

    Private _userInfo As UserInfo
    Private _license As License.License
    Public ReadOnly Property Account As UserInfo
        Get
            Return _userInfo
        End Get
    End Property

    Public ReadOnly Property License As License.License
        Get
            Return _license
        End Get
    End Property
    ReadOnly _productionLines As ProductionLines = New ProductionLines()
    Public ReadOnly Property ProductionLines As ProductionLines
        Get
            Return _productionLines
        End Get
    End Property

    Public Function ProductionLine(name As String) As ProductionLine
        Return _productionLines.Item(name)
    End Function

    Public Sub UpdateProductionLines()
        _productionLines.LoadProductionLines()
    End Sub
    ReadOnly _testResult As TestResult = New TestResult()
    Public ReadOnly Property TestResult As TestResult
        Get
            Return _testResult
        End Get
    End Property
    Private _processStation As ProcessStation
    Public ReadOnly Property ProcessStation As ProcessStation
        Get
            Return _processStation
        End Get
    End Property
    ''' <summary>
    ''' Cached serial-number rule. FillTestResultOrderID reuses it while it still matches and
    ''' otherwise replaces it with a database lookup.
    ''' </summary>
    Private _snRule As SnRule = New SnRule()
    Public ReadOnly Property SnRule As SnRule
        Get
            Return _snRule
        End Get
    End Property

    ''' <summary>
    ''' Cached orders; FillOrder fetches them again only when the order ID changes.
    ''' </summary>
    Private _customerOrder As CustomerOrder = New CustomerOrder()
    Private _internalOrder As InternalOrder = New InternalOrder()
    Private _register As AppRegister
    Public ReadOnly Property Register As AppRegister
        Get
            Return _register
        End Get
    End Property

#End Region

#Region "Station Change Observer"

    ''' <summary>
    ''' Observers are notified in the order they were added, at the end of each StationChanged.
    ''' </summary>
    ReadOnly _observerList As List(Of IProcessStation) = New List(Of IProcessStation)()
    Public Sub AddStatisticsObserver(observer As IProcessStation)
        _observerList.Add(observer)
    End Sub
    Public Sub RemoveStatisticsObserver(observer As IProcessStation)
        _observerList.Remove(observer)
    End Sub
    Public Sub ClearStatisticsObserver()
        _observerList.Clear()
    End Sub
#End Region
#Region "Public"
    Public ReadOnly Property TestLogTableName As String
        Get
            Return _testLogTableName
        End Get
    End Property

    ''' <summary>
    ''' InitializeTestResult must come after ShowLoginForm and RegisterApp, because it reads the
    ''' account and the service index and app name those two set. A cancelled login throws out of
    ''' this method, so none of the later steps run.
    ''' </summary>
    Public Sub Initialize()
        ShowLoginForm()
        UpdateProductionLines()
        RegisterApp()
        InitializeTestResult()

    End Sub
    ''' <summary>
    ''' 登陆初始化
    ''' </summary>
    Private Sub ShowLoginForm()
        ' When the login form is turned off, the account and license stay Nothing.
        If Not LoginParams.IsShowLoginForm Then
            Return
        End If
        Using dlg As New LoginForm
            If dlg.ShowDialog() = DialogResult.OK Then
                _userInfo = dlg.UserLoginInfo
                _license = dlg.UserLicense
            Else
                Throw New Exception("User Quit!")
            End If
        End Using
    End Sub

    Private Sub RegisterApp()
        ' The registry value defaults to "-1" when Index is missing, and CInt throws on text that
        ' is not numeric.
        _serviceIndex = CInt(TelrolixRegistry.DataServiceIndex)
        _appName = Application.ProductName
        _appVersion = Application.ProductVersion
        AppRegister.CreateAppListTable()
        AppRegister.CreateAppLogTable()
        ' The register must exist before the loops start, because UpdateAppAliveTime calls it
        ' directly.
        _register = New AppRegister(_serviceIndex, _appName, _appVersion)

        ' 启动第一个工作线程
        ThreadPool.QueueUserWorkItem(AddressOf UpdateAppAliveTime)
        ' 启动第二个工作线程
        ThreadPool.QueueUserWorkItem(AddressOf SaveServiceLog)
    End Sub
#Region "Test Result"
    Private Sub InitializeTestResult()
        If Account IsNot Nothing Then _testResult.UserID = Account.UserId
        _testResult.ServiceID = _serviceIndex
        _testResult.AppName = _appName
    End Sub
    ''' <summary>
    ''' 通过规则和本地订单查询到当前测试订单号时返回true
    ''' </summary>
    ''' <returns></returns>

    Private Function FillTestResultOrderID() As Boolean
        Dim projectIndex As Integer = _processStation.ParentProject.Index
        Dim stationId As Integer = _processStation.StationID
        Dim sn As String = _testResult.DUT_SN
        ' Fast path: the cached rule is reused, with no database query, if it still fits this
        ' project, station and serial number.
        If _snRule.IsInitialized Then
            If _snRule.CheckOrder(projectIndex, stationId, sn) Then
                If _snRule.CheckSn(sn) Then
                    _testResult.OrderID = _snRule.OrderID
                    Return True
                Else
                    ' A rule that fits the order but whose range excludes the serial number throws
                    ' instead of triggering a new search.
                    Throw New Exception($"序号 {sn} 需要不在范围[{_snRule.SnStart},{_snRule.SnEnd}]中,请重新录入。")
                End If
            End If
        End If
        ' Otherwise the cached rule is replaced by a database lookup keyed on project, station and
        ' serial number.
        _snRule = DbConnector.SearchSnRulesByBarcodeSn(projectIndex, stationId, sn)

        If Not _snRule.IsInitialized Then
            ' No rule was found, so the operator decides. OK continues with the uninitialized
            ' rule's OrderID, while Cancel (the default button) returns False.
            If MessageBox.Show($"未查询到序号[{sn}]的匹配订单号，点击继续无订单号录入,点击取消结束录入",
                                         "订单异常",
                                         MessageBoxButtons.OKCancel,
                                         MessageBoxIcon.Warning,
                                         MessageBoxDefaultButton.Button2) = DialogResult.OK Then
                _testResult.OrderID = _snRule.OrderID
                Return True
            Else
                Return False
            End If
        Else
            If _snRule.CheckOrder(projectIndex, stationId, sn) Then
                If _snRule.CheckSn(sn) Then
                    _testResult.OrderID = _snRule.OrderID
                    Return True
                Else
                    Throw New Exception($"序号 {sn} 需要不在范围[{_snRule.SnStart},{_snRule.SnEnd}]中,请重新录入。")
                End If
            End If
        End If
        ' Reached when the fetched rule fails CheckOrder; CommitTestResult then throws.
        Return False
    End Function

    Private Sub FillOrder(orderID As Integer)
        ' An order ID of -1 skips both order lookups and both checks.
        If orderID = -1 Then
            Return
        End If
        If _customerOrder.IsInitialized Then
            If _customerOrder.OrderID <> orderID Then
                _customerOrder = DbConnector.SearchCustomerOrder(orderID)
            End If
        Else
            _customerOrder = DbConnector.SearchCustomerOrder(orderID)
        End If
        ' Whether it came from the cache or a fresh fetch, the order must be initialized, or the
        ' commit is aborted with an exception.
        If Not _customerOrder.IsInitialized Then
            Throw New Exception($"未能成功查询到匹配的订单号[{orderID}]的客户订单信息")
        End If


        If _internalOrder.IsInitialized Then
            If _internalOrder.OrderID <> orderID Then
                _internalOrder = DbConnector.SearchInternalOrder(orderID)
            End If
        Else
            _internalOrder = DbConnector.SearchInternalOrder(orderID)
        End If
        If Not _internalOrder.IsInitialized Then
            Throw New Exception($"未能成功查询到匹配的订单号[{orderID}]的内部订单信息")
        End If
    End Sub

    ''' <summary>
    ''' Steps run in order and stop at the first exception: resolve the order ID, confirm the
    ''' customer and internal orders exist, save the record, then possibly update the order status.
    ''' As a result, a record is saved only after the order checks pass.
    ''' </summary>
    Public Sub CommitTestResult(Optional uniqueRecord As Boolean = False)
        If Not FillTestResultOrderID() Then
            Throw New Exception($"序号 {_testResult.DUT_SN} 未成功搜索到指定的订单")
        End If
        FillOrder(_testResult.OrderID)
        If uniqueRecord Then
            ' uniqueRecord chooses the unique save path. Both paths write the test result, as a
            ' string dictionary, to the current station's log table.
            DbConnector.SaveUniqueTestRecord(_testLogTableName, _testResult.ToStringDictionary)
        Else
            DbConnector.SaveTestRecord(_testLogTableName, _testResult.ToStringDictionary)
        End If
        ' The order is marked as in production only when the station's ArtworkOrder is 1, and only
        ' after the record is saved.
        If _processStation.ArtworkOrder = 1 Then
            DbConnector.UpdateOrderStatus(_testResult.OrderID, OrderStatusEnum.InProduction)
        End If
    End Sub
#End Region

#Region "Station Plan"

    Public Sub LoadStation(projectName As String, stationName As String)
        ' A blank project or station name returns without changing the station.
        If String.IsNullOrWhiteSpace(projectName) Or String.IsNullOrWhiteSpace(stationName) Then
            Return
        End If
        Using dlg As New DlgLoadStation
            dlg.UserInfo = Account
            ' Loads the project and station without showing the dialog; if that fails, the current
            ' station is kept.
            If dlg.InitProjectStationWithoutShow(projectName, stationName) Then
                ' A packet with no file name is created new; otherwise the existing file is
                ' loaded.
                If String.IsNullOrEmpty(dlg.ProcessStation.Packet.FileName) Then
                    dlg.ProcessStation.Packet.CreatePacket()
                Else
                    dlg.ProcessStation.Packet.LoadPacket()
                End If
                _processStation = dlg.ProcessStation
                StationChanged(ProcessStation)
            End If
        End Using
    End Sub
    Public Sub ChangeStation()
        Using dlg As New DlgLoadStation
            dlg.UserInfo = Account
            ' With no station yet, the dialog opens with nothing preselected; otherwise it opens
            ' on the current project and station. Any result other than OK keeps the current
            ' station.
            If _processStation Is Nothing Then
                If dlg.ShowDialog() <> DialogResult.OK Then
                    Return
                End If
            Else
                If dlg.ShowDialog(_processStation.ParentProject.Name, _processStation.Name) <> DialogResult.OK Then
                    Return
                End If
            End If
            If String.IsNullOrEmpty(dlg.ProcessStation.Packet.FileName) Then
                dlg.ProcessStation.Packet.CreatePacket()
            Else
                dlg.ProcessStation.Packet.LoadPacket()
            End If
            _processStation = dlg.ProcessStation
            StationChanged(ProcessStation)
        End Using
    End Sub

    Private Sub StationChanged(station As ProcessStation)
        ' The log table name is built from the project index and station ID, and the table is
        ' created locally before any result is committed to it.
        _testLogTableName = DbTableModel.Customer.TestLogTable.TableName(station.ParentProject.Index, ProcessStation.StationID)
        DbConnector.TelrolixCreateTestLogTableToLocal(_testLogTableName)
        _testResult.TestPlan = _processStation.Packet.FileName
        ' Uses _register, so Initialize must have run first.
        _register.ProjectName = _processStation.ParentProject.Name
        _register.StationName = _processStation.Name
        _register.TestPlan = _processStation.Packet.FileName
        _register.AppendDebugLog($"Station Changed,PN:{station.ParentProject.Name},SN:{station.Name}.")
        For Each observer In _observerList
            observer.StationChanged()
        Next
    End Sub
#End Region
#End Region

#Region "Service Register"
    Private Sub UpdateAppAliveTime(state As Object)
        Dim sleepTime As Integer = 600000  ' 600秒，单位为毫秒

        ' Runs on a thread-pool thread until Dispose sets the flag. The flag is checked only
        ' between sleeps, so this loop can keep running for up to 600 seconds after Dispose.
        ' Errors go to the console and the loop continues.
        While Not _disposedValue
            Try
                ' 在这里访问数据库并更新表格单元
                _register.UpdateAliveTime()
            Catch ex As Exception
                ' 处理异常
                Console.WriteLine($"UpdateAppAliveTime Error:{ex.Message}")
            End Try

            ' 等待600秒
            Thread.Sleep(sleepTime)
        End While
    End Sub
    Private Sub SaveServiceLog(state As Object)
        Dim sleepTime As Integer = 60000  ' 60秒，单位为毫秒

        ' Same loop shape with a 60-second interval. Errors are caught inside
        ' SaveServiceLogQueueToDb, so they never end the loop.
        While Not _disposedValue
            ' 在这里访问数据库并更新表格单元
            SaveServiceLogQueueToDb()
            ' 等待60秒
            Thread.Sleep(sleepTime)
        End While
    End Sub
    Private Sub SaveServiceLogQueueToDb()
        Try
            ' The null check covers calls made before RegisterApp has run, including a call from
            ' Dispose.
            If _register IsNot Nothing Then
                _register.SaveLogQueueToDb()
            End If

        Catch ex As Exception
            ' 处理异常
            Console.WriteLine($"SaveServiceLog Error:{ex.Message}")
        End Try
    End Sub
#End Region

#Region "IDisposable Support"
    Private _disposedValue As Boolean = False ' 检测是否有多余的调用

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me._disposedValue Then
            If disposing Then
                ' 在该处释放托管状态
            End If
            ' The flag is set before the final flush, so the background loops stop at their next
            ' check while this call saves whatever is still queued.
            Me._disposedValue = True
            SaveServiceLogQueueToDb()
        End If
    End Sub

    ' 该代码添加为由 Visual Basic 正确实现一次性模式。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' 请勿更改此代码。请将清理代码放入上面的 Dispose(disposing As Boolean) 中。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


End Class
