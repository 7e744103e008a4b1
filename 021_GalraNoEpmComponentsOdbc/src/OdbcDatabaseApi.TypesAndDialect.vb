' Builds SQL text fragments whose syntax differs between Oracle and the other supported DBMS, and
' runs two small lookups through DBLoadArray for this IDatabase implementation. Each fragment
' method tests _dbms or DatabaseType against DBMSList.ngOracle and joins its string arguments in
' verbatim, so callers must pass ready-made SQL expressions and do their own quoting. The lookup
' methods build a fresh MITAREXTransType and call Init before setting Trans, Columns, Table and
' Where. They then read cell (1, 1) of the returned array. Most methods trap errors with On Error
' GoTo ProcError and resume at ProcExit, returning whatever the result variable held at that
' point. GetCacheKey re-raises through RaiseError; the others call mcMisc.MMErrorMsg.
Imports System.Data
Imports System.Data.OleDb
Imports GalraNo.Epm.Components.Misc.MITAREXMisc
Imports GalraNo.Epm.Components.App.MITAREXApp
Imports GalraNo.Epm.Components.VB6.NGEPMCVB6
Imports GalraNo.Data.NGDBDataAccess

Partial Public Class OdbcDatabaseApi
	Implements IDatabase

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Enums (CLASS)
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Private Enum ConnectionType
		''' <summary>
		''' Members take the default numbering, so ngConnectionPrimary is 0 and ngConnectionImages
		''' is 1.
		''' </summary>
		ngConnectionPrimary
		ngConnectionImages
	End Enum

	Private Enum ImageStorageType
		''' <summary>
		''' Values run 0, 1 and 2 in declaration order.
		''' </summary>
		ngImageStorageSameDSN
		ngImageStorageAlternateDSN
		ngImageStorageUNC
	End Enum

	Private Structure BindParmType
		Dim ayParm() As Byte
	End Structure

	Private Structure TableMaxLengthsType
		Dim sName As String
		Dim bLoaded As Boolean
	End Structure

	Private Structure MasterIndexType
		Dim sName As String
		Dim iStart As Short
		Dim iEnd As Short
	End Structure

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' IDatabase.GetDBDateDiff
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Function GetDBDateDiff( _
		ByVal sDatePart As String, _
		ByVal sStartDate As String, _
		ByVal sEndDate As String, _
		Optional ByVal sFormat As String = "" _
		) As Object Implements IDatabase.GetDBDateDiff


		'''' Variable Declaration
		Dim sResult As Object = String.Empty

		' If a step fails, the handler reports the error and resumes at ProcExit, so the caller
		' receives the initial empty string.
		On Error GoTo ProcError

		'''' INITIALIZE.

		'''' PROCESS.
		' THIS IS ODBC VERSION.


		' SQLServer and Sybase allow single quotes around datapart name

		If _dbms = DBMSList.ngOracle Then
			' With "dd", Oracle gets datediff('dd',a,b) and the other DBMS get datediff(dd,a,b).
			' The dates are inserted as given, so they must already be SQL expressions.
			sDatePart = "'" & sDatePart & "'"
		End If

		sResult = "datediff(" & sDatePart & "," & sStartDate & "," & sEndDate & ")"


ProcExit:

		''''''''''''''''''''''''''''
		'''' Function return value
		''''''''''''''''''''''''''''
		Return (sResult)

ProcError:
		mcMisc.MMErrorMsg(Err, "ODBC:", "GetDBDateDiff")

		Resume ProcExit

	End Function

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' IDatabase.GetDBDateAdd
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Function GetDBDateAdd( _
		ByVal sDatePart As String, _
		ByVal iNum As Short, _
		ByVal sDate As String, _
		Optional ByVal sFormat As String = "" _
		) As Object Implements IDatabase.GetDBDateAdd


		'''' Variable Declaration
		Dim sResult As Object = String.Empty

		On Error GoTo ProcError

		'''' INITIALIZE.

		'''' PROCESS.
		''' NEW RULE:
		''' Oracle requires datepart string to be enclosed in single quotes
		''' SQL Server / Sybase do not uses single quotes (may or may not work),
		''' so we will not quote them to minimize risk.

		If _dbms = DBMSList.ngOracle Then
			' Only Oracle quotes the datepart, matching the rule above.
			sDatePart = "'" & sDatePart & "'"

			If sFormat = String.Empty Then

				sResult = "dateadd(" & sDatePart & "," & CStr(iNum) & "," & sDate & ")"

			Else

				' With "dd", 3, x and format f this yields dateadd('dd',3, to_date(x,'f')).
				' sFormat goes between quotes with no escaping, so it must not contain a single
				' quote.
				sResult = "dateadd(" & sDatePart & "," & CStr(iNum) & ", to_date(" & sDate & ",'" & sFormat & "'))"

			End If

		Else

			' sFormat is ignored for every DBMS other than Oracle.
			sResult = "dateadd(" & sDatePart & "," & CStr(iNum) & "," & sDate & ")"
		End If


