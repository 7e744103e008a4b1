Imports System.Data.SqlClient
Imports GalraNo.Epm.Components.VB6.VB6Helper
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Collections
Imports GalraNo.Shared.Compression
Imports GalraNo.Shared.CopyFile
Imports GalraNo.Epm.Components.VB6
Imports GalraNo.Data
Imports GalraNo.Shared.Crypto
Imports System.IO

Partial Public Class OdbcDatabaseApi
    Implements IDatabase

#Region "NGEPCDBODBCAPI Component Variables"

    'component variables
    Private mcMisc As MITAREXMisc
    Private mcApp As New MITAREXApp
    Private mcFloatingStatus As New MITAREXFloatingSts

    ''' <summary>
    ''' Two handle sets, slots 0 and 1. meConnectionID is cast with CInt to pick the slot whose Hdbc
    ''' and Hstmt are used by Attempt and EnableAutoCommit.
    ''' </summary>
    Private macConstants(1) As NGEPMCDBConstants

    ''' <summary>
    ''' Last SQL text kept for Attempt. Attempt passes it to DBGetNativeSQL for error reporting and
    ''' for the allsql.log entries.
    ''' </summary>
    Private msSaveLastSQL As String = String.Empty
    Private msBuff As String = String.Empty
    Private msTempDirPath As String = String.Empty

    Private msDBName As String = String.Empty
    Private _dbms As DBMSList
    Private msDBMSName As String = String.Empty
    Private msDBMSVersion As String = String.Empty

    Private msDBServer As String = String.Empty
    Private mlSessionID As Integer

    Private msAppName As String = String.Empty
    Private msError As String = String.Empty

    Private miLastExecManyErrorIndex As Short

    Private msApptNbrLastModified As String = String.Empty
    Private msDocumentNbrLastModified As String = String.Empty
    Private msBatchNbrLastModified As String = String.Empty

    Private msDBLastDateTime As String = String.Empty
    Private msNowLastDateTime As String = String.Empty

    Private msSaveTSCT As String = String.Empty
    Private msSaveTSML As String = String.Empty

    Private mlCTTimer As Integer
    Private mlMLTimer As Integer

    Private pMousePointer As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
    Private pSaveMouseIcon As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)

    Private mbReportServer As Boolean
    Private mbReportServerSite As Boolean

    Private mbAsync As Boolean
    Private mbCheckAsync As Boolean

    Private msAppBuild As String = String.Empty

    Private mobjLock As New Object

    Private Const mmAssignedKeys As Short = 100
    ''' <summary>
    ''' Declared with upper bound mmAssignedKeys, so it holds 101 slots, indexes 0 through 100.
    ''' </summary>
    Private masAssignedKeys(mmAssignedKeys) As String
    Private miLastKeyPosition As Short

    Private Const ngUserKey As String = "<user-key>"
    Private Const ngPassKey As String = "<pass-key>"

    'a collection object for storing data table column names (this is not trappable error callback safe)
    Private mcolDBColumns As ValueKeyCollection = New ValueKeyCollection

    'an array used to set the record max array index
    Private matTableMaxLengths() As TableMaxLengthsType

    Private Const MAX_TABLES As Short = 35

    Private Const COMBO_COL_DELIM As Short = 9

    Private Const DEVL_SHOW_SQL As Boolean = False
    Private Const DEVL_SHOW_ERROR As Boolean = False

    Private gbTSEnableFlag As Boolean

    Private Const ngComboDeselectItem As String = "<none>"

    Private Const ngNonCacheTempFilePrefix As String = "~TempNG"
    Private Const ngCacheTempFilePrefix As String = "~NG"
    Private Const ngImageCacheExt As String = "SAV"

    Private Const ngStoredProcedureNullParm As String = "NULL"
    Private Const ngStoredProcedureIgnoreParm As String = "~"

    Private gsErrorLogfile As String = String.Empty

    ''' <summary>
    ''' Fixed-length buffer sized by giBufflen. A constant can be used before its declaration line,
    ''' so 256 applies here.
    ''' </summary>
    Private gsBuff As New FixedLengthString(giBufflen)

    Const giBufflen As Short = 256

    Private gsTSUser As String = String.Empty
    Private gsComputerName As String = String.Empty
    Private gsUserName As String = String.Empty

    Private giLogoutMinutes As Short
    Private glLogoutTimer As Integer
    Private gbLogoutBypassFlag As Short
    Private gbShowDBMousePointer As Boolean
    Private gbLogSQLtoFile As Boolean
    Private gbDBProcessing As Boolean

    'this allows the database connection to be set on autocommit or not
    Private mbEnableAutoCommit As Boolean

    'this keeps track of the number of selected actions so that the display control can be kept in sync
    Private miPreActionSelectedCount As Short


    'this holds params that were in a procedure when they were cached
    Private mcolCachedProcedureParms As ValueKeyCollection = New ValueKeyCollection
    'this holds the master index for the procedure keys
    Private mcolProcedureIndex As ValueKeyCollection = New ValueKeyCollection
    'this saves a stored procedures list of parms
    Private gatBindParms() As BindParmType

    ''' <summary>
    ''' Sentinel value 10000, far above any normal list index.
    ''' </summary>
    Private Const SPECIAL_INSERT_LISTBOX As Short = 10000

    'this declare definitions for the master lists def file
    Private masCodeTables(,) As String
    'this holds the code table index
    Private matCTIndex() As MasterIndexType

    'this declares the master lists info array
    Private masMasterLists(,) As String

    'this holds the indexing array
    Private matMLIndex() As MasterIndexType

    'this ENUM contains the id codes for the connection 
    Private meConnectionID As ConnectionType

    'this contains the image storage type 
    Private meImageStorage As ImageStorageType

    'this contains the images dsn 
    Private msImageStorageDSN As String

    'this contains the image dsn's UNC Path
    Private msUNCPath As String

    'this contains the altdsn failed indicator 
    Private mbAltDSNFailed As Boolean

    Private Const TIMESTAMP_INIT As String = "INIT"

    Private Const TIMESTAMP_NONE As String = "NONE"

    ''' <summary>
    ''' Result code that Attempt returns unchanged. Attempt also skips SQL logging for it.
    ''' </summary>
    Private Const USE_SQL As Short = 2

    Private Const ngSPError As Short = 30000
    Private Const ERROR_DUPKEY As Short = 9
    Private Const ERROR_TIMESTAMP As Short = -1500
    Private Const ERROR_DEADLOCK As Short = 1205
    Private Const DBSYS_SKIP_MAX_LEN As Short = 10

    Private Const ngAccess As Short = 99
    Private moParent As Database = Nothing

    Private mpSaveCursor As System.Windows.Forms.Cursor

#End Region

#Region "Initialize Component "

    ''' <summary>
    ''' Sets up the primary connection, with autocommit off and no failed alternate DSN. Both handle
    ''' slots are created up front, so macConstants(CInt(meConnectionID)) can be read without a null
    ''' check whichever connection is later chosen.
    ''' </summary>
    Public Sub New(oParent As Database)
        MyBase.New()

        moParent = oParent

        meConnectionID = ConnectionType.ngConnectionPrimary
        mbAltDSNFailed = False

        mbEnableAutoCommit = False

        'reset the sup msg box flag in the used by the DB code - by default turn on message boxes
        gbSuppressMessageBox = False

        macConstants(0) = New NGEPMCDBConstants
        macConstants(1) = New NGEPMCDBConstants
    End Sub

    ''' <summary>
    ''' On finalization, deletes temporary files that start with ngNonCacheTempFilePrefix in
    ''' msTempDirPath. Cache files use the shorter ngCacheTempFilePrefix, so the "~TempNG*.*"
    ''' pattern does not match them and they stay. Every exception is swallowed, because an error
    ''' thrown from a finalizer cannot be handled by any caller.
    ''' </summary>
    Protected Overloads Overrides Sub Finalize()
        Try
            Dim sList As String = String.Empty
            Dim sFile As String
            If (Not String.IsNullOrEmpty(msTempDirPath) AndAlso
                System.IO.Directory.Exists(msTempDirPath)) Then
                For Each sFile In System.IO.Directory.GetFiles(msTempDirPath, ngNonCacheTempFilePrefix & "*.*")
                    System.IO.File.Delete(sFile)
                Next
            End If
        Catch ex As System.Exception

            ' ... oh well, we tried.
        End Try
    End Sub

    ''' <summary>
    ''' This implementation exposes no DatabaseClient, so callers get Nothing and must handle it.
    ''' </summary>
    Public Function GetDatabaseClient() As DatabaseClient Implements IDatabase.GetDatabaseClient
        Return Nothing
    End Function

#End Region

#Region "Database Conversions"

    ''' <summary>
    ''' Returns the start of a CREATE TABLE statement for the current DBMS. sTableName is ByRef, so
    ''' the caller gets back the adjusted name from GetTempTableName (for example "#Work" or
    ''' "TTWork") to use in later statements. For Oracle, add CreateTempTableOnCommitPreserveRows
    ''' after the column list so the rows survive a commit.
    ''' </summary>
    Public Function CreateTempTableConversion(ByRef sTableName As String, sTableNamePrefix As String) As String Implements IDatabase.CreateTempTableConversion

        sTableName = GetTempTableName(sTableName, sTableNamePrefix)

        If DatabaseType = DBMSList.ngOracle Then
            CreateTempTableConversion = "CREATE GLOBAL TEMPORARY TABLE " & sTableName
        Else
            CreateTempTableConversion = "CREATE TABLE " & sTableName
        End If

    End Function

    ''' <summary>
    ''' Builds a temp table name for the DBMS. An empty name is replaced with a key from DBGetKey2
    ''' built on the prefix. SQL Server gets a leading "#", which makes a local temporary table
    ''' there, and Oracle gets a leading "TT". For example, "Work" becomes "#Work" or "TTWork". A
    ''' name that already has the prefix is not prefixed twice, and other DBMS types return the name
    ''' unchanged.
    ''' </summary>
    Public Function GetTempTableName(sTableName As String, sTableNamePrefix As String) As String Implements IDatabase.GetTempTableName
        If String.IsNullOrEmpty(sTableName) Then
            sTableName = DBGetKey2(sTableNamePrefix)
        End If

        If DatabaseType = DBMSList.ngSqlServer Then
            If Left(sTableName, 1) <> "#" Then
                sTableName = "#" & sTableName
            End If
        Else
            If DatabaseType = DBMSList.ngOracle Then
                If Left(sTableName, 2) <> "TT" Then
                    sTableName = "TT" & sTableName
                End If
            End If
        End If
        Return sTableName
    End Function

    ''' <summary>
    ''' Rewrites "UPDATE t SET a = x.b| c = x.d FROM x WHERE k=1" (with sDelimit "|") into the
    ''' Oracle form "UPDATE t SET  (a, c) = (SELECT x.b, x.d FROM x WHERE k=1) where exists (SELECT
    ''' * FROM x WHERE k=1)". On other DBMS types, only the delimiters between assignments are
    ''' replaced with commas.
    ''' </summary>
    Public Function OracleUpdateStatementConversion(ByVal sUpdateStatement As String, ByVal sDelimit As String) As String Implements IDatabase.OracleUpdateStatementConversion
        Dim sString As String
        Dim lSetLoc As Short
        Dim lFromLoc As Short
        Dim sColList As String
        Dim sValueList As String
        Dim sRemainString As String
        Dim lEqualSignLoc As Short
        Dim lComaLoc As Short

        sString = String.Empty
        sColList = String.Empty
        sValueList = String.Empty
        sRemainString = String.Empty

        If DatabaseType = DBMSList.ngOracle Then
            ' CR/LF pairs are removed first so that " SET " and " FROM " can be found even when
            ' the statement was built across several lines.
            If InStr(1, sUpdateStatement, ControlChars.CrLf) <> 0 Then
                sUpdateStatement = Replace(sUpdateStatement, ControlChars.CrLf, String.Empty)
            End If
            'get the positions of the SET and FROM clauses
            lSetLoc = InStr(1, UCase(sUpdateStatement), " SET ")
            lFromLoc = InStr(1, UCase(sUpdateStatement), " FROM ")
            ' Without both clauses there is nothing to rewrite, so the statement is returned as it
            ' is, apart from the removed line breaks.
            If lSetLoc = 0 Or lFromLoc = 0 Then
                sString = sUpdateStatement
                GoTo NothingLeave
            End If
            ' Takes only the assignment text between the clauses. The +5 skips the five characters
            ' of " SET ". In the example, the result is "a = x.b| c = x.d", which is 16 characters
            ' long.
            sRemainString = Mid(sUpdateStatement, lSetLoc + 5,
                                    lFromLoc - (lSetLoc + 5))
            'split into the tw parts
            'look for first equal sign
            Dim iStartLoc As Short = 1
            ' Each pass reads one "column = value" pair. In the example, the first "=" is at 3,
            ' giving column "a". The delimiter is at 8, so the value is the 4 characters from
            ' position 4, trimmed to "x.b". The next pass starts at 9 and finds "=" at 12, giving
            ' column "c". No delimiter follows, so the rest of the text becomes "x.d".
            lEqualSignLoc = InStr(1, sRemainString, "=")
            Do While lEqualSignLoc > 0
                'If the length of sColList is more than zero, then
                'add a comma and space for the next fields
                If Len(sColList) > 0 Then
                    sColList = sColList & ", "
                End If
                'Add this column to the list
                sColList = sColList & Trim(Mid(sRemainString, iStartLoc, CShort(lEqualSignLoc - iStartLoc)))
                'If the length of the svaluelist is more than zero, then
                'add a comma and space for the next value
                If Len(sValueList) > 0 Then
                    sValueList = sValueList & ", "
                End If
                'Add this value to the list
                lComaLoc = InStr(lEqualSignLoc, sRemainString, sDelimit)
                If lComaLoc = 0 Then
                    'This is the last one
                    sValueList = sValueList & Trim(Mid(sRemainString, lEqualSignLoc + 1))
                    ' The last value has no trailing delimiter. Moving the start past the end of
                    ' the text makes the next search for "=" end the loop.
                    lComaLoc = CShort(Len(sRemainString))
                Else
                    'There is more
                    sValueList = sValueList & Trim(Mid(sRemainString, lEqualSignLoc + 1, CShort(lComaLoc - lEqualSignLoc) - 1))
                End If
                'change the iStartLoc to be the lComaLoc + 1
                iStartLoc = lComaLoc + 1
                ' In the example, iStartLoc becomes 17, past the 16-character text, so InStr
                ' returns 0 and the loop stops. A value must not contain "=" itself, or it would
                ' be read as the start of another pair.
                lEqualSignLoc = InStr(iStartLoc, sRemainString, "=")

            Loop
            ' If no "=" was found, sString is still empty, and the function returns an empty
            ' string instead of the statement.
            If Len(sColList) > 0 And Len(sValueList) > 0 Then

                sString = Mid$(sUpdateStatement, 1, lSetLoc - 1) & " SET  ("

                sString = sString & sColList & ") = "

                ' The FROM clause and everything after it, including WHERE, is copied into both
                ' the value subquery and the EXISTS test. The EXISTS test limits the update to
                ' rows that have a match, so rows with no match do not get nulls from an empty
                ' subquery.
                sString = sString & "(SELECT " & sValueList & " " & Mid$(sUpdateStatement, lFromLoc) & ")"

                sString = sString & " where exists (SELECT * " & Mid$(sUpdateStatement, lFromLoc) & ")"

            End If
        Else
            sString = Replace(sUpdateStatement, sDelimit, ",")
        End If

