' Checks users' credentials against the security database and fills this token's member fields
' with the result. Three entry points verify a user: by encrypted PIN, by login ID and encrypted
' password, or by user ID alone. Each one calls ClearPermissions first and sets fields such as
' msEnterpriseID, msPracticeID, msUserID and gsLastLogonDate only after a matching row is found. A
' full verification then runs LoadSecurityAndPermissions. The rest of the code reports which
' practices or users hold a permission position, and looks for a product's executable among the
' processes in the current Windows session.
Imports System.Data.SqlClient
Imports GalraNo.Data
Imports GalraNo.Epm.Components
Imports GalraNo.[Shared].Licensing.License
Imports System.Text
Imports GalraNo.Audit.Client
Imports GalraNo.Core

Partial Public Class NGCUserAccessToken
    Implements IUserAccessToken

    ''' <summary>
    ''' Returns True only when inactivity deactivation is switched on in sys_info and the days since
    ''' the user's last logon are more than the configured limit. It reads sys_info first and then
    ''' user_mstr, each with its own database client.
    ''' </summary>
    Private Function UserDeactivatedFromInactivity(ByVal userID As Integer) As Boolean
        Dim sql As New StringBuilder
        Dim params As New List(Of SmartParam)
        Dim inactive_user_days = String.Empty
        Dim lastUserLogon = String.Empty

        UserDeactivatedFromInactivity = False

        ' If any sys_info row has inactive_user_days_ind = "N", the function returns False at once
        ' and never reads user_mstr. Otherwise the limit is kept as a string, and the last row
        ' read wins.
        sql.Append("SELECT inactive_user_days, inactive_user_days_ind ")
        sql.Append("FROM sys_info ")
        Using dc = UserSecurityDBClient.GetDatabaseClient()
            Using rdr = New SmartDataReader(sql.ToString, dc, params.ToArray)
                Do While rdr.Read
                    If CType(rdr("inactive_user_days_ind"), NGValue).GetString() = "N" Then
                        UserDeactivatedFromInactivity = False
                        Exit Function
                    Else
                        inactive_user_days = CType(rdr("inactive_user_days"), NGValue).GetString()
                    End If
                Loop
            End Using
        End Using

        ' The user ID parameter is added only after the sys_info query has run, so that query runs
        ' with an empty parameter array.
        params.Add(New SmartParam("@user_id", userID, ParameterDirection.Input))

        ' Clear returns the same builder, so the second query reuses the buffer.
        sql = sql.Clear
        sql.Append("SELECT last_logon_date ")
        sql.Append("FROM user_mstr ")
        sql.Append("WHERE user_id = @user_id ")
        Using dc = UserSecurityDBClient.GetDatabaseClient()
            Using rdr = New SmartDataReader(sql.ToString, dc, params.ToArray)
                Do While rdr.Read
                    lastUserLogon = CType(rdr("last_logon_date"), NGValue).GetString()
                Loop
            End Using
        End Using

        ' A missing or blank last logon date is treated as today, which gives a zero-day gap, so
        ' that user is never reported as inactive.
        If Trim(lastUserLogon) = "" Then
            lastUserLogon = DateTime.Now.ToString("yyyyMMdd")
        End If
        ' Rearranges the yyyyMMdd text into MM/dd/yyyy using 1-based Mid. Characters 5–6 become
        ' the month, 7–8 the day and 1–4 the year.
        lastUserLogon = Mid(lastUserLogon, 5, 2) & "/" & Mid(lastUserLogon, 7, 2) & "/" & Mid(lastUserLogon, 1, 4)

        ' The comparison is strict and a limit of 0 or less turns the check off. With a limit of
        ' 30, a 31-day gap returns True and a gap of exactly 30 days returns False.
        If CType(inactive_user_days, Integer) > 0 And CType(inactive_user_days, Integer) < DateDiff(DateInterval.Day, CDate(VB6Helper.Format(lastUserLogon, "MM/dd/yyyy", VB6Helper.FormatTypes.General)), CDate(VB6Helper.Format(Now, "MM/dd/yyyy", VB6Helper.FormatTypes.General))) Then
            UserDeactivatedFromInactivity = True
            Exit Function
        End If
    End Function


    ''' <summary>
    ''' Returns True when any process in the caller's Windows session has the executable name mapped
    ''' to eProductToLookFor in msaExecutableNames.
    ''' </summary>
    Public Function FoundAppInProcessList(ByRef eProductToLookFor As Product) As Boolean
        FoundAppInProcessList = False

        'get current session Id.
        Dim proc = System.Diagnostics.Process.GetCurrentProcess
        ' sid holds the session of the current process and ourSid holds the session of each
        ' candidate process.
        Dim sid, ourSid As Integer
        ProcessIdToSessionId(proc.Id, sid)
        Dim p As System.Diagnostics.Process
        For Each p In System.Diagnostics.Process.GetProcesses
            ProcessIdToSessionId(p.Id, ourSid)
            ' The match is decided by the candidate's SessionId property, compared with the
            ' session found for the current process.
            ourSid = p.SessionId
            If ourSid = sid Then
                ' Guards the lookup in msaExecutableNames, so a product value past the end of the
                ' table never matches.
                If Convert.ToInt32(eProductToLookFor) <= UBound(msaExecutableNames) Then
                    Dim sProcToLookFor = msaExecutableNames(eProductToLookFor)
                    ' remove .exe if it's there..
                    If sProcToLookFor.IndexOf(".") > -1 Then
                        ' Cuts the name at the first dot, because ProcessName carries no
                        ' extension. For example, "app.exe" becomes "app".
                        sProcToLookFor = sProcToLookFor.Substring(0, sProcToLookFor.IndexOf("."))
                    End If
                    ' The launcher entry is searched under the name "qsi_cps" instead of its own
                    ' name.
                    If Not String.IsNullOrEmpty(sProcToLookFor) AndAlso sProcToLookFor.ToLower = "cpslauncher" Then
                        sProcToLookFor = "qsi_cps"
                    End If
                    If sProcToLookFor.Equals(p.ProcessName, StringComparison.CurrentCultureIgnoreCase) Then
                        FoundAppInProcessList = True
                    End If
                End If
            End If
            ' Each process object is disposed right after it is inspected, including the one that
            ' matched, before the loop exits on the first hit.
            p.Dispose()
            If FoundAppInProcessList Then
                Exit For
            End If
        Next
        p = Nothing

        proc.Dispose()
    End Function

    ''' <summary>
    ''' Works like the public overload, but for three products a name match counts only when the
    ''' process's main window handle also equals iHwnd. iHwnd is only read here.
    ''' </summary>
    Private Function FoundAppInProcessList(ByRef eProductToLookFor As Product, ByRef iHwnd As Integer) As Boolean
        FoundAppInProcessList = False

        'get current session Id.
        Dim proc = System.Diagnostics.Process.GetCurrentProcess
        Dim sid, ourSid As Integer
        ProcessIdToSessionId(proc.Id, sid)
        For Each p As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses
            ProcessIdToSessionId(p.Id, ourSid)
            ourSid = p.SessionId
            If ourSid = sid Then
                If Convert.ToInt32(eProductToLookFor) <= UBound(msaExecutableNames) Then
                    Dim sProcToLookFor = msaExecutableNames(eProductToLookFor)
                    ' remove .exe if it's there..
                    If sProcToLookFor.IndexOf(".") > -1 Then
                        sProcToLookFor = sProcToLookFor.Substring(0, sProcToLookFor.IndexOf("."))
                    End If
                    If Not String.IsNullOrEmpty(sProcToLookFor) AndAlso sProcToLookFor.ToLower = "cpslauncher" Then
                        sProcToLookFor = "qsi_cps"

                    End If
                    If sProcToLookFor.Equals(p.ProcessName, StringComparison.CurrentCultureIgnoreCase) Then
                        ' For APP_PRAC, APP_MD_PRAC and APP_ENT_NOTES, several running copies can
                        ' share one name, so the window handle picks out the one instance. Every
                        ' other product matches on name alone.
                        If eProductToLookFor = Product.APP_PRAC Or eProductToLookFor = Product.APP_MD_PRAC Or eProductToLookFor = Product.APP_ENT_NOTES Then
                            If p.MainWindowHandle.ToInt32 = iHwnd Then
                                FoundAppInProcessList = True
                            End If
                        Else
                            FoundAppInProcessList = True
                        End If
                    End If
                End If
            End If
            p.Dispose()
            If FoundAppInProcessList Then
                Exit For
            End If
        Next

        proc.Dispose()
    End Function

    Public Function GetAllowedOperPerPractice(ByRef iPermPos As Short, ByRef asPractices() As String, ByRef iGroupId As Short) As Boolean

    End Function

    ''' <summary>
    ''' Returns a comma-separated list of the practice IDs where the user belongs to a security
    ''' group whose permission string has "_" at position iPermPos.
    ''' </summary>
    Public Function UserPermissionReport(ByVal iUserID As Integer, ByVal iPermPos As Integer) As String
        Dim sUserList As String = String.Empty
        Dim seqNo, seqIndex As Integer
        Dim sql As New StringBuilder
        Dim params As New List(Of SmartParam)

        'Turn permissions into sequence numbers (up to 62 sequences)
        'Find the sequence number  
        seqIndex = iPermPos Mod 250 + 1
        ' Each gperms row holds 250 positions. For iPermPos = 520, seqNo = Int(2.08) + 1 = 3 and
        ' seqIndex = 20 + 1 = 21. The +1 is needed because seqno and SQL SUBSTRING both count from
        ' 1.
        seqNo = Int((iPermPos / 250)) + 1

        params.Add(New SmartParam("@user_id", iUserID, ParameterDirection.Input))
        params.Add(New SmartParam("@seqno", seqNo, ParameterDirection.Input))
        params.Add(New SmartParam("@seq_index", seqIndex, ParameterDirection.Input))

        sql.Append("SELECT DISTINCT security_groups.practice_id ")
        sql.Append("FROM enterprise, practice, security_groups, user_group_xref, gperms ")
        sql.Append("WHERE user_group_xref.user_id = @user_id ")
        sql.Append("AND security_groups.group_id = user_group_xref.group_id ")
        sql.Append("AND enterprise.enterprise_id = security_groups.enterprise_id ")
        sql.Append("AND practice.practice_id = security_groups.practice_id ")
        sql.Append("AND gperms.group_id = security_groups.group_id ")
        'Retrieve the appropriate sequence with given seqNo 
        'and char index by the seq_index in the function...  
        sql.Append("AND gperms.seqno = @seqno ")
        ' A "_" character at that position marks the permission as granted to the group. The joins
        ' to enterprise and practice leave out groups whose practice or enterprise row is missing.
        sql.Append("AND SUBSTRING(gperms.info, @seq_index, 1) = '_' ")
        sql.Append("ORDER BY security_groups.practice_id ")

        Using dc = UserSecurityDBClient.GetDatabaseClient()
            Using rdr = New SmartDataReader(sql.ToString, dc, params.ToArray)
                ' DISTINCT and ORDER BY give each practice once, in order, so the result looks
                ' like "0001, 0002".
                Do While rdr.Read
                    If sUserList = vbNullString Then
                        sUserList = CType(rdr("practice_id"), NGValue).GetString
                    Else
                        sUserList = sUserList & ", " & CType(rdr("practice_id"), NGValue).GetString
                    End If
                Loop
            End Using
        End Using

        ' Returns an empty string when no practice grants the permission.
        Return sUserList

    End Function

    ''' <summary>
    ''' Fills iUserList with the IDs of the users who hold permission iPermPos in the given
    ''' practice. The list is read from the ng_get_users_perm_in_practice procedure, and the result
    ''' is cached in maPracticePermissionReport per practice and permission pair.
    ''' </summary>
    Public Sub PracticePermissionReport(ByVal sPracticeID As String, ByVal iPermPos As Integer, ByRef iUserList() As Integer)
        Dim i As Integer = 1
        Dim params As New List(Of SmartParam)
        Dim tabAllGroups As New Collection
        Dim sKey As String

        ' The cache key joins the practice and the position, so practice "0001" with position 17
        ' gives the key "0001-17".
        sKey = sPracticeID & "-" & iPermPos

        'Check to see if you have already done the report, if so don't do it again
        If maPracticePermissionReport.ContainsKey(sKey) Then
            ' A cached report is handed back as the same array that was stored, and the database
            ' is not queried again.
            iUserList = maPracticePermissionReport(sKey)
            Exit Sub
        End If

        'Build a table of all group IDs that have the permission.  
        'This table is then used to find all users who have group/permission combination.               
        params.Add(New SmartParam("perm_pos", iPermPos, ParameterDirection.Input))
        params.Add(New SmartParam("item_type", "S", ParameterDirection.Input))
        params.Add(New SmartParam("practice_id", sPracticeID, ParameterDirection.Input))
        ' The procedure gets the same "_" grant marker that UserPermissionReport tests in
        ' gperms.info.
        params.Add(New SmartParam("perm_token_compare", "_", ParameterDirection.Input))

        Using dc = UserSecurityDBClient.GetDatabaseClient()
            Using sdt = New SmartDataTable("ng_get_users_perm_in_practice", dc, params.ToArray)
                Dim dtAllUsers = sdt.DataTable
                'Build a table of users.  The size is adjusted for
                ' the number of users.  
                'Also the first element of the table array is not used.
                ReDim iUserList(dtAllUsers.Rows.Count)

                ' The array is added to the cache only after it is filled. The ContainsKey check
                ' above keeps a second call for the same key from adding it twice.
                For Each dr As DataRow In dtAllUsers.Rows
                    iUserList(i) = CType(dr.Item("user_id"), Integer)
                    i = i + 1
                Next
            End Using
        End Using

        'Hash the permission report for this practice/permission pair.

        maPracticePermissionReport.Add(sKey, iUserList)
    End Sub

    ''' <summary>
    ''' Succeeds when a user that is not deleted has both this user ID and this encrypted PIN, and
    ''' belongs to at least one security group. It sets no member fields and loads no permissions.
    ''' </summary>
    Public Function VerifyEncryptedUserPINAndUserID(ByVal sEncryptedPIN As String, ByVal sUserID As String) As USER_VALIDATION_ERROR_CODES

        Dim sql As New StringBuilder
        Dim params As New List(Of SmartParam)

        VerifyEncryptedUserPINAndUserID = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
        ' Permissions are cleared even though this check never loads new ones, so a failed or
        ' successful check leaves the token without the earlier grants.
        ClearPermissions()

        params.Add(New SmartParam("@user_id", sUserID, ParameterDirection.Input))
        params.Add(New SmartParam("@pin_id", sEncryptedPIN, ParameterDirection.Input))

        sql.Append("SELECT um.user_id, um.pin_id, sg.group_id ")
        sql.Append("FROM user_mstr um ")
        sql.Append("INNER JOIN user_group_xref ugx ON ugx.user_id = um.user_id ")
        sql.Append("INNER JOIN security_groups sg ON sg.group_id = ugx.group_id ")
        sql.Append("WHERE um.user_id = @user_id ")
        sql.Append("AND um.pin_id = @pin_id ")
        sql.Append("AND um.delete_ind = 'N' ")

        Using dc = UserSecurityDBClient.GetDatabaseClient()
            ' The inner joins drop a user with no group membership, so such a user gets
            ' VALIDATION_FAILED even when the PIN is correct.
            Dim dbPinID As NGValue = CType(dc.ExecuteSmartValue(sql.ToString, params.ToArray), SmartValue)
            If dbPinID.Value IsNot Nothing Then
                VerifyEncryptedUserPINAndUserID = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                Exit Function
            End If

            VerifyEncryptedUserPINAndUserID = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
        End Using
    End Function


    'Given an encrypted pin, find the practice and this group's users
    'privacy level  
    ' find the user's login ID, encrypted password and store it in the object's private variables
    Public Overloads Function VerifyEncryptedUserPIN(ByVal sEncryptedPIN As String, Optional sPracticeID As String = "0001") As USER_VALIDATION_ERROR_CODES
        ' Defaults to practice "0001" and to a full verification, which includes the license check
        ' and the permission load.
        Return VerifyEncryptedUserPIN(sEncryptedPIN, sPracticeID, False)
    End Function

    'Given an encrypted pin, find the practice and this group's users
    'privacy level  
    ' find the user's login ID, encrypted password and store it in the object's private variables
    Public Overloads Function VerifyEncryptedUserPIN(ByVal sEncryptedPIN As String, ByVal sPracticeID As String, ByVal AuthOnly As Boolean) As USER_VALIDATION_ERROR_CODES
        ' Finds the user by encrypted PIN within sPracticeID and fills the member fields. When
        ' AuthOnly is False it also checks the license and loads permissions. All exits pass
        ' through errOut, which writes the log line and returns retCode.
        Dim sEnterprise As String = String.Empty
        Dim iUserID As Integer
        Dim sql As New StringBuilder
        Dim params As New List(Of SmartParam)
        Dim retCode As USER_VALIDATION_ERROR_CODES
        Dim bPinFound As Boolean = False

        WriteToLoginLogFile("Entering NGCUserAccessToken.VerifyEncryptedUserPIN prac=" & sPracticeID)

        retCode = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
        ClearPermissions()

        params.Add(New SmartParam("@pin", sEncryptedPIN, ParameterDirection.Input))

        ' This first query has no practice or delete filter. It only stops early when no user at
        ' all has this PIN, and that case still returns VALIDATION_FAILED.
        sql.Append("SELECT user_id FROM user_mstr where pin_id = @pin ")

        Using dc = UserSecurityDBClient.GetDatabaseClient()

            Dim dbPin As NGValue = CType(dc.ExecuteSmartValue(sql.ToString, params.ToArray), SmartValue)
            If dbPin.Value IsNot Nothing Then
                bPinFound = True
            End If

        End Using

        If bPinFound = False Then
            GoTo errOut
        End If

        sql.Clear()
        ' The @pin parameter from the first query stays in the list beside the two new ones.
        params.Add(New SmartParam("@practice_id", sPracticeID, ParameterDirection.Input))
        params.Add(New SmartParam("@pin_id", sEncryptedPIN, ParameterDirection.Input))

        sql.Append("SELECT sg.enterprise_id, sg.practice_id, um.user_id, ug.group_id, ")
        sql.Append("um.pin_id, um.login_id, um.password, um.privacy_level, um.last_logon_date, deact_invalid_login_user_ind ")
        sql.Append("FROM security_groups sg, user_group_xref ug, user_mstr um ")
        sql.Append("WHERE sg.group_id = ug.group_id ")
        sql.Append("AND um.user_id = ug.user_id ")
        sql.Append("AND sg.practice_id = @practice_id ")
        sql.Append("AND um.pin_id = @pin_id ")
        sql.Append("AND um.delete_ind = 'N' ")

        Using dc = UserSecurityDBClient.GetDatabaseClient()
            Using rdr = New SmartDataReader(sql.ToString, dc, params.ToArray)
                ' Only the first matching row is used. If the user is in several groups in the
                ' practice, the group that row carries becomes msGroupID.
                If rdr.Read Then

                    sEnterprise = CType(rdr("enterprise_id"), NGValue).GetString.Trim
                    iUserID = CType(rdr("user_id"), NGValue).GetInt32Safe

                    ' AuthOnly skips ValidateLicense, so only the PIN and practice membership are
                    ' checked.
                    If AuthOnly Then
                        retCode = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                    Else
                        'We don't need to make sure the user license PIN matches the menu's license PIN
                        If Not ValidateLicense(sEnterprise, sPracticeID, iUserID) Then
                            retCode = USER_VALIDATION_ERROR_CODES.LICENSE_ERROR
                            ' Jumping out of the Using blocks still disposes the reader and the
                            ' client. On a license error none of the member fields below are
                            ' assigned.
                            GoTo errOut
                        Else
                            retCode = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                        End If
                    End If

                    ' The flag is only ever set to True here. A user whose indicator is not "Y"
                    ' leaves it as it was.
                    If CType(rdr("deact_invalid_login_user_ind"), NGValue).GetString.Trim = "Y" Then
                        mbUserDeactivated = True
                    End If

                    'Get the privacy level
                    mlPrivacyLevel = CType(rdr("privacy_level"), NGValue).GetInt32Safe

                    msEnterpriseID = sEnterprise
                    msPracticeID = sPracticeID
                    msUserID = iUserID
                    ' A null group_id keeps whatever msGroupID already held.
                    If Not CType(rdr("group_id"), NGValue).IsDBNull Then
                        msGroupID = CType(rdr("group_id"), NGValue).GetString
                    End If
                    msLoginID = CType(rdr("login_id"), NGValue).GetString
                    msEncryptedPassword = CType(rdr("password"), NGValue).GetString
                    msEncryptedPinID = sEncryptedPIN

                    ' A blank last logon date falls back to today as yyyyMMdd, the same format the
                    ' stored value is read in.
                    If CType(rdr("last_logon_date"), NGValue).GetString.Trim.Length > 0 Then
                        gsLastLogonDate = CType(rdr("last_logon_date"), NGValue).GetString.Trim
                    Else
                        gsLastLogonDate = DateTime.Now.ToString("yyyyMMdd")
                    End If

                    ' An auth-only call leaves the fields filled but skips
                    ' LoadSecurityAndPermissions.
                    If AuthOnly Then
                        GoTo errOut
                    End If

                    LoadSecurityAndPermissions()
                Else

                    retCode = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED

                End If
            End Using
        End Using

