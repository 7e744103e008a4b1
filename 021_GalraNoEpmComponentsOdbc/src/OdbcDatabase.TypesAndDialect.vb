Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports GalraNo.Epm.Components.App
Imports GalraNo.Data
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.OleDb
Imports System.Math
Imports GalraNo.Shared.Compression

Partial Public Class OdbcDatabase
	Implements IDatabase

	'indexes into Connections array
	Private Enum ConnectionType
		''' <summary>
		''' Values start at 0 and index the Connections array, so reordering them changes which
		''' connection each name selects.
		''' </summary>
		ngConnectionPrimary
		ngConnectionImages
	End Enum

	'indexes of the ImageStorageDir array
	Private Enum ImageStorageType
		ngImageStorageSameDSN
		ngImageStorageAlternateDSN
		ngImageStorageUNC
	End Enum

	Private Structure MasterIndexType
		Dim sName As String
		Dim iStart As Long
		Dim iEnd As Long
	End Structure

	Private Structure TableMaxLengthsType
		Dim sName As String
		Dim bLoaded As Boolean
	End Structure

	'the name of the last sql call - should be saved in these routines

	'when true, all sql calls will be sent to a file

	Private Structure BindParmType
		Dim ayParm() As Byte
	End Structure

	''' <summary>
	''' The Oracle form only escapes when the LIKE clause also declares ESCAPE '!', since Oracle has
	''' no default escape character; SQL Server treats [_] as a literal underscore. Example: "A_B"
	''' becomes "A!_B" or "A[_]B".
	''' </summary>
	Public Function GetDBLikeStmtUnderscoreEscapeChar(ByVal sText As String) As String Implements IDatabase.GetDBLikeStmtUnderscoreEscapeChar
		On Error GoTo LocalError
		If DatabaseKind = DBMSList.ngOracle Then
			GetDBLikeStmtUnderscoreEscapeChar = Replace(sText, "_", "!_")
		Else
			GetDBLikeStmtUnderscoreEscapeChar = Replace(sText, "_", "[_]")
		End If
		Exit Function
LocalError: 
		mcMisc.MMErrorMsg((Err()), "ODBC:", "GetDBLikeStmtUnderscoreEscapeChar")
	End Function

	''' <summary>
	''' SQL Server needs user scalar functions qualified by schema, so "fn" becomes "dbo.fn"; Oracle
	''' takes the bare name.
	''' </summary>
	Public Function GetDBFunctionCall(ByVal sFunctionName As String) As String Implements IDatabase.GetDBFunctionCall
		If DatabaseKind = DBMSList.ngOracle Then
			GetDBFunctionCall = sFunctionName
		Else
			GetDBFunctionCall = "dbo." & sFunctionName
		End If
	End Function

	Public Function GetDBTopLimit(ePref As PreferenceKeyID) As String Implements IDatabase.GetDBTopLimit
		'Returns DB-specific syntax used to return only the first n rows in a select statement.  For example, SQL Server utilizes 'SELECT TOP 10 <columns> from <table', whereas Oracle uses 'SELECT <columns> FROM <table> WHERE rownum < 11'.
		'This function returns only the top-limit syntax for the supported DB
		Dim sTopLimitText As String
		Dim nTopLimitValue As Short

		sTopLimitText = String.Empty
		GetDBTopLimit = String.Empty

		' One is added to the preference, so a preference of 10 gives "TOP 11 " or "ROWNUM <= 11
		' ". A zero, blank or non-numeric preference gives 1 and no limit text. A value above
		' 32766 does not fit in a Short and raises an error to the caller.
		nTopLimitValue = Val(GetUserPref(ePref, False)) + 1
		If nTopLimitValue = 1 Then
			sTopLimitText = String.Empty
		Else
			' The Oracle text is a WHERE condition while the SQL Server text follows SELECT, so
			' the caller must place each one differently.
			If DatabaseKind = DBMSList.ngOracle Then
				sTopLimitText = "ROWNUM <= " & nTopLimitValue & " "
			Else
				sTopLimitText = "TOP " & nTopLimitValue & " "
			End If
		End If

		GetDBTopLimit = sTopLimitText
	End Function

	Public Function GetDBDatePart(sDatePart As String, sDate As String, sFormat As String) As Object Implements IDatabase.GetDBDatePart
		'returns a DB-specific syntax used to return date parts of a DateTime value.  For example, SQL Server utilizes DATEPART('yyyy', dDate), whereas Oracle uses to_char(dDate, 'YYYY').
		'This function returns only the DatePart syntax for the supported DB
		Dim sDBDatePartList As String
		sDBDatePartList = String.Empty
		On Error GoTo LocalError

		GetDBDatePart = String.Empty

		If DatabaseKind = DBMSList.ngOracle Then
			' The uppercase copy is used only for the WEEKDAY test, and other parts keep their
			' original case. Example: ("yyyy", "dt") gives TO_CHAR(dt, 'yyyy') or
			' DATEPART(yyyy,dt).
			sDBDatePartList = UCase(sDatePart)
			If sDBDatePartList = "WEEKDAY" Then
				sDatePart = "D"
			End If
			sDatePart = "'" & sDatePart & "'"
			GetDBDatePart = "TO_CHAR(" & sDate & ", " & sDatePart & ")"
		Else
			GetDBDatePart = "DATEPART(" & sDatePart & "," & sDate & ")"
		End If
		Exit Function
LocalError: 
		mcMisc.MMErrorMsg((Err()), "ODBC:", "GetDBDatePart")
	End Function

	Public Function GetDBDateAdd(sDatePart As String, iNum As Short, sDate As String, Optional sFormat As String = "") As Object Implements IDatabase.GetDBDateAdd
		'Returns a DB-specific syntax used to return a DateTime value that has been changed by adding 'n' number of specified intervals. This function is necessary because the sytnax used will vary depending on the DB vendor being used (SQL Server, Oracle, etc.).
		On Error GoTo LocalError
		GetDBDateAdd = String.Empty
		If DatabaseKind = DBMSList.ngOracle Then
			' Oracle receives the interval as a quoted literal, and SQL Server receives it as a
			' bare keyword. Example: ("dd", 5, "x") gives dateadd('dd',5,x) or dateadd(dd,5,x).
			' The format is applied only on Oracle.
			sDatePart = "'" & sDatePart & "'"
			If sFormat = String.Empty Then
				GetDBDateAdd = "dateadd(" & sDatePart & "," & iNum & "," & sDate & ")"
			Else
				GetDBDateAdd = "dateadd(" & sDatePart & "," & iNum & ", to_date(" & sDate & ",'" & sFormat & "'))"
			End If
		Else
			GetDBDateAdd = "dateadd(" & sDatePart & "," & iNum & "," & sDate & ")"
		End If
		Exit Function
LocalError: 
		mcMisc.MMErrorMsg((Err()), TypeName(Me), "GetDBDateAdd")
	End Function

	Public Function GetDBDateAddCol(sDatePart As String, sColName As String, sDate As String, Optional sFormat As String = "") As Object Implements IDatabase.GetDBDateAddCol
		'gets the sql statement for adding a column value to a date.  Using this construct to generate sql
		'statements because the underlying date functions vary among dbs.
		'NOTE:  used column names in place of numbers
		On Error GoTo LocalError
		GetDBDateAddCol = String.Empty
		If DatabaseKind = DBMSList.ngOracle Then
			' The count comes from a column instead of a number, and otherwise the output matches
			' GetDBDateAdd.
			sDatePart = "'" & sDatePart & "'"
			If sFormat = String.Empty Then
				GetDBDateAddCol = "dateadd(" & sDatePart & "," & sColName & "," & sDate & ")"
			Else
				GetDBDateAddCol = "dateadd(" & sDatePart & "," & sColName & ", to_date(" & sDate & ",'" & sFormat & "'))"
			End If
		Else
			GetDBDateAddCol = "dateadd(" & sDatePart & "," & sColName & "," & sDate & ")"
		End If
		Exit Function
LocalError: 
		mcMisc.MMErrorMsg((Err()), TypeName(Me), "GetDBDateAddCol")
	End Function

	Public Function GetLoggedOnEPMUsersCount() As Integer Implements IDatabase.GetLoggedOnEPMUsersCount
		'This function returns the current number of connected users using the EPM application.  For Oracle, it returns the number of users using GalraNo software only.  In SQL Server you cannot do this and so a filtering on program_name is done to return any user registering themselves as 'GalraNo EPM %' in the conection string and then looking in master.dbo.sysprocesses to get the count, grouped on hostname.  This is a workaround for NT Authentication (and currently Named Pipes), but does leave out any legacy connections (Visual Basic - write to SQL), but ensures that those currently connected using an apploication connection string are only returned.
		Dim oTrans As MITAREXTransType
		Dim ayList(,) As String
		Dim iInc As Short
		Dim iCount As Integer
		Dim iCountUsers As Integer

		On Error GoTo LocalError

		oTrans = New MITAREXTransType
		ayList = Nothing
		iCountUsers = 0

			With oTrans
				.Init()
				.Trans = "select"

				If DatabaseKind = DBMSList.ngOracle Then
					' Oracle counts distinct OS user and machine pairs, and SQL Server counts
					' distinct host names.
					.Columns = "COUNT(DISTINCT OSUSER||MACHINE)"
					.Table = "v$session"
					.Where = "WHERE UPPER(schemaname) = UPPER('" & Replace(DBName, "'", "''") & "') "
					.Where = .Where & "AND type = 'USER' "
					.Where = .Where & "AND UPPER(program) = UPPER('GalraNoEPM.exe') "
				Else
					.Columns = "COUNT(DISTINCT(hostname))"
					.Table = "master.dbo.sysprocesses sp, master.dbo.sysdatabases sd"
					.Where = "WHERE sp.dbid = sd.dbid "
					.Where = .Where & "AND sd.name = '" & Replace(DBName, "'", "''") & "' "
					' These two conditions exclude the bare name 'GalraNo EPM' and keep only
					' names that carry a suffix after it.
					.Where = .Where & "AND program_name <> 'GalraNo EPM' "
					.Where = .Where & "AND program_name LIKE 'GalraNo EPM %' "
				End If
			End With

			Call DBLoadArray(oTrans, ayList, iInc, iCount, Nothing)

			' The count is read only when exactly one row comes back; otherwise, and on error, the
			' result is 0.
			If iCount = 1 Then
				iCountUsers = ayList(1, 1)
			End If

			GetLoggedOnEPMUsersCount = iCountUsers

LocalExit: 
			Erase ayList
			If Not oTrans Is Nothing Then
				oTrans = Nothing
			End If
			Exit Function
LocalError: 
		mcMisc.MMErrorMsg((Err()), TypeName(Me), "GetLoggedOnEpmUsersCount")
		GoTo LocalExit

	End Function

    Public Function GetDBIsBlankOrNull(sColumnName As String) As String Implements IDatabase.GetDBIsBlankOrNull
        'Returns a dbms-specific 'where' condition to return a set where a particular column is blank or null
        Dim sWhereCondition As String = String.Empty
        If DatabaseKind = DBMSList.ngOracle Then
            ' Oracle stores an empty string as NULL, so IS NULL covers both blank and null.
            sWhereCondition = " ( " & sColumnName & " IS NULL ) "
        Else
            sWhereCondition = " ( ISNULL(" & sColumnName & ", '') = '') "
        End If
        GetDBIsBlankOrNull = sWhereCondition
    End Function

    Public Function GetDBIsNotBlankOrNull(sColumnName As String) As String Implements IDatabase.GetDBIsNotBlankOrNull
        'Returns a dbms-specific 'where' condition to return a set where a particular column is NOT blank or null
        Dim sWhereCondition As String = String.Empty
        If DatabaseKind = DBMSList.ngOracle Then
            sWhereCondition = "( " & sColumnName & " IS NOT NULL ) "
        Else
            sWhereCondition = "( ISNULL(" & sColumnName & ", '') <> '') "
        End If
        GetDBIsNotBlankOrNull = sWhereCondition
    End Function

    Public Function GetSysInfoValue(sColumn As String) As String Implements IDatabase.GetSysInfoValue
        '
        'Returns value for requested column from sys_info table
        '
        On Error GoTo LocalError

        Dim oTrans As MITAREXTransType
        Dim ayList(,) As String
        Dim iInc As Integer
        Dim iCount As Long
        Dim sValue As String

        sValue = String.Empty
        ayList = Nothing
        oTrans = New MITAREXTransType

        With oTrans
            .Init()
            .Trans = "select"
            .Columns = sColumn
            .Table = "sys_info"
        End With

        Call DBLoadArray(oTrans, ayList, iInc, iCount, Nothing)

        ' Only the first row is read. An empty table or an error gives an empty string.
        If iCount > 0 Then
            sValue = ayList(1, 1)
        Else
            sValue = String.Empty
        End If

LocalExit:
        Erase ayList
        If Not oTrans Is Nothing Then
            oTrans = Nothing
        End If
        GetSysInfoValue = sValue
        Exit Function

LocalError:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "GetSysInfoValue")
        GoTo LocalExit
    End Function

	Private Function GetString(dr As Object, iCol As Integer, ByRef lOutLen As Integer) As String
		Dim sReturn As String = String.Empty
		Dim vTemp As Object

		' Callers pass a 1-based column number, and the reader takes a 0-based ordinal.
		iCol = iCol - 1
		lOutLen = 0
		If dr.IsDBNull(iCol) Then
			Return sReturn
		Else
			vTemp = dr.GetValue(iCol) 'This could be any type, not just string

			If TypeOf vTemp Is String Then
				sReturn = CType(vTemp, String)
			ElseIf TypeOf vTemp Is Array Then
				If vTemp.Length > 0 Then
					' Byte arrays become uppercase hex without dashes, so {&H0A, &HFF} gives
					' "0AFF".
					sReturn = System.BitConverter.ToString(vTemp)
					sReturn = sReturn.Replace("-", "")
				Else
					sReturn = String.Empty
				End If
			ElseIf TypeOf vTemp Is System.Guid Then
				' An empty GUID yields an empty string.
				If Not vTemp.Equals(System.Guid.Empty) Then
					sReturn = CType(vTemp, System.Guid).ToString.ToUpper
				End If
			ElseIf TypeOf vTemp Is DateTime Then
				If Not vTemp.Equals("0") Then
					sReturn = CType(vTemp, DateTime).ToString("yyyy/MM/dd HH:mm:ss.fff")
				End If
			Else
				sReturn = vTemp
			End If

			' The length is 0 for a database null.
			lOutLen = sReturn.Length
			Return sReturn
		End If
	End Function

	Public Function GetCacheKey(sImageTable As String, sKeyColName As String, sImageId As String) As String Implements IDatabase.GetCacheKey
		Dim sTimeStamp As String = String.Empty
		Dim sUpdateDate As String = String.Empty
		Dim sUpdateTime As String = String.Empty
		Dim sTemp As String = String.Empty

		On Error GoTo LocalError

		'mf_IMAGE,row_timestamp,poi_id,tiff,doc,esi

		sTemp = DBGetCodeFileDesc("mf_" & sImageTable & ",row_timestamp," & sKeyColName, sImageId, 0, vbTab)
		' When the lookup returns the id itself, no key is built.
		If sTemp = sImageId Then Return Nothing

		Select Case DatabaseKind
			Case DBMSList.ngOracle
				' On Oracle, spaces and colons in the timestamp text are changed before the first
				' tab field is taken.
				sTemp = Replace(sTemp, " ", "_")
				sTemp = Replace(sTemp, ":", ".")
				sTimeStamp = String_parse(sTemp, vbTab, 1, 1)
			Case Else
                sTimeStamp = String_parse(sTemp, vbTab, 1, 1)
        End Select

        ' The key is the image id followed by the row timestamp, so the key changes whenever the
        ' row timestamp changes. Errors are raised to the caller and are not shown.
        GetCacheKey = sImageId & sTimeStamp
        On Error GoTo 0

        Exit Function
LocalError:
        RaiseError(Err())
    End Function

	Public Function GetDBFieldIsStringOrNull(sField As String, sValue As String) As String Implements IDatabase.GetDBFieldIsStringOrNull
		'Returns a formatted string for Oracle and a non-formatted string for SQL Server to deal with Oracle's inabilty to properly query if a column is blank.
		If DatabaseKind = DBMSList.ngOracle Then
			' In Visual Basic an empty string equals Nothing, so both become IS NULL, which
			' matches how Oracle stores blanks. Example: ("name", "O'Neil") gives name =
			' 'O''Neil'.
			If sValue = Nothing Then
				GetDBFieldIsStringOrNull = sField & " IS NULL "
			Else
				GetDBFieldIsStringOrNull = sField & " = '" & Replace(sValue, "'", "''") & "' "
			End If
		Else
			GetDBFieldIsStringOrNull = "isnull(" & sField & ",'') = '" & Replace(sValue, "'", "''") & "' "
		End If
	End Function

    Public Function Attempt(iResultCode As Short, sError As String, iCritical As Short) As Short Implements IDatabase.Attempt
        ' Always returns 0, whatever the arguments.
        Return 0
    End Function

    Private Sub LogDBInfo(Optional sInfo As String = Nothing)
        Dim sSQL As String = String.Empty

        ' With no info given, the last saved SQL is written in native form, prefixed with version
        ' and build.
        If gbLogSQLtoFile Then
            If String.IsNullOrEmpty(sInfo) Then
                sSQL = DBGetNativeSQL(msSaveLastSQL)
                Call mcMisc.WriteToLogFile(GetSQLLogDirectory & "allsql.log", "Version " & mcMisc.Version & "; Build " & msAppBuild & "; " & sSQL)
            Else
                Call mcMisc.WriteToLogFile(GetSQLLogDirectory & "allsql.log", "Version " & mcMisc.Version & "; Build " & msAppBuild & "; " & sInfo)
            End If
        End If
    End Sub

    Private Sub LogDBError(ex As Exception, Optional sInfo As String = Nothing)

        Dim sSQL As String = String.Empty

        If String.IsNullOrEmpty(sInfo) Then
            sSQL = DBGetNativeSQL(msSaveLastSQL)
            ' The error is written before the disconnect check, because that check can end the
            ' process.
            Call OutputToFile(0, "", ex.Message & "; " & sSQL)
        Else
            Call OutputToFile(0, "", sInfo)
        End If

        DBCheckDatabaseDisconnect(ex)

    End Sub

    Private Sub GetCloseOnDisconnectValue()

        Dim oTrans As New MITAREXTransType
        Dim ayList(,) As String
        Dim iInc As Short
        Dim iCount As Integer

        With oTrans
            .Init()
            .Trans = "Select"
            .Table = "sys_info"
            .Columns = "enable_close_ind"
        End With
        Call DBLoadArray(oTrans, ayList, iInc, iCount, Nothing)

        ' Any case of "Y" enables closing. With no row, the previous value is kept.
        If iCount >= 1 Then
            If UCase(ayList(1, 1)) = "Y" Then
                CloseOnDisconnect = True
            Else
                CloseOnDisconnect = False
            End If
        End If
    End Sub

    Public Sub DBCheckDatabaseDisconnect(ex As System.Exception)
        If Not CloseOnDisconnect Then Exit Sub
        Const ERR_CONNCLOSED As Integer = -2146233079
        Dim p As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess
        ' Closing applies only to these three host processes.
        If Not (String.Compare(p.ProcessName, "GalraNoEPM", True) = 0 Or String.Compare(p.ProcessName, "NGFileMaint", True) = 0 Or String.Compare(p.ProcessName, "GalranoICS", True) = 0) Then Exit Sub

        ' Detection depends on the exact English wording of the provider messages.
        If ex.Message.Contains("A transport-level error has occurred") And (ex.Message.Contains("provider: TCP") Or ex.Message.Contains("provider: Shared Memory") Or ex.Message.Contains("provider: Named Pipes")) Then
            mcMisc.ShowMessageBox("Connection to the database has been lost." & vbCrLf & "The application will now close.", MsgBoxStyle.OkOnly, "")
            CloseConnection()
            Windows.Forms.Application.ExitThread()
            Windows.Forms.Application.Exit()
            ' Kill ends the process even if the Exit calls leave threads running.
            p.Kill()
        ElseIf ex.Message.Contains("The connection is closed.") Or (Runtime.InteropServices.Marshal.GetHRForException(ex) = ERR_CONNCLOSED And InStr(ex.Message, "connection", CompareMethod.Text) > 0 And InStr(ex.Message, "closed", CompareMethod.Text) > 0) Then
            mcMisc.ShowMessageBox("Connection to the database has been lost." & vbCrLf & "The application will now close.", MsgBoxStyle.OkOnly, "")
            CloseConnection()
            Windows.Forms.Application.ExitThread()
            Windows.Forms.Application.Exit()
            p.Kill()
        ElseIf ex.Message.Contains("A network-related or instance-specific error occurred") And ex.Message.Contains("provider: SQL Network Interfaces") Then
            mcMisc.ShowMessageBox("Connection to the database has been lost." & vbCrLf & "The application will now close.", MsgBoxStyle.OkOnly, "")
            CloseConnection()
            Windows.Forms.Application.ExitThread()
            Windows.Forms.Application.Exit()
            p.Kill()
        End If
    End Sub

End Class
