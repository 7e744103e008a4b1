' Looks up practice, user, enterprise and scheduling preferences, checks and loads cached lists,
' writes files to binary columns over ODBC, and builds small SQL fragments that differ between
' Oracle and other databases. Each preference getter first checks that mcApp is initialized. It
' then rebuilds mcApp's where clauses if the current practice or user has changed, and passes a
' cache name and key to GetPref, which asks CheckCache and then reads raw or processed data from
' mcApp. LoadFromCache follows the same CheckCache-then-mcApp pattern for list caches.
' DBWriteBinarySQL streams a file into a parameterized statement while holding mobjLock. Failures
' handled here are shown through mcMisc and turned into a Nothing, False or 0 result rather than
' being thrown.
#Region "Imports"

Imports System.Diagnostics.CodeAnalysis
Imports System.Runtime.InteropServices
Imports GalraNo.Epm.Components.Odbc.modODBC

#End Region

Partial Public Class OdbcDatabaseApi
    Implements IDatabase

#Region "Constants and Declarations"

#End Region

#Region "Declarations"

    ''' <summary>
    ''' Runs two Select queries, one for the client anti cache and one for the enterprise (EPB
    ''' global) cache, and returns True only when each returns exactly one row. Any other row count,
    ''' or a runtime error, gives False. SilentMode is forced on while the queries run, and is
    ''' switched back off at the end only if it was off on entry.
    ''' </summary>
    Public Function CheckValidCache() As Boolean Implements IDatabase.CheckValidCache
        Dim iDBSys As Short
        Dim lEPData As Integer

        Dim rstAppEPMData As New MITAREXTransTSType
        Dim uTrans As New MITAREXTransType
        ' asTempEP receives the rows from DBLoadArray, but only the row count in lEPData is
        ' examined.
        Dim asTempEP(0, 0) As String
        Dim bFromPracCache As Boolean = False

        On Error GoTo CheckValidCache_Error

        CheckValidCache = True

        ' Remembers whether the caller already had silent mode on, so the exit path undoes only
        ' what this method changed.
        bFromPracCache = mcMisc.SilentMode

        If Not bFromPracCache Then mcMisc.SilentMode = True

        With uTrans
            .Init()

            .Trans = "Select"
            .Table = mcApp.GetTable(App.CacheNameEnum.eClientAntiCache)
            .Where = mcApp.GetWhere(App.CacheNameEnum.eClientAntiCache)
            .Columns = mcApp.GetColumns(App.CacheNameEnum.eClientAntiCache)
            .OrderBy = mcApp.GetOrderBy(App.CacheNameEnum.eClientAntiCache)
            .DBSys = mcApp.GetCacheType(App.CacheNameEnum.eClientAntiCache)
            ' DBLoadArray fills asTempEP and lEPData, which the message below reports as the
            ' number of rows returned; its return code goes through mcMisc.Process.
            mcMisc.Process(DBLoadArray(uTrans, asTempEP, iDBSys, lEPData))

            ' Zero rows and two or more rows both fail. For example, lEPData = 0 or lEPData = 2
            ' shows the message with the SQL text appended and returns False without running the
            ' second query.
            If lEPData <> 1 Then
                '  Display error message if more than one result was returned or if an error occurs
                mcMisc.ShowMessageBox("Rebuilding the practice pref cache did not return the expected amount of rows.  Database: " & Me.DBServer & "." & Me.DBName & "." & vbNewLine & _
                                            "Number of rows returned was :  " & lEPData & "." & vbNewLine & _
                                            "If the problem persists, please contact technical support." & vbNewLine & _
                                            uTrans.Sql, vbExclamation)

                CheckValidCache = False
                GoTo CheckValidCache_Exit
            End If

            ' The same uTrans object is set up again for the second query, with Init called before
            ' its fields are replaced.
            With uTrans
                .Init()

                .Trans = "Select"
                .Table = mcApp.GetTable(App.CacheNameEnum.eEPBGlobalCache)
                .Where = mcApp.GetWhere(App.CacheNameEnum.eEPBGlobalCache)
                .Columns = mcApp.GetColumns(App.CacheNameEnum.eEPBGlobalCache)
                .OrderBy = mcApp.GetOrderBy(App.CacheNameEnum.eEPBGlobalCache)
                .DBSys = mcApp.GetCacheType(App.CacheNameEnum.eEPBGlobalCache)
                mcMisc.Process(DBLoadArray(uTrans, asTempEP, iDBSys, lEPData))

                If lEPData <> 1 Then
                    '  Display error message if more than one result was returned or if an error occurs
                    mcMisc.ShowMessageBox("Rebuilding the enterprise pref cache did not return the expected amount of rows.  Database: " & Me.DBServer & "." & Me.DBName & "." & vbNewLine & _
                                                "Number of rows returned was :  " & lEPData & "." & vbNewLine & _
                                                "If the problem persists, please contact technical support." & vbNewLine & _
                                                uTrans.Sql, vbExclamation)

                    CheckValidCache = False
                    GoTo CheckValidCache_Exit
                End If

            End With

        End With 'utrans

CheckValidCache_Exit:

        ' Both the success path and the error path arrive here. Silent mode stays on if it was
        ' already on at entry; otherwise it is switched back off.
        If bFromPracCache Then Exit Function

        mcMisc.SilentMode = False

        Exit Function

CheckValidCache_Error:
        ' The error path reports through MMErrorMsg and then jumps to the exit label, so silent
        ' mode is still restored.
        CheckValidCache = False
        mcMisc.MMErrorMsg(Err, "NGEPMBODBCAPI:", "CheckValidCache")
        GoTo CheckValidCache_Exit

    End Function

    ''' <summary>
    ''' Chooses one of the practice caches from the key's band of 100 above 1000, then asks GetPref
    ''' for the value with the key shifted down by the start of that band. Returns Nothing if mcApp
    ''' is not initialized or the key is outside every listed band.
    ''' </summary>
    Public Function GetPracticePref(ByVal ePref As App.PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements IDatabase.GetPracticePref
        Dim lRelativePref As Integer
        Dim sReturn As String = String.Empty
        Dim sImagePath As String = String.Empty
        Dim objReturn As Object = Nothing

        GetPracticePref = Nothing

        If Not mcApp.AppClassInit() Then
            Exit Function
        End If

        ' When mcApp holds a different practice than mcMisc, the where clauses are rebuilt and the
        ' practice and country globals are refreshed before any cache is read, so the lookup is
        ' made for the current practice.
        If mcApp.PracticeID <> mcMisc.PracticeID Then
            mcApp.InitWhere()
            gsPracticeID = mcMisc.PracticeID
            gsCountryKey = mcMisc.CountryKey
        End If

        ' Example: key 1307 gives 307, which falls in the logo band. The key passed on is 1307 -
        ' 300 = 1007, and GetPref uses 1007 Mod 1000 = 7 as the index it hands to mcApp. The last
        ' argument (300) only restores the original number in GetPref's error text.
        lRelativePref = ePref - 1000

        Select Case lRelativePref
            Case 0 To 99        '1000 - 1099 Practice Internal Preferences
                GetPracticePref = GetPref(App.CacheNameEnum.eDemographicCache, ePref, bFormatRaw)
            Case 100 To 199     '1100 - 1199 Practice External Preferences
                GetPracticePref = GetPref(App.CacheNameEnum.eDemographicAssocCache, ePref - 100, bFormatRaw, 100)
            Case 200 To 299     '1200 - 1299 ClientDSN Preferences
                GetPracticePref = GetPref(App.CacheNameEnum.eClientDSNCache, ePref - 200, bFormatRaw, 200)
            Case 300 To 399     '1300 - 1399 Practice Logos
                ' The logo value is turned into a string. Only for key 1307, and only when the
                ' value is neither empty nor "False", is it treated as an image path: it is read
                ' through DBReadBinary, and sReturn replaces the path as the result.
                objReturn = Convert.ToString(GetPref(App.CacheNameEnum.eImageCache, ePref - 300, bFormatRaw, 300))
                'If the return is not blank the save if off to disk
                '3/4/2002 Added condition on value of ePref.
                If objReturn <> String.Empty And Not objReturn.Equals("False") And ePref = 1307 Then
                    sImagePath = objReturn
                    DBReadBinary(sImagePath, sReturn, True, False, "")
                    objReturn = sReturn
                End If
                GetPracticePref = objReturn
            Case 400 To 499     '1400 - 1499 Practice Operational Data
                GetPracticePref = GetPref(App.CacheNameEnum.eClientProductCache, ePref - 400, bFormatRaw, 400)
            Case 500 To 599     '1500 - 1599 Practice Services
                GetPracticePref = GetPref(App.CacheNameEnum.eClientServiceCache, ePref - 500, bFormatRaw, 500)
            Case 600 To 699     '1600 - 1699 Practice Measures
                GetPracticePref = GetPref(App.CacheNameEnum.eDemographicMsr, ePref - 600, bFormatRaw, 600)
            Case 700 To 799      '1700 - 1799 Practice Nonconformance
                GetPracticePref = GetPref(App.CacheNameEnum.eClientAntiCache, ePref - 700, bFormatRaw, 700)
            Case 800 To 899     '1800 - 1899 Practice Security
                GetPracticePref = GetPref(App.CacheNameEnum.eClientSecurityCache, ePref - 800, bFormatRaw, 800)
            Case 900 To 999     '1900 - 1999 ITS Practice DSN Preferences
                GetPracticePref = GetPref(App.CacheNameEnum.eITSClientDSNCache, ePref - 900, bFormatRaw, 900)
            ' Relative values 1000 to 1099 and 1200 to 2499, that is keys 2000 to 2099 and 2200 to
            ' 4499, match no band and reach Case Else.
            Case 1100 To 1199   '2100 - 2199 Feature Preferences
                GetPracticePref = GetPref(App.CacheNameEnum.eClientFeaturesCache, ePref - 1100, bFormatRaw, 1100)
            Case 2500 To 2999   '4500 - 4999 Practice Imaging
                GetPracticePref = GetPref(App.CacheNameEnum.eClientImagingCache, ePref - 2500, bFormatRaw, 2500)
            Case Else
                mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetPracPref - Invalid practice preference.  [ePref = " & ePref & "]", vbExclamation)
        End Select

    End Function

    ''' <summary>
    ''' Reads one cache entry once CheckCache reports the cache usable. Raw mode calls
    ''' mcApp.GetRawData with a trailing 1; otherwise it calls GetProcessedData. Because lPref Mod
    ''' 1000 keeps only the last three digits, callers may pass either the full key or the banded
    ''' key. iOffset is used only to rebuild the caller's original key for the error message. The
    ''' result is Nothing when CheckCache fails or an error occurs.
    ''' </summary>
    Private Function GetPref(ByVal eCacheName As App.CacheNameEnum, _
                             ByVal lPref As Integer, _
                             ByVal bFormatRaw As Boolean, _
                             Optional ByVal iOffset As Short = 0) As Object

        GetPref = Nothing

        On Error GoTo GetPref_Error

        If CheckCache(eCacheName) Then
            If bFormatRaw Then
                GetPref = mcApp.GetRawData(eCacheName, lPref Mod 1000, 1)
            Else
                GetPref = mcApp.GetProcessedData(eCacheName, lPref Mod 1000)
            End If
        Else
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetPref - CheckCache error.", vbExclamation)
        End If

GetPref_Exit:
        Exit Function

GetPref_Error:
        ' Example: GetPracticePref for key 1412 passes lPref 1012 with offset 400, so the message
        ' names preference #1412.
        mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetPref - " & "Error retrieving preference for #" & CStr(lPref + iOffset) _
                              & "." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, vbExclamation)

        GoTo GetPref_Exit
    End Function

    ''' <summary>Returns the user preference if the passed parameter in this function.</summary>
    ''' <param name="ePref">See PreferenceKeyID Enum. </param>
    ''' <returns>If ePref is being passed then it returns the associated user preference.</returns>
    Public Function GetUserPref(ByVal ePref As App.PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements IDatabase.GetUserPref
        GetUserPref = Nothing

        If Not mcApp.AppClassInit() Then Exit Function

        ' Where clauses are rebuilt when mcApp holds a different user than mcMisc, so the cache
        ' read below is made for the current user.
        If mcApp.UserID <> mcMisc.User Then mcApp.InitWhere()

        ' The cache is chosen by thousands: the key's quotient by 1000 must equal the quotient of
        ' the cache's base from mcApp.GetBase. The user cache is tested first, so if both bases
        ' fall in the same thousand, the user cache wins.
        If ePref \ 1000 = mcApp.GetBase(App.CacheNameEnum.eUserCache) \ 1000 Then
            If mcApp.UserID <> mcMisc.User Then mcApp.InitWhere()
            GetUserPref = GetPref(App.CacheNameEnum.eUserCache, ePref, bFormatRaw)
        ElseIf ePref \ 1000 = mcApp.GetBase(App.CacheNameEnum.eUserPreferencesCache) \ 1000 Then
            If mcApp.UserID <> mcMisc.User Then mcApp.InitWhere()
            GetUserPref = GetPref(App.CacheNameEnum.eUserPreferencesCache, ePref, bFormatRaw)
        Else
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetUserPref - Invalid user preference.", vbExclamation)
        End If

    End Function

    ''' <summary>Returns the enterprise preference if the passed parameter in this function.</summary>
    ''' <param name="ePref">See PreferenceKeyID Enum. </param>
    ''' <returns>If ePref is being passed then it returns the associated enterprise preference.</returns>
    Public Function GetEnterprisePref(ByVal ePref As App.EnterprisePreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements IDatabase.GetEnterprisePref
        GetEnterprisePref = Nothing

        If Not mcApp.AppClassInit() Then Exit Function

        ' Only an empty practice in mcApp triggers InitWhere here. The key is passed unchanged,
        ' and GetPref uses its last three digits.
        If String.IsNullOrEmpty(mcApp.PracticeID) Then mcApp.InitWhere()
        GetEnterprisePref = GetPref(App.CacheNameEnum.eEPBGlobalCache, ePref, bFormatRaw)

    End Function


    Public Function GetASPref(ByVal ePref As App.PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements IDatabase.GetASPref
        GetASPref = Nothing

        If Not mcApp.AppClassInit() Then Exit Function

        ' Uses the same thousands-band test as GetUserPref, against the appointment scheduling
        ' cache. The where clauses are rebuilt if either the practice or the user differs from
        ' mcMisc.
        If ePref \ 1000 = mcApp.GetBase(App.CacheNameEnum.eASPreferencesCache) \ 1000 Then
            If mcApp.PracticeID <> mcMisc.PracticeID _
            OrElse mcApp.UserID <> mcMisc.User Then
                mcApp.InitWhere()
            End If
            GetASPref = GetPref(App.CacheNameEnum.eASPreferencesCache, ePref, bFormatRaw)
        Else
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetASPref - Invalid appointment scheduling preference.", vbExclamation)
        End If

    End Function

    Public Function GetASTooltipPref(ByVal ePref As App.PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements IDatabase.GetASTooltipPref
        GetASTooltipPref = Nothing

        If Not mcApp.AppClassInit() Then Exit Function

        If ePref \ 1000 = mcApp.GetBase(App.CacheNameEnum.eASTooltipPreferencesCache) \ 1000 Then
            ' Or evaluates both comparisons, whereas OrElse in GetASPref may stop after the first;
            ' the decision to call InitWhere is the same either way.
            If mcApp.PracticeID <> mcMisc.PracticeID _
            Or mcApp.UserID <> mcMisc.User Then
                mcApp.InitWhere()
            End If
            GetASTooltipPref = GetPref(App.CacheNameEnum.eASTooltipPreferencesCache, ePref, bFormatRaw)
        Else
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetASPref - Invalid appointment scheduling tooltip preference.", vbExclamation)
        End If

    End Function

    ''' <summary>
    ''' Fills asCacheData from the list cache chosen by eCacheMode, once CheckCache confirms that
    ''' cache. The result is CheckCache's value stored as a Short, so a True becomes -1 and means
    ''' the loader ran. An unknown mode shows a message and returns 0.
    ''' </summary>
    Public Function LoadFromCache(ByRef asCacheData(,) As String, _
                                  ByVal eCacheMode As App.CacheMode, _
                                  Optional ByVal vParm1 As Object = Nothing, _
                                  Optional ByVal vParm2 As Object = Nothing, _
                                  Optional ByVal vParm3 As Object = Nothing) As Short Implements IDatabase.LoadFromCache

        Dim sParm1 As String
        Dim sParm2 As String
            '                           ''Parameters :
            '                           '    vParm1 = ResponsePtr in Htable
            '                           '    vParm2 = rsSecurity As MITAREXTransType

        If IsNothing(vParm1) Then
            sParm1 = String.Empty
        Else
            sParm1 = vParm1
        End If

        If IsNothing(vParm2) Then
            sParm2 = String.Empty
        Else
            sParm2 = vParm2
        End If

        LoadFromCache = 0

        Select Case eCacheMode
            Case App.CacheMode.eGetTranCodeMstrInfo, _
                 App.CacheMode.eLoadTranCodeMstr, _
                 App.CacheMode.eLoadTranCodeMstrAll, _
                 App.CacheMode.eLoadActiveTranCodeMstr, _
                 App.CacheMode.eLoadNDCActiveTranCodeMstr

                ' The transaction code modes make no practice check. They pass both string
                ' parameters, plus an empty string, to LoadTranCodeMstr.
                LoadFromCache = CheckCache(App.CacheNameEnum.eTransDetCodeCache)

                If LoadFromCache = -1 Then
                    mcApp.LoadTranCodeMstr(asCacheData, eCacheMode, sParm1, sParm2, "")
                Else
                    mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", vbExclamation)
                End If

            Case App.CacheMode.eLoadRenderingProviders, App.CacheMode.eLoadTaggedRenderingProviders

                ' The provider, location and scheduling-location lists first rebuild the where
                ' clauses when the practice has changed.
                If mcApp.PracticeID <> mcMisc.PracticeID Then mcApp.InitWhere()

                ' The two provider modes check different caches but share one loader, which
                ' receives eCacheMode to tell them apart.
                If eCacheMode = App.CacheMode.eLoadRenderingProviders Then
                    LoadFromCache = CheckCache(App.CacheNameEnum.eRenderingProvidersCache)
                Else
                    LoadFromCache = CheckCache(App.CacheNameEnum.eTaggedRenderingProvidersCache)
                End If

                If LoadFromCache = -1 Then
                    mcApp.LoadRenderingProviders(asCacheData, eCacheMode)
                Else
                    mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", vbExclamation)
                End If

            Case App.CacheMode.eLoadLocations

                If mcApp.PracticeID <> mcMisc.PracticeID Then mcApp.InitWhere()

                LoadFromCache = CheckCache(App.CacheNameEnum.eLocationsCache)

                If LoadFromCache = -1 Then
                    mcApp.LoadLocations(asCacheData, eCacheMode)
                Else
                    mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", vbExclamation)
                End If

            Case App.CacheMode.eLoadSchedulingLocations

                If mcApp.PracticeID <> mcMisc.PracticeID Then mcApp.InitWhere()

                LoadFromCache = CheckCache(App.CacheNameEnum.eSchedulingLocationsCache)

                If LoadFromCache = -1 Then
                    mcApp.LoadSchedulingLocations(asCacheData, eCacheMode)
                Else
                    mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", vbExclamation)
                End If

            Case Else
                mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - Invalid Cache Mode.", vbExclamation)
        End Select


    End Function
    ''' <summary>
    ''' Returns only the file or proc name without the path
    ''' </summary>
    Private Function GetFileName(ByVal sFilePath As String) As String
        Dim sTempFile As String = String.Empty
        Dim sFileName As String = String.Empty
        Dim iBackSlashPos As Short

        ' Finds the last backslash by calling InStr repeatedly from just past each match until
        ' none is left, then keeps the text after it. Example: "C:\img\logo.bmp" has backslashes
        ' at 3 and 7, so Right with 15 - 7 = 8 gives "logo.bmp". A path with no backslash leaves
        ' iBackSlashPos at 0 and is returned whole.
        If Len(sFilePath) > 0 Then
            sTempFile = sFilePath
            Dim iNextPos As Short = InStr(1, sTempFile, "\")
            Do Until iNextPos = 0
                iBackSlashPos = iNextPos
                iNextPos = InStr(iNextPos + 1, sTempFile, "\")
            Loop
            sFileName = Microsoft.VisualBasic.Right(sTempFile, (Len(sFilePath) - iBackSlashPos))
        Else
            sFileName = sFilePath
        End If

        GetFileName = sFileName

    End Function

    Public Function FormatQuotes(ByVal sInput As String, ByVal iFormat As TransTypeFormat) As String Implements IDatabase.FormatQuotes
        FormatQuotes = FormatQuotesBase(sInput, iFormat)
    End Function

    Public Sub ResetCache(ByVal eCacheID As App.PrefCacheID) Implements IDatabase.ResetCache
        mcApp.ResetCache(eCacheID)
    End Sub

    ''' <summary>Format of the data that will be used when dealing with Image fields and ODBC</summary>
    ''' <changed>
    '''     2344  12/09/2011 TWI 46082: EPM: Create 'new' DBWriteBinary which uses SqlParamData (ODBC only)
    ''' </changed>
    <SuppressMessage("Microsoft.Globalization", "CA1303")>
    <SuppressMessage("Microsoft.Design", "CA1031")>
    <SuppressMessage("Microsoft.Usage", "CA2202")>
    <SuppressMessage("Microsoft.Performance", "CA1811")>
    Public Function DBWriteBinarySQL(ByVal sSQL As String, _
                                     ByVal sFile As String, _
                                     Optional ByVal bSuppressStatus As Boolean = True) As Integer Implements IDatabase.DBWriteBinarySQL
        ' Returns the DBEndTrans result when every step succeeds, the code of the failing step
        ' otherwise, and 0 after a runtime error. Attempt and DBExecDirect signal success with -1.
        Dim iErrorCode As Short
        Dim iFileNum As Short
        Dim iFileSize As Integer
        Dim iHstmtImage As Integer
        Dim iFullBufferCount As Integer
        Dim iLastBufferLen As Integer
        Dim abInsert() As Byte
        Dim iI As Integer
        Dim bDisplayStatusBar As Boolean
        Dim lDummy As Integer
        Dim iDummy As Short
        Dim bLockTaken As Boolean = False

        Dim iRetVal As Integer = 0

        On Error GoTo DBWriteBinary_Error

        DBMousePointer(True, iDummy)
        ' The file length is used both as the bound column size and to split the upload into
        ' chunks.
        iFileSize = CInt(FileLen(sFile))

        ' Progress is shown only for files over 40000 bytes, only when the caller passes
        ' bSuppressStatus False, and only when silent mode is off.
        If iFileSize > 40000 And Not bSuppressStatus Then
            bDisplayStatusBar = True

            If Not mcMisc.SilentMode Then
                With mcFloatingStatus
                    .FloatingCaption = "Saving File to Database (bytes)..."
                    .MaxRecValue = iFileSize
                    .Go()
                End With
            End If
        Else
            bDisplayStatusBar = False
        End If

        ' The lock is held from statement allocation until exit. bLockTaken makes the exit path
        ' release it only if this call actually took it, including after an error.
        System.Threading.Monitor.Enter(mobjLock)
        bLockTaken = True
        iErrorCode = Attempt(SQLAllocStmt(macConstants(meConnectionID).Hdbc, iHstmtImage), "DBWriteBinary SQLAllocStmt", 1)
        ' The new statement handle is stored in the connection entry so that DBEndTrans receives
        ' it at the end.
        macConstants(meConnectionID).Hstmt = iHstmtImage
        If iErrorCode = -1 Then

            ' Parameter 1 is bound as input binary data with length indicator -2, which ODBC
            ' defines as SQL_DATA_AT_EXEC. No data is supplied now; executing sSQL waits for it,
            ' and SQLParamData and SQLPutData supply it below.
            iErrorCode = Attempt(SQLBindParameter(iHstmtImage,
                                           Convert.ToInt16(1),
                                           SQL_PARAM_INPUT,
                                           SQL_C_BINARY,
                                           SQL_LONGVARBINARY,
                                           iFileSize,
                                           Convert.ToInt16(0),
                                           lDummy,
                                           0,
                                           -2), "DBWriteBinary SQLBindParameter", 1)

            If iErrorCode = -1 Then
                iErrorCode = Me.DBExecDirect(iHstmtImage, sSQL, "DBWriteBinary SQlExecDirect sSQL = " & sSQL)
                If iErrorCode = -1 Then

                    ' This first SQLParamData call moves the statement to the parameter that needs
                    ' data, which must happen before SQLPutData is called.
                    iErrorCode = Attempt(SQLParamData(iHstmtImage, lDummy), "DBWriteBinary SQLParamData", 1)

                    If iErrorCode = -1 Then

                        iFileNum = FreeFile()
                        FileOpen(iFileNum, sFile, OpenMode.Binary, OpenAccess.Read)

                        ' The file is sent in chunks of 10000 bytes. Example: a 25000-byte file
                        ' gives 2 full chunks and a 5000-byte remainder. The first 5000 bytes are
                        ' read and sent as the remainder, then the next 20000 in two full chunks,
                        ' so the data stays in file order.
                        iFullBufferCount = iFileSize \ 10000
                        iLastBufferLen = iFileSize Mod 10000
                        ' An empty file still sends one zero-length SQLPutData, so the parameter
                        ' receives a value.
                        If iLastBufferLen = 0 And iFullBufferCount = 0 Then
                            ReDim abInsert(1)
                            iErrorCode = Attempt(SQLPutData(iHstmtImage, abInsert(0), iLastBufferLen), "DBWriteBinary SQLPutData", 1)
                        ElseIf iLastBufferLen > 0 Then
                            ReDim abInsert(iLastBufferLen - 1)
                            FileGet(iFileNum, abInsert)
                            iErrorCode = Attempt(SQLPutData(iHstmtImage, abInsert(0), iLastBufferLen), "DBWriteBinarySQL SQLPutData", 1)
                        End If

                        ' Each FileGet in the loop fills the whole 10000-byte array, one full
                        ' chunk per call.
                        ReDim abInsert(9999)

                        ' DATA SENDS GO HERE....LOOP...

                        For iI = 1 To iFullBufferCount
                            If bDisplayStatusBar Then
                                ' During the loop the percentage is scaled to at most 99. Example:
                                ' chunk 2 of a 25000-byte file shows 2 * 10000 * 99 / 25000 = 79
                                ' and 20000 bytes; 100 is shown only after the loop.
                                If Not mcMisc.SilentMode Then mcFloatingStatus.FloatingStatus(CInt(((CDbl(iI) * 10000 * 99) / iFileSize)), (iI * 10000))
                            End If

                            FileGet(iFileNum, abInsert)
                            iErrorCode = Attempt(SQLPutData(iHstmtImage, abInsert(0), 10000), "DBWriteBinarySQL SQLPutData", 1)
                        Next

                        If bDisplayStatusBar Then
                            If Not mcMisc.SilentMode Then mcFloatingStatus.FloatingStatus(100, iFileSize)
                        End If

                        ' CLOSE FILE

                        FileClose(iFileNum)
                        ' Resetting the file number stops the error path from closing the file a
                        ' second time.
                        iFileNum = 0

                        ' FINALLY CALL THIS FUNCTION BEFORE COMMIT

                        iErrorCode = Attempt(SQLParamData(iHstmtImage, iRetVal), "DBWriteBinarySQL SQLParamData", 1)

                        ' A code of 2716 from the closing SQLParamData is reported as the driver's
                        ' size limit; execution still goes on to DBEndTrans.
                        If iErrorCode = 2716 Then
                            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinarySQL - Data not saved.  Binary data size exceeded database driver limit.", vbExclamation)
                        End If

                    End If

                End If

            End If

        End If

        ' This runs whether or not the steps above succeeded. Its result is what the function
        ' returns only when they did, so a failed write is not reported as success.
        If iErrorCode = -1 Then
            iErrorCode = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBWriteBinary")
        Else
            DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBWriteBinary")
        End If

DBWriteBinary_Exit:
        ' Both the success path and the error path pass through here. When images are stored on
        ' the alternate DSN, the connection selector is put back to the primary connection.
        If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
            meConnectionID = ConnectionType.ngConnectionPrimary
        End If

        DBMousePointer(False, iDummy)
        If bLockTaken Then System.Threading.Monitor.Exit(mobjLock)
        DBWriteBinarySQL = iErrorCode
        Exit Function


DBWriteBinary_Error:
        mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinarySQL - " & Err.Description, vbExclamation, "DBWriteBinaryGenericError")
        ' The file is closed on error only if it is still open.
        If iFileNum <> 0 Then FileClose(iFileNum)
        ' After this, an error in the cleanup calls below is raised to the caller instead of
        ' re-entering this handler.
        On Error GoTo 0
        ' This is the same closing SQLParamData and DBEndTrans as the normal path, so the
        ' statement and transaction are ended after an error too, and the write is reported as failed.
        Call Attempt(SQLParamData(iHstmtImage, iRetVal), "DBWriteBinary SQLParamData", 1)
        Call DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBWriteBinary")
        iErrorCode = 0
        GoTo DBWriteBinary_Exit

    End Function

    Public Function StripLeadingZeros(ByVal sInput As String) As String Implements IDatabase.StripLeadingZeros
        StripLeadingZeros = modODBC.StripLeadingZeros(sInput)
    End Function

    Public Function GetDBConcat() As String Implements IDatabase.GetDBConcat
        ' Oracle joins strings with || and other databases with +. The surrounding spaces let the
        ' result sit directly between two operands.
        If DatabaseType = DBMSList.ngOracle Then
            GetDBConcat = " || "
        Else
            GetDBConcat = " + "
        End If
    End Function

    Public Function GetDBMod(ByVal sDividend As String, ByVal sDivisor As String) As String Implements IDatabase.GetDBMod
        ' Example: GetDBMod("a", "7") gives " MOD(a,7) " on Oracle and " a % 7 " elsewhere.
        If DatabaseType = DBMSList.ngOracle Then
            GetDBMod = " MOD(" & sDividend & "," & sDivisor & ") "
        Else
            GetDBMod = " " & sDividend & " % " & sDivisor & " "
        End If
    End Function

    ''' <summary>
    ''' Builds a conversion expression for a column. On Oracle it uses to_char, to_date,
    ''' to_timestamp or to_number; elsewhere it uses convert with an optional style code. An Oracle
    ''' type that matches no branch returns an empty string.
    ''' </summary>
    Public Function GetDBConvert(ByVal sColName As String, ByVal sToDataType As String, Optional ByVal sDateFormat As String = "") As String Implements IDatabase.GetDBConvert
        GetDBConvert = String.Empty

        sToDataType = LCase(sToDataType)

        ' Type names are lowercased first, and any name starting with "date", such as "date" or
        ' "datetime2", becomes "datetime". The Oracle date branches therefore see "datetime",
        ' whose first four letters still match "date".
        If Left(sToDataType, 4) = "date" Then
            sToDataType = "datetime"
        End If

        If DatabaseType = DBMSList.ngOracle Then
            If (Left(sToDataType, 7) = "varchar" Or Left(sToDataType, 4) = "char") And sDateFormat <> String.Empty Then
                GetDBConvert = "to_char(" & sColName & ", '" & sDateFormat & "')"
            ElseIf (Left(sToDataType, 7) = "varchar" Or Left(sToDataType, 4) = "char") And sDateFormat = String.Empty Then
                GetDBConvert = "to_char(" & sColName & ")"
            ElseIf Left(sToDataType, 4) = "date" And sDateFormat <> String.Empty Then
                GetDBConvert = "to_date(" & sColName & ", '" & sDateFormat & "')"
            ElseIf Left(sToDataType, 4) = "date" And sDateFormat = String.Empty Then
                ' With no format given, Oracle dates are parsed with the 'YYYYMMDD' pattern.
                GetDBConvert = "to_date(" & sColName & ", 'YYYYMMDD')"
            ElseIf Left(sToDataType, 9) = "timestamp" And sDateFormat <> String.Empty Then
                GetDBConvert = "to_timestamp(" & sColName & ", '" & sDateFormat & "')"
            ElseIf Left(sToDataType, 6) = "number" Or Left(sToDataType, 7) = "integer" Or Left(sToDataType, 7) = "numeric" Or Left(sToDataType, 5) = "float" Then
                GetDBConvert = "to_number(" & sColName & ")"
            ElseIf Left(sToDataType, 16) = "uniqueidentifier" Then
                GetDBConvert = "to_char(" & sColName & ")"
            End If
        Else
            ' Outside Oracle, "timestamp" maps to datetime and "number" to int; other names pass
            ' through unchanged.
            Select Case sToDataType
                Case "timestamp"
                    sToDataType = "datetime"
                Case "number"
                    sToDataType = "int"
                Case "float"
                    sToDataType = "float"
            End Select

            ' Styles 112, 101 and 108 are SQL Server convert styles for yyyymmdd, mm/dd/yyyy and
            ' hh:mi:ss. Any other format string gets a plain convert. Example: ("col",
            ' "varchar(10)", "MM/DD/YYYY") gives "convert(varchar(10), col, 101)".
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

#End Region


End Class
