' Sets up the ODBC connection environment for the database layer. It reads the data source and
' error-log settings from an INI file, connects, and loads system preferences and master data.
' DBInitEnvironment and DBInitDSN run the same sequence: settings into macConstants for the
' current meConnectionID, then DBConnect, then global timers, the temp path and app setup. The
' order matters because ReadIniSettings and GetDataSourceInfo write into whichever macConstants
' slot meConnectionID selects. Connect and refresh calls treat -1 as the result that lets a step
' go on. Helpers build small MITAREXTransType queries and run them through DBLoadArray or
' DBLoadSingle.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Diagnostics
Imports GalraNo.Epm.Components.Messaging
Imports GalraNo.Epm.Components.UI.Logon
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Utilities

Partial Public Class OdbcDatabaseApi
    Implements IDatabase


    ''' <summary>
    ''' Returns a row count for cTrans by running a separate COUNT(*) query on the same Table and
    ''' Where, or -1 when no count is built. Its Columns and OrderBy are not used in the count.
    ''' </summary>
    Private Function DBGetCount(ByRef cTrans As MITAREXTransType) As Integer
        '**************************************************************************************
        '*
        '* Purpose:
        '*    Get the number of rows for this SQL trans.
        '*
        '**************************************************************************************
        Dim iReturnValue As Integer
        Dim sTrans(,) As String
        Dim iCount As Integer
        Dim iRowsBound As Short
        Dim oTrans As MITAREXTransType

        oTrans = New MITAREXTransType
        sTrans = Nothing
        ' SELECT DISTINCT, transactions marked USE_SQL, a HAVING in OrderBy and a UNION in Where
        ' all return -1, because a plain COUNT(*) over Table and Where would not match the rows
        ' those queries give.
        If (UCase(Trim(cTrans.Trans)) <> "SELECT DISTINCT") And (cTrans.GenSQL <> USE_SQL) Then
            If InStr(UCase(cTrans.OrderBy), " HAVING ") > 0 Then
                iReturnValue = -1
            ElseIf InStr(UCase(cTrans.Where), " UNION ") > 0 Then
                iReturnValue = -1
            Else
                With oTrans
                    .Columns = "COUNT(*)"
                    .Trans = "Select"
                    .Table = cTrans.Table
                    .Where = cTrans.Where
                End With
                ' The fourth argument receives the number of rows loaded. sTrans is indexed
                ' (column, row), so sTrans(1, 1) holds the single count value.
                DBLoadArray(oTrans, sTrans, iRowsBound, iCount, Nothing)
                ' A count query gives exactly one row. Any other row count is reported as an SQL
                ' error and gives -1.
                If iCount = 1 Then
                    iReturnValue = QPTrim(sTrans(1, 1))
                Else
                    mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBGetCount - SQL Error - Check ODBC Error Log for details.", MsgBoxStyle.OkOnly, "")
                    iReturnValue = -1
                End If
            End If
        Else
            iReturnValue = -1
        End If
        oTrans = Nothing
        Return iReturnValue
    End Function

    ''' <summary>
    ''' Loads city, state, county, country and area code for one zip code into oTrans through
    ''' DBLoadSingle, and returns that call's result.
    ''' </summary>
    Public Function DBGetZipData(ByVal oTrans() As Object, ByVal sZip As String, ByVal iFields As Short) As Short Implements IDatabase.DBGetZipData
        '**************************************************************************************
        '*
        '* Purpose:
        '*    Set up query transaction to get city, state, county & cntry
        '*    names, then have it call the regular db query function.
        '*
        '**************************************************************************************
        Dim iReturnValue As Short
        Dim cTrans As MITAREXTransType

        cTrans = New MITAREXTransType

        With cTrans
            .Trans = "Select"
            .Table = "zip_mstr"
            ' Only the first iFields names of the comma list are meant to be taken, so a small
            ' iFields limits the query to the leading columns.
            .Columns = String_parse("city,state,county_id,country_id,area_code", ",", 1, iFields)
            ' The county and country code lists are set only when those columns are requested
            ' (iFields above 2).
            .CodeListFile(2) = String.Empty
            If iFields > 2 Then
                .CodeListFile(3) = "ml_county"
                .CodeListFile(4) = "ml_country"
            End If
            ' Single quotes are doubled so the zip value stays inside the SQL string literal.
            .Where = "where zip = '" & Replace(sZip, "'", "''") & "'"
        End With

        ' Max lengths are worked out while the state column has a blank code list. The "ct_state"
        ' list is attached only after that, for the load itself.
        DBSetMaxLengths(oTrans, cTrans, Nothing)
        cTrans.CodeListFile(2) = "ct_state"
        iReturnValue = DBLoadSingle(oTrans, cTrans, Nothing)

        cTrans = Nothing

        DBGetZipData = iReturnValue
    End Function

    Public Sub ExecuteNonQueryOneParameter(ByVal abValue() As Byte, ByVal iCurrSize As Integer) Implements IDatabase.ExecuteNonQueryOneParameter

    End Sub

    ''' <summary>
    ''' Connects the primary connection, reads system preferences, refreshes master data and sets
    ''' session globals. It returns early with any non -1 connect or CT/ML refresh result; otherwise
    ''' it returns the last refresh result.
    ''' </summary>
    Public Function DBInitEnvironment(Optional ByVal oFrm As Object = Nothing, Optional ByVal bSkipMasters As Boolean = False, Optional ByVal sConnectionString As String = Nothing) As Short Implements IDatabase.DBInitEnvironment
        Dim iReturnValue As Short
        Dim iRetval As Integer
        Dim sTemp As New VB6.VB6Helper.FixedLengthString(255)

        meConnectionID = ConnectionType.ngConnectionPrimary
        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(pMousePointer, "DBCURSOR")
        MMMisc.WriteToDebugLogFile("In NGEPMBODBCAPI::DBInitEnvironment: Before Calling 'ReadIniSettings()'...")
        ' In VB a String compared to Nothing also equals an empty string, so passing "" reads the
        ' INI settings just as omitting the argument does.
        If sConnectionString = Nothing Then
            ReadIniSettings()
        End If
        MMMisc.WriteToDebugLogFile("In NGEPMBODBCAPI::DBInitEnvironment: After Calling 'ReadIniSettings()'...")

        gsComputerName = System.Windows.Forms.SystemInformation.ComputerName

        ' GetUserName fills the 255-character buffer, and the text up to the first null character
        ' becomes the user name.
        If GetUserName(sTemp.Value, 255) > 0 Then
            gsUserName = Left(sTemp.Value, InStr(sTemp.Value, vbNullChar) - 1)
        End If

        MMMisc.WriteToDebugLogFile("In NGEPMBODBCAPI::DBInitEnvironment: Before Calling 'DBConnect()'...")
        ' It connects only when the primary slot has no environment or connection handle. When
        ' both handles are set, it reuses them and calls InitDatabaseSettings instead.
        If macConstants(meConnectionID).Hdbc = 0 AndAlso macConstants(meConnectionID).Henv = 0 Then
            If oFrm Is Nothing Then
                iReturnValue = DBConnect(0, macConstants(meConnectionID).DSN, True)
            Else
                iReturnValue = DBConnect(oFrm.Handle.ToInt32(), macConstants(meConnectionID).DSN, True)
            End If
            ' After a first connect with the flag True succeeds, Conn is cleared. When a form is
            ' given, a second connect with the flag False runs against the same DSN.
            If iReturnValue <> -1 Then
                macConstants(meConnectionID).Conn = String.Empty
                If oFrm IsNot Nothing Then
                    iReturnValue = DBConnect(oFrm.Handle.ToInt32(), macConstants(meConnectionID).DSN, False)
                End If
            End If
            If iReturnValue <> -1 Then
                Return iReturnValue
            End If
        Else
            InitDatabaseSettings()
        End If
        MMMisc.WriteToDebugLogFile("In NGEPMBODBCAPI::DBInitEnvironment: After Calling 'DBConnect()'...")

        MMMisc.WriteToDebugLogFile("In NGEPMBODBCAPI::DBInitEnvironment: Before Calling 'ReadSystemPreferences()'...")
        ReadSystemPreferences()
        MMMisc.WriteToDebugLogFile("In NGEPMBODBCAPI::DBInitEnvironment: After Calling 'ReadSystemPreferences()'...")

        ' The alternate image DSN is connected only when ReadSystemPreferences has set
        ' meImageStorage to the alternate type. By then macConstants(1) holds that DSN.
        If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
            iReturnValue = ConnectToAlternateDSN(Nothing)
        End If

        glLogoutTimer = CInt(DateAndTime.Timer)
        gbLogoutBypassFlag = False

        ' The INIT_CT and INIT_ML results are overwritten straight away. Only the CT and ML
        ' refreshes can end the method early.
        iReturnValue = DBRefreshMasters("INIT_CT")
        iReturnValue = DBRefreshMasters("INIT_ML")
        If Not bSkipMasters Then
            iReturnValue = DBRefreshMasters("CT")
            If iReturnValue <> -1 Then
                Return iReturnValue
            End If
            iReturnValue = DBRefreshMasters("ML")
            If iReturnValue <> -1 Then
                Return iReturnValue
            End If
        End If

        DBInitMaxLengths()

        gbShowDBMousePointer = True

        ' These fixed seed dates put msDBLastDateTime one month before msNowLastDateTime.
        msDBLastDateTime = "01/01/1990"
        msNowLastDateTime = "02/01/1990"

        gbTSEnableFlag = False

        'Get name of temp directory from MicroSoft
        iRetval = GetTempPath(255, sTemp.Value)
        ' The temp path is cut at its null terminator, then GetShortName converts it to its short
        ' form.
        msTempDirPath = Trim(Left(sTemp.Value, InStr(sTemp.Value, vbNullChar) - 1))
        msTempDirPath = GetShortName(msTempDirPath)

        MMMisc.WriteToDebugLogFile("In NGEPMBODBCAPI::DBInitEnvironment: Before Calling 'InitApp()'...")
        ' mcMisc must be assigned before InitApp runs, so the app object has it during setup.
        With mcApp
            .MMMisc = mcMisc
            .InitApp()
        End With
        MMMisc.WriteToDebugLogFile("In NGEPMBODBCAPI::DBInitEnvironment: After Calling 'InitApp()'...")

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Like DBInitEnvironment, but the DSN and, when non-empty, the user and password passed in
    ''' override the INI values. It does not read system preferences or refresh master data.
    ''' </summary>
    Public Function DBInitDSN(ByVal sDSN As String, Optional ByVal sDBUser As String = "", Optional ByVal sDBPassword As String = "") As Short Implements IDatabase.DBInitDSN
        '****************************************************************************************************
        '*
        '* This function initializes an environment and connects to the database.
        '*
        '****************************************************************************************************

        Dim iReturnValue As Short
        Dim oImage As GalraNo.Epm.Components.Images.MITAREXImages
        Dim sTemp As New VB6.VB6Helper.FixedLengthString(255)
        oImage = New GalraNo.Epm.Components.Images.MITAREXImages
        meConnectionID = ConnectionType.ngConnectionPrimary
        oImage.SetupImage(pMousePointer, "DBCURSOR")
        ReadIniSettings()

        ' This override comes after ReadIniSettings, so it replaces the DSN just read from the INI
        ' file.
        macConstants(meConnectionID).DSN = sDSN

        ' Empty arguments keep the credentials read from the INI file.
        If sDBUser <> String.Empty Then
            macConstants(meConnectionID).DBUser = sDBUser
        End If

        If sDBPassword <> String.Empty Then
            macConstants(meConnectionID).DBPassword = sDBPassword
        End If

        gsComputerName = System.Windows.Forms.SystemInformation.ComputerName

        If GetUserName(sTemp.Value, 255) > 0 Then
            gsUserName = Left(sTemp.Value, InStr(sTemp.Value, vbNullChar) - 1)
        End If

        ' A non -1 connect result is returned at once, and the session globals below are then not
        ' set.
        If (macConstants(meConnectionID).Hdbc = 0) And (macConstants(meConnectionID).Henv = 0) Then
            iReturnValue = DBConnect(0, macConstants(meConnectionID).DSN, True)
            If iReturnValue <> -1 Then
                Return iReturnValue
            End If
        End If

        glLogoutTimer = CInt(DateAndTime.Timer)
        gbLogoutBypassFlag = False

        gbShowDBMousePointer = True

        msDBLastDateTime = "01/01/1990"
        msNowLastDateTime = "02/01/1990"

        gbTSEnableFlag = False

        'Get name of temp directory from MicroSoft
        Dim iRetval As Integer
        iRetval = GetTempPath(255, sTemp.Value)
        msTempDirPath = Trim(Left(sTemp.Value, InStr(sTemp.Value, vbNullChar) - 1))
        msTempDirPath = GetShortName(msTempDirPath)

        With mcApp
            .MMMisc = mcMisc
            .InitApp()
        End With

        ' Here max lengths are set up after InitApp, while DBInitEnvironment sets them up before
        ' InitApp.
        DBInitMaxLengths()

        DBInitDSN = iReturnValue
    End Function

    ''' <summary>
    ''' Fills the image-storage settings, site id, replication role, payment limit, report UNC flag
    ''' and single sign-on parameters from sys_info joined with local_site_info.
    ''' </summary>
    Public Sub ReadSystemPreferences() Implements IDatabase.ReadSystemPreferences
        '**************************************************************************************
        '*
        '* Purpose:
        '*    Initialize the SystemPref record.
        '*
        '**************************************************************************************
        Dim oTrans As MITAREXTransType
        Dim iReturn As Short
        Dim iRowsBound As Integer
        Dim sTrans(,) As String

        oTrans = New MITAREXTransType

        With oTrans
            .Init()
            .Trans = "Select"
            .Table = "sys_info, local_site_info"
            ' The isnull makes a NULL payment limit arrive as 0, which is later mapped to 1000.
            .Columns = "EPM_image_storage_type, EPM_image_UNC_path, EPM_image_alt_data_source, site_id, replication_role, isnull(epm_pay_entry_acct_limit,0), report_read_unc_ind, single_signon_parms "
            .FormatCol(8) = TransTypeFormat.mmFormatLongText
        End With

        ' Fallback case: a non -1 load result, or anything other than exactly one row, means the
        ' join did not give one usable record, so only local_site_info is queried.
        If DBLoadArray(oTrans, sTrans, iReturn, iRowsBound, Nothing) <> -1 Or iRowsBound <> 1 Then
            meImageStorage = ImageStorageType.ngImageStorageSameDSN
            'New code to Deal with Empty sys_info table
            With oTrans
                .Init()
                .Trans = "Select"
                .Table = "local_site_info"
                .Columns = "site_id, replication_role"
            End With
            ' In the fallback the image storage type stays the same DSN, and only site id and role
            ' are read.
            DBLoadArray(oTrans, sTrans, iReturn, iRowsBound, Nothing)
            If iRowsBound >= 1 Then
                mcMisc.SiteID = sTrans(1, 1)
                If String.IsNullOrEmpty(mcMisc.SiteID) Then
                    mcMisc.SiteID = "000"
                Else
                    ' Site ids are padded or cut to exactly three characters: "7" becomes "7  "
                    ' and "ABCD" becomes "ABC". An empty id becomes "000".
                    mcMisc.SiteID = (mcMisc.SiteID & New String(" "c, 3)).Substring(0, 3)
                End If
                mcMisc.RepRole = sTrans(2, 1)
            Else
                mcMisc.SiteID = "000"
                mcMisc.RepRole = vbNullString
            End If
        Else
            ' A non-numeric storage type falls back to the same DSN.
            If IsNumeric(sTrans(1, 1)) Then
                meImageStorage = CShort(sTrans(1, 1))
            Else
                meImageStorage = ImageStorageType.ngImageStorageSameDSN
            End If
            msUNCPath = sTrans(2, 1)

            msImageStorageDSN = sTrans(3, 1)
            ' Slot 1 of macConstants gets the image DSN and reuses slot 0's user and password.
            macConstants(1).DSN = msImageStorageDSN

            macConstants(1).DBUser = macConstants(0).DBUser
            macConstants(1).DBPassword = macConstants(0).DBPassword

            mcMisc.SiteID = sTrans(4, 1)
            If String.IsNullOrEmpty(mcMisc.SiteID) Then
                mcMisc.SiteID = "000"
            Else
                mcMisc.SiteID = (mcMisc.SiteID & New String(" "c, 3)).Substring(0, 3)
            End If
            mcMisc.RepRole = sTrans(5, 1)
            ' A limit of 0, which includes NULL through the isnull, becomes 1000. Any other value
            ' is converted to Integer, so 250 stays 250.
            mcMisc.PaymentEntryAccountLimit = CInt(IIf(CDbl(sTrans(6, 1)) = 0, 1000, CInt(sTrans(6, 1))))
            mcMisc.ReportReadUncInd = sTrans(7, 1)
            mcMisc.SingleSignOnParms = sTrans(8, 1)
        End If

        oTrans = Nothing
        Erase sTrans

    End Sub

    ''' <summary>
    ''' Connects slot ngConnectionImages when it has no handles yet. A non -1 result sets
    ''' mbAltDSNFailed and shows a message. The function itself always returns -1.
    ''' </summary>
    Private Function ConnectToAlternateDSN(ByVal oFrm As System.Windows.Forms.Form) As Short
        Dim iReturn As Short
        Dim iReturnValue As Short

        iReturnValue = -1
        meConnectionID = ConnectionType.ngConnectionImages
        If (macConstants(meConnectionID).Hdbc = 0) And (macConstants(meConnectionID).Henv = 0) Then
            If oFrm Is Nothing Then
                iReturn = DBConnect(0, macConstants(meConnectionID).DSN, True)
            Else
                iReturn = DBConnect(oFrm.Handle.ToInt32(), macConstants(meConnectionID).DSN, True)
            End If
            If iReturn <> -1 Then
                mbAltDSNFailed = True
                mcMisc.ShowMessageBox("The specified Image Storage DSN is invalid.  Please check the ODBC log file for details.", MsgBoxStyle.Exclamation, "")
            End If
        End If

        ' meConnectionID is put back to the primary slot, because other methods read and write
        ' macConstants through it.
        meConnectionID = ConnectionType.ngConnectionPrimary

        ConnectToAlternateDSN = iReturnValue
    End Function

#Region "Read Ini Preference Settings"

    ''' <summary>
    ''' Resolves the INI path, picks the error log file and loads the DSN, user and password into
    ''' the current macConstants slot. It throws when the Windows directory or the INI name cannot
    ''' be found.
    ''' </summary>
    Private Sub ReadIniSettings()
        Dim sIniFileName As String
        Dim sDSN As String
        Dim sUserName As String
        Dim sPassword As String
        Dim iReturn As Integer

        '   Fix up the INI filename--that way, in case mcMisc.IniFileName has been
        '   appended to (somewhere else in the application), it is reset for the
        '   purposes of this program.
        '   -------------------------------------------------------------------------

        Dim sTemp As New VB6.VB6Helper.FixedLengthString(255)

        sDSN = String.Empty
        sUserName = String.Empty
        sPassword = String.Empty

        '-- Build path/name of ini file.
        iReturn = GetWindowsDirectory(sTemp.Value, 144)
        If iReturn = 0 Then
            Throw New ApplicationException("Unable to determine Windows directory.")
        End If
        If mcMisc.IniFileName.Length = 0 Then
            Throw New ApplicationException("No INI file found - mcMisc.IniFileName is blank.")
        End If
        ' If IniFileName does not already contain the Windows directory (case-insensitive), it is
        ' joined to it. For example, "app.ini" with a Windows directory of C:\WINDOWS becomes
        ' "C:\WINDOWS\app.ini".
        If InStr(LCase(mcMisc.IniFileName), LCase(Trim(Left(sTemp.Value, InStr(sTemp.Value, vbNullChar) - 1)))) = 0 Then
            sIniFileName = Trim(Left(sTemp.Value, InStr(sTemp.Value, vbNullChar) - 1)) & "\" & mcMisc.IniFileName
        Else
            sIniFileName = mcMisc.IniFileName
        End If

        ' The error log is looked up first in ENVIRONMENT, then in ODBC_API. A value found only in
        ' ODBC_API is copied into ENVIRONMENT. With neither, a file in LocalDirectory is used.
        gsErrorLogfile = IniHelper.ReadString("ENVIRONMENT", "ErrorLogfile", String.Empty, sIniFileName)
        If gsErrorLogfile.Length = 0 Then
            gsErrorLogfile = IniHelper.ReadString("ODBC_API", "ErrorLogfile", String.Empty, sIniFileName)
            If gsErrorLogfile.Length = 0 Then
                gsErrorLogfile = mcMisc.LocalDirectory & "NGEPMODBCError.log"
            Else
                IniHelper.WriteString("ENVIRONMENT", "ErrorLogfile", gsErrorLogfile, sIniFileName)
            End If
        End If

        ' A report server reads the ReportSource1 entry, and any other instance reads Source1.
        If mbReportServer Then
            GetDataSourceInfo(sIniFileName, "ReportSource1", sDSN, sUserName, sPassword)
        Else
            GetDataSourceInfo(sIniFileName, "Source1", sDSN, sUserName, sPassword)
        End If

        macConstants(meConnectionID).DSN = sDSN
        macConstants(meConnectionID).DBUser = sUserName
        macConstants(meConnectionID).DBPassword = sPassword

        ' Each INI read resets image storage to the same DSN, and ReadSystemPreferences may change
        ' it later.
        meImageStorage = ImageStorageType.ngImageStorageSameDSN
    End Sub

    ''' <summary>
    ''' Reads the DSN name for sSource and, for non-trusted DSNs with a non-blank name, its UID and
    ''' PWD from the INI section named after the DSN. sUserName and sPassword are left untouched for
    ''' trusted or blank DSNs.
    ''' </summary>
    Private Sub GetDataSourceInfo(ByVal sIniFileName As String, ByVal sSource As String, ByRef sDSN As String, ByRef sUserName As String, ByRef sPassword As String)
        Dim sEncrypted As String = String.Empty
        ' The trusted flag is stored on the current connection slot, so meConnectionID must
        ' already be set.
        sDSN = IniHelper.ReadString("Data Sources", sSource, "", sIniFileName)
        macConstants(meConnectionID).IsTrusted = IsDataSourceTrustedConnection(sDSN)
        If Not macConstants(meConnectionID).IsTrusted And sDSN.Trim().Length > 0 Then
            sUserName = IniHelper.ReadString(sDSN, "UID", "", sIniFileName)
            sPassword = IniHelper.ReadString(sDSN, "PWD", "", sIniFileName)
            ' A leading "~" marks an encrypted value, which is decrypted without the marker. A
            ' plain value is used as is, but it is written back encrypted with the "~" prefix, so
            ' later reads take the decrypt branch.
            If sUserName.StartsWith("~") Then
                sEncrypted = Right(sUserName, Len(sUserName) - 1)
                sUserName = DecryptPassword(sEncrypted, ngUserKey)
            Else
                sEncrypted = "~" & EncryptPassword(sUserName, ngUserKey)
                IniHelper.WriteString(sDSN, "UID", sEncrypted, sIniFileName)
            End If

            ' The password follows the same "~" rule as the user name, with its own key.
            If Left(sPassword, 1) = "~" Then
                sEncrypted = Right(sPassword, Len(sPassword) - 1)
                sPassword = DecryptPassword(sEncrypted, ngPassKey)
            Else
                sEncrypted = "~" & EncryptPassword(sPassword, ngPassKey)
                IniHelper.WriteString(sDSN, "PWD", sEncrypted, sIniFileName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when HKLM\Software\ODBC\ODBC.INI\&lt;dsn&gt; exists and its
    ''' Trusted_Connection value, upper-cased, equals "YES". A missing key or missing value gives
    ''' False.
    ''' </summary>
    Private Function IsDataSourceTrustedConnection(ByVal dataSourceName As String) As Boolean
        Dim keyPath As String = "Software\ODBC\ODBC.INI\" + dataSourceName
        Dim registryKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(keyPath)

        If IsNothing(registryKey) Then
            Return False
        Else
            Dim registryValue As Object = registryKey.GetValue("Trusted_Connection")

            If IsNothing(registryValue) OrElse Not String.Equals(registryValue.ToString().ToUpper(), "YES") Then
                registryKey.Close()
                Return False
            Else
                registryKey.Close()
                Return True
            End If
        End If
    End Function

