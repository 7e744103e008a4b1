' Runs single SQL statements through the shared command and reader, resolves code descriptions
' from in-memory code tables and master lists or by a query, and reads the server date/time with a
' local cache. When the parent is distributed and not server side, DBExecOne and DBGetDateTime
' first call the remote database. If that call fails, they switch distributed mode off,
' reinitialise the environment and continue locally. Work on OpenConnection, mDbCommand and
' mDbReader is done under mobjLock because these fields are shared by every method that runs SQL.
' DBGetDateTime keeps msDBLastDateTime, msNowLastDateTime and gsCurrentDate so that later
' date-only requests can skip the server trip.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports GalraNo.Data
Imports GalraNo.Shared
Imports GalraNo.Epm.PushPull
Imports VB6Helper

Partial Public Class OdbcDatabase

#Region " *** NO COMPRESSION MODULE-LEVEL DATA *** "

#End Region

  ''' <summary>
  ''' Opens the connection and loads sSQL into the shared mDbCommand while holding mobjLock, so the
  ''' command text can't be swapped by another thread using the same command.
  ''' </summary>
  Public Function DBExecDirectAsync(ByVal bInProgress As Boolean, ByVal lHstmt As Integer, ByVal sSQL As String, ByRef sError As String) As Short Implements IDatabase.DBExecDirectAsync
    SyncLock mobjLock
      OpenConnection()
      mDbCommand.CommandText = sSQL
    End SyncLock

  End Function

  ''' <summary>
  ''' Runs sSQL and reports the affected row count in lRows. It returns -1 when no error code
  ''' replaced it, a mapped SQL error number, or 0 after a general exception. A result of 1205, the
  ''' SQL Server deadlock-victim code, is resubmitted up to c_DBDEADLOCKMAX (3) times.
  ''' </summary>
  Public Function DBExecOne(ByVal sSQL As String, ByRef lRows As Integer, Optional ByVal bAllocateStatement As Boolean = True) As Short Implements IDatabase.DBExecOne
    Const c_DBDEADLOCKMAX As Short = 3

    Dim iReturn As Short = -1
    Dim iMousePointer As Integer

    Dim iCount, iRetCode As Short
    Dim lHstmt As Integer

    'Added for Batch processing 4/30/2018
    If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
      Try
        ' A successful remote call returns here and never touches the local connection. Any
        ' exception falls through to local execution after IsDistributed is cleared, so later
        ' calls also stay local.
        Return moParent.RemoteDB.DBExecOne(sSQL, lRows, bAllocateStatement)
      Catch pExcept As Exception
        CheckRemotingException(pExcept)
        moParent.IsDistributed = False
        moParent.DBInitEnvironment(Nothing, False)
      End Try
    End If


    ' Paired with the call near the end that passes the same iMousePointer, which wraps the whole
    ' locked section.
    DBMousePointer(True, iMousePointer)
    SyncLock mobjLock
      Try
        iCount = 1
        ' Each pass executes the statement. Only a result of 1205 increments iCount and loops; any
        ' other value exits. For example, two deadlocks followed by success leave iCount = 3 with
        ' iReturn = -1, and the log below reports 2 failed attempts.
        While iCount <= c_DBDEADLOCKMAX
          If bAllocateStatement Then
            macConstants(meConnectionID).Hstmt = lHstmt
            iReturn = -1
          Else
            iReturn = -1    ' Value for one row not fetched yet.
          End If


          ' Both branches above set iReturn to -1, so this block runs on every pass, including
          ' resubmissions.
          If iReturn = -1 Then
            ' SubTask#:1138 - Close the reader in case it was opened in previous loops
            If Not mDbReader Is Nothing Then
              mDbReader.Close()
              mDbReader = Nothing
            End If

            OpenConnection()
            mDbCommand.CommandText = sSQL
            ' Prepare is called only for text commands. The Finally block resets CommandType to
            ' Text, so a different type set by a caller lasts for one execution only.
            If mDbCommand.CommandType = System.Data.CommandType.Text Then
              mDbCommand.Prepare()
            End If
            mDbReader = mDbCommand.ExecuteReader

            ' RecordsAffected is negative for statements that change no rows, such as a SELECT, so
            ' it is clamped to 0.
            lRows = CType(mDbReader.RecordsAffected, Integer)
            If lRows < 0 Then lRows = 0
            LogDBInfo(Nothing)
          End If
          ' The first space-delimited field of sSQL is upper-cased and cut to six characters, then
          ' looked up in the list. For example, "delete from t" gives "DELETE", which matches, so
          ' lRows is taken from DBRowCount instead of RecordsAffected.
          If (iReturn = -1 And (InStr(1, "UPDATE,INSERT,DELETE", Left(UCase(String_parse(sSQL, " ", 1, 1)), 6), CompareMethod.Binary) > 0)) Then
            lRows = DBRowCount(macConstants(meConnectionID).Hstmt)
          End If


          ' A DBEndTrans result other than -1 replaces iReturn, and that value decides whether the
          ' loop retries. When no statement is allocated, iRetCode stays -1 and iReturn keeps -1.
          If bAllocateStatement Then
            iRetCode = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBExecOne")
          Else
            iRetCode = -1
          End If


          If iRetCode <> -1 Then iReturn = iRetCode
          If iReturn = 1205 Then
            iCount = iCount + 1
          Else
            Exit While
          End If
        End While

      Catch pExcept As SqlException
        ' An exception leaves the retry loop entirely, so a deadlock raised as an exception is not
        ' resubmitted. Its Number is passed through DBDescribeErrorCode and returned instead.
        msSaveLastSQL = sSQL
        mcMisc.LastSQL = msSaveLastSQL
        mcMisc.LastSQLError = pExcept.Message()

        LogDBError(pExcept, Nothing)
        iReturn = DBDescribeErrorCode(pExcept.Number)
      Catch pExcept As Exception
        ' General failures also show a message box to the user and return 0.
        msSaveLastSQL = sSQL
        mcMisc.LastSQL = msSaveLastSQL
        mcMisc.LastSQLError = pExcept.Message()
        mcMisc.ShowMessageBox(pExcept.Message, MsgBoxStyle.OkOnly, "")
        LogDBError(pExcept, Nothing)
        iReturn = 0

      Finally
        If Not mDbCommand Is Nothing Then mDbCommand.CommandType = CommandType.Text
      End Try
    End SyncLock

    ' An iCount above 1 means at least one 1205 result was retried. The log records whether the
    ' last attempt succeeded, together with the number of failed attempts (iCount - 1).
    If iReturn = -1 And iCount > 1 Then
      mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; " & _
                            "Version " & mcMisc.Version & "; " & _
                            "Build " & msAppBuild & "; " & _
                            "DBStartTrans: Successful resubmission of deadlocked transaction after " & Trim(Str(iCount - 1)) & " failed attempt(s).  sSQL = " & sSQL)
    ElseIf Not iReturn = -1 And iCount > 1 Then
      mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; " & _
                            "Version " & mcMisc.Version & "; " & _
                            "Build " & msAppBuild & "; " & _
                            "DBStartTrans: Failed resubmission of deadlocked transaction after " & Trim(Str(iCount - 1)) & " failed attempt(s).  SQL = " & sSQL)
    End If

    DBMousePointer(False, iMousePointer)

    Return iReturn
  End Function


  ''' <summary>
  ''' All formatting is delegated to FormatBase with the same arguments.
  ''' </summary>
  Public Function DBFormat(ByVal sItem As String, ByVal iType As TransTypeFormat, ByVal bSwitch As Boolean) As String Implements IDatabase.DBFormat
    Return FormatBase(sItem, iType, bSwitch)

  End Function


  ''' <summary>
  ''' The first two characters of sCodeListFile choose the source. CT and ML search in-memory
  ''' arrays; MF and PM query a table. The table name starts at character 4, so "CT:gender" gives
  ''' "gender". Unmatched codes and unrecognised prefixes return sCodeValue unchanged.
  ''' </summary>
  Public Function DBGetCodeFileDesc(ByVal sCodeListFile As String, ByVal sCodeValue As String, ByVal iFormat As Short, Optional ByVal vDelim As Object = Nothing) As String Implements IDatabase.DBGetCodeFileDesc
    Dim lTempCol, lTempBWII As Long
    Dim iColumn As Short
    Dim iNumCols As Short
    Dim iNumRows As Integer
    Dim moTrans As New MITAREXTransType
    Dim sReturn As String = String.Empty
    Dim bIsMLMultipleDescriptions As Boolean
    Dim sBWIICodeType As New FixedLengthString(2)
    Dim sSelectTable As String = String.Empty
    Dim sSelectArray(1, 1) As String

    sBWIICodeType.Value = UCase(Left(sCodeListFile, 2))
    ' This sets the fallback result, so every path that finds nothing returns the input code.
    DBGetCodeFileDesc = sCodeValue

    '** Return a code value w/o processing
    '** Clipper Compatibility
    If sCodeValue = vbNullString Then
      Return sCodeValue
    End If

    Select Case sBWIICodeType.Value
      Case "CT"
        sSelectTable = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)
        lTempBWII = DBGetMasterIndex(sSelectTable, "CT")

        If lTempBWII > 0 Then
          ' DBGetMasterIndex returns a positive index when the table is known. matCTIndex then
          ' gives the iStart..iEnd slice of CodeTables for it. Row 3 is compared with the code and
          ' row 2 is returned, and the first match wins.
          For lTempCol = matCTIndex(lTempBWII).iStart To matCTIndex(lTempBWII).iEnd
            If QPTrim(sCodeValue) = QPTrim(CodeTables(3, lTempCol)) Then
              DBGetCodeFileDesc = QPTrim(CodeTables(2, lTempCol))
              Exit For
            End If
          Next lTempCol
        End If

      Case "ML"
        sSelectTable = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)
        lTempBWII = DBGetMasterIndex(sSelectTable, "ML")

        ' For the fourteen ud_demo tables, a match also requires MasterLists(6, col) to equal
        ' mcMisc.EnterpriseID. The same code can therefore resolve to the description belonging to
        ' the current enterprise.
        If sSelectTable = "ud_demo1" Or sSelectTable = "ud_demo2" Or sSelectTable = "ud_demo3" Or sSelectTable = "ud_demo4" Or _
           sSelectTable = "ud_demo5" Or sSelectTable = "ud_demo6" Or sSelectTable = "ud_demo7" Or sSelectTable = "ud_demo8" Or _
           sSelectTable = "ud_demo9" Or sSelectTable = "ud_demo10" Or sSelectTable = "ud_demo11" Or sSelectTable = "ud_demo12" Or _
           sSelectTable = "ud_demo13" Or sSelectTable = "ud_demo14" Then
          bIsMLMultipleDescriptions = True
        Else
          bIsMLMultipleDescriptions = False
        End If

        If lTempBWII > 0 Then
          If bIsMLMultipleDescriptions Then
            For lTempCol = matMLIndex(lTempBWII).iStart To matMLIndex(lTempBWII).iEnd
              If QPTrim(sCodeValue) = QPTrim(MasterLists(3, lTempCol)) And MasterLists(6, lTempCol) = mcMisc.EnterpriseID Then
                DBGetCodeFileDesc = QPTrim(MasterLists(2, lTempCol))
                Exit For
              End If
            Next lTempCol
          Else
            For lTempCol = matMLIndex(lTempBWII).iStart To matMLIndex(lTempBWII).iEnd
              If QPTrim(sCodeValue) = QPTrim(MasterLists(3, lTempCol)) Then
                DBGetCodeFileDesc = QPTrim(MasterLists(2, lTempCol))
                Exit For
              End If
            Next lTempCol
          End If
        End If

      Case "MF", "PM"
        ' sCodeListFile takes the form prefix, table, then comma-separated fields. For
        ' "MF:patients,...", the comma is at 12, so Mid(s, 4, 8) yields "patients". Fields 2
        ' through iNumCols are selected, and field iNumCols + 1 names the key column.
        sSelectTable = Mid(sCodeListFile, 4, InStr(1, Trim(sCodeListFile), ",") - 4)

        ' create transaction
        moTrans.Trans = "Select"
        moTrans.Table = sSelectTable
        iNumCols = ParseCount(sCodeListFile, ",") - 1

        moTrans.Columns = Trim(String_parse(sCodeListFile, ",", 2, iNumCols))
        If sBWIICodeType.Value = "MF" Then
          ' Single quotes in sCodeValue are doubled before it is embedded in the literal. PM
          ' additionally limits the query to mcMisc.PracticeID.
          moTrans.Where = "where " & Trim(String_parse(sCodeListFile, ",", iNumCols + 1, iNumCols + 1)) & " = '" & Replace(sCodeValue, "'", "''") & "'"
        ElseIf sBWIICodeType.Value = "PM" Then
          moTrans.Where = "where practice_id = '" & mcMisc.PracticeID & "' and " & Trim(String_parse(sCodeListFile, ",", iNumCols + 1, iNumCols + 1)) & " = '" & Replace(sCodeValue, "'", "''") & "'"
        End If
        ' Only the first selected column receives iFormat.
        moTrans.FormatCol(1) = iFormat
        DBLoadArray(moTrans, sSelectArray, iNumCols, iNumRows, Nothing)

        ' Only the first returned row is used. Without vDelim the result is the first column
        ' alone; with it, columns 2 to iNumCols are appended, each preceded by vDelim.
        If iNumCols > 0 And iNumRows > 0 Then
          sReturn = QPTrim(sSelectArray(1, 1))
          If Not IsNothing(vDelim) Then
            For iColumn = 2 To iNumCols
              sReturn = sReturn & vDelim & QPTrim(sSelectArray(iColumn, 1))
            Next
          End If
          DBGetCodeFileDesc = sReturn
        End If

    End Select

    moTrans = Nothing
  End Function

  ''' <summary>
  ''' Uses the same lookup as the CT case of DBGetCodeFileDesc, but sCodeType is passed as the table
  ''' name with no prefix, and row 5 of CodeTables is returned instead of row 2. An empty or
  ''' unmatched code returns sCodeValue.
  ''' </summary>
  Public Function DBGetCodeTableAttribute1(ByVal sCodeType As String, ByVal sCodeValue As String) As String Implements IDatabase.DBGetCodeTableAttribute1
    Dim lTempCol As Integer
    Dim lTempBWII As Integer

    DBGetCodeTableAttribute1 = sCodeValue

    If sCodeValue = vbNullString Then Exit Function

    lTempBWII = DBGetMasterIndex(sCodeType, "CT")

    If lTempBWII > 0 Then
      For lTempCol = matCTIndex(lTempBWII).iStart To matCTIndex(lTempBWII).iEnd
        If QPTrim(sCodeValue) = QPTrim(CodeTables(3, lTempCol)) Then
          DBGetCodeTableAttribute1 = QPTrim(CodeTables(5, lTempCol))
          Exit For
        End If
      Next lTempCol
    End If
  End Function

  ''' <summary>
  ''' Returns the database server's current date/time in the format named by sFormat. Unrecognised
  ''' formats return the raw server string, and any exception is logged and returns whatever
  ''' sReturnVal held.
  ''' </summary>
  Public Function DBGetDateTime(ByVal sFormat As String) As String Implements IDatabase.DBGetDateTime
    Dim sSQL As String = String.Empty
    Dim iHstmt As Integer
    Dim lRetCode As Short = -1
    Dim iSize As Integer
    Dim bUseCurrentDate As Boolean
    Dim sDateResult As String = String.Empty 'Result of DB Query
    Dim sReturnVal As String = String.Empty


    Try

      'Added for Batch processing 4/30/2018
      If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
        Dim sDateTimeVB As String
        Try
          sDateTimeVB = moParent.RemoteDB.DBGetDateTime(sFormat)
          If sDateTimeVB.Length > 0 Then
            ' gsCurrentDate is always stored as YYYYMMDD. The MM/DD/YYYY form is rebuilt from
            ' characters 7-10, 1-2 and 4-5, and the YYYY/MM/DD form from 1-4, 6-7 and 9-10.
            If sFormat = "MM/DD/YYYY" Then
              gsCurrentDate = Mid(sDateTimeVB, 7, 4) & Left(sDateTimeVB, 2) & Mid(sDateTimeVB, 4, 2)
            ElseIf sFormat = "YYYY/MM/DD" Then
              gsCurrentDate = Left(sDateTimeVB, 4) & Mid(sDateTimeVB, 6, 2) & Mid(sDateTimeVB, 9, 2)
            ElseIf sFormat = "YYYYMMDD" Then
              gsCurrentDate = sDateTimeVB
            Else
              gsCurrentDate = sDateTimeVB
            End If
          End If
          Return sDateTimeVB
        Catch pExcept As Exception
          CheckRemotingException(pExcept)
          moParent.IsDistributed = False
          moParent.DBInitEnvironment(Nothing, False)
        End Try
      End If


      ' Upper-casing happens after the remote call, so the remote side receives sFormat exactly as
      ' the caller passed it.
      sFormat = UCase(sFormat)

      'Optimized Function to limit hits/trips to the DB for getting a Date/Time
      'This will check to see how close this call is to when was the last time we
      'had to query the server for what time it was.  It will then use this VB app's
      'clock to get the current Date/Time.
      If (DateDiff(DateInterval.Day, CDate(msDBLastDateTime), DateAndTime.DateAdd(DateInterval.Minute, _
          CDbl(Math.Abs(DateDiff(DateInterval.Minute, CDate(msNowLastDateTime), DateAndTime.DateAdd(DateInterval.Minute, 10, DateAndTime.Now), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))), _
          CDate(msDBLastDateTime)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 0) And _
          (InStr(1, "MM/DD/YYYY,YYYYMMDD,MM/DD/YY,DD,MM,YY,YYYY", sFormat)) > 0 Then
        ' The cache is used when the last server time, advanced by the local minutes elapsed since
        ' msNowLastDateTime plus 10, still falls on the same day, and the format is one of the
        ' date-only ones. For example, a server time of 23:40 with 15 local minutes elapsed
        ' projects 25 minutes ahead into the next day, forcing a query.
        bUseCurrentDate = True
      Else
        bUseCurrentDate = False
        ' A _dbms of 99 reads getdate() through a one-row lookup on practices, while Oracle reads
        ' it from DUAL.
        Select Case _dbms
          Case 99
            sSQL = "Select getdate() from practices where practice_id = '01'"
          Case Else
            If DatabaseKind = DBMSList.ngOracle Then
              sSQL = "Select GETDATE() from DUAL"
            Else
              sSQL = "Select GETDATE()"
            End If
        End Select

        SyncLock mobjLock
        macConstants(meConnectionID).Hstmt = iHstmt

        If lRetCode = -1 Then
          ' The reader is opened from mDbCommand right after this call, so this depends on
          ' DBExecDirect having loaded sSQL into that shared command.
          lRetCode = DBExecDirect(iHstmt, sSQL, "DBGetDateTime SQlExecDirect sSQL = " & sSQL)

          ' Get the results from this query.  Should only be 1 row.
          If mDbCommand.CommandType = System.Data.CommandType.Text Then
            mDbCommand.Prepare()
          End If
          mDbReader = mDbCommand.ExecuteReader
          LogDBInfo(Nothing)
        End If

        ' Not of a Short is nonzero for every value except -1, so any result other than -1 returns
        ' "ERROR" here.
        If Not lRetCode Then
          Return "ERROR"

        End If



        ' Only column 1 of the first row is read. The shared gsBuff is trimmed to the iSize that
        ' GetString reports, and a size below 1 yields an empty result.
        If DbDataReaderRead() Then
          gsBuff.Value = GetString(mDbReader, 1, iSize)
          If iSize >= 1 Then
            sDateResult = Left(gsBuff.Value, iSize)
          Else
            sDateResult = String.Empty
          End If
        End If

        mDbReader.Close()
        mDbReader = Nothing

        ' This DBEndTrans result is stored but does not change what is returned.
        lRetCode = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBGetDateTime") ' 1/30/2008 - I-25391 - DBGetDateWithPromptAndDefaultValue

        '** Take the date/time from server and format it to just the date.
        gsCurrentDate = Left(sDateResult, 4) & Mid(sDateResult, 6, 2) & Mid(sDateResult, 9, 2)

        'Save the Date/Time Found and when ...
        msDBLastDateTime = Mid(sDateResult, 6, 2) & "/" & Mid(sDateResult, 9, 2) & "/" & Mid(sDateResult, 3, 2) & " " & DBFormat(sDateResult, TransTypeFormat.mmFormatDateTimeTime, True) & "M"
        ' gsCurrentDate and msDBLastDateTime are cut from fixed positions (1-4, 6-7, 9-10 and
        ' 3-4), which fits a server string laid out as YYYY-MM-DD hh:mm:ss. msNowLastDateTime
        ' records the local clock used by the cache test above.
        msNowLastDateTime = CStr(DateAndTime.Now)
        End SyncLock
      End If

      ' Formats outside the cached list always reach this Select with a fresh sDateResult. Cached
      ' date formats read gsCurrentDate instead, because sDateResult is empty on that path.
      Select Case sFormat
        Case "KEY"
          sReturnVal = sDateResult
        Case "NOW"
          sReturnVal = Mid(sDateResult, 6, 2) & "/" & Mid(sDateResult, 9, 2) & "/" & Mid(sDateResult, 3, 2) & " " & DBFormat(sDateResult, TransTypeFormat.mmFormatDateTimeTime, True) & "M"
        Case "NOWTZ"
          If TimeZoneDbHelper.TimeZonesEnabled Then
            If sDateResult <> String.Empty Then
              ' The string is converted implicitly to Date under Option Strict Off, then formatted
              ' through ServerDateTime. An empty server result gives "".
              Dim dbTime As Date = sDateResult
              sReturnVal = New ServerDateTime(dbTime).ToString("MM/dd/yy hh:mm t Z")
            Else
              sReturnVal = ""
            End If
          Else
            sReturnVal = Mid(sDateResult, 6, 2) & "/" & Mid(sDateResult, 9, 2) & "/" & Mid(sDateResult, 3, 2) & " " & DBFormat(sDateResult, TransTypeFormat.mmFormatDateTimeTime, True) & "M"
          End If
        Case "MM/DD/YYYY"
          If bUseCurrentDate Then
            sReturnVal = Mid(gsCurrentDate, 5, 2) & "/" & Mid(gsCurrentDate, 7, 2) & "/" & Left(gsCurrentDate, 4)
          Else
            sReturnVal = Mid(sDateResult, 6, 2) & "/" & Mid(sDateResult, 9, 2) & "/" & Left(sDateResult, 4)
          End If
        Case "MM/DD/YYYY HH:MM:SS"
          ' Hours, minutes and seconds are taken from positions 12, 15 and 18 of the server
          ' string.
          sReturnVal = Mid(sDateResult, 6, 2) & "/" & Mid(sDateResult, 9, 2) & "/" & Left(sDateResult, 4) & " " & Mid(sDateResult, 12, 2) & ":" & Mid(sDateResult, 15, 2) & ":" & Mid(sDateResult, 18, 2)
        Case "YYYYMMDD"
          If bUseCurrentDate Then
            sReturnVal = gsCurrentDate
          Else
            sReturnVal = Left(sDateResult, 4) & Mid(sDateResult, 6, 2) & Mid(sDateResult, 9, 2)
          End If
        Case "MM/DD/YY"
          If bUseCurrentDate Then
            sReturnVal = Mid(gsCurrentDate, 5, 2) & "/" & Mid(gsCurrentDate, 7, 2) & "/" & Mid(gsCurrentDate, 3, 2)
          Else
            sReturnVal = Mid(sDateResult, 6, 2) & "/" & Mid(sDateResult, 9, 2) & "/" & Mid(sDateResult, 3, 2)
          End If
        Case "24TIME"
          ' 24-hour time is sliced straight from the string, while TIME relies on DBFormat's time
          ' conversion.
          sReturnVal = Mid(sDateResult, 12, 2) & ":" & Mid(sDateResult, 15, 2)
        Case "TIME"
          'time coming back formatted incorrectly
          sReturnVal = DBFormat(sDateResult, TransTypeFormat.mmFormatDateTimeTime, True)
        Case "TIMETZ"
          If TimeZoneDbHelper.TimeZonesEnabled Then
            sReturnVal = DBFormat(sDateResult, TransTypeFormat.mmFormatDateTimeTimeTZ, True)
          Else
            sReturnVal = DBFormat(sDateResult, TransTypeFormat.mmFormatDateTimeTime, True)
          End If
        Case "FULL"
          sReturnVal = sDateResult
        Case "DD"
          If bUseCurrentDate Then
            sReturnVal = Mid(gsCurrentDate, 7, 2)
          Else
            sReturnVal = Mid(sDateResult, 9, 2)
          End If
        Case "MM"
          If bUseCurrentDate Then
            sReturnVal = Mid(gsCurrentDate, 5, 2)
          Else
            sReturnVal = Mid(sDateResult, 6, 2)
          End If
        Case "YY"
          If bUseCurrentDate Then
            sReturnVal = Mid(gsCurrentDate, 3, 2)
          Else
            sReturnVal = Mid(sDateResult, 3, 2)
          End If
        Case "YYYY"
          If bUseCurrentDate Then
            sReturnVal = Left(gsCurrentDate, 4)
          Else
            sReturnVal = Left(sDateResult, 4)
          End If
        Case Else
          '** If a specific format is requested that we are not handling, simply return the date.
          sReturnVal = sDateResult
      End Select

      Return sReturnVal

    Catch pExcept As Exception
      ' Only the error is logged. The final Return then hands back any partial or empty
      ' sReturnVal.
      LogDBError(pExcept, Nothing)
    End Try

    Return sReturnVal
  End Function
End Class
