Imports GalraNo.Data
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc

''' <summary>
''' What Database (NGEPMCDB) calls on its database layer (moDB): OdbcDatabase over GalraNo.Data, or
''' OdbcDatabaseApi over the raw ODBC calls.
''' </summary>
Public Interface IDatabase
    WriteOnly Property AppBuild() As String
    WriteOnly Property AppName() As String
    Property ApptNbrLastModified() As String
    Property Async() As Boolean
    Function Attempt(iResultCode As Short, sError As String, iCritical As Short) As Short
    Property BatchNbrLastModified() As String
    Function CheckValidCache() As Boolean
    Sub Connect()
    Function CreateGUID() As String
    Function CreateIndexConversion(ByVal bUnique As Boolean, ByVal bClustered As Boolean) As String
    Function CreateTempTableConversion(ByRef sTableName As String, ByVal sTableNamePrefix As String) As String
    Function CreateTempTableOnCommitPreserveRows() As String
    Sub DBAddComboDeselect(ByVal cCtrl As Object)
    Function DBBatchInsert(ByVal sBatchInsertTable As String, ByVal sBatchInsertFile As String, ByVal sBatchInsertColumns As String, ByVal sBatchInsertFormats As String, ByVal sBatchInsertBatchSize As String, ByVal sDelimiter As String, ByVal bTruncateTable As Boolean) As Short
    Function DBBuildMultiSelectSQL(ByVal sColumn As String, ByVal oCtrl As Object, ByVal iKeyColumn As Short) As String
    Function DBCheckComboDeselect(ByVal cCtrl As Object) As Boolean
    Sub DBCheckComboSelectAllOptions(ByVal cCtrl As Object)
    Function DBCheckSingleQuotes(ByVal sString As String) As String
    Function DBCheckSQL(sSQL As String) As String
    Function DBCounter(ByVal eType As CounterType, ByVal sMode As CounterMode, Optional ByVal sUpdateValue As String = "", Optional ByRef bExecFlag As Boolean = False) As String
    Function DBDeleteBinary(sImageID As String) As Short
    Function DBDescribeError(Hdbc As Integer, Hstmt As Integer, sError As String, ByRef lNative As Integer) As Short
    Function DBDescribeErrorCode(ByVal lError As Integer) As Integer
    Function DBDisconnect() As Short
    Function DBDropTempTable(ByVal sTableName As String) As Short
    Function DBDropTempTableNoExec(ByVal sTableName As String) As String
    Function DBEndTrans(ByVal Hdbc As Integer, ByVal Hstmt As Integer, ByVal sProc As String) As Short
    Function DBExecAsync(ByVal sSQL As String, ByRef lRows As Integer, ByVal bInProgress As Boolean) As Short
    Function DBExecDirect(ByVal lHstmt As Integer, ByVal sSQL As String, ByVal sError As String) As Short
    Function DBExecDirectAsync(ByVal bInProgress As Boolean, ByVal lHstmt As Integer, ByVal sSQL As String, ByRef sError As String) As Short
    Function DBExecManyTS(ByRef acTransTS() As MITAREXTransTSType, Optional ByVal bShowStatus As Boolean = False, Optional ByVal bThrowEx As Boolean = False) As Short
    Function DBExecOne(ByVal sSQL As String, ByRef lRows As Integer, Optional ByVal bAllocateStatement As Boolean = True) As Short
    Function DBExecStoredProcedure(ByVal lHstmt As Integer, ByVal cProcedure As MITAREXProcedure, ByVal Optional bResultSet As Boolean = False) As Short
    Function DBFormat(ByVal sItem As String, ByVal iType As TransTypeFormat, ByVal bSwitch As Boolean) As String
    Function DBGetCodeFileDesc(ByVal sCodeListFile As String, ByVal sCodeValue As String, ByVal iFormat As Short, Optional ByVal vDelim As Object = Nothing) As String
    Function DBGetCodeTableAttribute1(ByVal sCodeType As String, ByVal sCodeValue As String) As String
    Function DBGetDateTime(ByVal sFormat As String) As String
    Function DBGetKey2(ByVal sKeyID As String) As String
    Function DBGetMasterIndex(ByVal sCodeKey As String, ByVal sTableType As String) As Short
    Function DBGetNativeSQL(ByVal sInput As String) As String
    Function DBGetTimeStamp(ByVal cTransTS As MITAREXTransTSType, ByVal sMode As String) As Short
    Function DBGetUpdateSignature() As String
    Function DBGetZipData(ByVal oTrans() As Object, ByVal sZip As String, ByVal iFields As Short) As Short
    Function DBInitDSN(ByVal sDSN As String, Optional ByVal sDBUser As String = "", Optional ByVal sDBPassword As String = "") As Short
    Function DBInitEnvironment(Optional ByVal oFrm As Object = Nothing, Optional ByVal bSkipMasters As Boolean = False, Optional ByVal sConnectionString As String = Nothing) As Short
    Function DBLoadArray(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, Optional ByRef abBinOut As Object = Nothing) As Short
    Function DBLoadCodeListFile(ByVal cCtrl As Object, ByVal sCodeListFile As String, ByVal iFormat As Integer, Optional ByVal bShowHiddenItems As Boolean = False) As Short
    Function DBLoadCodeListFileArray(ByRef asCodeDesc(,) As String, ByVal sCodeListFile As String, ByVal iFormat As Short, Optional ByVal bShowHiddenItems As Boolean = True, Optional ByVal bBypassRefresh As Boolean = False) As Short
    Function DBLoadCodeListFileToTable(ByVal sCodeListFile As String, ByVal iFormat As Short, Optional ByVal bShowHiddenItems As Boolean = True, Optional ByVal bBypassRefresh As Boolean = False, Optional ByVal bAddNone As Boolean = False) As System.Data.DataTable
    Function DBLoadColumns(ByVal iIndex As Short, ByRef dtCols As Object) As Short
    Function DBLoadMulti(ByVal oCtrl As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer) As Short
    Function DBLoadProcedureParms(ByVal sProcedureName As String) As Short
    Function DBLoadSingle(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef abBinOut As Object = Nothing) As Short
    Sub DBMousePointer(ByVal bMode As Boolean, ByVal iSavePointer As Integer)
    ReadOnly Property DBMS() As DBMSList
    ReadOnly Property DBMSName() As String
    ReadOnly Property DBMSVersion() As String
    ReadOnly Property DBName() As String
    ReadOnly Property DBProcessing() As Boolean
    Function DBReadBinary(sImageID As String, ByRef sFile As String, Optional bCacheInd As Boolean = False, Optional bSkipCache As Boolean = False, Optional sImageType As String = "") As Short
    Function DBReadBinary(sImageID As String, ByRef outputStream As System.IO.MemoryStream) As Short
    Function DBRefreshMasters(ByVal sTableType As String) As Short
    Function DBRowCount(ByVal lHstmt As Integer) As Short
    ReadOnly Property DBServer() As String
    Function DBSetMaxLengths(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef dtSchema As Object = Nothing) As Short
    Function DBStartTrans(ByVal Hdbc As Integer, ByVal Hstmt As Integer, ByVal sProc As String, ByVal sSQL As String, ByRef iNumCols As Short) As Short
    ReadOnly Property DBSubsetMode() As Boolean
    Function DBTransMulti(ByVal oTrans As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer) As Short
    Function DBTransSingle(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef abBinOut As Object = Nothing) As Short
    Function DBTransText(ByVal oTrans As Object, ByRef cTrans As MITAREXTransType) As Short
    Function DBWriteBinary(ByVal sTrans As String, ByVal sImageID As String, ByVal sFile As String, Optional ByVal bCacheInd As Boolean = False, Optional ByVal bSuppressStatus As Boolean = False) As Object
    Function DBWriteBinarySQL(ByVal sSQL As String, ByVal sFile As String, Optional ByVal bSuppressStatus As Boolean = True) As Integer
    Function DecryptPassword(ByVal sEncryptPassword As String, ByVal sKey As String) As String
    Sub Disconnect()
    Property DocumentNbrLastModified() As String
    Property EnableAutoCommit() As Boolean
    Function EncryptPassword(ByVal sUncryptPassword As String, ByVal sKey As String) As String
    Sub ExecuteNonQueryOneParameter(abValue As Byte(), iCurrSize As Integer)
    Function FormatQuotes(ByVal sInput As String, ByVal iFormat As TransTypeFormat) As String
    Function GetASPref(ByVal ePref As PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object
    Function GetASTooltipPref(ByVal ePref As PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object
    Function GetCacheKey(sImageTable As String, sKeyColName As String, sImageId As String) As String
    Function GetConnectionData(ByRef sDSN As String, ByRef sUserID As String, ByRef sPassword As String) As Short
    Function GetDatabaseClient() As DatabaseClient
    Function GetDBConcat() As String
    Function GetDBConvert(ByVal sColName As String, ByVal sToDataType As String, Optional ByVal sDateFormat As String = "") As String
    Function GetDBDateAdd(sDatePart As String, iNum As Short, sDate As String, Optional sFormat As String = "") As Object
    Function GetDBDateAddCol(sDatePart As String, sColName As String, sDate As String, Optional sFormat As String = "") As Object
    Function GetDBDateDiff(ByVal sDatePart As String, ByVal sStartDate As String, ByVal sEndDate As String, Optional ByVal sFormat As String = "") As Object
    Function GetDBDatePart(sDatePart As String, sDate As String, sFormat As String) As Object
    Function GetDBFieldIsStringOrNull(sField As String, sValue As String) As String
    Function GetDBFunctionCall(ByVal sFunctionName As String) As String
    Function GetDBIsBlankOrNull(sColumnName As String) As String
    Function GetDBIsNotBlankOrNull(sColumnName As String) As String
    Function GetDBLikeStmtUnderscoreEscapeChar(ByVal sText As String) As String
    Function GetDBMod(ByVal sDividend As String, ByVal sDivisor As String) As String
    Function GetDBTopLimit(ePref As PreferenceKeyID) As String
    Function GetEnterprisePref(ByVal ePref As EnterprisePreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object
    Function GetGUIDFunctionName() As String
    Function GetLoggedOnEPMUsersCount() As Integer
    Function GetPracticePref(ByVal ePref As PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object
    Function GetSysInfoValue(sColumn As String) As String
    Function GetTempDir() As String
    Function GetTempFile() As String
    Function GetTempFilePath() As String
    Function GetTempTableCreate(ByVal sTable As String, ByVal iNumCols As Short, ByVal sColumns As String) As Object
    Function GetTempTableName(ByVal sTableName As String, ByVal sTableNamePrefix As String) As String
    Function GetUserPref(ByVal ePref As PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object
    Function GetWinDir() As String
    Property Hdbc() As Integer
    Property Henv() As Integer
    ReadOnly Property LastExecManyErrorIndex() As Short
    ReadOnly Property LastSQL() As String
    ReadOnly Property LastSQLError() As String
    Function LoadFromCache(ByRef asCacheData(,) As String, ByVal eCacheMode As CacheMode, Optional ByVal vParm1 As Object = Nothing, Optional ByVal vParm2 As Object = Nothing, Optional ByVal vParm3 As Object = Nothing) As Short
    Function LoadSPResultsArray(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, ByVal sTable As String) As Short
    Function LoadSPResultsArrayDS(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, ByVal sTable As String) As Object
    Function LoadSPResultsObject(ByVal oTrans As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer, ByVal sTable As String) As Short
    Property LogoutBypassFlag() As Boolean
    Property LogoutTimer() As Integer
    Property LogSQLtoFile() As Boolean
    WriteOnly Property MessageBoxTitle() As String
    WriteOnly Property MMApp() As Object
    ReadOnly Property mmComboDeselectText() As String
    ReadOnly Property mmDBMaxControls() As Short
    ReadOnly Property mmDBSysSkipMaxLen() As Short
    ReadOnly Property mmErrorDeadlock() As Short
    ReadOnly Property mmErrorDupeKey() As Short
    ReadOnly Property mmErrorTimestamp() As Short
    Property MMMisc() As MITAREXMisc
    ReadOnly Property mmSQLFunctionNow() As String
    ReadOnly Property mmTempFilePrefix() As String
    ReadOnly Property mmTimestampInit() As String
    ReadOnly Property mmTimestampNone() As String
    Property mmTSEnableFlag() As Boolean
    ReadOnly Property mmUseSQL() As Short
    ReadOnly Property ngErrorSP() As Short
    ReadOnly Property ngSQLStillExecuting() As Short
    Function OracleUpdateStatementConversion(ByVal sUpdateStatement As String, ByVal sDelimit As String) As String
    WriteOnly Property PreActionSelectedCount() As Short
    Sub ProcessProcedureParms(ByVal cProcedure As MITAREXProcedure)
    Sub ReadSystemPreferences()
    Property ReportServer() As Boolean
    Property ReportServerSite() As Boolean
    Sub ResetCache(ByVal eCacheID As PrefCacheID)
    Property ShowDBMousePointer() As Boolean
    Property SourceApp() As SourceApplication
    Function StripLeadingZeros(ByVal sInput As String) As String
    ReadOnly Property TimeStampUser() As Boolean
End Interface