#End Region

#Region "Import/Export Functions"

    ''' <summary>
    ''' Counts the logical columns left after groups of raw fields are merged by format. Each format
    ''' in FormatCol(iCol) has a fixed group size: 6 for time and date-range, 4 for date, 3 for
    ''' amount-like, 2 for rate-like. Each finished group removes its size minus one from the count.
    ''' </summary>
    Private Function DBLoadArrayPreProcess(ByRef cTrans As MITAREXTransType, ByVal iOrigCols As Short) As Short

        Dim iNewCols As Short
        Dim bStartNewCol As Boolean
        Dim iCol As Short
        Dim iFields As Short
        Dim i As Short

        iNewCols = iOrigCols
        bStartNewCol = True
        iCol = 1
        iFields = 1
        For i = 1 To iOrigCols
            ' Mod 1000 strips any part of the format code at or above 1000, so only the base
            ' format picks the group size.
            Select Case cTrans.FormatCol(iCol) Mod 1000
                'Begin Decimal Date Time combo's
                Case TransTypeFormat.mmFormatTime, TransTypeFormat.mmFormatDateRangeTime 'Decimal Seconds
                    ' Example: one time column spread over 6 raw fields. iFields rises 1 to 6 over
                    ' the first five passes, and on the sixth pass 5 is subtracted, so 6 raw
                    ' columns count as 1.
                    If iFields = 6 Then
                        bStartNewCol = True
                        iNewCols = iNewCols - 5
                    Else
                        iFields = iFields + 1
                        bStartNewCol = False
                    End If
                Case TransTypeFormat.mmFormatDateRangeDate 'Decimal Seconds
                    If iFields = 6 Then
                        bStartNewCol = True
                        iNewCols = iNewCols - 5
                    Else
                        iFields = iFields + 1
                        bStartNewCol = False
                    End If
                Case TransTypeFormat.mmFormatDate 'mm-dd-cccc
                    ' Example: iOrigCols = 4 with FormatCol(1) a date. iFields goes 2, 3, 4, and
                    ' on the fourth pass iNewCols = 4 - 3 = 1 and iCol moves to 2.
                    If iFields = 4 Then
                        bStartNewCol = True
                        iNewCols = iNewCols - 3
                    Else
                        iFields = iFields + 1
                        bStartNewCol = False
                    End If
                Case TransTypeFormat.mmFormatAmount, TransTypeFormat.mmFormatHBarAmount, TransTypeFormat.mmFormatNumericTextBox, TransTypeFormat.mmFormatTextBox, TransTypeFormat.mmFormatPercent 'No Decimals
                    ' Amount-like formats take three raw fields per column, so a completed group
                    ' removes 2.
                    If iFields = 3 Then
                        bStartNewCol = True
                        iNewCols = iNewCols - 2
                    Else
                        iFields = iFields + 1
                        bStartNewCol = False
                    End If
                Case TransTypeFormat.mmFormatRate, TransTypeFormat.mmFormatQuantity, TransTypeFormat.mmFormatDateTwoFields, TransTypeFormat.mmFormatAccountTextBox, TransTypeFormat.mmFormatAcctMaskTextBox, TransTypeFormat.mmFormatYesNo, TransTypeFormat.mmFormatList, TransTypeFormat.mmFormatUOM, TransTypeFormat.mmFormatUCaseTextBox, TransTypeFormat.mmFormatARAccount, TransTypeFormat.mmFormatLCaseTextBox, TransTypeFormat.mmFormatEmployeeTextBox, TransTypeFormat.mmFormatEmployeeList, TransTypeFormat.mmFormatApproverCodeList, TransTypeFormat.mmFormatDaysTwoDecimals, TransTypeFormat.mmFormatAmountFourDecimals, TransTypeFormat.mmFormatNumericBarAccount ' #2 Real Decimals
                    ' Rate-like formats take two raw fields per column, so a completed group
                    ' removes 1.
                    If iFields = 2 Then
                        bStartNewCol = True
                        iNewCols = iNewCols - 1
                    Else
                        iFields = iFields + 1
                        bStartNewCol = False
                    End If
            End Select

            ' iCol moves on only after a group is complete. Until then every raw field is checked
            ' against the same FormatCol entry.
            If bStartNewCol Then
                iFields = 1
                iCol = iCol + 1
            End If
        Next i
        DBLoadArrayPreProcess = iNewCols
    End Function

#End Region
End Class