NothingLeave:
        OracleUpdateStatementConversion = sString

    End Function

    ''' <summary>
    ''' Oracle global temporary tables drop their rows on commit by default. This clause keeps the
    ''' rows for the rest of the session. Other DBMS types get an empty string, so callers can
    ''' always append the result.
    ''' </summary>
    Public Function CreateTempTableOnCommitPreserveRows() As String Implements IDatabase.CreateTempTableOnCommitPreserveRows

        If DatabaseType = DBMSList.ngOracle Then
            CreateTempTableOnCommitPreserveRows = " ON COMMIT PRESERVE ROWS "
        Else
            CreateTempTableOnCommitPreserveRows = String.Empty
        End If

    End Function

    ''' <summary>
    ''' Returns the "CREATE ... INDEX " prefix, and the caller adds the index name and column list.
    ''' On Oracle, bClustered is ignored. Elsewhere, both flags give "CREATE UNIQUE CLUSTERED INDEX
    ''' ".
    ''' </summary>
    Public Function CreateIndexConversion(bUnique As Boolean, bClustered As Boolean) As String Implements IDatabase.CreateIndexConversion
        Dim sString As String
        sString = String.Empty
        'Write out the beginning
        sString = "CREATE "
        If DatabaseType = DBMSList.ngOracle Then

            If bUnique Then
                sString = sString & "UNIQUE INDEX "
            Else
                sString = sString & "INDEX "
            End If

        Else

            If bUnique Then
                sString = sString & "UNIQUE "
            End If
            If bClustered Then
                sString = sString & "CLUSTERED "
            End If
            sString = sString & "INDEX "

        End If
