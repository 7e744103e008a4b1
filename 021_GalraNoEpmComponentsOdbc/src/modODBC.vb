Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.VB6
Imports System.Data.Odbc
Imports System.Globalization
Imports GalraNo.Data
Imports GalraNo.Core
''' <summary>
''' Bridges form controls, stored data and ODBC SQL text: it declares native ODBC and kernel32 entry
''' points with their constants, and supplies string helpers that turn control values into SQL
''' literals and stored values into display text. GetControlData reads a control's raw value by its
''' runtime type name, doubles apostrophes with CheckSingleQuotes, then hands the text to
''' FormatQuotesBase, which yields a quoted, bare numeric or NULL literal, for most formats after
''' FormatBase has converted it in its storage direction. FormatBase converts between stored and
''' display forms per TransTypeFormat, with bSwitch choosing the direction. It reads the
''' module-level gsCurrentDate, gsPracticeID and gsCountryKey, so these must be set before the
''' formats that use them run.
''' </summary>
Friend Module modODBC

    ''' <summary>
    ''' Message display flags held in separate bits, so they can be combined with Or and tested with
    ''' And.
    ''' </summary>
    Public Const SHOW_NONE As Short = &H0
    Public Const SHOW_WARNINGS As Short = &H1
    Public Const SHOW_SQL As Short = &H4
    Public Const SHOW_SQL_ERRORS As Short = &H8
    ''' <summary>
    ''' Shared module state, readable and writable from anywhere in the assembly since the module is
    ''' Friend.
    ''' </summary>
    Public gbSuppressMessageBox As Boolean
    Public geSourceApp As SourceApplication
    Public DbmsList As DBMSList
    Public Const DBMAXCONTROLS As Short = 450
    ''' <summary>
    ''' Global memory functions take and return handles as 32-bit Integer values, which match the
    ''' native pointer size only in a 32-bit process.
    ''' </summary>
    Public Declare Function GlobalAlloc Lib "kernel32" (ByVal wFlags As Integer, ByVal dwBytes As Integer) As Integer
    Public Declare Function GlobalFree Lib "kernel32" (ByVal hMem As Integer) As Integer
    Public Declare Function GlobalLock Lib "kernel32" (ByVal hMem As Integer) As Integer
    Public Declare Function GlobalSize Lib "kernel32" (ByVal hMem As Integer) As Integer
    Public Declare Function GlobalUnlock Lib "kernel32" (ByVal hMem As Integer) As Integer

    '=============================================================================
    ' ***  declarations for SQL
    '=============================================================================
    Public Declare Function SQLAllocConnect Lib "odbc32.dll" Alias "SQLAllocConnect" (ByVal env As Integer, ByRef Hdbc As Integer) As Short
    ''' <summary>
    ''' The ODBC declarations pass handles as 32-bit Integer and strings ByVal As String; a Declare
    ''' without a charset modifier marshals strings as ANSI, so buffer lengths count single-byte
    ''' characters. Output String buffers must be pre-sized by the caller before the call, because
    ''' the driver writes into the marshaled buffer.
    ''' </summary>
    Public Declare Function SQLAllocEnv Lib "odbc32.dll" Alias "SQLAllocEnv" (ByRef env As Integer) As Short
    Public Declare Function SQLAllocStmt Lib "odbc32.dll" Alias "SQLAllocStmt" (ByVal Hdbc As Integer, ByRef Hstmt As Integer) As Short
    ''' <summary>
    ''' Two overloads of SQLBindParameter: the Byte form binds the first byte of a caller buffer by
    ''' reference, and the Integer form passes an Integer by reference, such as a token value.
    ''' </summary>
    Public Declare Function SQLBindParameter Lib "odbc32.dll" Alias "SQLBindParameter" (ByVal Hstmt As Integer, ByVal ipar As Short, ByVal fParamType As Short, ByVal fCType As Short, ByVal fSqlType As Short, ByVal cbColDef As Integer, ByVal ibScale As Short, ByRef rgbValue As Byte, ByVal cbValueMax As Integer, ByRef pcbValue As Integer) As Short
    Public Declare Function SQLBindParameter Lib "odbc32.dll" Alias "SQLBindParameter" (ByVal Hstmt As Integer, ByVal ipar As Short, ByVal fParamType As Short, ByVal fCType As Short, ByVal fSqlType As Short, ByVal cbColDef As Integer, ByVal ibScale As Short, ByRef rgbValue As Integer, ByVal cbValueMax As Integer, ByRef pcbValue As Integer) As Short
    ''' <summary>
    ''' Each string goes with its own length argument; SQL_NTS can be passed instead of a count for
    ''' a null-terminated string.
    ''' </summary>
    Public Declare Function SQLConnect Lib "odbc32.dll" Alias "SQLConnect" (ByVal Hdbc As Integer, ByVal Server As String, ByVal serverlen As Short, ByVal uid As String, ByVal uidlen As Short, ByVal pwd As String, ByVal pwdlen As Short) As Short
    ''' <summary>
    ''' The column name comes back in the pre-sized colname buffer, with the real length in
    ''' colnamelen; the type, size, scale and nullability arrive through the ByRef arguments.
    ''' </summary>
    Public Declare Function SQLDescribeCol Lib "odbc32.dll" Alias "SQLDescribeCol" (ByVal Hstmt As Integer, ByVal ColNum As Short, ByVal colname As String, ByVal BufLen As Short, ByRef colnamelen As Short, ByRef dtype As Short, ByRef dl As Integer, ByRef ds As Short, ByRef n As Short) As Short
    Public Declare Function SQLDisconnect Lib "odbc32.dll" Alias "SQLDisconnect" (ByVal Hdbc As Integer) As Short
    ''' <summary>
    ''' SQLState and Buffer are output buffers that the caller must allocate with enough characters
    ''' beforehand; Outlen reports the message length actually written.
    ''' </summary>
    Public Declare Function SQLError Lib "odbc32.dll" Alias "SQLError" (ByVal env As Integer, ByVal Hdbc As Integer, ByVal Hstmt As Integer, ByVal SQLState As String, ByRef NativeError As Integer, ByVal Buffer As String, ByVal BufLen As Short, ByRef Outlen As Short) As Short
    Public Declare Function SQLExecDirect Lib "odbc32.dll" Alias "SQLExecDirect" (ByVal Hstmt As Integer, ByVal sqlString As String, ByVal sqlstrlen As Integer) As Short
    Public Declare Function SQLFetch Lib "odbc32.dll" Alias "SQLFetch" (ByVal Hstmt As Integer) As Short
    Public Declare Function SQLFreeConnect Lib "odbc32.dll" Alias "SQLFreeConnect" (ByVal Hdbc As Integer) As Short
    Public Declare Function SQLFreeEnv Lib "odbc32.dll" Alias "SQLFreeEnv" (ByVal env As Integer) As Short
    Public Declare Function SQLFreeStmt Lib "odbc32.dll" Alias "SQLFreeStmt" (ByVal Hstmt As Integer, ByVal EndOption As Short) As Short
    Public Declare Function SQLNumResultCols Lib "odbc32.dll" Alias "SQLNumResultCols" (ByVal Hstmt As Integer, ByRef NumCols As Short) As Short
    Public Declare Function SQLRowCount Lib "odbc32.dll" Alias "SQLRowCount" (ByVal Hstmt As Integer, ByRef pcrow As Integer) As Short
    Public Declare Function SQLTransact Lib "odbc32.dll" Alias "SQLTransact" (ByVal Henv As Integer, ByVal Hdbc As Integer, ByVal fType As Short) As Short
    Public Declare Function SQLColumns Lib "odbc32.dll" Alias "SQLColumns" (ByVal lHstmt As Integer, ByVal sTableQualifier As String, ByVal iTableQualifier As Short, ByVal sTableOwner As String, ByVal iTableOwner As Short, ByVal sTableName As String, ByVal iTableName As Short, ByVal lColumnName As String, ByVal iColumnName As Short) As Short
    ''' <summary>
    ''' The hWnd and F (completion mode, such as SQL_DRIVER_NOPROMPT or SQL_DRIVER_COMPLETE)
    ''' arguments control whether the driver may show a dialog; the completed connection string
    ''' returns in szCSOut, up to cbCSMax characters.
    ''' </summary>
    Public Declare Function SQLDriverConnect Lib "odbc32.dll" Alias "SQLDriverConnect" (ByVal Hdbc As Integer, ByVal hWnd As Integer, ByVal szCSIn As String, ByVal cbCSIn As Short, ByVal szCSOut As String, ByVal cbCSMax As Short, ByRef cbCSOut As Short, ByVal F As Short) As Short
    ''' <summary>
    ''' Reads a column into a String buffer the caller sizes beforehand; lpcbout returns the byte
    ''' count or an indicator such as SQL_NO_TOTAL when the total length is unknown.
    ''' </summary>
    Public Declare Function SQLGetData Lib "odbc32.dll" Alias "SQLGetData" (ByVal Hstmt As Integer, ByVal Col As Short, ByVal wConvType As Short, ByVal lpbBuf As String, ByVal dwbuflen As Integer, ByRef lpcbout As Integer) As Short
    Public Declare Function SQLGetInfo Lib "odbc32.dll" Alias "SQLGetInfo" (ByVal Hdbc As Integer, ByVal fInfoType As Short, ByVal szInfo As String, ByVal cbInfoMax As Short, ByRef cbInfoOut As Short) As Short
    Public Declare Function SQLParamData Lib "odbc32.dll" Alias "SQLParamData" (ByVal Hstmt As Integer, ByRef prgbValue As Integer) As Short
    Public Declare Function SQLPutData Lib "odbc32.dll" Alias "SQLPutData" (ByVal Hstmt As Integer, ByRef rgbValue As Byte, ByVal cbValue As Integer) As Short

    Public Declare Function SQLSetConnectOption Lib "odbc32.dll" Alias "SQLSetConnectOption" (ByVal Hdbc As Integer, ByVal fOption As Short, ByVal vParam As Integer) As Short
    Public Declare Function SQLSetStmtAttr Lib "odbc32.dll" Alias "SQLSetStmtAttr" (ByVal Hstmt As Integer, ByVal Attr As Short, ByVal Value As Integer, ByVal ValueLen As Short) As Short

    Public Declare Function SQLGetDiagRec Lib "odbc32.dll" Alias "SQLGetDiagRec" _
       (ByVal hType As Short, ByVal Hstmt As Integer, ByVal RecNum As Short, _
        ByVal SQLState As String, ByVal NativeErr As String, ByVal MsgTxt As String, _
        ByVal BufLen As Short, ByVal pTxt As Integer) As Short

    Public Declare Function SQLNativeSql Lib "odbc32.dll" Alias "SQLNativeSql" _
        (ByVal Hdbc As Integer, ByVal szSqlStrIn As String, ByVal cbSqlStrIn As Integer, _
         ByVal szSqlStr As String, ByVal cbSqlStrMax As Integer, ByRef pcbSqlStr As Integer) As Short

    ''' <summary>
    ''' Two overloads of SQLProcedureColumns: this one takes the owner as an Integer, so a zero can
    ''' be passed for it, while the next takes the owner as text.
    ''' </summary>
    Public Declare Function SQLProcedureColumns Lib "odbc32.dll" Alias "SQLProcedureColumns" _
        (ByVal Hstmt As Integer, ByVal szProcQualifier As Integer, ByVal cbProcQualifier As Integer, ByVal szProcOwner As Integer, ByVal cbProcOwner As Integer, ByVal szProcName As String, ByVal cbProcName As Integer, ByVal szColumnName As Integer, ByVal cbColumnName As Integer) As Short

    Public Declare Function SQLProcedureColumns Lib "odbc32.dll" Alias "SQLProcedureColumns" _
        (ByVal Hstmt As Integer, ByVal szProcQualifier As Integer, ByVal cbProcQualifier As Integer, ByVal szProcOwner As String, ByVal cbProcOwner As Integer, ByVal szProcName As String, ByVal cbProcName As Integer, ByVal szColumnName As Integer, ByVal cbColumnName As Integer) As Short

    Public Declare Function SQLSetPos Lib "odbc32.dll" Alias "SQLSetPos" _
         (ByVal Hstmt As Integer, ByVal iRow As Short, ByVal fRefresh As Short, ByVal fLock As Short) As Short

    '=======================================================================
    'ODBC constant definitions.
    '=======================================================================
    'close option
    Public Const NULL_POINTER As Short = &H0S 'used in SQLDriverConnect
    ''' <summary>
    ''' Completion modes for SQLDriverConnect's last argument.
    ''' </summary>
    Public Const SQL_DRIVER_NOPROMPT As Short = &H0S
    Public Const SQL_DRIVER_COMPLETE As Short = &H1S
    ''' <summary>
    ''' Options for SQLFreeStmt: SQL_CLOSE closes the open cursor and keeps the statement handle,
    ''' SQL_DROP frees the handle.
    ''' </summary>
    Public Const SQL_CLOSE As Short = &H0S
    Public Const SQL_DROP As Short = &H1S
    'Transcaction Types
    Public Const SQL_COMMIT As Short = &H0S
    ''' <summary>
    ''' Passed as fType to SQLTransact to end the current transaction on the connection.
    ''' </summary>
    Public Const SQL_ROLLBACK As Short = &H1S
    'Return codes
    Public Const SQL_Error As Short = -1S
    ''' <summary>
    ''' Native return codes; SQL_SUCCESS and SQL_SUCCESS_WITH_INFO both mean the call succeeded, and
    ''' SQL_NO_DATA is what SQLFetch returns after the last row.
    ''' </summary>
    Public Const SQL_INVALID_HANDLE As Short = -2S
    Public Const SQL_NEED_DATA As Short = 99S
    Public Const SQL_NO_DATA As Short = 100S
    Public Const SQL_SUCCESS As Short = &H0S
    Public Const SQL_SUCCESS_WITH_INFO As Short = &H1S
    Public Const SQL_STILL_EXECUTING As Short = &H2S
    'Internal canonical values for SQL data types that map to the SQL_C_DEFAULT data type
    Public Const SQL_CHAR As Short = &H1S
    Public Const SQL_BINARY As Short = -2S
    'Used with SQLError
    Public Const SQL_HANDLE_STMT As Short = &H3S
    'Ado Driver Constants
    Public Const SQL_NO_TOTAL As Short = -4S
    Public Const SQL_FN_NOW As String = "getdate()" 'server function used to retrive server date time 

    'Used with statement attributes.
    Public Const SQL_AUTOCOMMIT As Short = 102
    Public Const SQL_ODBC_CURSORS As Short = 110
    Public Const SQL_CUR_USE_IF_NEEDED As Short = &H0S
    Public Const SQL_CUR_USE_ODBC As Short = &H1S
    Public Const SQL_CUR_USE_DRIVER As Short = &H2S
    'Values Returned by the SERVER for Row status
    Public Const SQL_ROW_SUCCESS As Short = &H0S
    Public Const SQL_ROW_DELETED As Short = &H1S
    Public Const SQL_ROW_UPDATED As Short = &H2S
    Public Const SQL_ROW_NOROW As Short = &H3S
    Public Const SQL_ROW_ADDED As Short = &H4S
    Public Const SQL_ROW_ERROR As Short = &H5S
    'Statement attribute
    Public Const SQL_ATTR_ROW_ARRAY_SIZE As Short = 27 ' (ODBC 3.0)
    Public Const SQL_ATTR_ASYNC_ENABLE As Short = 4
    'SQLGetInfo
    Public Const SQL_GETDATA_EXTENSIONS As Short = 81
    Public Const SQL_GD_BLOCK As Short = &H4S
    '
    Public Const SQL_LOCK_NO_CHANGE As Short = 0    ' SQLSetPos
    Public Const SQL_LOCK_EXCLUSIVE As Short = 1
    Public Const SQL_LOCK_UNLOCK As Short = 2
    Public Const SQL_POSITION As Short = 0    '
    Public Const SQL_REFRESH As Short = 1
    Public Const SQL_UPDATE As Short = 2
    Public Const SQL_DELETE As Short = 3
    '
    Public Const SQL_AUTOCOMMIT_OFF As Short = 0
    Public Const SQL_AUTOCOMMIT_ON As Short = 1

    Public Const SQL_SERVER_NAME As Short = 13
    Public Const SQL_DATABASE_NAME As Short = 16
    Public Const SQL_DBMS_NAME As Short = 17
    Public Const SQL_DBMS_VER As Short = 18

    'ODBC C TYPES DEFINES
    Public Const SQL_C_CHAR As Short = 1
    Public Const SQL_VARCHAR As Short = 12
    Public Const SQL_LONGVARCHAR As Short = -1

    Public Const SQL_C_BINARY As Short = -2
    Public Const SQL_LONGVARBINARY As Short = -4

    ''' <summary>
    ''' Length value meaning "the string is null-terminated", usable wherever a string length
    ''' argument is asked for.
    ''' </summary>
    Public Const SQL_NTS As Short = -3

    Public Const SQL_DATA_AT_EXEC As Short = -2    ' As Short = The value returned when a column or parameter that uses DATA_AT_EXEC is bound to a buffer.
    Public Const SQL_DEFAULT_PARAM As Short = -5    ' As Short = used with SQLProcedureColumns for return code

    'SQL TYPE DEFINES
    'Special Defines : And SQL_LEN_DATA_AT_EXEC_OFFSET.
    'If StrLen_or_Ind is less than or equal to SQL_LEN_DATA_AT_EXEC_OFFSET, then StrLen_or_Ind contains the the negative of 
    'the number of bytes to be sent in the buffer referenced by TargetValuePtr. The length is encoded as follows:
    'StrLen_or_Ind = SQL_LEN_DATA_AT_EXEC(length of data) Or SQL_LEN_DATA_AT_EXEC is the macro

    'Used with SQLSETConnectOPTION
    Public Const SQL_ASYNC_ENABLE As Short = 4
    Public Const SQL_ASYNC_ENABLE_OFF As Short = 0
    Public Const SQL_ASYNC_ENABLE_ON As Short = 1


    '-------------------------------------------------------------------------------
    ' used with SQLProcedureColumns and SQLProcedures and SQLExecDirect (extension)
    '-------------------------------------------------------------------------------

    Public Const SQL_PARAM_TYPE_UNKNOWN As Short = 0
    Public Const SQL_PARAM_INPUT As Short = 1
    Public Const SQL_PARAM_INPUT_OUTPUT As Short = 2
    Public Const SQL_RESULT_COL As Short = 3
    Public Const SQL_PARAM_OUTPUT As Short = 4


    ''' <summary>
    ''' Shared values that callers set before formatting; FormatBase reads gsCurrentDate for the
    ''' year-difference formats, gsPracticeID for the TaxIDChar9 storage form and gsCountryKey for
    ''' the AlphaNumChar15 display form.
    ''' </summary>
    Public gsWindowsDirectory As String = String.Empty
    Public gsCurrentDate As String = String.Empty
    Public gsPracticeID As String = String.Empty
    Public gsCountryKey As String = String.Empty

    ''' <summary>
    ''' Keeps only the last iLength characters of sInput, or seven fewer when bIncludePrefix is set,
    ''' adds iIterations to them as an integer and puts sPrefix in front when asked. Example:
    ''' "000123" with iLength 6, no prefix and one iteration gives "124", since CStr of the integer
    ''' drops the leading zeros.
    ''' </summary>
    Public Function CounterSequence(ByVal sInput As String, ByVal iLength As Short, ByVal bIncludePrefix As Boolean, ByVal iIterations As Short, ByVal sPrefix As String) As String
        'returns a value that's 1 higher than sInput
        'sPrefix only used when bIncludePrefix is true
        Dim i As Short
        Dim sTempString As String

        sTempString = String.Empty

        If bIncludePrefix Then
            ' The seven removed characters are not copied into the result; only sPrefix is
            ' prepended in the prefixed case.
            iLength = iLength - 7
        End If
        ' A negative length after the prefix reduction makes Right throw, so iLength must be at
        ' least 7 when bIncludePrefix is True.
        sTempString = Microsoft.VisualBasic.Right(sInput, iLength)
        ' Any non-numeric tail, including an empty one, sends the function to the vbNullString
        ' branch instead of counting.
        If IsNumeric(sTempString) Then
            For i = 1 To iIterations
                ' Each pass adds one through CInt, so the tail must fit in a 32-bit Integer; zero
                ' iterations returns the tail unchanged, leading zeros included.
                sTempString = CStr(CInt(sTempString) + 1)
            Next i
            If bIncludePrefix Then
                CounterSequence = sPrefix & sTempString
            Else
                CounterSequence = sTempString
            End If
        Else
            CounterSequence = vbNullString
        End If

    End Function

    ''' <summary>
    ''' Returns sInput from its first non-"0" character onward. Example: "00120" gives "120"; "0000"
    ''' or an empty string gives vbNullString.
    ''' </summary>
    Public Function StripLeadingZeros(ByVal sInput As String) As String

        Dim iLen As Short
        Dim i As Short
        iLen = Len(sInput)
        ' When no non-zero character is found the loop finishes with i one past iLen, which is how
        ' the all-zero case is told apart below.
        For i = 1 To iLen
            If Not Mid(sInput, i, 1) = "0" Then Exit For
        Next
        If i <= iLen Then
            ' Right with iLen - i + 1 keeps the characters from position i to the end.
            StripLeadingZeros = Right(sInput, iLen - i + 1)
        Else
            StripLeadingZeros = vbNullString
        End If

    End Function

    '----------------------------------------------------------------------------------------------------------------
    ' String_Parse
    ' Function	 : parses a string into sub units given a defined separator string
    ' Parameters : Text (String)	= string to be parsed
    '		       seperator (string) = substring denoting end of a parsed unit
    '		       From (short)	= start unit
    '		       Thru (short)	= end unit
    ' Returns	 : parsed substring
    ' Notes		 : String_Parse("David, Little, Jaguar",",",2,2)="Little"
    '                     String_Parse("David, Little, Jaguar",",",2,3)="Little, Jaguar"                      
    '-----------------------------------------------------------------------------------------------------------------

    Public Function String_parse(ByVal Text As String, ByVal separator As String, ByVal From As Short, ByVal thru As Short) As String

        Dim iCounter As Short, jCount As Short, index_char As Short
        Dim index_temp As Short
        Dim ipw_begpos As Short, ipw_endpos As Short, Parse_Start_Pos As Short
        Dim temp_Instr As String
        Dim ipw_begtok As Short, i As Short, from_str As Short
        Dim thru_str As Short

        temp_Instr = String.Empty

        ' Returns the separator-delimited fields From through thru (1-based) of Text, separators
        ' between them included; the start of each field is found by walking separators with
        ' InStr. Example: "A,B,C,D" with "," and 2 and 3 gives "B,C"; with 2 and 2 it gives "B".
        String_parse = vbNullString

        ' An empty Text or separator returns vbNullString straight away, so the InStr loops below
        ' always have both strings to work with.
        If CBool(Text = vbNullString Or separator = vbNullString) Then
            Exit Function
        End If

        'fix start position
        If From <= 0 Then
            ' A From of zero or below is treated as the first field.
            From = 1
        End If

        'fix end position
        If thru < From Then
            ' A thru before From is raised to From, so the call returns a single field.
            thru = From
        End If

        ' First pass only checks that at least From - 1 separators exist; if not, the requested
        ' field does not exist and vbNullString is returned.
        If From >= 2 Then 'move to start
            'gets index_char to the start right after that separator
            index_temp = 1
            For iCounter = 1 To From - 1
                index_char = InStr(index_temp, Text, separator)
                If index_char = 0 Then  'null left element
                    String_parse = vbNullString
                    Exit Function
                Else
                    ' The next search starts one character after the match, so each separator
                    ' found is past the one before.
                    index_temp = index_char + 1
                End If
            Next iCounter
        End If

        'move to end
        index_char = InStr(1, Text, separator)

        ' Reached with no separator at all only when From is 1, since larger From values have
        ' already returned; the whole Text is then the single field.
        If index_char = 0 Then
            String_parse = Text
        ElseIf From = 1 And From = thru Then
            If index_char = 1 Then
                String_parse = vbNullString
            Else
                String_parse = Microsoft.VisualBasic.Left(Text, index_char - 1)
            End If
        Else
            ' Second walk leaves index_temp at the first character of field From and index_char at
            ' the separator just before it; for From = 1 the loop runs zero times, so index_temp
            ' stays 1 and index_char keeps the first separator position.
            index_temp = 1
            For iCounter = 1 To From - 1
                index_char = InStr(index_temp, Text, separator)
                If index_char = 0 Then
                    Exit For
                Else
                    index_temp = index_char + 1
                End If
            Next iCounter
            If index_char Then
                ' Single field in the middle: the next separator after index_temp ends it, or the
                ' text end when none follows. Trace "A,B,C" with 2 and 2: index_temp is 3, the
                ' next comma is at 4, Left gives "A,B" and Right with length 1 gives "B".
                If From = thru Then
                    index_char = InStr(index_temp, Text, separator)
                    If index_char = 0 Then
                        index_char = Len(Text) + 1
                    End If
                    'Get the string value at this position

                    String_parse = Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(Text, index_char - 1), CShort(index_char - index_temp))
                Else
                    ' Searching resumes after the separator that precedes field From; From 1 is
                    ' moved to 2 because the first separator, which ends field 1, is already
                    ' behind jCount.
                    jCount = index_char + 1
                    If From = 1 Then
                        From = 2
                    End If
                    ' Each pass finds the separator that ends one more field, so after the loop
                    ' index_char marks the end of field thru, or the text end when fewer fields
                    ' exist.
                    For iCounter = From To thru
                        index_char = InStr(jCount, Text, separator)
                        If index_char = 0 Then
                            index_char = Len(Text) + 1
                            Exit For
                        Else
                            jCount = index_char + 1
                        End If
                    Next iCounter
                    If index_char = 0 Then
                        index_char = Len(Text) + 1
                    End If

                    ' Cuts from index_temp up to the character before index_char: Left drops
                    ' everything after the range, Right drops everything before it.
                    String_parse = Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(Text, index_char - 1), CShort(index_char - index_temp))
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Cuts the text at its first null character and trims spaces, which handles fixed-size buffers
    ''' filled by native calls. Example: "AB \0xyz" gives "AB"; Nothing, an empty string or a string
    ''' starting with a null gives String.Empty.
    ''' </summary>
    Public Function QPTrim(ByVal sInput As String) As String

        If Not String.IsNullOrEmpty(sInput) AndAlso sInput.Length > 0 Then
            Dim idx As Integer = sInput.IndexOf(ControlChars.NullChar)

            If idx > -1 Then
                If idx = 0 Then
                    Return String.Empty
                Else
                    Return sInput.Substring(0, idx).Trim
                End If
            Else
                Return sInput.Trim
            End If
        Else
            Return String.Empty
        End If

    End Function

    ''' <summary>
    ''' Raises a new error using the number and description of the current global Err object, with
    ''' the source, help file and help context taken from oError.
    ''' </summary>
    Public Sub RaiseError(ByVal oError As ErrObject)
        With oError
            .Raise(Err.Number, .Source, Err.Description, .HelpFile, .HelpContext)
        End With
    End Sub

    ''' <summary>
    ''' Reads the raw value of a control chosen by its runtime type name, using late-bound member
    ''' access, and returns it as a SQL literal built for iFormat. Types not listed give an empty
    ''' value, which FormatQuotesBase then turns into a literal.
    ''' </summary>
    Public Function GetControlData(ByVal oTrans As Object, ByVal iFormat As TransTypeFormat) As String
        Dim lValue As Integer 'used to store hour format value so as to formatting of hour is allways in decimal
        Dim sControl As String = String.Empty
        Dim sValue As String = String.Empty

        ' TypeName gives the class name without namespace; it is upper-cased so the Case labels
        ' match regardless of spelling.
        sControl = TypeName(oTrans).Trim.ToUpper

        Select Case sControl

            Case "LABEL", "NGEPMCLABEL" 'get the caption string /
                sValue = oTrans.Text 'In C/S "Text" property will also contains the raw data.

            Case "SIDTEDIT", "MMDATECOMBO", "NGEPMCDATECOMBO" 'get the First Date 
                ' An underscore means the date mask still holds unfilled placeholder characters,
                ' so a partial date is treated as empty.
                If InStr(1, oTrans.Text, "_") > 0 Then
                    sValue = String.Empty
                Else
                    sValue = oTrans.Text
                End If

            Case "SILGEDIT", "SIDBEDIT", "NGEPMCMASKEDTEXTBOXEX", "NGEPMCMASKEDLONGBOXEX", "NGEPMCMASKEDDOUBLEBOXEX", "NGEPMCMASKEDNUMERICBOXEX" 'get raw data from mmFormatNumericChar9, mmFormatAlphaNumChar12, mmFormatAlphaNumChar30, mmFormatAlphaNumChar16, mmFormatAlphaNumChar18, mmFormatAlphaNumChar35, mmFormatAlphaNumChar35Mix
                ' RawData is read instead of Text so the mask's display characters do not reach
                ' the SQL text.
                sValue = oTrans.RawData

            Case "SICREDIT", "NGEPMCMASKEDCURRENCYBOXEX" 'Get the raw data from mmFormatNumericChar10, mmFormatNumericChar11, mmFormatNumericChar15

                ' Blank currency gives an empty value, and an amount that formats as "0.00" after
                ' removing "$" is sent as "0" instead of the control's raw data; CDbl throws for
                ' text that is not a number.
                If oTrans.Text.Trim.Length = 0 Then
                    sValue = String.Empty
                ElseIf VB6Helper.Format(CDbl(oTrans.Text.trim.ToString.Replace("$", "")), "########0.00") = "0.00" Then
                    sValue = "0"
                Else
                    sValue = oTrans.RawData
                End If

            ' These controls hold their value directly in Text.
            Case "TEXTBOX", "SSSPIN", "NUMERICUPDOWN", "SSDROPDOWNEDIT", "NGEPMCSPINNER", "NGEPMCDROPDOWNEDIT", "MASKEDTEXTBOX", "NGEPMREADONLYNOFOCUSTEXTBOX" 'get the raw data 
                sValue = oTrans.Text

            ' ClipText is the masked box text without its literal mask characters.
            Case "MASKEDBOX"
                sValue = oTrans.ClipText

            Case "SSCOMBOBOXEX", "AXSSCOMBOBOXEX", "NGEPMCCOMBOEX"
                'get the Code selected from the list
                If oTrans.ListIndex = -1 Then
                    ' No selection gives an empty value; Exit Select skips to the quoting steps at
                    ' the end.
                    sValue = String.Empty
                    Exit Select
                End If
                Dim oItem As Object = Nothing
                ' When the selected index yields no item, sValue stays empty and the rest of this
                ' case is skipped.
                oItem = oTrans.ListItems.Item(oTrans.ListIndex)
                If oItem Is Nothing Then
                    Exit Select
                End If

                ' In check-list mode every checked item counts, not only the selected index; each
                ' code is the first tab-separated field of the item's TagVariant, joined with ";".
                ' Example: checked items tagged "A\tx" and "B\ty" give "A;B".
                If oTrans.CheckList Then 'store multiple values in checkbox only CS
                    Dim i As Integer
                    For i = 0 To oTrans.ListItems.Count - 1
                        Dim soItem As Object = oTrans.ListItems.Item(i)
                        If soItem.Selected Then
                            If String.IsNullOrEmpty(sValue) Then
                                oItem = oTrans.ListItems.Item(i)
                                sValue = String_parse(oItem.TagVariant, Chr(9), 1, 1)
                            Else
                                sValue = sValue & ";" & String_parse(oTrans.ListItems.Item(i).TagVariant, Chr(9), 1, 1)

                            End If
                        End If
                    Next i
                Else
                    oItem = oTrans.ListItems.Item(oTrans.ListIndex)
                    sValue = String_parse(oItem.TagVariant, vbTab, 1, 1)
                End If


            Case "SITMEDIT"
                ' FmtHours is saved, set to 2 while RawData is read and then restored, so the raw
                ' hours come out in one fixed form whatever display format the control had.
                lValue = oTrans.FmtHours
                oTrans.FmtHours = 2
                ' A Value of -1 is read as "no time entered" and gives an empty value.
                If oTrans.Value = -1 Then
                    sValue = String.Empty
                Else
                    sValue = oTrans.RawData
                End If
                oTrans.FmtHours = lValue

            Case "CHECKBOX", "NGEPMCCHECKBOX" 'get  Y or N on the base of Value property
                ' Cast to the WinForms type so Checked can be read; the result is always "Y" or
                ' "N", never empty.
                If CType(oTrans, System.Windows.Forms.CheckBox).Checked Then
                    sValue = "Y"
                Else
                    sValue = "N"
                End If

            Case "RADIOBUTTON" 'get  Y or N on the base of Value property
                If CType(oTrans, System.Windows.Forms.RadioButton).Checked Then
                    sValue = "Y"
                Else
                    sValue = "N"
                End If

            Case "COMBOBOX"   'get the Code selected from the list
                If oTrans.SelectedIndex = -1 Then
                    sValue = String.Empty
                    Exit Select
                End If
                ' The list items are expected to expose a value member holding the code.
                sValue = oTrans.SelectedItem.value

            Case Else
                sValue = String.Empty
        End Select

        ' Apostrophes are doubled before FormatQuotesBase adds its own outer quotes, so only the
        ' quotes inside the data are escaped. Example: O'Neil becomes 'O''Neil'.
        sValue = CheckSingleQuotes(sValue)
        sValue = FormatQuotesBase(sValue, iFormat)

        Return sValue

    End Function

    ''' <summary>
    ''' Builds the SQL literal for sInput: the thousands digit of iFormat picks one of two rule
    ''' sets, and the remainder after Mod 1000 is compared with the format members to pick quoting.
    ''' Numeric formats pass through FormatBase in its storage direction and come out bare, text
    ''' formats come out quoted, and some empty cases give the unquoted word NULL.
    ''' </summary>
    Public Function FormatQuotesBase(ByVal sInput As String, ByVal iFormat As TransTypeFormat) As String
        Dim sText As String = String.Empty

        ' Integer division by 1000 isolates the thousands digit; formats with 4 there treat empty
        ' text and the text "NULL" alike as SQL NULL.
        If CInt(iFormat) \ 1000 = 4 Then

            Select Case CInt(iFormat) Mod 1000
                ' Emptiness is tested on the trimmed text, but the quoted value is the untrimmed
                ' input.
                Case TransTypeFormat.mmFormatAlphaNumChar35, TransTypeFormat.mmFormatAlphaNumChar35MIX
                    sText = QPTrim(sInput)
                    If sText.Length = 0 OrElse sText = "NULL" Then
                        sText = "NULL"
                    Else
                        sText = "'" & sInput & "'"
                    End If
                ' SSN text is used as given, without trimming or FormatBase, apart from the NULL
                ' check.
                Case TransTypeFormat.mmFormatSSN
                    sText = sInput
                    If sText.Length = 0 OrElse sText = "NULL" Then
                        sText = "NULL"
                    Else
                        sText = "'" & sText & "'"
                    End If
                ' FormatBase with bSwitch False removes display characters for several of these
                ' formats. Example: DecimalChar11 with "$1,234.50" becomes "1234.50", which parses
                ' as a number and is emitted bare as 1234.50.
                Case TransTypeFormat.mmFormatDecimalChar10, TransTypeFormat.mmFormatDecimalChar11, TransTypeFormat.mmFormatNumericChar15, TransTypeFormat.mmFormatNumericChar9, TransTypeFormat.mmFormatDecimalChar9, TransTypeFormat.mmFormatDecimalChar9SH
                    sText = QPTrim(FormatBase(sInput, iFormat, False))
                    If sText.Length = 0 OrElse sText = "NULL" Then
                        sText = "NULL"
                    Else
                        sText = AsNumericLiteral(sText)
                    End If

                ' Any other format in this family is converted by FormatBase and then quoted, or
                ' NULL when empty.
                Case Else

                    sText = QPTrim(FormatBase(sInput, iFormat, False))

                    If sText.Length = 0 OrElse sText = "NULL" Then
                        sText = "NULL"
                    Else
                        sText = "'" & sText & "'"
                    End If
            End Select


        Else

            ' Outside the 4 family most formats are always quoted, so an empty value becomes ''
            ' rather than NULL.
            Select Case CInt(iFormat) Mod 1000
                Case TransTypeFormat.mmFormatAlphaNumChar35
                    ' Always quoted, even when empty after trimming.
                    sText = "'" & QPTrim(sInput) & "'"
                Case TransTypeFormat.mmFormatSSN
                    sText = "'" & sInput & "'"
                ' The MIX format still maps empty text and "NULL" to SQL NULL in this family.
                Case TransTypeFormat.mmFormatAlphaNumChar35MIX
                    sText = QPTrim(sInput)
                    If sText.Length = 0 OrElse sText = "NULL" Then
                        sText = "NULL"
                    Else
                        sText = "'" & sText & "'"
                    End If
                Case TransTypeFormat.mmFormatDecimalChar10, TransTypeFormat.mmFormatDecimalChar11, TransTypeFormat.mmFormatNumericChar15, TransTypeFormat.mmFormatNumericChar9, TransTypeFormat.mmFormatDecimalChar9
                    sText = QPTrim(FormatBase(sInput, iFormat, False))
                    ' Only empty text becomes NULL here; the text "NULL" falls through to
                    ' AsNumericLiteral, fails to parse, and is quoted.
                    If sText.Length = 0 Then
                        sText = "NULL"
                    Else
                        sText = AsNumericLiteral(sText)
                    End If

                Case Else
                    ' Quoted after conversion and trimming, even when the result is empty.
                    sText = "'" & QPTrim(FormatBase(sInput, iFormat, False)) & "'"

            End Select

        End If

        Return sText
    End Function

    ''' <summary>
    ''' Emits the text bare only when it reads as an invariant-culture decimal. Float style allows a
    ''' sign, a decimal point, an exponent and surrounding white space, but no thousands separator:
    ''' "-12.5" stays bare, "1,234" becomes '1,234'.
    ''' </summary>
    Private Function AsNumericLiteral(ByVal sText As String) As String
        Dim dValue As Decimal
        If Decimal.TryParse(sText, NumberStyles.Float, CultureInfo.InvariantCulture, dValue) Then
            Return sText
        End If
        Return AddQuotes(sText)
    End Function

    ''' <summary>
    ''' Wraps the text in single quotes without escaping; callers escape first with
    ''' CheckSingleQuotes.
    ''' </summary>
    Private Function AddQuotes(ByVal sInput As String) As String

        Dim sReturn As String

        sReturn = "'" & sInput & "'"

        Return sReturn
    End Function

    ''' <summary>
    ''' Doubles every apostrophe so the text can sit inside a single-quoted SQL literal. Example:
    ''' "it's" becomes "it''s", and text with no apostrophe comes back unchanged.
    ''' </summary>
    Public Function CheckSingleQuotes(ByVal sString As String) As String

        Dim iLength As Integer
        Dim iQuote As Integer
        Dim iStartPos As Integer
        Dim sOut As String = String.Empty

        iStartPos = 1
        ' sOut starts as Nothing; concatenating Nothing with a string in VB gives that string, so
        ' the first append needs no special case.
        sOut = Nothing
        iLength = Len(sString)

        ' Each pass copies the text up to and including the next apostrophe, adds a second
        ' apostrophe, and resumes just after it.
        Do
            iQuote = InStr(iStartPos, sString, "'")

            If iQuote Then
                sOut = sOut & Mid(sString, iStartPos, iQuote - iStartPos + 1) & "'"
                iStartPos = iQuote + 1
            Else
                Exit Do
            End If

        Loop

        ' Appends whatever follows the last apostrophe, or the whole string when none was found.
        CheckSingleQuotes = sOut & Mid(sString, iStartPos, iLength - iStartPos + 1)

    End Function

    ''' <summary>
    ''' Reports whether time zones are enabled; the static TimeZoneDbHelper check is tried first,
    ''' and only when it throws is a per-connection helper created with the given DSN and
    ''' credentials. cTZHelper returns Nothing on the static path and the new instance on the
    ''' fallback path, so callers can tell which one answered.
    ''' </summary>
    Public Function TimeZoneEnabled(ByVal sDSN As String, ByVal sDBUser As String, ByVal sDBPassword As String, ByRef cTZHelper As GalraNo.Data.TimeZoneDbHelper.Instance) As Boolean

        Dim bReturn As Boolean = False
        TimeZoneEnabled = False

        Try
            If TimeZoneDbHelper.TimeZonesEnabled Then
                bReturn = True
            Else
                bReturn = False
            End If

            ' Cleared on success so a caller's previous helper is not taken as the one used for
            ' this answer.
            cTZHelper = Nothing
        Catch ex As Exception
            ' Errors from CreateInstance or from the instance's check are not caught here and
            ' reach the caller.
            Dim tzHelper As TimeZoneDbHelper.Instance = TimeZoneDbHelper.CreateInstance(InstanceMgr.ProcessInstance, sDSN, sDBUser, sDBPassword)
            If tzHelper.TimeZonesEnabled Then
                bReturn = True
            Else
                bReturn = False
            End If

            cTZHelper = tzHelper
        End Try

        TimeZoneEnabled = bReturn
    End Function

    'take item string convert to the correct local format from the Format ID passed
    'then return the value
    Public Function FormatBase(ByVal sItem As String, ByVal iType As TransTypeFormat, ByVal bSwitch As Boolean) As String

        ' sTemp keeps the untouched input while sItem is rebuilt; cases that assign nothing return
        ' the input as given.
        Dim sTemp As String = String.Empty
        Dim nPos As Int16
        Dim sHolderinst As String = String.Empty

        sTemp = sItem

        ' From here on a failing statement, such as CDbl on text that is not a number, is skipped
        ' and sItem keeps what it held, usually the input; there is no error to the caller.
        On Error Resume Next
        ' The format is picked by the remainder after Mod 1000, as in FormatQuotesBase. bSwitch
        ' True builds the display form from the stored value; False builds the stored form from
        ' the display text.
        Select Case (CInt(iType) Mod 1000)

            Case TransTypeFormat.mmFormatDateChar8 'MDY 8 char (norm: xxMDYxxxx)--converts 19950110 ('xx'**MDY**'xxxx') to formatted date
                If bSwitch Then
                    ' Stored yyyymmdd to display mm/dd/yyyy: "19950110" gives "01/10/1995". Empty
                    ' input builds "//", which is turned into vbNullString.
                    sItem = Mid(sTemp, 5, 2) & "/" & Mid(sTemp, 7, 2) & "/" & Mid(sTemp, 1, 4)
                    If Trim(sItem) = "//" Then
                        sItem = vbNullString
                    End If
                Else
                    ' Display mm/dd/yyyy back to yyyymmdd by fixed positions: "01/10/1995" gives
                    ' "19950110", so the display text must use two-digit month and day.
                    sItem = Mid(sTemp, 7, 4) & Mid(sTemp, 1, 2) & Mid(sTemp, 4, 2)
                End If

            Case TransTypeFormat.mmFormatFullDateChar8
                If bSwitch Then
                    ' Builds the mm/dd/yyyy form through the DateChar8 case, parses it with CDate
                    ' and appends the day of week. Example: "19950110" gives "01/10/1995  (Tue)".
                    Select Case CDate(FormatBase(sTemp, TransTypeFormat.mmFormatDateChar8, True)).DayOfWeek
                        Case DayOfWeek.Sunday : Dim Sun As String = "Sun"
                            sItem = Mid(sTemp, 5, 2) & "/" & Mid(sTemp, 7, 2) & "/" & Mid(sTemp, 1, 4) & "  (" & Sun & ")"
                        Case DayOfWeek.Monday : Dim Mon As String = "Mon"
                            sItem = Mid(sTemp, 5, 2) & "/" & Mid(sTemp, 7, 2) & "/" & Mid(sTemp, 1, 4) & "  (" & Mon & ")"
                        Case DayOfWeek.Tuesday : Dim Tue As String = "Tue"
                            sItem = Mid(sTemp, 5, 2) & "/" & Mid(sTemp, 7, 2) & "/" & Mid(sTemp, 1, 4) & "  (" & Tue & ")"
                        Case DayOfWeek.Wednesday : Dim Wed As String = "Wed"
                            sItem = Mid(sTemp, 5, 2) & "/" & Mid(sTemp, 7, 2) & "/" & Mid(sTemp, 1, 4) & "  (" & Wed & ")"
                        Case DayOfWeek.Thursday : Dim Thu As String = "Thu"
                            sItem = Mid(sTemp, 5, 2) & "/" & Mid(sTemp, 7, 2) & "/" & Mid(sTemp, 1, 4) & "  (" & Thu & ")"
                        Case DayOfWeek.Friday : Dim Fri As String = "Fri"
                            sItem = Mid(sTemp, 5, 2) & "/" & Mid(sTemp, 7, 2) & "/" & Mid(sTemp, 1, 4) & "  (" & Fri & ")"
                        Case DayOfWeek.Saturday : Dim Sat As String = "Sat"
                            sItem = Mid(sTemp, 5, 2) & "/" & Mid(sTemp, 7, 2) & "/" & Mid(sTemp, 1, 4) & "  (" & Sat & ")"
                    End Select
                    If Trim(sItem) = "//" Then
                        sItem = vbNullString
                    End If
                Else
                    sItem = Mid(sTemp, 7, 4) & Mid(sTemp, 1, 2) & Mid(sTemp, 4, 2)
                End If

            Case TransTypeFormat.mmFormatDateChar6  'MY 6 char (norm: xxxxxxMYxxxx)
                ' ONLY USED FOR MasterFile and MPE
                If bSwitch Then
                    ' Display uses the two-digit year from positions 3-4: "19950110" gives
                    ' "01/10/95".
                    sItem = Mid(sTemp, 5, 2) & "/" & Mid(sTemp, 7, 2) & "/" & Mid(sTemp, 3, 2)
                    If Trim(sItem) = "//" Then
                        sItem = vbNullString
                    End If
                Else
                    ' The storage form puts "19" before the two-digit year and then raises the
                    ' not-supported error.
                    sItem = "19" & Mid(sTemp, 7, 2) & Mid(sTemp, 1, 2) & Mid(sTemp, 4, 2)
                    Err.Raise(vbObjectError, _
                    "NGEPMODBC::modODBC", _
                   "Internal coding error." & vbCrLf & "This format is no longer supported.")
                End If

            Case TransTypeFormat.mmFormatDateChar10
                ' Works the same in both directions: "1995-01-10" gives "01/10/1995".
                sItem = Mid(sTemp, 6, 2) & "/" & Mid(sTemp, 9, 2) & "/" & Mid(sTemp, 1, 4)
                If Trim(sItem) = "//" Then
                    sItem = vbNullString
                End If

            Case TransTypeFormat.mmFormatTimeChar7 '7 char (norm: MTIME1xx)
                If bSwitch Then 'to display
                    Call DBFormatConvertTime(sTemp, sItem)
                Else
                    ' A one-digit hour such as "9:30 A" is padded with a leading space so the hour
                    ' sits in positions 1-2 and the A/P marker at position 7.
                    If Mid(sTemp, 2, 1) = ":" Then
                        sTemp = " " & sTemp
                    End If
                    ' Compact input of five characters ending in A or P, such as "0930A", is
                    ' expanded to "09:30 A" first.
                    If Len(Trim(sTemp)) = 5 And (Mid(Trim(sTemp), 5, 1) = "A" Or
                       Mid(Trim(sTemp), 5, 1) = "P") Then
                        sTemp = Mid(Trim(sTemp), 1, 2) & ":" & Mid(Trim(sTemp), 3, 2) & " " & Mid(Trim(sTemp), 5, 1)
                    End If
                    ' 12 A becomes hour "00" and 12 P stays "12"; the hour tests compare text, so
                    ' a space-padded " 9" sorts below "11".
                    If Mid(sTemp, 1, 2) = "12" And Mid(sTemp, 7, 1) = "A" Then
                        sItem = "00" & Mid(sTemp, 4, 2)
                    ElseIf Mid(sTemp, 1, 2) = "12" And Mid(sTemp, 7, 1) = "P" Then
                        sItem = "12" & Mid(sTemp, 4, 2)
                    ElseIf Mid(sTemp, 1, 2) <= "11" And Mid(sTemp, 7, 1) = "A" Then
                        sItem = Mid(sTemp, 1, 2) & Mid(sTemp, 4, 2)
                    ElseIf sTemp <> vbNullString Then
                        ' Remaining hours, normally PM, get 12 added; Str puts a leading space
                        ' before a positive number, so "2:15 P" gives " 1415", which
                        ' FormatQuotesBase later trims.
                        sItem = Str(Val(Mid(sTemp, 1, 2)) + 12) & Mid(sTemp, 4, 2)
                    End If
                End If

            ' Tax ID storage form is gsPracticeID followed by a nine-digit, zero-padded number.
            ' Example: "0012345" shows as "12345" and is stored as gsPracticeID & "000012345".
            Case TransTypeFormat.mmFormatTaxIDChar9
                sTemp = Trim(sTemp)
                If bSwitch Then
                    sItem = StripLeadingZeros(Microsoft.VisualBasic.Right(sTemp, 9))
                Else
                    sTemp = StripLeadingZeros(Microsoft.VisualBasic.Right(sTemp, 9))
                    sItem = gsPracticeID & New String("0", 9 - Len(sTemp)) & sTemp
                End If

            Case TransTypeFormat.mmFormatTaxIDChar7
                ' Both directions drop the first three characters of the trimmed value.
                sItem = Mid(Trim(sTemp), 4)

            Case TransTypeFormat.mmFormatTaxIDChar9Leading
                sItem = StripLeadingZeros(sTemp)

            Case TransTypeFormat.mmFormatNumericChar12
                sTemp = Trim(sTemp)
                If bSwitch Then
                    sItem = StripLeadingZeros(sTemp)
                Else
                    sTemp = StripLeadingZeros(sTemp)
                    ' Pads the stripped number to 12 digits with zeros: "345" gives
                    ' "000000000345". Input longer than 12 digits gives a negative count and the
                    ' String constructor throws, so sItem keeps the input under Resume Next.
                    sItem = New String("0", 12 - Len(sTemp)) & sTemp
                End If

            Case TransTypeFormat.mmFormatNumericChar16
                sTemp = Trim(sTemp)
                If bSwitch Then
                    ' Display puts "*" before the last nine characters and strips their leading
                    ' zeros: "ABC000012345" gives "ABC*12345".
                    sItem = Microsoft.VisualBasic.Left(sTemp, Len(sTemp) - 9) & "*" & StripLeadingZeros(Microsoft.VisualBasic.Right(sTemp, 9))
                Else
                    ' Storage splits at "*" and pads the part after it back to nine digits; text
                    ' without "*" is kept as typed.
                    nPos = InStr(1, sTemp, "*")
                    sHolderinst = Microsoft.VisualBasic.Right(sTemp, (Microsoft.VisualBasic.Len(sTemp) - nPos))
                    If (nPos) > 0 Then
                        sItem = Microsoft.VisualBasic.Left(sTemp, (nPos - 1)) & New String("0", 9 - Len(sHolderinst)) & sHolderinst
                    Else
                        sItem = sTemp
                    End If
                End If

            ' Display only: empty gives "$0.00", any other value is formatted as currency with two
            ' decimals; the storage direction returns the input.
            Case TransTypeFormat.mmFormatNumericChar18
                If bSwitch Then
                    If sItem = vbNullString Then
                        sItem = "$0.00"
                    Else
                        sItem = VB6Helper.Format(CDbl(sTemp), "$###,##0.00; -$###,##0.00")

                    End If
                End If

            Case TransTypeFormat.mmFormatDecimalChar9
                If bSwitch Then
                    If sItem = vbNullString Then
                        sItem = "$0.000"
                    Else
                        sItem = VB6Helper.Format(CDbl(sTemp), "$###,##0.000; -$###,##0.000")
                    End If
                Else
                    ' Storage removes thousands separators and dollar signs so the number parses:
                    ' "$1,234.500" gives "1234.500".
                    If InStr(1, sItem, ",") Then
                        sItem = Replace(sItem, ",", "")
                    End If
                    If InStr(1, sItem, "$") Then
                        sItem = Replace(sItem, "$", "")
                    End If
                End If

            Case TransTypeFormat.mmFormatNumericChar17
                If bSwitch Then
                    If sItem <> vbNullString Then
                        sItem = VB6Helper.Format(CDbl(sTemp), "$###,##0.00; -$###,##0.00")
                    End If
                End If

            ' Both directions replace an empty value with "0" and pass anything else through.
            Case TransTypeFormat.mmFormatNumericChar8
                If bSwitch Then
                    If sItem = vbNullString Then
                        sItem = "0"
                    Else
                        sItem = sTemp
                    End If
                Else
                    If sItem = vbNullString Then
                        sItem = "0"
                    Else
                        sItem = sTemp
                    End If
                End If

            Case TransTypeFormat.mmFormatDecimalChar11
                If bSwitch Then
                    ' Blank display stays blank; storage strips "," and "$" as in DecimalChar9.
                    If Not String.IsNullOrEmpty(sTemp.Trim()) Then 'Leave date field blank if error occurs
                        sItem = VB6Helper.Format(CDbl(sTemp), "$###,##0.00; -$###,##0.00")
                    Else
                        sItem = vbNullString
                    End If
                Else
                    If InStr(1, sItem, ",") Then
                        sItem = Replace(sItem, ",", "")
                    End If
                    If InStr(1, sItem, "$") Then
                        sItem = Replace(sItem, "$", "")
                    End If
                End If

            Case TransTypeFormat.mmFormatAlphaNumChar9  'for the 2nd, 3rd, ... fields/txt
                If bSwitch Then
                    If Not String.IsNullOrEmpty(sTemp.Trim()) Then
                        sItem = VB6Helper.Format(CDbl(sTemp), "###,##0.00; -###,##0.00")
                    Else
                        sItem = vbNullString
                    End If
                End If

            ' Display only: the format's third section makes a zero amount show as "$0.00", and an
            ' empty value is also shown as "$0.00".
            Case TransTypeFormat.mmFormatNumericChar11
                If bSwitch Then
                    If Not String.IsNullOrEmpty(sTemp.Trim()) Then
                        sItem = VB6Helper.Format(CDbl(sTemp), "$###,##0.00; \$\0\.\0\0")
                    End If
                    If sItem = vbNullString Then
                        sItem = "$0.00"

                    End If
                End If

            ' Both directions: empty gives "N"; any other value passes through unchanged.
            Case TransTypeFormat.mmFormatLogical
                If bSwitch Then
                    If sTemp = vbNullString Then
                        sItem = "N"
                    End If
                Else
                    If sTemp = vbNullString Then
                        sItem = "N"
                    End If
                End If

            Case TransTypeFormat.mmFormatLogicalUpper
                ' Display: empty gives "N" and any other value gives "Y".
                If bSwitch Then
                    If sTemp = vbNullString Then
                        sItem = "N"
                    Else
                        sItem = "Y"
                    End If
                End If

            ' Display: anything but an exact "Y" is blanked.
            Case TransTypeFormat.mmFormatLogicalUpperYonly 'Logical, upper char, T='Y' and NULL= 'N'
                If bSwitch Then
                    If sTemp <> "Y" Then
                        sItem = vbNullString
                    End If
                End If

            Case TransTypeFormat.mmFormatIPAddress      'IP Address
                If bSwitch Then
                    If Len(Trim(sTemp)) < 12 Then
                        sTemp = Space(12 - Len(sTemp)) & sTemp
                        sTemp = Replace(sTemp, " ", "0")
                        sTemp = Replace(sTemp, ".", vbNullString)
                    End If
                    ' Splits the 12-character string into four groups of three.
                    sItem = Mid(sTemp, 1, 3) & "." & Mid(sTemp, 4, 3) & "." & Mid(sTemp, 7, 3) & "." & Mid(sTemp, 10, 3)
                    If Trim(sItem) = "..." Then
                        sItem = vbNullString
                    End If
                End If

            Case TransTypeFormat.mmFormatDateChar8SH
                If bSwitch Then
                    If Len(sTemp) = 9 Then
                        ' Nine-character values show only their last four characters behind
                        ' "###-##-"; other lengths pass through unchanged.
                        sItem = "###-##-" & Mid(sTemp, 6, 4)
                    End If
                End If

            Case TransTypeFormat.mmFormatTelephone12   'format telephone
                If bSwitch Then
                    ' Display "123456789" gives "123-45-6789"; storage takes positions 1-3, 5-6
                    ' and 8-11, so the display text must keep dashes in positions 4 and 7.
                    sItem = Mid(sTemp, 1, 3) & "-" & Mid(sTemp, 4, 2) & "-" & Mid(sTemp, 6, 4)
                    If Trim(sItem) = "--" Then
                        sItem = vbNullString
                    End If
                Else
                    sItem = Mid(sTemp, 1, 3) & Mid(sTemp, 5, 2) & Mid(sTemp, 8, 4)

                End If

            Case TransTypeFormat.mmFormatTelephone14

                If bSwitch Then
                    ' Display "5551234567" gives "(555) 123-4567"; storage reads positions 2-4,
                    ' 7-9 and 11-14 of that layout back to "5551234567".
                    sItem = "(" & Mid(sTemp, 1, 3) & ") " & Mid(sTemp, 4, 3) & "-" & Mid(sTemp, 7, 4)
                    If Trim(sItem) = "() -" Then
                        sItem = vbNullString
                    End If
                Else
                    sItem = Mid(sTemp, 2, 3) & Mid(sTemp, 7, 3) & Mid(sTemp, 11, 4)
                End If

            Case TransTypeFormat.mmFormatAlphaNumChar15
                If bSwitch Then
                    ' Display blanks a value equal to gsCountryKey, so the default country is not
                    ' shown.
                    If sTemp <> gsCountryKey Then
                        sItem = sTemp
                    Else
                        sItem = vbNullString
                    End If
                End If

            Case TransTypeFormat.mmFormatTimeChar8
                If bSwitch Then
                    ' Positions 12-13, 15-16 and 18-19 are the hour, minute and second of a
                    ' "yyyy-mm-dd hh:mm:ss" value; "1995-01-10 14:30:00" gives "143000", and
                    ' DBFormatConvertTime turns its first four digits into "2:30 P".
                    sTemp = Trim(Mid(sTemp, 12, 2) & Mid(sTemp, 15, 2) & Mid(sTemp, 18, 2))
                    Call DBFormatConvertTime(sTemp, sItem)
                End If

            Case TransTypeFormat.mmFormatTime5SecsAmPm  'Hour, Minute
                If bSwitch Then
                    sTemp = Trim(Mid(sTemp, 12, 2) & Mid(sTemp, 15, 2) & Mid(sTemp, 18, 2))
                    Call DBFormatConvertTime(sTemp, sItem)
                    sItem = VB6Helper.Format(sItem, "hhmm", VB6Helper.FormatTypes.Military)
                End If

            Case TransTypeFormat.mmFormatYearDiffYrMo

                On Error Resume Next
                If bSwitch Then
                    ' The stored yyyymmdd value is turned into mm/dd/yyyy and compared with
                    ' gsCurrentDate converted the same way.
                    sItem = Mid(sTemp, 5, 2) & "/" & Mid(Trim(sTemp), 7, 2) & "/" & Mid(sTemp, 1, 4)
                    sHolderinst = sItem
                    If Trim(sItem) = "//" Then
                        sItem = vbNullString
                    Else
                        ' DateDiff by year counts calendar-year boundaries crossed, so one is
                        ' taken off below when the month and day text of the item sorts after the
                        ' current date's.
                        nPos = DateDiff(DateInterval.Year, CDate(sItem), CDate(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8, True)))
                        If Mid(sItem, 1, 5) > Mid(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8_2, True), 1, 5) Then
                            sItem = Trim(Str(nPos - 1))
                        Else
                            sItem = Trim(Str(nPos))
                        End If

                        ' Under one full year the age is given in months instead, again less one
                        ' when the item's day of month is later than today's; results read "1
                        ' mo.", "n mos." or "< 1 mo.", and from one year on "1 yr." or "n yrs.".
                        If Val(sItem) <= 0 Then
                            nPos = DateDiff(DateInterval.Month, CDate(sHolderinst), CDate(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8, True)))
                            If Mid(sHolderinst, 4, 2) > Mid(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8_2, True), 4, 2) Then
                                sItem = Trim(Str(nPos - 1))
                            Else
                                sItem = Trim(Str(nPos))
                            End If

                            If Val(sItem) = 1 Then
                                sItem = sItem & " mo."
                            ElseIf Val(sItem) = 0 Then
                                sItem = "< 1 mo."
                            Else
                                sItem = sItem & " mos."
                            End If

                        ElseIf Val(sItem) > 1 Then
                            sItem = sItem & " yrs."
                        Else
                            sItem = sItem & " yr."
                        End If
                    End If

                End If

                On Error GoTo 0

            ' Same year calculation as YearDiffYrMo, but only the year count is returned; a count
            ' of zero or below gives "0".
            Case TransTypeFormat.mmFormatYearDiffYr  'year diff alphachar(2)

                On Error Resume Next
                If bSwitch Then
                    sItem = Mid(sTemp, 5, 2) & "/" & Mid(Trim(sTemp), 7, 2) & "/" & Mid(sTemp, 1, 4)
                    sHolderinst = sItem
                    If Trim(sItem) = "//" Then
                        sItem = vbNullString
                    Else
                        nPos = DateDiff(DateInterval.Year, CDate(sItem), CDate(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8, True)))
                        If Mid(sItem, 1, 5) > Mid(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8_2, True), 1, 5) Then
                            sItem = Trim(Str(nPos - 1))
                        Else
                            sItem = Trim(Str(nPos))
                        End If

                        If Val(sItem) <= 0 Then
                            nPos = DateDiff(DateInterval.Month, CDate(sHolderinst), CDate(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8, True)))
                            If Mid(sHolderinst, 4, 2) > Mid(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8_2, True), 4, 2) Then
                                sItem = Trim(Str(nPos - 1))
                            Else
                                sItem = Trim(Str(nPos))
                            End If

                            If Val(sItem) = 1 Then
                                sItem = "0"
                            ElseIf Val(sItem) = 0 Then
                                sItem = "0"
                            Else
                                sItem = "0"
                            End If

                        End If
                    End If
                End If
                On Error GoTo 0

            Case TransTypeFormat.mmFormatYearDiffMoYr  'yer mo alphachar(8)
                On Error Resume Next
                Dim nYear As Int16
                Dim nMonth As Int16
                If bSwitch Then
                    sItem = Mid(sTemp, 5, 2) & "/" & Mid(Trim(sTemp), 7, 2) & "/" & Mid(sTemp, 1, 4)

                    sHolderinst = sItem
                    If Trim(sItem) = "//" Then
                        sItem = vbNullString
                    Else
                        ' Counts whole months between the item and the current date, less one when
                        ' the item's day of month sorts after today's.
                        nMonth = DateDiff(DateInterval.Month, CDate(sItem), CDate(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8, True)))
                        If Mid(sHolderinst, 4, 2) > Mid(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8_2, True), 4, 2) Then
                            nMonth = nMonth - 1
                        End If

                        ' Splits the months into years and remaining months. Example: 14 months
                        ' gives "1 yr. 2 mos."; five months gives " 5 mos." with a leading space,
                        ' since the year part is blank; zero months gives "< 1 mo.".
                        nYear = nMonth \ 12
                        nMonth = nMonth Mod 12
                        If nYear = 0 And nMonth = 0 Then
                            sItem = "< 1 mo."
                        Else
                            sItem = Trim(CStr(nYear))
                            If nYear = 0 Then
                                sItem = vbNullString
                            ElseIf nYear = 1 Then
                                sItem = sItem & " yr."
                            Else
                                sItem = sItem & " yrs."
                            End If
                            If Val(nMonth) = 1 Then
                                sItem = sItem & " " & Trim(CStr(nMonth)) & " mo."
                            Else
                                sItem = sItem & " " & Trim(CStr(nMonth)) & " mos."
                            End If
                        End If
                    End If
                End If
                On Error GoTo 0

            Case TransTypeFormat.mmFormatIPAddressSH 'Short IP Address
                If bSwitch Then
                    Select Case (Len(Trim(sTemp)))
                        Case Is > 5
                            ' Display inserts a dash after five characters when the trimmed value
                            ' is longer than five: "123456789" gives "12345-6789"; storage removes
                            ' a dash in position 6.
                            sItem = Mid(sTemp, 1, 5) & "-" & Mid(sTemp, 6, 4)
                        Case Else
                            sItem = sTemp
                    End Select

                Else

                    If InStr(sTemp, "-") > 0 Then
                        sItem = Mid(sTemp, 1, 5) & Mid(sTemp, 7, 4)
                    Else
                        sItem = sTemp
                    End If
                End If

            Case TransTypeFormat.mmFormatIDChar12Short
                If bSwitch Then

                    Select Case (Len(Trim(sTemp)))
                        Case Is > 6
                            sItem = Mid(sTemp, 1, 5) & "-" & Mid(sTemp, 6, 4)
                        Case 6
                            ' Exactly six characters show as two upper-cased groups of three:
                            ' "abc123" gives "ABC 123"; longer values get a dash after five as
                            ' above.
                            sItem = UCase(Mid(sTemp, 1, 3) & " " & Mid(sTemp, 4, 3))
                        Case Else
                            sItem = sTemp
                    End Select
                Else

                    If InStr(sTemp, "-") > 0 Then
                        sItem = Mid(sTemp, 1, 5) & Mid(sTemp, 7, 4)
                    Else
                        sItem = sTemp
                    End If

                End If

            Case TransTypeFormat.mmFormatIPAddressSp6
                If bSwitch Then
                    ' Display upper-cases and splits six characters into two groups of three;
                    ' storage returns the input as given.
                    sItem = UCase(Mid(sTemp, 1, 3) & " " & Mid(sTemp, 4, 3))
                Else
                    sItem = sTemp
                End If

            Case TransTypeFormat.mmFormatDateInputMask
                ' No Formatting
                sItem = sTemp

            Case TransTypeFormat.mmFormatDateChar10DB
                If bSwitch Then
                    ' Display "1995-01-10" gives "01/10/1995"; storage "01/10/1995" gives
                    ' "1995-01-10".
                    sItem = Mid(sTemp, 6, 2) & "/" & Mid(sTemp, 9, 2) & "/" & Mid(sTemp, 1, 4)
                    If Trim(sItem) = "//" Then
                        sItem = vbNullString
                    End If
                Else
                    sItem = Mid(sTemp, 7, 4) & "-" & Mid(sTemp, 1, 2) & "-" & Mid(sTemp, 4, 2)
                End If

            Case TransTypeFormat.mmFormatDateChar13   'added for executive summary
                If bSwitch Then
                    ' Both directions produce the same text: the value is parsed with CDate and
                    ' rendered by ServerDateTime with the "hh:mm t Z" pattern.
                    Dim oServerTime As New ServerDateTime(CDate(sTemp))
                    sItem = oServerTime.ToString("hh:mm t Z")
                    oServerTime = Nothing
                Else
                    Dim oServerTime As New ServerDateTime(CDate(sTemp))
                    sItem = oServerTime.ToString("hh:mm t Z")
                    oServerTime = Nothing
                End If

            Case TransTypeFormat.mmFormatDateChar6DD   'MY 6 char (norm: xxxxxxMYxxxx)
                'ONLY USED FOR MPE DD
                If bSwitch Then
                    ' Display from "yyyy-mm-dd" to mm/dd/yy: "1995-01-10" gives "01/10/95".
                    sItem = Mid(sTemp, 6, 2) & "/" & Mid(sTemp, 9, 2) & "/" & Mid(sTemp, 3, 2)
                    If Trim(sItem) = "//" Then
                        sItem = vbNullString
                    End If
                Else
                    sItem = "19" & Mid(sTemp, 7, 2) & "-" & Mid(sTemp, 1, 2) & "-" & Mid(sTemp, 4, 2)
                    Err.Raise(vbObjectError, _
                    "NGEPMODBC::modODBC", _
                   "Internal coding error." & vbCrLf & "This format is no longer supported.")
                End If

            Case TransTypeFormat.mmFormatDateChar8_2  'MY 8 char (norm: xxxxxxMMYYxx)
                If bSwitch Then
                    sHolderinst = sTemp
                    ' The time part is taken from positions 12-19 as in TimeChar8, while
                    ' sHolderinst keeps the full text for the date.
                    sTemp = Trim(Mid(sTemp, 12, 2) & Mid(sTemp, 15, 2) & Mid(sTemp, 18, 2))
                    Call DBFormatConvertTime(sTemp, sItem)
                    ' Date then time: "1995-01-10 14:30:00" gives "01/10/1995 2:30 P". Empty input
                    ' leaves "// " here, which trims to "//" and is blanked.
                    sItem = Mid(sHolderinst, 6, 2) & "/" & Mid(sHolderinst, 9, 2) & "/" & Mid(sHolderinst, 1, 4) & " " & sItem
                    If Trim(sItem) = "//" Then
                        sItem = vbNullString
                    End If
                End If

            Case TransTypeFormat.mmFormatDateChar8_3  'MY 8 char (norm: xxxxxxMMYYxx)
                If bSwitch Then
                    sHolderinst = sTemp
                    sTemp = Trim(Mid(sTemp, 12, 2) & Mid(sTemp, 15, 2) & Mid(sTemp, 18, 2))
                    Call DBFormatConvertTime(sTemp, sItem)
                    ' As DateChar8_2 but with a two-digit year: "01/10/95 2:30 P".
                    sItem = Mid(sHolderinst, 6, 2) & "/" & Mid(sHolderinst, 9, 2) & "/" & Mid(sHolderinst, 3, 2) & " " & sItem
                    If Trim(sItem) = "//" Then
                        sItem = vbNullString
                    End If
                End If

            Case TransTypeFormat.mmFormatDateChar8_4  'MY 8 char (norm: xxxxxxMMYYxx)
                If bSwitch Then
                    sHolderinst = sTemp
                    sTemp = Trim(Mid(sTemp, 12, 2) & Mid(sTemp, 15, 2) & Mid(sTemp, 18, 2))
                    ' Keeps seconds: "1995-01-10 14:30:00" gives "01/10/1995 2:30:00 P".
                    Call DBFormatConvertTimewSS(sTemp, sItem)
                    sItem = Mid(sHolderinst, 6, 2) & "/" & Mid(sHolderinst, 9, 2) & "/" & Mid(sHolderinst, 1, 4) & " " & sItem
                    If Trim(sItem) = "//" Then
                        sItem = vbNullString
                    End If
                End If

            Case TransTypeFormat.mmFormatDateChar8_5  'MY 8 char (norm: xxxxxxMMYYxx)
                If bSwitch Then
                    sHolderinst = sTemp
                    sTemp = Trim(Mid(sTemp, 12, 2) & Mid(sTemp, 15, 2) & Mid(sTemp, 18, 2))
                    Call DBFormatConvertTimewSS(sTemp, sItem)
                    ' Seconds and a two-digit year: "01/10/95 2:30:00 P".
                    sItem = Mid(sHolderinst, 6, 2) & "/" & Mid(sHolderinst, 9, 2) & "/" & Mid(sHolderinst, 3, 2) & " " & sItem
                    If Trim(sItem) = "//" Then
                        sItem = vbNullString
                    End If
                End If

            Case TransTypeFormat.mmFormatDateChar6DB
                If bSwitch Then
                    ' Display only, from "yyyy-mm-dd" to mm/dd/yy.
                    sItem = Mid(sTemp, 6, 2) & "/" & Mid(sTemp, 9, 2) & "/" & Mid(sTemp, 3, 2)
                    If Trim(sItem) = "//" Then
                        sItem = vbNullString
                    End If
                End If

            Case TransTypeFormat.mmFormatNumericChar10
                If bSwitch Then
                    If Not String.IsNullOrEmpty(sTemp.Trim()) Then 'Leave date field blank if error occurs
                        sTemp = VB6Helper.Format(CDbl(sTemp), "###,##0.00; -###,##0.00")

                    End If

                    If Trim(sTemp) <> vbNullString Then
                        ' Formats with two decimals and thousands separators, then drops the last
                        ' three characters: "1234.56" gives "1,234".
                        sItem = Microsoft.VisualBasic.Left(Trim(sTemp), Microsoft.VisualBasic.Len(Trim(sTemp)) - 3)
                    Else
                        sItem = vbNullString
                    End If
                End If

            Case TransTypeFormat.mmFormatDecimalChar2
                If bSwitch Then
                    If Not String.IsNullOrEmpty(sTemp.Trim()) Then
                        sTemp = VB6Helper.Format(CDbl(sTemp), "###,##0.00; -###,##0.00")
                    End If

                    If Trim(sTemp) <> vbNullString Then
                        ' Keeps only the last two characters of the two-decimal form: "1234.56"
                        ' gives "56".
                        sItem = Microsoft.VisualBasic.Right(Trim(sTemp), 2)
                    Else
                        sItem = vbNullString
                    End If
                End If

            Case TransTypeFormat.mmFormatAlphaNumChar5
                If sTemp <> vbNullString Then
                    ' Both directions treat the value as a count of minutes and build
                    ' hours:minutes; 135 gives hours 2 and minutes 15, each passed through the
                    ' "0#" format and joined with ":". Zero parts are written as "00".
                    nPos = CInt(sTemp) \ 60
                    If nPos = 0 Then
                        sHolderinst = "00"
                    Else
                        sHolderinst = VB6Helper.Format(CStr(nPos), "0#")
                    End If
                    nPos = CInt(sTemp) Mod 60
                    If nPos = 0 Then
                        sTemp = "00"
                    Else
                        sTemp = VB6Helper.Format(CStr(nPos), "0#")
                    End If
                    sTemp = sHolderinst & ":" & sTemp
                End If
                sItem = sTemp

            Case TransTypeFormat.mmFormatAlphaNumChar3  'Hours only:
                If bSwitch Then
                    ' Display only: returns positions 7-8 of the stored value.
                    sItem = Mid(sTemp, 7, 2)
                End If

            Case TransTypeFormat.mmFormatDateChar8_6
                If bSwitch Then
                    ' Display only: positions 5-6, which for a yyyymmdd value are the month.
                    sItem = Mid(sTemp, 5, 2)
                End If

            Case TransTypeFormat.mmFormatNumericChar2
                If bSwitch Then
                    ' Display only: positions 3-4.
                    sItem = Mid(sTemp, 3, 2)
                End If

            Case TransTypeFormat.mmFormatTelephone10 'format telephone
                If bSwitch Then
                    ' Display inserts a space after five characters when the trimmed value is
                    ' longer than five; storage removes a dash in position 6.
                    If Len(Trim(sTemp)) > 5 Then
                        sItem = Mid(sTemp, 1, 5) & " " & Mid(sTemp, 6, 4)
                    Else
                        sItem = sTemp
                    End If
                Else


                    If InStr(sTemp, "-") > 0 Then
                        sItem = Mid(sTemp, 1, 5) & Mid(sTemp, 7, 4)
                    Else
                        sItem = sTemp
                    End If
                End If

            Case TransTypeFormat.mmFormatTelephone9   'format telephone
                If bSwitch Then
                    ' Display only: "19950110" gives "011095", the month, day and two-digit year
                    ' run together.
                    sItem = Mid(sTemp, 5, 2) & Mid(sTemp, 7, 2) & Mid(sTemp, 3, 2)
                End If

            Case TransTypeFormat.mmFormatDecimalChar3
                If bSwitch Then
                    If Not String.IsNullOrEmpty(sTemp.Trim()) Then 'Leave numeric blank if error occurs
                        sTemp = VB6Helper.Format(CDbl(sTemp), "#####0.00; -#####0.00")
                    End If

                    If Trim(sTemp) <> vbNullString Then
                        ' Integer part, two spaces, then the cents, with no thousands separators:
                        ' "1234.56" gives "1234  56".
                        sItem = Microsoft.VisualBasic.Left(Trim(sTemp), Microsoft.VisualBasic.Len(Trim(sTemp)) - 3) & "  " & Microsoft.VisualBasic.Right(Trim(sTemp), 2)
                    Else
                        sItem = vbNullString
                    End If
                End If

            Case TransTypeFormat.mmFormatAlphaNumChar35MIX
                ' Both directions turn an empty value into the text "NULL".
                If sTemp = vbNullString Then
                    sItem = "NULL"
                End If

            Case TransTypeFormat.mmFormatYearMonthDay
                If bSwitch Then
                    ' Display only: "1995-01-10" gives "011095".
                    sItem = Mid(sTemp, 6, 2) & Mid(sTemp, 9, 2) & Mid(sTemp, 3, 2)
                    If Trim(sItem) = "//" Then
                        sItem = vbNullString
                    End If
                End If

            Case TransTypeFormat.mmFormatTaxIDChar9Zero
                If bSwitch Then
                    sTemp = StripLeadingZeros(sTemp)
                    ' Display only: strips leading zeros and pads back to nine digits, so "12345"
                    ' and "0012345" both give "000012345".
                    sItem = New String("0", 9 - Len(sTemp)) & sTemp
                End If

            Case TransTypeFormat.mmFormatDecimalChar9SH      'Added for Time Entry 2 decimal without comma.  
                If Len(sTemp) > 0 Then
                    ' Both directions: up to four decimals with no separators, and a trailing "."
                    ' left by a whole number is removed, so 12 gives "12".
                    sItem = VB6Helper.Format(CDbl(sTemp), "#.####")
                    If Microsoft.VisualBasic.Right(sItem, 1) = "." Then sItem = Microsoft.VisualBasic.Left(sItem, Len(sItem) - 1)
                End If

            Case TransTypeFormat.mmFormatDateChar6QD
                If bSwitch Then
                    ' Display "9501" gives "01/95"; storage takes the year and month from
                    ' "01/10/1995" and gives "9501".
                    If Len(sTemp) > 0 Then sItem = Mid(sTemp, 3, 2) & "/" & Mid(sTemp, 1, 2)
                    If Trim(sItem) = "//" Then sItem = vbNullString
                Else
                    sItem = Mid(sTemp, 9, 2) & Mid(sTemp, 1, 2)
                End If

            Case TransTypeFormat.mmFormatYearDiffRetro

                On Error Resume Next
                If bSwitch Then
                    sItem = Mid(sTemp, 5, 2) & "/" & Mid(Trim(sTemp), 7, 2) & "/" & Mid(sTemp, 1, 4)
                    sHolderinst = sItem
                    If Trim(sItem) = "//" Then
                        sItem = vbNullString
                    Else
                        nPos = DateDiff(DateInterval.Year, CDate(sItem), CDate(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8, True)))
                        If Mid(sItem, 1, 5) > Mid(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8_2, True), 1, 5) Then
                            sItem = Trim(Str(nPos - 1))
                        Else
                            sItem = Trim(Str(nPos))
                        End If

                        ' As YearDiffYrMo, except that the month form is used for anything under
                        ' two years.
                        If Val(sItem) < 2 Then
                            nPos = DateDiff(DateInterval.Month, CDate(sHolderinst), CDate(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8, True)))
                            If Mid(sHolderinst, 4, 2) > Mid(FormatBase(gsCurrentDate, TransTypeFormat.mmFormatDateChar8_2, True), 4, 2) Then
                                sItem = Trim(Str(nPos - 1))
                            Else
                                sItem = Trim(Str(nPos))
                            End If

                            If Val(sItem) = 1 Then
                                sItem = sItem & " mo."
                            ElseIf Val(sItem) = 0 Then
                                sItem = "< 1 mo."
                            Else
                                sItem = sItem & " mos."
                            End If

                        ElseIf Val(sItem) > 1 Then
                            sItem = sItem & " yrs."
                        Else
                            sItem = sItem & " yr."
                        End If
                    End If
                End If
                On Error GoTo 0

            ' These formats have no conversion, so the value is returned unchanged, as it is for
            ' any format not listed.
            Case TransTypeFormat.mmFormatDecimalChar15
            Case TransTypeFormat.mmFormatDecimalChar16
            Case TransTypeFormat.mmFormatYmdDataFullDelimiter
            Case TransTypeFormat.mmFormatYmdDataYearMonthDelimiter
            Case TransTypeFormat.mmFormatDateChar8_EnterDischarge
            Case TransTypeFormat.mmFormatDateChar8_DischargeEntered
        End Select   ' case iType


        ' The result is whatever sItem holds after the case ran, the original input when no case
        ' changed it.
        FormatBase = sItem
        On Error GoTo 0

    End Function

    ''' <summary>
    ''' Turns a stored 24-hour "hhmm" time into "h:mm A" or "h:mm P". Examples: "0000" gives "12:00
    ''' A", "0930" gives "9:30 A", "1200" gives "12:00 P", "1430" gives "2:30 P".
    ''' </summary>
    Public Sub DBFormatConvertTime(ByVal sTemp As String, ByRef sItem As String)
        If Mid(Trim(sTemp), 1, 2) = "00" Then
            sItem = "12:" & Mid(sTemp, 3, 2) & " A"
        ElseIf Mid(sTemp, 1, 2) = "12" Then
            sItem = "12:" & Mid(sTemp, 3, 2) & " P"
        ElseIf Mid(sTemp, 1, 2) <= "11" Then
            sItem = Mid(sTemp, 1, 2) & ":" & Mid(sTemp, 3, 2) & " A"
            ' A leading zero is dropped by keeping at most six characters from position 2: "09:30
            ' A" becomes "9:30 A".
            If Mid(sItem, 1, 1) = "0" Then
                sItem = Mid(sItem, 2, 6)
            End If
        Else
            ' Str puts a leading space before the number: "1430" builds " 2:30 P", which the Trim
            ' below cleans.
            sItem = Str(Val(Mid(sTemp, 1, 2)) - 12) & ":" & Mid(sTemp, 3, 2) & " P"
            If Mid(sItem, 1, 1) = "0" Then
                sItem = Mid(sItem, 2, 6)
            End If
        End If

        sItem = Trim(sItem)
        ' Empty input builds ": A", which is returned as vbNullString.
        If sItem = ": A" Or sItem = ": P" Then sItem = vbNullString
        ' "2400" would otherwise come out as "12:00 P", so it is set to "12:00 A".
        If sTemp = "2400" Then
            sItem = "12:00 A"
        End If
    End Sub
    ''' <summary>
    ''' Same conversion as DBFormatConvertTime for "hhmmss" input: "143000" gives "2:30:00 P" and
    ''' "093015" gives "9:30:15 A". It has no special case for "2400".
    ''' </summary>
    Public Sub DBFormatConvertTimewSS(ByVal sTemp As String, ByRef sItem As String)
        If Mid(Trim(sTemp), 1, 2) = "00" Then
            sItem = "12:" & Mid(sTemp, 3, 2) & ":" & Mid(sTemp, 5, 2) & " A"
        ElseIf Mid(sTemp, 1, 2) = "12" Then
            sItem = "12:" & Mid(sTemp, 3, 2) & ":" & Mid(sTemp, 5, 2) & " P"
        ElseIf Mid(sTemp, 1, 2) <= "11" Then
            sItem = Mid(sTemp, 1, 2) & ":" & Mid(sTemp, 3, 2) & ":" & Mid(sTemp, 5, 2) & " A"
            If Mid(sItem, 1, 1) = "0" Then
                sItem = Mid(sItem, 2, 9)
            End If
        Else
            sItem = Str(Val(Mid(sTemp, 1, 2)) - 12) & ":" & Mid(sTemp, 3, 2) & ":" & Mid(sTemp, 5, 2) & " P"
            If Mid(sItem, 1, 1) = "0" Then
                sItem = Mid(sItem, 2, 9)
            End If
        End If

        sItem = Trim(sItem)
        ' Empty input builds ":: A", which is returned as vbNullString.
        If sItem = ":: A" Or sItem = ":: P" Then sItem = vbNullString
    End Sub

    ''' <summary>
    ''' TimeStampUser's flag, read from the stored timestamp user text: True or False as written,
    ''' or a number other than 0. Any other text gives False.
    ''' </summary>
    Public Function TimeStampUserFlag(ByVal sTSUser As String) As Boolean
        Dim bValue As Boolean
        ' Boolean.TryParse ignores case and surrounding white space, so " true " gives True.
        If Boolean.TryParse(sTSUser, bValue) Then
            Return bValue
        End If
        Dim dValue As Double
        ' Double.TryParse here uses the current culture; "-1" gives True and "0.0" gives False.
        If Double.TryParse(sTSUser, dValue) Then
            Return dValue <> 0
        End If
        ' Nothing, empty text or words such as "Yes" end here.
        Return False
    End Function

End Module ' end of modODBC
