' Runs SQL over ODBC for the database API: single statements, one statement polled asynchronously,
' and ordered batches committed or rolled back as one transaction. DBExecDirect is the low-level
' executor, and DBRowCount reads affected rows; DBExecOne and DBExecManyTS build on both. Those
' two methods allocate a statement on the current connection's handle set in macConstants,
' execute, and then release it. Work on the shared connection is serialized through mobjLock. A
' return of -1 is the value every method here treats as success, and 1205 triggers a deadlock
' retry of up to three passes.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.VB6

Partial Public Class OdbcDatabaseApi
	Implements IDatabase


	''' <summary>
	''' Executes one statement on an already allocated handle, synchronously or by polling
	''' asynchronously depending on mbAsync, and returns the Attempt code of the final execute call.
	''' </summary>
	Public Function DBExecDirect(ByVal lHstmt As Integer, ByVal sSQL As String, ByVal sError As String) As Short Implements IDatabase.DBExecDirect
		Dim iRC As Short
		Dim lRC As Short
		' The SQL is normalized by DBCheckSQL first, so both the executed text and msSaveLastSQL
		' hold the checked form.
		sSQL = DBCheckSQL(sSQL)
		' msSaveLastSQL holds the statement only while it runs and is cleared once execution ends.
		msSaveLastSQL = sSQL

		If Not (mbAsync) Then
			lRC = Attempt(SQLExecDirect(lHstmt, sSQL, Len(sSQL)), sError, 1)
		Else
			'Make call to execute statement asynchronously
			lRC = Attempt(SQLSetStmtAttr(lHstmt, SQL_ATTR_ASYNC_ENABLE, SQL_ASYNC_ENABLE_ON, 0), sError, 1)
			' The same execute call is reissued until the driver stops reporting
			' SQL_STILL_EXECUTING; Sleep(0) yields the thread between polls.
			Do
				' An exception in a poll is swallowed, and lRC keeps its previous value. If that
				' value was still-executing, polling simply continues.
				Try
					lRC = Attempt(SQLExecDirect(lHstmt, sSQL, Len(sSQL)), sError, 1)
					Call Threading.Thread.Sleep(0)
				Catch
				End Try
			Loop While lRC = SQL_STILL_EXECUTING

			' Async mode is switched off again so later calls on this handle run synchronously.
			Call Attempt(SQLSetStmtAttr(lHstmt, SQL_ATTR_ASYNC_ENABLE, SQL_ASYNC_ENABLE_OFF, 0), sError, 1)
		End If
		msSaveLastSQL = String.Empty

		iRC = lRC
		Return iRC

	End Function

	''' <summary>
	''' Returns the affected row count of the last statement on the handle, narrowed to Short. If
	''' that conversion fails, for example with 40000 rows, which overflows Short, the result is -1.
	''' </summary>
	Public Function DBRowCount(ByVal lHstmt As Integer) As Short Implements IDatabase.DBRowCount
		Dim lRowCount As Short
		Dim iRC As Short
		Dim iTRC As Integer
		iRC = Attempt(SQLRowCount(lHstmt, iTRC), "DBRowCount SQLRowCount", 1)
		' Resume Next turns an overflow in the Integer-to-Short assignment into an Err.Number
		' check instead of an exception.
		On Error Resume Next
		lRowCount = iTRC
		If Err.Number Then lRowCount = -1
		On Error GoTo 0
		' With SQL logging on, the raw Integer count and the SQLRowCount return code are appended
		' to allsql.log in the SQL log directory.
		If gbLogSQLtoFile Then
			iRC = mcMisc.WriteToLogFile(GetSQLLogDirectory() & "allsql.log", "*** Rows affected = " & Trim(Str(iTRC)) & "; iRC = " & iRC)
		End If
		If Err.Number Then
			lRowCount = -1
		End If
		DBRowCount = lRowCount
	End Function

	''' <summary>
	''' Runs acTransTS(1..UBound) as one transaction; element 0 is never visited. Rows with a
	''' Timestamp first go through optimistic concurrency validation, and any mismatch returns -1500
	''' before anything executes. Statements are then signed with audit columns, executed in order,
	''' and committed only if all succeed. A deadlock (1205) reruns the whole pass, up to three
	''' times.
	''' </summary>
	Public Function DBExecManyTS(ByRef acTransTS() As MITAREXTransTSType, Optional ByVal bShowStatus As Boolean = False, Optional ByVal bThrowEx As Boolean = False) As Short Implements IDatabase.DBExecManyTS
		On Error GoTo oops
		'Passed - acTransTS contains the array of transactions to process
		'Passed - bShowStatus determines if the floating status is shown
		'Function - Executes an array of SQL statements grouping all inserts and updates within
		'           a single transaction.
		Dim iRC As Short
		Dim sSQL As String
		Dim iRC1 As Short
		Dim lRC As Short
		Dim iCount As Short
		Dim lNonTSIUIndex As Short
		Dim iLastSignedIndex As Short
		Dim i As Short, i1 As Short, iStart As Short
		Dim sKeyWord As String
		Dim cTS As MITAREXTransTSType = New MITAREXTransTSType
		Dim bCheckFlag As Boolean
		Dim bNothingExecuted As Boolean
		Dim lHstmt As Integer
		Dim iLastTrans As Short
		Dim bDeadlock As Boolean
		Dim iDeadlockRetry As Short
		Dim iMouseCursor As Short
		Dim oldSupressState As Boolean
		Dim bLocked As Boolean

		' The same iMouseCursor variable is handed to the restoring call at PROC_EXIT.
		DBMousePointer(True, iMouseCursor)

		iCount = UBound(acTransTS)
		iLastSignedIndex = 0
		miLastExecManyErrorIndex = 0
		' The caller's message-box suppression setting is saved here and restored at PROC_EXIT on
		' every exit path.
		oldSupressState = mcMisc.SuppressMessageBox

		'Before we get started, change procedures to stored procedure obects.
		For i1 = 1 To iCount
			' Stored procedure parameters are loaded before the lock is taken and before the retry
			' loop; the lRC value is overwritten later.
			If Not (acTransTS(i1) Is Nothing) Then
				If acTransTS(i1).Procedure.ProcedureName <> String.Empty Then
					lRC = DBLoadProcedureParms(acTransTS(i1).Procedure.ProcedureName)
				End If
			End If
		Next

		' Starting at 1 with the Loop While test at 3 allows at most three passes through the Do
		' block.
		iDeadlockRetry = 1 'Number of attempts to retry in the event


		Do
			' Timestamp validation runs only when gbTSEnableFlag is set, and it runs again on
			' every deadlock retry.
			If gbTSEnableFlag Then
				bCheckFlag = -1
				For i1 = 1 To iCount
					' Once a mismatch clears bCheckFlag, the next element falls into the branches
					' below, which return -1500. A mismatch on the last element is caught after
					' the loop instead.
					If Not (acTransTS(i1) Is Nothing) And bCheckFlag = -1 Then
						If Trim(acTransTS(i1).Sql) <> String.Empty And bCheckFlag = -1 Then
							' Only entries whose first word is DELETE, UPDATE or CHECK and that
							' carry a stored timestamp are validated.
							sKeyWord = UCase(String_parse(acTransTS(i1).Sql, " ", 1, 1))

							If (sKeyWord = "DELETE" Or sKeyWord = "UPDATE" Or sKeyWord = "CHECK") And Trim(acTransTS(i1).Timestamp) <> String.Empty Then

								' Without an explicit Table, the name is taken from the SQL text:
								' the third word for DELETE ("DELETE FROM t") and the second word
								' for UPDATE ("UPDATE t SET ...").
								If Trim(acTransTS(i1).Table) = String.Empty Then
									If sKeyWord = "DELETE" Then
										cTS.Table = Trim(String_parse(acTransTS(i1).Sql, " ", 3, 3))
									ElseIf sKeyWord = "UPDATE" Then
										cTS.Table = Trim(String_parse(acTransTS(i1).Sql, " ", 2, 2))
									End If
								Else
									cTS.Table = Trim(acTransTS(i1).Table)
								End If

								If Trim(acTransTS(i1).Where) = String.Empty Then

									' For "UPDATE t SET a=1 WHERE id=5" (length 27), " WHERE " is
									' found at 17, so Right keeps 10 characters, "WHERE id=5",
									' keyword included. With no WHERE, the index is 0 and the
									' whole SQL is kept.
									lNonTSIUIndex = InStr(1, UCase(acTransTS(i1).Sql), " WHERE ")
									cTS.Where = Right(acTransTS(i1).Sql, Len(acTransTS(i1).Sql) - lNonTSIUIndex)
								Else
									cTS.Where = Trim(acTransTS(i1).Where)
								End If
								' Fills cTS with the row's current timestamp and row count for
								' comparison with the values the caller captured.
								lRC = DBGetTimeStamp(cTS, "EXECMANY")

								' With Rows 0, only the timestamp is compared; otherwise the row
								' count must also match. A stored TIMESTAMP_INIT paired with an
								' empty current timestamp is never counted as a mismatch.
								If acTransTS(i1).Rows = 0 Then
									If (Trim(acTransTS(i1).Timestamp) <> Trim(cTS.Timestamp)) Then
										If Not (Trim(acTransTS(i1).Timestamp) = TIMESTAMP_INIT And Trim(cTS.Timestamp) = String.Empty) Then
											bCheckFlag = False
										End If
									End If
								Else
									If (Trim(acTransTS(i1).Timestamp) <> Trim(cTS.Timestamp) Or acTransTS(i1).Rows <> cTS.Rows) Then
										If Not (Trim(acTransTS(i1).Timestamp) = TIMESTAMP_INIT And Trim(cTS.Timestamp) = String.Empty) Then
											bCheckFlag = False
										End If
									End If
								End If

								' CHECK entries exist only for validation; clearing their SQL
								' keeps them out of the execution loop.
								If (Trim(acTransTS(i1).Sql) = "CHECK") Then
									acTransTS(i1).Sql = String.Empty
								End If
							End If
						Else
							' Added (bCheckFlag = 0) to exit loop to prevent later statements from re-validating TS
							If (bCheckFlag = 0) Then
								' Before returning the mismatch code, cTS is refreshed with a USER
								' lookup when the checked row set had rows.
								lRC = -1500
								If cTS.Rows >= 1 Then
									iRC = DBGetTimeStamp(cTS, "USER")
								End If
								GoTo PROC_EXIT
							End If
						End If
					ElseIf Not (bCheckFlag = -1) Then
						' Added (bCheckFlag = 0) to exit loop to prevent later statements from re-validating TS
						If (bCheckFlag = 0) Then
							lRC = -1500
							If cTS.Rows >= 1 Then
								iRC = DBGetTimeStamp(cTS, "USER")
							End If
							GoTo PROC_EXIT
						End If
					End If
				Next i1
				If bCheckFlag = 0 Then
					lRC = -1500
					GoTo PROC_EXIT
				End If
			End If
			' From here, message boxes are suppressed and mobjLock is held. bLocked records the
			' lock so PROC_EXIT and the error handler release it exactly once.
			mcMisc.SuppressMessageBox = True
			Threading.Monitor.Enter(mobjLock)
			bLocked = True
			lRC = Attempt(SQLAllocStmt(macConstants(meConnectionID).Hdbc, lHstmt), "DBExecManyTS SQLAllocStmt", 1)
			' Publishing the handle in macConstants lets the error handler confirm that the handle
			' it rolls back belongs to this call.
			macConstants(meConnectionID).Hstmt = lHstmt

			If lRC = -1 Then
				If bShowStatus AndAlso Not mcMisc.SilentMode Then
					With mcFloatingStatus
						.FloatingCaption = "Executing Database Transactions..."
						.MaxRecValue = iCount
						.Go()
					End With
				End If
				bNothingExecuted = True
				For i = 1 To iCount
					miLastExecManyErrorIndex = i
					If bShowStatus AndAlso Not mcMisc.SilentMode Then
						' Progress is scaled to 99 until StopFloating, so step 1 of 4 shows
						' CInt(0.25*99) = 25.
						mcFloatingStatus.FloatingStatus(CInt((i / iCount) * 99), i, "", False)
					End If
					' After the first failure, lRC is no longer -1, so the next element exits the
					' loop and nothing further runs or commits.
					If Not (acTransTS(i) Is Nothing) And lRC = -1 Then
						If (Trim(acTransTS(i).Sql) <> String.Empty Or acTransTS(i).Procedure.ProcedureName <> String.Empty) And UCase(Trim(acTransTS(i).Sql)) <> "CHECK" Then
							' Signing rewrites acTransTS(i).Sql in place through the ByRef array.
							' iLastSignedIndex stops a deadlock retry from appending the audit
							' columns a second time.
							If i > iLastSignedIndex Then
								If acTransTS(i).Signature = SignatureFormat.mmSigPartial Then
									' For "INSERT INTO t (a) VALUES (1)", the first ")" is at 17
									' and the trimmed length is 28. The result is "INSERT INTO t
									' (a,created_by,modified_by,modify_timestamp ) VALUES
									' (1,U,U,getdate())", where U is mcMisc.User inserted as
									' given.
									If Left(UCase(String_parse(acTransTS(i).Sql, " ", 1, 1)), 6) = "INSERT" Then
										lNonTSIUIndex = InStr(1, UCase(acTransTS(i).Sql), ")")
										iStart = Len(Trim(acTransTS(i).Sql))
										If lNonTSIUIndex > 0 And iStart > 0 And iStart > lNonTSIUIndex Then
											sSQL = Left(acTransTS(i).Sql, lNonTSIUIndex - 1) & ",created_by,modified_by,modify_timestamp "
											acTransTS(i).Sql = sSQL & Mid(acTransTS(i).Sql, lNonTSIUIndex, iStart - lNonTSIUIndex) & "," & mcMisc.User & "," & mcMisc.User & ",getdate())"
										End If
									ElseIf Left(UCase(String_parse(acTransTS(i).Sql, " ", 1, 1)), 6) = "UPDATE" Then
										' i1 and iStart are reused here as scratch positions for "
										' IN " and " FROM ". Without FROM, the audit assignments
										' go just before " WHERE ", so "UPDATE t SET a=1 WHERE
										' id=5" gains ",modified_by=U,modify_timestamp=getdate()"
										' before its WHERE.
										lNonTSIUIndex = InStr(1, UCase(acTransTS(i).Sql), " WHERE ")
										iStart = InStr(1, UCase(acTransTS(i).Sql), " FROM ")
										i1 = InStr(1, UCase(acTransTS(i).Sql), " IN ")
										If lNonTSIUIndex > 0 And iStart = 0 Then
											acTransTS(i).Sql = Left(acTransTS(i).Sql, lNonTSIUIndex - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid(acTransTS(i).Sql, lNonTSIUIndex, Len(acTransTS(i).Sql) - (lNonTSIUIndex - 1))
										ElseIf iStart > 0 And i1 = 0 Then
											' On Oracle, an UPDATE ... = (SELECT ... FROM form
											' gets the audit columns added to the target list
											' before " = (SELECT " and the audit values added
											' before " FROM ". Other databases get plain
											' assignments before " FROM ".
											If DatabaseType = DBMSList.ngOracle Then
												lNonTSIUIndex = InStr(1, UCase(acTransTS(i).Sql), " = (SELECT ")
												acTransTS(i).Sql = Left(acTransTS(i).Sql, lNonTSIUIndex - 2) & ", modified_by, modify_timestamp) " & Mid(acTransTS(i).Sql, lNonTSIUIndex, iStart - lNonTSIUIndex) & ", " & mcMisc.User & ", getdate()" & Mid(acTransTS(i).Sql, iStart, (Len(acTransTS(i).Sql) - (iStart - 1)))
											Else
												acTransTS(i).Sql = Left(acTransTS(i).Sql, iStart - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid(acTransTS(i).Sql, iStart, Len(acTransTS(i).Sql) - (iStart - 1))
											End If
										ElseIf i1 > 0 Then
											acTransTS(i).Sql = Left(acTransTS(i).Sql, lNonTSIUIndex - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid(acTransTS(i).Sql, lNonTSIUIndex, Len(acTransTS(i).Sql) - (lNonTSIUIndex - 1))
										End If
									End If
								ElseIf acTransTS(i).Signature = SignatureFormat.mmSigFull Then
									' Full signatures add create_timestamp as well, so an INSERT
									' receives four audit columns and four values; the UPDATE
									' handling matches the partial case.
									If Left(UCase(String_parse(acTransTS(i).Sql, " ", 1, 1)), 6) = "INSERT" Then
										lNonTSIUIndex = InStr(1, UCase(acTransTS(i).Sql), ")")
										iStart = Len(Trim(acTransTS(i).Sql))
										If lNonTSIUIndex > 0 And iStart > 0 And iStart > lNonTSIUIndex Then
											sSQL = Left(acTransTS(i).Sql, lNonTSIUIndex - 1) & ",created_by,create_timestamp,modified_by,modify_timestamp "
											acTransTS(i).Sql = sSQL & Mid(acTransTS(i).Sql, lNonTSIUIndex, iStart - lNonTSIUIndex) & "," & mcMisc.User & ",getdate()," & mcMisc.User & ",getdate())"
										End If
									ElseIf Left(UCase(String_parse(acTransTS(i).Sql, " ", 1, 1)), 6) = "UPDATE" Then
										lNonTSIUIndex = InStr(1, UCase(acTransTS(i).Sql), " WHERE ")
										iStart = InStr(1, UCase(acTransTS(i).Sql), " FROM ")
										i1 = InStr(1, UCase(acTransTS(i).Sql), " IN ")
										If lNonTSIUIndex > 0 And iStart = 0 Then
											acTransTS(i).Sql = Left(acTransTS(i).Sql, lNonTSIUIndex - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=GETDATE()" & Mid(acTransTS(i).Sql, lNonTSIUIndex, Len(acTransTS(i).Sql) - (lNonTSIUIndex - 1))
										ElseIf iStart > 0 And i1 = 0 Then
											acTransTS(i).Sql = Left(acTransTS(i).Sql, iStart - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid(acTransTS(i).Sql, iStart, Len(acTransTS(i).Sql) - (iStart - 1))
										ElseIf i1 > 0 Then
											acTransTS(i).Sql = Left(acTransTS(i).Sql, lNonTSIUIndex - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid(acTransTS(i).Sql, lNonTSIUIndex, Len(acTransTS(i).Sql) - (lNonTSIUIndex - 1))
										End If
									End If
								End If
								iLastSignedIndex = i
							End If
							sKeyWord = UCase(Trim(acTransTS(i).Sql))
							If acTransTS(i).Procedure.ProcedureName = String.Empty Then
								' Plain SQL runs through DBExecDirect. For successful DML, the
								' affected count is saved in Rows, where the validation above can
								' compare it on a later call.
								lRC = DBExecDirect(lHstmt, acTransTS(i).Sql, "DBExecManyTS SQlExecDirect acTransTS(" & Trim(Str(i)) & ").SQL = " & acTransTS(i).Sql)
								If lRC = -1 And InStr(1, "UPDATE,INSERT,DELETE", Left(String_parse(sKeyWord, " ", 1, 1), 6)) > 0 Then
									acTransTS(i).Rows = DBRowCount(lHstmt)
								Else
									acTransTS(i).Rows = 0
								End If
							Else
								lRC = DBExecStoredProcedure(lHstmt, acTransTS(i).Procedure, False)
							End If
							bNothingExecuted = False
						Else
							'Do not process the rest of the statements in the TS when an error occurs
							'This will prevent a "Critical" item (e.g., Member_B row) from getting committed
							'without an insert to Member_D
							If lRC <> -1 Then Exit For
						End If
					Else
						If lRC <> -1 Then Exit For
					End If
				Next i
				' iLastTrans points at the failing statement. A failure at k causes the exit at i
				' = k+1; a failure at the last element ends the loop with i = iCount+1. Either
				' way, i - 1 is k.
				If lRC = 1205 Then
					bDeadlock = True
					iLastTrans = i - 1
				Else
					bDeadlock = False
				End If
				' Commit happens only if every statement succeeded and at least one actually ran;
				' a failed commit's code replaces lRC. Any failure rolls back instead.
				If lRC = -1 Then
					miLastExecManyErrorIndex = 0
					If Not (bNothingExecuted) Then
						iRC1 = Attempt(SQLTransact(macConstants(meConnectionID).Henv, macConstants(meConnectionID).Hdbc, SQL_COMMIT), "DBExecManyTS SQlExecDirect Commit", 1)
						If iRC1 <> -1 Then lRC = iRC1
					End If
				Else
					iRC1 = Attempt(SQLTransact(macConstants(meConnectionID).Henv, macConstants(meConnectionID).Hdbc, SQL_ROLLBACK), "DBExecManyTS SQlExecDirect Rollback", 1)
				End If

				' The statement is closed and then dropped. If either step fails, its code
				' overrides lRC even after a successful commit.
				iRC1 = Attempt(SQLFreeStmt(lHstmt, SQL_CLOSE), "DBEndTrans SQLFreeStmt SQL_CLOSE", 1)
				If iRC1 = -1 Then
					iRC1 = Attempt(SQLFreeStmt(lHstmt, SQL_DROP), "DBEndTrans SQLFreeStmt SQL_DROP", 1)
				End If

				If iRC1 <> -1 Then
					lRC = iRC1
				End If

				macConstants(meConnectionID).Hstmt = 0
			End If
			Threading.Monitor.Exit(mobjLock)
			bLocked = False
			mcMisc.SuppressMessageBox = False
			If bShowStatus AndAlso Not mcMisc.SilentMode Then mcFloatingStatus.StopFloating()
			' Only a deadlock repeats the Do block; every other outcome, success or failure,
			' leaves after one pass.
			If Not bDeadlock Then Exit Do
			iDeadlockRetry = iDeadlockRetry + 1
		Loop While iDeadlockRetry <= 3
		' A value above 1 means at least one deadlock occurred. The log records iDeadlockRetry - 1
		' failed attempts and the statement at iLastTrans.
		If iDeadlockRetry > 1 Then
			If lRC = -1 Then
				Call mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBExecManyTS: Successful resubmission of deadlocked transaction set after " & Trim(Str(iDeadlockRetry - 1)) & " failed attempt(s).  SQL(" & CStr(iLastTrans) & ") = " & acTransTS(iLastTrans).Sql)
			Else
				Call mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBExecManyTS: Failed resubmission of deadlocked transaction set after " & Trim(Str(iDeadlockRetry - 1)) & " failed attempt(s).  SQL(" & CStr(iLastTrans) & ") = " & acTransTS(iLastTrans).Sql)
			End If
		End If
PROC_EXIT:
		If bLocked Then
			bLocked = False
			Threading.Monitor.Exit(mobjLock)
		End If
		DBMousePointer(False, iMouseCursor)
		cTS = Nothing
		mcMisc.SuppressMessageBox = oldSupressState
		Return lRC
' Runtime errors land here. The transaction is rolled back and the statement dropped only when
' this call holds the lock and its handle is still the current one. The method then returns 0
' through PROC_EXIT.
oops:
		Call mcMisc.MMErrorMsg(Err, TypeName(Me), "DBExecManyTS")
		If bLocked And lHstmt <> 0 And macConstants(meConnectionID).Hstmt = lHstmt Then
			Call Attempt(SQLTransact(macConstants(meConnectionID).Henv, macConstants(meConnectionID).Hdbc, SQL_ROLLBACK), "DBExecManyTS SQlExecDirect Rollback", 1)
			Call Attempt(SQLFreeStmt(lHstmt, SQL_DROP), "DBEndTrans SQLFreeStmt SQL_DROP", 1)
			macConstants(meConnectionID).Hstmt = 0
		End If
		lRC = 0
		GoTo PROC_EXIT
	End Function

	''' <summary>
	''' Drives one asynchronous statement across repeated calls. The first call, with bInProgress
	''' False, allocates a statement and starts execution; later calls reuse the stored Hstmt to
	''' poll. Results are read and the statement is ended only when the code is no longer
	''' SQL_STILL_EXECUTING.
	''' </summary>
	Public Function DBExecAsync(ByVal sSQL As String, ByRef lRows As Integer, ByVal bInProgress As Boolean) As Short Implements IDatabase.DBExecAsync
		' Monitor is reentrant, so the SyncLock on the same mobjLock inside DBExecDirectAsync does
		' not block this thread.
		Threading.Monitor.Enter(mobjLock)
		Dim iRC As Short
		Dim lRC As Short
		Dim lHstmt As Integer
		Dim lTRC As Integer
		Try
			'Executes one SQL statement asynchronously
			'Passed - sSQL contains the SQL statement to process
			'         lRows contains the number of rows affected for Update, Insert, Delete
			'         bInProgress - True if a previous execute has already been called
			'         False if this is the first time execute diretct has been called
			'Function - Executes an SQL statement asynchronously.  The calling application must periodically
			'           call the DBCancelAsyncCheck function to determine if the execute is still processing

			If Not (bInProgress) Then
				lRC = Attempt(SQLAllocStmt(macConstants(meConnectionID).Hdbc, lHstmt), "DBExecOne SQLAllocStmt", 1)
				macConstants(meConnectionID).Hstmt = lHstmt
			Else
				lRC = -1
			End If

			If lRC = -1 Then

				'execute the statement asynchronously
				sSQL = DBCheckSQL(sSQL)
				lRC = DBExecDirectAsync(bInProgress, macConstants(meConnectionID).Hstmt, sSQL, "DBExecOneAsync SQlExecDirect sSQL = " & sSQL)
			End If

			' While still executing, the handle stays open in macConstants for the next poll, and
			' lRows is left unchanged.
			If lRC <> SQL_STILL_EXECUTING Then
				If lRC = -1 Then
					' For DML, the affected count is returned. For SELECT COUNT, the first column
					' of the first row is read as text into gsBuff (up to 256 bytes) and parsed; a
					' failed fetch yields return code 0 and zero rows.
					If InStr(1, "UPDATE,INSERT,DELETE", Left(UCase(sSQL), 6)) > 0 Then
						lRows = DBRowCount(macConstants(meConnectionID).Hstmt)
					Else
						If Left(UCase(sSQL), 12) = "SELECT COUNT" Then
							If SQLFetch(macConstants(meConnectionID).Hstmt) = 0 Then
								lRC = Attempt(SQLGetData(macConstants(meConnectionID).Hstmt, 1, SQL_C_CHAR, gsBuff.Value, 256, lTRC), "DBGetDateTime SQLGetData", 1)
								' A negative length indicator means no usable value, so the buffer
								' is cleared and lRows is not set.
								If lTRC < 0 Then
									lTRC = 0
									gsBuff.Value = String.Empty
								Else
									lRows = CInt(Trim(Left(gsBuff.Value, lTRC)))
								End If
							Else
								lRC = 0
								lRows = 0
							End If
						End If
					End If
				Else
					lRows = 0
				End If
				Call DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBExecOne")
			End If
		Finally
			Threading.Monitor.Exit(mobjLock)
		End Try
		iRC = lRC
		Return iRC

	End Function

	''' <summary>
	''' Starts or polls an async execute on the given handle. Async mode is enabled only on the
	''' first call and switched off, with msSaveLastSQL cleared, once the driver reports completion.
	''' </summary>
	Public Function DBExecDirectAsync(ByVal bInProgress As Boolean, ByVal lHstmt As Integer, ByVal sSQL As String, ByRef sError As String) As Short Implements IDatabase.DBExecDirectAsync

		SyncLock mobjLock
			Dim lRC As Short

			'Executes one SQL statement asynchronously
			'Passed - lHstmt contains the Hstmt handle
			'         sSQL contains the SQL statement to process
			'Function - Executes an SQL statement asynchronously.  The calling application must periodically
			'           call the DBCancelAsyncCheck function to determine if the execute is still processing

			If Not bInProgress Then
				lRC = Attempt(SQLSetStmtAttr(lHstmt, SQL_ATTR_ASYNC_ENABLE, SQL_ASYNC_ENABLE_ON, 0), sError, 1)
			End If

			lRC = Attempt(SQLExecDirect(lHstmt, sSQL, Len(sSQL)), sError, 1)

			If lRC <> SQL_STILL_EXECUTING Then
				Call Attempt(SQLSetStmtAttr(lHstmt, SQL_ATTR_ASYNC_ENABLE, SQL_ASYNC_ENABLE_OFF, 0), sError, 1)
			End If

			If lRC <> SQL_STILL_EXECUTING Then
				msSaveLastSQL = String.Empty
			End If

			Return lRC
		End SyncLock
	End Function


	''' <summary>
	''' Executes one statement with up to three attempts on deadlock (1205). With bAllocateStatement
	''' False, the statement already stored in macConstants is used and not ended afterward.
	''' </summary>
	Public Function DBExecOne(ByVal sSQL As String, ByRef lRows As Integer, Optional ByVal bAllocateStatement As Boolean = True) As Short Implements IDatabase.DBExecOne
		'Passed - sSQL contains the SQL statement to process
		'         lRows contains the number of rows affected for Update, Insert, Delete
		'Function - Executes an SQL statement without a WHERE clause for a single table

		Dim lRC As Short
		Dim iRC1 As Short

		Dim lHstmt As Integer
		Dim lDeadlockRetryCount As Short
		Dim lMouseCursor As Integer
		DBMousePointer(True, lMouseCursor)
		SyncLock mobjLock
			' Each attempt allocates, executes and ends its own statement, so a deadlocked attempt
			' is fully released before the retry.
			For lDeadlockRetryCount = 1 To 3
				If bAllocateStatement = True Then
					lRC = Attempt(SQLAllocStmt(macConstants(meConnectionID).Hdbc, lHstmt), "DBExecOne SQLAllocStmt", 1)
					macConstants(meConnectionID).Hstmt = lHstmt
				Else
					lRC = -1
				End If

				If lRC = -1 Then
					lRC = DBExecDirect(macConstants(meConnectionID).Hstmt, sSQL, "DBExecOne SQlExecDirect sSQL = " & sSQL)
				End If

				' The row count is read only after a successful DML statement; otherwise lRows is
				' 0.
				If lRC = -1 And InStr(1, "UPDATE,INSERT,DELETE", Left(UCase(String_parse(sSQL, " ", 1, 1)), 6)) > 0 Then
					lRows = DBRowCount(macConstants(meConnectionID).Hstmt)
				Else
					lRows = 0
				End If

				If bAllocateStatement = True Then
					iRC1 = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBExecOne")
				Else
					' Without allocation, -1 here leaves lRC as the execute result. A DBEndTrans
					' failure would otherwise replace it.
					iRC1 = -1
				End If

				If iRC1 <> -1 Then
					lRC = iRC1
				End If

				If lRC <> 1205 Then Exit For

			Next lDeadlockRetryCount
		End SyncLock

		' The loop counter tells how many attempts ran: an exit on attempt 2 logs one failed
		' attempt, and three deadlocks leave it at 4, logging three. A first-attempt result is
		' never logged.
		If lRC = -1 And lDeadlockRetryCount > 1 Then
			Call mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBStartTrans: Successful resubmission of deadlocked transaction after " & Trim(Str(lDeadlockRetryCount - 1)) & " failed attempt(s).  sSQL = " & sSQL)
		ElseIf Not (lRC = -1) And lDeadlockRetryCount > 1 Then
			Call mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBStartTrans: Failed resubmission of deadlocked transaction after " & Trim(Str(lDeadlockRetryCount - 1)) & " failed attempt(s).  SQL = " & sSQL)
		End If
		DBMousePointer(False, lMouseCursor)
		DBExecOne = lRC

	End Function

	''' <summary>
	''' Delegates formatting to FormatBase unchanged.
	''' </summary>
	Public Function DBFormat(ByVal sItem As String, ByVal iType As TransTypeFormat, ByVal bSwitch As Boolean) As String Implements IDatabase.DBFormat
		Return FormatBase(sItem, iType, bSwitch)

	End Function

End Class
