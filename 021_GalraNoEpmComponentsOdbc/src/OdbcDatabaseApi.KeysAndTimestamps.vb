Option Strict Off
Option Explicit On

Imports GalraNo.Data


Partial Public Class OdbcDatabaseApi
    Implements IDatabase

    Public Function DBGetCodeFileDesc(sCodeListFile As String, sCodeValue As String, iFormat As Short, Optional vDelim As Object = Nothing) As String Implements IDatabase.DBGetCodeFileDesc
        'DBGetCodeFileDesc - Returns the description of a code from a code table, master list or database table.
        'Parameters:  sCodeListFile (R-O) - Type and name of the code list to be searched.
        '             sCodeValue (R-O) - Code to be searched for in the listfile.
        '             iFormat (R-0) - Formating option for values returned from the database.
        Dim hstmt As Integer
        Dim iFieldCount As Short
        Dim mtSQLNative As MITAREXTransType
        Dim rc As Short
        Dim sTable As VB6Helper.FixedLengthString = New VB6Helper.FixedLengthString(2)
        Dim sCodeTable As String
        Dim avReturn(,) As String
        Dim i, x As Short

        sCodeTable = String.Empty
        ReDim avReturn(1, 1)

        ' The code itself is returned when it is empty, when no table or row matches, or when the
        ' prefix is not CT, ML, MF or PM.
        DBGetCodeFileDesc = sCodeValue

        If sCodeValue <> String.Empty Then

            sTable.Value = UCase(Left(sCodeListFile, 2))
            Select Case sTable.Value
                Case "CT" 'Code Table File
                    ' CT and ML names start after the three-character prefix and run to the end of
                    ' the trimmed string.
                    sCodeTable = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)
                    x = DBGetMasterIndex(sCodeTable, "CT")
                    If x > 0 Then
                        For i = matCTIndex(x).iStart To matCTIndex(x).iEnd
                            If QPTrim(sCodeValue) = QPTrim(masCodeTables(3, i)) Then
                                DBGetCodeFileDesc = QPTrim(masCodeTables(2, i))
                                Exit For
                            End If
                        Next 'i
                    End If
                Case "ML" 'Master List File
                    sCodeTable = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)
                    x = DBGetMasterIndex(sCodeTable, "ML")
                    If x > 0 Then
                        For i = matMLIndex(x).iStart To matMLIndex(x).iEnd
                            If QPTrim(sCodeValue) = QPTrim(masMasterLists(3, i)) Then
                                DBGetCodeFileDesc = QPTrim(masMasterLists(2, i))
                                Exit For
                            End If
                        Next 'i
                    End If
                Case "MF", "PM" 'Specific Table File/Practice Table File
                    ' For MF and PM the table name runs from position 4 up to the first comma,
                    ' after the three-character prefix.
                    sCodeTable = Mid(sCodeListFile, 4, InStr(1, Trim(sCodeListFile), ",") - 4)

                    mtSQLNative = New MITAREXTransType
                    mtSQLNative.Trans = "Select"
                    mtSQLNative.Table = sCodeTable

                    ' The last comma field is the key column, and the fields between the first and
                    ' the last are the columns selected. For example, prefix plus
                    ' "table,desc,code" gives 3 fields and iFieldCount 2, selecting "desc" where
                    ' "code" matches.
                    iFieldCount = ParseCount(sCodeListFile, ",") - 1
                    mtSQLNative.Columns = Trim(String_parse(sCodeListFile, ",", 2, iFieldCount))

                    If sTable.Value = "MF" Then
                        mtSQLNative.Where = "where " & Trim(String_parse(sCodeListFile, ",", iFieldCount + 1, iFieldCount + 1)) & " = '" & Replace(sCodeValue, "'", "''") & "'"
                    ElseIf sTable.Value = "PM" Then
                        mtSQLNative.Where = "where practice_id = '" & mcMisc.PracticeID & "' " & "and " & Trim(String_parse(sCodeListFile, ",", iFieldCount + 1, iFieldCount + 1)) & " = '" & Replace(sCodeValue, "'", "''") & "'"
                    End If

                    mtSQLNative.FormatCol(1) = iFormat

                    rc = DBLoadArray(mtSQLNative, avReturn, iFieldCount, hstmt, Nothing)

                    ' hstmt is read here as the number of rows loaded. Only the first row is used.
                    If iFieldCount > 0 And hstmt > 0 Then
                        sCodeTable = QPTrim(avReturn(1, 1))

                        'Add all fields together
                        If Not IsNothing(vDelim) Then
                            For x = 2 To iFieldCount
                                sCodeTable = sCodeTable & vDelim & QPTrim(avReturn(x, 1))
                            Next x
                        End If

                        DBGetCodeFileDesc = sCodeTable
                    End If
                    mtSQLNative = Nothing
            End Select  'Case sTable.Value
        End If
    End Function

    Public Function DBGetCodeTableAttribute1(sCodeType As String, sCodeValue As String) As String Implements IDatabase.DBGetCodeTableAttribute1
        'DBGetCodeTableAttribute1 - Returns the first attribute of a code from a code table.
        'Parameters:  sCodeType (R-O) - Name of the code table.
        '             sCodeValue (R-O) - Code to be searched for in the code table.
        Dim i, x As Integer
        DBGetCodeTableAttribute1 = sCodeValue
        If sCodeValue <> vbNullString Then
            x = DBGetMasterIndex(sCodeType, "CT")
            If x > 0 Then
                For i = matCTIndex(x).iStart To matCTIndex(x).iEnd
                    If QPTrim(sCodeValue) = QPTrim(masCodeTables(3, i)) Then
                        DBGetCodeTableAttribute1 = QPTrim(masCodeTables(5, i))
                        Exit For
                    End If
                Next 'i
            End If
        End If
    End Function

    Public Function DBGetDateTime(sFormat As String) As String Implements IDatabase.DBGetDateTime
        'DBGetDateTime - Returns the current date time from the database or from the last date read from the database.
        'Parameters: sFormat (R-O) - Specifies the format returned.
        Dim hstmt As Integer
        Dim rc As Integer
        Dim iError As Short
        Dim sSQL As String = String.Empty
        Dim sTempDateTime As String = String.Empty
        Dim bDBHit As Boolean
        Dim sReturnDateTime As String = String.Empty
        Dim utility As GalraNo.Data.TimeZoneDbHelper.Instance = Nothing

        sFormat = UCase(sFormat)

        ' A cached date is reused only when two things hold. First, the last database time plus
        ' the minutes since that read plus 10 minutes still falls on the same day. Second,
        ' sFormat is found in the date-only list, and this is a substring search. On that path
        ' sTempDateTime stays empty, so only the branches that read gsCurrentDate give a value.
        If DateDiff(DateInterval.Day, CDate(msDBLastDateTime), DateAdd(DateInterval.Minute, Math.Abs(DateDiff(DateInterval.Minute, CDate(msNowLastDateTime), DateAdd(DateInterval.Minute, 10, Now), Microsoft.VisualBasic.FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)), CDate(msDBLastDateTime)), Microsoft.VisualBasic.FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 0 And (InStr(1, "MM/DD/YYYY,YYYYMMDD,MM/DD/YY,DD,MM,YY,YYYY", sFormat)) > 0 Then
            bDBHit = True
        Else
            'get the date from the DB
            bDBHit = False
            Select Case _dbms
                Case DBMSList.ngSQLServer
                    sSQL = "Select getdate() from practices where practice_id = '01'"

                Case Else
                    If DatabaseType = DBMSList.ngOracle Then
                        sSQL = "Select GETDATE() from DUAL"
                    Else
                        sSQL = "Select GETDATE()"
                    End If

            End Select

            iError = Attempt(SQLAllocStmt(macConstants(meConnectionID).Hdbc, hstmt), "DBGetDateTime SQLAllocStmt", 1)
            ' The handle is kept in macConstants so DBEndTrans below can end the statement opened
            ' here.
            macConstants(meConnectionID).Hstmt = hstmt

            ' Attempt gives True on success, so execution runs only after a handle was allocated.
            If iError = True Then
                iError = DBExecDirect(hstmt, sSQL, "DBGetDateTime SQlExecDirect sSQL = " & sSQL)
            End If

            If Not iError Then
                DBGetDateTime = "ERROR"
                Exit Function
            End If

            ' When no row is fetched, sTempDateTime stays empty and the formats built from it come
            ' back empty.
            If SQLFetch(hstmt) = SQL_SUCCESS Then

                ' Up to 256 characters are read, and rc holds the length actually returned.
                iError = Attempt(SQLGetData(hstmt, 1, SQL_C_CHAR, gsBuff.Value, 256, rc), "DBGetDateTime SQLGetData", 1)
                If rc >= 1 Then
                    sTempDateTime = Left(gsBuff.Value, rc)
                Else
                    sTempDateTime = String.Empty
                End If
            End If 'SQLFetch = SQL_SUCCESS Then

            'End transaction with the engine
            iError = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBGetDateTime")

            ' Fixed positions assume the "YYYY-MM-DD HH:MM:SS" layout. Characters 1-4 are the
            ' year, 6-7 the month, 9-10 the day, 12-13 the hour, 15-16 the minutes and 18-19 the
            ' seconds.
            gsCurrentDate = Left(sTempDateTime, 4) + Mid(sTempDateTime, 6, 2) + Mid(sTempDateTime, 9, 2)

            msDBLastDateTime = Mid(sTempDateTime, 6, 2) & "/" & Mid(sTempDateTime, 9, 2) & "/" & Mid(sTempDateTime, 3, 2) & " " & DBFormat(sTempDateTime, TransTypeFormat.mmFormatDateTimeTime, True) & "M"
        End If

        ' This is reset only after a database read, so the next cache check measures
        ' elapsed time from the last database read.
        If Not bDBHit Then msNowLastDateTime = CStr(Now)

        Select Case sFormat
            Case "KEY" 'Returns the date/time in the format YYYYMMDDHHMMSS
                sReturnDateTime = sTempDateTime

            Case "NOW"
                sReturnDateTime = Mid(sTempDateTime, 6, 2) & "/" & Mid(sTempDateTime, 9, 2) & "/" & Mid(sTempDateTime, 3, 2) & " " & DBFormat(sTempDateTime, TransTypeFormat.mmFormatDateTimeTime, True) & "M"

            Case "NOWTZ"
                ' utility may come back as Nothing, and then ServerDateTime is built from the date
                ' alone.
                If TimeZoneEnabled(macConstants(meConnectionID).DSN, macConstants(meConnectionID).DBUser, macConstants(meConnectionID).DBPassword, utility) Then
                    Dim serverDate As GalraNo.Data.ServerDateTime
                    If utility Is Nothing Then
                        serverDate = New GalraNo.Data.ServerDateTime(CDate(sTempDateTime))
                    Else
                        serverDate = New GalraNo.Data.ServerDateTime(utility, CDate(sTempDateTime))
                    End If
                    sReturnDateTime = serverDate.ToString("MM/dd/yy hh:mm t Z")
                    serverDate = Nothing
                Else
                    sReturnDateTime = Mid(sTempDateTime, 6, 2) & "/" & Mid(sTempDateTime, 9, 2) & "/" & Mid(sTempDateTime, 3, 2) & " " & DBFormat(sTempDateTime, TransTypeFormat.mmFormatDateTimeTime, True) & "M"
                End If

            Case "MM/DD/YYYY"
                If bDBHit = True Then
                    sReturnDateTime = Mid(gsCurrentDate, 5, 2) & "/" & Mid(gsCurrentDate, 7, 2) & "/" & Left(gsCurrentDate, 4)
                Else
                    sReturnDateTime = Mid(sTempDateTime, 6, 2) & "/" & Mid(sTempDateTime, 9, 2) & "/" & Left(sTempDateTime, 4)
                End If

            Case "MM/DD/YYYY HH:MM:SS"
                sReturnDateTime = Mid(sTempDateTime, 6, 2) & "/" & Mid(sTempDateTime, 9, 2) & "/" & Left(sTempDateTime, 4) & " " & Mid(sTempDateTime, 12, 2) & ":" & Mid(sTempDateTime, 15, 2) & ":" & Mid(sTempDateTime, 18, 2)

            Case "YYYYMMDD"
                If bDBHit = True Then
                    sReturnDateTime = gsCurrentDate
                Else
                    sReturnDateTime = Left(sTempDateTime, 4) & Mid(sTempDateTime, 6, 2) & Mid(sTempDateTime, 9, 2)
                End If

            Case "MM/DD/YY"
                If bDBHit = True Then
                    sReturnDateTime = Mid(gsCurrentDate, 5, 2) & "/" & Mid(gsCurrentDate, 7, 2) & "/" & Mid(gsCurrentDate, 3, 2)
                Else
                    sReturnDateTime = Mid(sTempDateTime, 6, 2) & "/" & Mid(sTempDateTime, 9, 2) & "/" & Mid(sTempDateTime, 3, 2)
                End If

            Case "24TIME"
                sReturnDateTime = Mid(sTempDateTime, 12, 2) & ":" & Mid(sTempDateTime, 15, 2)

            Case "TIME"
                sReturnDateTime = DBFormat(sTempDateTime, TransTypeFormat.mmFormatDateTimeTime, True)

            Case "FULL" 'YYYY-MM-DD HH:MM:SS
                sReturnDateTime = sTempDateTime

            Case "DD"
                If bDBHit = True Then
                    sReturnDateTime = Mid(gsCurrentDate, 7, 2)
                Else
                    sReturnDateTime = Mid(sTempDateTime, 9, 2)
                End If

            Case "MM"
                If bDBHit = True Then
                    sReturnDateTime = Mid(gsCurrentDate, 5, 2)
                Else
                    sReturnDateTime = Mid(sTempDateTime, 6, 2)
                End If

            Case "YY"
                If bDBHit = True Then
                    sReturnDateTime = Mid(gsCurrentDate, 3, 2)
                Else
                    sReturnDateTime = Mid(sTempDateTime, 3, 2)
                End If

            Case "YYYY"
                If bDBHit = True Then
                    sReturnDateTime = Left(gsCurrentDate, 4)
                Else
                    sReturnDateTime = Left(sTempDateTime, 4)
                End If

            Case Else
                sReturnDateTime = sTempDateTime
        End Select

        DBGetDateTime = sReturnDateTime

        Exit Function
    End Function

    Public Function DBGetKey2(sKeyID As String) As String Implements IDatabase.DBGetKey2
        'DBGetKey2 - Returns a unique key value to be used in a database transaction.  KeyID needs to be previously assigned on the Support module
        '           before a key can be retrieved for that ID.
        'Parameters: sKeyID (R-O) - Unique identifier (key ID).
        'Functions: DBGetDateTime.
        Dim var_Key As Short
        Dim sTempDateTime As String = String.Empty
        Dim sKeyNumber As String = String.Empty
        Dim i1 As Short
        Dim i2 As Short
        Dim bKeyOk As Boolean
        Dim sDateTime As String = String.Empty

        sDateTime = DBGetDateTime("KEY")

        ' DBGetDateTime signals failure with the text "ERROR", and that text is passed on
        ' unchanged as the key.
        If sDateTime = "ERROR" Then
            DBGetKey2 = "ERROR"
            Exit Function
        End If

        bKeyOk = True
        Do While bKeyOk = True
            sTempDateTime = sDateTime
            ' Packs the "YYYY-MM-DD HH:MM:SS.fff" reply into 15 digits, YYMMDDHHMMSSfff, which
            ' then splits into five 3-digit groups of 0 to 999.
            sTempDateTime = Mid(sTempDateTime, 3, 2) & Mid(sTempDateTime, 6, 2) & Mid(sTempDateTime, 9, 2) & Mid(sTempDateTime, 12, 2) & Mid(sTempDateTime, 15, 2) & Mid(sTempDateTime, 18, 2) & Mid(sTempDateTime, 21, 3)
            sKeyNumber = String.Empty

            For i1 = 0 To 3
                ' Each group becomes two characters, the group \ 36 and the group Mod 36, with 0-9
                ' mapped to "0"-"9" and 10 up mapped to "A" onward. For example, 123 gives "3" and
                ' "F", and 999 gives "R" and "R".
                i2 = CShort(Val(Mid(sTempDateTime, 1 + (i1 * 3), 3)) \ 36)
                If i2 <= 9 Then
                    i2 = i2 + 48
                Else
                    i2 = i2 + 55
                End If

                var_Key = CShort(Val(Mid(sTempDateTime, 1 + (i1 * 3), 3)) Mod 36)

                If var_Key <= 9 Then
                    var_Key = var_Key + 48
                Else
                    var_Key = var_Key + 55
                End If

                sKeyNumber = sKeyNumber & Chr(i2) & Chr(var_Key)
            Next i1

            i2 = CShort(Val(Mid(sTempDateTime, 1 + (i1 * 3), 3)) \ 36)

            If i2 <= 9 Then
                i2 = i2 + 48
            Else
                i2 = i2 + 55
            End If

            ' The last group adds up to 20 at random, so a retry after a collision can differ.
            ' sDateTime is not re-read inside the loop, so a retry changes only this final
            ' character.
            var_Key = CShort((20 * Rnd() + Val(Mid(sTempDateTime, 1 + (i1 * 3), 3))) Mod 35)

            If var_Key <= 9 Then
                var_Key = var_Key + 48
            Else
                var_Key = var_Key + 55
            End If

            sKeyNumber = sKeyNumber & Chr(i2) & Chr(var_Key)

            If i2 = 91 Or var_Key = 91 Then
                System.Diagnostics.Debugger.Break()
            End If

            bKeyOk = False

            ' A key is refused if sKeyID plus the new characters equals any of the last 100 keys
            ' issued by this instance. The check covers slots 1 to 100 and never slot 0.
            For i1 = 1 To 100
                If sKeyID & sKeyNumber = masAssignedKeys(i1) Then
                    bKeyOk = True
                    Exit For
                End If
            Next
        Loop


        ' masAssignedKeys is a ring of 100 slots, and after slot 100 it wraps to 1, so the 101st
        ' key overwrites the oldest one.
        miLastKeyPosition = IIf(miLastKeyPosition = 100, 1, miLastKeyPosition + 1)
        masAssignedKeys(miLastKeyPosition) = sKeyID & sKeyNumber
        DBGetKey2 = sKeyID & sKeyNumber

    End Function

    Public Function DBGetMasterIndex(ByVal sCodeKey As String, ByVal sTableType As String) As Short Implements IDatabase.DBGetMasterIndex
        'DBGetMasterIndex - Looks for a specified tables index within the Master Files, code tables, or max length tables and returns the Index Number.
        'Parameters: sCodeKey (R-O) - Name of the master table to find the index for.
        '            sTableType (R-O) - Type of table to find the specified table name:
        '                                 CT = Code Table, ML = MasterList, MX = Table Maxlengths.
        Dim i As Short

        DBGetMasterIndex = 0
        ' Names are trimmed and upper-cased before comparing, so the sName entries must be stored
        ' upper-case and trimmed to match.
        sCodeKey = sCodeKey.Trim().ToUpper()
        sTableType = sTableType.Trim().ToUpper()
        Select Case sTableType
            Case "CT" 'Code Table
                ' The index arrays are read from element 1, and 0 is returned when no name
                ' matches.
                For i = 1 To UBound(matCTIndex)
                    If matCTIndex(i).sName = sCodeKey Then
                        DBGetMasterIndex = i
                        Exit For
                    End If
                Next i
            Case "ML" 'Master List File
                For i = 1 To UBound(matMLIndex)
                    If matMLIndex(i).sName = sCodeKey Then
                        DBGetMasterIndex = i
                        Exit For
                    End If
                Next i
            Case "MX"
                ' The MX search always scans exactly entries 1 to 35, so matTableMaxLengths must
                ' hold at least 35 entries.
                For i = 1 To 35
                    If matTableMaxLengths(i).sName = sCodeKey Then
                        DBGetMasterIndex = i
                        Exit For
                    End If
                Next i
        End Select

        Return DBGetMasterIndex
    End Function

    Public Function DBGetNativeSQL(sInput As String) As String Implements IDatabase.DBGetNativeSQL
        'Parses given string passed in and returns the native string.
        Dim sBuffer As String 'max size for buffer
        Dim iBuffer As Integer 'for length of return
        Dim iSize As Integer
        Dim iReturnCode As Short

        iSize = 10000
        ' Output longer than 10000 characters is cut to the buffer. ODBC then reports
        ' SQL_SUCCESS_WITH_INFO, and Left stops at the buffer length.
        sBuffer = New String(Chr(0), iSize)
        iReturnCode = SQLNativeSql(macConstants(meConnectionID).Hdbc, sInput, Len(sInput), sBuffer, iSize, iBuffer)
        ' On any other return code the input is returned unchanged.
        If iReturnCode = SQL_SUCCESS Or iReturnCode = SQL_SUCCESS_WITH_INFO Then
            If iBuffer > 0 Then
                DBGetNativeSQL = Left(sBuffer, iBuffer)
            Else
                DBGetNativeSQL = String.Empty
            End If
        Else
            'Need to be sure sInput is valid
            DBGetNativeSQL = sInput
        End If

        Exit Function
    End Function

    Public Function DBGetUpdateSignature() As String Implements IDatabase.DBGetUpdateSignature
        'DBGetUpdateSignature - gets the user and date stamp for applying to newly created or updated data records.
        'Parameters: none
        DBGetUpdateSignature = "modified_by=" & mcMisc.User & ",modify_timestamp=getdate()"
        Exit Function
    End Function
    Public Function DBGetTimeStamp(cTransTS As MITAREXTransTSType, sMode As String) As Short Implements IDatabase.DBGetTimeStamp
        'DBGetTimeStamp - It gets the timestamp from the specified table and returns the time and user of the latest record from a table.
        'Parameters: cTransTS (R-O - CLASS) - Required attributes:  sTable, sWhere
        '                                     Other attributes:     sTimeStamp, iRows, sUser
        '            sMode (R-0) - SINGLE   | = Current row timestamp and user (use)
        '                          ALL      | = Latest row timestamp and corresponding user (default)
        '                          EXECMANY | = Latest row timestamp and number of rows selected (use)
        '                          USER     | = Latest row timestamp and corresponding user (use)
        '                          TSONLY   | = Latest row timestamp only
        Dim hstmt As Integer
        Dim iFieldCount As Short
        Dim i As Short
        Dim mtSQLNative As MITAREXTransType
        Dim rc As Short
        Dim sTable As String
        Dim avReturn(,) As String = Nothing

        sTable = Trim(String_parse(cTransTS.Table, ",", 1, 1))
        ' When the first table entry carries an alias, such as "table t", the alias is used to
        ' qualify the timestamp columns.
        If InStr(1, sTable, " ") > 0 Then sTable = Trim(String_parse(sTable, " ", 2, 2))

        'Initialize mtSQLNative structure
        mtSQLNative = New MITAREXTransType
        mtSQLNative.Trans = "Select"
        mtSQLNative.Table = cTransTS.Table
        mtSQLNative.Where = cTransTS.Where

        Select Case sMode

            Case "TSONLY"
                mtSQLNative.DBSys = 1
                Select Case _dbms
                    ' SQL Server tables keep the stamp in modify_timestamp, and other databases
                    ' use row_timestamp.
                    Case DBMSList.ngSQLServer
                        mtSQLNative.Columns = "MAX(" & sTable & ".modify_timestamp)"
                    Case Else
                        mtSQLNative.Columns = "MAX(" & sTable & ".row_timestamp)"
                End Select

            Case "SINGLE"
                mtSQLNative.DBSys = 1
                Select Case _dbms
                    Case DBMSList.ngSQLServer
                        mtSQLNative.Columns = sTable & ".modify_timestamp," & sTable & ".modified_by"
                    Case Else
                        mtSQLNative.Columns = sTable & ".row_timestamp," & sTable & ".modified_by"
                End Select

            Case "EXECMANY"
                mtSQLNative.DBSys = 1
                Select Case _dbms
                    Case DBMSList.ngSQLServer
                        mtSQLNative.Columns = "MAX(" & sTable & ".modify_timestamp),COUNT(*)"
                    Case Else
                        mtSQLNative.Columns = "MAX(" & sTable & ".row_timestamp),COUNT(*)"
                End Select

            Case "USER", "ALL"
                mtSQLNative.FormatCol(1) = TransTypeFormat.mmFormatTimeStamp
                Select Case _dbms
                    Case DBMSList.ngSQLServer
                        mtSQLNative.Columns = sTable & ".modify_timestamp," & sTable & ".modified_by"
                    Case Else
                        mtSQLNative.Columns = sTable & ".row_timestamp," & sTable & ".modified_by"
                End Select
        End Select

        rc = DBLoadArray(mtSQLNative, avReturn, iFieldCount, hstmt, Nothing)

        ' Outputs are cleared before reading, so a failed or empty select leaves no timestamp, 0
        ' rows, no user and "<not available>".
        gsTSUser = "<not available>"

        cTransTS.Timestamp = String.Empty
        cTransTS.Rows = 0
        cTransTS.User = String.Empty
        If hstmt >= 1 Then 'If trans OK and selection made...
            Select Case sMode
                Case "TSONLY", "EXECMANY", "SINGLE"
                    cTransTS.Timestamp = QPTrim(avReturn(1, 1))
                    If sMode = "SINGLE" Then cTransTS.User = QPTrim(avReturn(2, 1)) : gsTSUser = cTransTS.User : cTransTS.Rows = 1
                    If sMode = "EXECMANY" Then 'and the row count is valid...
                        ' With GROUP BY the query returns one row per group. Rows becomes the
                        ' group count, and the latest timestamp is found by string comparison,
                        ' which holds only while the stamps sort as "YYYY-MM-DD HH:MM:SS".
                        If InStr(1, UCase(mtSQLNative.Where), " GROUP BY ") > 0 Then
                            cTransTS.Rows = hstmt
                            For i = 1 To hstmt
                                If cTransTS.Timestamp < QPTrim(avReturn(1, i)) Then cTransTS.Timestamp = QPTrim(avReturn(1, i))
                            Next i
                        Else
                            ' Without grouping, the single row's COUNT(*) gives the row count.
                            cTransTS.Rows = Val(QPTrim(avReturn(2, 1)))
                        End If
                    End If

                Case "USER", "ALL"
                    ' cTransTS.Timestamp was just cleared, so a non-empty mtSQLNative.Timestamp is
                    ' always taken. The user is then taken from the first row whose stamp equals
                    ' it.
                    If mtSQLNative.Timestamp > cTransTS.Timestamp Then cTransTS.Timestamp = mtSQLNative.Timestamp
                    For i = 1 To hstmt
                        If cTransTS.Timestamp = QPTrim(avReturn(1, i)) Then cTransTS.User = QPTrim(avReturn(2, i)) : gsTSUser = cTransTS.User : Exit For
                    Next i
            End Select
        Else
            gsTSUser = "<not available>"
        End If

        mtSQLNative = Nothing
        ' The result code from DBLoadArray is returned. The timestamp, rows and user come back
        ' through cTransTS.
        DBGetTimeStamp = rc

        Exit Function
    End Function

End Class
