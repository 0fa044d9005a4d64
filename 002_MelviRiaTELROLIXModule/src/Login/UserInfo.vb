' Builds a logged-in user's details from the result of an account lookup, and refuses to construct
' unless that result holds a usable, active account. The constructor checks the table, copies the
' first row's columns into the properties, and then rejects accounts whose valid flag is false. A
' caller therefore gets either a complete active user or an exception it can show.
Imports MelviRia.TELROLIXModule.DbTableModel

Namespace Login
Public Class UserInfo

    Public Sub New(dataTable As DataTable)
        If (dataTable Is Nothing) Then
            Throw New Exception("错误的登录信息!")
        End If

        If (dataTable.Rows.Count = 0) Then
            Throw New Exception("未查询到匹配的账号与密码!")
        End If

        InitializeFromDataTable(dataTable)

        ' This check comes after loading, so a frozen account throws instead of yielding an
        ' object.
        If (Not IsValid) Then
            Throw New Exception("账户已冻结!")
        End If

    End Sub

    Private Sub InitializeFromDataTable(dataTable As DataTable)
        ' Only row 0 is read, and any further rows are ignored. Column names come from the enum
        ' member names through interpolation, so renaming a member changes the column that is
        ' looked up. CInt and CBool throw on DBNull, while ToString turns DBNull text columns into
        ' empty strings.
        UserId = CInt(dataTable.Rows(0)($"{UserListTable.ColNamesEnum.UserID}"))
        CompanyId = CInt(dataTable.Rows(0)($"{UserListTable.ColNamesEnum.CompanyID}"))
        UserName = dataTable.Rows(0)($"{UserListTable.ColNamesEnum.UserName}").ToString
        PassWord = dataTable.Rows(0)($"{UserListTable.ColNamesEnum.Password}").ToString
        IsValid = CBool(dataTable.Rows(0)($"{UserListTable.ColNamesEnum.IsValid}"))
        Email = dataTable.Rows(0)($"{UserListTable.ColNamesEnum.Email}").ToString
        Mobile = dataTable.Rows(0)($"{UserListTable.ColNamesEnum.Mobile}").ToString
        CreateTime = dataTable.Rows(0)($"{UserListTable.ColNamesEnum.CreateTime}").ToString
        WeChat = dataTable.Rows(0)($"{UserListTable.ColNamesEnum.WeiXin}").ToString
    End Sub

    Public Property UserId As Integer
    Public Property CompanyId As Integer
    Public Property UserName As String
    Public Property PassWord As String
    Public Property CreateTime As String
    Public Property Mobile As String
    Public Property WeChat As String
    Public Property Email As String
    Public Property IsValid As Boolean

End Class


End Namespace
