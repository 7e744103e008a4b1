' Exposes the ODBC wrapper's settings and fixed constants, opens and closes ODBC connections,
' rewrites SQL Server style SQL for Oracle, and turns ODBC diagnostics into application error
' codes and log entries. Per-connection handles live in the macConstants slot chosen by
' meConnectionID, and the handle properties, DBConnect, DBDisconnect and DBEndTrans all work on
' that slot. DBConnect allocates an environment, then a connection, optionally turns autocommit
' off, then calls SQLDriverConnect, continuing only while Attempt returns -1. On a primary
' connection that succeeds, InitDatabaseSettings sets msDBMSName, msDBMSVersion and _dbms, which
' DBCheckSQL, DBDescribeError and DumpTransactionLog later branch on. DBDescribeError drains the
' ODBC error records, logs them through OutputToFile, and leaves the text in msError for
' LastSQLError.
Option Strict Off
Option Explicit On

Imports GalraNo.Data
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App
Imports VB = Microsoft.VisualBasic

Partial Public Class OdbcDatabaseApi
	Implements IDatabase

	Public ReadOnly Property LastSQL() As String Implements IDatabase.LastSQL
		Get
			' The value is msSaveLastSQL passed through DBGetNativeSQL, so callers get the native
			' form rather than the stored text.
			LastSQL = DBGetNativeSQL(msSaveLastSQL)
		End Get
	End Property

	Public ReadOnly Property LastSQLError() As String Implements IDatabase.LastSQLError
		Get
			' msError is cleared and refilled by each DBDescribeError call, so it reflects only
			' the most recent described error.
			LastSQLError = msError
		End Get
	End Property

	Public Property MMMisc() As MITAREXMisc Implements IDatabase.MMMisc
		Get
			MMMisc = mcMisc
		End Get
		Set(ByVal Value As MITAREXMisc)
			mcMisc = Value
		End Set
	End Property

	Public WriteOnly Property MMApp() As Object Implements IDatabase.MMApp
		Set(ByVal Value As Object)
			mcApp = Value
		End Set
	End Property

	Public Property mmTSEnableFlag() As Boolean Implements IDatabase.mmTSEnableFlag
		Get
			mmTSEnableFlag = gbTSEnableFlag
		End Get
		Set(ByVal Value As Boolean)
			gbTSEnableFlag = Value
		End Set
	End Property


	Public ReadOnly Property mmComboDeselectText() As String Implements IDatabase.mmComboDeselectText
		Get
			mmComboDeselectText = ngComboDeselectItem
		End Get
	End Property

	Public ReadOnly Property mmTempFilePrefix() As String Implements IDatabase.mmTempFilePrefix
		Get
			mmTempFilePrefix = ngNonCacheTempFilePrefix
		End Get
	End Property

	Public ReadOnly Property mmDBMaxControls() As Short Implements IDatabase.mmDBMaxControls
		Get
			' Fixed at 450 for every connection and DBMS.
			mmDBMaxControls = 450
		End Get
	End Property

	Private ReadOnly Property mmSpecialInsertListbox() As Short
		Get
			'This determines if the list box insert code is enabled
			mmSpecialInsertListbox = SPECIAL_INSERT_LISTBOX
		End Get
	End Property

	Public ReadOnly Property mmTimestampInit() As String Implements IDatabase.mmTimestampInit
		Get
			mmTimestampInit = TIMESTAMP_INIT
		End Get
	End Property

	Public ReadOnly Property mmTimestampNone() As String Implements IDatabase.mmTimestampNone
		Get
			mmTimestampNone = TIMESTAMP_NONE
		End Get
	End Property

	Public ReadOnly Property mmUseSQL() As Short Implements IDatabase.mmUseSQL
		Get
			mmUseSQL = USE_SQL
		End Get
	End Property

	Public ReadOnly Property ngErrorSP() As Short Implements IDatabase.ngErrorSP
		'SPs now raise a real SQL error
		Get
			ngErrorSP = ngSPError
		End Get
	End Property

	Public ReadOnly Property ngSQLStillExecuting() As Short Implements IDatabase.ngSQLStillExecuting
		Get
			' Fixed status value 2, not read from any connection.
			ngSQLStillExecuting = 2
		End Get
	End Property

	Public ReadOnly Property mmErrorDupeKey() As Short Implements IDatabase.mmErrorDupeKey
		Get
			mmErrorDupeKey = ERROR_DUPKEY
		End Get
	End Property

	Public ReadOnly Property mmErrorTimestamp() As Short Implements IDatabase.mmErrorTimestamp
		Get
			mmErrorTimestamp = ERROR_TIMESTAMP
		End Get
	End Property

	Public ReadOnly Property mmErrorDeadlock() As Short Implements IDatabase.mmErrorDeadlock
		Get
			mmErrorDeadlock = ERROR_DEADLOCK
		End Get
	End Property

	Public ReadOnly Property mmDBSysSkipMaxLen() As Short Implements IDatabase.mmDBSysSkipMaxLen
		Get
			mmDBSysSkipMaxLen = DBSYS_SKIP_MAX_LEN
		End Get
	End Property

	Public ReadOnly Property mmSQLFunctionNow() As String Implements IDatabase.mmSQLFunctionNow
		Get
			' Although this is SQL Server syntax, DBCheckSQL rewrites GETDATE() to sysdate on
			' Oracle, so SQL built with it still works there once checked.
			mmSQLFunctionNow = "getdate()"
		End Get
	End Property


	Public Property ReportServer() As Boolean Implements IDatabase.ReportServer
		Get
			ReportServer = mbReportServer
		End Get
		Set(ByVal Value As Boolean)
			mbReportServer = Value
		End Set
	End Property

	Public Property ReportServerSite() As Boolean Implements IDatabase.ReportServerSite
		Get
			ReportServerSite = mbReportServerSite
		End Get
		Set(ByVal Value As Boolean)
			mbReportServerSite = Value
		End Set
	End Property

	Public Property SourceApp() As SourceApplication Implements IDatabase.SourceApp
		Get
			SourceApp = geSourceApp
		End Get
		Set(ByVal Value As SourceApplication)
			geSourceApp = Value
		End Set
	End Property

	Public Property [Async]() As Boolean Implements IDatabase.Async
		Get
			[Async] = mbAsync
		End Get
		Set(ByVal Value As Boolean)
			mbAsync = Value
		End Set
	End Property

	Public WriteOnly Property AppBuild() As String Implements IDatabase.AppBuild
		Set(ByVal Value As String)
			msAppBuild = Value
		End Set
	End Property

	Public WriteOnly Property AppName() As String Implements IDatabase.AppName
		Set(ByVal Value As String)
			msAppName = Value
		End Set
	End Property

	Public Property Henv() As Integer Implements IDatabase.Henv
		Get
			' Henv and Hdbc read and write whichever macConstants slot meConnectionID selects when
			' called, so the same property can return different handles.
			Henv = macConstants(meConnectionID).Henv
		End Get

		Set(ByVal Value As Integer)
			macConstants(meConnectionID).Henv = Value
		End Set
	End Property

	Public Property ConnectionHandle() As Integer Implements IDatabase.Hdbc
		Get
			ConnectionHandle = macConstants(meConnectionID).Hdbc
		End Get

		Set(ByVal Value As Integer)
			macConstants(meConnectionID).Hdbc = Value
		End Set
	End Property

	''' <summary>
	''' Reads the first two characters of msDBMSVersion as a number. For example, "10.50" gives 10,
	''' which is above 6, so the result is empty, while "06.50" gives 6 and returns the dump
	''' command. msDBMSVersion must already be set by InitDatabaseSettings.
	''' </summary>
	Private Function DumpTransactionLog() As String
		'Clears the transaction log - prevents Tran log from becoming full
		If CShort(VB.Left(msDBMSVersion, 2)) > 6 Then
			DumpTransactionLog = String.Empty
		Else
			DumpTransactionLog = "dump transaction tempdb with no_log"
		End If

	End Function

	''' <summary>
	''' Every DBMS other than Oracle gets the SQL back unchanged. For Oracle, the loop applies one
	''' rewrite per pass to a working copy until no rule matches.
	''' </summary>
	Public Function DBCheckSQL( sSQL As String) As String Implements IDatabase.DBCheckSQL
		Dim iPos As Short
		Dim lInsertPos As Short
		Dim lStart As Short
		Dim bCreateDone As Boolean
		Dim sTempSQL As String
		Dim sCheckSQL As String
		'Checks for any SQL that Oracle doesn't like and translates it accordingly.

		sTempSQL = String.Empty
		sCheckSQL = String.Empty

		' With Resume Next, a failing string operation is skipped rather than raised. Each call
		' also refreshes glLogoutTimer with the current Timer seconds unless gbLogoutBypassFlag is
		' set.
		On Error Resume Next

		'SQL is handled differently depending on which DBMS we are connected to

		If gbLogoutBypassFlag = False Then glLogoutTimer = CInt(Timer)


		Select Case _dbms
			Case DBMSList.ngOracle
				'Some of the SQL syntax is incompatible with Oracle.

				sTempSQL = sSQL

				' lStart = -1 keeps the Do loop running because the loop tests it as a Boolean.
				' Only the final Else sets it to 0, so passes continue until a pass finds nothing
				' to rewrite.
				lStart = -1
				lInsertPos = 0
				bCreateDone = False

				Do 
					sCheckSQL = UCase(sTempSQL)

					' Searches run on the uppercase copy but edits are applied to sTempSQL; that
					' works because UCase keeps the length, so positions match. Worked example:
					' "INSERT Orders VALUES(1)" (23 chars) gives iPos 1, and Right(23-1-6=16)
					' keeps "Orders VALUES(1)", producing "INSERT INTO Orders VALUES(1)". On the
					' next pass "INSERT INTO " is found and lInsertPos becomes -1, which turns
					' this branch off for the rest of the call.
					If InStr(1, sCheckSQL, "INSERT ", CompareMethod.Binary) > 0 And lInsertPos = 0 And Not InStr(1, sCheckSQL, "INSERT_", CompareMethod.Binary) > 0 And Not InStr(1, sCheckSQL, "_INSERT", CompareMethod.Binary) > 0 Then
						' For stored procedure that starts with word "Insert"
						If InStr(1, sCheckSQL, "INSERT INTO ", CompareMethod.Binary) = 0 Then
							iPos = CShort(InStr(1, sCheckSQL, "INSERT ", CompareMethod.Binary))

							sTempSQL = VB.Left(sTempSQL, iPos - 1) & "INSERT INTO " & VB.Right(sTempSQL, Len(sTempSQL) - iPos - 6)


						Else
							lInsertPos = -1

						End If

					ElseIf InStr(1, sCheckSQL, "CREATE GLOBAL TEMPORARY TABLE ", CompareMethod.Binary) > 0 And Not bCreateDone Then
						If InStr(1, sCheckSQL, " UNIQUEIDENTIFIER ", CompareMethod.Binary) > 0 Then
							iPos = CShort(InStr(1, sCheckSQL, " UNIQUEIDENTIFIER ", CompareMethod.Binary))

							' The token " UNIQUEIDENTIFIER " is 18 characters, so Len - iPos - 17
							' keeps exactly the text after it. The comma and parenthesis variants
							' put their punctuation back, followed by a space.
							sTempSQL = VB.Left(sTempSQL, iPos - 1) & " CHAR(36) " & VB.Right(sTempSQL, Len(sTempSQL) - iPos - 17)

						ElseIf InStr(1, sCheckSQL, " UNIQUEIDENTIFIER,", CompareMethod.Binary) > 0 Then
							iPos = CShort(InStr(1, sCheckSQL, " UNIQUEIDENTIFIER,", CompareMethod.Binary))

							sTempSQL = VB.Left(sTempSQL, iPos - 1) & " CHAR(36), " & VB.Right(sTempSQL, Len(sTempSQL) - iPos - 17)

						ElseIf InStr(1, sCheckSQL, " UNIQUEIDENTIFIER)", CompareMethod.Binary) > 0 Then
							iPos = CShort(InStr(1, sCheckSQL, " UNIQUEIDENTIFIER)", CompareMethod.Binary))

							sTempSQL = VB.Left(sTempSQL, iPos - 1) & " CHAR(36)) " & VB.Right(sTempSQL, Len(sTempSQL) - iPos - 17)

						ElseIf InStr(1, sCheckSQL, " DATETIME ", CompareMethod.Binary) > 0 Then
							iPos = CShort(InStr(1, sCheckSQL, " DATETIME ", CompareMethod.Binary))

							' " DATETIME " is 10 characters, hence the -9. The inserted "
							' TIMESTAMP(3) " is not matched again by the " TIMESTAMP " rules,
							' because a "(" follows the word.
							sTempSQL = VB.Left(sTempSQL, iPos - 1) & " TIMESTAMP(3) " & VB.Right(sTempSQL, Len(sTempSQL) - iPos - 9)

						ElseIf InStr(1, sCheckSQL, " DATETIME,", CompareMethod.Binary) > 0 Then
							iPos = CShort(InStr(1, sCheckSQL, " DATETIME,", CompareMethod.Binary))

							sTempSQL = VB.Left(sTempSQL, iPos - 1) & " TIMESTAMP(3), " & VB.Right(sTempSQL, Len(sTempSQL) - iPos - 9)

						ElseIf InStr(1, sCheckSQL, " TEXT ", CompareMethod.Binary) > 0 Then
							iPos = CShort(InStr(1, sCheckSQL, " TEXT ", CompareMethod.Binary))

							sTempSQL = VB.Left(sTempSQL, iPos - 1) & " CLOB " & VB.Right(sTempSQL, Len(sTempSQL) - iPos - 5)


						ElseIf InStr(1, sCheckSQL, " TEXT,", CompareMethod.Binary) > 0 Then
							iPos = CShort(InStr(1, sCheckSQL, " TEXT,", CompareMethod.Binary))

							sTempSQL = VB.Left(sTempSQL, iPos - 1) & " CLOB, " & VB.Right(sTempSQL, Len(sTempSQL) - iPos - 5)

						ElseIf InStr(1, sCheckSQL, " VARCHAR ", CompareMethod.Binary) > 0 Then
							iPos = CShort(InStr(1, sCheckSQL, " VARCHAR ", CompareMethod.Binary))

							' " VARCHAR2 " cannot re-match " VARCHAR " or " VARCHAR,", because "2"
							' follows the word. This keeps the loop from rewriting the same column
							' forever.
							sTempSQL = VB.Left(sTempSQL, iPos - 1) & " VARCHAR2 " & VB.Right(sTempSQL, Len(sTempSQL) - iPos - 8)

						ElseIf InStr(1, sCheckSQL, " VARCHAR,", CompareMethod.Binary) > 0 Then
							iPos = CShort(InStr(1, sCheckSQL, " VARCHAR,", CompareMethod.Binary))

							sTempSQL = VB.Left(sTempSQL, iPos - 1) & " VARCHAR2, " & VB.Right(sTempSQL, Len(sTempSQL) - iPos - 8)

						ElseIf InStr(1, sCheckSQL, " IMAGE ", CompareMethod.Binary) > 0 Then
							iPos = CShort(InStr(1, sCheckSQL, " IMAGE ", CompareMethod.Binary))

							sTempSQL = VB.Left(sTempSQL, iPos - 1) & " BLOB " & VB.Right(sTempSQL, Len(sTempSQL) - iPos - 6)

						ElseIf InStr(1, sCheckSQL, " IMAGE,", CompareMethod.Binary) > 0 Then
							iPos = CShort(InStr(1, sCheckSQL, " IMAGE,", CompareMethod.Binary))

							sTempSQL = VB.Left(sTempSQL, iPos - 1) & " BLOB, " & VB.Right(sTempSQL, Len(sTempSQL) - iPos - 6)

						ElseIf InStr(1, sCheckSQL, " TIMESTAMP ", CompareMethod.Binary) > 0 Then
							iPos = CShort(InStr(1, sCheckSQL, " TIMESTAMP ", CompareMethod.Binary))

							' Only a bare TIMESTAMP becomes TIMESTAMP(9). Values already written
							' with a precision, including those produced by the DATETIME rule, are
							' left alone.
							sTempSQL = VB.Left(sTempSQL, iPos - 1) & " TIMESTAMP(9) " & VB.Right(sTempSQL, Len(sTempSQL) - iPos - 10)

						ElseIf InStr(1, sCheckSQL, " TIMESTAMP,", CompareMethod.Binary) > 0 Then
							iPos = CShort(InStr(1, sCheckSQL, " TIMESTAMP,", CompareMethod.Binary))

							sTempSQL = VB.Left(sTempSQL, iPos - 1) & " TIMESTAMP(9), " & VB.Right(sTempSQL, Len(sTempSQL) - iPos - 10)

						ElseIf InStr(1, sCheckSQL, " MONEY ", CompareMethod.Binary) > 0 Then
							iPos = CShort(InStr(1, sCheckSQL, " MONEY ", CompareMethod.Binary))

							sTempSQL = VB.Left(sTempSQL, iPos - 1) & " NUMBER(19,2) " & VB.Right(sTempSQL, Len(sTempSQL) - iPos - 6)

						ElseIf InStr(1, sCheckSQL, " MONEY,", CompareMethod.Binary) > 0 Then
							iPos = CShort(InStr(1, sCheckSQL, " MONEY,", CompareMethod.Binary))

							sTempSQL = VB.Left(sTempSQL, iPos - 1) & " NUMBER(19,2), " & VB.Right(sTempSQL, Len(sTempSQL) - iPos - 6)
						Else
							bCreateDone = True
						End If

					ElseIf InStr(1, sCheckSQL, "GETDATE()", CompareMethod.Binary) > 0 Then
						iPos = CShort(InStr(1, sCheckSQL, "GETDATE()", CompareMethod.Binary))
						' The whole statement is compared, so only an exact "SELECT GETDATE()"
						' gets "from dual" appended. Everywhere else each GETDATE() (9 characters,
						' hence -8) becomes sysdate, one per pass.
						If sCheckSQL = "SELECT GETDATE()" Then
							sTempSQL = VB.Left(sTempSQL, iPos - 1) & "sysdate from dual"
						Else
							sTempSQL = VB.Left(sTempSQL, iPos - 1) & "sysdate" & VB.Right(sTempSQL, Len(sTempSQL) - iPos - 8)
						End If
					Else
						' No rule matched on this pass, so the loop ends and the accumulated
						' rewrites are returned.
						lStart = 0
					End If

					' End loop when all GETDATE's are replaced
				Loop While lStart
				DBCheckSQL = sTempSQL
			Case Else
				DBCheckSQL = sSQL

		End Select

	End Function

	''' <summary>
	''' Builds the ini path as the Windows directory plus mcMisc.IniFileName, then reads section
	''' "Source1" into the three ByRef arguments. If the directory lookup returns 0, a message is
	''' shown but the read is still attempted, with an empty path.
	''' </summary>
	Public Function GetConnectionData(ByRef sDSN As String, ByRef sUserID As String, ByRef sPassword As String) As Short Implements IDatabase.GetConnectionData
		Dim sDBIni As String
		Dim gsBuff As New VB6Helper.FixedLengthString(255)
		sDBIni = String.Empty
		On Error GoTo DBGetConnectionDataError


		If GetWindowsDirectory(gsBuff.Value, 144) = 0 Then
			mcMisc.ShowMessageBox("Unable to determine the windows directory.", MsgBoxStyle.Exclamation, String.Empty)
		Else
			' QPTrim removes the padding of the fixed-length buffer before the path is joined.
			sDBIni = mcMisc.QPTrim(gsBuff.Value) & "\" & mcMisc.IniFileName
		End If

		GetDataSourceInfo(sDBIni, "Source1", sDSN, sUserID, sPassword)

		Exit Function

		DBGetConnectionDataError:
		' Any runtime error is passed to RaiseError with the current Err object.
		RaiseError(Err)

	End Function

	''' <summary>
	''' Returns the last Attempt result, so -1 means every step ran. The connection string is built
	''' only when bFirstPass is set; later passes reuse whatever macConstants(meConnectionID).Conn
	''' already holds.
	''' </summary>
	Private Function DBConnect(ByVal hWnd As Object, ByVal sODBCSectionName As String, ByVal bFirstPass As Boolean) As Short
		Dim lResult As Short
		Dim tTrans As MITAREXTransType

		tTrans = New MITAREXTransType

		'Allocate Enviroment Handle
		lResult = Attempt(SQLAllocEnv(macConstants(meConnectionID).Henv), "DBConnect SQLAllocEnv", 0)
		If lResult = -1 Then

			'Allocate the connect Handle
			lResult = Attempt(SQLAllocConnect(macConstants(meConnectionID).Henv, macConstants(meConnectionID).Hdbc), "DBConnect SQLAllocConnect", 0)
			If lResult = -1 Then

				'Set the autocommit state
				If mbEnableAutoCommit = False Then
					' When autocommit is left enabled, this call is skipped and lResult keeps the
					' -1 from SQLAllocConnect, so the connect step still runs.
					lResult = Attempt(SQLSetConnectOption(macConstants(meConnectionID).Hdbc, SQL_AUTOCOMMIT, SQL_AUTOCOMMIT_OFF), "DBConnect SQLConnectOption", 0)
				End If
				If lResult = -1 Then

					'Check if Silent Mode or not
					Dim lSilentMode As Short
					' NOPROMPT makes the driver fail instead of showing a dialog. COMPLETE lets
					' the driver prompt, using hWnd, for anything the connection string lacks.
					If mcMisc.SilentMode = True Then lSilentMode = SQL_DRIVER_NOPROMPT Else lSilentMode = SQL_DRIVER_COMPLETE
					'Connect silently, check for valid user name and password
					If bFirstPass Then
						If Not macConstants(meConnectionID).IsTrusted Then
							' A trusted connection sends Trusted_Connection=yes instead of UID and
							' PWD. Both forms send APP (name and build) and WSID (computer and
							' user) so the session can be identified on the server.
							macConstants(meConnectionID).Conn = "DSN=" & sODBCSectionName & ";UID=" & macConstants(meConnectionID).DBUser & ";PWD=" & _
							  macConstants(meConnectionID).DBPassword & ";APP=" & msAppName & " " & msAppBuild & ";WSID=" & gsComputerName & " (" & gsUserName & ");"
						Else
							macConstants(meConnectionID).Conn = "DSN=" & sODBCSectionName & ";Trusted_Connection=yes;APP=" & msAppName & " " & msAppBuild & ";WSID=" & gsComputerName & " (" & gsUserName & ");"
						End If
					End If
					'With Unicode driver need to pass receiving buff with up to twice the # of charcters (in case characters expand)
					lResult = Attempt(SQLDriverConnect(macConstants(meConnectionID).Hdbc, CInt(hWnd), Trim(macConstants(meConnectionID).Conn), Len(Trim(macConstants(meConnectionID).Conn)), gsBuff.Value, 255, 256, lSilentMode), "DBConnect SQLDriverConnect", 0)
					' Both branches apply only to the primary connection. On success it loads the
					' DBMS settings; on failure it frees the connection (and then the environment
					' if that works) and zeroes both handles. For other connection ids, neither
					' branch runs.
					If lResult = -1 And meConnectionID = ConnectionType.ngConnectionPrimary Then
						InitDatabaseSettings()
					ElseIf meConnectionID = ConnectionType.ngConnectionPrimary Then
						If Attempt(SQLFreeConnect(macConstants(meConnectionID).Hdbc), "DBDisconnect SQLFreeConnect", 1) = -1 Then
							'Free The Enviroment Handle
							Attempt(SQLFreeEnv(macConstants(meConnectionID).Henv), "DBDisconnect SQLFreeEnv", 1)
						End If
						macConstants(meConnectionID).Hdbc = 0
						macConstants(meConnectionID).Henv = 0
					End If
				End If
			End If
		End If
		DBConnect = lResult
	End Function

	''' <summary>
	''' Asks the driver for the DBMS name and version, then sets _dbms from the name. Any name other
	''' than the three listed leaves _dbms as it was. The result is copied to modODBC.DbmsList at
	''' the end.
	''' </summary>
	Private Sub InitDatabaseSettings()
		Dim hDef As Short
		Dim iColumns As Short
		Dim iRows As Integer
		Dim lResult As Short
		Dim tTrans As MITAREXTransType
		Dim a(,) As String = Nothing

		tTrans = New MITAREXTransType

		lResult = Attempt(SQLGetInfo(macConstants(meConnectionID).Hdbc, SQL_DBMS_NAME, gsBuff.Value, Len(gsBuff.Value), hDef), "DBConnect SQLGetInfo", 0)
		' hDef receives the length the driver wrote, so Left cuts off the rest of gsBuff before
		' trimming. Uppercasing makes the Select below match regardless of how the driver cases
		' the name.
		msDBMSName = UCase(Trim(VB.Left(gsBuff.Value, hDef)))

		lResult = Attempt(SQLGetInfo(macConstants(meConnectionID).Hdbc, SQL_DBMS_VER, gsBuff.Value, Len(gsBuff.Value), hDef), "DBConnect SQLGetInfo", 0)
		msDBMSVersion = UCase(Trim(VB.Left(gsBuff.Value, hDef)))

		Select Case msDBMSName
			Case "ACCESS"
				' Access is kept as ngAccess (99), not DBMSList.ngAccess (2); DBDescribeError tests the same value.
				_dbms = CType(ngAccess, DBMSList)
			Case "MICROSOFT SQL SERVER"
				_dbms = DBMSList.ngSqlServer
				lResult = Attempt(SQLGetInfo(macConstants(meConnectionID).Hdbc, SQL_DATABASE_NAME, gsBuff.Value, Len(gsBuff.Value), hDef), "DBConnect SQLGetInfo", 0)
				msDBName = Trim(VB.Left(gsBuff.Value, hDef))
				lResult = Attempt(SQLGetInfo(macConstants(meConnectionID).Hdbc, SQL_SERVER_NAME, gsBuff.Value, Len(gsBuff.Value), hDef), "DBConnect SQLGetInfo", 0)
				msDBServer = UCase(Trim(VB.Left(gsBuff.Value, hDef)))
			Case "ORACLE"
				_dbms = DBMSList.ngOracle

				'get the instance name for Oracle

				tTrans.Init()
				tTrans.Sql = "select INSTANCE_NAME from v$instance where INSTANCE_ROLE = 'PRIMARY_INSTANCE'"
				tTrans.GenSQL = mmUseSQL
				' DBLoadArray fills a from index 1, so a(1,1) is the first column of the first
				' row. The value is kept only when exactly one row comes back; otherwise
				' msDBServer keeps its old value.
				lResult = DBLoadArray(tTrans, a, iColumns, iRows, Nothing)
				If iRows = 1 Then msDBServer = UCase(Trim(a(1, 1)))

				'get the session id

				tTrans.Init()
				tTrans.Sql = "select sys_context('USERENV','SESSIONID') from dual"
				tTrans.GenSQL = mmUseSQL
				lResult = DBLoadArray(tTrans, a, iColumns, iRows, Nothing)
				If iRows = 1 Then
					' Like the other Oracle lookups, this runs on the connection DBConnect just
					' opened. It is kept only on a single-row result.
					mlSessionID = UCase(Trim(a(1, 1)))
				End If

				'Retrieve the current schema name used by logged in user

				tTrans.Init()
				tTrans.Sql = "Select SCHEMANAME from V$SESSION where AUDSID = sys_context('userenv','SESSIONID')"
				tTrans.GenSQL = mmUseSQL
				lResult = DBLoadArray(tTrans, a, iColumns, iRows, Nothing)
				If iRows = 1 Then
					msDBName = Trim(a(1, 1))
				End If

		End Select

		modODBC.DbmsList = _dbms
		If Not lResult And 0 Then
			lResult = mcMisc.ShowMessageBox(macConstants(meConnectionID).Conn, MsgBoxStyle.Exclamation, String.Empty)
		End If

		tTrans = Nothing
		a = Nothing
	End Sub

	''' <summary>
	''' Calls SQLError repeatedly, one diagnostic record per call. Each message goes into sFirstSQL,
	''' and at the top of each pass the previous message is saved in sLastNativeText. The loop
	''' continues only on SQL_SUCCESS, so a SUCCESS_WITH_INFO record is handled but ends the loop.
	''' When the final call returns no record, sLastNativeText holds the last record actually
	''' returned.
	''' </summary>
	Public Function DBDescribeError( Hdbc As Integer,  Hstmt As Integer,  sError As String, ByRef lNative As Integer) As Short Implements IDatabase.DBDescribeError
		Dim lpbError As New VB6Helper.FixedLengthString(16)
		Dim lpbErrorMsg As New VB6Helper.FixedLengthString(256)
		Dim lReturnCode As Short
		Dim lTextLength As Short
		Dim lDbDescribeError As Integer
		Dim sFirstMessage As String
		Dim sFirstSQL As String
		Dim sLastNativeText As String
		Dim sFirstNativeText As String

		msError = String.Empty
		sFirstMessage = String.Empty
		sFirstNativeText = String.Empty
		sFirstSQL = String.Empty
		sLastNativeText = String.Empty
		lpbError.Value = New String(Chr(0), 16)
		lpbErrorMsg.Value = New String(Chr(0), 256)
		'First call
		Dim lFirstCall As Boolean = True
		Dim lFatalFlag As Boolean = False
		'Headline
		On Error Resume Next
		Do 
			sLastNativeText = sFirstSQL
			lReturnCode = SQLError(macConstants(meConnectionID).Henv, Hdbc, Hstmt, lpbError.Value, lNative, lpbErrorMsg.Value, 256, lTextLength)
			sFirstSQL = VB.Left(lpbErrorMsg.Value, lTextLength)
			Select Case lReturnCode
				Case SQL_SUCCESS, SQL_SUCCESS_WITH_INFO
					Select Case _dbms
						Case DBMSList.ngOracle
							' Oracle 942 and SQL Server 1708 and 3701 become -1. SQL Server -141
							' and 3621 change nothing and are not logged. Every other code is
							' logged and becomes the result, unless an earlier SQL_ERROR already
							' fixed it.
							Select Case lNative
								Case 942 'Table does not exist
									lDbDescribeError = -1
								Case Else
									If lFatalFlag = False Then lDbDescribeError = lNative
									OutputToFile(lNative, sFirstSQL, sError)
							End Select
						Case Else
							Select Case lNative
								Case -141
								Case 1708
									lDbDescribeError = -1
								Case 3621
								Case 3701 'DB object not found
									lDbDescribeError = -1
								Case Else
									If lFatalFlag = False Then lDbDescribeError = lNative
									OutputToFile(lNative, sFirstSQL, sError)
							End Select
					End Select

				' SQLError itself failed, which the code treats as a lost connection. The result
				' is set to 0, and lFatalFlag stops later records from overwriting it.
				Case SQL_ERROR
					sFirstSQL = "Unable to get Native DB error description.  Lost DB connection!"
					lNative = 0
					OutputToFile(lNative, sFirstSQL, sError)
					lDbDescribeError = lNative
					lFatalFlag = True
				' Shows the handle number to the user and logs it, then returns -1 so processing
				' continues.
				Case SQL_INVALID_HANDLE
					mcMisc.ShowMessageBox("Warning: Invalid statement handle: " & CStr(Hstmt), MsgBoxStyle.Exclamation, String.Empty)
					sFirstSQL = "Warning: Invalid statement handle.  Processing will not be interrupted."
					OutputToFile(lNative, sFirstSQL, sError)
					lDbDescribeError = -1
			End Select

			' The first record's code and text are kept apart for the stored procedure check after
			' the loop.
			If lFirstCall Then
				sFirstNativeText = sFirstSQL
				sFirstMessage = CStr(lNative)
				lFirstCall = False
			End If
		Loop While lReturnCode = SQL_SUCCESS

		lNative = lDbDescribeError
		' Native 50000 is reported as 30000 before the DBMS-specific mapping.
		If lNative = 50000 Then lNative = 30000

		Select Case _dbms
			Case DBMSList.ngOracle
				Select Case lNative
					'when INSERTING rows, if a unique constraint violation occurs,
					'map the Oracle error code into a dupekey for the calling software
					Case 1 'in case we ever use constraint names instead of error codes
						' Oracle 1 maps to 9, the same value that SQL Server 2601 and -196 map to
						' below.
						DBDescribeError = 9
					Case Else
						DBDescribeError = lNative
				End Select
			Case CType(ngAccess, DBMSList) 'Access
				DBDescribeError = lNative
			Case Else 'SQL Server
				Select Case lNative
					' Worked examples: 102 gives 10 and -196 gives 9 in this range. Above it, 105
					' gives 11, 2601 gives 9, 10054 gives 0, and 1205 gives mmErrorDeadlock. Any
					' other code passes through unchanged.
					Case Is <= 102
						Select Case lNative
							Case -1500
								DBDescribeError = -1500
							Case -196
								DBDescribeError = 9
							Case 102
								DBDescribeError = 10
							Case Else 'just pass it on
								DBDescribeError = lNative
						End Select
					Case Else
						Select Case lNative
							Case 10054
								DBDescribeError = 0
							Case 2601
								DBDescribeError = 9
							Case 105 'Quote unterminated
								DBDescribeError = 11
							Case 1205 'Deadlock
								DBDescribeError = mmErrorDeadlock
							Case Else 'just pass it on
								DBDescribeError = lNative
						End Select
				End Select
		End Select

		' When the final code equals ngErrorSP but the first record had another code, that first
		' code is returned raw and unmapped with its text. For example, a first record of 2601
		' returns 2601, not 9. This lets the specific error under a generic stored procedure error
		' reach the caller.
		If lNative = ngErrorSP Then
			If CDbl(sFirstMessage) <> ngErrorSP Then
				msError = sFirstNativeText
				DBDescribeError = CShort(sFirstMessage)
			Else
				msError = sLastNativeText
			End If
		Else
			msError = sLastNativeText
		End If

	End Function

	''' <summary>
	''' Writes one semicolon-separated line to mcMisc.ErrorLogfile. The line holds the app name
	''' (falling back to the product name), practice, user, "code; text", server.database, version,
	''' build and the caller's sError. The native SQL is appended only when DBGetNativeSQL changed
	''' the saved SQL.
	''' </summary>
	Private Sub OutputToFile(lNative As Integer, sNativeDesc As String, sError As String)
		Dim sOutput, sTrimmedSaveLastSQL, sLogEntry, sAppName As String

		sOutput = String.Empty
		sTrimmedSaveLastSQL = String.Empty
		sLogEntry = String.Empty
		sAppName = String.Empty

		sOutput = Trim(Str(lNative)) & "; " & sNativeDesc
		If msSaveLastSQL <> String.Empty Then sTrimmedSaveLastSQL = DBGetNativeSQL(msSaveLastSQL) Else sTrimmedSaveLastSQL = String.Empty
		sAppName = msAppName
		If sAppName = String.Empty Then sAppName = My.Application.Info.ProductName
		If msSaveLastSQL = sTrimmedSaveLastSQL Then
			sLogEntry = sAppName & "; " & mcMisc.PracticeID & "; " & mcMisc.PracticeName & "; " & mcMisc.User & "; " & sOutput & "; Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; " & sError
		Else
			sLogEntry = sAppName & "; " & mcMisc.PracticeID & "; " & mcMisc.PracticeName & "; " & mcMisc.User & "; " & sOutput & "; Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; " & sError & "     ***** Native SQL = " & sTrimmedSaveLastSQL
		End If

		mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, sLogEntry)
	End Sub

	''' <summary>
	''' Runs disconnect, free connection and free environment in order, each only if the step before
	''' returned -1. Both handles are zeroed even if a step failed. Returns the last step's result,
	''' or -1 when the slot is Nothing.
	''' </summary>
	Public Function DBDisconnect() As Short Implements IDatabase.DBDisconnect
		Dim iReturn As Short
		If macConstants(meConnectionID) Is Nothing = False Then
			iReturn = Attempt(SQLDisconnect(macConstants(meConnectionID).Hdbc), "DBDisconnect SQLDisconnect", 1)
			If iReturn = -1 Then
				iReturn = Attempt(SQLFreeConnect(macConstants(meConnectionID).Hdbc), "DBDisconnect SQLFreeConnect", 1)
				If iReturn = -1 Then
					'Free The Enviroment Handle
					iReturn = Attempt(SQLFreeEnv(macConstants(meConnectionID).Henv), "DBDisconnect SQLFreeEnv", 1)
				End If
			End If


			macConstants(meConnectionID).Hdbc = 0
			macConstants(meConnectionID).Henv = 0
			DBDisconnect = iReturn
		Else
			DBDisconnect = -1
		End If

	End Function

	''' <summary>
	''' Commits on Hdbc using this connection's environment handle, then closes and drops Hstmt. The
	''' statement is freed whatever the commit returned, and a failed commit's result is kept.
	''' </summary>
	Public Function DBEndTrans(ByVal Hdbc As Integer, ByVal Hstmt As Integer, ByVal sProc As String) As Short Implements IDatabase.DBEndTrans
		Dim lResult As Short

		'Commit the transaction
		lResult = Attempt(SQLTransact(macConstants(meConnectionID).Henv, Hdbc, SQL_COMMIT), "DBEndTrans SQLTransact", 1)
		' A commit result of 0 also counts as success here.
		If lResult = -1 Or lResult = 0 Then
			lResult = Attempt(SQLFreeStmt(Hstmt, SQL_CLOSE), "DBEndTrans SQLFreeStmt SQL_CLOSE", 1)
			'Terminate the Statement Handle
			If lResult = -1 Or lResult = 0 Then lResult = Attempt(SQLFreeStmt(Hstmt, SQL_DROP), "DBEndTrans SQLFreeStmt SQL_DROP", 1)
		Else
			' After a failed commit the statement is still closed and dropped. These results are
			' ignored so the commit's failure code is what gets returned.
			Attempt(SQLFreeStmt(Hstmt, SQL_CLOSE), "DBEndTrans SQLFreeStmt SQL_CLOSE", 1)
			Attempt(SQLFreeStmt(Hstmt, SQL_DROP), "DBEndTrans SQLFreeStmt SQL_DROP", 1)
		End If
		' A result of 0 is turned into -1, so callers only ever see -1 for success.
		If lResult = 0 Then lResult = -1
		' The connection's stored Hstmt is cleared whichever handle was passed in.
		macConstants(meConnectionID).Hstmt = 0
		DBEndTrans = lResult
	End Function


End Class