errOut:

        ' The log reads the member fields, not the locals, so on a failure path it shows what
        ' those fields held before this call.
        WriteToLoginLogFile("Returned NGCUserAccessToken.VerifyEncryptedUserPIN ent=" & msEnterpriseID & " prac=" & msPracticeID & "user=" & msUserID & " code=" & retCode)

        VerifyEncryptedUserPIN = retCode

    End Function

    'Given a login ID and encrypted password, find the user's security group and permissions...
    Public Overloads Function VerifyEncryptedUser(ByVal sLoginID As String, ByVal sEncryptedPassword As String, Optional sPracticeID As String = "0001") As USER_VALIDATION_ERROR_CODES
        ' Defaults to practice "0001" and to a full verification.
        Return VerifyEncryptedUser(sLoginID, sEncryptedPassword, sPracticeID, False)
    End Function

    'Given a login ID and encrypted password, find the user's security group and permissions...
    Public Overloads Function VerifyEncryptedUser(ByVal sLoginId As String, ByVal sEncryptedPassword As String, ByVal sPracticeId As String, ByVal authOnly As Boolean) As USER_VALIDATION_ERROR_CODES
        ' Unlike the PIN version, this reads everything into locals first and copies them to the
        ' member fields only when retCode ends up VALIDATION_SUCCESSFUL. A license failure
        ' therefore leaves the token's fields untouched.
        Dim sEnterpriseID As String = String.Empty
        Dim sql As New StringBuilder
        Dim params As New List(Of SmartParam)
        Dim bFound As Boolean
        Dim iUserID As Integer
        Dim iPrivacyLevel As Integer
        Dim sEnterpriseName As String = String.Empty
        Dim sPracticeName As String = String.Empty
        Dim sGroupID As String = String.Empty
        Dim sPinID As String = String.Empty
        Dim sLastLogonDate As String = String.Empty
        Dim retCode As USER_VALIDATION_ERROR_CODES

        WriteToLoginLogFile("Entering NGCUserAccessToken.VerifyEncryptedUser login=" & sLoginId & " prac=" & sPracticeId)

        retCode = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
        ClearPermissions()

        params.Add(New SmartParam("@practice_id", sPracticeId, ParameterDirection.Input))
        params.Add(New SmartParam("@login_id", sLoginId, ParameterDirection.Input))
        ' The password is matched exactly against the stored value, so the caller must pass it
        ' already encrypted.
        params.Add(New SmartParam("@password", sEncryptedPassword, ParameterDirection.Input))

        sql.Append("SELECT sg.enterprise_id, sg.practice_id, um.user_id, ugx.group_id, um.pin_id, um.login_id, p.practice_name, e.enterprise_name, ")
        sql.Append("um.password, um.privacy_level, um.last_logon_date ")
        sql.Append("FROM security_groups sg, user_group_xref ugx, user_mstr um, practice p, enterprise e ")
        sql.Append("WHERE sg.group_id = ugx.group_id ")
        sql.Append("AND sg.practice_id = p.practice_id ")
        sql.Append("AND p.enterprise_id = e.enterprise_id ")
        sql.Append("AND um.user_id = ugx.user_id ")
        sql.Append("AND sg.practice_id = @practice_id ")
        sql.Append("AND um.login_id = @login_id ")
        sql.Append("AND um.password = @password ")
        sql.Append("AND um.delete_ind = 'N' ")

        Using dc = UserSecurityDBClient.GetDatabaseClient()

            Using rdr = New SmartDataReader(sql.ToString, dc, params.ToArray)
                ' Only the first matching row is read, which fixes the group when the user belongs
                ' to several groups in the practice.
                If rdr.Read Then
                    bFound = True
                    sEnterpriseID = CType(rdr("enterprise_id"), NGValue).GetString.Trim
                    'practice_id is stored as a varchar
                    iUserID = CType(rdr("user_id"), NGValue).GetInt32Safe
                    iPrivacyLevel = CType(rdr("privacy_level"), NGValue).GetInt32Safe
                    sEnterpriseName = CType(rdr("enterprise_name"), NGValue).GetString
                    sPracticeName = CType(rdr("practice_name"), NGValue).GetString
                    If Not CType(rdr("group_id"), NGValue).IsDBNull Then
                        sGroupID = CType(rdr("group_id"), NGValue).GetString
                    End If
                    sLoginId = sLoginId
                    ' The PIN is trimmed before storing, but the login ID and password kept later
                    ' are the caller's own arguments, not the database values.
                    sPinID = CType(rdr("pin_id"), NGValue).GetString.Trim

                    If CType(rdr("last_logon_date"), NGValue).GetString.Trim.Length > 0 Then
                        sLastLogonDate = CType(rdr("last_logon_date"), NGValue).GetString.Trim
                    Else
                        sLastLogonDate = DateTime.Now.ToString("yyyyMMdd")
                    End If
                End If

            End Using
        End Using

        ' The license is checked only for a full verification. An auth-only match is a success as
        ' soon as the row is found.
        If bFound Then
            If authOnly Then
                retCode = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
            Else
                If Not ValidateLicense(sEnterpriseID, sPracticeId, iUserID) Then
                    retCode = USER_VALIDATION_ERROR_CODES.LICENSE_ERROR
                Else
                    retCode = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                End If
            End If

            If retCode = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL Then
                mlPrivacyLevel = iPrivacyLevel
                msEnterpriseID = sEnterpriseID
                msPracticeID = sPracticeId
                msEnterpriseName = sEnterpriseName
                msPracticeName = sPracticeName
                msUserID = iUserID
                msGroupID = sGroupID
                msLoginID = sLoginId
                msEncryptedPassword = sEncryptedPassword
                msEncryptedPinID = sPinID
                gsLastLogonDate = sLastLogonDate
            End If
        End If

        ' Permissions are loaded only after the member fields are set, because loading relies on
        ' them. Auth-only calls stop before this step.
        If (Not authOnly) And (bFound) And (retCode = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL) Then
            LoadSecurityAndPermissions()
        End If

        ' The log line reports the member fields, so after a failure it shows the earlier values
        ' rather than the caller's input.
        WriteToLoginLogFile("Returned NGCUserAccessToken.VerifyEncryptedUser ent=" & msEnterpriseID & " prac=" & msPracticeID & "user=" & msUserID & " code=" & retCode)

        VerifyEncryptedUser = retCode
    End Function

    'Given a user ID, find the user's security group and permissions...
    Public Function VerifyLDAPUser(sUserID As String, Optional sPracticeID As String = "0001") As USER_VALIDATION_ERROR_CODES
        ' Verifies a user by user ID and practice only, with no password or PIN compared, so it
        ' relies on the caller having authenticated the user beforehand. It always checks the
        ' license and loads permissions, and it writes no log lines.
        Dim sEnterpriseID As String = String.Empty
        Dim iPrivacyLevel As Integer
        Dim sql As New StringBuilder
        Dim params As New List(Of SmartParam)
        Dim iUserID As Integer
        Dim retCode As USER_VALIDATION_ERROR_CODES

        If Not String.IsNullOrEmpty(sUserID) Then
            ' A non-numeric ID makes this conversion throw. A null or empty ID leaves iUserID at
            ' 0, which ValidateLicense and msUserID then receive.
            iUserID = CType(sUserID, Integer)
        End If

        retCode = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
        ClearPermissions()


        params.Add(New SmartParam("@practice_id", sPracticeID, ParameterDirection.Input))
        ' The query is given the raw string, not the converted integer.
        params.Add(New SmartParam("@user_id", sUserID, ParameterDirection.Input))

        sql.Append("SELECT sg.enterprise_id, sg.practice_id, ugx.group_id, um.pin_id, um.login_id, um.password, um.privacy_level, um.last_logon_date, p.practice_name, e.enterprise_name ")
        sql.Append("FROM security_groups sg, user_group_xref ugx, user_mstr um, practice p, enterprise e ")
        sql.Append("WHERE sg.group_id = ugx.group_id ")
        sql.Append("AND sg.practice_id = p.practice_id ")
        sql.Append("AND p.enterprise_id = e.enterprise_id ")
        sql.Append("AND um.user_id = ugx.user_id ")
        sql.Append("AND sg.practice_id = @practice_id ")
        sql.Append("AND um.user_id = @user_id ")
        sql.Append("AND um.delete_ind = 'N' ")

        Using dc = UserSecurityDBClient.GetDatabaseClient()

            Using rdr = New SmartDataReader(sql.ToString, dc, params.ToArray)
                If rdr.Read Then
                    sEnterpriseID = CType(rdr("enterprise_id"), NGValue).GetString.Trim

                    If Not ValidateLicense(sEnterpriseID, sPracticeID, iUserID) Then
                        retCode = USER_VALIDATION_ERROR_CODES.LICENSE_ERROR
                        ' The GoTo disposes the reader and client on the way out and leaves the
                        ' member fields unassigned.
                        GoTo errOut
                    Else
                        retCode = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                    End If

                    'Get the privacy level
                    mlPrivacyLevel = CType(rdr("privacy_level"), NGValue).GetInt32Safe

                    msEnterpriseID = sEnterpriseID
                    msPracticeID = sPracticeID
                    msEnterpriseName = CType(rdr("enterprise_name"), NGValue).GetString
                    msPracticeName = CType(rdr("practice_name"), NGValue).GetString
                    msUserID = iUserID
                    If Not CType(rdr("group_id"), NGValue).IsDBNull Then
                        msGroupID = CType(rdr("group_id"), NGValue).GetString
                    End If
                    msLoginID = CType(rdr("login_id"), NGValue).GetString
                    ' Here the stored password and PIN are both taken from the database and
                    ' trimmed.
                    msEncryptedPassword = CType(rdr("password"), NGValue).GetString.Trim
                    msEncryptedPinID = CType(rdr("pin_id"), NGValue).GetString.Trim

                    If CType(rdr("last_logon_date"), NGValue).GetString.Trim.Length > 0 Then
                        gsLastLogonDate = CType(rdr("last_logon_date"), NGValue).GetString.Trim
                    Else
                        gsLastLogonDate = DateTime.Now.ToString("yyyyMMdd")
                    End If

                    LoadSecurityAndPermissions()
                Else

                    retCode = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED

                End If
            End Using
        End Using
errOut:
        VerifyLDAPUser = retCode

    End Function


    ''' <summary>
    ''' Completes a successful verification by loading the security items, resetting the
    ''' permissions, loading the group permissions and setting the audit context. It uses the member
    ''' fields the verify methods have just assigned.
    ''' </summary>
    Private Sub LoadSecurityAndPermissions()


        LoadNGCSecurityItems()
        ' Permissions are cleared between the two loads, so the group permissions start from
        ' empty.
        ClearPermissions()
        LoadGroupPermissions()

        ' The audit context is set last, so audit records carry the identity this verification has
        ' just established.
        AuditLog.SetContext(ProductDescription, msEnterpriseID, msPracticeID, msUserID, msUserName)
    End Sub

End Class
