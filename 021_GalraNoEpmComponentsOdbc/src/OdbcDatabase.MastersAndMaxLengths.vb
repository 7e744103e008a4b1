' Keeps in-memory caches of code tables and master lists in step with the database, sizes input
' controls from column metadata, and opens a query for reading. DBRefreshMasters decides whether a
' reload is due, using a seconds-since-midnight throttle and a table timestamp. It then calls
' RefreshCodeTables or RefreshMasterLists. Each one loads rows ordered by type into a shared array
' and rebuilds an index of start/end positions per type. DBSetMaxLengths takes lengths either from
' cached column definitions or from a schema read through DBStartTrans, and applies them to
' controls by type name. Shared arrays are replaced while holding mobjLock and then the global
' sync object, and distributed clients forward to moParent.RemoteDB, dropping to local mode if
' that call throws.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports GalraNo.Shared.CopyFile
Imports VB6Helper
Imports System.Collections.Concurrent

Partial Public Class OdbcDatabase
   Implements IDatabase

   ''' <summary>
   ''' Returns -1 when nothing was reloaded (throttled, timestamp unchanged, INIT_* or an
   ''' unrecognised type) and otherwise the DBGetTimeStamp result. When compiled for INFORMIX the
   ''' body is empty, so the function returns the Short default of 0.
   ''' </summary>
   Public Function DBRefreshMasters(ByVal sTableType As String) As Short Implements IDatabase.DBRefreshMasters
      #If TARGET_DB <> "INFORMIX" Then
      Dim oTrans As New MITAREXTransType
      Dim oTransTS As New MITAREXTransTSType
      Dim iRetVal As Short = -1, sTS As String

      ' Normalising here makes "ct", " CT " and "CT" equivalent; any other value matches no Case
      ' and returns -1.
      sTableType = sTableType.Trim.ToUpper
      iRetVal = -1

      Select Case sTableType
         Case "INIT_CT"
            ' Resets only when the server or database differs from the one the shared code tables
            ' were built for. Master lists keep their own record, so INIT_ML after INIT_CT still
            ' sees the switch.
            If Not (gsServer.Equals(msDBServer) AndAlso gsDBName.Equals(msDBName)) Then
               ' Puts the saved timestamp and throttle timer back to their initial values, so the
               ' next CT call is judged afresh against the new database rather than the old one's
               ' state.
               msSaveTSCT = TIMESTAMP_INIT
               mlCTTimer = 0
               gsServer = msDBServer
               gsDBName = msDBName
            End If
         Case "INIT_ML"
            If Not (gsMLServer.Equals(msDBServer) AndAlso gsMLDBName.Equals(msDBName)) Then
               msSaveTSML = TIMESTAMP_INIT
               mlMLTimer = 0
               gsMLServer = msDBServer
               gsMLDBName = msDBName
            End If
         Case "CT"
            ' Timer is seconds since midnight. A refresh is allowed at most once per 120 s, and a
            ' value below the stored one means midnight has passed: stored 86390, then Timer 5
            ' gives 5 < 86389, so it proceeds. The -1 margin absorbs CInt rounding the stored
            ' value up by up to half a second.
            If Timer - mlCTTimer > 120 OrElse Timer < mlCTTimer - 1 Then
               mlCTTimer = CInt(Timer)
            Else
               DBRefreshMasters = -1
               Exit Function
            End If

            oTransTS.Table = "code_tables"
            oTransTS.Where = String.Empty
            ' Only the table-level timestamp of code_tables is read here; an unchanged value means
            ' no row changed since the last load, so the reload is skipped.
            iRetVal = DBGetTimeStamp(oTransTS, "TSONLY")
            sTS = oTransTS.Timestamp

            If msSaveTSCT = sTS Then
               DBRefreshMasters = -1
               Exit Function
            Else
               msSaveTSCT = sTS
               ' Distributed and server-side instances always reload. A plain client skips the
               ' reload when it is a report server, though the new timestamp is saved either way.
               If moParent.IsDistributed Or moParent.IsServerSide Then
                  RefreshCodeTables()
               Else
                  If Not mbReportServer Then
                     RefreshCodeTables()
                  End If
               End If
            End If

         Case "ML", "ML_NOW"
            'don't need transtimestamp here, keeps filling the log with errors when doing the class editors (assign dropdowns)

            If Not moParent.AppLoading Then
               'As per client, those masters are not in use and don't have timestamp column. Without timestamp column, new code will cohere those masters to reload on every call and then timestamp table column will hit exponentially and slowly.

               'system would come to function RefreshMasterLists when sTableType is ML_NOW which is called at the successful retval of function UpdateTimeStamp.
               If sTableType = "ML" Then
                  ' Same throttle as CT but with a 30 s window; ML_NOW bypasses both this and the
                  ' timestamp comparison.
                  If Timer - mlMLTimer > 30 OrElse Timer < mlMLTimer - 1 Then
                     mlMLTimer = CInt(Timer)
                  Else
                     DBRefreshMasters = -1
                     Exit Function
                  End If

                  oTransTS.Table = "mstr_lists"
                  oTransTS.Where = String.Empty
                  iRetVal = DBGetTimeStamp(oTransTS, "TSONLY")
                  sTS = oTransTS.Timestamp

                  If msSaveTSML = sTS Then
                     DBRefreshMasters = -1
                     Exit Function
                  Else
                     msSaveTSML = sTS
                  End If
               End If

               ' Both branches call RefreshMasterLists, so the mode does not change what happens
               ' here.
               If moParent.IsDistributed Or moParent.IsServerSide Then
                  RefreshMasterLists()
               Else
                  RefreshMasterLists()
               End If

            End If
      End Select
      ' For ML_NOW iRetVal is never reassigned, so that path returns -1.
      DBRefreshMasters = iRetVal
      oTransTS = Nothing
      #End If
   End Function

   ''' <summary>
   ''' The first query counts distinct types to size matMLIndex with five spare slots. The second
   ''' loads cached rows for enterprise '00000' plus the current enterprise, sorted by type so that
   ''' each type is one contiguous run. Records lie along the second array dimension, with field 1
   ''' holding the type, so iNumCols is the record count.
   ''' </summary>
   Private Sub RefreshMasterLists()
      #If TARGET_DB <> "INFORMIX" Then
      Dim oTrans As New MITAREXTransType
      Dim oTransTS As New MITAREXTransTSType
      Dim iNumRows As Short
      Dim i, l As Long, sCurrentMstrListType As String, sMasterListArray(,) As String
      Dim iCount As Integer, iNumCols As Integer, bLockTaken As Boolean

      Dim sEnterpriseID As String = String.Empty

      'RefreshMasterLists Begin
      Dim iRetryCount As Integer = 0
      While True   'for integrity issue, retry in five times maximum while exeption (if applied)
         Try      'for integrity issue, capture the exception if arised. 
            'this process, in case of exeption, locks the left executions to be processed simultaneously
            '	from system, said executions are the main source of db deadlocks when simultaneously run. 

            With oTrans
               .Init()
               .Trans = "SELECT"
               .Table = "mstr_lists"
               .Columns = "DISTINCT mstr_list_type"
            End With

            ' Here iNumCols is the number of distinct types; it sizes the index only and the array
            ' itself is not used again.
            Call DBLoadArray(oTrans, sMasterListArray, iNumRows, iNumCols, Nothing)

            ' The shared index and rows are replaced under gobjSyncML, the lock MasterLists reads
            ' them under. This instance's own lock is taken first, in the order DBSetMaxLengths
            ' takes the two when it loads a code list.
            Threading.Monitor.Enter(mobjLock, bLockTaken)
            Threading.Monitor.Enter(gobjSyncML)      'to allow only one execution, to try cache load, at a time. others execution will wait until queue of this gobjSyncML object meet with this current execution and able to proceed in exclusive manner.
            ' Both counts zero means the query produced nothing usable; Exit Sub still runs
            ' Finally, which releases both locks.
            If iNumRows = 0 AndAlso iNumCols = 0 Then
               mcMisc.ShowMessageBox("DBRefreshMasters: Error, the table mstr_lists does not exist or is set up improperly." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg(), MsgBoxStyle.Exclamation, "")
               Exit Sub
            ElseIf iNumCols = 0 Then
               ReDim matMLIndex(5)
            Else
               ReDim matMLIndex(iNumCols + 5)
            End If

            If mcMisc.EnterpriseID Is Nothing Then
               sEnterpriseID = moParent.ASEnterprise
            Else
               sEnterpriseID = mcMisc.EnterpriseID
            End If
            With oTrans
               .Init()
               .Trans = "SELECT"
               .Table = "mstr_lists"
               .Columns = "mstr_list_type, mstr_list_item_desc, mstr_list_item_id, delete_ind, practice_id, enterprise_id"
               .Where = "WHERE cache_ind = 'Y' and (enterprise_id = '00000' or enterprise_id = " + "'" + Replace(sEnterpriseID, "'", "''") + "'" + ")"
               .OrderBy = "ORDER BY mstr_list_type, mstr_list_item_desc"
            End With

            DBLoadArray(oTrans, masMasterLists, iNumRows, iNumCols, Nothing)
            ' A Nothing result is retried, sleeping 500 ms while still holding both locks, before
            ' the next attempt.
            If masMasterLists Is Nothing Then
               iRetryCount = iRetryCount + 1
               ' iRetryCount < 5 gives five loads in all, 500 ms apart. After that the exception
               ' leaves the loop. Continue While passes through Finally, which releases the locks.
               If iRetryCount < 5 Then  'resend query if nothing is loaded to array and retry in five times.
                  Threading.Thread.Sleep(500)   'wait for half second before reprocess
                  Continue While
               Else
                  Throw New Exception("Failed to load master lists.")
               End If
            End If
            ' Worked example: types A, A, B. At l=1 entry 1 gets A with start 1. At l=3 B differs,
            ' so entry 2 starts at 3 and entry 1 ends at 2. The loop leaves l=4, so entry 2 ends
            ' at 3. Comparison ignores case, but names are stored upper-case.
            sCurrentMstrListType = String.Empty
            i = 1
            If iNumCols > 0 Then
               sCurrentMstrListType = MasterLists(1, 1)
               matMLIndex(i).sName = UCase$(MasterLists(1, 1))
               matMLIndex(i).iStart = 1
               For l = 1 To iNumCols
                  If LCase$(MasterLists(1, l)) <> LCase$(sCurrentMstrListType) Then
                     i = i + 1
                     ' The five spare slots absorb types added between the two queries. Beyond
                     ' that the rows from the overflowing type onward stay unindexed, and the last
                     ' entry ends just before them.
                     If i > UBound(matMLIndex) Then
                        i = i - 1
                        mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBRefreshMasters - Code Tables or Master Lists have exceeded their capacity." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg(), MsgBoxStyle.Exclamation, "")
                        Exit For
                     End If
                     matMLIndex(i).iStart = l
                     matMLIndex(i - 1).iEnd = l - 1
                     sCurrentMstrListType = MasterLists(1, l)
                     matMLIndex(i).sName = UCase$(MasterLists(1, l))
                  End If
               Next l
               matMLIndex(i).iEnd = l - 1
            End If

            ' Success path; Finally still runs and releases the locks.
            Exit While
         Finally
            'exit queue and allow threads to enter for update cache to prior.
            If Threading.Monitor.IsEntered(gobjSyncML) Then Threading.Monitor.Exit(gobjSyncML)
            ' bLockTaken must be False again before the retry, because Monitor.Enter with a
            ' lockTaken argument throws if that argument is already True.
            If bLockTaken Then Threading.Monitor.Exit(mobjLock) : bLockTaken = False
         End Try
      End While
      #End If

   End Sub

   ''' <summary>
   ''' Builds matCTIndex over masCodeTables the same way RefreshMasterLists does, but with no
   ''' enterprise filter and no retry. Its type comparison is case-sensitive, so types that differ
   ''' only in case get separate index entries.
   ''' </summary>
   Private Sub RefreshCodeTables()
      #If TARGET_DB <> "INFORMIX" Then
      Dim oTrans As New MITAREXTransType
      Dim oTransTS As New MITAREXTransTSType
      Dim iNumRows As Short
      Dim i, l As Short, sCurrentCodeType As String, sCodeTableArray(,) As String
      Dim iCount As Integer, iNumCols As Integer, bLockTaken As Boolean

      Try
         With oTrans
            .Init()
            .Trans = "SELECT"
            .Table = "code_tables"
            .Columns = "DISTINCT code_type"
         End With

         ' Records are columns, so iNumCols here is the distinct code_type count used to size the
         ' index.
         Call DBLoadArray(oTrans, sCodeTableArray, iNumRows, iNumCols, Nothing)

         ' The shared index and rows are replaced under gobjSyncCT, as in RefreshMasterLists.
         Threading.Monitor.Enter(mobjLock, bLockTaken)
         Threading.Monitor.Enter(gobjSyncCT)
         If iNumRows = 0 AndAlso iNumCols = 0 Then
            mcMisc.ShowMessageBox("DBRefreshMasters: Error, the table code_tables does not exist or is set up improperly." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg(), MsgBoxStyle.Exclamation, "")
            Exit Sub
         ElseIf iNumCols = 0 Then
            ReDim matCTIndex(5)
         Else
            ReDim matCTIndex(iNumCols + 5)
         End If

         With oTrans
            .Init()
            .Trans = "SELECT"
            .Table = "code_tables"
            .Columns = "code_type, description, code, delete_ind, attribute1"
            .OrderBy = "ORDER BY code_type, description"
         End With

         ' Reuses iNumRows and iNumCols, which now describe the full code table load.
         Call DBLoadArray(oTrans, masCodeTables, iNumRows, iNumCols, Nothing)

         sCurrentCodeType = String.Empty
         i = 1
         If iNumCols > 0 Then
            sCurrentCodeType = CodeTables(1, 1)
            matCTIndex(i).sName = UCase$(CodeTables(1, 1))
            matCTIndex(i).iStart = 1
            ' i and l are Short, so more than 32767 code rows makes CShort throw. The exception
            ' propagates after Finally releases the locks.
            For l = 1 To CShort(iNumCols)
               If CodeTables(1, l) <> sCurrentCodeType Then
                  i = CShort(i + 1)
                  If i > UBound(matCTIndex) Then
                     i = CShort(i - 1)
                     mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBRefreshMasters - Code Tables or Master Lists have exceeded their capacity." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg(), MsgBoxStyle.Exclamation, "")
                     Exit For
                  End If
                  matCTIndex(i).iStart = l
                  matCTIndex(CShort(i - 1)).iEnd = l - 1
                  sCurrentCodeType = CodeTables(1, l)
                  matCTIndex(i).sName = UCase$(CodeTables(1, l))
               End If
            Next l
            ' After a complete loop l is iNumCols + 1, so the last type ends at the final record.
            matCTIndex(i).iEnd = l - 1
         End If
      Finally
         If Threading.Monitor.IsEntered(gobjSyncCT) Then Threading.Monitor.Exit(gobjSyncCT)
         If bLockTaken Then Threading.Monitor.Exit(mobjLock)
      End Try

      #End If
   End Sub

   ''' <summary>
   ''' Holds mobjLock for the whole local body. With a master index and an explicit column list,
   ''' lengths come from cached column definitions. Otherwise a query is run and the reader's schema
   ''' is used. Lengths go into iTransMax(1..n), matched to oTrans(i) by position, and code list
   ''' files are loaded afterwards.
   ''' </summary>
   Public Function DBSetMaxLengths(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef dtSchema As Object = Nothing) As Short Implements IDatabase.DBSetMaxLengths
      Dim iNumCols, iMasterIndex As Short, i As Short
      Dim iMax As Integer
      Dim iNumRows As Short, iCol1HasTS As Short
      Dim sSQL As String, sTemp As FixedLengthString
      Dim sWhere As String, sCol1 As String, sTable As String
      Dim iRetVal As Short
      Dim iTransMax() As Short, i1, iNumTrans As Short, sTransType As String
      Dim sColName As String
      ' Controls are passed as Nothing, so the remote side works only on cTrans and dtSchema. On
      ' failure the instance switches itself to local mode and reinitialises. Execution continues
      ' below in both cases.
      If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
         Try
            moParent.RemoteDB.DBSetMaxLengths(Nothing, cTrans, dtSchema)
         Catch ex As Exception
            CheckRemotingException(ex)
            moParent.IsDistributed = False
            moParent.DBInitEnvironment(Nothing, False)
         End Try
      End If

      iRetVal = -1

      sSQL = String.Empty
      sTemp = New FixedLengthString(255)
      sWhere = String.Empty
      sCol1 = String.Empty
      sTable = String.Empty
      iTransMax = Nothing
      sColName = String.Empty

      Try 'for integrity issue.

         System.Threading.Monitor.Enter(mobjLock)
         ' When Columns is missing or blank, sizing is skipped, but code list files are still
         ' loaded below.
         If cTrans.Columns IsNot Nothing AndAlso cTrans.Columns.Trim().Length > 0 AndAlso cTrans.DBSys <> 10 Then
            iMasterIndex = DBGetMasterIndex(cTrans.Table, "MX")

            If iMasterIndex > 0 AndAlso cTrans.Columns <> "*" Then
               If Not moParent.IsServerSide Then
                  ' Columns splits on commas into a 1-based list; any entry that fails lookup
                  ' keeps length zero.
                  iNumCols = ParseCount(cTrans.Columns, ",")
                  ReDim iTransMax(iNumCols)
                  iRetVal = DBLoadColumns(iMasterIndex, Nothing)
                  For i = 1 To iNumCols
                     Try
                        '125286 fix
                        sColName = Trim(UCase(String_parse(cTrans.Columns, ",", i, i)))
                        ' A qualified name loses its prefix: Table "units" with column "u.unit_id"
                        ' gives the key "UNITS.UNIT_ID".
                        If InStr(1, sColName, ".", vbBinaryCompare) > 0 Then sColName = String_parse(sColName, ".", 2, 2)
                        'Default to the dropdown length for entities not in the table to avoid crashing when reverting to MFU
                        iTransMax(i) = mcolDBColumns(UCase(cTrans.Table) & "." & sColName).ColumnLength
                     Catch
                        'Leave at zero
                     End Try
                  Next i
               End If
               ' Reset regardless of what DBLoadColumns returned.
               iRetVal = -1
            Else
               If moParent.IsServerSide OrElse Not moParent.IsDistributed Then
                  ' With Option Strict Off, comparing a string to Nothing is also true for an
                  ' empty string, so an empty Where gets a built filter as well.
                  If cTrans.Where = Nothing Then
                     sCol1 = QPTrim(String_parse(cTrans.Columns, ",", 1, 1))
                     If sCol1 = "*" Then
                        sWhere = String.Empty
                     Else
                        If sCol1.Trim.Length() > 0 Then
                           ' The literal used depends on how the first column is formatted; with
                           ' "*" or a blank first column there is no filter.
                           If cTrans.FormatCol(1) = TransTypeFormat.mmFormatBinaryKeepInCache Then
                              sWhere = "WHERE " & Trim(String_parse(cTrans.Columns, ",", 1, 1)) & " = '00000000-0000-0000-0000-000000000000'"
                           Else
                              sWhere = "WHERE " & Trim(String_parse(cTrans.Columns, ",", 1, 1)) & " = '~'"
                           End If
                        Else
                           sWhere = String.Empty
                        End If
                     End If
                  Else
                     sWhere = cTrans.Where
                  End If
                  sSQL = "SELECT " & cTrans.Columns & " FROM " & cTrans.Table & " " & sWhere

                  ' DBStartTrans returns -1 on success and 0 on error; Not 0 is True, so a failure
                  ' returns 0 here, and Exit Function still releases mobjLock in Finally.
                  iRetVal = DBStartTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBSetMaxLengths", sSQL, iNumCols)

                  iMax = macConstants(meConnectionID).Hstmt
                  If Not iRetVal Then
                     DBSetMaxLengths = iRetVal
                     Exit Function
                  End If

                  ReDim iTransMax(iNumCols)

                  dtSchema = New DataTable()
                  ' The schema table has one row per result column in select order, so row i-1
                  ' describes column i.
                  dtSchema = mDbReader.GetSchemaTable()
               ElseIf dtSchema IsNot Nothing Then
                  ' A distributed client counts the columns of the schema the server returned.
                  iNumCols = dtSchema.Rows.Count
                  ReDim iTransMax(iNumCols)
               End If

               If Not dtSchema Is Nothing Then
                  For i = 1 To iNumCols
                     ' ColumnSize is the default, and numeric types override it. Byte gives 2,
                     ' integers give precision, and Single or Double give precision plus one plus
                     ' scale: precision 10, scale 2 makes 13. Any other type keeps ColumnSize.
                     iTransMax(i) = dtSchema.Rows(i - 1).Item("ColumnSize")
                     Dim column As Type
                     column = dtSchema.Rows(i - 1).Item("DataType")
                     If column.Equals(GetType(Byte)) Then
                        iTransMax(i) = 2
                     ElseIf column.Equals(GetType(Int16)) Then
                        iTransMax(i) = dtSchema.Rows(i - 1).Item("NumericPrecision")
                     ElseIf column.Equals(GetType(Int32)) Then
                        iTransMax(i) = dtSchema.Rows(i - 1).Item("NumericPrecision")
                     ElseIf column.Equals(GetType(Int64)) Then
                        iTransMax(i) = dtSchema.Rows(i - 1).Item("NumericPrecision")
                     ElseIf column.Equals(GetType(Single)) Then
                        iTransMax(i) = dtSchema.Rows(i - 1).Item("NumericPrecision")
                        iTransMax(i) += 1
                        iTransMax(i) += dtSchema.Rows(i - 1).Item("NumericScale")
                     ElseIf column.Equals(GetType(Double)) Then
                        'added in ut2VendorCommitmentGrid. it is checking  for "DollarsOrdered" this is a column coming from actual_data table.
                        iTransMax(i) = dtSchema.Rows(i - 1).Item("NumericPrecision")
                        iTransMax(i) += 1
                        iTransMax(i) += dtSchema.Rows(i - 1).Item("NumericScale")
                     End If
                  Next
               End If
               If moParent.IsServerSide OrElse Not moParent.IsDistributed Then
                  ' Closes the statement opened above; skipped for a distributed client that read
                  ' a server schema.
                  iRetVal = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBSetMaxLengths")
               End If
            End If

            If Not moParent.IsServerSide Then
               ' Control kinds are matched by upper-cased type name through late binding; unlisted
               ' types are left unchanged.
               For i = 1 To iNumCols
                  iMax = iTransMax(i)
                  sTransType = UCase(TypeName(oTrans(i)))
                  Select Case sTransType
                     Case "NGEPMCMASKEDTEXTBOXEX", "TEXTBOX", "SSDROPDOWNEDIT", "MASKEDBOX"
                        oTrans(i).MaxLength = iMax
                     Case "SSCOMBOBOXEX", "AXSSCOMBOBOXEX", "NGEPMCCOMBOEX"
                        ' Only combos with Style 0 get a mask; iMax 5 gives "CCCCC", and
                        ' SetMaxLength receives the same limit.
                        If oTrans(i).Style = 0 Then
                           oTrans(i).mask = String.Empty
                           oTrans(i).Mask = New String(CChar("C"), iMax)
                           oTrans(i).MaskType = 0  'dxEPMGuiCtrlLib.dxEPM_MASK_CHARACTER
                           oTrans(i).MaskDisplayMode = 3  'dxEPMGuiCtrlLib.dxEPM_DISPLAY_LITERAL
                           oTrans(i).MaskClipMode = 3  'dxEPMGuiCtrlLib.dxEPM_CLIP_DISPLAY
                           oTrans(i).MaskDataMode = 3  'dxEPMGuiCtrlLib.dxEPM_DATA_DISPLAY
                           oTrans(i).PromptChar = Space(1)
                           oTrans(i).SetMaxLength = iMax
                        End If
                  End Select
               Next
            End If
         End If

         ' Slot 0 of oTrans is skipped. Each slot with a code list file is filled, using
         ' CodeListFileFormat when it is nonzero and FormatCol otherwise, and iRetVal takes the
         ' last such result.
         If oTrans IsNot Nothing Then
            iNumTrans = UBound(oTrans)

            For i1 = 1 To iNumTrans
               If Not String.IsNullOrEmpty(cTrans.CodeListFile(i1)) Then
                  'TFS 15365 - this is actually a multi-column list 
                  iRetVal = DBLoadCodeListFile(oTrans(i1), cTrans.CodeListFile(i1), IIf(cTrans.CodeListFileFormat(i1) <> 0, cTrans.CodeListFileFormat(i1), cTrans.FormatCol(i1)), False)
               End If
            Next
         End If

         DBSetMaxLengths = iRetVal

      Finally
         ' Releases the lock on every path, including the early Exit Function after a failed
         ' query.
         System.Threading.Monitor.Exit(mobjLock)
      End Try

   End Function

   ''' <summary>
   ''' Returns -1 once a reader is open, 0 if an exception occurs, and otherwise the last
   ''' DBExecDirect result. On success iNumCols is set to the reader's field count. A distributed
   ''' client forwards the call and, if forwarding throws, jumps to the local branch label.
   ''' </summary>
   Public Function DBStartTrans(ByVal Hdbc As Integer, ByVal Hstmt As Integer, ByVal sProc As String, ByVal sSQL As String, ByRef iNumCols As Short) As Short Implements IDatabase.DBStartTrans
      Dim iRetVal As Short = -1
      Dim iRetry As Short

      If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
         Try
            Return moParent.RemoteDB.DBStartTrans(Hdbc, Hstmt, sProc, sSQL, iNumCols)
         Catch ex As Exception
            CheckRemotingException(ex)
            moParent.IsDistributed = False
            moParent.DBInitEnvironment(Nothing, False)
            GoTo DBLocalStartTrans
         End Try
      Else
DBLocalStartTrans:
         Try
            OpenConnection()
            'if the previous transaction does not close
            If mDbReader IsNot Nothing Then
               mDbReader.Close()
            End If
            ' A transaction is begun only when none exists or its connection is gone, and never on
            ' the server side.
            If mDbTransaction Is Nothing OrElse mDbTransaction.Connection Is Nothing Then
               If moParent.IsServerSide = False Then mDbTransaction = macConstants(meConnectionID).DbConnection.BeginTransaction
            End If
            macConstants(meConnectionID).Hstmt = Hstmt

            If iRetVal = -1 Then
               ' Retries only while the result is 1205. Success on the first try leaves iRetry at
               ' 1, so nothing is logged. Two 1205s then -1 logs success after 2 failed attempts,
               ' and three 1205s end with iRetry 4, logging failure after 3.
               For iRetry = 1 To 3
                  iRetVal = DBExecDirect(Hstmt, sSQL, "DBStartTrans SQlExecDirect sSQL = " & sSQL)

                  If iRetVal <> 1205 Then Exit For 'retry count = 3

               Next iRetry

               If iRetVal = -1 And iRetry > 1 Then
                  mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBStartTrans: " & "Successful resubmission of deadlocked transaction after " & Trim$(Str$(iRetry - 1)) & " failed attempt(s).  sSQL = " & sSQL)

               ElseIf iRetVal <> -1 And iRetry > 1 Then
                  mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBStartTrans: " & "Failed resubmission of deadlocked transaction after " & Trim$(Str$(iRetry - 1)) & " failed attempt(s).  SQL = " & sSQL)

               End If

               ' Only a -1 result opens a reader. SQL Server commands get the current transaction,
               ' and Oracle command text has "(nolock)" removed before execution.
               If iRetVal = -1 Then
                  OpenConnection()
                  If _dbms = DBMSList.ngSQL Then mDbCommand.Transaction = mDbTransaction
                  If _dbms = DBMSList.ngOracle Then mDbCommand.CommandText = mDbCommand.CommandText.Replace("(nolock)", "")
                  'Caching user select prepared query and reused for same query executions
                  If mDbCommand.CommandType = CommandType.Text Then mDbCommand.Prepare()
                  mDbReader = mDbCommand.ExecuteReader
                  LogDBInfo(Nothing)
                  iNumCols = mDbReader.FieldCount
               End If
            End If
         Catch ex As Exception
            ' On any exception the SQL and message are recorded in Misc and logged, and the
            ' function returns 0.
            msSaveLastSQL = sSQL
            mcMisc.LastSQL = msSaveLastSQL
            mcMisc.LastSQLError = ex.Message
            LogDBError(ex, Nothing)
            iRetVal = 0
         End Try
      End If
      DBStartTrans = iRetVal
   End Function

End Class
