' Drives the login dialog. On load it reloads the user settings, sets the checkboxes, decrypts any
' remembered account and password into the fields, then opens and checks the license file and
' passes it to TelrolixDb to set up connection parameters. A login click validates both fields,
' queries the user through DbConnector and stores the result in UserLoginInfo before closing with
' OK; on any exception it shows a message box and keeps the dialog open. If auto login is on, a
' timer started in Shown clicks the login button, and editing either field or clicking by hand
' stops that timer. Closing writes the checkbox states back to settings, and saves the encrypted
' credentials only when remembering is on.
Imports MelviRia.TELROLIXModule.DbSync
Imports MelviRia.DebugLog
Imports MelviRia.Security
Imports MelviRia.TELROLIXModule.DbConnect

Namespace Login
Public Class LoginForm

    ''' <summary>
    ''' These flags follow the checkboxes through their CheckedChanged handlers and are the values
    ''' SaveSettings persists, so they must stay in step with the controls.
    ''' </summary>
    Private _isRecordPassWord As Boolean '是否记录密码
    Private _isAutoLogin As Boolean   '是否自动登录
    ''' <summary>
    ''' Set for the duration of BtnLogin_Click so that a second click arriving while a login is in
    ''' progress returns at once.
    ''' </summary>
    Private _isLogging As Boolean  '是否为登录中

    Public Property UserLicense As License.License

    Public Property UserLoginInfo As UserInfo

    Private Sub ShowFormTitle()
        Text = $"{My.Application.Info.ProductName} Login"
    End Sub

    Private Sub LoadSettings()
        ' Reload discards unsaved in-memory changes, so the flags reflect the last saved state.
        My.Settings.Reload()
        _isAutoLogin = My.Settings.IsAutoLogin
        _isRecordPassWord = My.Settings.IsRecordPassWord
    End Sub

    Private Sub SaveSettings()
        My.Settings.IsAutoLogin = _isAutoLogin
        My.Settings.IsRecordPassWord = _isRecordPassWord
        ' When remembering is off, the stored credentials are blanked, so unchecking the box
        ' clears previously saved values on the next close.
        If _isRecordPassWord Then '保存用户名、密码
            My.Settings.UserAccount = Aes128.EncryptStr(CboUserAccount.Text, Aes128.ServerAesKey)
            My.Settings.UserPassword = Aes128.EncryptStr(TxtUserPassword.Text, Aes128.ServerAesKey)
        Else
            My.Settings.UserAccount = String.Empty
            My.Settings.UserPassword = String.Empty
        End If
        My.Settings.Save()
    End Sub

    Private Sub InitChkAutoLogin()
        '是否自动登录
        ChkAutoLogin.Checked = _isAutoLogin
    End Sub

    Private Sub InitChkRememb()
        '是否记录密码
        ChkRememb.Checked = _isRecordPassWord
    End Sub

    Private Sub InitCboUserAccount()
        ' If decryption throws, the field is left blank instead of failing the form load.
        Try
            '记录用户名
            CboUserAccount.Text = Aes128.DecryptStr(My.Settings.UserAccount, Aes128.ServerAesKey)
        Catch ex As Exception
            CboUserAccount.Text = String.Empty
        End Try
    End Sub

    Private Sub InitTxtUserPassword()
        Try
            '记录密码
            TxtUserPassword.Text = Aes128.DecryptStr(My.Settings.UserPassword, Aes128.ServerAesKey)
        Catch ex As Exception
            TxtUserPassword.Text = String.Empty
        End Try
    End Sub

    Private Sub InitForm()
        ShowFormTitle()
        InitChkAutoLogin()
        InitChkRememb()
        InitCboUserAccount()
        InitTxtUserPassword()
    End Sub

    ''' <summary>
    ''' Closing with Abort lets the caller tell a license failure apart from OK; FormClosing still
    ''' runs and saves settings.
    ''' </summary>
    Private Sub CloseTipMessage(ByVal tipString As String)
        MessageBox.Show(tipString, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Me.DialogResult = DialogResult.Abort
        Me.Close()
    End Sub

    Private Sub CheckLicense()
        Try
            UserLicense = New License.License(TelrolixRegistry.LicenseFilePath)
            UserLicense.CheckLicense()
        Catch ex As Exception
            CloseTipMessage($"Open And Check License Error:{ex.Message}")
        End Try
    End Sub

    Private Sub InitConnectParams()
        ' Guards against CheckLicense having failed before the license object was created.
        If UserLicense Is Nothing Then Throw New Exception($"License Error:Uninitialized License!")
        TelrolixDb.InitConnectParams(UserLicense)
    End Sub

    Private Sub LoginForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadSettings()
        ' Settings must be loaded before InitForm copies them into controls. Filling the fields
        ' fires the TextChanged handlers, but CloseAutoLogin does nothing yet because the timer
        ' only starts in Shown.
        InitForm()
        CheckLicense()
        InitConnectParams()
    End Sub

    Private Sub ChkKeepPwd_CheckedChanged(sender As Object, e As EventArgs) Handles ChkRememb.CheckedChanged
        _isRecordPassWord = ChkRememb.Checked
    End Sub

    Private Sub Chk_AutoLogin_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAutoLogin.CheckedChanged
        _isAutoLogin = ChkAutoLogin.Checked
    End Sub

    Private Sub LoginForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
    End Sub

    Private Sub CheckUserAccount(ByVal userAccount As String)
        If String.IsNullOrWhiteSpace(userAccount) Then Throw New Exception("请输入用户账号!")
    End Sub

    Private Sub CheckUserPassword(ByVal userPassword As String)
        If String.IsNullOrWhiteSpace(userPassword) Then Throw New Exception("请输入密码!")
    End Sub

    Private Function AdminLogin(ByVal userAccount As String, ByVal userPassword As String) As Boolean
        ' Returns True only when both values exactly match the license defaults.
        Return (userAccount = UserLicense.DefaultUser) AndAlso (userPassword = UserLicense.DefaultPassword)
    End Function

    Private Sub AccountLogin()
        Dim userAccount As String = CboUserAccount.Text
        Dim userPassword As String = TxtUserPassword.Text
        CheckUserAccount(userAccount)
        CheckUserPassword(userPassword)
        ' Both checks run before any query, so blank input fails with its prompt and no database
        ' call. The result is wrapped into UserLoginInfo, which the caller reads after OK.
        Dim dt = DbConnector.TelrolixGetUserInfo(userAccount, userPassword)
        UserLoginInfo = New UserInfo(dt)
    End Sub

    Private Sub BtnLogin_Click(sender As Object, e As EventArgs) Handles BtnLogin.Click
        ' Stopping the timer first means a timer-driven click fires only once, and a manual click
        ' cancels any pending auto login.
        CloseAutoLogin()
        If _isLogging Then
            Return
        End If
        _isLogging = True
        Me.Text = $"{My.Application.Info.ProductName} Login [Logining]"
        Try
            AccountLogin()
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Me.Text = $"{My.Application.Info.ProductName} Login [Login failed]"
            MsgBox(ex.Message, , "登录失败")
        End Try
        _isLogging = False
    End Sub

    Private Sub TmrAutoLogin_Tick(sender As Object, e As EventArgs) Handles TmrAutoLogin.Tick
        ' PerformClick goes through BtnLogin_Click, which stops this timer at its start.
        BtnLogin.PerformClick()
    End Sub

    Private Sub LoginForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If _isAutoLogin Then
            ' Starting here rather than in Load means the form is visible, with the remembered
            ' credentials filled in, before the automatic click fires.
            TmrAutoLogin.Start()
        End If
    End Sub

    Private Sub StartCallback(ByVal stat As Object) '异步回调
        ' Runs on a thread-pool thread and touches no controls. Errors are only logged, because an
        ' unhandled exception in a pool work item would end the process.
        Try
            Dim syncParam = New DbSynchronizer.SyncParam With {
                    .LocalConnString = TelrolixDb.LocalConnString,
                    .LocalType = TelrolixDb.LocalDbType,
                    .RemoteType = TelrolixDb.RemoteDbType,
                    .RemoteConnString = TelrolixDb.RemoteConnString,
                    .PublicDb = TelrolixDb.RemotePublicDb,
                    .PrivateDb = TelrolixDb.RemotePrivateDb
                }
            ApplicationLog.WriteLog(ApplicationLog.LogType.Trace, "Init DbSynchronizer ")
            Dim dbSync As New DbSynchronizer(syncParam)
            dbSync.SyncDatabase()
            ApplicationLog.WriteLog(ApplicationLog.LogType.Trace, "DbSynchronizer Succeeded！")
        Catch ex As Exception
            ApplicationLog.WriteLog(ApplicationLog.LogType.Error, $"SyncDatabase Error:{ex.Message}")
        End Try
    End Sub


    Private Sub LblDownloadDb_Click(sender As Object, e As EventArgs) Handles LblDownloadDb.Click
        ' The queued callback receives Nothing as its state. The click returns at once, so the UI
        ' stays responsive during the sync.
        Threading.ThreadPool.QueueUserWorkItem(AddressOf StartCallback)
    End Sub

    Private Sub LoginForm_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        ' Each activation puts focus on the login button, so the keyboard can trigger a login
        ' directly.
        BtnLogin.Focus()
    End Sub

    Private Sub TxtUserPassword_TextChanged(sender As Object, e As EventArgs) Handles TxtUserPassword.TextChanged
        CloseAutoLogin()
    End Sub

    Private Sub CboUserAccount_TextChanged(sender As Object, e As EventArgs) Handles CboUserAccount.TextChanged
        CloseAutoLogin()
    End Sub

    Private Sub CloseAutoLogin()
        ' Acts only while the timer runs, so ordinary typing without auto login leaves the title
        ' unchanged.
        If TmrAutoLogin.Enabled Then
            TmrAutoLogin.Stop()
            Me.Text = $"{My.Application.Info.ProductName} Login [Auto Login Cancelled...]"
        End If
    End Sub
End Class
End Namespace
