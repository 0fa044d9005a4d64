Imports MelviRia.Security

Namespace License
''' <summary>
''' 授权文件：内容为以 Aes128.ServerAesKey 加密的 XML（根元素 License，子元素为下列属性及
''' LicenseListTable 的 LicenseID、CompanyName、ReleaseDate、ValidDateTime）。
''' CheckLicense 在文件不存在、格式错误或不在有效期内时抛出异常。
''' </summary>
Public Class License

    ''' <summary>
    ''' Used only to build the error messages in the constructor and in CheckLicense.
    ''' </summary>
    Private ReadOnly _filePath As String
    ''' <summary>
    ''' Maps each child element's local name to its text; the property getters and CheckLicense read
    ''' only from here.
    ''' </summary>
    Private ReadOnly _values As New Dictionary(Of String, String)
    ''' <summary>
    ''' Stays Nothing when reading succeeded; otherwise CheckLicense throws this message before
    ''' checking anything else.
    ''' </summary>
    Private ReadOnly _readError As String

    ''' <summary>
    ''' 读取授权文件；读取或解析失败时不抛出，留给 CheckLicense 报告
    ''' </summary>
    Public Sub New(ByVal filePath As String)
        _filePath = filePath
        ' Returning early leaves _values empty, so every property returns Nothing until
        ' CheckLicense reports the missing file.
        If Not IO.File.Exists(filePath) Then
            _readError = $"License file {filePath} does not exist!"
            Return
        End If
        Try
            ' Any failure in reading, decrypting or parsing gives the same malformed message,
            ' including a document with no root element; values stored before the failure stay in
            ' _values.
            Dim xml = XDocument.Parse(Aes128.DecryptStr(IO.File.ReadAllText(filePath).Trim(), Aes128.ServerAesKey))
            For Each element In xml.Root.Elements()
                ' The indexer is used rather than Add, so a repeated element name does not throw;
                ' the last occurrence wins.
                _values(element.Name.LocalName) = element.Value
            Next
        Catch ex As Exception
            _readError = $"License file {filePath} is malformed!"
        End Try
    End Sub

    ''' <summary>
    ''' An absent name yields Nothing rather than an exception.
    ''' </summary>
    Private Function Value(ByVal name As String) As String
        Dim result As String = Nothing
        _values.TryGetValue(name, result)
        Return result
    End Function

    ''' <summary>
    ''' 检查授权：文件存在、格式正确、当前时间在 ReleaseDate 与 ValidDateTime 之间
    ''' </summary>
    Public Sub CheckLicense()
        If _readError IsNot Nothing Then Throw New Exception(_readError)
        Dim releaseDate, validDateTime As Date
        ' Only LicenseID and the two dates are required. Date.TryParse uses the current culture,
        ' so a date written in another culture's format may fail here.
        If String.IsNullOrEmpty(Value("LicenseID")) OrElse
            Not Date.TryParse(Value("ReleaseDate"), releaseDate) OrElse
            Not Date.TryParse(Value("ValidDateTime"), validDateTime) Then
            Throw New Exception($"License file {_filePath} is malformed!")
        End If
        ' Both ends are inclusive. A ValidDateTime with no time part parses as midnight, so any
        ' later moment on that same day is already past it and fails.
        If Now < releaseDate OrElse Now > validDateTime Then
            Throw New Exception($"License {Value("LicenseID")} is valid from {releaseDate:yyyy-MM-dd} to {validDateTime:yyyy-MM-dd}!")
        End If
    End Sub

    ''' <summary>
    ''' Each property returns the raw element text unchecked, or Nothing when the element is absent;
    ''' none of them calls CheckLicense.
    ''' </summary>
    Public ReadOnly Property DefaultUser As String
        Get
            Return Value("DefaultUser")
        End Get
    End Property
    Public ReadOnly Property DefaultPassword As String
        Get
            Return Value("DefaultPassword")
        End Get
    End Property
    Public ReadOnly Property MysqlServer As String
        Get
            Return Value("MysqlServer")
        End Get
    End Property
    Public ReadOnly Property MysqlPort As String
        Get
            Return Value("MysqlPort")
        End Get
    End Property
    Public ReadOnly Property MysqlUserID As String
        Get
            Return Value("MysqlUserID")
        End Get
    End Property
    Public ReadOnly Property MysqlPassword As String
        Get
            Return Value("MysqlPassword")
        End Get
    End Property
    Public ReadOnly Property MysqlDatabase As String
        Get
            Return Value("MysqlDatabase")
        End Get
    End Property
    Public ReadOnly Property PublicDb As String
        Get
            Return Value("PublicDb")
        End Get
    End Property
    Public ReadOnly Property SqliteName As String
        Get
            Return Value("SqliteName")
        End Get
    End Property
    Public ReadOnly Property SqlitePassword As String
        Get
            Return Value("SqlitePassword")
        End Get
    End Property

End Class
End Namespace
