' Builds report dates relative to the cached current date in msDate, loads INI settings into the
' class's module-level fields, and records and shows error details. MMGetFormattedDate picks a
' base date, applies an interval offset, adjusts for weekdays or month end, and returns either
' mm/dd/yyyy or yyyymmdd. LoadMicroMedINICache reads values from the INI file named by IniFileName
' into fields so later code can use them without reading the file again. The MMErrorMsg overloads
' and MMErrorMsgEx store the last error in shared fields, write to the log or show a critical
' message box, and ClearError resets those fields.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports GalraNo.Epm.Components.Misc.VB6Helper
Imports GalraNo.DataAccess.Epm.Misc


Imports GalraNo.Epm.Utilities


Partial Public Class MITAREXMisc
    Inherits MarshalByRefObject


#Region "MMGetFormattedDate"
    ''' <summary>
    ''' Returns a date in three stages: choose a base date from msDate, which the slicing below
    ''' treats as an eight-digit yyyymmdd string; shift it by sInterval and iNumber; then apply the
    ''' weekday and month-end adjustments. Example: msDate 20240515, iDateSelection mmCurBeginMonth,
    ''' sInterval "m", iNumber -1 and bFormatDate False gives base 20240501, then 04/01/2024, and
    ''' the result is 20240401. Because iNumber is ByRef, the fiscal-year cases change the caller's
    ''' variable as well.
    ''' </summary>
    Private Function MMGetFormattedDate(ByRef iDateSelection As Short, ByRef sInterval As String, ByRef iNumber As Short, ByRef bEndOfYearMonth As Boolean, ByRef bFormatDate As Boolean) As String
        Dim sDate As String = String.Empty
        Dim iWeekday As Short
        Dim IDayMod As Short

        ' The base dates stay in yyyymmdd form, so the string comparisons in the fiscal cases
        ' order them in the same way as the calendar.
        Select Case iDateSelection
            Case mmTodaysDate
                sDate = msDate
            Case mmCurBeginMonth
                sDate = Left(msDate, 6) & "01"
            Case mmCurBeginYear
                sDate = Left(msDate, 4) & "0101"
            Case mmCurEndYear
                sDate = Left(msDate, 4) & "1231"
            Case mmLastWeek, mmLastWeekDay
                sDate = msDate
            Case mmQuarterEnd
                sDate = Left(msDate, 4) & "0101"
            Case mmNextWeek, mmNextWeekDay
                sDate = msDate
            Case mmFiscalBeginYear
                ' miReportFirstQtr 0 to 3 picks the month in which the fiscal year starts:
                ' January, April, July or October.
                Select Case miReportFirstQtr
                    Case 0
                        sDate = Left(msDate, 4) & "0101"
                    Case 1
                        sDate = Left(msDate, 4) & "0401"
                    Case 2
                        sDate = Left(msDate, 4) & "0701"
                    Case 3
                        sDate = Left(msDate, 4) & "1001"
                End Select
                ' If the fiscal start in this calendar year is still in the future, the current
                ' fiscal year began last year, so the offset moves back one. Example: msDate
                ' 20240215 with miReportFirstQtr 1 gives 20240401 > 20240215, so iNumber drops by
                ' one and "yyyy" yields 04/01/2023.
                If sDate > msDate Then iNumber = iNumber - 1
            Case mmFiscalEndYear
                Select Case miReportFirstQtr
                    Case 0
                        sDate = Left(msDate, 4) & "1231"
                    Case 1
                        sDate = Left(msDate, 4) & "0331"
                    Case 2
                        sDate = Left(msDate, 4) & "0630"
                    Case 3
                        sDate = Left(msDate, 4) & "0930"
                End Select
                ' If this calendar year's fiscal end has already passed, the current fiscal year
                ' ends next year. Example: msDate 20240515 with miReportFirstQtr 1 gives 20240331
                ' < 20240515, so iNumber rises by one and "yyyy" yields 03/31/2025.
                If sDate < msDate Then iNumber = iNumber + 1
            Case Else
                sDate = msDate
        End Select

        ' Inserts slashes, turning 20240515 into 2024/05/15, so that the CDate calls below can
        ' parse the value.
        sDate = VB6Helper.Format(sDate, "####/##/##", VB6Helper.FormatTypes.StringFormat)

        Select Case sInterval
            Case "d", "m", "yyyy"
                ' Day, month and year intervals add iNumber units to the base date. For "m" and
                ' "yyyy", DateAdd clamps to the last valid day of the target month.
                sDate = VB6Helper.Format(CStr(DateAdd(sInterval, iNumber, CDate(sDate))), "mm/dd/yyyy", VB6Helper.FormatTypes.DateFormat)
            Case "w"
                ' For "w", iNumber is not used. The last-week and next-week selections move a
                ' whole week first, and then every "w" date is rolled back to the Sunday of its
                ' week.
                If iDateSelection = mmLastWeek Then sDate = VB6Helper.Format(CStr(DateAdd(DateInterval.WeekOfYear, -1, CDate(sDate))), "mm/dd/yyyy", VB6Helper.FormatTypes.DateFormat)
                If iDateSelection = mmNextWeek Then sDate = VB6Helper.Format(CStr(DateAdd(DateInterval.WeekOfYear, 1, CDate(sDate))), "mm/dd/yyyy", VB6Helper.FormatTypes.DateFormat)
                iWeekday = CShort(Weekday(CDate(sDate), FirstDayOfWeek.Sunday))
                iWeekday = iWeekday - 1
                ' Weekday counts Sunday as 1, so subtracting Weekday minus one lands on Sunday.
                ' Example: Wednesday 2024/05/15 has weekday 4, so 3 days back gives 05/12/2024.
                sDate = VB6Helper.Format(CStr(DateAdd(DateInterval.Day, -iWeekday, CDate(sDate))), "mm/dd/yyyy", VB6Helper.FormatTypes.DateFormat)
            Case "q"
                ' Adds iNumber quarters. For mmQuarterEnd the base is January 1, so the step below
                ' gives the last day of the quarter before. Example: iNumber 2 gives 07/01, then
                ' 06/30.
                sDate = VB6Helper.Format(CStr(DateAdd(sInterval, iNumber, CDate(sDate))), "mm/dd/yyyy", VB6Helper.FormatTypes.DateFormat)
                If iDateSelection = mmQuarterEnd Then sDate = VB6Helper.Format(CStr(DateAdd(DateInterval.Day, -1, CDate(sDate))), "mm/dd/yyyy", VB6Helper.FormatTypes.DateFormat)
            Case Else
                ' Any other interval leaves the date unshifted, still in yyyy/mm/dd form, which
                ' the later CDate and Format calls still parse.
                sDate = sDate
        End Select

        ' Next business day: Friday (6) moves 3 days, Saturday (7) moves 2 and Sunday (1) moves 1,
        ' so each of them lands on Monday. Any other day moves forward one day.
        If iDateSelection = mmNextWeekDay Then
            iWeekday = CShort(Weekday(CDate(sDate), FirstDayOfWeek.Sunday))
            If iWeekday = 6 Or iWeekday = 7 Or iWeekday = 1 Then
                Select Case iWeekday
                    Case 6
                        IDayMod = 3
                    Case 7
                        IDayMod = 2
                    Case 1
                        IDayMod = 1
                End Select
                sDate = VB6Helper.Format(CStr(DateAdd(DateInterval.Day, IDayMod, CDate(sDate))), "mm/dd/yyyy", VB6Helper.FormatTypes.DateFormat)
            Else
                sDate = VB6Helper.Format(CStr(DateAdd(DateInterval.Day, 1, CDate(sDate))), "mm/dd/yyyy", VB6Helper.FormatTypes.DateFormat)
            End If
        End If

        ' Previous business day: Monday (2) moves back 3 days, Sunday (1) back 2 and Saturday (7)
        ' back 1, so each of them lands on Friday. Any other day moves back one day.
        If iDateSelection = mmLastWeekDay Then
            iWeekday = CShort(Weekday(CDate(sDate), FirstDayOfWeek.Sunday))
            If iWeekday = 2 Or iWeekday = 7 Or iWeekday = 1 Then
                Select Case iWeekday
                    Case 2
                        IDayMod = 3
                    Case 1
                        IDayMod = 2
                    Case 7
                        IDayMod = 1
                End Select
                sDate = VB6Helper.Format(CStr(DateAdd(DateInterval.Day, -IDayMod, CDate(sDate))), "mm/dd/yyyy", VB6Helper.FormatTypes.DateFormat)
            Else
                sDate = VB6Helper.Format(CStr(DateAdd(DateInterval.Day, -1, CDate(sDate))), "mm/dd/yyyy", VB6Helper.FormatTypes.DateFormat)
            End If
        End If

        ' Gives the day before the same date next month. That is the month end when sDate is the
        ' first of a month: for example, 02/01/2024 becomes 03/01/2024 and then 02/29/2024.
        If bEndOfYearMonth Then
            sDate = VB6Helper.Format(CStr(DateAdd(DateInterval.Month, 1, CDate(sDate))), "mm/dd/yyyy", VB6Helper.FormatTypes.DateFormat)
            sDate = VB6Helper.Format(CStr(DateAdd(DateInterval.Day, -1, CDate(sDate))), "mm/dd/yyyy", VB6Helper.FormatTypes.DateFormat)
        End If

        ' The final format is chosen by the caller: mm/dd/yyyy for display, or yyyymmdd for the
        ' same compact form as msDate.
        If bFormatDate Then
            sDate = VB6Helper.Format(sDate, "mm/dd/yyyy", VB6Helper.FormatTypes.DateFormat)
        Else
            sDate = VB6Helper.Format(sDate, "yyyymmdd", VB6Helper.FormatTypes.DateFormat)
        End If

        Return sDate
    End Function