ProcExit:

		''''''''''''''''''''''''''''
		'''' Function return value
		''''''''''''''''''''''''''''
		Return (sResult)

ProcError:
		mcMisc.MMErrorMsg(Err, Me.GetType().Name, "GetDBDateAdd")

		Resume ProcExit

	End Function

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' IDatabase.GetDBDateAddCol
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Function GetDBDateAddCol( _
		ByVal sDatePart As String, _
		ByVal sColName As String, _
		ByVal sDate As String, _
		Optional ByVal sFormat As String = "" _
		) As Object Implements IDatabase.GetDBDateAddCol

		'''' Variable Declaration
		Dim sResult As Object = String.Empty

		On Error GoTo ProcError

		'''' INITIALIZE.

		'''' PROCESS.
		''' NEW RULE:
		''' Oracle requires datepart string to be enclosed in single quotes
		''' SQL Server / Sybase do not uses single quotes (may or may not work),
		''' so we will not quote them to minimize risk.

		If _dbms = DBMSList.ngOracle Then
			' The result matches GetDBDateAdd, except that the amount comes from the column
			' sColName instead of a number.
			sDatePart = "'" & sDatePart & "'"

			If sFormat = String.Empty Then

				sResult = "dateadd(" & sDatePart & "," & sColName & "," & sDate & ")"

			Else

				' With "mm", col1, x and format f this yields dateadd('mm',col1, to_date(x,'f')).
				sResult = "dateadd(" & sDatePart & "," & sColName & ", to_date(" & sDate & ",'" & sFormat & "'))"

			End If

		Else

			sResult = "dateadd(" & sDatePart & "," & sColName & "," & sDate & ")"

		End If


ProcExit:

		''''''''''''''''''''''''''''
		'''' Function return value
		''''''''''''''''''''''''''''
		Return (sResult)

ProcError:
		mcMisc.MMErrorMsg(Err, Me.GetType().Name, "GetDBDateAddCol")

		Resume ProcExit

	End Function

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' IDatabase.GetLoggedOnEPMUsersCount
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Function GetLoggedOnEPMUsersCount() As Integer Implements IDatabase.GetLoggedOnEPMUsersCount


		'''' Variable Declaration
		Dim iStat As Short
		Dim lNumrecs As Integer
		Dim aySql(,) As String = Nothing
		Dim tTmpTransType As MITAREXTransType
		Dim iResult As Integer = 0

		On Error GoTo ProcError

		'''' INITIALIZE.
		Dim oNewTransType = New MITAREXTransType
		' A new object on each call keeps leftover column, table or where text from reaching this
		' query; Init runs before any field is set.
		tTmpTransType = oNewTransType

		'''' PROCESS.

		With tTmpTransType
			.Init()
			.Trans = "select"

			If DatabaseType = DBMSList.ngOracle Then
				' Oracle counts distinct OSUSER||MACHINE pairs in v$session whose schema matches
				' DBName regardless of case, whose type is USER and whose program matches the
				' named executable.
				.Columns = "COUNT(DISTINCT OSUSER||MACHINE)"
				.Table = "v$session"
				' Single quotes in DBName are doubled, so a name holding ' becomes '' and stays
				' inside the SQL literal.
				.Where = "WHERE UPPER(schemaname) = UPPER('" & Replace(DBName, "'", "''") & "') "
				.Where = .Where & "AND type = 'USER' "
				.Where = .Where & "AND UPPER(program) = UPPER('GalraNoEPM.exe') "
			Else
				' The other DBMS count distinct host names in sysprocesses, joined to sysdatabases
				' on dbid and restricted to the current database name.
				.Columns = "COUNT(DISTINCT(hostname))"
				.Table = "master.dbo.sysprocesses sp, master.dbo.sysdatabases sd"
				.Where = "WHERE sp.dbid = sd.dbid "
				.Where = .Where & "AND sd.name = '" & Replace(DBName, "'", "''") & "' "
				' The pair of conditions excludes the bare program name and keeps only names that
				' extend it with a space and some suffix.
				.Where = .Where & "AND program_name <> 'GalraNo EPM' "
				.Where = .Where & "AND program_name LIKE 'GalraNo EPM %' "
			End If
		End With


		' DBLoadArray fills aySql and sets lNumrecs; iStat is not checked afterwards.
		DBLoadArray(tTmpTransType, aySql, iStat, lNumrecs, Nothing)
		' Only exactly one returned row sets the count, read from the 1-based cell (1, 1) and
		' converted implicitly to Integer. Zero rows, several rows or an error leave 0.
		If lNumrecs = 1 Then iResult = aySql(1, 1)

		''''''''''''''''''''''''''''
		'''' Function return value
		''''''''''''''''''''''''''''
ProcExit:
		' Reached by fall-through and by Resume from ProcError, so the count is assigned on both
		' paths.
		GetLoggedOnEPMUsersCount = iResult
		'''' Variable Destruction
		aySql = Nothing
		tTmpTransType = Nothing

		Exit Function

