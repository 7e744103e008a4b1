Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Collections
Imports GalraNo.Data
Imports System.Data.SqlClient
Imports VB6Helper
Imports System.Threading


Partial Public Class OdbcDatabase
    Implements IDatabase
    Private mcMisc As GalraNo.Epm.Components.Misc.MITAREXMisc
    Private mcApp As GalraNo.Epm.Components.App.MITAREXApp = New GalraNo.Epm.Components.App.MITAREXApp()
    Private mcFloatingStatus As GalraNo.Epm.Components.FloatingStatus.MITAREXFloatingSts = New GalraNo.Epm.Components.FloatingStatus.MITAREXFloatingSts()
    ''' <summary>
    ''' Two slots, indexed by meConnectionID, so that value must stay 0 or 1. The constructor fills
    ''' both slots, so later code can reach a slot's DbCLient without checking the slot for Nothing.
    ''' </summary>
    Private macConstants(1) As NGEPMCDBConstants

    Private msSaveLastSQL As String = String.Empty
    Private msBuff As String = String.Empty
    Private msTempDirPath As String = String.Empty

    Private msDBName As String = String.Empty
    Private _dbms As DBMSList = DBMSList.ngSqlServer
    Private msDBMSName As String = String.Empty
    Private msDBMSVersion As String = String.Empty
    Private msDBServer As String = String.Empty
    Private mlSessionID As Integer
    Private msAppName As String = String.Empty
    Private msError As String = String.Empty
    Private miLastExecManyErrorIndex As Integer
    Private msApptNbrLastModified As String = String.Empty
    Private msDocumentNbrLastModified As String = String.Empty
    Private msBatchNbrLastModified As String = String.Empty
    Private msDBLastDateTime As String = String.Empty
    Private msNowLastDateTime As String = String.Empty
    Private Shared mlCTTimer As Integer
    Private Shared mlMLTimer As Integer

    Private pMousePointer As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
    Private pSaveMouseIcon As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
    Private mbReportServer As Boolean
    Private mbReportServerSite As Boolean
    Private mbAsync As Boolean
    Private mbCheckAsync As Boolean
    Private msAppBuild As String = String.Empty

    Private mobjLock As Object = New Object()

    ' Constants for Crypto functions
    Private Const mmAssignedKeys As Short = 100
    ''' <summary>
    ''' VB array bounds are upper bounds, so this holds 101 entries, 0 through mmAssignedKeys.
    ''' </summary>
    Private masAssignedKeys(mmAssignedKeys) As String
    Private miLastKeyPosition As Short

    Private Const ngUserKey As String = "<USER_CRYPTO_KEY>"     'Original key used to crypto the password
    Private Const ngPassKey As String = "<PASS_CRYPTO_KEY>"     'Another used for User - Public

    Private mcolDBColumns As New ValueKeyCollection
    Private matTableMaxLengths() As TableMaxLengthsType
    Private Const MAX_TABLES As Short = 35

    Private Const COMBO_COL_DELIM As Short = 9

    Private Const DEVL_SHOW_SQL As Boolean = False
    Private Const DEVL_SHOW_ERROR As Boolean = False

    Private gbTSEnableFlag As Boolean

    ''' <summary>
    ''' Defines the text in the control used to designate special handling as "no combo value selected" for the user
    ''' </summary>
    Private Const ngComboDeselectItem As String = "<none>"
    ''' <summary>
    ''' Defines the prefix used with every temp file name so the temp files can be found and deleted more easily and is not used by cache temp file names
    ''' </summary>
    Private Const ngNonCacheTempFilePrefix As String = "~TempNG"
    ''' <summary>
    ''' Defines the prefix used with every cache temp file name is used to determine where to save and cache images
    ''' </summary>
    Private Const ngCacheTempFilePrefix As String = "~NG"
    Private Const ngImageCacheExt As String = "SAV"

    Private Const ngStoredProcedureNullParm As String = "NULL"
    Private Const ngStoredProcedureIgnoreParm As String = "~"

    Private Shared msSaveTSCT As String = String.Empty
    Private Shared msSaveTSML As String = String.Empty

    Private gsErrorLogfile As String = String.Empty
    ''' <summary>
    ''' Its length matches giBufflen.
    ''' </summary>
    Private gsBuff As New FixedLengthString(256)
    Private Const giBufflen As Short = 256

    Private gsTSUser As String = String.Empty
    Private gsComputerName As String = String.Empty
    Private gsUserName As String = String.Empty

    Private giLogoutMinutes As Short    'I.E. Logout user after being inactive this many minutes.  0=Disable timer
    Private glLogoutTimer As Integer
    Private gbLogoutBypassFlag As Short
    Private gbShowDBMousePointer As Boolean

    Private gbLogSQLtoFile As Boolean      'if true, every sql call will be logged to the error file

    Private gbDBProcessing As Boolean
    Private gbDBSubsetMode As Boolean
    Private mbEnableAutoCommit As Boolean
    Private miPreActionSelectedCount As Short

    Private Shared gsServer As String = String.Empty
    Private Shared gsDBName As String = String.Empty
    Private Shared gsMLServer As String = String.Empty
    Private Shared gsMLDBName As String = String.Empty


    Dim CloseOnDisconnect As Boolean = False

    Private _GalraNoDBClient As DatabaseClient = Nothing
    Private _GalraNoReportServer As DatabaseClient = Nothing

    Private mDbCommand As SqlCommand
    Private mDbReader As Object
    Private mDbTransaction As Object

    Private mcolCachedProcedureParms As New ValueKeyCollection
    Private mcolProcedureIndex As New ValueKeyCollection
    Private gatBindParms() As BindParmType

    Private Const SPECIAL_INSERT_LISTBOX As Short = 10000

    ''' <summary>
    ''' These shared arrays are common to every instance and are read through the CodeTables and
    ''' MasterLists properties, each under its own lock object.
    ''' </summary>
    Private Shared masCodeTables(,) As String
    Private Shared matCTIndex() As MasterIndexType
    Private Shared masMasterLists(,) As String
    Private Shared matMLIndex() As MasterIndexType

    Private meConnectionID As ConnectionType
    Private meImageStorage As ImageStorageType
    Private msImageStorageDSN As String
    Private msUNCPath As String
    Private mbAltDSNFailed As Boolean

    Private Const TIMESTAMP_INIT As String = "INIT"
    Private Const TIMESTAMP_NONE As String = "NONE"
    Private Const USE_SQL As Short = 2

    Private Const ngSPError As Short = 30000
    Private Const ERROR_DUPKEY As Short = 9     'Native Error Number for duplicate record insertion (Primary or Unique key violation)
    Private Const ERROR_TIMESTAMP As Short = -1500    'Native Error Number for record already modified or deleted (record timestamp check failure)
    Private Const ERROR_DEADLOCK As Short = 1205  'Native Error Number for deadlock error

    Private Const DBSYS_SKIP_MAX_LEN As Short = 10

    'Moved this constant from MITAREXRelational.cls.  (Was 99)
    '99 seems to always be hard-coded instead of ngAccess usage
    Private Const ngAccess As Short = 99

    ''' <summary>
    ''' Set once in the constructor. It supplies the distributed-mode checks and the remote object
    ''' used by CreateTempTableConversion.
    ''' </summary>
    Private moParent As Database = Nothing
    ''' <summary>
    ''' Collects every temp table name passed through CreateTempTableConversion, including names
    ''' also created remotely.
    ''' </summary>
    Private malTempTables As New ArrayList
    Private msIniFileName As String = String.Empty


    Private msDSN As String = String.Empty

    Private mbKeepSessionAlive As Boolean = False

    Private mpSaveCursor As System.Windows.Forms.Cursor

    ''' <summary>
    ''' Separate locks let master-list and code-table reads proceed without blocking each other.
    ''' </summary>
    Private Shared gobjSyncML As New Object
    Private Shared gobjSyncCT As New Object

    Public Shared _rvuImportCheck As Boolean = False            'RVU Import Enabled/Disabled
    ''' <summary>
    ''' The backing field is shared, so a value set through any instance is seen by all of them.
    ''' </summary>
    Public Shared Property rvuImportCheckFlag() As Boolean
        Get
            Return _rvuImportCheck

        End Get
        Set(ByVal value As Boolean)
            _rvuImportCheck = value

        End Set
    End Property

    ''' <summary>
    ''' The lock covers only fetching the array reference. The caller gets the shared array itself,
    ''' not a copy, and uses its contents outside the lock.
    ''' </summary>
    Private Shared ReadOnly Property MasterLists() As String(,)
        Get
            Try
                Monitor.Enter(gobjSyncML)
                Return masMasterLists
            Finally
                Monitor.Exit(gobjSyncML)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Works like MasterLists but takes gobjSyncCT, so code-table reads never wait on master-list
    ''' reads.
    ''' </summary>
    Private Shared ReadOnly Property CodeTables() As String(,)
        Get
            Try
                Monitor.Enter(gobjSyncCT)
                Return masCodeTables
            Finally
                Monitor.Exit(gobjSyncCT)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Starts on the primary connection with auto-commit off. It also resets the module-wide
    ''' gbSuppressMessageBox flag, which affects other users of modODBC as well as this instance.
    ''' </summary>
    Public Sub New(ByVal oParent As Database)
        moParent = oParent
        meConnectionID = ConnectionType.ngConnectionPrimary
        mbAltDSNFailed = False
        mbEnableAutoCommit = False
        modODBC.gbSuppressMessageBox = False
        macConstants(0) = New NGEPMCDBConstants()
        macConstants(1) = New NGEPMCDBConstants()
    End Sub

    ''' <summary>
    ''' Runs on the finalizer thread. It deletes only files whose names start with "~TempNG", so
    ''' cache files named with the "~NG" prefix are kept. Each delete swallows its own failure so
    ''' one locked file does not stop the rest. The outer catch keeps the finalizer from ever
    ''' throwing.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Try
            Dim sFile As String = String.Empty
            If Not String.IsNullOrEmpty(msTempDirPath) AndAlso System.IO.Directory.Exists(msTempDirPath) Then
                For Each sFile In System.IO.Directory.GetFiles(msTempDirPath, ngNonCacheTempFilePrefix & "*.*")
                    Try
                        System.IO.File.Delete(sFile)
                    Catch
                    End Try
                Next
                sFile = Nothing
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Creates the client lazily for each connection slot. The first call for the current
    ''' meConnectionID calls SetDatabaseClient(Nothing) and stores the result in that slot, and
    ''' later calls return the stored object. Switching meConnectionID therefore switches to a
    ''' separate cached client.
    ''' </summary>
    Public Function GetDatabaseClient() As DatabaseClient Implements IDatabase.GetDatabaseClient
        Dim oClient As DatabaseClient = Nothing
        If macConstants(meConnectionID).DbCLient Is Nothing Then
            oClient = SetDatabaseClient(Nothing)
            macConstants(meConnectionID).DbCLient = oClient
        Else
            oClient = CType(macConstants(meConnectionID).DbCLient, DatabaseClient)
        End If
        Return oClient
    End Function

    ''' <summary>
    ''' sTableName is ByRef and comes back normalised, for example "Work" on Oracle becomes
    ''' "TTWork", and the return value is "CREATE GLOBAL TEMPORARY TABLE TTWork". The caller appends
    ''' the column list. In distributed client mode the remote side is asked to do the same. If that
    ''' call fails, this instance drops to local mode and reinitialises its environment before
    ''' continuing.
    ''' </summary>
    Public Function CreateTempTableConversion(ByRef sTableName As String, ByVal sTableNamePrefix As String) As String Implements IDatabase.CreateTempTableConversion
        sTableName = GetTempTableName(sTableName, sTableNamePrefix)
        Dim sSQL As String
        If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
            Try
                moParent.RemoteDB.CreateTempTableConversion(sTableName, sTableNamePrefix)
            Catch ex As Exception
                CheckRemotingException(ex)
                moParent.IsDistributed = False
                moParent.DBInitEnvironment(Nothing, False)
            End Try
        End If
        ' Recorded whether or not the remote call succeeded.
        malTempTables.Add(sTableName)
        If DatabaseKind = DBMSList.ngOracle Then
            sSQL = "CREATE GLOBAL TEMPORARY TABLE " & sTableName
        Else
            sSQL = "CREATE TABLE " & sTableName
        End If
        Return sSQL
    End Function

    ''' <summary>
    ''' An empty name is replaced by a generated key built from sTableNamePrefix. The prefix check
    ''' makes the call idempotent: "#Work" or "TTWork" passed again is returned unchanged. Kinds
    ''' other than 0 and Oracle get the name as given.
    ''' </summary>
    Public Function GetTempTableName(ByVal sTableName As String, ByVal sTableNamePrefix As String) As String Implements IDatabase.GetTempTableName
        If String.IsNullOrEmpty(sTableName) Then
            sTableName = DBGetKey2(sTableNamePrefix)
        End If
        If DatabaseKind = 0 AndAlso Left(sTableName, 1) <> "#" Then
            sTableName = "#" & sTableName
        ElseIf DatabaseKind = DBMSList.ngOracle AndAlso Left(sTableName, 2) <> "TT" Then
            sTableName = "TT" & sTableName
        End If
        Return sTableName
    End Function

    ''' <summary>
    ''' Rewrites "UPDATE T SET a = x.b; c = x.d FROM X x WHERE w" with sDelimit ";" for Oracle into
    ''' "UPDATE T SET  (a, c) = (SELECT x.b, x.d FROM X x WHERE w) where exists (SELECT * FROM X x
    ''' WHERE w)". Assignments are split on sDelimit rather than on commas, so value expressions may
    ''' contain commas.
    ''' </summary>
    Public Function OracleUpdateStatementConversion(ByVal sUpdateStatement As String, ByVal sDelimit As String) As String Implements IDatabase.OracleUpdateStatementConversion
        Dim iSetPos, iFromPos As Short
        Dim sSetClause As String = String.Empty
        Dim sColumns As String = String.Empty
        Dim sValues As String = String.Empty
        Dim iStart, iEqual, iDelim As Short
        Dim sResult As String = String.Empty
        If DatabaseKind = DBMSList.ngOracle Then
            ' Line breaks are replaced with spaces, so the clause is searched as one
            ' line.
            If InStr(1, sUpdateStatement, vbCrLf) <> 0 Then
                sUpdateStatement = Replace(sUpdateStatement, vbCrLf, " ")
            End If
            ' The search is on an upper-cased copy so keywords match in any case, while the pieces
            ' are cut from the original text.
            iSetPos = InStr(1, UCase(sUpdateStatement), " SET ")
            iFromPos = InStr(1, UCase(sUpdateStatement), " FROM ")
            ' Without both a SET and a FROM there is no correlated form to build, so the statement
            ' goes back unchanged apart from the line-break replacement.
            If iSetPos = 0 Or iFromPos = 0 Then
                sResult = sUpdateStatement
                Return sResult
            End If
            ' The offset 5 skips the length of " SET ". The clause ends just before " FROM ".
            sSetClause = Mid(sUpdateStatement, iSetPos + 5, iFromPos - (iSetPos + 5))
            iStart = 1
            iEqual = InStr(1, sSetClause, "=")
            Do While iEqual > 0
                If Len(sColumns) > 0 Then
                    sColumns &= ", "
                End If
                ' Each column name is the text from the current start up to its "=".
                sColumns &= Trim(Mid(sSetClause, iStart, iEqual - iStart))
                If Len(sValues) > 0 Then
                    sValues &= ", "
                End If
                ' The delimiter search starts at the "=", so a delimiter character inside the
                ' column name is not seen.
                iDelim = InStr(iEqual, sSetClause, sDelimit)
                ' When no delimiter is left, the rest of the clause is the last value. iDelim is
                ' set to the end of the clause so the next search for "=" ends the loop.
                If iDelim = 0 Then
                    sValues &= Trim(Mid(sSetClause, iEqual + 1))
                    iDelim = Len(sSetClause)
                Else
                    sValues &= Trim(Mid(sSetClause, iEqual + 1, iDelim - iEqual - 1))
                End If
                iStart = iDelim + 1
                iEqual = InStr(iStart, sSetClause, "=")
            Loop
            ' If the SET clause holds no "=", nothing is built and an empty string is returned.
            If Len(sColumns) > 0 And Len(sValues) > 0 Then
                sResult = Mid(sUpdateStatement, 1, iSetPos - 1) & " SET  (" & sColumns & ") = "
                sResult = sResult & "(SELECT " & sValues & " " & Mid(sUpdateStatement, iFromPos) & ")"
                ' The EXISTS guard limits the update to rows that have a match. Without it, Oracle
                ' would set unmatched rows' columns to NULL from the empty subquery.
                sResult = sResult & " where exists (SELECT * " & Mid(sUpdateStatement, iFromPos) & ")"
            End If
        Else
            ' Other DBMS kinds accept the FROM form directly, so the delimiters only need to
            ' become commas. For example, "a = x.b; c = x.d" becomes "a = x.b, c = x.d".
            sResult = Replace(sUpdateStatement, sDelimit, ",")
        End If
        Return sResult
    End Function

    ''' <summary>
    ''' Appended after an Oracle global temporary table definition so its rows survive a commit. It
    ''' is empty for other kinds, so callers can concatenate it unconditionally.
    ''' </summary>
    Public Function CreateTempTableOnCommitPreserveRows() As String Implements IDatabase.CreateTempTableOnCommitPreserveRows
        Dim sSQL As String
        If DatabaseKind = DBMSList.ngOracle Then
            sSQL = " ON COMMIT PRESERVE ROWS "
        Else
            sSQL = String.Empty
        End If
        Return sSQL
    End Function

    ''' <summary>
    ''' Returns only the prefix ending in "INDEX ", and the caller adds the name and ON clause. For
    ''' example, non-Oracle unique clustered gives "CREATE UNIQUE CLUSTERED INDEX ". Oracle has no
    ''' clustered option here, so bClustered is ignored.
    ''' </summary>
    Public Function CreateIndexConversion(ByVal bUnique As Boolean, ByVal bClustered As Boolean) As String Implements IDatabase.CreateIndexConversion
        Dim sSQL As String = String.Empty
        sSQL = "CREATE "
        If DatabaseKind = DBMSList.ngOracle Then
            If bUnique Then
                sSQL &= "UNIQUE INDEX "
            Else
                sSQL &= "INDEX "
            End If
        Else
            If bUnique Then
                sSQL &= "UNIQUE "
            End If
            If bClustered Then
                sSQL &= "CLUSTERED "
            End If
            sSQL &= "INDEX "
        End If
        Return sSQL
    End Function

    ''' <summary>
    ''' Returns SQL text for a server-side GUID. For any kind other than SQL Server or Oracle it is
    ''' empty, so callers must check before embedding it.
    ''' </summary>
    Public Function GetGUIDFunctionName() As String Implements IDatabase.GetGUIDFunctionName
        Dim sFunction As String = String.Empty
        Select Case DatabaseKind
            Case DBMSList.ngSqlServer
                sFunction = "NEWID()"
            Case DBMSList.ngOracle
                sFunction = "fnGetGUID()"
            Case Else
                sFunction = String.Empty
        End Select
        Return sFunction
    End Function

    Public Function CreateGUID() As String Implements IDatabase.CreateGUID
        ' Client-side alternative in the default 36-character hyphenated format, upper-cased to
        ' match.
        Return Guid.NewGuid().ToString().Trim().ToUpper()
    End Function

    Public Sub DBAddComboDeselect(ByVal cCtrl As Object) Implements IDatabase.DBAddComboDeselect
        ' Late-bound because Option Strict is Off. The control must expose ListItems.Add, and the
        ' omitted arguments take their defaults.
        cCtrl.ListItems.Add(, , ngComboDeselectItem, , , , , , )
    End Sub

    Public Function DBCheckComboDeselect(ByVal cCtrl As Object) As Boolean Implements IDatabase.DBCheckComboDeselect
        Dim bDeselected As Boolean
        Select Case TypeName(cCtrl).ToUpper()
            Case "SSCOMBOBOXEX", "NGEPMCCOMBOEX"
                Try
                    If cCtrl.Text = ngComboDeselectItem OrElse (cCtrl.ListIndex = 0 AndAlso String.IsNullOrEmpty(cCtrl.Text)) Then
                        bDeselected = True
                        cCtrl.SelectedIndex = -1
                    End If
                Catch ex As Exception
                End Try
            Case "COMBOBOX"
                If cCtrl.Text = ngComboDeselectItem Then
                    cCtrl.SelectedIndex = -1
                    cCtrl.Text = String.Empty
                    bDeselected = True
                End If
            Case Else
                bDeselected = False
        End Select
        Return bDeselected
    End Function

    ''' <summary>
    ''' Treats item 0 as a "select all" entry. miPreActionSelectedCount keeps the count of selected
    ''' items 1..n-1 from the previous call, and comparing it with the current count infers what the
    ''' user just changed. With items 0..3: ticking item 0 from nothing selects 1..3. Unticking item
    ''' 0 with all three ticked clears them. Ticking the third real item ticks item 0. Unticking one
    ''' real item while item 0 is ticked unticks item 0.
    ''' </summary>
    Public Sub DBCheckComboSelectAllOptions(ByVal cCtrl As Object) Implements IDatabase.DBCheckComboSelectAllOptions
        Dim iSelected As Short
        On Error GoTo ErrorHandler
        Dim i As Short
        For i = 1 To cCtrl.Items.Count - 1
            If cCtrl.Items(i).Selected = True Then
                iSelected += 1
            End If
        Next
        ' A zero previous count is replaced by the current count, so the later branches compare
        ' against this call's state.
        If miPreActionSelectedCount = 0 Then
            miPreActionSelectedCount = iSelected
        End If
        If miPreActionSelectedCount = 0 AndAlso cCtrl.Items(0).Selected = True Then
            For i = 1 To cCtrl.Items.Count - 1
                cCtrl.Items(i).Selected = True
            Next
        ElseIf miPreActionSelectedCount = cCtrl.Items.Count - 1 AndAlso cCtrl.Items(0).Selected = False Then
            For i = 1 To cCtrl.Items.Count - 1
                cCtrl.Items(i).Selected = False
            Next
        ElseIf miPreActionSelectedCount > 0 AndAlso miPreActionSelectedCount = iSelected AndAlso cCtrl.Items(0).Selected = True Then
            For i = 1 To cCtrl.Items.Count - 1
                cCtrl.Items(i).Selected = True
            Next
        ElseIf iSelected = cCtrl.Items.Count - 1 Then
            cCtrl.Items(0).Selected = True
        ElseIf iSelected = miPreActionSelectedCount - 1 AndAlso cCtrl.Items(0).Selected = True Then
            cCtrl.Items(0).Selected = False
        End If
' The count is always rebuilt, including after an error, so the next call compares against what
' the control now shows.
ResetCount:
        miPreActionSelectedCount = 0
        For i = 1 To cCtrl.Items.Count - 1
            If cCtrl.Items(i).Selected = True Then
                miPreActionSelectedCount += 1
            End If
        Next
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "DBCheckComboSelectAllOptions")
        GoTo ResetCount
    End Sub

    Public Function DBCheckSingleQuotes(ByVal sString As String) As String Implements IDatabase.DBCheckSingleQuotes
        ' Delegates to the module helper so every caller goes through one quoting routine.
        Return modODBC.CheckSingleQuotes(sString)
    End Function

    Public Property LogoutTimer() As Integer Implements IDatabase.LogoutTimer
        Get
            Return glLogoutTimer
        End Get
        Set(ByVal value As Integer)
            glLogoutTimer = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only pass-through to the misc component's message box title.
    ''' </summary>
    Public WriteOnly Property MessageBoxTitle() As String Implements IDatabase.MessageBoxTitle
        Set(ByVal value As String)
            mcMisc.MessageBoxTitle = value
        End Set
    End Property


End Class