#End Region

#Region "MMiniLoad"
    ''' <summary>
    ''' Each flag is True only when its INI value equals "TRUE" in any letter case, so a missing or
    ''' empty key gives False unless a default is passed. Numeric settings fall back to fixed
    ''' defaults when the value is empty or not numeric.
    ''' </summary>
    Public Sub LoadMicroMedINICache()
        'Purpose:  To set MACROMEDIC Module Level Variables to be used
        '          throughout the Practice Management Application.
        'Wrapper Inputs:  None
        'Wrapper Outputs:  None


        ''*** OOPS this does not get populated when completeing the other initializing steps****

        'Purpose: To take the active INI file and load any frequently used variables into memory
        '         for faster access in loops and other situations.

        Dim sBuffer As String = String.Empty

        sBuffer = IniHelper.ReadString("APPLICATION", "UnloadChart", String.Empty, IniFileName)
        ' IIf returns an Object, and with Option Strict Off it is converted to the field's type
        ' when assigned.
        mbUnloadChart = IIf(sBuffer.ToUpper() = "TRUE", True, False)

        sBuffer = IniHelper.ReadString("ENVIRONMENT", "SearchAheadDelay", String.Empty, IniFileName)
        ' An empty or non-numeric SearchAheadDelay falls back to 250.
        If IsNumeric(sBuffer) Then
            miSearchAheadDelay = CShort(sBuffer)
        Else
            miSearchAheadDelay = 250
        End If

        sBuffer = IniHelper.ReadString("DEBUG", "DebugBizModel", String.Empty, IniFileName)
        mbDebugBizModel = IIf(sBuffer.ToUpper() = "TRUE", True, False)

        sBuffer = IniHelper.ReadString("AdvBizModel", "EnableAdvBizModel", String.Empty, IniFileName)
        ' This flag is the reverse of the others: only "N" disables it, so a missing or empty key
        ' leaves the model enabled.
        mbEnableAdvBizModel = IIf(sBuffer.ToUpper() = "N", False, True)

        msExportDefaultFolder = IniHelper.ReadString("Export", "DefaultFolder", String.Empty, IniFileName)

        msSendDirectory = IniHelper.ReadString("CLAIMS", "Send_Directory", String.Empty, IniFileName)
        msSendFile = IniHelper.ReadString("CLAIMS", "Send_File", String.Empty, IniFileName)
        msArchivedClaimsLog = IniHelper.ReadString("CLAIMS", "ArchivedClaimsLog", String.Empty, IniFileName)

        ' "100" is both the default for a missing key and the fallback for a non-numeric value, so
        ' the write size is 100 in either case.
        sBuffer = IniHelper.ReadString("CLAIMS", "ClaimWriteSize", "100", IniFileName)
        If IsNumeric(sBuffer) Then
            miClaimWriteSize = CShort(sBuffer)
        Else
            miClaimWriteSize = 100
        End If

        ' LocalDirectory has to be read before the error-log fallback and the
        ' ManagedCareClientPath assignment below, because both build on it.
        msLocalDirectory = IniHelper.ReadString("ENVIRONMENT", "LocalDirectory", String.Empty, IniFileName)

        msErrorLogfile = IniHelper.ReadString("ENVIRONMENT", "ErrorLogfile", String.Empty, IniFileName)
	    ' The error log path is searched in order: ENVIRONMENT, then ODBC_API, then a default file
	    ' in the local directory.
	    If String.IsNullOrEmpty(msErrorLogfile) Then
            msErrorLogfile = IniHelper.ReadString("ODBC_API", "ErrorLogfile", String.Empty, IniFileName)
            If String.IsNullOrEmpty(msErrorLogfile) Then
                ' Adds a separator only when the directory lacks a trailing backslash: "C:\App"
                ' becomes "C:\App\NGEPMODBCError.log". This derived path is not written back to
                ' the INI file.
                msErrorLogfile = If (msLocalDirectory.EndsWith("\"), msLocalDirectory & "NGEPMODBCError.log", msLocalDirectory & "\NGEPMODBCError.log")
            Else
                ' A path found only under ODBC_API is copied into ENVIRONMENT, so later loads find
                ' it at the first lookup.
                IniHelper.WriteString("ENVIRONMENT", "ErrorLogfile", msErrorLogfile, IniFileName)
            End If
        End If

        msSplashBitmap = IniHelper.ReadString("Splash", "BMP", String.Empty, IniFileName)
        sBuffer = IniHelper.ReadString("Splash", "SuppressAnimation", String.Empty, IniFileName)
        mbSuppressAnimation = IIf(sBuffer.ToUpper() = "TRUE", True, False)

        msOLEPollInt = IniHelper.ReadString("ENVIRONMENT", "OLEPollInt", String.Empty, IniFileName)
        sBuffer = IniHelper.ReadString("ENVIRONMENT", "DisableHook", String.Empty, IniFileName)
        mbDisableHook = IIf(sBuffer.ToUpper() = "TRUE", True, False)
        sBuffer = IniHelper.ReadString("ENVIRONMENT", "AlternateIns", String.Empty, IniFileName)
        mbAlternateIns = IIf(sBuffer.ToUpper() = "TRUE", True, False)

        ' The ERA posting flags pass "FALSE" as their default, which gives the same False result
        ' as a missing key.
        sBuffer = IniHelper.ReadString("ERA_POSTING", "CreditBal", "FALSE", IniFileName)
        mbCreditBal = IIf(sBuffer.ToUpper() = "TRUE", True, False)
        sBuffer = IniHelper.ReadString("ERA_POSTING", "NoZero", "FALSE", IniFileName)
        mbNoZero = IIf(sBuffer.ToUpper() = "TRUE", True, False)
        msTrackingDesc = IniHelper.ReadString("ERA_POSTING", "TrackingDesc", "PAYER", IniFileName)
        msERAFileName = IniHelper.ReadString("ERA_POSTING", "EraFilename", String.Empty, IniFileName)
        msTransDate = IniHelper.ReadString("ERA_POSTING", "TransDate", String.Empty, IniFileName)
        msPosCapitation = IniHelper.ReadString("ERA_POSTING", "PosCapitation", String.Empty, IniFileName)
        msNegCapitation = IniHelper.ReadString("ERA_POSTING", "NegCapitation", String.Empty, IniFileName)
        msTransStatusOption = IniHelper.ReadString("ERA_POSTING", "TransStatusOption", String.Empty, IniFileName)
        msTransStatusCode = IniHelper.ReadString("ERA_POSTING", "TransStatusCode", String.Empty, IniFileName)
        sBuffer = IniHelper.ReadString("ERA_POSTING", "SecondaryAdj", "FALSE", IniFileName)
        msSecondaryAdj = IIf(sBuffer.ToUpper() = "TRUE", True, False)

        msSiteName = IniHelper.ReadString("ENVIRONMENT", "SiteName", String.Empty, IniFileName)

        msManagedCareServerPath = IniHelper.ReadString("ENVIRONMENT", "ManagedCareServerPath", String.Empty, IniFileName)
        msManagedCareDemoMode = IniHelper.ReadString("ENVIRONMENT", "ManagedCareDemoMode", String.Empty, IniFileName)
        msPreServiceDemoMode = IniHelper.ReadString("ENVIRONMENT", "PreServiceDemoMode", String.Empty, IniFileName)
        msEPMActiveInfoFileLocation = IniHelper.ReadString("ENVIRONMENT", "EPMActiveInfoFileLocation", String.Empty, IniFileName)

        ' The client path always mirrors LocalDirectory, and mbReportServerSite is set True
        ' whatever the INI file holds.
        msManagedCareClientPath = msLocalDirectory
        mbReportServerSite = True
        sBuffer = IniHelper.ReadString("LOGON", "Override", String.Empty, IniFileName)
        mbLogonOverride = IIf(sBuffer.ToUpper() = "TRUE", True, False)

        msLastOperator = IniHelper.ReadString("LOGON", "Last_Operator", String.Empty, IniFileName)
        msLastProvider = IniHelper.ReadString("LOGON", "Last_Provider", String.Empty, IniFileName)
        msLastEnterprise = IniHelper.ReadString("LOGON", "Last_Enterprise", String.Empty, IniFileName)

        sBuffer = IniHelper.ReadString("ENVIRONMENT", "SystemStable", String.Empty, IniFileName)
        mbSystemStable = IIf(sBuffer.ToUpper() = "TRUE", True, False)

        ' The form offsets are kept as raw strings, and each form type reads its own section.
        msHCFA1500XOffSet = IniHelper.ReadString("1500Settings", "XOffset", String.Empty, IniFileName)
        msHCFA1500YOffSet = IniHelper.ReadString("1500Settings", "YOffset", String.Empty, IniFileName)

        msADAXOffSet = IniHelper.ReadString("ADASettings", "XOffset", String.Empty, IniFileName)
        msADAYOffSet = IniHelper.ReadString("ADASettings", "YOffset", String.Empty, IniFileName)

        msUB92XOffSet = IniHelper.ReadString("UB92Settings", "XOffset", String.Empty, IniFileName)
        msUB92YOffSet = IniHelper.ReadString("UB92Settings", "YOffset", String.Empty, IniFileName)

        msCMS1500XOffSet = IniHelper.ReadString("CMS1500Settings", "XOffset", String.Empty, IniFileName)
        msCMS1500YOffSet = IniHelper.ReadString("CMS1500Settings", "YOffset", String.Empty, IniFileName)

        msUB04XOffSet = IniHelper.ReadString("UB04Settings", "XOffset", String.Empty, IniFileName)
        msUB04YOffSet = IniHelper.ReadString("UB04Settings", "YOffset", String.Empty, IniFileName)

        msADA06XOffSet = IniHelper.ReadString("ADA06Settings", "XOffset", String.Empty, IniFileName)
        msADA06YOffSet = IniHelper.ReadString("ADA06Settings", "YOffset", String.Empty, IniFileName)

        sBuffer = IniHelper.ReadString("REPORT_SERVER", "OverrideMemorizedDB", String.Empty, IniFileName)
        mbOverrideMemorizedDB = IIf(sBuffer.ToUpper() = "TRUE", True, False)

        msStationID = IniHelper.ReadString("ActiveStations", "Station_id", String.Empty, IniFileName)

        msLastSelectedDirectory = IniHelper.ReadString("ICS_SETTINGS", "LastSelectedDirectory", String.Empty, IniFileName)
        msLastAquireProfile = IniHelper.ReadString("ICS_SETTINGS", "LastAquireProfile", String.Empty, IniFileName)
        msLastScanTemplate = IniHelper.ReadString("ICS_SETTINGS", "LastScanTemplate", String.Empty, IniFileName)

        ' ScaleToGray passes "TRUE" as its default, so unlike most flags it is on when the key is
        ' missing.
        sBuffer = IniHelper.ReadString("ICS_SETTINGS", "ScaleToGray", "TRUE", IniFileName)
        mbScaleToGray = IIf(sBuffer.ToUpper() = "TRUE", True, False)

        sBuffer = IniHelper.ReadString("ICS_SETTINGS", "NonPersonSearch", String.Empty, IniFileName)
        mbNonPersonSearch = IIf(sBuffer.ToUpper() = "TRUE", True, False)

        msLastImageState = IniHelper.ReadString("ICS_SETTINGS", "LastImageState", String.Empty, IniFileName)
        ' Gamma, contrast, brightness and gray threshold each use the same value as both the INI
        ' default and the non-numeric fallback: 2, 1, 1 and 40.
        sBuffer = IniHelper.ReadString("ICS_SETTINGS", "Gamma", "2", IniFileName)
        If IsNumeric(sBuffer) Then
            mdGamma = Convert.ToDouble(sBuffer)
        Else
            mdGamma = 2
        End If
        sBuffer = IniHelper.ReadString("ICS_SETTINGS", "Contrast", "1", IniFileName)
        If IsNumeric(sBuffer) Then
            mdContrast = Convert.ToDouble(sBuffer)
        Else
            mdContrast = 1
        End If
        sBuffer = IniHelper.ReadString("ICS_SETTINGS", "Brightness", "1", IniFileName)
        If IsNumeric(sBuffer) Then
            mdBrightness = Convert.ToDouble(sBuffer)
        Else
            mdBrightness = 1
        End If
        sBuffer = IniHelper.ReadString("ICS_SETTINGS", "GrayThreshold", "40", IniFileName)
        If IsNumeric(sBuffer) Then
            mdGrayThreshold = Convert.ToDouble(sBuffer)
        Else
            mdGrayThreshold = 40
        End If
        msDashReportDirectory = IniHelper.ReadString("DASHBOARD", "ReportDirectory", String.Empty, IniFileName)
        ' The template IDs pass Nothing as the default, where the other string settings pass
        ' String.Empty.
        msFormTemplateID = IniHelper.ReadString("TEMPLATE_PRINTING", "FormTemplate_Id", Nothing, IniFileName)
        msLabelTemplateID = IniHelper.ReadString("TEMPLATE_PRINTING", "LabelTemplate_Id", Nothing, IniFileName)

        sBuffer = IniHelper.ReadString("ENVIRONMENT", "PrintScreenInProfile", String.Empty, IniFileName)
        mbPrintScreenInProfile = IIf(sBuffer.ToUpper() = "TRUE", True, False)

    End Sub

#End Region

#Region "MMErrorMsg"
    ''' <summary>
    ''' Records the error in the shared last-error fields and then shows it. The number and
    ''' description come from Err, while HelpContext, HelpFile and Source come from oErr. The stored
    ''' source has the caller and routine appended as "[from Caller.Routine]".
    ''' </summary>
    <ComVisible(False)>
    Public Sub MMErrorMsg(ByRef oErr As ErrObject, ByRef sCaller As String, ByRef sRoutine As String)
        'Purpose:     To handle unexpected ERRORS that may occur at run-time.
        '             The procedure uses a typical error message box and includes
        '             the error number, description, source, and routine.
        'Wrapper Inputs:  oErr - The VB Err Object
        '                 sCaller  -  Descriptive string for calling DLL object name
        '                 sRoutine  -  Routine or Function name within the calling DLL
        'Wrapper Outputs:   None

        'Store the current ERR data in a public location
        msErrorDescription = Err.Description
        mlErrorHelpContext = oErr.HelpContext
        msErrorHelpfile = oErr.HelpFile
        mlErrorNumber = Err.Number
        'Concatinated the store of the error parameters
        msErrorSource = oErr.Source & " [from " & sCaller & "." & sRoutine & "]"

        Dim sMessage As String = String.Empty

        ' The box lists number, description, source and caller on separate lines, followed by a
        ' blank line and ErrorContactMsg.
        sMessage = sMessage & "Error Number:  " & Trim(CStr(Err.Number)) & vbCrLf
        sMessage = sMessage & "Error Description:  " & Trim(Err.Description) & vbCrLf
        sMessage = sMessage & "Error Source:  " & Trim(oErr.Source) & vbCrLf
        sMessage = sMessage & "Called By:  " & sCaller & "." & sRoutine & vbCrLf
        sMessage = sMessage & vbCrLf
        sMessage = sMessage & ErrorContactMsg

        ShowMessageBox(sMessage, MsgBoxStyle.Critical, "")

    End Sub

    ''' <summary>
    ''' Exception overload: it stores the message, help link and source, but leaves mlErrorNumber
    ''' and mlErrorHelpContext at their earlier values. It first logs a detailed entry and then
    ''' shows a shorter message to the user.
    ''' </summary>
    Public Sub MMErrorMsg(ex As Exception, Optional sCaller As String = "", Optional sRoutine As String = "")
        Dim sbDetailError As New System.Text.StringBuilder
        Dim sMessage As String = ""
        msErrorDescription = ex.Message
        msErrorHelpfile = ex.HelpLink
        msErrorSource = ex.Source

        ' The log entry starts with practice, user and version details, and ex.ToString() then
        ' adds the exception type, message and stack trace.
        sbDetailError.Append("Practice ID: ")
        sbDetailError.Append(PracticeID)
        sbDetailError.Append("; Practice Name: ")
        sbDetailError.Append(PracticeName)
        sbDetailError.Append("; User: ")
        sbDetailError.Append(User)
        sbDetailError.Append("; Version: ")
        sbDetailError.AppendLine(Version)
        sbDetailError.Append(ex.ToString())

        'Log exception to file
        WriteToLogFile(ExceptionLogfile, sbDetailError.ToString())

        ' The detailed text has already been written to the log, so the builder is emptied and
        ' reused for the shorter user message.
        sbDetailError = sbDetailError.Clear()

        sbDetailError.Append("Error Message: ")
        sbDetailError.AppendLine(ex.Message)
        sbDetailError.AppendLine("")
        sbDetailError.AppendLine(ErrorContactMsg)
        ShowMessageBox(sbDetailError.ToString, MsgBoxStyle.Critical, "")
    End Sub

    'Raise Exception from Provider Dll
    Public Sub MMErrorMsgAndReRaise(ex As Exception)
        ' Always reports the exception first. Only in silent mode is it thrown again, so callers
        ' running silently still get the exception after it has been logged.
        MMErrorMsg(ex)
        If mbSilentMode Then
            Throw ex
        End If
    End Sub

    ''' <summary>
    ''' Does the same as the ErrObject overload but takes the error values as parameters.
    ''' HelpContext and HelpFile have no source here, so they are reset to 0 and empty.
    ''' </summary>
    Public Sub MMErrorMsgEx(ByRef lErrNumber As Integer, ByRef sErrDescription As String, ByRef sErrSource As String, ByRef sCaller As String, ByRef sRoutine As String)
        'Purpose: To show an error message and allow the user to report it to Customer Care.
        'Wrapper Inputs:  lErrNumber - The ERR Object Number
        '                 sErrDescription - The ERR Object Description
        '                 sErrSource - The ERR Object Source
        '                 sCaller  -  Descriptive string for calling DLL object name
        '                 sRoutine  -  Routine or Function name within the calling DLL
        'Wrapper Outputs:   None
        Dim sMessage As String

        'Store the current ERR data in a public location
        msErrorDescription = sErrDescription
        mlErrorHelpContext = 0
        msErrorHelpfile = String.Empty
        mlErrorNumber = lErrNumber
        msErrorSource = sErrSource & " [from " & sCaller & "." & sRoutine & "]"

        sMessage = String.Empty
        sMessage = sMessage & "Error Number:  " & Trim(CStr(lErrNumber)) & vbCrLf
        sMessage = sMessage & "Error Description:  " & Trim(sErrDescription) & vbCrLf
        sMessage = sMessage & "Error Source:  " & Trim(sErrSource) & vbCrLf
        sMessage = sMessage & "Called By:  " & sCaller & "." & sRoutine & vbCrLf
        sMessage = sMessage & vbCrLf
        sMessage = sMessage & ErrorContactMsg

        ShowMessageBox(sMessage, MsgBoxStyle.Critical, "")

    End Sub
#End Region

#Region "ClearError"
    ''' <summary>
    ''' Resets all five last-error fields that the MMErrorMsg overloads and MMErrorMsgEx fill, so no
    ''' earlier error details remain in them.
    ''' </summary>
    Public Sub ClearError()
        'Clear the public variable holding last error
        msErrorDescription = String.Empty
        mlErrorHelpContext = 0
        msErrorHelpfile = String.Empty
        mlErrorNumber = 0
        msErrorSource = String.Empty
    End Sub
#End Region

End Class
