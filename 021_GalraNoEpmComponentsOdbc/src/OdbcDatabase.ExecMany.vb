Option Strict Off
Option Explicit On


Imports GalraNo.Epm.Components.VB6
Imports VB6 = GalraNo.Epm.Components.VB6
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.FloatingStatus
Imports System.Data.Common
Imports System.Threading
Partial Public Class OdbcDatabase
	Implements IDatabase

    'Database variables

    ' ReSharper disable once InconsistentNaming
    ' ReSharper disable once UnusedMember.Local

    Public Function DBExecManyTS(ByRef acTransTS() As MITAREXTransTSType, Optional ByVal bShowStatus As Boolean = False, Optional ByVal bThrowEx As Boolean = False) As Short Implements IDatabase.DBExecManyTS
        If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
            Try
                Return moParent.RemoteDB.DBExecManyTS(acTransTS, bShowStatus, False)
            Catch ex As Exception
                CheckRemotingException(ex)
                moParent.IsDistributed = False
                moParent.DBInitEnvironment(Nothing, False)
            End Try
        End If

        Dim i As Integer
        Dim lHStmt As Integer
        Dim iUBound As Integer
        Dim i2 As Integer
        Dim iLoop As Short
        Dim lRetCode As Integer
        Dim LInZPosition As Long
        Dim lFromzPosition As Long
        Dim l_SetZPosition As Long
        Dim sTmpSQL As String
        Dim sTool As String
        Dim sTmpBound As String
        Dim sOldMouse As Short
        Dim iStartDeadlock As Integer
        Dim bMsgBoxFlag As Boolean
        Dim i3 As Integer
        Dim bDeadlockFlag As Boolean
        Dim bLockTaken As Boolean

        Dim lLoadStartIndex As Integer

        Dim oTmpStruct As New MITAREXTransTSType
        Dim bOldSuppressMsgBoxValue As Boolean

        lLoadStartIndex = -1
        lRetCode = -1

        Try


            Call DBMousePointer(True, sOldMouse)
            iUBound = UBound(acTransTS)
            iStartDeadlock = 0
            miLastExecManyErrorIndex = 0

            bOldSuppressMsgBoxValue = mcMisc.SuppressMessageBox
            ' Load stored procedure parameters if any stored procedures were passed in the
            ' array transaction structure
            For i = 1 To iUBound
                If Not acTransTS(i) Is Nothing Then
                    If acTransTS(i).Procedure.ProcedureName <> String.Empty Then
                        lLoadStartIndex = DBLoadProcedureParms(acTransTS(i).Procedure.ProcedureName)
                    End If
                End If
            Next i

            i2 = 1
            Do
                If i2 > 1 Then lLoadStartIndex = -1
                If gbTSEnableFlag Then
                    iLoop = -1
                    For i = 1 To iUBound
                        If Not acTransTS(i) Is Nothing And iLoop = -1 Then
                            ' Does this update contain a SQL statement?
                            If Trim(acTransTS(i).Sql) <> String.Empty And iLoop = -1 Then
                                ' Is it an update or delete?
                                sTool = UCase(String_parse(acTransTS(i).Sql, " ", 1, 1))
                                If ((sTool = "DELETE") Or (sTool = "UPDATE") Or (sTool = "CHECK")) And Trim(acTransTS(i).Timestamp) <> String.Empty Then
                                    ' Is the 'table' field set in the MITAREXTransTSType structure?

                                    If Trim(acTransTS(i).Table) = String.Empty Then
                                        ' No - Try to extract the 'table' field from the sql stmt.
                                        If sTool = "DELETE" Then
                                            oTmpStruct.Table = Trim(String_parse(acTransTS(i).Sql, " ", 3, 3))
                                        ElseIf sTool = "UPDATE" Then
                                            oTmpStruct.Table = Trim(String_parse(acTransTS(i).Sql, " ", 2, 2))
                                        End If
                                    Else
                                        ' Yes - Use the table name in the 'table' field of MITAREXTransTSType struct
                                        oTmpStruct.Table = Trim(acTransTS(i).Table)
                                    End If
                                    ' Is there a where clause specified in the 'where' field in the
                                    ' MITAREXTransTSType structure
                                    If Trim(acTransTS(i).Where) = String.Empty Then
                                        ' No - Try to extract a where clause from the sql statement
                                        LInZPosition = InStr(1, UCase(acTransTS(i).Sql), " WHERE ")
                                        oTmpStruct.Where = Right(acTransTS(i).Sql, Len(acTransTS(i).Sql) - LInZPosition)
                                    Else
                                        ' Yes - Use the where clause specified in the MITAREXTransTSType structure
                                        oTmpStruct.Where = Trim(acTransTS(i).Where)
                                    End If

                                    lLoadStartIndex = DBGetTimeStamp(oTmpStruct, "EXECMANY")
                                    If acTransTS(i).Rows = 0 Then
                                        If Trim(acTransTS(i).Timestamp) <> Trim(oTmpStruct.Timestamp) Then
                                            '4131
                                            If Not ((Trim(acTransTS(i).Timestamp) = TIMESTAMP_INIT) And (Trim(oTmpStruct.Timestamp) = String.Empty)) Then
                                                iLoop = 0
                                            End If
                                        End If
                                    Else
                                        If Trim(acTransTS(i).Timestamp) <> Trim(oTmpStruct.Timestamp) Or acTransTS(i).Rows <> oTmpStruct.Rows Then
                                            If Not ((Trim(acTransTS(i).Timestamp) = TIMESTAMP_INIT) And (Trim(oTmpStruct.Timestamp) = String.Empty)) Then
                                                iLoop = 0
                                            End If
                                        End If
                                    End If
                                    ' If this is a check then set the sql statement to an empty string so we
                                    ' will not run it
                                    If Trim(acTransTS(i).Sql) = "CHECK" Then
                                        acTransTS(i).Sql = String.Empty
                                    End If
                                End If
                            Else
                                If iLoop = 0 Then
                                    DBExecManyTS = -1500
                                    ' Get the current information for the row we failed on.
                                    If oTmpStruct.Rows >= 1 Then
                                        lLoadStartIndex = DBGetTimeStamp(oTmpStruct, "USER")
                                    End If
                                    Exit Function
                                End If
                            End If
                        Else
                            If iLoop = 0 Then
                                DBExecManyTS = -1500
                                ' Get the current information for the row we failed on.
                                If oTmpStruct.Rows >= 1 Then
                                    lLoadStartIndex = DBGetTimeStamp(oTmpStruct, "USER")
                                End If
                                Exit Function
                            End If
                        End If
                    Next i
                    If iLoop = 0 Then
                        DBExecManyTS = -1500
                        lLoadStartIndex = DBExecManyTS
                        Exit Function
                    End If
                End If

                mcMisc.SuppressMessageBox = True
                If Not bLockTaken Then Monitor.Enter(mobjLock, bLockTaken)

                Call OpenConnection()
                If acTransTS(1) IsNot Nothing Then
                    If acTransTS(1).SetIsolationLevel <> IsolationLevel.ReadCommitted Then
                        mDbTransaction = macConstants(meConnectionID).DbConnection.BeginTransaction(acTransTS(1).SetIsolationLevel)
                    Else
                        mDbTransaction = macConstants(meConnectionID).DbConnection.BeginTransaction
                    End If
                Else
                    mDbTransaction = macConstants(meConnectionID).DbConnection.BeginTransaction
                End If

                macConstants(meConnectionID).Hstmt = lHStmt

                If lLoadStartIndex = -1 Then
                    If bShowStatus = True AndAlso Not mcMisc.SilentMode Then
                        With mcFloatingStatus
                            .FloatingCaption = "Executing Database Transactions..."
                            .MaxRecValue = iUBound
                            .Go()
                        End With

                    End If
                    bMsgBoxFlag = True

                    For i = 1 To iUBound
                        miLastExecManyErrorIndex = i
                        If bShowStatus = True AndAlso Not mcMisc.SilentMode Then
                            Call mcFloatingStatus.FloatingStatus(CInt(i / iUBound * 99), i, "", False)
                        End If
                        If Not acTransTS(i) Is Nothing And lLoadStartIndex = -1 Then
                            If Trim(acTransTS(i).Sql) <> String.Empty Or acTransTS(i).Procedure.ProcedureName <> String.Empty Then
                                If UCase(Trim(acTransTS(i).Sql)) <> "CHECK" Then
                                    If i > iStartDeadlock Then
                                        If acTransTS(i).Signature = SignatureFormat.mmSigPartial Then
                                            If Left(UCase(String_parse(acTransTS(i).Sql, " ", 1, 1)), 6) = "INSERT" Then
                                                LInZPosition = InStr(1, UCase(acTransTS(i).Sql), ")")
                                                l_SetZPosition = Len(Trim(acTransTS(i).Sql))
                                                If LInZPosition > 0 And l_SetZPosition > 0 And l_SetZPosition > LInZPosition Then
                                                    sTmpSQL = Left(acTransTS(i).Sql, LInZPosition - 1) & ",created_by,modified_by,modify_timestamp "
                                                    acTransTS(i).Sql = sTmpSQL & Mid(acTransTS(i).Sql, LInZPosition, l_SetZPosition - LInZPosition) & "," & mcMisc.User & "," & mcMisc.User & ",getdate())"
                                                End If
                                            ElseIf Left(UCase(String_parse(acTransTS(i).Sql, " ", 1, 1)), 6) = "UPDATE" Then
                                                LInZPosition = InStr(1, UCase(acTransTS(i).Sql), " WHERE ")
                                                lFromzPosition = InStr(1, UCase(acTransTS(i).Sql), " FROM ")
                                                l_SetZPosition = InStr(1, UCase(acTransTS(i).Sql), " IN ")
                                                If LInZPosition > 0 And lFromzPosition = 0 Then
                                                    acTransTS(i).Sql = Left(acTransTS(i).Sql, LInZPosition - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid(acTransTS(i).Sql, LInZPosition, Len(acTransTS(i).Sql) - LInZPosition + 1)
                                                ElseIf lFromzPosition > 0 And l_SetZPosition = 0 Then
                                                    If DatabaseKind = DBMSList.ngOracle Then
                                                        Dim lAddz As Long
                                                        lAddz = InStr(1, UCase(acTransTS(i).Sql), " = (SELECT ")
                                                        acTransTS(i).Sql = Left(acTransTS(i).Sql, lAddz - 2) & ", modified_by, modify_timestamp) " & Mid(acTransTS(i).Sql, lAddz, lFromzPosition - lAddz) & ", " & mcMisc.User & ", getdate()" & Mid(acTransTS(i).Sql, lFromzPosition, Len(acTransTS(i).Sql) - lFromzPosition + 1)
                                                    Else
                                                        acTransTS(i).Sql = Left(acTransTS(i).Sql, lFromzPosition - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid(acTransTS(i).Sql, lFromzPosition, Len(acTransTS(i).Sql) - lFromzPosition + 1)
                                                    End If
                                                ElseIf l_SetZPosition > 0 Then
                                                    acTransTS(i).Sql = Left(acTransTS(i).Sql, LInZPosition - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid(acTransTS(i).Sql, LInZPosition, Len(acTransTS(i).Sql) - LInZPosition + 1)
                                                End If
                                            End If
                                        ElseIf acTransTS(i).Signature = SignatureFormat.mmSigFull Then
                                            If Left(UCase(String_parse(acTransTS(i).Sql, " ", 1, 1)), 6) = "INSERT" Then
                                                LInZPosition = InStr(1, UCase(acTransTS(i).Sql), ")")
                                                l_SetZPosition = Len(Trim(acTransTS(i).Sql))
                                                If LInZPosition > 0 And l_SetZPosition > 0 And l_SetZPosition > LInZPosition Then
                                                    sTmpSQL = Left(acTransTS(i).Sql, LInZPosition - 1) & ",created_by,create_timestamp,modified_by,modify_timestamp "
                                                    acTransTS(i).Sql = sTmpSQL & Mid(acTransTS(i).Sql, LInZPosition, l_SetZPosition - LInZPosition) & "," & mcMisc.User & ",getdate()," & mcMisc.User & ",getdate())"
                                                End If
                                            ElseIf Left(UCase(String_parse(acTransTS(i).Sql, " ", 1, 1)), 6) = "UPDATE" Then
                                                'If LInZPosition is > 0 then we have a where clause. Set Last Modified to now
                                                LInZPosition = InStr(1, UCase(acTransTS(i).Sql), " WHERE ")
                                                lFromzPosition = InStr(1, UCase(acTransTS(i).Sql), " FROM ")
                                                l_SetZPosition = InStr(1, UCase(acTransTS(i).Sql), " IN ")
                                                If LInZPosition > 0 And lFromzPosition = 0 Then
                                                    acTransTS(i).Sql = Left(acTransTS(i).Sql, LInZPosition - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=GETDATE()" & Mid(acTransTS(i).Sql, LInZPosition, Len(acTransTS(i).Sql) - LInZPosition + 1)
                                                ElseIf lFromzPosition > 0 And l_SetZPosition = 0 Then
                                                    acTransTS(i).Sql = Left(acTransTS(i).Sql, lFromzPosition - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid(acTransTS(i).Sql, lFromzPosition, Len(acTransTS(i).Sql) - lFromzPosition + 1)
                                                ElseIf l_SetZPosition > 0 Then
                                                    acTransTS(i).Sql = Left(acTransTS(i).Sql, LInZPosition - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid(acTransTS(i).Sql, LInZPosition, Len(acTransTS(i).Sql) - LInZPosition + 1)
                                                End If
                                            ElseIf Left(UCase(String_parse(acTransTS(i).Sql, " ", 1, 10)), 35) = "IF NOT EXISTS(SELECT 1 FROM CHARGES" Then
                                                LInZPosition = UCase(acTransTS(i).Sql).IndexOf("VALUES")
                                                l_SetZPosition = Len(Trim(acTransTS(i).Sql))
                                                If LInZPosition > 0 And l_SetZPosition > 0 And l_SetZPosition > LInZPosition Then
                                                    sTmpSQL = Left(acTransTS(i).Sql, LInZPosition - 2) & ",created_by,create_timestamp,modified_by,modify_timestamp "
                                                    acTransTS(i).Sql = sTmpSQL & Mid(acTransTS(i).Sql, LInZPosition - 1, l_SetZPosition - LInZPosition) & "," & mcMisc.User & ",getdate()," & mcMisc.User & ",getdate())"
                                                End If
                                            End If
                                        End If
                                        iStartDeadlock = i
                                    End If
                                    sTmpBound = UCase(Trim(acTransTS(i).Sql))
                                    Try
                                        If acTransTS(i).Procedure.ProcedureName = String.Empty Then
                                            lLoadStartIndex = DBExecDirect(lHStmt, acTransTS(i).Sql, "DBExecManyTS SQlExecDirect acTransTS(" & Trim(Str(i)) & ").SQL = " & acTransTS(i).Sql)
                                            If mDbCommand.CommandType = CommandType.Text Then
                                                mDbCommand.Prepare()
                                            End If
                                            mDbCommand.Transaction = mDbTransaction

                                            acTransTS(i).Rows = mDbCommand.ExecuteNonQuery()
                                            LogDBInfo(Nothing)
                                            'Cannot access row count see RC.
                                            '---- added for Vs PM project/performance
                                            ' If this is the IF NOT EXISTS...INSERT statement, the last row of the block,
                                            ' and the row was a duplicate, then just continue and don't cancel the rows
                                            ' processed out of the transaction set.  If we did, the transaction set
                                            ' would cause an error and all the rows would rollback.
                                            If Left(UCase(String_parse(acTransTS(i).Sql, " ", 1, 10)), 35) = "IF NOT EXISTS(SELECT 1 FROM CHARGES" Then
                                                If acTransTS(i).Rows = -1 Then Exit For
                                            End If
                                            If lLoadStartIndex = -1 And InStr(1, "UPDATE,INSERT,DELETE", Left(String_parse(sTmpBound, " ", 1, 1), 6)) > 0 Then
                                                If Not mDbReader Is Nothing Then
                                                    acTransTS(i).Rows = DBRowCount(lHStmt)
                                                End If
                                            Else
                                                acTransTS(i).Rows = 0
                                            End If

                                        Else
                                            mDbCommand.Transaction = mDbTransaction
                                            lLoadStartIndex = DBExecStoredProcedure(lHStmt, acTransTS(i).Procedure, False)
                                        End If

                                    Catch ex As System.Data.SqlClient.SqlException
                                        If bThrowEx = False Then
                                            msSaveLastSQL = mDbCommand.CommandText
                                            mcMisc.LastSQL = msSaveLastSQL
                                            mcMisc.LastSQLError = ex.Message
                                            LogDBError(ex, Nothing)
                                            lLoadStartIndex = DBDescribeErrorCode(ex.Number)
                                        Else
                                            lLoadStartIndex = 0
                                            Throw
                                        End If

                                    Catch ex As Exception
                                        If bThrowEx = False Then
                                            msSaveLastSQL = mDbCommand.CommandText
                                            mcMisc.LastSQL = msSaveLastSQL
                                            mcMisc.LastSQLError = ex.Message
                                            mcMisc.ShowMessageBox(ex.Message, vbOKOnly, "")
                                            LogDBError(ex, Nothing)
                                            lLoadStartIndex = 0
                                        Else
                                            lLoadStartIndex = 0
                                            Throw
                                        End If
                                    End Try

                                    bMsgBoxFlag = False
                                Else
                                    If lLoadStartIndex <> -1 Then
                                        Exit For
                                    End If
                                End If
                            Else
                                If lLoadStartIndex <> -1 Then
                                    Exit For
                                End If
                            End If
                        Else
                            If lLoadStartIndex <> -1 Then
                                Exit For
                            End If
                        End If
                    Next i
                    If lLoadStartIndex = 1205 Then
                        bDeadlockFlag = True
                        i3 = i - 1
                    Else
                        bDeadlockFlag = False
                    End If

                    Try
                        If lLoadStartIndex = -1 Then
                            miLastExecManyErrorIndex = 0
                            If bMsgBoxFlag = False Then
                                lRetCode = -1
                                If Not mDbTransaction Is Nothing AndAlso mDbTransaction.Connection IsNot Nothing Then
                                    mDbTransaction.Commit()
                                End If
                            End If
                        Else
                            lRetCode = -1
                            mDbTransaction.Rollback()
                        End If
                        mDbTransaction.Dispose()
                        mDbTransaction = Nothing
                    Catch
                        lRetCode = 0
                    End Try
                    If lRetCode <> -1 Then lLoadStartIndex = lRetCode

                    macConstants(meConnectionID).Hstmt = 0

                End If
                mcMisc.SuppressMessageBox = False
                If bShowStatus = True AndAlso Not mcMisc.SilentMode Then
                    mcFloatingStatus.StopFloating()
                End If
                If bDeadlockFlag Then
                    i2 = i2 + 1
                Else
                    Exit Do
                End If
            Loop While i2 <= 3
            If i2 > 1 Then
                If lLoadStartIndex = -1 Then
                    mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBExecManyTS: Successful resubmission of deadlocked transaction set after " & Trim(Str(i2 - 1)) & " failed attempt(s).  SQL(" & i3 & ") = " & acTransTS(i3).Sql)
                Else
                    mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBExecManyTS: Failed resubmission of deadlocked transaction set after " & Trim(Str(i2 - 1)) & " failed attempt(s).  SQL(" & i3 & ") = " & acTransTS(i3).Sql)
                End If
            End If
        Catch ex2 As Exception
            If bThrowEx = False Then
                LogDBError(ex2, Nothing)
                mcMisc.MMErrorMsg(Err, TypeName(Me), "DBExecManyTS")
                lLoadStartIndex = 0
            Else
                lLoadStartIndex = 0
                Throw
            End If
        Finally
            If (Not mDbTransaction Is Nothing) AndAlso (mDbTransaction.Connection IsNot Nothing) Then
                Try
                    If mDbReader IsNot Nothing AndAlso Not mDbReader.IsClosed Then
                        mDbReader.Close()
                    End If
                    mDbTransaction.Rollback()
                Catch
                    If mDbReader IsNot Nothing Then mDbReader.Close()
                    mDbTransaction.Rollback()
                End Try
            End If
            If bLockTaken Then
                Monitor.Exit(mobjLock)
            End If

            Call DBMousePointer(False, sOldMouse)
            oTmpStruct = Nothing
            mcMisc.SuppressMessageBox = bOldSuppressMsgBoxValue    'If not set back before the return then Applications will not get the ODBC error messages when running in Non Silent Mode.
            Call CloseConnection()
            DBExecManyTS = lLoadStartIndex
        End Try

    End Function

    Public Function DBExecAsync(ByVal sSQL As String, ByRef lRows As Integer, ByVal bInProgress As Boolean) As Short Implements IDatabase.DBExecAsync
        Dim lRet As Short
        Dim sTmp As String
        Dim ColumnSize As Integer

        Monitor.Enter(mobjLock)

        Try
            If Not bInProgress Then
                Call OpenConnection()
                mDbCommand.CommandText = sSQL
            End If

            sSQL = DBCheckSQL(sSQL)
            sTmp = "DBExecOneAsync SQlExecDirect sSQL = " & sSQL
            lRet = DBExecDirectAsync(bInProgress, macConstants(meConnectionID).Hstmt, sSQL, sTmp)

            If lRet = -1 Then
                ' Get the number of rows affected by this statement
                If InStr(1, "UPDATE,INSERT,DELETE", Left(UCase(sSQL), 6)) > 0 Then
                    lRows = DBRowCount(macConstants(meConnectionID).Hstmt)
                ElseIf Left(UCase(sSQL), 12) = "SELECT COUNT" Then
                    If DbDataReaderRead() Then
                        gsBuff.Value = GetString(mDbReader, 1, ColumnSize)
                        If ColumnSize < 0 Then
                            ColumnSize = 0
                            gsBuff.Value = String.Empty
                        Else
                            lRows = CInt(Trim(Left(gsBuff.Value, ColumnSize)))
                        End If
                    Else
                        lRet = 0
                        lRows = 0
                    End If
                End If
            Else
                lRows = 0
            End If

            Call DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBExecOne")

            DBExecAsync = lRet
        Finally
            Monitor.Exit(mobjLock)
        End Try

    End Function

End Class
