' Resolves numeric preference keys to cached practice, user, enterprise and scheduling settings,
' fills arrays from application list caches, stores a file's bytes in a database column, and
' builds SQL text that differs between Oracle and other engines. Each preference getter first
' checks that mcApp is initialised and re-runs mcApp.InitWhere when the practice or user held by
' mcApp differs from mcMisc's. It then picks a cache and passes the key to GetPref, which checks
' the cache with CheckCache and reads raw or processed data from it. DBWriteBinarySQL runs its
' SQL, then binds the file's bytes into the command and executes it while holding mobjLock. The
' SQL helpers only return text.
Option Strict Off
Option Explicit On

Imports System.Threading
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Data
Imports GalraNo.Epm.Components.VB6
Imports GalraNo.Epm.Collections

Partial Public Class OdbcDatabase
	Implements IDatabase

#Region "Preference and Cache Retrieval"

    ''' <summary>
    ''' Maps a practice preference key to one of several caches by the range that key minus 1000
    ''' falls in. Returns Nothing when mcApp cannot initialise or the key is outside every range.
    ''' </summary>
    Public Function GetPracticePref(ByVal ePref As PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements IDatabase.GetPracticePref
        Dim sBinaryPath As String = String.Empty
        Dim sTempPath As String = String.Empty
        Dim vBinaryFileLocation As Object = Nothing
        If Not mcApp.AppClassInit() Then
            Return Nothing
        End If
        ' When the active practice has changed, the cache filter is rebuilt and the global
        ' practice ID and country key are copied from mcMisc, so later cache reads use the current
        ' practice.
        If mcApp.PracticeID <> mcMisc.PracticeID Then
            mcApp.InitWhere()
            gsPracticeID = mcMisc.PracticeID : gsCountryKey = mcMisc.CountryKey

        End If

        ' Range bases are relative to 1000. For example, ePref 1105 gives 105, which falls in the
        ' 100 to 199 case and is sent to GetPref as 1005. GetPref then uses 1005 Mod 1000 = 5 as
        ' the slot and 1005 + 100 = 1105 in its error text.
        Select Case CInt(ePref) - 1000
            Case 0 To 99
                ' Keys 1000 to 1099 are passed unchanged, because GetPref's Mod 1000 already
                ' reduces them to 0 to 99.
                GetPracticePref = GetPref(CacheNameEnum.ngQPMCache, CInt(ePref), bFormatRaw)
            Case 100 To 199
                GetPracticePref = GetPref(CacheNameEnum.ngDocumentProc, CInt(ePref) - 100, bFormatRaw, 100)
            Case 200 To 299
                GetPracticePref = GetPref(CacheNameEnum.ngPatientCacheMgr, CInt(ePref) - 200, bFormatRaw, 200)
            Case 300 To 399

                'procedure for getting the binary file location            
                vBinaryFileLocation = GetPref(CacheNameEnum.ngPracticeFileCache, CInt(ePref) - 300, bFormatRaw, 300)

                ' Only key 1307 treats a non-empty cached value other than "False" as a stored
                ' binary location. Other keys in this range return the cached value unchanged.
                If vBinaryFileLocation IsNot Nothing AndAlso vBinaryFileLocation.ToString <> String.Empty AndAlso Not vBinaryFileLocation.ToString.Equals("False") AndAlso ePref = 1307 Then

                    sBinaryPath = CStr(vBinaryFileLocation)

                    ' The stored value is passed to DBReadBinary together with sTempPath. Whatever
                    ' sTempPath holds after the call replaces the cached value as the result.
                    DBReadBinary(sBinaryPath, sTempPath, True, False, "")

                    vBinaryFileLocation = sTempPath

                End If

                'return the binary file location - the actual path for retrieving the file contents
                GetPracticePref = vBinaryFileLocation

            Case 400 To 499
                GetPracticePref = GetPref(CacheNameEnum.ngPracGroupCache, CInt(ePref) - 400, bFormatRaw, 400)
            Case 500 To 599
                GetPracticePref = GetPref(CacheNameEnum.ngPracCliniCacheCliniClinics, CInt(ePref) - 500, bFormatRaw, 500)
            Case 600 To 699
                GetPracticePref = GetPref(CacheNameEnum.ngFindEditCache, CInt(ePref) - 600, bFormatRaw, 600)
            Case 700 To 799
                GetPracticePref = GetPref(CacheNameEnum.ngEDICache, CInt(ePref) - 700, bFormatRaw, 700)
            Case 800 To 899
                GetPracticePref = GetPref(CacheNameEnum.ngFacilityPref, CInt(ePref) - 800, bFormatRaw, 800)
            Case 900 To 1000
                GetPracticePref = GetPref(CacheNameEnum.ngOptimumBillerActivity, CInt(ePref) - 900, bFormatRaw, 900)
            Case 1100 To 1199
                GetPracticePref = GetPref(CacheNameEnum.ngConversion, CInt(ePref) - 1100, bFormatRaw, 1100)
            Case 1201 To 1300
                GetPracticePref = GetPref(CacheNameEnum.ngBAPCSACache, CInt(ePref) - 1200, bFormatRaw, 1200)
            Case 2500 To 2999
                GetPracticePref = GetPref(CacheNameEnum.ngPracAccReqCache, CInt(ePref) - 2500, bFormatRaw, 2500)
            Case 7000 To 7999
                GetPracticePref = GetPref(CacheNameEnum.ngClinAccReqCache, CInt(ePref) - 7000, bFormatRaw, 7000)
            ' Keys not covered by any range raise a user-visible message instead of an exception,
            ' so callers must handle a Nothing result.
            Case Else
                mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetPracPref - Invalid practice preference.  [ePref = " & CInt(ePref) & "]", vbExclamation, "")
                Return Nothing
        End Select
    End Function



    ''' <summary>
    ''' Reads one preference slot (lPref Mod 1000) from eCacheName. iOffset is used only to rebuild
    ''' the caller's original key number in the error message. Returns Nothing after a message when
    ''' CheckCache fails or the read raises.
    ''' </summary>
    Private Function GetPref(ByVal eCacheName As CacheNameEnum, ByVal lPref As Integer, ByVal bFormatRaw As Boolean, Optional ByVal iOffset As Int16 = 0) As Object

        ' Any error from the cache reads jumps to ErrorHandler, so a failed lookup returns Nothing
        ' instead of propagating.
        On Error GoTo ErrorHandler

        If CheckCache(eCacheName) Then
            If bFormatRaw Then
                ' bFormatRaw chooses the unprocessed stored value (last argument 1) over the
                ' processed form that GetProcessedData returns.
                GetPref = mcApp.GetRawData(eCacheName, lPref Mod 1000, 1)
            Else
                GetPref = mcApp.GetProcessedData(eCacheName, lPref Mod 1000)
            End If
        Else
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetPref - CheckCache error.", vbExclamation, "")
        End If
        Exit Function

' The function value has not been set on this path, so after the message the caller receives
' Nothing.
ErrorHandler:
        mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetPref - Error retrieving preference for #" & _
                              CStr(lPref + iOffset) & "." & vbCrLf & vbCrLf & mcMisc.ErrorContactMsg, vbExclamation, "")
    End Function

    ''' <summary>
    ''' Chooses among the user info cache, the user preference cache and the clinic user preference
    ''' cache by comparing integer quotients of ePref with quotients of each cache's base from
    ''' mcApp.GetBase. The first branch that matches wins, so their order decides which cache serves
    ''' a key.
    ''' </summary>
    Public Function GetUserPref(ByVal ePref As PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements IDatabase.GetUserPref
        If Not mcApp.AppClassInit() Then Return Nothing
        If mcApp.UserID <> mcMisc.User Then mcApp.InitWhere()
        ' With integer division, any key in the same thousand as the user info cache base is read
        ' from that cache, whatever its last three digits are.
        If CInt(ePref) \ 1000 = mcApp.GetBase(CacheNameEnum.ngUserInfoCache) \ 1000 Then
            If mcApp.UserID <> mcMisc.User Then mcApp.InitWhere()
            Return GetPref(CacheNameEnum.ngUserInfoCache, CInt(ePref), bFormatRaw)
        ElseIf CInt(ePref) \ 7000 = mcApp.GetBase(CacheNameEnum.ngUserInfoCache) \ 2000 Then
            If mcApp.UserID <> mcMisc.User Then mcApp.InitWhere()
            Return GetPref(CacheNameEnum.ngUserPref, CInt(ePref), bFormatRaw)
        ElseIf CInt(ePref) \ 14000 = mcApp.GetBase(CacheNameEnum.ngClinicListCacheClinicUserPref) \ 14000 Then
            If mcApp.UserID <> mcMisc.User Then mcApp.InitWhere()
            Return GetPref(CacheNameEnum.ngClinicListCacheClinicUserPref, CInt(ePref), bFormatRaw)
        Else
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetUserPref - Invalid user preference.", vbExclamation, "")
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Enterprise preferences are not tied to a practice, so the filter is built only when no
    ''' practice has been set yet.
    ''' </summary>
    Public Function GetEnterprisePref(ByVal ePref As EnterprisePreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements IDatabase.GetEnterprisePref
        If Not mcApp.AppClassInit() Then Return Nothing
        If mcApp.PracticeID = vbNullString Then mcApp.InitWhere()
        Return GetPref(CacheNameEnum.ngEnterprisePref, CInt(ePref), bFormatRaw)
    End Function

    ''' <summary>
    ''' Accepts only keys in the same thousand as the scheduling profile base. The Select has a
    ''' single case taken from GetBase at run time, and any other key falls through to the message
    ''' and returns Nothing.
    ''' </summary>
    Public Function GetASPref(ByVal ePref As PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements IDatabase.GetASPref
        If Not mcApp.AppClassInit() Then Return Nothing
        Select Case CInt(ePref) \ 1000
            Case mcApp.GetBase(CacheNameEnum.ngPracticeSchedulingProfile) \ 1000
                ' Scheduling profiles depend on both practice and user, so a change in either
                ' rebuilds the filter before the read.
                If mcApp.PracticeID <> mcMisc.PracticeID OrElse mcApp.UserID <> mcMisc.User Then mcApp.InitWhere()
                Return GetPref(CacheNameEnum.ngPracticeSchedulingProfile, CInt(ePref), bFormatRaw)
        End Select

        mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetASPref - Invalid appointment scheduling preference.", vbExclamation, "")
        Return Nothing
    End Function

    ''' <summary>
    ''' Works the same way as GetASPref, but keyed on the tooltip preference cache base.
    ''' </summary>
    Public Function GetASTooltipPref(ByVal ePref As PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements IDatabase.GetASTooltipPref
        If Not mcApp.AppClassInit() Then Return Nothing
        Select Case CInt(ePref) \ 1000
            Case mcApp.GetBase(CacheNameEnum.ngTooltipPref) \ 1000
                If mcApp.PracticeID <> mcMisc.PracticeID Or mcApp.UserID <> mcMisc.User Then mcApp.InitWhere()
                Return GetPref(CacheNameEnum.ngTooltipPref, CInt(ePref), bFormatRaw)
        End Select

        mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetASPref - Invalid appointment scheduling tooltip preference.", vbExclamation, "")
        Return Nothing
    End Function

    ''' <summary>
    ''' Fills asCacheData from the cache selected by eCacheMode and returns CheckCache's result as
    ''' Int16. A True result becomes -1 and means the array was loaded, and 0 is also returned for
    ''' an unknown mode. The three optional parameters are converted to strings, and Nothing becomes
    ''' an empty string.
    ''' </summary>
    Public Function LoadFromCache(ByRef asCacheData(,) As String, ByVal eCacheMode As CacheMode, Optional ByVal vParm1 As Object = Nothing, Optional ByVal vParm2 As Object = Nothing, Optional ByVal vParm3 As Object = Nothing) As Int16 Implements IDatabase.LoadFromCache
        Dim sParm1 As String, sParm2 As String, sParm3 As String

        If IsNothing(vParm1) Then
            sParm1 = String.Empty
        Else
            sParm1 = CStr(vParm1)
        End If

        If IsNothing(vParm2) Then
            sParm2 = String.Empty
        Else
            sParm2 = CStr(vParm2)
        End If

        If IsNothing(vParm3) Then
            sParm3 = String.Empty
        Else
            sParm3 = CStr(vParm3)
        End If

        ' Starts at 0 so the Case Else path reports failure without an assignment.
        LoadFromCache = 0
        Select Case eCacheMode
            ' All code-lookup modes share the transaction code master cache, and only these modes
            ' pass the three string parameters on to the loader.
            Case CacheMode.ngDiagnosisMode, CacheMode.ngProcedureMode, CacheMode.ngDrugMode, CacheMode.ngDevicesMode, CacheMode.ngProblemMode, CacheMode.ngObservationMode, CacheMode.ngLabMode
                LoadFromCache = CheckCache(CacheNameEnum.ngTranCodeMstr)
                ' -1 is how a Boolean True from CheckCache reads once stored in an Int16.
                If LoadFromCache = -1 Then mcApp.LoadTranCodeMstr(asCacheData, eCacheMode, sParm1, sParm2, sParm3) Else mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", vbExclamation, "")
            Case CacheMode.ngRenderingProvidersMode, CacheMode.ngBillingProvidersMode
                If mcApp.PracticeID <> mcMisc.PracticeID Then mcApp.InitWhere()
                ' Rendering and billing providers are checked against different list caches, but
                ' both are loaded through LoadRenderingProviders, which receives the mode to tell
                ' them apart.
                If eCacheMode = CacheMode.ngRenderingProvidersMode Then LoadFromCache = CheckCache(CacheNameEnum.ngRenderingProvidersList) Else LoadFromCache = CheckCache(CacheNameEnum.ngBillingProvidersList)
                If LoadFromCache = -1 Then mcApp.LoadRenderingProviders(asCacheData, eCacheMode) Else mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", vbExclamation, "")
            ' Each location list is practice-specific, so the filter is refreshed before its cache
            ' is checked and loaded.
            Case CacheMode.ngLocationsMode
                If mcApp.PracticeID <> mcMisc.PracticeID Then mcApp.InitWhere()
                LoadFromCache = CheckCache(CacheNameEnum.ngAppLocationsList)
                If LoadFromCache = -1 Then mcApp.LoadLocations(asCacheData, eCacheMode) Else mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", vbExclamation, "")
            Case CacheMode.ngSchedulingLocationsMode
                If mcApp.PracticeID <> mcMisc.PracticeID Then mcApp.InitWhere()
                LoadFromCache = CheckCache(CacheNameEnum.ngSchedulingLocationsList)
                If LoadFromCache = -1 Then mcApp.LoadSchedulingLocations(asCacheData, eCacheMode) Else mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", vbExclamation, "")
            Case CacheMode.ngPreferredLocationsMode
                If mcApp.PracticeID <> mcMisc.PracticeID Then mcApp.InitWhere()
                LoadFromCache = CheckCache(CacheNameEnum.ngPreferredLocationsList)
                If LoadFromCache = -1 Then mcApp.LoadPreferredLocations(asCacheData, eCacheMode) Else mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", vbExclamation, "")
            Case CacheMode.ngPreferredSchedulingLocationsMode
                If mcApp.PracticeID <> mcMisc.PracticeID Then mcApp.InitWhere()
                LoadFromCache = CheckCache(CacheNameEnum.ngPreferredSchedulingLocationsList)
                If LoadFromCache = -1 Then mcApp.LoadPreferredSchedulingLocations(asCacheData, eCacheMode) Else mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", vbExclamation, "")
            Case Else
                mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - Invalid Cache Mode.", vbExclamation, "")
        End Select
    End Function

    ''' <summary>
    ''' Returns the text after the last backslash. For example, "C:\dir\a.txt" finds backslashes at
    ''' 3 and 7, so iCnt ends at 7 and Right takes 12 - 7 = 5 characters, giving "a.txt". A path
    ''' with no backslash is returned whole, and an empty path returns empty.
    ''' </summary>
    Private Function GetFileName(ByVal sFilePath As String) As String
        Dim sInput As String, sFileName As String
        Dim iCnt As Int16, iLen As Int16

        sInput = String.Empty
        sFileName = String.Empty
        If Len(sFilePath) > 0 Then
            sInput = sFilePath
            ' InStr returns 0 once no further backslash exists, which ends the loop with iCnt
            ' holding the last position found.
            iLen = InStr(1, sInput, "\")
            Do While iLen <> 0
                iCnt = iLen
                iLen = InStr(iLen + 1, sInput, "\")
            Loop
            sFileName = Right(sInput, Len(sFilePath) - iCnt)
        Else
            sFileName = sFilePath
        End If

        GetFileName = sFileName

    End Function

#End Region

#Region "Misc Functions"

    ''' <summary>
    ''' Passes straight to the shared quoting routine, with iFormat selecting how the quotes are
    ''' formatted.
    ''' </summary>
    Public Function FormatQuotes(ByVal sInput As String, ByVal iFormat As TransTypeFormat) As String Implements IDatabase.FormatQuotes
        Return FormatQuotesBase(sInput, iFormat)
    End Function

    ''' <summary>
    ''' Lets callers force mcApp to drop the given cache so the next read reloads it.
    ''' </summary>
    Public Sub ResetCache(ByVal eCacheID As PrefCacheID) Implements IDatabase.ResetCache
        mcApp.ResetCache(eCacheID)
    End Sub

#End Region

#Region "NEW Binary File Functions - 05/27/2003"

    '11/06/03 -- set default of bSuppressStatus to TRUE
    '02/09/04  changed the opensource on file get from output to binary(only reading)
    Public Function DBWriteBinarySQL(ByVal sSQL As String, ByVal sFile As String, _
        Optional ByVal bSuppressStatus As Boolean = True) As Integer Implements IDatabase.DBWriteBinarySQL

        ' A distributed client sends the write to the remote database. If remoting fails, the
        ' object switches itself to local mode, re-initialises the environment and falls through
        ' to the local write below.
        If moParent.IsDistributed AndAlso Not (moParent.IsServerSide) Then
            Try
                DBWriteBinarySQL = moParent.RemoteDB.DBWriteBinarySQL(sSQL, sFile, bSuppressStatus)
                Exit Function
            Catch ex As Exception 
                CheckRemotingException(ex)

                ' Clearing IsDistributed before DBInitEnvironment makes later calls go local
                ' instead of retrying the failed remote path.
                moParent.IsDistributed = False

                moParent.DBInitEnvironment(Nothing, False)

            End Try
        End If

        ' ret starts at -1 and is later replaced by the DBExecDirect and DBEndTrans results. The
        ' Catch block sets it to 0, so 0 signals failure.
        Dim ret As Int16 = -1
        Dim iDBDis As Short
        Dim iInFile As Short
        ' Records whether Monitor.Enter completed, so Finally releases mobjLock only when this
        ' call actually holds it.
        Dim bLockTaken As Boolean = False
        Try
            Dim lFileSize As Integer
            Dim abytData() As Byte
            Dim lLoop As Integer
            Dim lLastLoopRem As Integer
            Dim lLastStage As Integer
            Dim bStatusBar As Boolean
            Dim lDBHstmt As Integer
            Dim DBParam As System.Data.Common.DbParameter

            DBMousePointer(True, iDBDis)

            lFileSize = FileSystem.FileLen(sFile)
            ' Progress is shown only for files over 40000 bytes when status is not suppressed.
            ' Because bSuppressStatus defaults to True, callers must pass False to see it.
            If lFileSize > 40000 And Not (bSuppressStatus) Then
                bStatusBar = True
                If Not mcMisc.SilentMode Then
                    With mcFloatingStatus
                        .FloatingCaption = "Saving File to Database (bytes)..."
                        .MaxRecValue = lFileSize
                        .Go()
                    End With
                End If
            Else
                bStatusBar = False
            End If

            ' The lock serialises the shared statement handle and mDbCommand, so concurrent writes
            ' cannot overwrite each other's command text or parameters.
            Monitor.Enter(mobjLock)
            bLockTaken = True
            macConstants(meConnectionID).Hstmt = lDBHstmt
            ' The SQL in sSQL runs first. Only when it returns -1 is the file bound to mDbCommand
            ' and executed.
            If ret = -1 AndAlso _
                ret = -1 Then
                '05/28/2003 issue with multiple executes stepping on each other
                ret = DBExecDirect(lDBHstmt, sSQL, "DBWriteBinary SQlExecDirect sSQL = " & sSQL)
                If ret = -1 Then
                    'update the row
                    '05/25/2012 adjust the BLOB column
                    DBParam = New System.Data.SqlClient.SqlParameter
                    ' The parameter list is cleared so that BLOB is the only parameter when the
                    ' command executes.
                    OpenConnection()
                    mDbCommand.Parameters.Clear()
                    mDbCommand.Parameters.Add(DBParam)

                    DBParam.DbType = System.Data.DbType.Binary
                    Dim bHold() As Byte = Nothing
                    Dim iPos As Integer = 0
                    If ret = -1 Then


                        iInFile = FreeFile()

                        FileSystem.FileOpen(iInFile, sFile, OpenMode.Binary, OpenAccess.Read)

                        ' The file is read as the remainder first and then in whole 10000-byte
                        ' blocks. For 25000 bytes, lLastLoopRem is 2 and lLastStage is 5000, so
                        ' 5000 bytes are read and then two 10000-byte blocks, ending with iPos at
                        ' 25000 and the bytes in file order.
                        lLastLoopRem = CInt(lFileSize \ 10000)
                        lLastStage = CInt(lFileSize Mod 10000)
                        ' An empty file binds a zero-length array. The loop below then runs no
                        ' times.
                        If lLastStage = 0 And lLastLoopRem = 0 Then
                            ReDim abytData(CShort(1))
                            abytData(0) = 0
                            bHold = New Byte() {}
                        ElseIf lLastStage > 0 Then
                            ReDim abytData(lLastStage - 1)
                            FileSystem.FileGet(iInFile, abytData)
                            ReDim Preserve bHold(iPos + lLastStage - 1)
                            System.Array.Copy(abytData, 0, bHold, iPos, lLastStage)
                            iPos = iPos + lLastStage
                        End If

                        ' From here on the buffer is a fixed 10000 bytes, so each FileGet fills
                        ' exactly one block.
                        ReDim abytData(9999)
                        For lLoop = 1 To lLastLoopRem
                            ' The percentage is scaled to 99 so that 100 is reported only after
                            ' the last block. For 25000 bytes, the first block gives CInt(10000 *
                            ' 99 / 25000) = 40.
                            If bStatusBar AndAlso Not (mcMisc.SilentMode) Then _
                            Call mcFloatingStatus.FloatingStatus(CInt(CLng(lLoop) * 10000 * 99 / lFileSize), lLoop * 10000, "", False)
                            FileSystem.FileGet(iInFile, abytData)
                            ReDim Preserve bHold(iPos + 10000 - 1)
                            System.Array.Copy(abytData, 0, bHold, iPos, 10000)
                            iPos = iPos + 10000
                        Next lLoop

                        If bStatusBar AndAlso Not (mcMisc.SilentMode) Then Call mcFloatingStatus.FloatingStatus(100, lFileSize, "", False)
                        ' iInFile is reset to 0 after closing, so Finally does not close the file
                        ' a second time.
                        FileClose(iInFile)
                        iInFile = 0
                        DBParam.Value = bHold

                        Dim sPrefix As String = String.Empty
                        ' SQL Server parameters take the "@" prefix and other engines ":". The "?"
                        ' placeholder in the command text is rewritten to match the parameter
                        ' named "BLOB".
                        If moParent.DBMS = DBMSList.ngMSSQL Then
                            sPrefix = "@"
                        Else
                            sPrefix = ":"
                        End If

                        mDbCommand.CommandText = mDbCommand.CommandText.Replace("?", sPrefix & "BLOB")
                        DBParam.ParameterName = "BLOB"
                        DBParam.Direction = System.Data.ParameterDirection.Input
                        DBParam.Size = iPos

                        OpenConnection()
                        ' Only text commands are prepared before execution.
                        If mDbCommand.CommandType = CommandType.Text Then
                            mDbCommand.Prepare()
                        End If

                        mDbCommand.ExecuteNonQuery()

                        LogDBInfo(Nothing)
                    End If
                End If
            End If
            ' The transaction is ended whether or not the binary step ran, and its result becomes
            ' the return value.
            ret = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBWriteBinary")
            ' When images are stored on an alternate DSN, the connection selector is returned to
            ' the primary connection after the write.
            If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then _
            meConnectionID = ConnectionType.ngConnectionPrimary

        Catch exp As Exception
            ' Errors are logged and shown, and the transaction is still ended, but the function
            ' returns 0 whatever DBEndTrans reports.
            LogDBError(exp, Nothing)  'log any db error that occured
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinarySQL - " & Err.Description, vbExclamation, "DBWriteBinaryGenericError")
            ret = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBWriteBinary")
            ret = 0
        Finally
            Call DBMousePointer(False, iDBDis)
            If iInFile <> 0 Then FileClose(iInFile)

            ' The lock is released before the connection is closed. The return value is set here,
            ' so it reflects whichever path ran.
            If bLockTaken Then Monitor.Exit(mobjLock)
            DBWriteBinarySQL = ret

            CloseConnection()
        End Try
    End Function

    Public Function StripLeadingZeros(ByVal sInput As String) As String Implements IDatabase.StripLeadingZeros
        Return modODBC.StripLeadingZeros(sInput)
    End Function

#End Region

#Region "Date functions"
    ''' <summary>
    ''' Returns the string concatenation operator for the current engine, padded with spaces so it
    ''' can be placed directly between expressions.
    ''' </summary>
    Public Function GetDBConcat() As String Implements IDatabase.GetDBConcat
        If DatabaseKind = DBMSList.ngOracle Then
            GetDBConcat = " || "
        Else
            GetDBConcat = " + "
        End If
    End Function

    ''' <summary>
    ''' Builds a modulo expression from two SQL expressions. For example, "a" and "7" give "
    ''' MOD(a,7) " on Oracle and " a % 7 " elsewhere.
    ''' </summary>
    Public Function GetDBMod(ByVal sDividend As String, ByVal sDivisor As String) As String Implements IDatabase.GetDBMod

        If DatabaseKind = DBMSList.ngOracle Then
            GetDBMod = " MOD(" & sDividend & "," & sDivisor & ") "
        Else
            GetDBMod = " " & sDividend & " % " & sDivisor & " "
        End If


    End Function

    ''' <summary>
    ''' Builds a conversion expression for sColName. The type name is lowercased first and any type
    ''' starting with "date" becomes "datetime". On Oracle, a type that matches no branch returns an
    ''' empty string.
    ''' </summary>
    Public Function GetDBConvert(ByVal sColName As String, _
           ByVal sToDataType As String, Optional ByVal sDateFormat As String = "") As String Implements IDatabase.GetDBConvert


        GetDBConvert = String.Empty
        sToDataType = LCase(sToDataType)
        ' Because "datetime" still begins with "date", the Oracle date branches below match it.
        If Left(sToDataType, 4) = "date" Then sToDataType = "datetime"

        If DatabaseKind = DBMSList.ngOracle Then
            If (Left(sToDataType, 7) = "varchar" Or Left(sToDataType, 4) = "char") And _
                 sDateFormat <> String.Empty Then
                GetDBConvert = "to_char(" & sColName & ", '" & sDateFormat & "')"

            ElseIf (Left(sToDataType, 7) = "varchar" Or Left(sToDataType, 4) = "char") And _
                sDateFormat = String.Empty Then
                GetDBConvert = "to_char(" & sColName & ")"
            ElseIf Left(sToDataType, 4) = "date" And sDateFormat <> String.Empty Then
                GetDBConvert = "to_date(" & sColName & ", '" & sDateFormat & "')"
            ElseIf Left(sToDataType, 4) = "date" And sDateFormat = String.Empty Then
                ' Without a format, Oracle dates are parsed as YYYYMMDD.
                GetDBConvert = "to_date(" & sColName & ", 'YYYYMMDD')"
            ElseIf Left(sToDataType, 9) = "timestamp" And sDateFormat <> String.Empty Then
                GetDBConvert = "to_timestamp(" & sColName & ", '" & sDateFormat & "')"
            ElseIf Left(sToDataType, 6) = "number" Or Left(sToDataType, 7) = "integer" Or Left(sToDataType, 7) = "numeric" Or Left(sToDataType, 5) = "float" Then
                '04/17/2013 added ability to return as non-integer
                GetDBConvert = "to_number(" & sColName & ")"

                '3/9/2011 adding test for uniqueidentifier
            ElseIf Left(sToDataType, 16) = "uniqueidentifier" Then
                GetDBConvert = "to_char(" & sColName & ")"

            End If

        Else

            ' Converts Oracle-style type names to SQL Server ones, for example "number" to "int".
            ' Other names, such as "varchar(10)", pass through as given.
            Select Case sToDataType
                Case "timestamp"
                    sToDataType = "datetime"
                Case "number"
                    sToDataType = "int"
                Case "float"
                    sToDataType = "float"


            End Select

            ' The format is mapped to CONVERT style codes: 112 for YYYYMMDD, 101 for MM/DD/YYYY
            ' and 108 for time. The date-and-time format joins a 101 date and a 108 time with a
            ' space. Any other format, including empty, omits the style argument.
            Select Case sDateFormat
                Case "YYYYMMDD"
                    GetDBConvert = "convert(" & sToDataType & ", " & sColName & ", 112)"
                Case "MM/DD/YYYY"
                    GetDBConvert = "convert(" & sToDataType & ", " & sColName & ", 101)"
                Case "MM/DD/YYYY HH:MM:SS"
                    GetDBConvert = "convert(" & sToDataType & ", " & sColName & ", 101) + ' ' + convert(" & sToDataType & ", " & sColName & ", 108)"
                Case Else
                    GetDBConvert = "convert(" & sToDataType & ", " & sColName & ")"
            End Select

        End If

    End Function

    ''' <summary>
    ''' Returns a datediff expression as text and runs nothing. The default empty string is returned
    ''' if building the text fails.
    ''' </summary>
    Public Function GetDBDateDiff(ByVal sDatePart As String, _
        ByVal sStartDate As String, ByVal sEndDate As String, Optional ByVal sFormat As String = "") As Object Implements IDatabase.GetDBDateDiff

        On Error GoTo Error_Handler

        GetDBDateDiff = String.Empty

        If DatabaseKind = DBMSList.ngOracle Then
            ' On Oracle the date part is quoted, so "day" yields "datediff('day',start,end)".
            ' Other engines receive it unquoted.
            sDatePart = "'" & sDatePart & "'"
        End If

        GetDBDateDiff = "datediff(" & sDatePart & "," & sStartDate & "," & sEndDate & ")"

        Exit Function

Error_Handler:
        mcMisc.MMErrorMsg(Err, "ODBC:", "GetDBDateDiff")

    End Function
#End Region

End Class
