' Detects the DBMS behind an ODBC connection and translates native error numbers. It also logs SQL
' errors, opens and closes the shared connection, commits the pending transaction, and prepares
' SQL for execution. The connection entry in macConstants, selected by meConnectionID, is shared
' by every method here, along with mDbCommand, mDbReader, mDbTransaction and msSaveLastSQL. When
' the parent is distributed and running client-side, the public methods first call the remote
' database. If that call throws, they switch the parent to local mode, reinitialise it and then
' run their local path.
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Data
Imports GalraNo.Epm.Collections

Partial Public Class OdbcDatabase
	Implements IDatabase
	#Region "Declarations"

	#End Region

	#Region " Initialization "

	''' <summary>
	''' Runs only for an OdbcConnection. The connection is opened for the lookups and closed in
	''' Finally, so it is closed even when a lookup throws.
	''' </summary>
	Private Sub InitDatabaseSettings()
		Dim oTrans As New MITAREXTransType
		Dim iRC As Int16
		Dim asDebug As String(,) = Nothing
		Dim alColWidth As Int16
		Dim lNumRows As Int32

		If TypeOf macConstants(CInt(meConnectionID)).DbConnection Is OdbcConnection Then
			Try

				OpenConnection()

				' The driver name decides the DBMS. A name starting with "sql" in any case, such
				' as "SQLSRV32.DLL", gives SQL Server, and every other driver gives Oracle.
				' msDBMSName is only set to these two values here.
				If CType(macConstants(CInt(meConnectionID)).DbConnection, OdbcConnection).Driver.ToLower.IndexOf("sql") = 0 _
				Then
					msDBMSName = "MICROSOFT SQL SERVER"
				Else
					msDBMSName = "ORACLE"
				End If
				msDBMSVersion = macConstants(CInt(meConnectionID)).DbConnection.ServerVersion


				Select Case msDBMSName
					Case "ACCESS"
						_dbms = DBMSList.ngAccess
					Case "MICROSOFT SQL SERVER"
						_dbms = DBMSList.ngSqlServer
						msDBName = macConstants(CInt(meConnectionID)).DbConnection.Database
						Dim oCommand = macConstants(CInt(meConnectionID)).DbConnection.CreateCommand()
						oCommand.CommandText = "SELECT @@SERVERNAME"
						Dim result = oCommand.ExecuteScalar()

						' A null server name is reported to the user and then thrown, and the
						' Finally block still closes the connection.
						If DBNull.Value.Equals(result) Then
							iRC = 0
							MsgBox(
								"Error: SQL call 'SELECT @@SERVERNAME' returned a null value. Please contact your system administrator.  Possible cause: server renaming.",
								MsgBoxStyle.Critical, "Database Configuration Error")
							Throw New Exception(
								"Error: SQL call 'SELECT @@SERVERNAME' returned a null value. Please contact your system administrator.  Possible cause: server renaming.")
						Else

							msDBServer = result.ToString
						End If

					Case "ORACLE"
						' The flag is set only across the two Oracle lookups and cleared after
						' them. The second lookup finds its row through the current session's ID.
						mbKeepSessionAlive = True
						_dbms = DBMSList.ngOracle

						With oTrans
							.Init()
							.Sql = "select INSTANCE_NAME from v$instance where INSTANCE_ROLE = 'PRIMARY_INSTANCE'"
							.GenSQL = 2
						End With
						iRC = DBLoadArray(oTrans, asDebug, alColWidth, lNumRows, Nothing)

						' DBLoadArray results are read from index (1, 1). The value is kept only
						' when exactly one row comes back; otherwise msDBServer keeps its previous
						' value.
						If lNumRows = 1 Then
							msDBServer = UCase(Trim(asDebug(1, 1)))
						End If

						'Get the schema name for system connection - this will be equivalent to the DBMS_CS data source name
						With oTrans
							.Init()
							.Sql = "Select SCHEMANAME from V$SESSION where AUDSID = sys_context('userenv','SESSIONID')"
							.GenSQL = 2
						End With
						iRC = DBLoadArray(oTrans, asDebug, alColWidth, lNumRows, Nothing)

						If lNumRows = 1 Then
							msDBName = Trim(asDebug(1, 1))
						End If

						mbKeepSessionAlive = False

					Case Else

				End Select

				' Shares the detected DBMS with modODBC so code outside this class sees the same
				' choice.
				modODBC.DbmsList = _dbms

				If Not iRC And False Then
					iRC = mcMisc.ShowMessageBox(macConstants(CInt(meConnectionID)).Conn, MsgBoxStyle.Exclamation, "")
				End If

			Finally
				CloseConnection() ' Need to close the connection, need to have the functionality for the connection afterwards
			End Try
			oTrans = Nothing
			asDebug = Nothing

		End If
	End Sub

	#End Region

	#Region " Public Properties "


	#End Region

	#Region " Public Functions "

	Public Function DBDescribeError(Hdbc As Integer, Hstmt As Integer, sError As String, ByRef lNative As Int32) As Int16 Implements IDatabase.DBDescribeError

	End Function

	''' <summary>
	''' Oracle maps only error 1 to Duplicates. Other DBMS map the fixed set below. Any unlisted
	''' number is returned unchanged, so 2601 becomes Duplicates while 999 stays 999.
	''' </summary>
	Public Function DBDescribeErrorCode(ByVal lError As Int32) As Int32 Implements IDatabase.DBDescribeErrorCode
		Select Case _dbms
			Case DBMSList.ngOracle
				Dim lCm_DBErrorCode As Int32
				Select Case lError
					Case 1
						lCm_DBErrorCode = NGDBERROR.Duplicates
					Case Else
						lCm_DBErrorCode = lError
				End Select

				Return lCm_DBErrorCode
			Case Else
				Dim lCm_DBErrorCode As Int32
				Select Case lError
					Case 2601 'ODBCCommonDBErrors.ngCommon_DB_NT
						lCm_DBErrorCode = NGDBERROR.Duplicates
					Case -1500 'ODBCCommonDBErrors.ngCommon_DB_Access
						lCm_DBErrorCode = NGDBERROR.ForeignKey
					Case 102 'ODBCCommonDBErrors.ngCommon_DB_Access
						lCm_DBErrorCode = NGDBERROR.Concatenate_Error
					Case 10054 'ODBCCommonDBErrors.ngCommon_DB_ConnReset
						lCm_DBErrorCode = NGDBERROR.ConnectionReset
					Case -196 'ODBCCommonDBErrors.ngCommon_DB_Access
						lCm_DBErrorCode = NGDBERROR.Duplicates
					Case 105 ' MSSQL error id (unclosed string)
						lCm_DBErrorCode = NGDBERROR.SqlServerUnclosedString
					Case 1205 'Resource Contention Deadlock with autocommiting transactions
						lCm_DBErrorCode = NGDBERROR.ResourceContentionDeadlock

					Case Else
						lCm_DBErrorCode = lError
				End Select
				Return lCm_DBErrorCode
		End Select
	End Function

	''' <summary>
	''' Builds one semicolon-separated log line with application, practice, user, native error,
	''' server.database, version, build and error text. The native SQL is appended only when it
	''' differs from the last SQL.
	''' </summary>
	Private Sub OutputToFile(ByVal lNative As Int32, ByVal sNativeDesc As String, ByVal sError As String)
		Dim sNativeSQL As String = String.Empty
		Dim sLogFile As String = String.Empty
		Dim sLogEntry As String = String.Empty
		Dim sAppname As String = String.Empty
		sLogEntry = Trim(Str(lNative)) & "; " & sNativeDesc
		If Not msSaveLastSQL = String.Empty Then
			sNativeSQL = DBGetNativeSQL(msSaveLastSQL)
		Else
			sNativeSQL = String.Empty
		End If
		sAppname = msAppName
		' Falls back to the assembly's product name when no application name was set.
		If sAppname = String.Empty Then sAppname = My.Application.Info.ProductName
		' In VB a string compared with Nothing equals "" too. So when no last SQL was saved,
		' sNativeSQL is empty and a message box is shown instead of a log entry.
		If sNativeSQL <> Nothing Then
			If msSaveLastSQL = sNativeSQL Then
				sLogEntry = sAppname & "; " & mcMisc.PracticeID & "; " & mcMisc.PracticeName & "; " & mcMisc.User & "; " & sLogEntry & "; Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; " & sError
			Else
				sLogEntry = sAppname & "; " & mcMisc.PracticeID & "; " & mcMisc.PracticeName & "; " & mcMisc.User & "; " & sLogEntry & "; Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; " & sError & "     ***** Native SQL = " & sNativeSQL
			End If
			mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, sLogEntry)
		Else
			mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::OutputToFile - Non SQL exception error: " & sError, MsgBoxStyle.Exclamation, "")
		End If
	End Sub

	Public Sub Connect() Implements IDatabase.Connect
		' Does nothing when either the connection entry or its connection is missing.
		If Not (macConstants(CInt(meConnectionID)) Is Nothing OrElse macConstants(CInt(meConnectionID)).DbConnection Is Nothing) Then
			macConstants(CInt(meConnectionID)).DbConnection.Open()
		End If
	End Sub

	Public Sub Disconnect() Implements IDatabase.Disconnect
		If Not (macConstants(CInt(meConnectionID)) Is Nothing OrElse macConstants(CInt(meConnectionID)).DbConnection Is Nothing) Then
			macConstants(CInt(meConnectionID)).DbConnection.Close()
		End If
	End Sub

	Public Function DBDisconnect() As Int16 Implements IDatabase.DBDisconnect
		If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
			Try
				Return moParent.RemoteDB.DBDisconnect()
			Catch ex As Exception
				CheckRemotingException(ex)
				moParent.IsDistributed = False
				moParent.DBInitEnvironment(Nothing, False)
			End Try
		End If

		Dim lRC As Int16
		' Returns -1 when there is nothing to disconnect; otherwise lRC stays 0 and is returned
		' after cleanup.
		If ((macConstants(CInt(meConnectionID)) Is Nothing) OrElse (macConstants(CInt(meConnectionID)).DbConnection Is Nothing)) Then
			lRC = -1
			Return lRC
		End If

		' The reader is closed before the connection it reads from.
		If Not (mDbReader Is Nothing) Then
			If Not mDbReader.IsClosed Then mDbReader.Close()
			mDbReader = Nothing
		End If
		mDbCommand = Nothing


		mDbTransaction = Nothing

		macConstants(CInt(meConnectionID)).DbConnection.Close()

		macConstants(CInt(meConnectionID)).DbConnection.Dispose()
		macConstants(CInt(meConnectionID)).DbConnection = Nothing
		GC.Collect()

		' Clears the stored handles so the entry reads as disconnected.
		macConstants(CInt(meConnectionID)).Hdbc = 0

		macConstants(CInt(meConnectionID)).Henv = 0

		Return lRC
	End Function

	''' <summary>
	''' Commits only when a transaction with a live connection exists and the code is client-side.
	''' Every path that returns gives -1. A commit failure is rethrown, and the connection is closed
	''' in Finally either way.
	''' </summary>
	Public Function DBEndTrans(ByVal Hdbc As Int32, ByVal Hstmt As Int32, ByVal sProc As String) As Int16 Implements IDatabase.DBEndTrans
		If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
			Try
				Return moParent.RemoteDB.DBEndTrans(Hdbc, Hstmt, sProc)
			Catch ex As Exception
				CheckRemotingException(ex)
				moParent.IsDistributed = False
				moParent.DBInitEnvironment(Nothing, False)
			End Try
		End If

		Try
			Dim lRC As Int16 = -1
			If Not mDbTransaction Is Nothing AndAlso Not mDbTransaction.Connection Is Nothing AndAlso _
			   Not moParent.IsServerSide Then
				Try ' Testing to see if the reader is open.
					If (Not mDbReader Is Nothing AndAlso Not mDbReader.IsClosed) Then mDbReader.Close()
					mDbTransaction.Commit()
				Catch
					If Not mDbReader Is Nothing Then mDbReader.Close()
					mDbTransaction.Commit()
				End Try
			End If
			Return lRC
		Catch
			'Commit errors are passed on to the caller; the Finally block makes sure we close the connection.
			Throw
		Finally
			CloseConnection()
		End Try
	End Function

	''' <summary>
	''' DBCheckSQL processes the SQL, which is then recorded, and the connection is opened. The
	''' result is only assigned to mDbCommand and not executed, so the caller must run mDbCommand
	''' afterwards. The return value is always -1.
	''' </summary>
	Public Function DBExecDirect(ByVal lHstmt As Int32, ByVal sSQL As String, ByVal sError As String) As Int16 Implements IDatabase.DBExecDirect
		If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
			Try
				Return moParent.RemoteDB.DBExecDirect(lHstmt, sSQL, sError)
			Catch ex As Exception
				CheckRemotingException(ex)
				moParent.IsDistributed = False
				moParent.DBInitEnvironment(Nothing, False)
			End Try
		End If

		Dim lRC As Int32 = -1

		sSQL = DBCheckSQL(sSQL)
		' mcMisc.LastSQL keeps a copy after msSaveLastSQL is cleared below.
		msSaveLastSQL = sSQL
		mcMisc.LastSQL = msSaveLastSQL


		' If the connection has not been previously opened, then open it.
		OpenConnection()
		' If desired, we can execute our command here, but I'm fairly certain that more than one method gets
		' passed here, so I have tried to simply set the command text and let the programmer handle the execution,
		' In our case from the DBACCESSObj class.

		mDbCommand.CommandText = sSQL
		' Clearing this makes OutputToFile take its message-box path until new SQL is saved.
		msSaveLastSQL = String.Empty

		Return CType(lRC, Int16)
	End Function

	''' <summary>
	''' With a reader, any nonzero RecordsAffected, including -1 for a SELECT, gives 1, and zero
	''' gives 0. Without a reader the result is 0, because lRowsAffected is never assigned on that
	''' path.
	''' </summary>
	Public Function DBRowCount(ByVal lHstmt As Int32) As Int16 Implements IDatabase.DBRowCount
		Dim iRC As Int16
		Dim inRC As Int16 = -1

		Dim lRowsAffected As Int32

		' Errors from reading the reader's properties are suppressed, and the values already
		' assigned are kept.
		On Error Resume Next

		If Not mDbReader Is Nothing Then

			iRC = IIf(mDbReader.RecordsAffected, 1, 0)
			lRowsAffected = mDbReader.RecordsAffected
		Else

			iRC = lRowsAffected

		End If
		On Error GoTo 0
		' When SQL logging is on, the row count and result are appended to allsql.log in the SQL
		' log directory.
		If gbLogSQLtoFile Then inRC = mcMisc.WriteToLogFile(GetSQLLogDirectory & "allsql.log", _
		"*** Rows affected = " & Trim(Str(lRowsAffected)) & "; iRC = " & iRC)

		If Err.Number Then
			iRC = -1
		End If
		Return iRC

	End Function

#End Region
End Class
