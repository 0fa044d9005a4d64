Namespace My

    ''' <summary>
    ''' 程序设置：用户设置保存在用户的 user.config；ConnSQL 为远端数据库连接（本机 MariaDB）。
    ''' 与 Settings.settings 对应。
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("127.0.0.1")>
        Public Property CBoLongIP() As String
            Get
                Return CType(Me("CBoLongIP"), String)
            End Get
            Set
                Me("CBoLongIP") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("3341")>
        Public Property NumRemotePort() As Integer
            Get
                Return CType(Me("NumRemotePort"), Integer)
            End Get
            Set
                Me("NumRemotePort") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("3340")>
        Public Property NumLocalPort() As Integer
            Get
                Return CType(Me("NumLocalPort"), Integer)
            End Get
            Set
                Me("NumLocalPort") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CboSerialPort() As String
            Get
                Return CType(Me("CboSerialPort"), String)
            End Get
            Set
                Me("CboSerialPort") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CboSerialBaud() As String
            Get
                Return CType(Me("CboSerialBaud"), String)
            End Get
            Set
                Me("CboSerialBaud") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CBoBaud() As String
            Get
                Return CType(Me("CBoBaud"), String)
            End Get
            Set
                Me("CBoBaud") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CBoMode() As String
            Get
                Return CType(Me("CBoMode"), String)
            End Get
            Set
                Me("CBoMode") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("C1F")>
        Public Property CboProtocol() As String
            Get
                Return CType(Me("CboProtocol"), String)
            End Get
            Set
                Me("CboProtocol") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property DecodeDevBrand() As String
            Get
                Return CType(Me("DecodeDevBrand"), String)
            End Get
            Set
                Me("DecodeDevBrand") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property DecodeDevType() As String
            Get
                Return CType(Me("DecodeDevType"), String)
            End Get
            Set
                Me("DecodeDevType") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("06")>
        Public Property CurtainsCMD() As String
            Get
                Return CType(Me("CurtainsCMD"), String)
            End Get
            Set
                Me("CurtainsCMD") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("27 01")>
        Public Property CurtainsData() As String
            Get
                Return CType(Me("CurtainsData"), String)
            End Get
            Set
                Me("CurtainsData") = value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Server=127.0.0.1;Port=3306;Database=rcu;Uid=rcu;Pwd=rcu;CharSet=utf8mb4")>
        Public ReadOnly Property ConnSQL() As String
            Get
                Return CType(Me("ConnSQL"), String)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.RCU.My.MySettings
            Get
                Return Global.RCU.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
