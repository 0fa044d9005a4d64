'------------------------------------------------------------------------------
' Settings of the data service stand-in (Settings.settings): the loopback address and port it listens
' on (55533 is the module's TelrolixRegistry.DataServicePort default), the MariaDB account and
' databases, and the local SQLite file (beside the program) that the tasks use.
'------------------------------------------------------------------------------


Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("127.0.0.1")>
        Public ReadOnly Property ServiceHost() As String
            Get
                Return CType(Me("ServiceHost"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("55533")>
        Public ReadOnly Property ServicePort() As Integer
            Get
                Return CType(Me("ServicePort"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("localhost")>
        Public ReadOnly Property MysqlServer() As String
            Get
                Return CType(Me("MysqlServer"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("3306")>
        Public ReadOnly Property MysqlPort() As String
            Get
                Return CType(Me("MysqlPort"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("telrolix")>
        Public ReadOnly Property MysqlUserID() As String
            Get
                Return CType(Me("MysqlUserID"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("telrolix")>
        Public ReadOnly Property MysqlPassword() As String
            Get
                Return CType(Me("MysqlPassword"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("telrolix_dtl")>
        Public ReadOnly Property MysqlDatabase() As String
            Get
                Return CType(Me("MysqlDatabase"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("telrolix_manage")>
        Public ReadOnly Property PublicDb() As String
            Get
                Return CType(Me("PublicDb"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("DataServiceStub.db")>
        Public ReadOnly Property SqliteName() As String
            Get
                Return CType(Me("SqliteName"), String)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.DataServiceStub.My.MySettings
            Get
                Return Global.DataServiceStub.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