ProcError:
		mcMisc.MMErrorMsg(Err, Me.GetType().Name, "GetLoggedOnEpmUsersCount")

		Resume ProcExit

	End Function

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' IDatabase.GetDBIsBlankOrNull
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Function GetDBIsBlankOrNull(ByVal sColumnName As String) As String Implements IDatabase.GetDBIsBlankOrNull


		'''' Variable Declaration
		Dim sResult As String

		'''' INITIALIZE.

		'''' PROCESS.

		If DatabaseType = DBMSList.ngOracle Then
			' Oracle stores an empty string as NULL, so IS NULL alone matches blank values there.
			sResult = " ( " & sColumnName & " IS NULL ) "
		Else
			' ISNULL(col, '') folds NULL into '', so a single comparison matches both NULL and
			' empty values. Neither branch has an error handler, and the column name is inserted
			' verbatim.
			sResult = " ( ISNULL(" & sColumnName & ", '') = '') "
		End If


ProcExit:

		''''''''''''''''''''''''''''
		'''' Function return value
		''''''''''''''''''''''''''''
		Return (sResult)

	End Function

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' IDatabase.GetDBIsNotBlankOrNull
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Function GetDBIsNotBlankOrNull(ByVal sColumnName As String) As String Implements IDatabase.GetDBIsNotBlankOrNull


		'''' Variable Declaration
		Dim sResult As String

		'''' INITIALIZE.

		'''' PROCESS.

		If DatabaseType = DBMSList.ngOracle Then
			sResult = "( " & sColumnName & " IS NOT NULL ) "
		Else
			' This is the negation of GetDBIsBlankOrNull: it matches only rows whose value is
			' neither NULL nor empty.
			sResult = "( ISNULL(" & sColumnName & ", '') <> '') "
		End If


ProcExit:

		''''''''''''''''''''''''''''
		'''' Function return value
		''''''''''''''''''''''''''''
		Return (sResult)

	End Function

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' IDatabase.GetDBFunctionCall
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Function GetDBFunctionCall(ByVal sFunctionName As String) As String Implements IDatabase.GetDBFunctionCall


		'''' Variable Declaration
		Dim sResult As String

		'''' INITIALIZE.

		'''' PROCESS.

		If DatabaseType = DBMSList.ngOracle Then
			' For the other DBMS the name gets the dbo schema prefix, so "fn" becomes "dbo.fn";
			' Oracle uses the bare name.
			sResult = sFunctionName
		Else
			sResult = "dbo." & sFunctionName
		End If


ProcExit:

		''''''''''''''''''''''''''''
		'''' Function return value
		''''''''''''''''''''''''''''
		Return (sResult)

	End Function

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' IDatabase.GetDBTopLimit
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Function GetDBTopLimit(ByVal ePref As PreferenceKeyID) As String Implements IDatabase.GetDBTopLimit


		'''' Variable Declaration
		Dim sResult As String
		Dim sDBPart As String = String.Empty
		Dim iReqLimit As Short
		sResult = String.Empty


		'''' PROCESS.
		iReqLimit = Val(GetUserPref(ePref, False)) + 1
		' A limit of 1 means the preference was zero or missing, so an empty string is returned
		' and no row limit is applied.
		If iReqLimit = 1 Then
			sDBPart = String.Empty

		Else

			If DatabaseType = DBMSList.ngOracle Then
				' Oracle gets a WHERE condition such as "ROWNUM <= 51 ", while the others get a
				' select-list prefix such as "TOP 51 ". Callers must place the text to suit each
				' DBMS.
				sDBPart = "ROWNUM <= " & CStr(iReqLimit) & " "
			Else
				sDBPart = "TOP " & CStr(iReqLimit) & " "
			End If
		End If
		sResult = sDBPart


		''''''''''''''''''''''''''''
		'''' Function return value
		''''''''''''''''''''''''''''
ProcExit:
		GetDBTopLimit = sResult


	End Function

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' IDatabase.GetDBDatePart
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Function GetDBDatePart( _
		ByVal sDatePart As String, _
		ByVal sDate As String, _
		ByVal sFormat As String _
		) As Object Implements IDatabase.GetDBDatePart


		'''' Variable Declaration
		Dim sResult As Object = String.Empty

		On Error GoTo ProcError

		'''' INITIALIZE.

		'''' PROCESS.
		' THIS IS ODBC VERSION.

		Dim sDateFunction As String

		If _dbms = DBMSList.ngOracle Then

			' Only the comparison uses the upper-cased copy, so any casing of "weekday" maps to
			' 'D'. Other parts pass through in their original case, for example "MM" becomes
			' TO_CHAR(x, 'MM').
			sDateFunction = UCase(sDatePart)

			If sDateFunction = "WEEKDAY" Then
				sDatePart = "D"
			End If

			sDatePart = "'" & sDatePart & "'"

			' TO_CHAR returns character text on Oracle, while DATEPART returns a number on the
			' others.
			sResult = "TO_CHAR(" & sDate & ", " & sDatePart & ")"

		Else

			sResult = "DATEPART(" & sDatePart & "," & sDate & ")"

		End If

