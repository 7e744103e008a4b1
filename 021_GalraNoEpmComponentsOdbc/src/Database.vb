Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Activation
Imports System.Data.SqlClient
Imports GalraNo.Epm.Components.Misc

''' <summary>
''' Exposes a database facade to COM through the ComClass attribute and the three GUIDs below, and
''' to .NET Remoting because it inherits MarshalByRefObject, so remote callers work through a proxy
''' to one instance. Nearly every member hands its work to moDB, an OdbcDatabase. In distributed
''' client mode, DBInitEnvironment activates a second Database on an application server and keeps it
''' in moRemoteDB. DBExecDirect is the only data call routed to that object. CheckMisc pushes User
''' and PracticeID to it before many calls that still run locally.
''' </summary>
<Microsoft.VisualBasic.ComClass(Database.ClassId, Database.InterfaceId, Database.EventsId)> _
Public Class Database
    Inherits MarshalByRefObject

#Region "Description"
    ' ##ModelId=32EDBB250274
    ' ##Documentation
    ' DESCRIPTION: This class provides a generalized interface to a DBMS and to the ODBC SDK 
    ' used to access that DBMS.  It represents direct access to from the
    ' server to the database.
#End Region

#Region " COM GUIDs "
    ''' <summary>
    ''' These values are the class, interface and events identifiers passed to the ComClass
    ''' attribute. COM clients and registrations find the class by them, so changing any one changes
    ''' the identity that existing registrations point at.
    ''' </summary>
    Public Const ClassId As String = "94cfad11-2dcb-48df-ae54-70f66b3fa182"
    Public Const InterfaceId As String = "90ac46d3-bd5c-46b0-a322-85ffc3374e02"
    Public Const EventsId As String = "9fb6621a-99b1-42c2-99a2-8fbcee09d9a6"
#End Region

    ''' <summary>
    ''' Proxy to the server-side Database, and Nothing until the client branch of DBInitEnvironment
    ''' activates it. DBExecDirect and CheckMisc use it only when IsDistributed is True and
    ''' IsServerSide is False. DBInitEnvironment clears IsDistributed when activation fails, so
    ''' those members do not reach it in that case.
    ''' </summary>
    Private moRemoteDB As Database = Nothing
    ''' <summary>
    ''' Together with mbServerSide this gives three modes. False means direct access through moDB.
    ''' True with mbServerSide False is a client holding moRemoteDB. True with mbServerSide True is
    ''' the object on the server. DBInitEnvironment may reset it to False.
    ''' </summary>
    Private mbDistributed As Boolean = False 'Using Remoting
    ''' <summary>
    ''' Endpoint that DBInitEnvironment puts into the UrlAttribute when it activates the remote
    ''' object. Change it through RemoteURL before initialization, because a proxy that already
    ''' exists keeps the address it was created with.
    ''' </summary>
    Private msRemoteURL As String = "tcp://appserver.example:9090/AppServer"

    ''' <summary>
    ''' Returns the proxy built by DBInitEnvironment. In direct mode, on the server object, or
    ''' before initialization it returns Nothing.
    ''' </summary>
    Public ReadOnly Property RemoteDB() As Database
        Get
            Return moRemoteDB
        End Get
    End Property

    '=========================================
    ' Declare variables 
    '=========================================
    Private moDB As IDatabase
    ''' <summary>
    ''' True on the instance that lives on the application server; DBInitEnvironmentRemote sets it.
    ''' DBInitEnvironment, DBExecDirect and CheckMisc test it together with mbDistributed, so that
    ''' the server runs calls on its own moDB and does not forward them again.
    ''' </summary>
    Private mbServerSide As Boolean = False
    ''' <summary>
    ''' Held for callers through IsDisconnected; no other member of this class reads or changes it.
    ''' </summary>
    Private mbDisconnected As Boolean = False
    ''' <summary>
    ''' Starts at 0 and is read and written only through CommandTimeout. This class does not pass it
    ''' to moDB.
    ''' </summary>
    Private miCommandTimeout As Integer = 0 'Default time out
    ''' <summary>
    ''' Kept only for callers through AppLoading; this class does not forward it to moDB.
    ''' </summary>
    Private mbAppLoading As Boolean = False

    ''' <summary>
    ''' A Dim at class level is Private in VB. It starts as String.Empty, so ASEnterprise does not
    ''' return Nothing unless a caller assigns Nothing.
    ''' </summary>
    Dim msASEnterprise As String = String.Empty

    ''' <summary>
    ''' Every path through DBInitEnvironment hands this value to moDB.DBInitEnvironment. Set
    ''' DBConnectionString before that call. The field starts as Nothing.
    ''' </summary>
    Private msConnectionString As String

    ''' <summary>
    ''' Client-side record of the User and PracticeID last sent to moRemoteDB. The client branch of
    ''' DBInitEnvironment creates it, and CheckMisc compares against it, so a resend happens only
    ''' after the local values change.
    ''' </summary>
    Private moRemoteMisc As MITAREXMisc

#Region " Properties "

    ''' <summary>
    ''' Stored here, not in moDB, and read only when DBInitEnvironment runs. A new value takes
    ''' effect at the next initialization.
    ''' </summary>
    Public Property DBConnectionString() As String
        Get
            Return msConnectionString
        End Get
        Set(ByVal value As String)
            msConnectionString = value
        End Set
    End Property

    Public Property CommandTimeout() As Integer
        Get
            Return miCommandTimeout
        End Get
        Set(ByVal Value As Integer)
            miCommandTimeout = Value
        End Set
    End Property

    Public Property AppLoading() As Boolean
        Get
            Return mbAppLoading
        End Get
        Set(ByVal bInput As Boolean)
            mbAppLoading = bInput
        End Set
    End Property

    ''' <summary>
    ''' Assigning to the property name is the VB way of setting the return value. It has the same
    ''' effect as Return msASEnterprise.
    ''' </summary>
    Public Property ASEnterprise() As String
        Get
            ASEnterprise = msASEnterprise
        End Get
        Set(ByVal Value As String)
            msASEnterprise = Value
        End Set
    End Property

    ''' <summary>
    ''' When True, DBExecDirect and CheckMisc stay local even if IsDistributed is True.
    ''' DBInitEnvironmentRemote sets it on the server object before initializing.
    ''' </summary>
    Public Property IsServerSide() As Boolean
        Get
            Return mbServerSide
        End Get

        Set(ByVal Value As Boolean)
            mbServerSide = Value
        End Set
    End Property

    Public Property IsDisconnected() As Boolean
        Get
            Return (mbDisconnected)
        End Get
        Set(ByVal Param As Boolean)
            mbDisconnected = Param
        End Set
    End Property

    ''' <summary>
    ''' From here through Hdbc, the properties keep no state of their own; each reads or writes the
    ''' member of moDB with the same name. They throw NullReferenceException while moDB is Nothing,
    ''' which is the state after the String constructor until InitCom runs.
    ''' </summary>
    Public Property LogoutTimer() As Integer
        Get
            Return moDB.LogoutTimer
        End Get
        Set(ByVal Value As Integer)
            moDB.LogoutTimer = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only pass-through. DBInitEnvironmentRemote sets it to "Remote" on the server object.
    ''' </summary>
    Public WriteOnly Property MessageBoxTitle() As String
        Set(ByVal Value As String)
            moDB.MessageBoxTitle = Value
        End Set
    End Property

    Public Property LogSQLtoFile() As Boolean
        Get
            Return moDB.LogSQLtoFile
        End Get
        Set(ByVal Value As Boolean)
            moDB.LogSQLtoFile = Value
        End Set
    End Property

    Public ReadOnly Property LastExecManyErrorIndex() As Short
        Get
            Return moDB.LastExecManyErrorIndex
        End Get
    End Property

    Public ReadOnly Property DBName() As String
        Get
            Return moDB.DBName
        End Get
    End Property

    Public ReadOnly Property DBMSVersion() As String
        Get
            Return moDB.DBMSVersion
        End Get
    End Property

    Public ReadOnly Property DBMSName() As String
        Get
            Return moDB.DBMSName
        End Get
    End Property

    ''' <summary>
    ''' DBMS and DatabaseKind both read moDB.DBMS, so the two give the same DBMSList value.
    ''' </summary>
    Public ReadOnly Property DBMS() As DBMSList
        Get
            Return moDB.DBMS
        End Get
    End Property

    ''' <summary>
    ''' Second name for DBMS; it returns the same moDB.DBMS value.
    ''' </summary>
    Public ReadOnly Property DatabaseKind() As DBMSList
        Get
            Return moDB.DBMS
        End Get
    End Property

    Public Property ApptNbrLastModified() As String
        Get
            Return moDB.ApptNbrLastModified
        End Get
        Set(ByVal Value As String)
            moDB.ApptNbrLastModified = Value
        End Set
    End Property

    Public Property BatchNbrLastModified() As String
        Get
            Return moDB.BatchNbrLastModified
        End Get
        Set(ByVal Value As String)
            moDB.BatchNbrLastModified = Value
        End Set
    End Property

    Public Property DocumentNbrLastModified() As String
        Get
            Return moDB.DocumentNbrLastModified
        End Get
        Set(ByVal Value As String)
            moDB.DocumentNbrLastModified = Value
        End Set
    End Property

    Public ReadOnly Property DBServer() As String
        Get
            Return moDB.DBServer
        End Get
    End Property

    Public ReadOnly Property DBProcessing() As Boolean
        Get
            Return moDB.DBProcessing
        End Get
    End Property

    Public ReadOnly Property DBSubsetMode() As Boolean
        Get
            Return moDB.DBSubsetMode
        End Get
    End Property

    Public ReadOnly Property TimeStampUser() As Boolean
        Get
            Return moDB.TimeStampUser
        End Get
    End Property

    Public Property LogoutBypassFlag() As Boolean
        Get
            Return moDB.LogoutBypassFlag
        End Get
        Set(ByVal Value As Boolean)
            moDB.LogoutBypassFlag = Value
        End Set
    End Property

    Public Property EnableAutoCommit() As Boolean
        Get
            Return moDB.EnableAutoCommit
        End Get
        Set(ByVal Value As Boolean)
            moDB.EnableAutoCommit = Value
        End Set
    End Property

    Public Property ShowDBMousePointer() As Boolean
        Get
            Return moDB.ShowDBMousePointer
        End Get
        Set(ByVal Value As Boolean)
            moDB.ShowDBMousePointer = Value
        End Set
    End Property

    Public WriteOnly Property PreActionSelectedCount() As Short
        Set(ByVal Value As Short)
            moDB.PreActionSelectedCount = Value
        End Set
    End Property

    Public ReadOnly Property LastSQL() As String
        Get
            Return moDB.LastSQL
        End Get
    End Property

    Public ReadOnly Property LastSQLError() As String
        Get
            Return moDB.LastSQLError
        End Get
    End Property

    ''' <summary>
    ''' The Misc object is stored in moDB, not in this class. In distributed mode,
    ''' DBInitEnvironment, CheckMisc and RemoteRefreshMisc read its User, PracticeID and
    ''' WriteToDebugLogFile, so it must be assigned before DBInitEnvironment runs.
    ''' DBInitEnvironmentRemote replaces it on the server.
    ''' </summary>
    Public Property MMMisc() As MITAREXMisc
        Get
            Return moDB.MMMisc
        End Get
        Set(ByVal value As MITAREXMisc)
            moDB.MMMisc = value
        End Set
    End Property

    Public WriteOnly Property MMApp() As Object
        Set(ByVal Value As Object)
            moDB.MMApp = Value
        End Set
    End Property

    Public Property mmTSEnableFlag() As Boolean
        Get
            Return moDB.mmTSEnableFlag
        End Get
        Set(ByVal Value As Boolean)
            moDB.mmTSEnableFlag = Value
        End Set
    End Property

    Public ReadOnly Property mmComboDeselectText() As String
        Get
            Return moDB.mmComboDeselectText
        End Get
    End Property

    Public ReadOnly Property mmTempFilePrefix() As String
        Get
            Return moDB.mmTempFilePrefix
        End Get
    End Property

    Public ReadOnly Property mmDBMaxControls() As Short
        Get
            Return moDB.mmDBMaxControls
        End Get
    End Property

    Public ReadOnly Property mmTimestampInit() As String
        Get
            Return moDB.mmTimestampInit
        End Get
    End Property

    Public ReadOnly Property mmTimestampNone() As String
        Get
            Return moDB.mmTimestampNone
        End Get
    End Property

    Public ReadOnly Property mmUseSQL() As Short
        Get
            Return moDB.mmUseSQL
        End Get
    End Property

    Public ReadOnly Property ngErrorSP() As Short
        Get
            Return moDB.ngErrorSP
        End Get
    End Property

    Public ReadOnly Property ngSQLStillExecuting() As Short
        Get
            Return moDB.ngSQLStillExecuting
        End Get
    End Property

    Public ReadOnly Property mmErrorDupeKey() As Short
        Get
            Return moDB.mmErrorDupeKey
        End Get
    End Property

    Public ReadOnly Property mmErrorTimestamp() As Short
        Get
            Return moDB.mmErrorTimestamp
        End Get
    End Property

    Public ReadOnly Property mmErrorDeadlock() As Short
        Get
            Return moDB.mmErrorDeadlock
        End Get
    End Property

    Public ReadOnly Property mmDBSysSkipMaxLen() As Short
        Get
            Return moDB.mmDBSysSkipMaxLen
        End Get
    End Property

    Public ReadOnly Property mmSQLFunctionNow() As String
        Get
            Return moDB.mmSQLFunctionNow
        End Get
    End Property

    Public Property ReportServer() As Boolean
        Get
            Return moDB.ReportServer
        End Get
        Set(ByVal Value As Boolean)
            moDB.ReportServer = Value
        End Set
    End Property

    Public Property ReportServerSite() As Boolean
        Get
            Return moDB.ReportServerSite
        End Get
        Set(ByVal Value As Boolean)
            moDB.ReportServerSite = Value
        End Set
    End Property

    Public Property SourceApp() As SourceApplication
        Get
            Return moDB.SourceApp
        End Get
        Set(ByVal value As SourceApplication)
            moDB.SourceApp = value
        End Set
    End Property

    ''' <summary>
    ''' Pass-through flag held by moDB; this class does not use it to choose between DBExecAsync and
    ''' the synchronous calls.
    ''' </summary>
    Public Property Async() As Boolean
        Get
            Return moDB.Async
        End Get
        Set(ByVal bInput As Boolean)
            moDB.Async = bInput
        End Set
    End Property
    Public WriteOnly Property AppBuild() As String
        Set(ByVal Value As String)
            moDB.AppBuild = Value
        End Set
    End Property
    Public WriteOnly Property AppName() As String
        Set(ByVal Value As String)
            moDB.AppName = Value
        End Set
    End Property

    ''' <summary>
    ''' Integer handle values passed straight to and from moDB; this class does not interpret them.
    ''' Henv and Hdbc follow the same pattern.
    ''' </summary>
    Public Property Henv() As Integer
        Get
            Return moDB.Henv
        End Get
        Set(ByVal Value As Integer)
            moDB.Henv = Value
        End Set
    End Property
    Public Property Hdbc() As Integer
        Get
            Return moDB.Hdbc
        End Get
        Set(ByVal Value As Integer)
            moDB.Hdbc = Value
        End Set
    End Property

#End Region

#Region " Distributed Mode Members & Properties"

    ''' <summary>
    ''' Read only at activation time in DBInitEnvironment, so a change after a successful client
    ''' initialization does not move the existing proxy.
    ''' </summary>
    Public Property RemoteURL() As String
        Get
            Return msRemoteURL
        End Get
        Set(ByVal Value As String)
            msRemoteURL = Value
        End Set
    End Property

    ''' <summary>
    ''' Set this before DBInitEnvironment. Afterwards, False means either that direct mode was
    ''' chosen or that the client branch failed and the object fell back to direct mode.
    ''' </summary>
    Public Property IsDistributed() As Boolean
        Get
            Return mbDistributed
        End Get
        Set(ByVal Param As Boolean)
            mbDistributed = Param
        End Set
    End Property

    ''' <summary>
    ''' On the server object, DBInitEnvironmentRemote stores here the Misc object passed from the
    ''' client. This class does not read it after that.
    ''' </summary>
    Private mMiscRemote As MITAREXMisc
    Public Property MMMiscRemote() As MITAREXMisc
        Get
            Return mMiscRemote
        End Get
        Set(ByVal Value As MITAREXMisc)
            mMiscRemote = Value
        End Set
    End Property

#End Region

#Region "COM"

    ''' <summary>
    ''' Must be called after the String constructor, which leaves moDB unset, before any forwarding
    ''' member is used. A second call replaces moDB with a new OdbcDatabase, and whatever the old
    ''' one held (MMMisc, handles, flags) is no longer reachable through this object.
    ''' </summary>
    Public Sub InitCom()
        moDB = New OdbcDatabase(Me)
    End Sub

    ''' <summary>
    ''' moDB stays Nothing here, so InitCom is the required next call.
    ''' </summary>
    Public Sub New(ByVal sNothing As String)
        ' COM Constructor, IsDistributed stays false
    End Sub

#End Region


#Region "Members"

    ' ---------------------------------------------------------------------------------
    ' procedure : Class_Initialize
    ' DateTime  : 3/4/2005
    ' Purpose   : Non COM Constructor
    ' ---------------------------------------------------------------------------------
    Public Sub New()
        ' Builds moDB at once, so objects made with this constructor need no InitCom call.
        moDB = New OdbcDatabase(Me)
    End Sub

    ' ##ModelId=32EDBB750222
    Public Function CreateTempTableConversion(ByRef sTableName As String, ByVal sTableNamePrefix As String) As String
        ' sTableName is ByRef, so moDB can overwrite the caller's variable in addition to
        ' returning a string.
        Return moDB.CreateTempTableConversion(sTableName, sTableNamePrefix)
    End Function

    ' ##ModelId=32EDBB7601BD
    Public Function GetTempTableName(ByVal sTableName As String, ByVal sTableNamePrefix As String) As String
        Return moDB.GetTempTableName(sTableName, sTableNamePrefix)
    End Function

    ' ##ModelId=32EDBB7601EA
    Public Function OracleUpdateStatementConversion(ByVal sUpdateStatement As String, ByVal sDelimit As String) As String
        Return moDB.OracleUpdateStatementConversion(sUpdateStatement, sDelimit)
    End Function

    ' ##ModelId=32EDBB760218
    Public Function CreateTempTableOnCommitPreserveRows() As String
        Return moDB.CreateTempTableOnCommitPreserveRows()
    End Function

    ' ##ModelId=32EDBB770009
    Public Function CreateIndexConversion(ByVal bUnique As Boolean, ByVal bClustered As Boolean) As String
        Return moDB.CreateIndexConversion(bUnique, bClustered)
    End Function

    ' ##ModelId=32EDBB77002B
    Public Function Attempt(ByVal iResultCode As Short, ByVal sError As String, ByVal iCritical As Short) As Short
        ' Returns moDB's result code for the given result code, message and criticality. No
        ' CheckMisc call is made.
        Return moDB.Attempt(iResultCode, sError, iCritical)
    End Function

    ' ##ModelId=32EDBB77005E
    ' ##Documentation
    ' DESCRIPTION: Returns the system specific GUID Function Names across databases
    Public Function GetGUIDFunctionName() As String
        Return moDB.GetGUIDFunctionName()
    End Function

    ' ##ModelId=32EDBB770081
    ' ##Documentation
    ' DESCRIPTION: Create a GUID
    Public Function CreateGUID() As String
        Return moDB.CreateGUID()
    End Function

    ' ##ModelId=32EDBB770095
    ' ##Documentation
    ' DESCRIPTION: DBAddComboDeselect - internal method used to add "deselect" item
    Public Sub DBAddComboDeselect(ByVal cCtrl As Object)
        moDB.DBAddComboDeselect(cCtrl)
    End Sub

    ' ##ModelId=32EDBB7700FC
    ' ##Documentation
    ' DESCRIPTION: DBCheckComboDeselect - Checks to see if deselect row was clicked, then returns true or false.
    Public Function DBCheckComboDeselect(ByVal cCtrl As Object) As Boolean
        Return moDB.DBCheckComboDeselect(cCtrl)
    End Function

    ' ##ModelId=32EDBB770144
    ' ##Documentation
    ' DESCRIPTION: DBCheckComboSelectAllOptions - Checks to see if anything has been clicked in the multiselect list combo, and if so,
    Public Sub DBCheckComboSelectAllOptions(ByVal cCtrl As Object)
        moDB.DBCheckComboSelectAllOptions(cCtrl)
    End Sub

    ' ##ModelId=32EDBB770190
    ' ##Documentation
    ' DESCRIPTION: DBCheckSingleQuotes- This function modifies any value that has single quotes in to double quotes and returns the string.  This is used in squeezing string values
    Public Function DBCheckSingleQuotes(ByVal sString As String) As String
        Return moDB.DBCheckSingleQuotes(sString)
    End Function

    ' ##ModelId=32EDBB7701DD
    ' ##Documentation
    ' DESCRIPTION: DBCheckSQL - This function checks to see if actual SQL is in the database string and if so,
    Public Function DBCheckSQL(ByVal sSQL As String) As String
        Return moDB.DBCheckSQL(sSQL)
    End Function

    ' ##ModelId=32EDBB770237
    Public Function GetConnectionData(ByRef sDSN As String, ByRef sUserID As String, ByRef sPassword As String) As Short
        ' All three arguments are ByRef, so moDB fills the caller's DSN, user and password
        ' variables. The Short result is moDB's status.
        Return moDB.GetConnectionData(sDSN, sUserID, sPassword)
    End Function

    ' ##ModelId=32EDBB7702AB
    ' ##Documentation
    ' DESCRIPTION: DBDescribeError(Hdbc, Hstmt, sError, lNative)
    Public Function DBDescribeError(ByVal Hdbc As Integer, ByVal Hstmt As Integer, ByVal sError As String, ByRef lNative As Integer) As Short
        Return moDB.DBDescribeError(Hdbc, Hstmt, sError, lNative)
    End Function

    ' ##ModelId=32EDBB7703AC
    ' ##Documentation
    ' DESCRIPTION: Connect must be called before using db. Though DBInitEnvironment ends up calling Connect, Connect is called directly in some cases.
    Public Sub Connect()
        ' Unlike DBInitEnvironment, this does not look at IsDistributed; it always acts on the
        ' local moDB.
        moDB.Connect()
    End Sub

    ' ##ModelId=32EDBB770406
    Public Sub Disconnect()
        moDB.Disconnect()
    End Sub

    ' ##ModelId=32EDBB770452
    ' ##Documentation
    ' DESCRIPTION: close connection
    Public Function DBDisconnect() As Short
        Return moDB.DBDisconnect()
    End Function

    ' ##ModelId=32EDBB77049E
    ' ##Documentation
    ' DESCRIPTION: Note: To prevent huge transactions, always do DBStartTrans after frequent DBEndTrans
    Public Function DBEndTrans(ByVal Hdbc As Integer, ByVal Hstmt As Integer, ByVal sProc As String) As Short
        ' Unlike DBStartTrans, this does not call CheckMisc first.
        Return moDB.DBEndTrans(Hdbc, Hstmt, sProc)
    End Function

    ' ##ModelId=32EDBB7703AD
    Public Function DBExecDirect(ByVal lHstmt As Integer, ByVal sSQL As String, ByVal sError As String) As Short
        ' Direct mode, and the server object (both flags True), run the statement on moDB. A
        ' distributed client sends it to moRemoteDB, where lHstmt is handed unchanged to the
        ' remote object's own moDB. No CheckMisc call happens here, so the remote Misc values are
        ' whatever was last pushed.
        If IsDistributed Then
            If IsServerSide Then
                Return moDB.DBExecDirect(lHstmt, sSQL, sError)
            Else
                ' The bare Throw rethrows the original exception with its stack trace, so remoting
                ' and database errors reach the caller as they were raised.
                Try
                    Return moRemoteDB.DBExecDirect(lHstmt, sSQL, sError)
                Catch ex As Exception
                    Throw
                End Try
            End If
        Else
            Return moDB.DBExecDirect(lHstmt, sSQL, sError)
        End If
    End Function

    ' ##ModelId=32EDBB7801FD
    Public Function DBRowCount(ByVal lHstmt As Integer) As Short
        ' Always runs on the local moDB, even on a distributed client.
        Return moDB.DBRowCount(lHstmt)
    End Function

    ' ##ModelId=32EDBB780290
    Public Sub ProcessProcedureParms(ByVal cProcedure As MITAREXProcedure)
        moDB.ProcessProcedureParms(cProcedure)
    End Sub

    ' ##ModelId=32EDBB780329
    Public Function DBExecManyTS(ByRef acTransTS() As MITAREXTransTSType, Optional ByVal bShowStatus As Boolean = False, Optional ByVal bThrowEx As Boolean = False) As Short
        ' CheckMisc brings the remote object's User and PracticeID up to date first. The batch
        ' itself still runs on the local moDB. acTransTS is ByRef, so moDB may change the caller's
        ' array.
        CheckMisc()
        Return moDB.DBExecManyTS(acTransTS, bShowStatus, bThrowEx)
    End Function

    ''' <summary>
    ''' Resends only when a local value is non-empty and differs, case-sensitively, from the last
    ''' sent value. Example: last sent User "A", PracticeID "P1"; local User is now "B", PracticeID
    ''' still "P1". The server is called with ("B", "P1") and moRemoteMisc then records B/P1, so the
    ''' next call sends nothing. An empty local value never causes a resend. The block needs
    ''' moRemoteDB and moRemoteMisc from DBInitEnvironment, which clears IsDistributed when it
    ''' cannot create them.
    ''' </summary>
    Private Sub CheckMisc()
        ' -- make sure Misc properties always match
        If IsDistributed And Not IsServerSide Then
            ' -- check User and Practice
            If (Not String.IsNullOrEmpty(MMMisc.User) AndAlso Not MMMisc.User.Equals(moRemoteMisc.User)) OrElse _
               (Not String.IsNullOrEmpty(MMMisc.PracticeID) AndAlso Not MMMisc.PracticeID.Equals(moRemoteMisc.PracticeID)) Then
                ' Both current values cross to the server together, even when only one of them
                ' changed and even when the other is empty.
                moRemoteDB.RemoteRefreshMisc(MMMisc.User, MMMisc.PracticeID)
                With moRemoteMisc
                    .User = MMMisc.User
                    .PracticeID = MMMisc.PracticeID
                End With
            End If
        End If
    End Sub

    ' ##ModelId=32EDBB780378
    Public Function DBExecStoredProcedure(ByVal lHstmt As Integer, ByVal cProcedure As MITAREXProcedure, Optional ByVal bResultSet As Boolean = False) As Short
        ' Same pattern: the remote Misc values are synchronized, then the procedure runs on the
        ' local moDB with the given statement handle.
        CheckMisc()
        Return moDB.DBExecStoredProcedure(lHstmt, cProcedure, bResultSet)
    End Function

    ' ##ModelId=32EDBB78046A
    ' ##Documentation
    ' DESCRIPTION: issues a SQL statement, if bAllocateStatement = true, local run: lRows = rows affected
    Public Function DBExecOne(ByVal sSQL As String, ByRef lRows As Integer, Optional ByVal bAllocateStatement As Boolean = True) As Short
        ' lRows is ByRef and receives the row count moDB reports. bAllocateStatement defaults to
        ' True.
        CheckMisc()
        Return moDB.DBExecOne(sSQL, lRows, bAllocateStatement)
    End Function

    ' ##ModelId=32EDBB7805AB
    ' ##Documentation
    ' DESCRIPTION: DBExecAsync - Execute a SQLMoreResults command to synchronize app with server
    Public Function DBExecAsync(ByVal sSQL As String, ByRef lRows As Integer, ByVal bInProgress As Boolean) As Short
        ' Synchronizes Misc, then hands the call to moDB. bInProgress is passed by value, so moDB
        ' cannot change the caller's flag here.
        CheckMisc()
        Return moDB.DBExecAsync(sSQL, lRows, bInProgress)
    End Function

    ' ##ModelId=32EDBB7805CA
    ' ##Documentation
    ' DESCRIPTION: DBExecDirectAsync - Execute a SQL command asynchronously
    Public Function DBExecDirectAsync(ByVal bInProgress As Boolean, ByVal lHstmt As Integer, ByVal sSQL As String, ByRef sError As String) As Short
        ' sError is ByRef here, unlike DBExecDirect, so moDB can return error text in it.
        CheckMisc()
        Return moDB.DBExecDirectAsync(bInProgress, lHstmt, sSQL, sError)
    End Function

    ' ##ModelId=32EDBB790007
    Public Function DBFormat(ByVal sItem As String, ByVal iType As TransTypeFormat, ByVal bSwitch As Boolean) As String
        ' Formatting only, with no CheckMisc call before it.
        Return moDB.DBFormat(sItem, iType, bSwitch)
    End Function

    ' ##ModelId=32EDBB79003E
    Public Function DBGetCodeFileDesc(ByVal sCodeListFile As String, ByVal sCodeValue As String, ByVal iFormat As Short, Optional ByVal vDelim As Object = Nothing) As String
        CheckMisc()
        ' vDelim is an optional Object that is passed on as Nothing when omitted.
        Return moDB.DBGetCodeFileDesc(sCodeListFile, sCodeValue, iFormat, vDelim)
    End Function

    ' ##ModelId=32EDBB790075
    Public Function DBGetCodeTableAttribute1(ByVal sCodeType As String, ByVal sCodeValue As String) As String
        CheckMisc()
        Return moDB.DBGetCodeTableAttribute1(sCodeType, sCodeValue)
    End Function

    ' ##ModelId=32EDBB7900AD
    ' ##Documentation
    ' DESCRIPTION: DBGetDateTime - this function takes current date and time and returns as string based upon database format.
    Public Function DBGetDateTime(ByVal sFormat As String) As String
        CheckMisc()
        ' Misc is synchronized first; the date text itself comes from moDB.
        Return moDB.DBGetDateTime(sFormat)
    End Function

    ' ##ModelId=32EDBB790099
    ' ##Documentation
    ' DESCRIPTION: Returns the Database client
    Public Function GetDataBaseClient() As GalraNo.Data.DatabaseClient
        Return moDB.GetDatabaseClient()
    End Function

    ' ##ModelId=32EDBB7900EA
    ' ##Documentation
    ' DESCRIPTION: DBGetKey2 - Returns the next key using the new key table.  Works for both Oracle and MS SQL Server
    Public Function DBGetKey2(ByVal sKeyID As String) As String
        ' Key generation goes through the local moDB without a CheckMisc call.
        Return moDB.DBGetKey2(sKeyID)
    End Function

    ' ##ModelId=32EDBB79011E
    ' ##Documentation
    ' DESCRIPTION: Use DBGetMasterIndex to get the Master Index from the Index Column given an Index value and a
    Public Function DBGetMasterIndex(ByVal sCodeKey As String, ByVal sTableType As String) As Short
        Return moDB.DBGetMasterIndex(sCodeKey, sTableType)
    End Function

    ' ##ModelId=32EDBB7901EF
    ' ##Documentation
    ' DESCRIPTION: DBGetNativeSQL - This function takes a SQL string fragment and replaces the NULL ending character with the proper database
    Public Function DBGetNativeSQL(ByVal sInput As String) As String
        Return moDB.DBGetNativeSQL(sInput)
    End Function

    ' ##ModelId=32EDBB790258
    ' ##Documentation
    ' DESCRIPTION: Extract from rowversion column datatype of a table to construct timestamp update indicator string.
    Public Function DBGetUpdateSignature() As String
        ' Pass-through with no arguments; the signature text is built by moDB.
        Return moDB.DBGetUpdateSignature()
    End Function

    ' ##ModelId=32EDBB790390
    Public Function DBGetTimeStamp(ByVal cTransTS As MITAREXTransTSType, ByVal sMode As String) As Short
        Return moDB.DBGetTimeStamp(cTransTS, sMode)
    End Function

    ' ##ModelId=32EDBB7A0013
    Public Function DBGetZipData(ByVal oTrans() As Object, ByVal sZip As String, ByVal iFields As Short) As Short
        Return moDB.DBGetZipData(oTrans, sZip, iFields)
    End Function

    ' ##ModelId=32EDBB7A009F
    ' ##Documentation
    ' DESCRIPTION: This routine pulls Misc properties from client into remote object
    Public Sub RemoteRefreshMisc(ByVal strUser As String, ByVal strPracticeID As String)
        ' Runs on the server object when a client's CheckMisc calls it through the proxy, and
        ' writes into the MMMisc held by this object's moDB. DBInitEnvironmentRemote must have set
        ' MMMisc beforehand, otherwise the With block throws.
        With MMMisc
            .User = strUser
            .PracticeID = strPracticeID
        End With
    End Sub

    ' ##ModelId=32EDBB7A01AB
    ' ##Documentation
    ' DESCRIPTION: DBInitEnvironmentRemote
    Public Function DBInitEnvironmentRemote(ByRef oMiscRemote As MITAREXMisc) As Short
        ' Called through the proxy by the client's DBInitEnvironment, with the client's MMMisc as
        ' argument. It keeps that object as MMMiscRemote and gives moDB a new MITAREXMisc with
        ' SilentMode on and the configured ini file name. It then marks this object as server-side
        ' and initializes. Whether DBInitEnvironment takes its server branch or its final direct
        ' call depends on this object's IsDistributed. Both paths reach moDB.DBInitEnvironment
        ' with no form, bSkipMasters False and msConnectionString.
        Dim oMisc As New MITAREXMisc
        MMMiscRemote = oMiscRemote

        With oMisc
            .SilentMode = True
        End With

        MMMisc = oMisc
        ' Must be True before DBInitEnvironment so that a distributed server object initializes
        ' itself and does not try to activate yet another remote object.
        IsServerSide = True
        oMisc.IniFileName = Utilities.IniHelper.GetNgConfigIniFileName()
        MessageBoxTitle = "Remote"
        MMMisc = oMisc
        Return DBInitEnvironment()
    End Function

    ' ##ModelId=32EDBB7A0272
    ' ##Documentation
    ' DESCRIPTION: DBInitEnvironment - This routine is responsible for initializing all system variables.  Records from the Control table, Practice Preference table, User Options,
    Public Function DBInitEnvironment(Optional ByVal oFrm As Object = Nothing, Optional ByVal bSkipMasters As Boolean = False) As Short
        ' In direct mode this makes one pass to the moDB call at the bottom. The server side
        ' returns from inside the loop. A client registers channels, activates and initializes the
        ' remote object, and then also initializes its local moDB. If anything in the distributed
        ' branch throws, a message box is shown, IsDistributed becomes False and the loop runs
        ' again in direct mode.
        Dim iReturn As Short = 0
        ' A changed mode is detected against this saved value. Failure trace: it starts True and
        ' the client branch throws, so mbDistributed becomes False and moDB initializes (pass 1).
        ' False differs from True, so the saved value becomes False and the loop repeats. Pass 2
        ' skips the branch and initializes moDB again. False equals False, so the loop exits with
        ' pass 2's code. Success and direct mode each take one pass.
        Dim bSaveDistributed As Boolean = IsDistributed

        Do
            Try
                If IsDistributed Then
                    If IsServerSide Then
                        ' Server
                        MMMisc.WriteToDebugLogFile("In NGEPMDB::DBInitEnvironment: Before Calling 'moDB.DBInitEnvironment()'...")
                        ' Returns at once with moDB's code and skips the direct call at the end of
                        ' the loop. oFrm and bSkipMasters are passed through unchanged.
                        Return moDB.DBInitEnvironment(oFrm, bSkipMasters, msConnectionString)
                    Else

                        ' If MMMisc is Nothing, this line throws, and the outer Catch treats that
                        ' the same as a connection failure.
                        MMMisc.WriteToDebugLogFile("In NGEPMDB::DBInitEnvironment: Before Calling 'else DBInitEnvironment()'...")
                        ' Client
                        ' Add the necessary channel to the remoting framework.
                        ' Without the call to RegisterChannel() the CLR will complain that the tcp prot is not supported.
                        Try
                            ' create a custom channel to receive events (is this not supported here ?)
                            Dim provider As New BinaryServerFormatterSinkProvider
                            ' Restricts the server formatter sink on this channel to the Low
                            ' deserialization level, which covers only the basic remoting types.
                            provider.TypeFilterLevel = TypeFilterLevel.Low

                            Dim properties As IDictionary = New Hashtable()
                            ' Port 0 lets the operating system pick a free port, so several
                            ' clients on one machine do not collide. The empty name lets this
                            ' channel be registered next to other TCP channels without a name
                            ' conflict.
                            properties("port") = 0
                            properties("name") = String.Empty
                            Dim channel As New TcpChannel(properties, Nothing, provider)
                            ' False means the channel is registered without security. After this,
                            ' ApplicationName is set from the first URI the channel listens on,
                            ' which is known only once the channel exists, and MITAREXMisc is
                            ' registered as a type this process can activate for remote callers.
                            ' Every failure in this block is ignored, so a channel left by an
                            ' earlier call does not stop activation.
                            ChannelServices.RegisterChannel(channel, False)

                            ' set properties of client objects
                            ' Application name needs trailing 0.
                            RemotingConfiguration.ApplicationName = CType(channel.ChannelData, ChannelDataStore).ChannelUris(0)

                            ' register service with client
                            RemotingConfiguration.RegisterActivatedServiceType(GetType(Epm.Components.Misc.MITAREXMisc))
                        Catch ex As Exception
                        End Try

                        Try
                            ' Also registers a client-only TCP channel, and again ignores any
                            ' failure so a repeated initialization can go on.
                            ChannelServices.RegisterChannel(New TcpClientChannel(), False)
                        Catch ex As Exception
                        End Try


                        ' The UrlAttribute makes Activator.CreateInstance create NGEPMCDBR at
                        ' msRemoteURL and return a proxy to it. DirectCast requires that result to
                        ' be a Database; otherwise InvalidCastException goes to the outer Catch
                        ' and the client falls back to direct mode.
                        Dim aUrlAttr() As System.Object = {New UrlAttribute(msRemoteURL)}
                        Me.moRemoteDB = DirectCast(Activator.CreateInstance(GetType(NGEPMCDBR), Nothing, aUrlAttr), Database)
                        ' moRemoteMisc starts out equal to the values passed in the next call, so
                        ' the first CheckMisc sends nothing unless User or PracticeID changes in
                        ' between.
                        moRemoteMisc = New MITAREXMisc
                        With moRemoteMisc
                            .User = MMMisc.User
                            .PracticeID = MMMisc.PracticeID
                        End With
                        ' Runs on the server and passes the local Misc object over remoting. When
                        ' it returns, execution leaves the Try and also initializes the local
                        ' moDB.
                        Me.moRemoteDB.DBInitEnvironmentRemote(Me.MMMisc)
                        MMMisc.WriteToDebugLogFile("In NGEPMDB::DBInitEnvironment: After Calling 'else DBInitEnvironment()'...")
                    End If
                End If
            Catch myException As Exception
                ' Any exception in the distributed branch ends up here, whether it came from
                ' channel setup, activation, the remote initialization or logging. Control then
                ' continues to the local initialization.
                MsgBox("Error connecting to the Application server, changing to direct mode")
                mbDistributed = False
            End Try
            ' Reached in direct mode, after a successful client branch, and after a fallback. The
            ' server branch never gets here because it has already returned.
            iReturn = moDB.DBInitEnvironment(oFrm, bSkipMasters, msConnectionString)

            ' Equal values mean the mode did not change during this pass. This is always the case
            ' on the second pass, so the loop runs at most twice.
            If IsDistributed = bSaveDistributed Then
                Exit Do
            Else
                bSaveDistributed = IsDistributed
            End If
        Loop

        ' The code comes from the last local moDB.DBInitEnvironment pass. The Short returned by
        ' the remote initialization is not part of it.
        Return iReturn

    End Function

    ''' <summary>
    ''' The remoting infrastructure calls this when the object is first marshaled, and the lease it
    ''' returns sets how long an idle instance survives without calls. Returning Nothing gives an
    ''' unlimited lifetime.
    ''' </summary>
    Public Overrides Function InitializeLifetimeService() As Object
        Dim lease As System.Runtime.Remoting.Lifetime.ILease = _
            CType(MyBase.InitializeLifetimeService(), System.Runtime.Remoting.Lifetime.ILease)
        If lease Is Nothing Then
            ' You can return null if InitialLeaseTime is set to null in the 
            ' config file or by Lifetime services.
            Console.WriteLine("Cannot lease.")
            Return Nothing
        Else
            ' Only set InitialLeaseTime if you want to override the one in config file.
            lease.InitialLeaseTime = New TimeSpan(365, 0, 0)
            ' TimeSpan(365, 0, 0) is read as hours, minutes and seconds, so the initial lease is
            ' 365 hours, about 15.2 days. The lease can only be changed here because it is still
            ' in its initial state.
            Return lease
        End If
    End Function


    ' ##ModelId=32EDBB7A02E1
    ' ##Documentation
    ' DESCRIPTION: Calls ReadSystemPreferences when Distributed Server is done loading db.
    Public Sub ReadSystemPreferences()
        ' Always runs on the local moDB, whatever the distribution mode.
        moDB.ReadSystemPreferences()
    End Sub

    ' ##ModelId=32EDBB7B015D
    Public Function DBInitDSN(ByVal sDSN As String, Optional ByVal sDBUser As String = "", Optional ByVal sDBPassword As String = "") As Short
        ' Direct DSN setup on the local moDB; unlike DBInitEnvironment it does not consult
        ' IsDistributed or msConnectionString.
        Return moDB.DBInitDSN(sDSN, sDBUser, sDBPassword)
    End Function

    ' ##ModelId=32EDBB7B01A4
    Public Function DBLoadCodeListFile(ByVal cCtrl As Object, ByVal sCodeListFile As String, ByVal iFormat As Integer, Optional ByVal bShowHiddenItems As Boolean = False) As Short
        CheckMisc()
        ' bShowHiddenItems defaults to False here, while DBLoadCodeListFileArray defaults it to
        ' True.
        Return moDB.DBLoadCodeListFile(cCtrl, sCodeListFile, iFormat, bShowHiddenItems)
    End Function

    ' ##ModelId=32EDBB7B0209
    ' ##Documentation
    ' DESCRIPTION: DBLoadCodeListFileArray - populate an array with the code file items
    Public Function DBLoadCodeListFileArray(ByRef asCodeDesc(,) As String, ByVal sCodeListFile As String, ByVal iFormat As Short, Optional ByVal bShowHiddenItems As Boolean = True, Optional ByVal bBypassRefresh As Boolean = False) As Short
        CheckMisc()
        ' asCodeDesc is ByRef, so moDB can replace the caller's array with a new one.
        ' bBypassRefresh defaults to False.
        Return moDB.DBLoadCodeListFileArray(asCodeDesc, sCodeListFile, iFormat, bShowHiddenItems, bBypassRefresh)
    End Function

    ' ##ModelId=32EDBB7B0225
    Public Function DBLoadMulti(ByVal oCtrl As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer) As Short
        CheckMisc()
        ' iNumCols and lNumRows are ByRef, and moDB reports the column and row counts through
        ' them.
        Return moDB.DBLoadMulti(oCtrl, cTrans, iNumCols, lNumRows)
    End Function

    ' ##ModelId=32EDBB7B02C6
    Public Function DBLoadSingle(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef abBinOut As Object = Nothing) As Short
        CheckMisc()
        ' abBinOut is an optional ByRef Object, so moDB can hand binary data back through it when
        ' the caller supplies a variable.
        Return moDB.DBLoadSingle(oTrans, cTrans, abBinOut)
    End Function

    ' ##ModelId=32EDBB7B034A
    ' ##Documentation
    ' DESCRIPTION: DBRefreshMasters - This function is responsible for reloading Master tables.  It calls DBLoadMulti
    Public Function DBRefreshMasters(ByVal sTableType As String) As Short
        CheckMisc()
        ' Misc is synchronized before the reload; the reload runs on the local moDB.
        Return moDB.DBRefreshMasters(sTableType)
    End Function

    ' ##ModelId=32EDBB7B03CC
    Public Function DBSetMaxLengths(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef dtSchemaOut As Object = Nothing) As Short
        CheckMisc()
        ' dtSchemaOut follows the same optional ByRef pattern as abBinOut and can carry schema
        ' data back.
        Return moDB.DBSetMaxLengths(oTrans, cTrans, dtSchemaOut)
    End Function

    ' ##ModelId=32EDBB7B0442
    ' ##Documentation
    ' DESCRIPTION: DBStartTrans
    Public Function DBStartTrans(ByVal Hdbc As Integer, ByVal Hstmt As Integer, ByVal sProc As String, ByVal sSQL As String, ByRef iNumCols As Short) As Short
        CheckMisc()
        ' Unlike DBEndTrans, this runs CheckMisc first. iNumCols is ByRef.
        Return moDB.DBStartTrans(Hdbc, Hstmt, sProc, sSQL, iNumCols)
    End Function

    ' ##ModelId=32EDBB7C0027
    ' ##Documentation
    ' DESCRIPTION: Load the results into a 2 dimensional array
    Public Function LoadSPResultsArray(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, ByVal sTable As String) As Short
        CheckMisc()
        ' asSQLData, iNumCols and lNumRows are all ByRef, so results come back in the caller's
        ' variables; the Short is moDB's status.
        Return moDB.LoadSPResultsArray(cTrans, asSQLData, iNumCols, lNumRows, sTable)
    End Function

    ' ##ModelId=3947F5B80369
    ' ##Documentation
    ' DESCRIPTION: Load SP Results into a Dataset
    Public Function LoadSPResultsArrayDS(ByRef cTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, ByVal sTable As String) As Object
        CheckMisc()
        ' Same arguments as LoadSPResultsArray, but moDB's result is returned as an Object and not
        ' as a status code.
        Return moDB.LoadSPResultsArrayDS(cTrans, asSQLData, iNumCols, lNumRows, sTable)
    End Function

    ' ##ModelId=32EDBB7C00AB
    ' ##Documentation
    ' DESCRIPTION: Load the results into an Object
    Public Function LoadSPResultsObject(ByVal oTrans As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer, ByVal sTable As String) As Short
        CheckMisc()
        ' -- NOTE: oTrans is a VB6 ADODB.Recordset
        Return moDB.LoadSPResultsObject(oTrans, cTrans, iNumCols, lNumRows, sTable)
    End Function

    ' ##ModelId=3CFD614001F4
    Public Function GetTempTableCreate(ByVal sTable As String, ByVal iNumCols As Short, ByVal sColumns As String) As Object
        ' Pass-through with no CheckMisc call before it.
        Return moDB.GetTempTableCreate(sTable, iNumCols, sColumns)
    End Function

    ' ##ModelId=32EDBB7C00F4
    Public Function DBTransMulti(ByVal oTrans As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer) As Short
        CheckMisc()
        ' Synchronizes Misc, then moDB works on oTrans and reports the counts through the ByRef
        ' arguments.
        Return moDB.DBTransMulti(oTrans, cTrans, iNumCols, lNumRows)
    End Function

    ' ##ModelId=32EDBB7C018E
    Public Function DBTransSingle(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef abBinOut As Object = Nothing) As Short
        CheckMisc()
        Return moDB.DBTransSingle(oTrans, cTrans, abBinOut)
    End Function

    ' ##ModelId=32EDBB7D00E3
    Public Function DBTransText(ByVal oTrans As Object, ByRef cTrans As MITAREXTransType) As Short
        ' Unlike DBTransSingle and DBTransMulti, this does not call CheckMisc first.
        Return moDB.DBTransText(oTrans, cTrans)
    End Function

    ' ##ModelId=32EDBB7E004E
    ' ##Documentation
    ' DESCRIPTION: DBMousePointer - Function Used to Control  or Retrieved to Save Mouse Pointer State
    Public Sub DBMousePointer(ByVal bMode As Boolean, ByVal iSavePointer As Integer)
        ' Pass-through to moDB, which keeps the mouse pointer state.
        moDB.DBMousePointer(bMode, iSavePointer)
    End Sub

    ' ##ModelId=32EDBB7E01B8
    ' ##Documentation
    ' DESCRIPTION: DBCounter - Get/Update the next Document Control Number
    Public Function DBCounter(ByVal eType As CounterType, ByVal sMode As CounterMode, Optional ByVal sUpdateValue As String = "", Optional ByRef bExecFlag As Boolean = False) As String
        ' bExecFlag is an optional ByRef, so a caller that passes a variable receives moDB's flag
        ' in it. sUpdateValue defaults to an empty string.
        Return moDB.DBCounter(eType, sMode, sUpdateValue, bExecFlag)
    End Function

    ' ##ModelId=32EDBB7E03B2
    Public Function GetTempFilePath() As String
        Return moDB.GetTempFilePath()
    End Function

    ' ##ModelId=32EDBB7F01CA
    Public Function GetTempFile() As String
        ' The three temp helpers and GetWinDir all forward without CheckMisc.
        Return moDB.GetTempFile()
    End Function

    ' ##ModelId=32EDBB7F0352
    Public Function GetTempDir() As String
        Return moDB.GetTempDir()
    End Function

    ' ##ModelId=32EDBB7F04A9
    Public Function GetWinDir() As String
        Return moDB.GetWinDir()
    End Function

    ' ##ModelId=32EDBB80012B
    ' ##Documentation
    ' DESCRIPTION: DBReadBinary
    Public Function DBReadBinary(ByVal sImageID As String, ByRef sFile As String, Optional ByVal bCacheInd As Boolean = False, Optional ByVal bSkipCache As Boolean = False, Optional ByVal sImageType As String = "") As Short
        CheckMisc()
        ' This overload works with a file name in sFile, which is ByRef and can be rewritten by
        ' moDB. It also takes cache switches. The stream overload below takes only the image ID.
        Return moDB.DBReadBinary(sImageID, sFile, bCacheInd, bSkipCache, sImageType)
    End Function

    ' ##ModelId=34BB70AC0277
    ' ##Documentation
    ' DESCRIPTION: DBReadBinary - binary output version of DBReadBinary (modified from original)
    Public Function DBReadBinary(ByVal sImageID As String, ByRef outputStream As System.IO.MemoryStream) As Short
        CheckMisc()
        ' outputStream is ByRef, so moDB can either fill the caller's MemoryStream or replace it
        ' with another one.
        Return moDB.DBReadBinary(sImageID, outputStream)
    End Function

    ' ##ModelId=32EDBB8003BF
    ' ##Documentation
    ' DESCRIPTION: DBDeleteBinary - This routine will delete the binary record from the iSeries database and the 4GL
    Public Function DBDeleteBinary(ByVal sImageID As String) As Short
        CheckMisc()
        ' Synchronizes Misc, then deletes through the local moDB.
        Return moDB.DBDeleteBinary(sImageID)
    End Function

    ' ##ModelId=32EDBB8004CC
    ' ##Documentation
    ' DESCRIPTION: DBWriteBinary - This routine will reads a binary file into a binary field on the 
    Public Function DBWriteBinary(ByVal sTrans As String, ByVal sImageID As String, ByVal sFile As String, Optional ByVal bCacheInd As Boolean = False, Optional ByVal bSuppressStatus As Boolean = False) As Object
        CheckMisc()
        ' Returns moDB's result as an Object. bSuppressStatus defaults to False here, and to True
        ' in DBWriteBinarySQL.
        Return moDB.DBWriteBinary(sTrans, sImageID, sFile, bCacheInd, bSuppressStatus)
    End Function

    ' ##ModelId=32EDBB810011
    Public Function DBDropTempTable(ByVal sTableName As String) As Short
        Return moDB.DBDropTempTable(sTableName)
    End Function

    ' ##ModelId=32EDBB810030
    Public Function DBDropTempTableNoExec(ByVal sTableName As String) As String
        ' Returns a String from moDB in place of the Short status that DBDropTempTable returns.
        Return moDB.DBDropTempTableNoExec(sTableName)
    End Function

    ' ##ModelId=32EDBB81007D
    Public Sub ExecuteNonQueryOneParameter(ByVal abValue() As Byte, ByVal iCurrSize As Integer)
        CheckMisc()
        ' abValue carries the bytes and iCurrSize their size. Both are passed by value to moDB
        ' after CheckMisc.
        moDB.ExecuteNonQueryOneParameter(abValue, iCurrSize)
    End Sub

    ' ##ModelId=32EDBB8103C3
    Public Function DBLoadArray(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, Optional ByRef abBinOut As Object = Nothing) As Short
        CheckMisc()
        ' This public wrapper runs CheckMisc. DoesTableExists calls moDB.DBLoadArray directly and
        ' so skips that step.
        Return moDB.DBLoadArray(cTrans, asSQLData, iNumCols, lNumRows, abBinOut)
    End Function

    ' ##ModelId=32EDBB82001A
    ' ##Documentation
    ' DESCRIPTION: DBLoadColumns - Get the column names from cursor
    Public Function DBLoadColumns(ByVal iIndex As Short, ByRef dtCols As Object) As Short
        Return moDB.DBLoadColumns(iIndex, dtCols)
    End Function

    ' ##ModelId=43AA9CEE00BB
    Public Function DBLoadProcedureParms(ByVal sProcedureName As String) As Short
        ' Loads parameter data for the named procedure through moDB; ProcessProcedureParms is the
        ' separate call that works on a MITAREXProcedure.
        Return moDB.DBLoadProcedureParms(sProcedureName)
    End Function

    ' ##ModelId=32EDBB820094
    Public Function DBBuildMultiSelectSQL(ByVal sColumn As String, ByVal oCtrl As Object, ByVal iKeyColumn As Short) As String
        Return moDB.DBBuildMultiSelectSQL(sColumn, oCtrl, iKeyColumn)
    End Function

    ' ##ModelId=32EDBB8201BA
    Public Function EncryptPassword(ByVal sUnencryptedPassword As String, ByVal sKey As String) As String
        ' Encryption and decryption are done entirely by moDB with the key string supplied by the
        ' caller.
        Return moDB.EncryptPassword(sUnencryptedPassword, sKey)
    End Function

    ' ##ModelId=32EDBB82034C
    Public Function DecryptPassword(ByVal sEncryptPassword As String, ByVal sKey As String) As String
        Return moDB.DecryptPassword(sEncryptPassword, sKey)
    End Function

    ' ##ModelId=32EDBB820303
    ' ##Documentation
    ' DESCRIPTION: DBBatchInsert - This routine uses the DBMS Batch Insert function to efficiently insert data
    Public Function DBBatchInsert(ByVal sBatchInsertTable As String, ByVal sBatchInsertFile As String, ByVal sBatchInsertColumns As String, ByVal sBatchInsertFormats As String, ByVal sBatchInsertBatchSize As String, ByVal sDelimiter As String, ByVal bTruncateTable As Boolean) As Short
        ' Every setting, including the batch size, is passed as a String, and bTruncateTable is
        ' passed through unchanged.
        Return moDB.DBBatchInsert(sBatchInsertTable, sBatchInsertFile, sBatchInsertColumns, sBatchInsertFormats, sBatchInsertBatchSize, sDelimiter, bTruncateTable)
    End Function

    'New Preferences methods
    Public Function GetPracticePref(ByVal ePref As Epm.Components.App.PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object
        ' The preference getters return Object and pass bFormatRaw, default False, to moDB.
        ' GetEnterprisePref takes EnterprisePreferenceKeyID; the others take PreferenceKeyID.
        Return moDB.GetPracticePref(ePref, bFormatRaw)
    End Function

    Public Function GetUserPref(ByVal ePref As Epm.Components.App.PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object
        Return moDB.GetUserPref(ePref, bFormatRaw)
    End Function

    Public Function GetEnterprisePref(ByVal ePref As Epm.Components.App.EnterprisePreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object
        Return moDB.GetEnterprisePref(ePref, bFormatRaw)
    End Function

    Public Function GetASPref(ByVal ePref As Epm.Components.App.PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object
        Return moDB.GetASPref(ePref, bFormatRaw)
    End Function

    Public Function GetASTooltipPref(ByVal ePref As Epm.Components.App.PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object
        Return moDB.GetASTooltipPref(ePref, bFormatRaw)
    End Function

    'New cache load methods
    Public Function LoadFromCache(ByRef asCacheData(,) As String, ByVal eCacheMode As Epm.Components.App.CacheMode, Optional ByVal vParm1 As Object = Nothing, _
       Optional ByVal vParm2 As Object = Nothing, Optional ByVal vParm3 As Object = Nothing) As Short
        ' Up to three optional Object parameters are passed on as given; moDB decides how to read
        ' them for each eCacheMode. asCacheData is ByRef.
        Return moDB.LoadFromCache(asCacheData, eCacheMode, vParm1, vParm2, vParm3)
    End Function

    Public Function FormatQuotes(ByVal sInput As String, ByVal iFormat As TransTypeFormat) As String
        Return moDB.FormatQuotes(sInput, iFormat)
    End Function

    Public Sub ResetCache(ByVal eCacheID As Epm.Components.App.PrefCacheID)
        ' ResetCache and CheckValidCache both act on the cache held by moDB.
        moDB.ResetCache(eCacheID)
    End Sub

    Public Function CheckValidCache() As Boolean
        Return moDB.CheckValidCache
    End Function

    Public Function DBWriteBinarySQL(ByVal sSQL As String, ByVal sFile As String, Optional ByVal bSuppressStatus As Boolean = True) As Integer
        CheckMisc()
        ' bSuppressStatus defaults to True here, and to False in DBWriteBinary. The Integer result
        ' is moDB's.
        Return moDB.DBWriteBinarySQL(sSQL, sFile, bSuppressStatus)
    End Function

    Public Function StripLeadingZeros(ByVal sInput As String) As String
        ' This helper and the GetDB* ones below return strings built by moDB, and none of them
        ' calls CheckMisc.
        Return moDB.StripLeadingZeros(sInput)
    End Function

    Public Function GetDBConcat() As String
        Return moDB.GetDBConcat()
    End Function

    Public Function GetDBMod(ByVal sDividend As String, ByVal sDivisor As String) As String
        Return moDB.GetDBMod(sDividend, sDivisor)
    End Function

    Public Function GetDBConvert(ByVal sColName As String, ByVal sToDataType As String, Optional ByVal sDateFormat As String = "") As String
        Return moDB.GetDBConvert(sColName, sToDataType, sDateFormat)
    End Function

    Public Function GetDBDateDiff(ByVal sDatePart As String, ByVal sStartDate As String, ByVal sEndDate As String, Optional ByVal sFormat As String = "") As Object
        ' GetDBDateDiff, GetDBDatePart, GetDBDateAdd and GetDBDateAddCol return Object, not
        ' String.
        Return moDB.GetDBDateDiff(sDatePart, sStartDate, sEndDate, sFormat)
    End Function

    Public Function GetDBLikeStmtUnderscoreEscapeChar(ByVal sText As String) As String
        Return moDB.GetDBLikeStmtUnderscoreEscapeChar(sText)
    End Function

    Public Function GetDBFunctionCall(ByVal sFunctionName As String) As String
        Return moDB.GetDBFunctionCall(sFunctionName)
    End Function

    Public Function GetDBTopLimit(ByVal ePref As Epm.Components.App.PreferenceKeyID) As String
        ' Takes a preference key and not a number, so the limit is looked up by moDB.
        Return moDB.GetDBTopLimit(ePref)
    End Function

    Public Function GetDBDatePart(ByVal sDatePart As String, ByVal sDate As String, ByVal sFormat As String) As Object
        Return moDB.GetDBDatePart(sDatePart, sDate, sFormat)
    End Function

    Public Function GetDBDateAdd(ByVal sDatePart As String, ByVal iNum As Short, ByVal sDate As String, Optional ByVal sFormat As String = "") As Object
        Return moDB.GetDBDateAdd(sDatePart, iNum, sDate, sFormat)
    End Function

    Public Function GetDBDateAddCol(ByVal sDatePart As String, ByVal sColName As String, ByVal sDate As String, Optional ByVal sFormat As String = "") As Object
        Return moDB.GetDBDateAddCol(sDatePart, sColName, sDate, sFormat)
    End Function

    Public Function GetLoggedOnEPMUsersCount() As Integer
        ' Integer count reported by moDB for the local connection.
        Return moDB.GetLoggedOnEPMUsersCount()
    End Function

    Public Function GetDBIsBlankOrNull(ByVal sColumnName As String) As String
        Return moDB.GetDBIsBlankOrNull(sColumnName)
    End Function

    Public Function GetDBIsNotBlankOrNull(ByVal sColumnName As String) As String
        Return moDB.GetDBIsNotBlankOrNull(sColumnName)
    End Function

    Public Function GetSysInfoValue(ByVal sColumn As String) As String
        ' Pass-through that returns the value moDB reads for the given column name.
        Return moDB.GetSysInfoValue(sColumn)
    End Function

    Public Function GetCacheKey(ByVal sImageTable As String, ByVal sKeyColName As String, ByVal sImageId As String) As String
        ' Builds the cache key in moDB from table, key column and image ID.
        Return moDB.GetCacheKey(sImageTable, sKeyColName, sImageId)
    End Function

    Public Function GetDBFieldIsStringOrNull(ByVal sField As String, ByVal sValue As String) As String
        ' Last of the string helpers; sField and sValue go to moDB unchanged.
        Return moDB.GetDBFieldIsStringOrNull(sField, sValue)
    End Function

    ' -- determine if a table exists
    Public Function DoesTableExists(sTableName As String) As Boolean
        ' Returns False unless the lookup both succeeds and finds the table.
        Dim bReturn As Boolean
        ' A new local MITAREXMisc, used only for Process on the status code; it is not the MMMisc
        ' held by moDB.
        Dim loMisc As New MITAREXMisc()
        Dim loTrans As New MITAREXTransType()
        Dim asSQLData As String(,) = Nothing
        Dim loNumCols As Integer
        Dim loNumRows As Long
        Dim bValid As Boolean

        Try
            bReturn = False

            ' Builds a query for the value 1 from INFORMATION_SCHEMA.TABLES filtered by
            ' Table_Name, so a table of that name in any schema counts. Replace doubles single
            ' quotes: O'Brien becomes 'O''Brien' in the where clause.
            With loTrans
                .Init()
                .Trans = "Select"
                .Columns = "1"
                .Table = "INFORMATION_SCHEMA.TABLES"
                .Where = "where Table_Name =  '" & Replace(sTableName, "'", "''") & "'"
            End With

            ' Calls moDB.DBLoadArray directly, so CheckMisc does not run. The status code goes to
            ' loMisc.Process, and the rows come back in asSQLData and loNumRows.
            loMisc.Process(moDB.DBLoadArray(loTrans, asSQLData, loNumCols, loNumRows))
            ' When no row comes back, bValid keeps its default of False.
            If loNumRows > 0 Then
                ' Only element (1,1) is checked, and it must be the text "1".
                If asSQLData(1, 1) = "1" Then
                    bValid = True
                Else
                    bValid = False
                End If
            End If
            bReturn = bValid

        Catch ex As Exception
            ' Any exception leaves bReturn at the False set at the start, so errors report the
            ' table as absent.
            bReturn = bReturn
        End Try

        Return bReturn

    End Function

    Public Function DBLoadCodeListFileToTable(ByVal sCodeListFile As String, ByVal iFormat As Short, _
   Optional ByVal bShowHiddenItems As Boolean = True, Optional ByVal bBypassRefresh As Boolean = False, _
   Optional ByVal bAddNone As Boolean = False) As DataTable
        ' Synchronizes Misc, then moDB builds and returns a DataTable. bShowHiddenItems defaults
        ' to True, and bAddNone is passed through.
        CheckMisc()
        Return moDB.DBLoadCodeListFileToTable(sCodeListFile, iFormat, bShowHiddenItems, bBypassRefresh, bAddNone)
    End Function

#End Region

End Class
