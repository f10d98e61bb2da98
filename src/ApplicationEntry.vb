' Wraps one registry key of the installed-applications catalog and exposes its uninstall-style
' string values as read-only properties. The constructor only records a parent key and a subkey
' path. Each property getter reopens that subkey through ReadProperty, so values are read fresh on
' every access and no handle stays open between calls.
Imports Microsoft.Win32

''' <summary>
''' Holds data from application catalog for STDL.
''' </summary>
Friend Class ApplicationEntry

    ''' <summary>
    ''' Parent key supplied by the caller; this class reads under it but never disposes it.
    ''' </summary>
    Private Property BaseKey() As RegistryKey
    Private Property Path() As String

    Public ReadOnly Property DisplayName() As String
        Get
            Return ReadStringProperty("DisplayName")
        End Get
    End Property

    Public ReadOnly Property DisplayVersion() As String
        Get
            Return ReadStringProperty("DisplayVersion")
        End Get
    End Property

    Public ReadOnly Property Publisher() As String
        Get
            Return ReadStringProperty("Publisher")
        End Get
    End Property

    Public ReadOnly Property Contact() As String
        Get
            Return ReadStringProperty("Contact")
        End Get
    End Property

    Public ReadOnly Property HelpLink() As String
        Get
            Return ReadStringProperty("HelpLink")
        End Get
    End Property

    Public ReadOnly Property InstallLocation() As String
        Get
            Return ReadStringProperty("InstallLocation")
        End Get
    End Property

    Public ReadOnly Property UninstallString() As String
        Get
            Return ReadStringProperty("UninstallString")
        End Get
    End Property

    Public ReadOnly Property QuietUninstallString() As String
        Get
            Return ReadStringProperty("QuietUninstallString")
        End Get
    End Property

    Public Sub New(ByVal registry As RegistryKey, ByVal registryPath As String)
        If registry Is Nothing Then Throw New ArgumentNullException("registry")
        If String.IsNullOrEmpty(registryPath) Then Throw New ArgumentNullException("registryPath")
        Me.BaseKey = registry
        Me.Path = registryPath
    End Sub

    Private Function ReadStringProperty(name As String) As String
        Return ReadProperty(Of String)(name)
    End Function

    Private Function ReadProperty(Of TType)(name As String) As TType
        ' The subkey is opened for each read and disposed by Using as soon as the value is
        ' fetched. A value name absent from the key makes GetValue return Nothing, which CType
        ' turns into Nothing for String.
        Using regKey As RegistryKey = BaseKey.OpenSubKey(Path)
            Return CType(regKey.GetValue(name), TType)
        End Using
    End Function
End Class
