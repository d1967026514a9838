' Stand-in for the maker's framework part Link.Common.Utils.Generics: the exe's configuration, its
' connection strings and the database names and paths read from them.
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.IO

Namespace Link.Common.Utils.Generics

    Public Module CommonGenerics

        Public Enum ConnectionStringSectionType
            DbName = 1
            InitialCatalog = 1
            MasterDbCatalog = 1
            MasterDbDatasource = 1
            ServerName = 2
            MasterDbUser = 3
            Password = 4
            masterconn = 4
        End Enum

        ' The data provider and paging mode of the framework's lists, as the program sets them.
        Public DbProvider As String = "System.Data.SqlClient"
        Public VirtualMode As Boolean

        Private _config As Configuration
        Private _masterDbName As String
        Private _masterDbUser As String
        Private _masterDbPassword As String

        ' Paths by name. AppPath ends with a separator; Script is a folder; Menu is the menu file.
        Public ReadOnly SysPath As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"AppPath", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resource") & "\"},
            {"Script", AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)},
            {"Menu", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resource") & "\menu.xml"}}

        ' The exe's configuration, read once; connection string changes are made on it.
        Public ReadOnly Property Config As Configuration
            Get
                If _config Is Nothing Then _config = OpenConfig()
                Return _config
            End Get
        End Property

        Private Function OpenConfig() As Configuration
            Dim entry = Reflection.Assembly.GetEntryAssembly()
            If entry IsNot Nothing AndAlso File.Exists(entry.Location & ".config") Then Return ConfigurationManager.OpenExeConfiguration(entry.Location)
            Return ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
        End Function

        Public Function ConnectionStrings(ByVal name As String) As String
            Dim setting As ConnectionStringSettings = Config.ConnectionStrings.ConnectionStrings(name)
            If setting Is Nothing Then setting = ConfigurationManager.ConnectionStrings(name)
            If setting Is Nothing Then Return String.Empty
            Return setting.ConnectionString
        End Function

        Private Function Builder(ByVal name As String) As SqlConnectionStringBuilder
            Return New SqlConnectionStringBuilder(ConnectionStrings(name))
        End Function

        ' Sets one part of a connection string of the configuration; saveToFile also writes it to
        ' the exe config file, through a fresh copy since the program saves that file too.
        Public Sub ChangeConnectionStringSetting(ByVal name As String, ByVal section As ConnectionStringSectionType, ByVal value As String, ByVal saveToFile As Boolean)
            Dim b As SqlConnectionStringBuilder = Builder(name)
            Select Case section
                Case ConnectionStringSectionType.DbName : b.InitialCatalog = value
                Case ConnectionStringSectionType.ServerName : b.DataSource = value
                Case ConnectionStringSectionType.MasterDbUser : b.UserID = value
                Case ConnectionStringSectionType.Password : b.Password = value
            End Select
            SetConnectionString(Config, name, b.ConnectionString)
            If saveToFile Then
                Dim file As Configuration = OpenConfig()
                SetConnectionString(file, name, b.ConnectionString)
                file.Save(ConfigurationSaveMode.Modified)
            End If
        End Sub

        Private Sub SetConnectionString(ByVal target As Configuration, ByVal name As String, ByVal connectionString As String)
            Dim setting As ConnectionStringSettings = target.ConnectionStrings.ConnectionStrings(name)
            If setting Is Nothing Then
                target.ConnectionStrings.ConnectionStrings.Add(New ConnectionStringSettings(name, connectionString, "System.Data.SqlClient"))
            Else
                setting.ConnectionString = connectionString
            End If
        End Sub

        Public ReadOnly Property ApplicationName As String
            Get
                Return AppSetting("ApplicationName")
            End Get
        End Property

        Public ReadOnly Property ApplicationDescription As String
            Get
                Return AppSetting("ApplicationDescription")
            End Get
        End Property

        Private Function AppSetting(ByVal key As String) As String
            Dim setting As KeyValueConfigurationElement = Config.AppSettings.Settings(key)
            If setting Is Nothing Then Return ConfigurationManager.AppSettings(key)
            Return setting.Value
        End Function

        Public Property MasterDbName As String
            Get
                If _masterDbName Is Nothing Then Return Builder("masterconn").InitialCatalog
                Return _masterDbName
            End Get
            Set(value As String)
                _masterDbName = value
            End Set
        End Property

        Public Property MasterDbUser As String
            Get
                If _masterDbUser Is Nothing Then Return Builder("masterconn").UserID
                Return _masterDbUser
            End Get
            Set(value As String)
                _masterDbUser = value
            End Set
        End Property

        Public Property MasterDbPassword As String
            Get
                If _masterDbPassword Is Nothing Then Return Builder("masterconn").Password
                Return _masterDbPassword
            End Get
            Set(value As String)
                _masterDbPassword = value
            End Set
        End Property

        Public ReadOnly Property WeakDbUser As String
            Get
                Return Builder("weakconn").UserID
            End Get
        End Property

        Public ReadOnly Property DetailDbName As String
            Get
                Return Builder("userconn").InitialCatalog
            End Get
        End Property

        Public ReadOnly Property DbServerName As String
            Get
                Return Builder("masterconn").DataSource
            End Get
        End Property

        Public ReadOnly Property ExcelReportFolderPath As String
            Get
                Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Excel")
            End Get
        End Property

    End Module

End Namespace
