' Exposes the database layer's settings and status through IDatabase properties, rewrites SQL text
' for Oracle, reads connection data from an ini file and opens the SQL Server connection. Most
' properties read or write class or module fields prefixed m or g, so values set here are seen by
' every other member that reads those fields. The getters for name, version, server and DBMS kind
' ask moParent.RemoteDB when the parent is distributed and not server side. If that call throws,
' they switch the parent to local mode, reinitialize its environment and return the local field.
' On connect, DBConnect uses SetDatabaseClient to build a DatabaseClient from a connection string
' or from the DSN entry in macConstants(meConnectionID), fills msDBName, _dbms and msDBServer, and
' then calls OpenConnection.
Option Strict Off
Option Explicit On

Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports GalraNo.Core
Imports GalraNo.Core.Logging
Imports GalraNo.Data
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Shared.CopyFile

Partial Public Class OdbcDatabase
    Implements IDatabase

    '// before Connecting.  If DBSysError = TRUE then DBLastSQL will equal
    '// this 'most recently executed DBMS statement'.

    '// DB last modified timestamp variables

    '//Asynchronous ado variables

    '***** Application-level variables *****

    '***** Constants *****
    '// These values are technically database dependent,
    '// but they aren't maintained on a DB-specific basis

    ' Mostly set to False.  Use TRUE when you want to manually handle UPDATE, INSERT, and DELETE statements 
    '     as part of a large larger transaction.  Then, just commit of rollback your changes yourself

    Public Property LogSQLtoFile As Boolean Implements IDatabase.LogSQLtoFile
        Get
            Return gbLogSQLtoFile
        End Get
        Set
            ' The flag is stored before logging starts. Setting False only clears the flag and
            ' does not stop logging that an earlier True started.
            gbLogSQLtoFile = value
            If value Then
                ' The log file allsql.log is placed in the process's current working directory,
                ' not the application folder.
                Dim oWriter As Logging.XLogWriter = New Logging.XLogWriter("PM", System.Environment.CurrentDirectory + "\allsql.log", True)
                Dim oAppInstance = New InstanceMgr("GalraNo " & My.Application.Info.Version.Major & ", " & My.Application.Info.Version.Minor & ", " & My.Application.Info.Version.MajorRevision & ", " & My.Application.Info.Version.MinorRevision, oWriter)

                ' Registers this instance as InstanceMgr.ProcessInstance, which SetDatabaseClient
                ' and DBConnect later pass to DatabaseClient.
                InstanceMgr.InitializeProcessInstance(oAppInstance)
                Logging.LevelSettings.Instance.LogWarning = True
                Logging.LevelSettings.Instance.LogError = True
                Logging.LevelSettings.Instance.LogCritial = True
                Logging.Logger.ArchiveDaysToKeep = 30
                ' Logging starts only after the warning, error and critical levels and the 30-day
                ' archive setting are in place.
                Logging.Logger.StartLogging(oWriter)
            End If
        End Set
    End Property

    Public ReadOnly Property LastExecManyErrorIndex As Short Implements IDatabase.LastExecManyErrorIndex
        Get
            Return miLastExecManyErrorIndex
        End Get
    End Property

    Public ReadOnly Property DBName As String Implements IDatabase.DBName
        Get
            If moParent.IsDistributed AndAlso (Not moParent.IsServerSide) Then
                Try
                    Return moParent.RemoteDB.DBName
                Catch ex As Exception
                    ' Setting IsDistributed to False means later reads of this and the sibling
                    ' getters skip the remote branch. After DBInitEnvironment runs, control falls
                    ' through to the local field.
                    moParent.IsDistributed = False
                    moParent.DBInitEnvironment(Nothing, False)
                End Try
            End If

            ' msDBName is filled by DBConnect from the client's NGDatabase.
            Return msDBName
        End Get
    End Property

    Public ReadOnly Property DBMSVersion As String Implements IDatabase.DBMSVersion
        Get
            If moParent.IsDistributed AndAlso (Not moParent.IsServerSide) Then
                Try
                    Return moParent.RemoteDB.DBMSVersion
                Catch ex As Exception
                    ' The exception goes to CheckRemotingException first, and only then does the
                    ' getter fall back to local mode.
                    CheckRemotingException(ex)
                    moParent.IsDistributed = False
                    moParent.DBInitEnvironment(Nothing, False)
                End Try
            End If

            Return msDBMSVersion
        End Get
    End Property
    Public ReadOnly Property DBMSName As String Implements IDatabase.DBMSName
        Get
            If moParent.IsDistributed AndAlso (Not moParent.IsServerSide) Then
                Try
                    Return moParent.RemoteDB.DBMSName
                Catch ex As Exception
                    CheckRemotingException(ex)
                    moParent.IsDistributed = False
                    moParent.DBInitEnvironment(Nothing, False)
                End Try
            End If

            Return msDBMSName
        End Get
    End Property

    Public ReadOnly Property DatabaseKind As DBMSList Implements IDatabase.DBMS
        Get
            If moParent.IsDistributed AndAlso (Not moParent.IsServerSide) Then
                Try
                    Return moParent.RemoteDB.DatabaseKind
                Catch ex As Exception
                    CheckRemotingException(ex)
                    moParent.IsDistributed = False
                    moParent.DBInitEnvironment(Nothing, False)
                End Try
            End If

            ' _dbms is set to ngSqlServer by DBConnect, whatever the DSN points to.
            Return _dbms
        End Get
    End Property

    Public Property ApptNbrLastModified As String Implements IDatabase.ApptNbrLastModified
        Get
            Return msApptNbrLastModified
        End Get
        Set(psApptNbrLastModified As String)
            msApptNbrLastModified = psApptNbrLastModified
        End Set
    End Property

    Public Property BatchNbrLastModified As String Implements IDatabase.BatchNbrLastModified
        Get
            Return msBatchNbrLastModified
        End Get
        Set(psBatchNbrLastModified As String)
            msBatchNbrLastModified = psBatchNbrLastModified
        End Set
    End Property

    Public Property DocumentNbrLastModified As String Implements IDatabase.DocumentNbrLastModified
        Get
            Return msDocumentNbrLastModified
        End Get
        Set(psDocumentNbrLastModified As String)
            msDocumentNbrLastModified = psDocumentNbrLastModified
        End Set
    End Property

    Public ReadOnly Property DBServer() As String Implements IDatabase.DBServer
        Get
            If moParent.IsDistributed AndAlso (Not moParent.IsServerSide) Then
                Try
                    Return moParent.RemoteDB.DBServer
                Catch ex As Exception
                    CheckRemotingException(ex)
                    moParent.IsDistributed = False
                    moParent.DBInitEnvironment(Nothing, False)
                End Try
            End If

            ' msDBServer holds the listener or server name that DBConnect found.
            Return msDBServer
        End Get
    End Property

    Public ReadOnly Property DBProcessing As Boolean Implements IDatabase.DBProcessing
        Get
            Return gbDBProcessing
        End Get
    End Property
    Public ReadOnly Property DBSubsetMode As Boolean Implements IDatabase.DBSubsetMode
        Get
            ' Assigning to the property name returns the value, the same as a Return statement.
            DBSubsetMode = gbDBSubsetMode
        End Get
    End Property


    Public ReadOnly Property TimeStampUser As Boolean Implements IDatabase.TimeStampUser
        Get
            ' Computed again on every read from gsTSUser through TimeStampUserFlag, so it follows
            ' later changes to gsTSUser.
            Return TimeStampUserFlag(gsTSUser)
        End Get
    End Property


    Public Property LogoutBypassFlag As Boolean Implements IDatabase.LogoutBypassFlag
        Get
            ' Comparing with zero gives True for a Boolean True (converted to -1) and for any
            ' nonzero number, under Option Strict Off.
            Return gbLogoutBypassFlag <> 0
        End Get
        Set
            gbLogoutBypassFlag = value
        End Set
    End Property

    Public Property EnableAutoCommit As Boolean Implements IDatabase.EnableAutoCommit
        Get
            Return mbEnableAutoCommit
        End Get
        Set
            mbEnableAutoCommit = value
        End Set
    End Property

    Public Property ShowDBMousePointer As Boolean Implements IDatabase.ShowDBMousePointer
        Get
            Return gbShowDBMousePointer
        End Get
        Set
            gbShowDBMousePointer = value
        End Set
    End Property

    Public WriteOnly Property PreActionSelectedCount() As Short Implements IDatabase.PreActionSelectedCount
        Set(piCount As Short)
            miPreActionSelectedCount = piCount
        End Set
    End Property


    Public ReadOnly Property LastSQL() As String Implements IDatabase.LastSQL
        Get
            ' The stored text goes through DBGetNativeSQL on every read, so callers get the
            ' driver's native form of the last statement rather than the raw text.
            Return DBGetNativeSQL(msSaveLastSQL)
        End Get
    End Property

    Public ReadOnly Property LastSQLError() As String Implements IDatabase.LastSQLError
        Get
            Return msError
        End Get
    End Property

    Public Property MMMisc() As MITAREXMisc Implements IDatabase.MMMisc
        Get
            MMMisc = mcMisc
        End Get
        Set
            mcMisc = value
        End Set
    End Property


    Public WriteOnly Property MMApp() As Object Implements IDatabase.MMApp
        Set(obj As Object)
            mcApp = obj
        End Set
    End Property

    Public Property mmTSEnableFlag() As Boolean Implements IDatabase.mmTSEnableFlag
        Get
            mmTSEnableFlag = gbTSEnableFlag
        End Get
        Set
            gbTSEnableFlag = value
        End Set
    End Property

    Public ReadOnly Property mmComboDeselectText() As String Implements IDatabase.mmComboDeselectText
        Get
            Return ngComboDeselectItem
        End Get
    End Property

    Public ReadOnly Property mmTempFilePrefix() As String Implements IDatabase.mmTempFilePrefix
        Get
            Return ngNonCacheTempFilePrefix
        End Get
    End Property

    Public ReadOnly Property mmDBMaxControls() As Short Implements IDatabase.mmDBMaxControls
        Get
            Return 450
        End Get
    End Property

    '// This constant is used to identify the limiting number of records
    '// deleted all at once.  This is used only in DBDeleteListbox and
    '// DBUpdateListbox.
    Private ReadOnly Property mmSpecialInsertListbox() As Short
        Get
            Return SPECIAL_INSERT_LISTBOX
        End Get
    End Property

    Public ReadOnly Property mmTimestampInit() As String Implements IDatabase.mmTimestampInit
        Get
            Return TIMESTAMP_INIT
        End Get
    End Property

    Public ReadOnly Property mmTimestampNone() As String Implements IDatabase.mmTimestampNone
        Get
            Return TIMESTAMP_NONE
        End Get
    End Property

    Public ReadOnly Property mmUseSQL() As Short Implements IDatabase.mmUseSQL
        Get
            Return 2
        End Get
    End Property

    Public ReadOnly Property ngErrorSP() As Short Implements IDatabase.ngErrorSP
        Get
            Return ngSPError
        End Get
    End Property

    Public ReadOnly Property ngSQLStillExecuting() As Short Implements IDatabase.ngSQLStillExecuting
        Get
            Return 2
        End Get
    End Property

    Public ReadOnly Property mmErrorDupeKey() As Short Implements IDatabase.mmErrorDupeKey
        Get
            Return ERROR_DUPKEY
        End Get     '// business logic error code, not database specific
    End Property

    Public ReadOnly Property mmErrorTimestamp() As Short Implements IDatabase.mmErrorTimestamp
        Get
            Return ERROR_TIMESTAMP
        End Get
    End Property


    Public ReadOnly Property mmErrorDeadlock() As Short Implements IDatabase.mmErrorDeadlock
        Get
            Return ERROR_DEADLOCK
        End Get     '// database specific
    End Property

    Public ReadOnly Property mmDBSysSkipMaxLen() As Short Implements IDatabase.mmDBSysSkipMaxLen
        Get
            Return DBSYS_SKIP_MAX_LEN
        End Get
    End Property


    '+++ VB/Rig Skip +++
    Public ReadOnly Property mmSQLFunctionNow() As String Implements IDatabase.mmSQLFunctionNow
        Get
            ' This is the SQL Server function name. For Oracle, DBCheckSQL rewrites GETDATE() into
            ' sysdate.
            Return "getdate()"
        End Get
    End Property

    Public Property ReportServer As Boolean Implements IDatabase.ReportServer
        Get
            Return mbReportServer
        End Get
        Set(sSwitch As Boolean)
            mbReportServer = sSwitch
        End Set
    End Property

    Public Property ReportServerSite As Boolean Implements IDatabase.ReportServerSite
        Get
            Return mbReportServerSite
        End Get
        Set(sSwitch As Boolean)
            mbReportServerSite = sSwitch
        End Set
    End Property


    Public Property SourceApp() As SourceApplication Implements IDatabase.SourceApp
        Get
            Return geSourceApp
        End Get
        Set(ByVal Value As SourceApplication)
            geSourceApp = Value
        End Set
    End Property

    Public Property Async() As Boolean Implements IDatabase.Async
        Get
            Return mbAsync
        End Get
        Set(ByVal sSwitch As Boolean)
            mbAsync = sSwitch
        End Set
    End Property

    Public WriteOnly Property AppBuild As String Implements IDatabase.AppBuild
        Set(value As String)
            msAppBuild = value
        End Set
    End Property

    Public WriteOnly Property AppName As String Implements IDatabase.AppName
        Set(value As String)
            msAppName = value
        End Set
    End Property

    Public Property Henv As Integer Implements IDatabase.Henv
        Get
            ' Both handles are stored per connection in macConstants, indexed by meConnectionID.
            ' DBConnect sets both to 1 at its start.
            Return macConstants(meConnectionID).Henv
        End Get
        Set
            macConstants(meConnectionID).Henv = value
        End Set
    End Property

    Public Property ConnectionHandle As Integer Implements IDatabase.Hdbc
        Get
            Return macConstants(meConnectionID).Hdbc
        End Get
        Set
            macConstants(meConnectionID).Hdbc = value
        End Set
    End Property

    Private Function DumpTransactionLog() As String
        ' The first two characters of the version are read as a number. For example, "07.00" gives
        ' 7 and an empty statement, while "06.50" gives 6 and the dump statement. A version that
        ' is too short or not numeric makes CShort throw.
        If CShort(Left(msDBMSVersion, 2)) > 6 Then
            DumpTransactionLog = String.Empty
        Else
            DumpTransactionLog = "dump transaction tempdb with no_log"
        End If


    End Function

    ''' <summary>
    ''' For Oracle, each pass of the loop changes at most one pattern, and passes repeat until none
    ''' matches. INSERT gets INTO added, the column types in a global temporary table are mapped to
    ''' Oracle types, and GETDATE() becomes sysdate. Other DBMS kinds get the input back unchanged.
    ''' </summary>
    Public Function DBCheckSQL(sSQL As String) As String Implements IDatabase.DBCheckSQL
        ' Check and change Sybase SQL to Oracle equivalent
        Dim sl, iStart As Short
        Dim lblString As String = String.Empty
        Dim lblUpper As String = String.Empty

        ' Any runtime error skips to the next statement instead of leaving the method, so a failed
        ' step leaves lblString as it was at that point.
        On Error Resume Next

        ' Unless logout bypass is on, each SQL check resets glLogoutTimer to the seconds since
        ' midnight.
        If Not gbLogoutBypassFlag Then
            glLogoutTimer = CInt(Timer)
        End If

        Select Case DatabaseKind
            Case DBMSList.ngOracle

                'Check SQL for INSERT and CREATE TABLE statements

                lblString = sSQL
                ' sl starts at -1 and is set to 0 only in the final Else, so the loop keeps going
                ' as long as any branch acts on a pass.
                sl = -1
                ' Declared Short, so False and True are stored as 0 and -1.
                Dim lblFound As Short = False
                Dim lblTableDone As Boolean = False

                Do
                    lblUpper = UCase(lblString)

                    '  Look for 'INSERT INTO' and remove 'INTO' if necessary

                    If InStr(1, lblUpper, "INSERT ", vbBinaryCompare) > 0 And lblFound = False And InStr(1, lblUpper, "INSERT_", vbBinaryCompare) = 0 And InStr(1, lblUpper, "_INSERT", vbBinaryCompare) = 0 Then
                        If InStr(1, lblUpper, "INSERT INTO ", vbBinaryCompare) = 0 Then
                            iStart = InStr(1, lblUpper, "INSERT ", vbBinaryCompare)
                            ' Example: for "INSERT tbl VALUES(1)" (20 characters), iStart is 1.
                            ' Right keeps 20-1-6=13 characters, "tbl VALUES(1)", which gives
                            ' "INSERT INTO tbl VALUES(1)". The next pass then sets lblFound.
                            lblString = Left(lblString, iStart - 1) + "INSERT INTO " + Right(lblString, Len(lblString) - iStart - 6)
                        Else
                            lblFound = True
                        End If

                    ElseIf InStr(1, lblUpper, "CREATE GLOBAL TEMPORARY TABLE ", vbBinaryCompare) > 0 And Not lblTableDone Then

                        'If 'UNIQUEIDENTIFIER' not at end of line then change to CHAR(36)

                        If InStr(1, lblUpper, " UNIQUEIDENTIFIER ", vbBinaryCompare) > 0 Then
                            iStart = InStr(1, lblUpper, " UNIQUEIDENTIFIER ", vbBinaryCompare)
                            ' Each pass replaces only the first match of one pattern, in the order
                            ' listed. Right keeps Len - iStart - (pattern length - 1) characters;
                            ' the 18-character " UNIQUEIDENTIFIER " gives -17.
                            lblString = Left(lblString, iStart - 1) + " CHAR(36) " + Right(lblString, Len(lblString) - iStart - 17)

                            'If 'UNIQUEIDENTIFIER' at end of line and comma follows then change to CHAR(36)

                        ElseIf InStr(1, lblUpper, " UNIQUEIDENTIFIER,", vbBinaryCompare) > 0 Then
                            iStart = InStr(1, lblUpper, " UNIQUEIDENTIFIER,", vbBinaryCompare)
                            ' The comma is written back with a space after it, so the separator
                            ' between columns survives.
                            lblString = Left(lblString, iStart - 1) + " CHAR(36), " + Right(lblString, Len(lblString) - iStart - 17)

                            'If 'UNIQUEIDENTIFIER' at end of line and closing parenthesis follows then change to CHAR(36)

                        ElseIf InStr(1, lblUpper, " UNIQUEIDENTIFIER)", vbBinaryCompare) > 0 Then
                            iStart = InStr(1, lblUpper, " UNIQUEIDENTIFIER)", vbBinaryCompare)
                            ' The closing parenthesis of the column list is put back after
                            ' CHAR(36).
                            lblString = Left(lblString, iStart - 1) + " CHAR(36)) " + Right(lblString, Len(lblString) - iStart - 17)

                            'If 'DATETIME' not at end of line then change to TIMESTAMP(3)

                        ElseIf InStr(1, lblUpper, " DATETIME ", vbBinaryCompare) > 0 Then
                            iStart = InStr(1, lblUpper, " DATETIME ", vbBinaryCompare)
                            ' " DATETIME " is 10 characters, hence -9. The result " TIMESTAMP(3) "
                            ' is not matched later by the " TIMESTAMP " branches, because "("
                            ' follows the word.
                            lblString = Left(lblString, iStart - 1) + " TIMESTAMP(3) " + Right(lblString, Len(lblString) - iStart - 9)

                            'If 'DATETIME' at end of line and comma follows then change to TIMESTAMP(3)

                        ElseIf InStr(1, lblUpper, " DATETIME,", vbBinaryCompare) > 0 Then
                            iStart = InStr(1, lblUpper, " DATETIME,", vbBinaryCompare)
                            lblString = Left(lblString, iStart - 1) + " TIMESTAMP(3), " + Right(lblString, Len(lblString) - iStart - 9)

                            'If 'TEXT' not at end of line then change to CLOB

                        ElseIf InStr(1, lblUpper, " TEXT ", vbBinaryCompare) > 0 Then
                            iStart = InStr(1, lblUpper, " TEXT ", vbBinaryCompare)
                            lblString = Left(lblString, iStart - 1) + " CLOB " + Right(lblString, Len(lblString) - iStart - 5)

                            'If 'TEXT' at end of line and comma follows then change to CLOB

                        ElseIf InStr(1, lblUpper, " TEXT,", vbBinaryCompare) > 0 Then
                            iStart = InStr(1, lblUpper, " TEXT,", vbBinaryCompare)
                            lblString = Left(lblString, iStart - 1) + " CLOB, " + Right(lblString, Len(lblString) - iStart - 5)

                            'If 'VARCHAR' not at end of line then change to VARCHAR2

                        ElseIf InStr(1, lblUpper, " VARCHAR ", vbBinaryCompare) > 0 Then
                            iStart = InStr(1, lblUpper, " VARCHAR ", vbBinaryCompare)
                            ' " VARCHAR2 " does not match " VARCHAR " again, because "2" follows
                            ' the word, so the loop cannot rewrite it twice.
                            lblString = Left(lblString, iStart - 1) + " VARCHAR2 " + Right(lblString, Len(lblString) - iStart - 8)

                            'If 'VARCHAR' at end of line and comma follows then change to VARCHAR2

                        ElseIf InStr(1, lblUpper, " VARCHAR,", vbBinaryCompare) > 0 Then
                            iStart = InStr(1, lblUpper, " VARCHAR,", vbBinaryCompare)
                            lblString = Left(lblString, iStart - 1) + " VARCHAR2, " + Right(lblString, Len(lblString) - iStart - 8)

                            'If 'IMAGE' not at end of line then change to BLOB

                        ElseIf InStr(1, lblUpper, " IMAGE ", vbBinaryCompare) > 0 Then
                            iStart = InStr(1, lblUpper, " IMAGE ", vbBinaryCompare)
                            lblString = Left(lblString, iStart - 1) + " BLOB " + Right(lblString, Len(lblString) - iStart - 6)

                            'If 'IMAGE' at end of line and comma follows then change to BLOB

                        ElseIf InStr(1, lblUpper, " IMAGE,", vbBinaryCompare) > 0 Then
                            iStart = InStr(1, lblUpper, " IMAGE,", vbBinaryCompare)
                            lblString = Left(lblString, iStart - 1) + " BLOB, " + Right(lblString, Len(lblString) - iStart - 6)

                            'If 'TIMESTAMP' not at end of line then change to TIMESTAMP(9)

                        ElseIf InStr(1, lblUpper, " TIMESTAMP ", vbBinaryCompare) > 0 Then
                            iStart = InStr(1, lblUpper, " TIMESTAMP ", vbBinaryCompare)
                            ' " TIMESTAMP " is 11 characters, hence -10. TIMESTAMP(3) columns made
                            ' from DATETIME are left alone.
                            lblString = Left(lblString, iStart - 1) + " TIMESTAMP(9) " + Right(lblString, Len(lblString) - iStart - 10)

                            'If 'TIMESTAMP' at end of line and comma follows then change to TIMESTAMP(9)

                        ElseIf InStr(1, lblUpper, " TIMESTAMP,", vbBinaryCompare) > 0 Then
                            iStart = InStr(1, lblUpper, " TIMESTAMP,", vbBinaryCompare)
                            lblString = Left(lblString, iStart - 1) + " TIMESTAMP(9), " + Right(lblString, Len(lblString) - iStart - 10)

                            'If 'MONEY' not at end of line then change to NUMBER(19,2)

                        ElseIf InStr(1, lblUpper, " MONEY ", vbBinaryCompare) > 0 Then
                            iStart = InStr(1, lblUpper, " MONEY ", vbBinaryCompare)
                            lblString = Left(lblString, iStart - 1) + " NUMBER(19,2) " + Right(lblString, Len(lblString) - iStart - 6)

                            'If 'MONEY' at end of line and comma follows then change to NUMBER(19,2)

                        ElseIf InStr(1, lblUpper, " MONEY,", vbBinaryCompare) > 0 Then
                            iStart = InStr(1, lblUpper, " MONEY,", vbBinaryCompare)
                            lblString = Left(lblString, iStart - 1) + " NUMBER(19,2), " + Right(lblString, Len(lblString) - iStart - 6)

                        Else
                            ' Once no type pattern remains, this branch is closed off so that
                            ' later passes can handle GETDATE().
                            lblTableDone = True
                        End If

                        'Look for Sybase 'GETDATE' and remove parentheses

                    ElseIf InStr(1, lblUpper, "GETDATE()", vbBinaryCompare) > 0 Then
                        iStart = InStr(1, lblUpper, "GETDATE()", vbBinaryCompare)
                        ' The match is made on the uppercased text, so only a statement that is
                        ' exactly SELECT GETDATE() in any case gets "from dual". For example,
                        ' iStart is 8 and Left keeps "SELECT ", which gives "SELECT sysdate from
                        ' dual".
                        If lblUpper = "SELECT GETDATE()" Then
                            lblString = Left(lblString, iStart - 1) + "sysdate from dual"
                        Else
                            ' Right skips the 9 characters of "GETDATE()". Further occurrences are
                            ' handled on later passes.
                            lblString = Left(lblString, iStart - 1) + "sysdate" + Right(lblString, Len(lblString) - iStart - 8)
                        End If
                    Else
                        ' No branch applied on this pass, so the text is final.
                        sl = 0
                    End If

                Loop Until sl = 0

                DBCheckSQL = lblString

            Case Else
                ' Non-Oracle kinds get the input text back unchanged.
                DBCheckSQL = sSQL

        End Select
    End Function

    Public Function GetConnectionData(ByRef sDSN As String, ByRef sUserID As String, ByRef sPassword As String) As Short Implements IDatabase.GetConnectionData
        Dim sConnections As String = String.Empty
        Dim sBuf As New VB6Helper.FixedLengthString(255)


        On Error GoTo ErrHandler
        ' The call is given 144 as the size even though the buffer holds 255 characters. A result
        ' of 0 means the directory could not be read.
        If GetWindowsDirectory(sBuf.Value, 144) = 0 Then
            mcMisc.ShowMessageBox("Unable to determine the windows directory.", MsgBoxStyle.Exclamation, "")
        Else
            ' The path is the trimmed Windows directory, a backslash, and the ini file name from
            ' mcMisc.
            sConnections = mcMisc.QPTrim(sBuf.Value) & "\" & mcMisc.IniFileName
        End If

        ' Reached even when the directory lookup failed, in which case the path passed here is
        ' empty. The DSN, user and password are returned through the ByRef arguments.
        GetDataSourceInfo(sConnections, "Source1", sDSN, sUserID, sPassword)

        Exit Function

ErrHandler:
        ' Any error from the steps above is handed to RaiseError with the current Err object.
        RaiseError(Err())

    End Function

    ''' <summary>
    ''' Chooses the constructor by priority: an explicit connection string first, then DSN with user
    ''' and password when all three are non-empty, then DSN alone. Any exception from construction
    ''' returns Nothing, which DBConnect treats as failure.
    ''' </summary>
    Private Function SetDatabaseClient(Optional sConnectionString As String = Nothing) As DatabaseClient
        Dim dbClient As DatabaseClient
        Try
            ' In VB a Nothing string compares equal to an empty one, so an empty connection string
            ' also falls through to the DSN cases.
            If sConnectionString <> Nothing Then
                dbClient = New DatabaseClient(InstanceMgr.ProcessInstance, DatabaseDriver.None, sConnectionString)
            ElseIf macConstants(meConnectionID).DSN <> String.Empty And
                   macConstants(meConnectionID).DBUser <> String.Empty And
                   macConstants(meConnectionID).DBPassword <> String.Empty Then
                dbClient = New DatabaseClient(InstanceMgr.ProcessInstance, macConstants(meConnectionID).DSN, macConstants(meConnectionID).DBUser, macConstants(meConnectionID).DBPassword)
            Else
                dbClient = New DatabaseClient(InstanceMgr.ProcessInstance, macConstants(meConnectionID).DSN)
            End If
        Catch ex As Exception
            Return Nothing
        End Try

        Return dbClient
    End Function

    ''' <summary>
    ''' Does the work only when the parent is not distributed, and returns -1 in distributed mode
    ''' without connecting. If no client can be built, Exit Function returns the implicit value 0.
    ''' An empty server name throws after showing a message box.
    ''' </summary>
    Private Function DBConnect(ByVal hWnd As Object, ByVal sODBCSectionName As String, ByVal bFirstPass As Boolean, Optional sConnectionString As String = Nothing) As Short
        Dim iResult As Short = -1
        Dim oDatabase As DatabaseClient = Nothing
        Dim sServer As String = String.Empty
        Dim sSQL As String = String.Empty
        Dim oValue As SmartValue = Nothing

        'Setting values here to remove the warning
        'warning BC42105: Function 'DBConnect' doesn't return a value on all code paths. Are you missing a 'Return' statement?
        'Before you modify anything please check if it is not forgotten to initialize
        macConstants(meConnectionID).Henv = 1
        ' Both handles are set before the distributed check, so they hold 1 in either mode.
        macConstants(meConnectionID).Hdbc = 1


        If Not moParent.IsDistributed Then
            ' A process instance is created only if none exists, for example if LogSQLtoFile was
            ' not set to True earlier.
            If InstanceMgr.ProcessInstance Is Nothing Then
                Dim oWriter = New Logging.XLogWriter("PM", System.Environment.CurrentDirectory + "\allsql.log")
                Dim oAppInstance = New InstanceMgr("GalraNo " & My.Application.Info.Version.Major & ", " & My.Application.Info.Version.Minor & ", " & My.Application.Info.Version.MajorRevision & ", " & My.Application.Info.Version.MinorRevision, oWriter)

                InstanceMgr.InitializeProcessInstance(oAppInstance)
            End If

            oDatabase = SetDatabaseClient(sConnectionString)
            If oDatabase Is Nothing Then
                Exit Function
            End If

            ' The connection and the client are stored in the macConstants slot for
            ' meConnectionID, where Henv and Hdbc are also kept.
            macConstants(meConnectionID).DbConnection = oDatabase.DBConnection
            macConstants(meConnectionID).DbCLient = oDatabase

            msDBName = oDatabase.NGDatabase
            _dbms = DBMSList.ngSqlServer

            ' If a log writer exists, logging is stopped for the server-name query below and then
            ' restarted with the same writer.
            Dim logger As Object = InstanceMgr.ProcessInstance.LogWriter
            If logger IsNot Nothing Then
                Logging.Logger.StopLogging()
            End If

            ' In report-server mode the availability-group lookup is skipped and only @@SERVERNAME
            ' is used.
            If Not ReportServer Then
                Try
                    ' When Always On availability groups are enabled, this returns the listener
                    ' DNS name for this database; otherwise it returns @@SERVERNAME. Single quotes
                    ' in the database name are doubled to keep the literal valid. Any error is
                    ' swallowed, and the fallback below takes over.
                    sSQL = "IF SERVERPROPERTY ('IsHadrEnabled') = 1 " &
                           "BEGIN " &
                           "SELECT agl.dns_name from sys.availability_group_listeners agl " &
                           "inner join sys.availability_databases_cluster adc " &
                           "on adc.group_id = agl.group_id where adc.database_name = '" & Replace(oDatabase.NGDatabase, "'", "''") & "' " &
                           "END ELSE BEGIN " &
                           "SELECT @@SERVERNAME " &
                           "END"
                    oValue = oDatabase.ExecuteSmartValue(sSQL)
                    If oValue IsNot Nothing AndAlso Not oValue.IsDBNull Then
                        sServer = oValue.GetString()
                    End If
                Catch ex As Exception
                End Try
            End If

            If logger IsNot Nothing Then
                Logging.Logger.StartLogging(logger)
            End If


            ' Also used when the listener query returned no row or DBNull.
            If String.IsNullOrEmpty(sServer) Then
                sSQL = "SELECT @@SERVERNAME"
                oValue = oDatabase.ExecuteSmartValue(sSQL)
                If oValue IsNot Nothing AndAlso Not oValue.IsDBNull Then
                    sServer = oValue.GetString()
                End If
            End If

            If String.IsNullOrEmpty(sServer) Then
                ' iResult is set here, but the Throw below means the method never returns it.
                iResult = 0
                MsgBox("Error: SERVERNAME returned a null value. Please contact your system administrator.  Possible cause: server renaming.", MsgBoxStyle.Critical, "Database Configuration Error")
                Throw New Exception("SERVERNAME returned a null value. Please contact your system administrator.  Possible cause: server renaming.")
            End If

            ' This value is what the DBServer property returns in local mode.
            msDBServer = sServer

            ' Cleared before OpenConnection, so no command or reader left over from a previous
            ' connection remains.
            mDbCommand = Nothing
            mDbReader = Nothing

            OpenConnection()
        End If

        ' Returns -1 on success, since iResult is changed only on the path that throws.
        Return iResult
    End Function

End Class