NothingLeave:
        CreateIndexConversion = sString

    End Function

    ''' <summary>
    ''' Maps an ODBC result code to the short value callers test. Codes 0, 1 and 99 return -1, and
    ''' USE_SQL returns 2. Any other code is passed to DBDescribeError with the active connection's
    ''' handles, and its result is returned. In that case the native form of the last SQL and
    ''' msError are also stored on mcMisc. iCritical is not read here.
    ''' </summary>
    Public Function Attempt(iResultCode As Short, sError As String, iCritical As Short) As Short Implements IDatabase.Attempt

        Dim errced As Integer
        Dim sMessage As String = String.Empty

        If iResultCode <> 0 Then
            Select Case iResultCode
                Case 1
                    Attempt = -1

                Case USE_SQL
                    Attempt = iResultCode

                Case 99
                    Attempt = -1

                Case Else

                    Attempt = DBDescribeError(macConstants(CInt(meConnectionID)).Hdbc, macConstants(CInt(meConnectionID)).Hstmt, sError, errced)
                    mcMisc.LastSQL = DBGetNativeSQL(msSaveLastSQL)
                    mcMisc.LastSQLError = msError
                    'there is no need to create error logs for SQL-only-Errors.
            End Select
        Else
            Attempt = -1
        End If

        ' Logs only calls whose description contains "EXECDIRECT" in any letter case. If the
        ' driver's native SQL differs from the text that was sent, it is appended to the log line
        ' so both forms can be compared.
        If gbLogSQLtoFile Then
            If InStr(1, UCase(sError), "EXECDIRECT") > 0 Then
                If iResultCode <> USE_SQL Then
                    sMessage = DBGetNativeSQL(msSaveLastSQL)
                    If msSaveLastSQL = sMessage Then
                        mcMisc.WriteToLogFile(GetSQLLogDirectory() & "allsql.log",
                                                "Version " & mcMisc.Version & "; Build " & msAppBuild & "; " & sError)
                    Else
                        mcMisc.WriteToLogFile(GetSQLLogDirectory() & "allsql.log",
                                                "Version " & mcMisc.Version & "; Build " & msAppBuild & "; " & sError & "     ***** Native SQL = " & sMessage)
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the server-side GUID expression for SQL text. DBMS types without one get an empty
    ''' string, so callers can test for that and use CreateGUID on the client instead.
    ''' </summary>
    Public Function GetGUIDFunctionName() As String Implements IDatabase.GetGUIDFunctionName
        Dim sGUIDFunctionName As String = String.Empty
        Select Case _dbms
            Case DBMSList.ngSqlServer
                sGUIDFunctionName = "NEWID()"
            Case DBMSList.ngOracle
                sGUIDFunctionName = "fnGetGUID()"
            Case Else
                sGUIDFunctionName = String.Empty
        End Select

        Return sGUIDFunctionName
    End Function

    Public Function CreateGUID() As String Implements IDatabase.CreateGUID
        ' Builds the GUID on the client in the default 36-character hyphenated form, in upper case
        ' so it compares equal to stored upper-case keys.
        Return (System.Guid.NewGuid.ToString.Trim.ToUpper)
    End Function
