' Reads and writes settings under the AUTS key of HKEY_LOCAL_MACHINE and builds file paths from
' them. Each property opens its subkey on every access. Getters use OpenSubKey and return the
' stored value or a default; setters use CreateSubKey, so the key is created if it is absent. The
' path properties join the registry Path value with a subfolder named after a RegistryDirNameEnum
' member and, for the services, a version folder and an executable name. Nothing is cached, so
' every path read queries the registry several times.
Imports Microsoft.Win32
Public Class TelrolixRegistry
    ''' <summary>
    ''' Member names are used as subkey and folder names. String interpolation writes the name (for
    ''' example AUTS_DataService), not a number, so renaming a member changes the registry location
    ''' that is read.
    ''' </summary>
    Enum RegistryDirNameEnum
        AUTS_DataService
        AUTS_UpdateService
        License
        LocalDb
    End Enum
    ''' <summary>
    ''' Relative to HKEY_LOCAL_MACHINE; every subkey path used here starts with it.
    ''' </summary>
    ReadOnly Shared AutsRegistryRootPath As String = "software\AUTS"

    Public Shared Function RootDirExists() As Boolean
        Using autsKey As RegistryKey = Registry.LocalMachine.OpenSubKey(AutsRegistryRootPath)
            ' A missing key yields Nothing, which Using accepts without disposing anything.
            Return Not autsKey Is Nothing
        End Using
    End Function
    Public Shared Property RootPath As String
        Get
            ' The key must exist, since OpenSubKey returns Nothing for a missing key and GetValue
            ' cannot then be called on it. A missing Path value gives an empty string.
            Using rootKey As RegistryKey = Registry.LocalMachine.OpenSubKey($"{AutsRegistryRootPath}")
                Return rootKey.GetValue("Path", "").ToString()
            End Using
        End Get
        Set(value As String)
            ' CreateSubKey opens the key with write access, creating it first if needed.
            Using rootKey As RegistryKey = Registry.LocalMachine.CreateSubKey($"{AutsRegistryRootPath}")
                rootKey.SetValue("Path", value, RegistryValueKind.String)
            End Using
        End Set
    End Property

    Public Shared Property LicenseFileName As String
        Get
            ' Reads Name under the License subkey. The subkey must exist, while a missing value
            ' gives an empty string.
            Return Registry.LocalMachine.OpenSubKey($"{AutsRegistryRootPath}\{RegistryDirNameEnum.License}").
                GetValue("Name", "").ToString()
        End Get
        Set(value As String)
            Registry.LocalMachine.CreateSubKey($"{AutsRegistryRootPath}\{RegistryDirNameEnum.License}").SetValue("Name",
                                                                      value, RegistryValueKind.String)
        End Set
    End Property

    Public Shared ReadOnly Property LicenseFilePath As String
        Get
            ' Example: with Path set to C:\A and Name set to lic.dat, this gives
            ' C:\A\License\lic.dat. An unset Path gives a path that starts with a backslash.
            Return $"{RootPath}\{RegistryDirNameEnum.License}\{LicenseFileName}"
        End Get
    End Property

#Region "Data Service"
    Public Shared Property DataServiceName As String
        Get
            Using serviceKey As RegistryKey = Registry.LocalMachine.OpenSubKey($"{AutsRegistryRootPath}\{RegistryDirNameEnum.AUTS_DataService}")
                ' Combined into DataServiceFilePath with an .exe suffix; a missing value gives an
                ' empty string.
                Return serviceKey.GetValue("Name", "").ToString()
            End Using
        End Get
        Set(value As String)
            Using serviceKey As RegistryKey = Registry.LocalMachine.CreateSubKey($"{AutsRegistryRootPath}\{RegistryDirNameEnum.AUTS_DataService}")
                serviceKey.SetValue("Name", value, RegistryValueKind.String)
            End Using
        End Set
    End Property

    Public Shared Property DataServiceVersion As String
        Get
            Using serviceKey As RegistryKey = Registry.LocalMachine.OpenSubKey($"{AutsRegistryRootPath}\{RegistryDirNameEnum.AUTS_DataService}")
                Return serviceKey.GetValue("Version", "").ToString()
            End Using
        End Get
        Set(value As String)
            Using serviceKey As RegistryKey = Registry.LocalMachine.CreateSubKey($"{AutsRegistryRootPath}\{RegistryDirNameEnum.AUTS_DataService}")
                serviceKey.SetValue("Version", value, RegistryValueKind.String)
            End Using
        End Set
    End Property
    Public Shared Property DataServiceIndex As String
        Get
            Using serviceKey As RegistryKey = Registry.LocalMachine.OpenSubKey($"{AutsRegistryRootPath}\{RegistryDirNameEnum.AUTS_DataService}")
                ' Defaults to "-1" when Index is absent; RegisterApp converts the result with
                ' CInt.
                Return serviceKey.GetValue("Index", "-1").ToString()
            End Using
        End Get
        Set(value As String)
            Using serviceKey As RegistryKey = Registry.LocalMachine.CreateSubKey($"{AutsRegistryRootPath}\{RegistryDirNameEnum.AUTS_DataService}")
                serviceKey.SetValue("Index", value, RegistryValueKind.String)
            End Using
        End Set
    End Property

    Public Shared Property DataServicePort As String
        Get
            Using serviceKey As RegistryKey = Registry.LocalMachine.OpenSubKey($"{AutsRegistryRootPath}\{RegistryDirNameEnum.AUTS_DataService}")
                ' This default is returned when no Port value is stored.
                Return serviceKey.GetValue("Port", "55533").ToString()
            End Using
        End Get
        Set(value As String)
            Using serviceKey As RegistryKey = Registry.LocalMachine.CreateSubKey($"{AutsRegistryRootPath}\{RegistryDirNameEnum.AUTS_DataService}")
                serviceKey.SetValue("Port", value, RegistryValueKind.String)
            End Using
        End Set
    End Property
    Public Shared Property DataServiceAlias As String
        Get
            Using serviceKey As RegistryKey = Registry.LocalMachine.OpenSubKey($"{AutsRegistryRootPath}\{RegistryDirNameEnum.AUTS_DataService}")
                Return serviceKey.GetValue("Alias", "").ToString()
            End Using
        End Get
        Set(value As String)
            Using serviceKey As RegistryKey = Registry.LocalMachine.CreateSubKey($"{AutsRegistryRootPath}\{RegistryDirNameEnum.AUTS_DataService}")
                serviceKey.SetValue("Alias", value, RegistryValueKind.String)
            End Using
        End Set
    End Property

    Public Shared ReadOnly Property DataServiceDirPath As String
        Get
            Return $"{RootPath}\{RegistryDirNameEnum.AUTS_DataService}"
        End Get
    End Property
    Public Shared ReadOnly Property DataServiceVersionDirPath As String
        Get
            Return $"{RootPath}\{RegistryDirNameEnum.AUTS_DataService}\{DataServiceVersion}"
        End Get
    End Property
    Public Shared ReadOnly Property DataServiceFilePath As String
        Get
            ' Example: Path C:\A, Version value B and Name Svc give
            ' C:\A\AUTS_DataService\B\Svc.exe. Each of the three parts is a separate registry
            ' read.
            Return $"{RootPath}\{RegistryDirNameEnum.AUTS_DataService}\{DataServiceVersion}\{DataServiceName}.exe"
        End Get
    End Property
#End Region

#Region "Update Service"
    Public Shared Property UpdateServiceName As String
        Get
            ' Follows the same pattern as the data service, under the AUTS_UpdateService subkey;
            ' that subkey must exist for any getter here.
            Using serviceKey As RegistryKey = Registry.LocalMachine.OpenSubKey($"{AutsRegistryRootPath}\{RegistryDirNameEnum.AUTS_UpdateService}")
                Return serviceKey.GetValue("Name", "").ToString()
            End Using
        End Get
        Set(value As String)
            Using serviceKey As RegistryKey = Registry.LocalMachine.CreateSubKey($"{AutsRegistryRootPath}\{RegistryDirNameEnum.AUTS_UpdateService}")
                serviceKey.SetValue("Name", value, RegistryValueKind.String)
            End Using
        End Set
    End Property

    Public Shared Property UpdateServiceVersion As String
        Get
            Using serviceKey As RegistryKey = Registry.LocalMachine.OpenSubKey($"{AutsRegistryRootPath}\{RegistryDirNameEnum.AUTS_UpdateService}")
                Return serviceKey.GetValue("Version", "").ToString()
            End Using
        End Get
        Set(value As String)
            Using serviceKey As RegistryKey = Registry.LocalMachine.CreateSubKey($"{AutsRegistryRootPath}\{RegistryDirNameEnum.AUTS_UpdateService}")
                serviceKey.SetValue("Version", value, RegistryValueKind.String)
            End Using
        End Set
    End Property

    Public Shared ReadOnly Property UpdateServiceDirPath As String
        Get
            Return $"{RootPath}\{RegistryDirNameEnum.AUTS_UpdateService}"
        End Get
    End Property
    Public Shared ReadOnly Property UpdateServiceVersionDirPath As String
        Get
            ' An empty Version gives a path that ends in a backslash after the folder name.
            Return $"{RootPath}\{RegistryDirNameEnum.AUTS_UpdateService}\{UpdateServiceVersion}"
        End Get
    End Property
    Public Shared ReadOnly Property UpdateServiceFilePath As String
        Get
            Return $"{RootPath}\{RegistryDirNameEnum.AUTS_UpdateService}\{UpdateServiceVersion}\{UpdateServiceName}.exe"
        End Get
    End Property
#End Region
End Class