ProcExit:

		''''''''''''''''''''''''''''
		'''' Function return value
		''''''''''''''''''''''''''''
		Return (sResult)

ProcError:
		mcMisc.MMErrorMsg(Err, "ODBC:", "GetDBDatePart")

		Resume ProcExit

	End Function

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' IDatabase.GetSysInfoValue
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Function GetSysInfoValue(ByVal sColumn As String) As String Implements IDatabase.GetSysInfoValue


		'''' Variable Declaration
		Dim iStat As Short
		Dim lNumrecs As Integer
		Dim sResult As String = String.Empty
		Dim aySql(,) As String = Nothing
		Dim tTmpTransType As MITAREXTransType

		On Error GoTo ProcError

		'''' INITIALIZE.
		Dim oNewTransType = New MITAREXTransType
		tTmpTransType = oNewTransType

		'''' PROCESS.
		With tTmpTransType
			.Init()
			.Trans = "select"
			' sColumn is used as the whole select list of sys_info, so it may be any expression
			' the DBMS accepts.
			.Columns = sColumn
			.Table = "sys_info"
		End With

		DBLoadArray(tTmpTransType, aySql, iStat, lNumrecs, Nothing)


		' When any row is returned, only the first column of the first row is used; no rows, or an
		' error, gives an empty string.
		If lNumrecs > 0 Then
			sResult = CStr(aySql(1, 1))
		Else
			sResult = String.Empty
		End If

