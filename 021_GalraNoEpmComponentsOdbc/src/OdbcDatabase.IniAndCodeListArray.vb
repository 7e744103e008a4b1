' Reads connection and environment settings from an INI file and turns code lists into two-row
' code/description arrays. ReadIniSettings finds the INI file through the Windows directory and
' sets the parent's mode flags. Unless the parent is distributed, it also sets the error log path,
' and GetDataSourceInfo fills the DSN and credentials of the macConstants slot chosen by
' meConnectionID. GetDataSourceInfo briefly points the shared AppConfig instance at that INI file
' and asks the registry whether the DSN is trusted. DBLoadCodeListFileArray picks its source by
' the list string's prefix: in-memory master tables for CT and ML, LoadFromCache for named MF/PM
' modes, and otherwise a select built for DBLoadArray.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.App
Partial Public Class OdbcDatabase
	Implements IDatabase
    '
    ' *********************************************************************************
    '   Description:  DBLoadCodeListFileArray.cls
    '
    '   This module includes methods to build a Code List array of Code and Description
    '   from any kind of CodeList...CT, ML, MF, and PM
    '   Note the array includes 0 element of the number of elements.
    ' *********************************************************************************

    Private Sub ReadIniSettings()
        ' GetWindowsDirectory writes a null-terminated path into this fixed 255-character buffer,
        ' so later code keeps only the text before the first vbNullChar.
        Dim sBuffer As New VB6Helper.FixedLengthString(255)
        Dim sTempUserID As String = String.Empty
        Dim sTempPassword As String = String.Empty
        Dim lReturn As Integer

        'initialize
        lReturn = GetWindowsDirectory(sBuffer.Value, 144)
        ' A zero return means the API call failed, so no INI path can be built.
        If (lReturn = 0) Then
            Throw New System.ApplicationException("Unable to determine Windows directory.")
        Else
            'prevent c:\winnt\TALBETRA_JurisdictionUtility.INI
            If mcMisc.IniFileName.Length <> 0 Then
                ' Compares case-insensitively; if the configured name does not already contain the
                ' Windows directory, that directory is prefixed. For example, Windows directory
                ' C:\WINDOWS and name app.ini give C:\WINDOWS\app.ini, while c:\windows\app.ini is
                ' used as given.
                If (InStr(LCase(mcMisc.IniFileName), LCase(Trim(Left(sBuffer.Value, InStr(sBuffer.Value, vbNullChar) - 1)))) = 0) Then
                    'use c:\????\TALBETRA_JurisdictionUtility.INI
                    msIniFileName = Trim(Left(sBuffer.Value, InStr(sBuffer.Value, vbNullChar) - 1)) + "\" + mcMisc.IniFileName
                Else
                    'use the INI file name as given
                    msIniFileName = mcMisc.IniFileName
                End If

                'get moParent.IsDisconnected or moParent.IsDistributed
                If IniHelper.ReadString("ENVIRONMENT", "IsDisconnected", String.Empty, msIniFileName).Trim.ToUpper.Equals("Y") Then
                    ' Only ever sets the flag to True; if the key is absent or not Y, the parent's
                    ' existing value is left as it was.
                    moParent.IsDisconnected = True
                End If
                ' In distributed mode the error log and DSN setup in the Else branch are skipped
                ' entirely.
                If IniHelper.ReadString("ENVIRONMENT", "IsDistributed", String.Empty, msIniFileName).Trim.ToUpper.Equals("Y") Then
                    moParent.IsDistributed = True
                    Dim sRemoteURL As String = IniHelper.ReadString("ENVIRONMENT", "RemoteURL", String.Empty, msIniFileName)
                    ' An empty RemoteURL entry leaves the parent's current RemoteURL unchanged.
                    If sRemoteURL.Length > 0 Then
                        moParent.RemoteURL = sRemoteURL
                    End If
                Else
                    ' The log path is looked up in this order: ENVIRONMENT section, then ODBC_API
                    ' section, then LocalDirectory plus the default file name.
                    gsErrorLogfile = IniHelper.ReadString("ENVIRONMENT", "ErrorLogfile", String.Empty, msIniFileName)
                    If gsErrorLogfile.Length = 0 Then
                        gsErrorLogfile = IniHelper.ReadString("ODBC_API", "ErrorLogfile", String.Empty, msIniFileName)
                        If gsErrorLogfile.Length = 0 Then
                            gsErrorLogfile = (mcMisc.LocalDirectory & "NGEPMODBCError.log")
                        Else
                            ' Copying the ODBC_API value into ENVIRONMENT means the next call
                            ' finds it in the first lookup.
                            IniHelper.WriteString("ENVIRONMENT", "ErrorLogfile", gsErrorLogfile, msIniFileName)
                        End If
                    End If
                    mcMisc.ErrorLogfile = gsErrorLogfile
                    ' A report server reads the ReportSource1 entry instead of Source1 and also
                    ' records the DSN on mcMisc.
                    If mbReportServer Then
                        GetDataSourceInfo(msIniFileName, "ReportSource1", msDSN, sTempUserID, sTempPassword)
                        mcMisc.RptServerDsn = msDSN
                    Else
                        GetDataSourceInfo(msIniFileName, "Source1", msDSN, sTempUserID, sTempPassword)
                    End If
                    ' User and password stay empty for a trusted DSN, because GetDataSourceInfo
                    ' only assigns them when the connection is not trusted.
                    macConstants(meConnectionID).DSN = msDSN
                    macConstants(meConnectionID).DBUser = sTempUserID
                    macConstants(meConnectionID).DBPassword = sTempPassword
                    meImageStorage = ImageStorageType.ngImageStorageSameDSN
                End If
            Else
                Throw New System.ApplicationException("No INI file found - mcMisc.IniFileName is blank.")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resolves the data source name stored under Data Sources/&lt;sSource&gt;, records whether it
    ''' is trusted, and fetches UID/PWD only for non-trusted sources. IsTrusted is written into
    ''' macConstants(meConnectionID) as a side effect.
    ''' </summary>
    Private Sub GetDataSourceInfo(ByVal sIniFileName As String, _
                                 ByVal sSource As String, _
                                 ByRef sDSN As String, _
                                 ByRef sUserName As String, _
                                 ByRef sPassword As String)
        ' AppConfig.Instance is shared, so its INI file name is saved here and restored in
        ' Finally, even if the lookup throws.
        Dim _oldFileName As String = GalraNo.Core.Configuration.AppConfig.Instance.INI_FileName
        Try

            'get the actual data source name
            GalraNo.Core.Configuration.AppConfig.Instance.INI_FileName = sIniFileName
            sDSN = CStr(GalraNo.Core.Configuration.AppConfig.Instance.Item("Data Sources/" & sSource).ToString)

            ' This must run before the credential lookup, because the If below reads IsTrusted.
            macConstants(meConnectionID).IsTrusted = IsDataSourceTrustedConnection(sDSN)

            If macConstants(meConnectionID).IsTrusted = False Then
                sUserName = GalraNo.Core.Configuration.AppConfig.Instance.GetUID(sDSN)
                sPassword = GalraNo.Core.Configuration.AppConfig.Instance.GetPWD(sDSN)
            End If

        Finally
            GalraNo.Core.Configuration.AppConfig.Instance.INI_FileName = _oldFileName
        End Try
    End Sub

    ''' <summary>
    ''' Looks under HKEY_LOCAL_MACHINE\Software\ODBC\ODBC.INI\&lt;name&gt;. A missing key or missing
    ''' Trusted_Connection value gives False. The value is compared case-insensitively with YES, so
    ''' yes gives True but 1 gives False.
    ''' </summary>
    Private Function IsDataSourceTrustedConnection(ByVal dataSourceName As String) As Boolean
        Dim dsnPath As String = "Software\ODBC\ODBC.INI\" & dataSourceName

        ' OpenSubKey without a writable flag opens the key read-only.
        Dim dsnKey As RegistryKey = Registry.LocalMachine.OpenSubKey(dsnPath)

        If IsNothing(dsnKey) Then
            Return False
        End If

        Dim trustedYesNo As Object

        trustedYesNo = dsnKey.GetValue("Trusted_Connection")

        If IsNothing(trustedYesNo) OrElse _
            Not String.Equals( _
                trustedYesNo.ToString().ToUpper(), "YES") Then
            ' The key is closed on both result paths; only the early return above skips closing,
            ' and there the key was never opened.
            dsnKey.Close()
            Return False
        Else
            dsnKey.Close()
            Return True
        End If
    End Function

    ''' <summary>
    ''' Writes a section named after the DSN, holding the current DBServer and DBName values and a
    ''' DBMS tag: SQL for SQL Server, ORA for anything else. A blank or whitespace DSN writes
    ''' nothing.
    ''' </summary>
    Private Sub SaveDataSourceInfo(ByVal sIniFileName As String, _
                                 ByRef sDSN As String)
        'put the data source info
        If sDSN.Trim.Length > 0 Then
            IniHelper.WriteString(sDSN, "ADODBServer", DBServer, sIniFileName)
            IniHelper.WriteString(sDSN, "ADODBName", DBName, sIniFileName)
            If _dbms = DBMSList.SQLServer Then
                IniHelper.WriteString(sDSN, "ADODBMS", "SQL", sIniFileName)
            Else
                IniHelper.WriteString(sDSN, "ADODBMS", "ORA", sIniFileName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works out how many columns remain after grouping. Each FormatCol entry, taken modulo 1000,
    ''' covers a group of 6, 4, 3 or 2 consecutive columns, and a full group counts as one column.
    ''' iRow only advances once a group is complete, so FormatCol is indexed per group, not per
    ''' column.
    ''' </summary>
    Private Function DBLoadArrayPreProcess(ByRef cTrans As MITAREXTransType, ByVal iOrigCols As Short) As Short
        ' *********************************************************************************
        '   Description: you do a dbloadarray when there are more than 32K bytes.
        ' *********************************************************************************
        Dim iRow As Short
        Dim iCol As Short
        Dim bNewRow As Boolean
        Dim iCtr As Short

        ' Starts from the original count; each completed group subtracts its size minus one.
        DBLoadArrayPreProcess = iOrigCols

        ' Starting True means that a format code outside every Case advances to the next FormatCol
        ' entry after one column and leaves the count unchanged.
        bNewRow = True
        iRow = 1
        iCtr = 1
        For iCol = 1 To iOrigCols
            ' Mod 1000 keeps the last three digits, so 1063 and 63 land in the same group.
            Select Case cTrans.FormatCol(iRow) Mod 1000
                Case 63
                    ' Worked example: iOrigCols = 6 and FormatCol(1) = 63. Columns 1–5 raise iCtr
                    ' to 6, and column 6 closes the group and subtracts 5, so the result is 1.
                    If iCtr = 6 Then
                        bNewRow = True
                        DBLoadArrayPreProcess = DBLoadArrayPreProcess - 5
                    Else
                        iCtr = iCtr + 1
                        bNewRow = False
                    End If

                ' Code 18 also groups six columns.
                Case 18
                    If iCtr = 6 Then
                        bNewRow = True
                        DBLoadArrayPreProcess = DBLoadArrayPreProcess - 5
                    Else
                        iCtr = iCtr + 1
                        bNewRow = False
                    End If

                ' These codes group four columns, so a full group subtracts 3.
                Case 21, 64
                    If iCtr = 4 Then
                        bNewRow = True
                        DBLoadArrayPreProcess = DBLoadArrayPreProcess - 3
                    Else
                        iCtr = iCtr + 1
                        bNewRow = False
                    End If

                ' These codes group three columns, so a full group subtracts 2.
                Case 6, 16, 40, 68, 77
                    If iCtr = 3 Then
                        bNewRow = True
                        DBLoadArrayPreProcess = DBLoadArrayPreProcess - 2
                    Else
                        iCtr = iCtr + 1
                        bNewRow = False
                    End If

                ' These codes group two columns, so a full group subtracts 1.
                Case 12, 17, 22, 26, 30, 48 To 50, 75, 93, 101 To 106, 109, 114
                    If iCtr = 2 Then
                        bNewRow = True
                        DBLoadArrayPreProcess = DBLoadArrayPreProcess - 1
                    Else
                        iCtr = iCtr + 1
                        bNewRow = False
                    End If

            End Select

            ' Resets the group counter and moves to the next format entry once a group is
            ' complete.
            If bNewRow Then
                iCtr = 1
                iRow = iRow + 1
            End If
        Next iCol
    End Function

    ''' <summary>
    ''' Fills asCodeDesc(1, i) with codes and asCodeDesc(2, i) with descriptions, starting at i = 1.
    ''' The CT and ML paths and unknown prefixes return -1. The MF/PM paths return whatever
    ''' LoadFromCache or DBLoadArray returns.
    ''' </summary>
    Public Function DBLoadCodeListFileArray(ByRef asCodeDesc(,) As String, _
                                           ByVal sCodeListFile$, _
                                            ByVal iFormat As Short, _
                                            Optional ByVal bShowHiddenItems As Boolean = True, _
                                            Optional ByVal bBypassRefresh As Boolean = False) As Short Implements IDatabase.DBLoadCodeListFileArray

        '*************************************************************************************
        '   Description:  This module includes methods to build a Code List array of Code
        '                   and Description from any kind of CodeList...CT, ML, MF, and PM
        '                   Note the array includes 0 element of the number of elements.
        '*************************************************************************************
        Dim cTrans As MITAREXTransType = New MITAREXTransType
        Dim rcDBLoadCodeListFileArray As Short
        Dim sCodeList As String = String.Empty
        Dim sCodeListType As String = String.Empty
        Dim sTempName As String = String.Empty
        Dim lIndex As Long, lRow As Long
        Dim iCount As Short

        ' The first two characters, uppercased, choose the source family, so ct_… and CT_… are
        ' treated alike.
        sCodeList = UCase(Left(sCodeListFile, 2))
        Dim iOrigCols As Short
        rcDBLoadCodeListFileArray = -1


        Select Case sCodeList
            Case "CT"
                If Not bBypassRefresh Then
                    ' Reloads the cached master tables unless the caller asks to skip it, for
                    ' example when it has just refreshed them.
                    DBRefreshMasters("CT")
                End If

                ' Skips the two-letter prefix and one separator character. For example, CT:STATES
                ' has a trimmed length of 9, so Mid(…, 4, 6) gives STATES.
                sTempName = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)
                lIndex = DBGetMasterIndex(sTempName, "CT")

                ' A positive index means the named table was found in the master index.
                If lIndex > 0 Then
                    ' Sizes the array for every row in the table's range. For example, iStart = 10
                    ' and iEnd = 14 give ReDim (2, 5), and rows 10–14 map to indexes 1–5.
                    ReDim asCodeDesc(2, (matCTIndex(lIndex).iEnd - matCTIndex(lIndex).iStart) + 1)
                    If bShowHiddenItems Then
                        For lRow = matCTIndex(lIndex).iStart To matCTIndex(lIndex).iEnd
                            asCodeDesc(1, lRow - matCTIndex(lIndex).iStart + 1) = modODBC.QPTrim(CodeTables(2, lRow))
                            asCodeDesc(2, lRow - matCTIndex(lIndex).iStart + 1) = modODBC.QPTrim(CodeTables(3, lRow))
                        Next
                    Else
                        ' Column 4 holds a hidden flag; rows marked Y are skipped, and iCount
                        ' packs the kept rows from index 1.
                        iCount = 0
                        For lRow = matCTIndex(lIndex).iStart To matCTIndex(lIndex).iEnd
                            If UCase(modODBC.QPTrim(CodeTables(4, lRow))) <> "Y" Then
                                iCount = iCount + 1
                                asCodeDesc(1, iCount) = modODBC.QPTrim(CodeTables(2, lRow))
                                asCodeDesc(2, iCount) = modODBC.QPTrim(CodeTables(3, lRow))
                            End If
                        Next

                        'preserve the dimension
                        ReDim Preserve asCodeDesc(2, iCount)

                    End If


                Else
                    ' error the table doesn't exist
                    ReDim asCodeDesc(0, 0)
                End If

            ' Same procedure as CT, using the MasterLists data and the matMLIndex ranges.
            Case "ML"
                If Not bBypassRefresh Then
                    DBRefreshMasters("ML")
                End If

                sTempName = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)
                lIndex = DBGetMasterIndex(sTempName, "ML")

                If lIndex > 0 Then
                    ' Array width is iEnd − iStart + 1, as in the CT branch.
                    ReDim asCodeDesc(2, (matMLIndex(lIndex).iEnd - matMLIndex(lIndex).iStart) + 1)
                    If bShowHiddenItems Then
                        For lRow = matMLIndex(lIndex).iStart To matMLIndex(lIndex).iEnd
                            asCodeDesc(1, lRow - matMLIndex(lIndex).iStart + 1) = modODBC.QPTrim(MasterLists(2, lRow))
                            asCodeDesc(2, lRow - matMLIndex(lIndex).iStart + 1) = modODBC.QPTrim(MasterLists(3, lRow))
                        Next
                    Else
                        iCount = 0
                        For lRow = matMLIndex(lIndex).iStart To matMLIndex(lIndex).iEnd
                            ' Rows whose column 4 is Y are hidden and left out when hidden items
                            ' are not wanted.
                            If UCase(modODBC.QPTrim(MasterLists(4, lRow))) <> "Y" Then
                                iCount = iCount + 1
                                asCodeDesc(1, iCount) = modODBC.QPTrim(MasterLists(2, lRow))
                                asCodeDesc(2, iCount) = modODBC.QPTrim(MasterLists(3, lRow))
                            End If
                        Next
                        'preserve the dimension
                        ReDim Preserve asCodeDesc(2, iCount)

                    End If

                Else
                    ' error the table doesn't exist
                    ReDim asCodeDesc(0, 0)
                End If

            Case "MF", "PM"
                ' The first six characters pick the cache mode; any other six-character prefix
                ' falls through to a generic database select.
                sCodeListType = UCase(Left(sCodeListFile, 6))
                Select Case sCodeListType
                    Case "MFATT0"
                        rcDBLoadCodeListFileArray = LoadFromCache(asCodeDesc, CacheMode.MFATT0, Nothing, Nothing, Nothing)
                    Case "MFATT1"
                        rcDBLoadCodeListFileArray = LoadFromCache(asCodeDesc, CacheMode.MFATT1, Nothing, Nothing, Nothing)
                    Case "MFTCM0"
                        rcDBLoadCodeListFileArray = LoadFromCache(asCodeDesc, CacheMode.MFTCM0, Nothing, Nothing, Nothing)
                    Case "MFTCM1"
                        Dim sPreQualifier1 As String
                        Dim sPreQualifier2 As String
                        Dim sPreQualifier3 As String
                        ' Modes TCM1–3, 5 and 6 pass the second through fourth comma-separated
                        ' fields as qualifiers, while TCM4 passes only two.
                        sPreQualifier1 = modODBC.String_parse(sCodeListFile, ",", 2, 2)
                        sPreQualifier2 = modODBC.String_parse(sCodeListFile, ",", 3, 3)
                        sPreQualifier3 = modODBC.String_parse(sCodeListFile, ",", 4, 4)
                        rcDBLoadCodeListFileArray = LoadFromCache(asCodeDesc, CacheMode.MFTCM1, sPreQualifier1, sPreQualifier2, sPreQualifier3)
                    Case "MFTCM2"
                        Dim sPreQualifier1 As String
                        Dim sPreQualifier2 As String
                        Dim sPreQualifier3 As String
                        sPreQualifier1 = modODBC.String_parse(sCodeListFile, ",", 2, 2)
                        sPreQualifier2 = modODBC.String_parse(sCodeListFile, ",", 3, 3)
                        sPreQualifier3 = modODBC.String_parse(sCodeListFile, ",", 4, 4)
                        rcDBLoadCodeListFileArray = LoadFromCache(asCodeDesc, CacheMode.MFTCM2, sPreQualifier1, sPreQualifier2, sPreQualifier3)
                    Case "MFTCM3"
                        Dim sPreQualifier1 As String
                        Dim sPreQualifier2 As String
                        Dim sPreQualifier3 As String
                        sPreQualifier1 = modODBC.String_parse(sCodeListFile, ",", 2, 2)
                        sPreQualifier2 = modODBC.String_parse(sCodeListFile, ",", 3, 3)
                        sPreQualifier3 = modODBC.String_parse(sCodeListFile, ",", 4, 4)
                        rcDBLoadCodeListFileArray = LoadFromCache(asCodeDesc, CacheMode.MFTCM3, sPreQualifier1, sPreQualifier2, sPreQualifier3)
                    Case "MFTCM4"
                        Dim sPreQualifier1 As String
                        Dim sPreQualifier2 As String
                        sPreQualifier1 = modODBC.String_parse(sCodeListFile, ",", 2, 2)
                        sPreQualifier2 = modODBC.String_parse(sCodeListFile, ",", 3, 3)
                        rcDBLoadCodeListFileArray = LoadFromCache(asCodeDesc, CacheMode.MFTCM4, sPreQualifier1, sPreQualifier2, Nothing)
                    Case "MFTCM5"
                        Dim sPreQualifier1 As String
                        Dim sPreQualifier2 As String
                        Dim sPreQualifier3 As String
                        sPreQualifier1 = modODBC.String_parse(sCodeListFile, ",", 2, 2)
                        sPreQualifier2 = modODBC.String_parse(sCodeListFile, ",", 3, 3)
                        sPreQualifier3 = modODBC.String_parse(sCodeListFile, ",", 4, 4)
                        rcDBLoadCodeListFileArray = LoadFromCache(asCodeDesc, CacheMode.MFTCM5, sPreQualifier1, sPreQualifier2, sPreQualifier3)
                    Case "MFTCM6"
                        Dim sPreQualifier1 As String
                        Dim sPreQualifier2 As String
                        Dim sPreQualifier3 As String
                        sPreQualifier1 = modODBC.String_parse(sCodeListFile, ",", 2, 2)
                        sPreQualifier2 = modODBC.String_parse(sCodeListFile, ",", 3, 3)
                        sPreQualifier3 = modODBC.String_parse(sCodeListFile, ",", 4, 4)
                        rcDBLoadCodeListFileArray = LoadFromCache(asCodeDesc, CacheMode.MFTCM6, sPreQualifier1, sPreQualifier2, sPreQualifier3)
                    Case "PMLOC0"
                        rcDBLoadCodeListFileArray = LoadFromCache(asCodeDesc, CacheMode.PMLOC0, Nothing, Nothing, Nothing)
                    Case "PMLOC1"
                        rcDBLoadCodeListFileArray = LoadFromCache(asCodeDesc, CacheMode.PMLOC1, Nothing, Nothing, Nothing)
                    Case "PMLOCA"
                        ' PMLOCA is served by the same PMLOC1 cache mode.
                        rcDBLoadCodeListFileArray = LoadFromCache(asCodeDesc, CacheMode.PMLOC1, Nothing, Nothing, Nothing)
                    Case "PMLOC2"
                        rcDBLoadCodeListFileArray = LoadFromCache(asCodeDesc, CacheMode.PMLOC2, Nothing, Nothing, Nothing)
                    Case "PMLOC3"
                        rcDBLoadCodeListFileArray = LoadFromCache(asCodeDesc, CacheMode.PMLOC3, Nothing, Nothing, Nothing)
                    Case Else
                        ' Column count is the number of comma-separated fields minus the leading
                        ' table entry.
                        iOrigCols = CShort(ParseCount(sCodeListFile, ",") - 1)
                        ' The table name runs from character 4 up to the first comma. For example,
                        ' in MF_ITEMS,code,descr the comma is at 9, so Mid(…, 4, 5) gives ITEMS.
                        ' The string must contain a comma.
                        sTempName = Mid(sCodeListFile, 4, InStr(1, Trim(sCodeListFile), ",") - 4)
                        cTrans.Trans = "Select"
                        cTrans.Table = sTempName
                        cTrans.Columns = Trim(modODBC.String_parse(sCodeListFile, ",", 2, (iOrigCols + 1)))

                        If sCodeList = "MF" Then
                            cTrans.Where = ""
                        ElseIf sCodeList = "PM" Then
                            ' PM lists are filtered to the current practice. Doubling single
                            ' quotes keeps the ID a single SQL string literal.
                            cTrans.Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
                        End If

                        ' Only the first column's format is taken from iFormat.
                        cTrans.FormatCol(1) = iFormat
                        ' Rows are ordered by the first listed column.
                        cTrans.OrderBy = "order by " & Trim(modODBC.String_parse(sCodeListFile, ",", 2, 2))

                        rcDBLoadCodeListFileArray = DBLoadArray(cTrans, asCodeDesc, iOrigCols, 0, Nothing)

                End Select

            ' An unrecognised prefix leaves asCodeDesc as passed in and returns -1.
            Case Else
                ' error not a valid value

        End Select

        cTrans = Nothing
        ' Holds -1 unless an MF/PM path assigned a result.
        Return rcDBLoadCodeListFileArray

    End Function
End Class
