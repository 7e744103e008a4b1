' Part of an ODBC database class that generates short unique keys, looks up entries in the cached
' code tables, rebuilds a readable form of the last command, checks tables for changes by
' timestamp, runs a one-BLOB insert or update, counts rows, loads zip code data, and sets up the
' database environment. Most queries are described in a MITAREXTransType and run through
' DBLoadArray or DBLoadSingle, which fill 1-based (column, row) string arrays; a status of -1 is
' treated as success throughout. The connection slots in macConstants are chosen by
' meConnectionID, so code that switches the slot must set it back to primary. Setup runs in a
' fixed order: INI settings, connection, system preferences, optional image DSN, master tables,
' maximum lengths, then temp path and application init.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Data.SqlTypes
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Utilities.DateUtilities
Imports GalraNo.Core

''' <summary>
''' Contains miscellaneous ODBC routines
''' </summary>
Partial Public Class OdbcDatabase
    Implements IDatabase


    ''' <summary>
    ''' Returns a unique ID value prefixed with the key ID
    ''' </summary>
    ''' <returns>ID value</returns>
    Public Function DBGetKey2(ByVal sKeyID As String) As String Implements IDatabase.DBGetKey2

        Dim sID As String = String.Empty
        Dim sBaseValue As String = String.Empty

        Dim iFirstValue, iSecondValue As Short
        Dim iCtr As Short
        Dim bLoopCondition As Boolean
        Dim sKeyIDSerial As String = String.Empty

        ' The serial comes from DBGetDateTime with the "KEY" argument; an "ERROR" result is passed
        ' straight back to the caller.
        sKeyIDSerial = DBGetDateTime("KEY")

        If sKeyIDSerial = "ERROR" Then
            DBGetKey2 = "ERROR"

        Else
            bLoopCondition = True
            ' The serial is read only once, so when a key repeats, only the random part of the
            ' last character differs on the next pass.
            Do While bLoopCondition
                sID = sKeyIDSerial

                ' Takes two characters at positions 3, 6, 9, 12, 15 and 18 and three at position
                ' 21, giving a 15-digit string that splits into five 3-digit groups.
                sID = Mid(sID, 3, 2) & Mid(sID, 6, 2) & Mid(sID, 9, 2) & _
                      Mid(sID, 12, 2) & Mid(sID, 15, 2) & Mid(sID, 18, 2) & Mid(sID, 21, 3)

                sBaseValue = vbNullString
                iCtr = 0

                ' Runs for iCtr 0 to 3 and encodes digits 1 to 12. The fifth group is handled
                ' below, so iCtr is 4 on exit.
                Do
                    ' Each 3-digit group becomes two characters. Its value \ 36 (0 to 27 for 0
                    ' to 999) maps 0-9 to '0'-'9' and 10-27 to 'A'-'R'. Its value Mod 36 maps
                    ' to '0'-'9' or 'A'-'Z'. For example, 123 gives 3 and 15, so "3F".
                    iFirstValue = Val(Mid(sID, 1 + (iCtr * 3), 3)) \ 36
                    If iFirstValue <= 9 Then
                        iFirstValue = iFirstValue + 48
                    Else
                        ' Adding 55 maps 10 to 'A' (code 65), so a first value of 13 gives 'D'.
                        iFirstValue = iFirstValue + 55
                    End If

                    iSecondValue = Val(Mid(sID, 1 + (iCtr * 3), 3)) Mod 36
                    If iSecondValue <= 9 Then
                        iSecondValue = iSecondValue + 48
                    Else
                        iSecondValue = iSecondValue + 55
                    End If

                    sBaseValue = sBaseValue & Chr(iFirstValue) & Chr(iSecondValue)
                    iCtr = iCtr + 1
                Loop Until iCtr > 3

                iFirstValue = Val(Mid(sID, 1 + (iCtr * 3), 3)) \ 36
                If iFirstValue <= 9 Then
                    iFirstValue = iFirstValue + 48
                Else
                    iFirstValue = iFirstValue + 55
                End If

                ' The fifth group's second character adds a random amount from 0 to 20 and takes
                ' Mod 35, so it covers '0' to 'Y'. For example, 500 Mod 35 is 10, so the result
                ' lies from about 10 to 30 ('A' to 'U').
                iSecondValue = (((Rnd() * 20) + Val(Mid(sID, 1 + (iCtr * 3), 3))) Mod 35)
                If iSecondValue <= 9 Then
                    iSecondValue = iSecondValue + 48
                Else
                    iSecondValue = iSecondValue + 55
                End If

                sBaseValue = sBaseValue & Chr(iFirstValue) & Chr(iSecondValue)

                If (iFirstValue = 91) Or (iSecondValue = 91) Then
                    Stop
                End If

                ' The candidate is checked against the 100 most recent keys handed out by this
                ' instance. A match sends control back to build the key again.
                bLoopCondition = False
                For iCtr = 1 To 100
                    If sKeyID & sBaseValue = masAssignedKeys(iCtr) Then
                        bLoopCondition = True
                        Exit For
                    End If
                Next iCtr
            Loop

            ' masAssignedKeys works as a ring over positions 1 to 100, and slot 0 is never
            ' written. After 100 keys, the oldest entry is overwritten, so only repeats within the
            ' last 100 keys are caught.
            If miLastKeyPosition = 100 Then
                miLastKeyPosition = 1
            Else
                miLastKeyPosition = miLastKeyPosition + 1
            End If

            masAssignedKeys(miLastKeyPosition) = sKeyID & sBaseValue
            ' The key is the caller's prefix followed by ten encoded characters.
            DBGetKey2 = sKeyID & sBaseValue
        End If
    End Function

    ''' <summary>
    ''' Returns the index of the specified code key in the master list of the given type
    ''' </summary>
    ''' <returns>Index, or 0 if not found</returns>
    Public Function DBGetMasterIndex(ByVal sCodeKey As String, ByVal sTableType As String) As Short Implements IDatabase.DBGetMasterIndex
        Dim iCtr As Short
        Dim sKey As String
        Dim sType As String

        ' Both the key and the type are trimmed and upper-cased, so the cached names must be
        ' stored in upper case to match.
        sKey = sCodeKey.Trim().ToUpper()
        sType = sTableType.Trim().ToUpper()

        ' Zero is returned for an unknown table type or a missing key, because the arrays are
        ' searched from index 1.
        DBGetMasterIndex = 0
        Select Case sType
            Case "CT"
                For iCtr = 1 To UBound(matCTIndex)
                    If matCTIndex(iCtr).sName = sKey Then
                        DBGetMasterIndex = iCtr
                        Exit For
                    End If
                Next iCtr


            Case "ML"
                For iCtr = 1 To UBound(matMLIndex)
                    If matMLIndex(iCtr).sName = sKey Then
                        DBGetMasterIndex = iCtr
                        Exit For
                    End If
                Next iCtr

            Case "MX"
                ' The max-length table is searched over a fixed 35 entries instead of its upper
                ' bound.
                For iCtr = 1 To 35
                    If matTableMaxLengths(iCtr).sName = sKey Then
                        DBGetMasterIndex = iCtr
                        Exit For
                    End If
                Next iCtr
        End Select
    End Function

    ''' <summary>
    ''' Returns the statement that is to be executed
    ''' </summary>
    ''' <returns>statement</returns>
    Public Function DBGetNativeSQL(ByVal sInput As String) As String Implements IDatabase.DBGetNativeSQL
        Dim sRetval As String

        ' With no command built yet, there is nothing to show, so an empty string is returned.
        If mDbCommand Is Nothing Then
            DBGetNativeSQL = String.Empty
            Exit Function
        End If

        sRetval = mDbCommand.CommandText

        ' mimic display of stored procedures as in EPACCESS
        If mDbCommand.CommandType = CommandType.StoredProcedure Then
            '   stored_procedure_name=@proecudure_name, @parameter1name='string value contained in @parameter1value', @parameter2name=NULL, ...
            '   stored_procedure_name=@proecudure_name,@parameter1name='string value contained in @parameter1value',@parameter2name=NULL, ...
            ' Must set the values of the various parameters used
            Dim cmd As System.Data.Common.DbCommand = mDbCommand
            ' A trailing space is added so that the name and the parameter list are separated. For
            ' a procedure "usp_x" with a parameter @id of 5, the result is "usp_x @id='5'".
            sRetval = mDbCommand.CommandText & " "

            For Each p As System.Data.Common.DbParameter In cmd.Parameters
                sRetval &= p.ParameterName & "="
                sRetval &= ConvertDbTypeValueToString(p.DbType, p.Value) & ", "
            Next

            'roll off the final ', '
            sRetval = Left(sRetval, Len(sRetval) - If(cmd.Parameters.Count > 0, 2, 1))
        End If

        DBGetNativeSQL = sRetval
    End Function

    Private Function ConvertDbTypeValueToString(ByVal dbTypeVal As System.Data.DbType, ByVal val As Object) As String
        Try

            Throw New System.ArgumentException("test error")

        Catch ex As Exception

            ' might have other types where we really don't care, just stick it in a string
            If Not val Is Nothing Then
                ' Any non-null value is shown as its ToString text in single quotes, whatever its
                ' DbType.
                ConvertDbTypeValueToString = String.Format("'{0}'", val.ToString())
            Else
                ' A null value is written as the ngStoredProcedureNullParm text instead of a
                ' quoted value.
                ConvertDbTypeValueToString = ngStoredProcedureNullParm
            End If
        End Try
    End Function


    Public Function DBGetUpdateSignature() As String Implements IDatabase.DBGetUpdateSignature
        ' Returns a SET fragment that stamps the current user and the server clock, ready to
        ' append to an UPDATE.
        Return "modified_by=" & mcMisc.User & ",modify_timestamp=getdate()"
    End Function
    ''' <summary>
    ''' Tests for changes in the database since a previous retrieval
    ''' </summary>
    ''' <returns>Status of the retrieval</returns>
    Public Function DBGetTimeStamp(ByVal cTransTS As MITAREXTransTSType,
                                   ByVal sMode As String) As Short Implements IDatabase.DBGetTimeStamp
        Dim iRowsReturned As Integer
        Dim iArraySize As Short
        Dim iCtr As Short
        Dim iStatus As Short
        Dim sTSTable As String
        Dim cSQLTrans As MITAREXTransType = New MITAREXTransType
        Dim asTSArray(,) As String = Nothing

        ' get name of table to search on
        sTSTable = Trim(String_parse(cTransTS.Table, ",", 1, 1))
        If InStr(1, sTSTable, " ") > 0 Then
            sTSTable = Trim(String_parse(sTSTable, " ", 2, 2))
        End If

        ' Select most current timestamp AND user from appropriate table
        cSQLTrans.Trans = "Select"
        cSQLTrans.Table = cTransTS.Table
        cSQLTrans.Where = cTransTS.Where
        ' SQL Server tables carry modify_timestamp and the others carry row_timestamp. TSONLY asks
        ' for the maximum only, SINGLE for one row's stamp and user, and EXECMANY for the maximum
        ' plus a row count. An unlisted mode leaves Columns unset.
        Select Case sMode
            Case "TSONLY"
                cSQLTrans.DBSys = 1
                Select Case _dbms
                    Case DBMSList.ngDBMSSQLServer
                        cSQLTrans.Columns = "MAX(" & sTSTable & ".modify_timestamp)"
                    Case Else
                        cSQLTrans.Columns = "MAX(" & sTSTable & ".row_timestamp)"
                End Select

            Case "SINGLE"
                cSQLTrans.DBSys = 1
                Select Case _dbms
                    Case DBMSList.ngDBMSSQLServer
                        cSQLTrans.Columns = sTSTable & ".modify_timestamp," & sTSTable & ".modified_by"
                    Case Else
                        cSQLTrans.Columns = sTSTable & ".row_timestamp," & sTSTable & ".modified_by"
                End Select

            Case "EXECMANY"
                cSQLTrans.DBSys = 1
                Select Case _dbms
                    Case DBMSList.ngDBMSSQLServer
                        cSQLTrans.Columns = "MAX(" & sTSTable & ".modify_timestamp),COUNT(*)"
                    Case Else
                        cSQLTrans.Columns = "MAX(" & sTSTable & ".row_timestamp),COUNT(*)"
                End Select

            Case "USER", "ALL"
                ' USER and ALL fetch every stamp and user pair, and format the first column as a
                ' timestamp so that it can be compared with the stored timestamp text.
                cSQLTrans.FormatCol(1) = TransTypeFormat.mmFormatTimeStamp

                If _dbms = DBMSList.ngDBMSSQLServer Then
                    cSQLTrans.Columns = sTSTable & ".modify_timestamp," & sTSTable & ".modified_by"
                Else
                    cSQLTrans.Columns = sTSTable & ".row_timestamp," & sTSTable & ".modified_by"

                End If

        End Select

        iStatus = DBLoadArray(cSQLTrans, _
                              asTSArray, _
                              iArraySize, _
                              iRowsReturned, _
                              Nothing)

        ' The outputs and gsTSUser are reset before the row check, so an empty result leaves them
        ' cleared and still returns the load status.
        gsTSUser = "<not available>"
        cTransTS.Timestamp = String.Empty
        cTransTS.Rows = 0
        cTransTS.User = String.Empty
        If iRowsReturned < 1 Then Return iStatus

        Select Case sMode
            Case "TSONLY", "EXECMANY", "SINGLE"
                '   For some reason (SQL Server?), sending Many queries
                '   simultaneously causes the return values in the table
                '   asTSArray to become "UNAVAILABLE", so we need to QPTrim
                '   these values before using them.
                cTransTS.Timestamp = QPTrim(asTSArray(1, 1))
                If sMode = "SINGLE" Then
                    ' user field
                    cTransTS.User = QPTrim(asTSArray(2, 1))
                    gsTSUser = cTransTS.User
                    cTransTS.Rows = 1
                End If
                If sMode = "EXECMANY" Then
                    ' With GROUP BY, each group is one row, so Rows counts groups and the latest
                    ' timestamp is found by string comparison across the rows. Without it, the
                    ' COUNT(*) column holds the row total.
                    If InStr(1, UCase(cSQLTrans.Where), " GROUP BY ") > 0 Then
                        ' when grouping is done, return the MAX(timestamp) query
                        ' (effectively the maximum change on the specified
                        ' table(s)) and walk through resultset to find the latest
                        ' timestamp.  Make sure # rows returned includes only
                        ' those rows necessary to satisfy GROUP clause.
                        cTransTS.Rows = iRowsReturned
                        For iCtr = 1 To iRowsReturned
                            If cTransTS.Timestamp < QPTrim(asTSArray(1, iCtr)) Then
                                cTransTS.Timestamp = QPTrim(asTSArray(1, iCtr))
                            End If
                        Next
                    Else
                        ' for MANY queried, load the rows from second column.
                        cTransTS.Rows = Val(QPTrim(asTSArray(2, 1)))
                    End If
                End If

            Case "USER", "ALL"
                ' for a USER query, load the latest modify TS and the modified_by 
                ' valued matched up with that time stamp.
                If cSQLTrans.Timestamp > cTransTS.Timestamp Then
                    cTransTS.Timestamp = cSQLTrans.Timestamp
                End If
                For iCtr = 1 To iRowsReturned
                    If cTransTS.Timestamp = QPTrim(asTSArray(1, iCtr)) Then
                        cTransTS.User = QPTrim(asTSArray(2, iCtr))
                        gsTSUser = cTransTS.User
                        Exit For
                    End If
                Next
        End Select

        ' free objects
        cSQLTrans = Nothing

        Return iStatus

    End Function

    Public Sub ExecuteNonQueryOneParameter(abValue As Byte(), iCurrSize As Integer) Implements IDatabase.ExecuteNonQueryOneParameter
        Try
            ' A single SqlParameter object is used as the BLOB parameter for both DBMS branches.
            Dim param As System.Data.Common.DbParameter = New System.Data.SqlClient.SqlParameter
            OpenConnection()

            ' replace "?" in the prepared statement with the BLOB parameter
            ' since we don't have any other parameter present for this command.
            mDbCommand.Parameters.Clear()

            Dim sParameterDelim As String = String.Empty

            If moParent.DBMS = DBMSList.ngDBMSSQLServer Then
                sParameterDelim = "@"
            Else
                sParameterDelim = ":"
            End If

            ' replace the single "?" parameter that we built for the prepared statement
            ' in the various DB methods with the single BLOB parameter that we are
            ' using here
            mDbCommand.CommandText = mDbCommand.CommandText.Replace("?", sParameterDelim & "BLOB")

            ' add the single parameter for the blob value
            param.ParameterName = "BLOB"
            param.DbType = System.Data.DbType.Binary
            param.Value = abValue
            ' The declared size comes from the caller's iCurrSize, not from the length of the
            ' array.
            param.Size = iCurrSize
            param.Direction = System.Data.ParameterDirection.Input
            mDbCommand.Parameters.Add(param)

            ' prepare (if purely a TEXT command and no stored procedures are
            ' called) and execute the INSERT/UPDATE command
            If mDbCommand.CommandType = System.Data.CommandType.Text Then
                mDbCommand.Prepare()
            End If
            ' The connection is closed on both the success and the failure path. After logging,
            ' the exception is thrown again so that the caller sees the failure.
            mDbCommand.ExecuteNonQuery()
            LogDBInfo(Nothing)
            CloseConnection()
        Catch e As Exception
            LogDBError(e, Nothing)
            CloseConnection()
            ' throw to original caller
            Throw
        End Try
    End Sub


    Private Function DBGetCount(ByRef cTrans As MITAREXTransType) As Integer
        Dim sArrayData(,) As String = Nothing
        Dim iRowsReturned As Integer
        Dim iArraySize As Short
        Dim cCountTrans As MITAREXTransType = New MITAREXTransType

        ' don't do counts for select distinct, derivati SQL
        ' can't deal with group by, union, etc..
        ' derivati SQL can't handle group by, union, etc..
        If UCase(Trim(cTrans.Trans)) = "SELECT DISTINCT" Or _
            cTrans.GenSQL = 2 Then Return -1

        ' derivati SQL can't handle "having" clauses
        If InStr(UCase(cTrans.OrderBy), " HAVING ") > 0 Then Return -1

        ' derivati SQL can't process unions
        If InStr(UCase(cTrans.Where), " UNION ") > 0 Then Return -1


        ' The count reuses the caller's table list and WHERE clause, so joins and filters match
        ' the original query.
        With cCountTrans
            .Columns = "COUNT(*)"
            .Trans = "Select"
            .Table = cTrans.Table
            .Where = cTrans.Where
        End With

        DBLoadArray(cCountTrans, _
                    sArrayData, _
                    iArraySize, _
                    iRowsReturned, _
                    Nothing)
        ' The count is read from the single row's first column. Any other row count is reported to
        ' the user and treated as no count.
        If iRowsReturned = 1 Then
            DBGetCount = QPTrim(sArrayData(1, 1))
        Else
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBGetCount - SQL Error - Check ODBC Error Log for details.", MsgBoxStyle.OkOnly, "")
            Return -1
        End If

        cCountTrans = Nothing

    End Function


    ''' <summary>
    ''' Retrieves City or City, State, County, Country, Area Code information for a 
    ''' given zip
    ''' </summary>
    ''' <returns>City or City, State, County, Country, Area Code</returns>
    Public Function DBGetZipData(ByVal oTrans() As Object,
                                 ByVal sZip As String,
                                 ByVal iFields As Short) As Short Implements IDatabase.DBGetZipData

        Dim cSQLTrans As MITAREXTransType
        cSQLTrans = New MITAREXTransType

        With cSQLTrans
            .Trans = "Select"
            .Table = "zip_mstr"
            ' iFields chooses how many of the five zip columns are requested through String_parse.
            ' For example, 2 would request city and state.
            .Columns = String_parse("city,state,county_id,country_id,area_code", ",", 1, iFields)
            ' The state code list is left blank while maximum lengths are set and is filled in
            ' only for the load below.
            .CodeListFile(2) = String.Empty
            If iFields > 2 Then
                .CodeListFile(3) = "ml_county"
                .CodeListFile(4) = "ml_country"
            End If
            ' Single quotes in the zip are doubled, so O'x becomes 'O''x' in the WHERE clause.
            .Where = "where zip = " & "'" & Replace(sZip, "'", "''") & "'"
        End With

        DBSetMaxLengths(oTrans, cSQLTrans, Nothing)

        ' load from primary database
        cSQLTrans.CodeListFile(2) = "ct_state"
        DBGetZipData = DBLoadSingle(oTrans, cSQLTrans, Nothing)

        cSQLTrans = Nothing

    End Function


    Public Function DBInitEnvironment(Optional ByVal oFrm As Object = Nothing,
                                      Optional ByVal bSkipMasters As Boolean = False,
                                      Optional ByVal sConnectionString As String = Nothing) As Short Implements IDatabase.DBInitEnvironment

        Dim iStatus As Short
        Dim sWorkString As New VB6.VB6Helper.FixedLengthString(255)

        Dim bLogEnabled As Boolean

        meConnectionID = ConnectionType.ngConnectionPrimary
        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(pMousePointer, "DBCURSOR")

        bLogEnabled = moParent.IsDistributed

        ' A caller-supplied connection string replaces the INI settings, so the INI is read only
        ' when none is given.
        If sConnectionString = Nothing Then
            ReadIniSettings()
        End If

        If bLogEnabled = moParent.IsDistributed Then
            gsComputerName = System.Windows.Forms.SystemInformation.ComputerName
            'Get the user name
            If GetUserName(sWorkString.Value, 255) > 0 Then
                ' GetUserName fills a null-terminated buffer, and the name is the text before the
                ' first Chr(0).
                gsUserName = Left(sWorkString.Value, InStr(sWorkString.Value, Chr(0)) - 1)
            End If

            If moParent.IsDistributed = False OrElse moParent.IsServerSide = True Then
                'initiate connection on DSN now
                If macConstants(meConnectionID).DbConnection Is Nothing Then

                    If sConnectionString <> Nothing Then
                        iStatus = DBConnect(Nothing, String.Empty, False, sConnectionString)
                    ElseIf oFrm Is Nothing Or moParent.IsServerSide = True Then
                        iStatus = DBConnect(0, macConstants(meConnectionID).DSN, True, Nothing)
                    Else
                        iStatus = DBConnect(oFrm.Handle.ToInt32, macConstants(meConnectionID).DSN, True, Nothing)
                    End If

                    ' When the first connect returns a status other than -1, the stored Conn value
                    ' is cleared. For a client-side caller with a form, a second connect is tried
                    ' with the form's handle and the flag False.
                    If iStatus <> -1 Then
                        macConstants(meConnectionID).Conn = String.Empty

                        If Not oFrm Is Nothing And moParent.IsServerSide = False Then
                            iStatus = DBConnect(oFrm.Handle.ToInt32, macConstants(meConnectionID).DSN, False, Nothing)
                        End If
                    End If

                    If iStatus <> -1 Then Return iStatus

                Else
                    ' last connect attempt succeded OK to initialize
                    InitDatabaseSettings()
                End If

                ' Preferences are read only after a connection exists, because they query
                ' sys_info. They also set meImageStorage, which the next check depends on.
                ReadSystemPreferences()

                If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
                    iStatus = ConnectToAlternateDSN(Nothing)
                End If
            End If

            glLogoutTimer = Timer
            gbLogoutBypassFlag = 0
            ' The INIT passes always run. INIT_ML is skipped while the application is loading, and
            ' the full CT and ML refreshes stop setup early on any status other than -1.
            iStatus = DBRefreshMasters("INIT_CT")
            If Not moParent.AppLoading Then iStatus = DBRefreshMasters("INIT_ML")

            If bSkipMasters = False Then
                iStatus = DBRefreshMasters("CT")
                If iStatus <> -1 Then Return iStatus

                iStatus = DBRefreshMasters("ML")
                If iStatus <> -1 Then Return iStatus
            End If

            ' Maximum lengths are set up after the masters are loaded, so later lookups by "MX" in
            ' DBGetMasterIndex find their entries.
            DBInitMaxLengths()
            gbShowDBMousePointer = True
            ' The two stored date-times start at fixed, different values.
            msDBLastDateTime = "01/01/1990"
            msNowLastDateTime = "02/01/1990"
            gbTSEnableFlag = False

            ' get path for temp directory
            GetTempPath(255, sWorkString.Value)
            ' The temp path is also cut at the first Chr(0) and then converted to its short form.
            msTempDirPath = Trim(Left(sWorkString.Value, InStr(sWorkString.Value, Chr(0)) - 1))
            msTempDirPath = GetShortName(msTempDirPath)


            mcApp.MMMisc = mcMisc
            mcApp.InitApp()

            GetCloseOnDisconnectValue()
        End If

        Return iStatus

    End Function

    Public Function DBInitDSN(ByVal sDSN As String,
                               Optional ByVal sDBUser As String = "",
                               Optional ByVal sDBPassword As String = "") As Short Implements IDatabase.DBInitDSN

        Dim iStatus As Short
        Dim sWorkString As New VB6.VB6Helper.FixedLengthString(255)

        Dim cImages As New GalraNo.Epm.Components.Images.MITAREXImages

        meConnectionID = ConnectionType.ngConnectionPrimary

        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(pMousePointer, "DBCURSOR")
        ReadIniSettings()

        ' Point primary connection to specified DSN
        macConstants(meConnectionID).DSN = sDSN
        ' An empty user or password keeps the value read from the INI settings.
        If sDBUser <> String.Empty Then _
            macConstants(meConnectionID).DBUser = sDBUser

        If sDBPassword <> String.Empty Then _
            macConstants(meConnectionID).DBPassword = sDBPassword

        gsComputerName = System.Windows.Forms.SystemInformation.ComputerName
        'Get the user name
        If GetUserName(sWorkString.Value, 255) > 0 Then
            gsUserName = Left(sWorkString.Value, InStr(sWorkString.Value, Chr(0)) - 1)
        End If

        ' A connect is attempted only when the primary slot has neither a connection handle nor an
        ' environment handle. A status other than -1 ends setup early.
        If macConstants(meConnectionID).Hdbc = 0 And macConstants(meConnectionID).Henv = 0 Then
            iStatus = DBConnect(0, macConstants(meConnectionID).DSN, True, Nothing)
            If iStatus <> -1 Then Return iStatus
        End If

        ' Unlike DBInitEnvironment, this path neither reads system preferences nor refreshes the
        ' master tables.
        glLogoutTimer = Timer
        gbLogoutBypassFlag = 0
        gbShowDBMousePointer = True
        msDBLastDateTime = "01/01/1990"
        msNowLastDateTime = "02/01/1990"
        gbTSEnableFlag = False

        ' get path for temp directory
        GetTempPath(255, sWorkString.Value)
        msTempDirPath = Trim(Left(sWorkString.Value, InStr(sWorkString.Value, Chr(0)) - 1))
        msTempDirPath = GetShortName(msTempDirPath)

        mcApp.MMMisc = mcMisc
        mcApp.InitApp()

        DBInitMaxLengths()

        Return iStatus

    End Function


    Public Sub ReadSystemPreferences() Implements IDatabase.ReadSystemPreferences
        Dim cSQLTrans As New MITAREXTransType
        Dim iStatus As Integer
        Dim iArraySize As Short
        Dim iDataCount As Integer
        Dim asData(,) As String = Nothing

        With cSQLTrans
            .Init()
            .Trans = "Select"
            .Table = "sys_info, local_site_info"
            ' The two tables are listed without a join condition, and exactly one combined row is
            ' expected. NULL in epm_pay_entry_acct_limit comes back as 0.
            .Columns = "EPM_image_storage_type, EPM_image_UNC_path, EPM_image_alt_data_source, site_id, replication_role, isnull(epm_pay_entry_acct_limit,0), report_read_unc_ind, single_signon_parms "
            .FormatCol(8) = TransTypeFormat.mmFormatLongText
        End With

        iStatus = DBLoadArray(cSQLTrans, asData, iArraySize, iDataCount, Nothing)

        ' If the full query fails or does not give exactly one row, image storage falls back to
        ' the same DSN, and only the site ID and replication role are read from local_site_info.
        If iStatus <> -1 Or iDataCount <> 1 Then
            meImageStorage = ImageStorageType.ngImageStorageSameDSN
            With cSQLTrans
                .Init()
                .Trans = "Select"
                .Table = "local_site_info"
                .Columns = "site_id, replication_role"
            End With
            iStatus = DBLoadArray(cSQLTrans, asData, iArraySize, iDataCount, Nothing)

            If iDataCount >= 1 Then
                mcMisc.SiteID = asData(1, 1)

                ' In case Site ID ever returns an empty string in lieu of NULL.
                If String.IsNullOrEmpty(mcMisc.SiteID) Then
                    ' The site ID is always three characters. Empty becomes "000", "7" is padded
                    ' to "7  ", and "ABCD" is cut to "ABC".
                    mcMisc.SiteID = "000"
                Else
                    mcMisc.SiteID = (mcMisc.SiteID & New String(" "c, 3)).Substring(0, 3)
                End If

                mcMisc.RepRole = asData(2, 1)
            Else
                ' No local_site_info row leaves the site as "000" with no replication role.
                mcMisc.SiteID = "000"
                mcMisc.RepRole = Nothing
            End If
        Else
            If IsNumeric(asData(1, 1)) Then
                meImageStorage = asData(1, 1)
            Else
                meImageStorage = ImageStorageType.ngImageStorageSameDSN
            End If
            msUNCPath = asData(2, 1)
            msImageStorageDSN = asData(3, 1)
            ' Slot 1 is the image connection used by ConnectToAlternateDSN. It gets the image DSN
            ' and borrows the user and password from slot 0.
            macConstants(1).DSN = msImageStorageDSN
            macConstants(1).DBUser = macConstants(0).DBUser
            macConstants(1).DBPassword = macConstants(0).DBPassword

            mcMisc.SiteID = asData(4, 1)
            If String.IsNullOrEmpty(mcMisc.SiteID) Then
                mcMisc.SiteID = "000"
            Else
                mcMisc.SiteID = (mcMisc.SiteID & New String(" "c, 3)).Substring(0, 3)
            End If


            mcMisc.RepRole = asData(5, 1)
            ' A limit of 0, including one that was NULL, becomes 1000. Any other value is used as
            ' an integer.
            mcMisc.PaymentEntryAccountLimit = IIf(asData(6, 1) = 0, 1000, CInt(asData(6, 1)))
            mcMisc.ReportReadUncInd = asData(7, 1)
            mcMisc.SingleSignOnParms = asData(8, 1)

            ' On the server side, the remote Misc object receives the same site and preference
            ' values.
            If moParent.IsServerSide Then
                moParent.MMMiscRemote.SiteID = mcMisc.SiteID
                moParent.MMMiscRemote.RepRole = mcMisc.RepRole

                moParent.MMMiscRemote.PaymentEntryAccountLimit = mcMisc.PaymentEntryAccountLimit
                moParent.MMMiscRemote.ReportReadUncInd = mcMisc.ReportReadUncInd
                moParent.MMMiscRemote.SingleSignOnParms = mcMisc.SingleSignOnParms


            End If

        End If

        cSQLTrans = Nothing
        asData = Nothing
    End Sub

    Private Function ConnectToAlternateDSN(ByVal oFrm As System.Windows.Forms.Form) As Short

        Dim iStatus As Short

        ' The function value is set to -1 here and never changed. A failed connect is signalled
        ' only through mbAltDSNFailed and the message box.
        ConnectToAlternateDSN = -1
        ' Setting the slot to images makes DBConnect work on macConstants(1). The slot is set back
        ' to primary below, so later calls use the main connection.
        meConnectionID = ConnectionType.ngConnectionImages

        ' A connect is attempted only when the image slot holds no connection handle and no
        ' environment handle.
        If macConstants(meConnectionID).Hdbc = 0 And macConstants(meConnectionID).Henv = 0 Then
            If oFrm Is Nothing Then
                iStatus = DBConnect(0, macConstants(meConnectionID).DSN, True, Nothing)
            Else
                iStatus = DBConnect(oFrm.Handle.ToInt32(), macConstants(meConnectionID).DSN, True, Nothing)
            End If
            If iStatus <> -1 Then
                mbAltDSNFailed = True
                mcMisc.ShowMessageBox("The specified Image Storage DSN is invalid.  Please check the ODBC log file for details.", MsgBoxStyle.Exclamation, "")
            End If
        End If

        meConnectionID = ConnectionType.ngConnectionPrimary

    End Function


End Class