ProcExit:
		aySql = Nothing
		tTmpTransType = Nothing

		''''''''''''''''''''''''''''
		'''' Function return value
		''''''''''''''''''''''''''''
		GetSysInfoValue = sResult

		Exit Function

ProcError:
		mcMisc.MMErrorMsg(Err, Me.GetType().Name, "GetSysInfoValue")

		Resume ProcExit
	End Function

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' IDatabase.GetDBLikeStmtUnderscoreEscapeChar
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Function GetDBLikeStmtUnderscoreEscapeChar( _
		ByVal sText As String _
		) As String Implements IDatabase.GetDBLikeStmtUnderscoreEscapeChar


		''' result takes care of textual '_' (horizontal bar)

		'''' Variable Declaration
		Dim sResult As String

		On Error GoTo ProcError

		'''' INITIALIZE.

		'''' PROCESS.

		If _dbms = DBMSList.ngOracle Then
			' Oracle turns "a_b" into "a!_b", which works only if the caller's LIKE adds ESCAPE
			' '!'. The other DBMS get "a[_]b", a one-character class that matches a literal
			' underscore. Other wildcards, such as %, are left unchanged.
			sResult = Replace(sText, "_", "!_")
		Else
			sResult = Replace(sText, "_", "[_]")
		End If


ProcExit:

		''''''''''''''''''''''''''''
		'''' Function return value
		''''''''''''''''''''''''''''
		Return (sResult)

ProcError:
		mcMisc.MMErrorMsg(Err, "ODBC:", "GetDBLikeStmtUnderscoreEscapeChar")

		Resume ProcExit

	End Function

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' IDatabase.GetCacheKey
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Function GetCacheKey(ByVal sImageTable As String, ByVal sKeyColName As String, ByVal sImageId As String) As String Implements IDatabase.GetCacheKey


		'''' Variable Declaration
		Dim sResult As String
		Dim sVal As String = String.Empty
		Dim sTemp As String = String.Empty
		Dim sWork As String = String.Empty
		Dim sRowTimestamp As String = String.Empty


		On Error GoTo ProcError

		'''' INITIALIZE.

		'''' PROCESS.


		sRowTimestamp = DBGetCodeFileDesc( _
			"mf_" & sImageTable & ",row_timestamp," & sKeyColName, _
			sImageId, 0, vbTab)

		' When the lookup yields the id itself, Nothing is returned so the caller has no key to
		' cache under.
		If sRowTimestamp = sImageId Then
			Return (Nothing) ' Do not cache this one...

		End If

		Select Case _dbms
			Case DBMSList.ngOracle

				' For Oracle, spaces become underscores and colons become dots before the text is
				' passed to String_parse.
				sRowTimestamp = Replace(sRowTimestamp, " ", "_")
				sRowTimestamp = Replace(sRowTimestamp, ":", ".")
				sVal = String_parse(sRowTimestamp, vbTab, 1, 1)

			Case Else
				sVal = String_parse(sRowTimestamp, vbTab, 1, 1)

		End Select

		' The key is the id followed by the parsed value, so id "42" and value "X" give "42X".
		sResult = sImageId & sVal
		On Error GoTo 0

ProcExit:

		''''''''''''''''''''''''''''
		'''' Function return value
		''''''''''''''''''''''''''''
		Return (sResult)

ProcError:
		' Unlike the other methods here, this handler calls RaiseError(Err) instead of showing a
		' message.
		RaiseError(Err)

		Resume ProcExit

	End Function

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' IDatabase.GetDBFieldIsStringOrNull
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Function GetDBFieldIsStringOrNull(ByVal sField As String, ByVal sValue As String) As String Implements IDatabase.GetDBFieldIsStringOrNull
		'''' Variable Declaration
		Dim sResult As String

		''''''''''''''''''''''''''''
		'''' Function processing
		''''''''''''''''''''''''''''
		If DatabaseType = DBMSList.ngOracle Then
			' In VB a string compared with Nothing is also equal when it is "", so both Nothing
			' and an empty value produce IS NULL on Oracle.
			If sValue = Nothing Then
				sResult = sField & " IS NULL "
			Else
				' Quotes are doubled, so field c and value a'b give c = 'a''b'.
				sResult = sField & " = '" & Replace(sValue, "'", "''") & "' "
			End If
		Else
			' isnull(field,'') makes NULL compare equal to an empty sValue, so one expression
			' covers both NULL and blank rows.
			sResult = "isnull(" & sField & ",'') = '" & Replace(sValue, "'", "''") & "' "
		End If

		''''''''''''''''''''''''''''
		'''' Function return value
		''''''''''''''''''''''''''''
		Return (sResult)
	End Function
End Class
