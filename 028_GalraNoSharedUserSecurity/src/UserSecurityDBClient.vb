' Builds a database client for user-security code from process-wide shared settings. Sources are
' tried in a fixed order: an explicit connection string, then an explicit DSN with user and
' password, then the DSN from application configuration. In the last case credentials are added
' only when the ODBC registry entry does not mark the DSN as a trusted connection. Because the
' settings are Shared, whatever a caller sets applies to every later call in the process, so they
' must be set before GetDatabaseClient runs.
Imports GalraNo

''' <summary>
''' Not inheritable and exposing only Shared members. All state lives in static fields shared across
''' threads.
''' </summary>
Public NotInheritable Class UserSecurityDBClient


#Region "Public Properties"

#Region "DBCredentials"
    ''' <summary>
    ''' When this is non-empty it wins outright. The client uses the SqlServer driver, and the DSN,
    ''' user and password settings are ignored.
    ''' </summary>
    Private Shared _ConnectionString As String
    Public Shared Property ConnectionString() As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal value As String)
            _ConnectionString = value
        End Set
    End Property

    Private Shared _DbPwd As String
    Public Shared Property DbPwd() As String
        Get
            Return _DbPwd
        End Get
        Set(ByVal value As String)
            _DbPwd = value
        End Set
    End Property

    Private Shared _DbUser As String
    Public Shared Property DbUser() As String
        Get
            Return _DbUser
        End Get
        Set(ByVal value As String)
            _DbUser = value
        End Set
    End Property

    Private Shared _DbDsn As String
    Public Shared Property DbDsn() As String
        Get
            Return _DbDsn
        End Get
        Set(ByVal value As String)
            _DbDsn = value
        End Set
    End Property

    ''' <summary>
    ''' Overwritten by GetDatabaseClient whenever it reaches the configuration path. A value set
    ''' beforehand does not influence that path.
    ''' </summary>
    Private Shared _DbUseLDAP As Boolean
    Public Shared Property DbUseLDAP() As Boolean
        Get
            Return _DbUseLDAP
        End Get
        Set(ByVal value As Boolean)
            _DbUseLDAP = value
        End Set
    End Property
#End Region

#End Region

#Region "Public Interface"
    Public Shared Function GetDatabaseClient() As GalraNo.Data.DatabaseClient

        Dim dbClient As GalraNo.Data.DatabaseClient

        Dim userName As String = String.Empty
        Dim password As String = String.Empty

        If Not String.IsNullOrEmpty(ConnectionString) Then
            dbClient = New GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance, GalraNo.Data.DatabaseDriver.SqlServer, ConnectionString)
            Return dbClient
        End If

        ' All three values must be non-empty. If any one is missing, this branch is skipped and
        ' the configured DSN is used instead.
        If String.IsNullOrEmpty(DbPwd) = False AndAlso String.IsNullOrEmpty(DbUser) = False AndAlso String.IsNullOrEmpty(DbDsn) = False Then
            dbClient = New GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance, DbDsn, DbUser, DbPwd)
            Return dbClient
        End If

        Dim DatasourceName As String = Core.Configuration.AppConfig.Instance.GetDSN()
        ' Writes the shared DbUseLDAP as a side effect, so later readers see the result for the
        ' configured DSN.
        DbUseLDAP = IsDataSourceTrustedConnection(DatasourceName)

        ' For a trusted DSN no user or password is read. The names stay empty, which forces the
        ' last constructor below.
        If (DbUseLDAP = False) Then
            userName = GalraNo.Core.Configuration.AppConfig.Instance.GetUID
            password = GalraNo.Core.Configuration.AppConfig.Instance.GetPWD
        End If

        ' Example: configured DSN not trusted, UID set but PWD empty. The condition fails and the
        ' client is built from the process instance alone.
        If String.IsNullOrEmpty(DatasourceName) = False AndAlso String.IsNullOrEmpty(userName) = False AndAlso String.IsNullOrEmpty(password) = False Then
            dbClient = New GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance, DatasourceName, userName, password)
        Else
            dbClient = New GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance)
        End If

        Return dbClient

    End Function

    ''' <summary>
    ''' Looks for the DSN under the machine-wide ODBC key only, so a DSN defined elsewhere reads as
    ''' not trusted. The Trusted_Connection value is compared in upper case: "Yes" or "yes" give
    ''' True, while "True" or "1" give False.
    ''' </summary>
    Private Shared Function IsDataSourceTrustedConnection(ByVal dataSourceName As String) As Boolean

        Dim iniValueName As String = "Software\ODBC\ODBC.INI\" & dataSourceName
        Dim ConnectionType As Object
        Dim odbcReg As Microsoft.Win32.RegistryKey

        ' Open the key
        odbcReg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(iniValueName)
        If (IsNothing(odbcReg)) Then
            Return False
        End If

        ConnectionType = odbcReg.GetValue("Trusted_Connection")
        ' The key is closed on both remaining paths before returning. The missing-key path never
        ' opened one.
        If (IsNothing(ConnectionType) OrElse Not (ConnectionType.ToString().ToUpper() = "YES")) Then
            odbcReg.Close()
            Return False
        End If
        odbcReg.Close()
        Return True
    End Function

    ''' <summary>
    ''' Writes to a fixed file in the root of drive C. The first call creates the file with the
    ''' current time of day as a header line. Each call then opens the file, appends one line and
    ''' closes it again.
    ''' </summary>
    Public Shared Sub WriteDebugLog(ByVal myVar As String)
        Dim filePath As String = "C:\RosettaDebugInfo.txt"

        If Not System.IO.File.Exists(filePath) Then

            Using sw As System.IO.StreamWriter = System.IO.File.CreateText(filePath)

                sw.WriteLine(Now.TimeOfDay)

            End Using

        End If

        Using sw As System.IO.StreamWriter = System.IO.File.AppendText(filePath)
            sw.WriteLine(myVar)
        End Using
    End Sub

#End Region
End Class