#End Region

#Region "Database Combo Box Preparation"
    'In order need to have a list control that may have selected items, these routines
    'are utilized to add, check for the code and remove as applicable.  This process will
    'add a "none" as an option.  There should already be a can not select item for all and None in the code table.
    'This cannot clash - selecting one removes the other, but the users can select all or not all still

    Public Sub DBAddComboDeselect(cCtrl As Object) Implements IDatabase.DBAddComboDeselect
        cCtrl.Items.Add(ngComboDeselectItem)
    End Sub
    Public Function DBCheckComboDeselect(cCtrl As Object) As Boolean Implements IDatabase.DBCheckComboDeselect
        Dim bFound As Boolean
        Select Case TypeName(cCtrl).ToUpper
            Case "SSCOMBOBOXEX"
                If cCtrl.Text = ngComboDeselectItem Then
                    cCtrl.SelectedIndex = -1
                    cCtrl.Text = String.Empty
                    bFound = True
                End If
            Case "COMBOBOX"
                If cCtrl.Text = ngComboDeselectItem Then
                    cCtrl.SelectedIndex = -1
                    cCtrl.Text = String.Empty
                    bFound = True
                End If
            Case Else
                bFound = False
        End Select
        DBCheckComboDeselect = bFound
    End Function

    ''' <summary>
    ''' Keeps the "all" entry at index 0 in step with options 1 to Count-1, using
    ''' miPreActionSelectedCount as the option count from before this click. For example, with All
    ''' and three options and nothing selected, clicking All leaves the current count at 0, so every
    ''' option is selected and the stored count becomes 3. Unticking All then matches the second
    ''' branch and clears all three options.
    ''' </summary>
    Public Sub DBCheckComboSelectAllOptions(cCtrl As Object) Implements IDatabase.DBCheckComboSelectAllOptions
        Dim lLoop As Short
        Dim lCurrentSelectedCount As Short

        On Error GoTo local_error
        For lLoop = 1 To (cCtrl.Items.Count - 1)
            If cCtrl.Items(lLoop).Selected = True Then
                lCurrentSelectedCount = lCurrentSelectedCount + 1
            End If
        Next

        ' A stored count of 0 means there is no earlier state, so the current count is used as the
        ' baseline.
        If miPreActionSelectedCount = 0 Then
            miPreActionSelectedCount = lCurrentSelectedCount
        End If

        If miPreActionSelectedCount = 0 AndAlso cCtrl.Items(0).Selected = True Then
            'ALL WAS SELECTED - SELECT ALL OPTIONS
            For lLoop = 1 To (cCtrl.Items.Count - 1)
                cCtrl.Items(lLoop).Selected = True
            Next
        ElseIf miPreActionSelectedCount = cCtrl.Items.Count - 1 AndAlso cCtrl.Items(0).Selected = False Then
            'EVERYTHING WAS DESELECTED, SO DESELECT ALL OPTION
            For lLoop = 1 To (cCtrl.Items.Count - 1)
                cCtrl.Items(lLoop).Selected = False
            Next
        ElseIf miPreActionSelectedCount > 0 AndAlso miPreActionSelectedCount = lCurrentSelectedCount AndAlso cCtrl.Items(0).Selected = True Then
            For lLoop = 1 To (cCtrl.Items.Count - 1)
                cCtrl.Items(lLoop).Selected = True
            Next

        ElseIf lCurrentSelectedCount = cCtrl.Items.Count - 1 Then
            'EVERYTHING WAS SELECTED BUT ALL, SELECT ALL OPTION
            cCtrl.Items(0).Selected = True

        ElseIf lCurrentSelectedCount = miPreActionSelectedCount - 1 AndAlso cCtrl.Items(0).Selected = True Then
            'EVERYTHING WAS DESELECTED AND ONE ITEM SELECTED - DESELECT ALL OPTION
            cCtrl.Items(0).Selected = False
        End If

' Runs on both the normal path and the error path, so the count is always taken again from the
' list for the next click.
Exit_Routine:
        'reset global flags for next time it is clicked
        miPreActionSelectedCount = 0

        'create a non complex way of getting the preaction select count
        For lLoop = 1 To (cCtrl.Items.Count - 1)
            If cCtrl.Items(lLoop).Selected = True Then
                miPreActionSelectedCount = miPreActionSelectedCount + 1
            End If
        Next

        Exit Sub

local_error:
        ' The error is reported through the misc component. Resume then goes to Exit_Routine, so
        ' the stored count is still refreshed.
        mcMisc.MMErrorMsg(Err(), TypeName(Me),
                            "DBCheckComboSelectAllOptions")
        Resume Exit_Routine
    End Sub

#End Region

#Region "Properties"

    Public Function DBCheckSingleQuotes(sString As String) As String Implements IDatabase.DBCheckSingleQuotes
        ' Passes the text to the shared modODBC routine for single-quote handling, so every caller
        ' handles quotes the same way.
        Return modODBC.CheckSingleQuotes(sString)
    End Function

    Public Property LogoutTimer() As Integer Implements IDatabase.LogoutTimer
        Get
            Return glLogoutTimer
        End Get
        Set(value As Integer)
            glLogoutTimer = value
        End Set
    End Property

    Public WriteOnly Property MessageBoxTitle() As String Implements IDatabase.MessageBoxTitle
        Set(value As String)
            mcMisc.MessageBoxTitle = value
        End Set
    End Property

    Public Property LogSQLtoFile() As Boolean Implements IDatabase.LogSQLtoFile
        Get
            Return gbLogSQLtoFile
        End Get
        Set(value As Boolean)
            gbLogSQLtoFile = value
        End Set
    End Property

    Public ReadOnly Property LastExecManyErrorIndex() As Short Implements IDatabase.LastExecManyErrorIndex
        Get
            Return miLastExecManyErrorIndex
        End Get
    End Property

    Public ReadOnly Property DBName() As String Implements IDatabase.DBName
        Get
            Return msDBName
        End Get
    End Property

    Public ReadOnly Property DBMSVersion() As String Implements IDatabase.DBMSVersion
        Get
            Return msDBMSVersion
        End Get
    End Property

    Public ReadOnly Property DBMSName() As String Implements IDatabase.DBMSName
        Get
            Return msDBMSName
        End Get
    End Property

    Public ReadOnly Property DatabaseType() As DBMSList Implements IDatabase.DBMS
        Get
            Return _dbms
        End Get
    End Property

    Public Property ApptNbrLastModified() As String Implements IDatabase.ApptNbrLastModified
        Get
            Return msApptNbrLastModified
        End Get
        Set(value As String)
            msApptNbrLastModified = value
        End Set
    End Property

    Public Property BatchNbrLastModified() As String Implements IDatabase.BatchNbrLastModified
        Get
            Return msBatchNbrLastModified
        End Get
        Set(value As String)
            msBatchNbrLastModified = value
        End Set
    End Property

    Public Property DocumentNbrLastModified() As String Implements IDatabase.DocumentNbrLastModified
        Get
            Return msDocumentNbrLastModified
        End Get
        Set(value As String)
            msDocumentNbrLastModified = value
        End Set
    End Property

    Public ReadOnly Property DBServer() As String Implements IDatabase.DBServer
        Get
            Return msDBServer
        End Get
    End Property

    Public ReadOnly Property DBProcessing() As Boolean Implements IDatabase.DBProcessing
        Get
            Return gbDBProcessing
        End Get
    End Property

    Public ReadOnly Property DBSubsetMode() As Boolean Implements IDatabase.DBSubsetMode
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property TimeStampUser() As Boolean Implements IDatabase.TimeStampUser
        Get
            Return TimeStampUserFlag(gsTSUser)
        End Get
    End Property

    Public Property LogoutBypassFlag() As Boolean Implements IDatabase.LogoutBypassFlag
        Get
            ' Stored as a Short, so True is kept as -1 through CShort. CBool turns any value other
            ' than zero back into True.
            Return CBool(gbLogoutBypassFlag)
        End Get
        Set(value As Boolean)
            gbLogoutBypassFlag = CShort(value)
        End Set
    End Property

    Public Property EnableAutoCommit() As Boolean Implements IDatabase.EnableAutoCommit
        Get
            Return mbEnableAutoCommit
        End Get
        Set(value As Boolean)
            mbEnableAutoCommit = value
            ' The flag is always stored. It is also sent to the driver only when the active
            ' connection has a handle that is not zero, passing 1 or 0 to SQLSetConnectOption.
            ' Before a connection exists, only the stored value changes.
            If macConstants(CInt(meConnectionID)).Hdbc <> 0 Then
                If mbEnableAutoCommit Then
                    Attempt(SQLSetConnectOption(macConstants(CInt(meConnectionID)).Hdbc, 102, 1), "EnableAutoCommit SQLSetConnectOption", 0)
                Else
                    Attempt(SQLSetConnectOption(macConstants(CInt(meConnectionID)).Hdbc, 102, 0), "EnableAutoCommit SQLSetConnectOption", 0)
                End If
            End If
        End Set
    End Property

    Public Property ShowDBMousePointer() As Boolean Implements IDatabase.ShowDBMousePointer
        Get
            Return gbShowDBMousePointer
        End Get
        Set(value As Boolean)
            gbShowDBMousePointer = value
        End Set
    End Property

    ''' <summary>
    ''' Lets the caller set the baseline count that DBCheckComboSelectAllOptions compares against on
    ''' the next click, for example after filling a list by code.
    ''' </summary>
    Public WriteOnly Property PreActionSelectedCount() As Short Implements IDatabase.PreActionSelectedCount
        Set(value As Short)
            miPreActionSelectedCount = value
        End Set
    End Property

#End Region
End Class
