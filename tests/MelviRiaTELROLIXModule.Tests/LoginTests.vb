Imports System.Reflection
Imports MelviRia.Security
Imports MelviRia.TELROLIXModule.Login

Public Class LoginTests

    ''' <summary>
    ''' Public and non-public instance members are both searched, so one flag set finds the form's
    ''' private steps and its control properties.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ' LoginForm's steps are private and run from its events; the tests call them as the events do.
    Private Shared Sub Invoke(form As LoginForm, method As String)
        Try
            GetType(LoginForm).GetMethod(method, Flags).Invoke(form, Nothing)
        Catch ex As TargetInvocationException
            ' Reflection wraps whatever the step throws in TargetInvocationException; rethrowing
            ' the inner exception lets the asserts read the form's own message.
            Throw ex.InnerException
        End Try
    End Sub

    Private Shared Function Ctl(Of T)(form As LoginForm, name As String) As T
        ' Controls are reached as properties, not fields, and cast to the type the caller names.
        Return CType(GetType(LoginForm).GetProperty(name, Flags).GetValue(form), T)
    End Function

    ''' <summary>
    ''' Fills both boxes and runs AccountLogin as the login button would, so a failed check surfaces
    ''' as the exception thrown here.
    ''' </summary>
    Private Shared Function SignIn(account As String, password As String) As LoginForm
        Dim form As New LoginForm
        Ctl(Of ComboBox)(form, "CboUserAccount").Text = account
        Ctl(Of TextBox)(form, "TxtUserPassword").Text = password
        Invoke(form, "AccountLogin")
        Return form
    End Function

    <Fact>
    Public Sub LicenceRefusesMissingMalformedAndExpiredFiles()
        Dim file = Path.GetTempFileName()
        Try
            ' Appending ".none" to a fresh temp file gives a path that surely does not exist.
            Dim missing = Assert.ThrowsAny(Of Exception)(Sub() Call New License.License(file & ".none").CheckLicense())
            Assert.Contains("does not exist", missing.Message)

            ' Plain text that is not encrypted is reported as malformed.
            IO.File.WriteAllText(file, "not a licence")
            Assert.Contains("malformed", Assert.ThrowsAny(Of Exception)(Sub() Call New License.License(file).CheckLicense()).Message)

            ' Encrypted with the server key but without the date elements, the licence is still
            ' malformed, so decrypting alone does not pass the check.
            IO.File.WriteAllText(file, Aes128.EncryptStr("<License><LicenseID>L1</LicenseID></License>", Aes128.ServerAesKey))
            Assert.Contains("malformed", Assert.ThrowsAny(Of Exception)(Sub() Call New License.License(file).CheckLicense()).Message)

            ' A complete licence whose validity range has passed is refused, and the message
            ' quotes both ends of the range.
            IO.File.WriteAllText(file, Aes128.EncryptStr("<License><LicenseID>L1</LicenseID><ReleaseDate>2020-01-01</ReleaseDate>" &
                                                         "<ValidDateTime>2020-12-31</ValidDateTime></License>", Aes128.ServerAesKey))
            Assert.Contains("valid from 2020-01-01 to 2020-12-31", Assert.ThrowsAny(Of Exception)(Sub() Call New License.License(file).CheckLicense()).Message)
        Finally
            ' Removed in Finally so the temp file goes even when an assertion fails.
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub SignInChecksTheFieldsThenLooksUpTheUser()
        Using db As New TestDb()
            Dim name = TestDb.Unique("user")
            Using local = db.Local()
                ' Columns follow the user table the lookup reads; user 5 is valid, and user 6 has
                ' the same password but IsValid 0, so only the frozen flag tells them apart.
                local.ExecuteNonQuery("create table TBL_TELROLIX_Manage_User (UserID integer, UserName varchar(64), Password varchar(254), " &
                                      "CompanyID integer, CreateTime datetime, Mobile varchar(64), WeiXin varchar(64), Email varchar(254), IsValid bit)")
                local.ExecuteNonQuery($"insert into TBL_TELROLIX_Manage_User values (5, '{name}', 'pw', 2, '2026-01-02 03:04:05', '', '', 'a@b', 1), " &
                                      $"(6, 'frozen_{name}', 'pw', 2, null, '', '', '', 0)")
            End Using

            ' The checks run in order: a blank or space-only account, then an empty password, then
            ' no matching row, then a frozen account, each with its own message.
            Assert.Equal("请输入用户账号!", Assert.ThrowsAny(Of Exception)(Function() SignIn(" ", "pw")).Message)
            Assert.Equal("请输入密码!", Assert.ThrowsAny(Of Exception)(Function() SignIn(name, "")).Message)
            Assert.Equal("未查询到匹配的账号与密码!", Assert.ThrowsAny(Of Exception)(Function() SignIn(name, "wrong")).Message)
            ' The password matches, so the lookup gets past the match and stops at IsValid 0.
            Assert.Equal("账户已冻结!", Assert.ThrowsAny(Of Exception)(Function() SignIn($"frozen_{name}", "pw")).Message)

            ' UserId, CompanyId and Email come from the matched row for user 5.
            Dim user = SignIn(name, "pw").UserLoginInfo
            Assert.Equal(5, user.UserId)
            Assert.Equal(2, user.CompanyId)
            Assert.Equal("a@b", user.Email)
        End Using
    End Sub

    <Fact>
    Public Sub RememberedSignInIsSavedAndRestored()
        Dim first As New LoginForm
        Ctl(Of CheckBox)(first, "ChkRememb").Checked = True
        Ctl(Of CheckBox)(first, "ChkAutoLogin").Checked = True
        Ctl(Of ComboBox)(first, "CboUserAccount").Text = "alice"
        Ctl(Of TextBox)(first, "TxtUserPassword").Text = "secret"
        ' Both boxes are ticked before saving, so account, password and auto-login are all stored.
        Invoke(first, "SaveSettings")

        Dim second As New LoginForm
        ' A new form holds nothing until LoadSettings and InitForm have both run.
        Invoke(second, "LoadSettings")
        Invoke(second, "InitForm")
        Assert.True(Ctl(Of CheckBox)(second, "ChkAutoLogin").Checked)
        Assert.Equal("alice", Ctl(Of ComboBox)(second, "CboUserAccount").Text)
        Assert.Equal("secret", Ctl(Of TextBox)(second, "TxtUserPassword").Text)

        ' Unticking remember-password wipes the stored account and password.
        Ctl(Of CheckBox)(second, "ChkRememb").Checked = False
        ' Saving with remember unticked clears the stored account and password, as the third
        ' form's empty account shows.
        Invoke(second, "SaveSettings")
        Dim third As New LoginForm
        Invoke(third, "LoadSettings")
        Invoke(third, "InitForm")
        Assert.Equal("", Ctl(Of ComboBox)(third, "CboUserAccount").Text)
        Assert.False(Ctl(Of CheckBox)(third, "ChkRememb").Checked)
    End Sub

End Class
