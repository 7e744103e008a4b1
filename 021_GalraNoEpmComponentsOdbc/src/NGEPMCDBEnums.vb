''' <summary>
''' Format codes of a transaction column. The last three digits pick the format (FormatBase and
''' DBLoadArrayPreProcess compare "Mod 1000"); the thousands digit adds a rule: 1 clips the text to
''' a label, 2 upper case, 3 lower case, 4 writes an empty value as NULL (FormatQuotesBase).
''' </summary>
Public Enum TransTypeFormat
        mmFormatString = 0
        ngString = 0
        mmFormatAlphaNumChar15 = 1
        mmFormatAlphaNumChar3 = 2
        mmFormatAlphaNumChar35 = 3
        mmFormatAlphaNumChar35MIX = 4
        mmFormatAmount = 6
        mmFormatAlphaNumChar5 = 7
        mmFormatAlphaNumChar9 = 8
        mmFormatBinaryDirect = 10
        mmFormatBinaryImage = 52
        mmFormatRate = 12
        mmFormatBinaryKeepInCache = 13
        mmFormatBlanktoNull = 14
        mmFormatClob = 15
        mmFormatHBarAmount = 16
        mmFormatQuantity = 17
        mmFormatColor = 19
        mmFormatColorCell = 20
        mmFormatDate = 21
        mmFormatDateTwoFields = 22
        mmFormatCounter = 23
        mmFormatCounterGrpCtlNbr = 24
        mmFormatCounterPrint = 25
        mmFormatAccountTextBox = 26
        mmFormatDateChar10 = 27
        mmFormatDateChar10DB = 28
        mmFormatDateChar13 = 29
        mmFormatAcctMaskTextBox = 30
        mmFormatDateChar6 = 31
        mmFormatDateChar6DB = 32
        mmFormatDateChar6DD = 33
        mmFormatDateChar6QD = 34
        mmFormatDateChar8 = 35
        mmFormatDateChar8SH = 36
        mmFormatDateChar8_2 = 37
        mmFormatDateChar8_3 = 38
        mmFormatDateChar8_4 = 39
        mmFormatNumericTextBox = 40
        mmFormatDateChar8_5 = 41
        mmFormatDateChar8_6 = 42
        mmFormatDateChar8_DischargeEntered = 43
        mmFormatDateChar8_EnterDischarge = 44
        mmFormatDateInputMask = 45
        mmFormatDateRangeTime = 46
        mmFormatDateTimeTime = 47
        mmFormatYesNo = 48
        mmFormatList = 49
        mmFormatUOM = 50
        mmFormatDateTimeTimeTZ = 51
        mmFormatDecimalChar10 = 11
        mmFormatLongText = 53
        mmFormatDecimalChar11 = 54
        mmFormatDecimalChar15 = 55
        mmFormatDecimalChar16 = 56
        mmFormatDecimalChar2 = 57
        mmFormatDecimalChar3 = 58
        mmFormatDecimalChar9 = 59
        mmFormatDecimalChar9SH = 60
        mmFormatFullDateChar8 = 61
        mmFormatIDChar12Short = 62
        mmFormatDateRangeDate = 63
        mmFormatIPAddress = 65
        mmFormatIPAddressSH = 66
        mmFormatTextBox = 68
        mmFormatIPAddressSp6 = 69
        mmFormatIsNullN = 70
        mmFormatLogical = 71
        mmFormatLogicalUpper = 72
        mmFormatLogicalUpperYonly = 73
        mmFormatNoDeselect = 74
        mmFormatUCaseTextBox = 75
        mmFormatNoTrim = 76
        mmFormatPercent = 77
        mmFormatNumericChar10 = 78
        mmFormatNumericChar11 = 79
        mmFormatNumericChar12 = 80
        mmFormatNumericChar15 = 81
        mmFormatNumericChar16 = 82
        mmFormatNumericChar17 = 83
        mmFormatNumericChar18 = 84
        mmFormatNumericChar2 = 85
        mmFormatNumericChar8 = 86
        mmFormatNumericChar9 = 87
        mmFormatOptional = 88
        mmFormatOracleToDate12H = 89
        mmFormatOracleToDate24H = 90
        mmFormatOracleToDateOnly = 91
        mmFormatOracleToDateTS = 92
        mmFormatARAccount = 93
        mmFormatShowZero = 94
        mmFormatSSN = 95
        mmFormatTaxIDChar7 = 96
        mmFormatTaxIDChar9 = 97
        mmFormatTaxIDChar9Leading = 98
        mmFormatTaxIDChar9Zero = 99
        mmFormatTelephone10 = 100
        mmFormatLCaseTextBox = 101
        mmFormatEmployeeTextBox = 102
        mmFormatEmployeeList = 103
        mmFormatApproverCodeList = 104
        mmFormatDaysTwoDecimals = 105
        mmFormatAmountFourDecimals = 106
        mmFormatTelephone12 = 107
        mmFormatTelephone14 = 108
        mmFormatNumericBarAccount = 109
        mmFormatTelephone9 = 110
        mmFormatText = 111
        mmFormatTime = 112
        mmFormatTime5SecsAmPm = 113
        mmFormatTimeChar7 = 115
        mmFormatTimeChar8 = 116
        mmFormatTimeStamp = 117
        mmFormatTimeStamp2 = 118
        mmFormatVisible = 119
        mmFormatYearDiffMoYr = 120
        mmFormatYearDiffRetro = 121
        mmFormatYearDiffYr = 122
        mmFormatYearDiffYrMo = 123
        mmFormatYearMonthDay = 124
        mmFormatYmdDataFullDelimiter = 125
        mmFormatYmdDataYearMonthDelimiter = 126
End Enum

''' <summary>Audit columns DBExecManyTS/DBTransSingle add to an INSERT or UPDATE.</summary>
Public Enum SignatureFormat
    ngAllowNulls = 0
    mmSigPartial = 1
    mmSigFull = 2
End Enum

''' <summary>Result codes: -1 (the value DBExecManyTS and DBLoadArray return on success) is valid.</summary>
Public Enum ValidateCodes
    ngValid = -1
End Enum

Public Enum DBMSList
    ngSqlServer = 0
    ngOracle = 1
    ngAccess = 2
    ngDB2 = 3
    ngSYBASE = 4
    ngMSSQL = ngSqlServer
    ngDBMSSQLServer = ngSqlServer
    SQLServer = ngSqlServer
    SQL_SERVER = ngSqlServer
    ngSQL = ngSqlServer
    mmSQLServer2019 = ngSqlServer
End Enum

Public Enum CounterType
    ngCounterAccount = 1
    ngCounterApptNbr = 2
    ngCounterClaimIdNbr = 3
    ngCounterEncounterInvoice = 4
    ngCounterGrpCnrlNbr = 5
    ngCounterMedRec = 6
End Enum

Public Enum CounterMode
    ngCounterModeDisplay = 0
    ngCounterModeGetNext = 1
    ngCounterModeDatabase = 2
    ngCounterModePrint = 3
    ngCounterModeGetUpdatesSQL = 4
End Enum

Public Enum ParmDirection
    ngParmDirectionInput = 1
    ngParmDirectionOutput = 2
    ngParmDirectionInputOutput = 3
End Enum

''' <summary>Common database errors DBDescribeErrorCode maps the native error numbers to.</summary>
Public Enum NGDBERROR
    Duplicates = 1
    ForeignKey = 2
    Concatenate_Error = 3
    ConnectionReset = 4
    SqlServerUnclosedString = 5
    ResourceContentionDeadlock = 6
End Enum

Public Module DBGlobals
    Public Const NG_SUCCESS As Short = -1
    Public Const NG_FAILURE As Short = 0

    ''' <summary>Nesting depth of DBMousePointer's busy cursor.</summary>
    Public giCursorsDeep As Short
End Module
