' Decides whether a logon can finish without a login prompt, and when it can, fills the token's
' user, enterprise and practice members. CheckSingleSignOnPref is the entry point: it first checks
' any single sign-on session id held by AALayer, then takes one of three routes. These are the
' AALayer session lookup in CheckSingleSignOnForJSessionID, the user named in a CCOW context, or a
' search of active_stations for another product already signed on at this workstation followed by
' preference, account and password checks. DeleteOrphanedRecords runs before that search so that
' rows whose owning process is gone are purged through DeleteActiveStationRecords and cannot be
' taken for live sessions. The routes share msUserID, msEnterpriseID, msPracticeID, their names,
' SamlToken and the CCOW flags, which callers read after the result.
Option Strict Off
Option Explicit On

Imports System.Text
Imports GalraNo.Data
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Shared.PermissionSets
Imports GalraNo.Shared.Crypto
Imports GalraNo.Mobile.PLSR.ClientProxy
Imports System.DirectoryServices.AccountManagement
Imports System.DirectoryServices
Imports System.Collections.Generic
Imports GalraNo.Ccow
Imports System.Runtime.InteropServices
Imports System.ServiceModel
Imports GalraNo.Ccow.Basic
Imports GalraNo.RTS.Cryptography
Imports GalraNo.Shared.AppAccess
Imports GalraNo.Epm.Utilities
Imports System.Windows.Forms
Partial Public Class NGCUserAccessToken
    Implements IUserAccessToken

#Region "Class Members"

#End Region

#Region "Copied Code - GSM Compatibility"
    'Copied Code from clsUserAccessToken for GSM mode compatibility

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Checks to see if a user has the Single Sign-On pref set and if so logs
    ''' on without prompting.
    ''' </summary>
    ''' <returns>True if aut-logon is required or False if logon is required</returns>
    Private Function CheckSingleSignOnPref() As Boolean

        Dim sHWND As String = String.Empty

        Dim stationID As String = String.Empty
        Dim productID As String = String.Empty
        Dim sSql As New StringBuilder
        Dim paramList As New List(Of SmartParam)
        Dim sCurrentLoginFile As String = String.Empty
        ' Stays True only while every character of the CCOW user ID is a digit; the CCOW branch
        ' refuses the context user once it turns False.
        Dim bInteger As Boolean
        Dim integerLoopCounter As Integer
        Dim lastEnterpriseId As String
        Dim lastPracticeId As String
        Dim canSingleSignOn As Boolean

        bInteger = True
        ' The function's own name holds the result, so every GoTo ExitProc or Exit Function
        ' returns whatever was last assigned to it; False means the caller must show the login
        ' prompt.
        CheckSingleSignOnPref = False
        mbUseCCOW = False


        ' mbUseCCOW is True only when a CCOW helper exists and reports CCOW in use; it decides
        ' whether the session id is checked and which route is taken below.
        If Not mobjCCOWHelper Is Nothing Then
            mbUseCCOW = mobjCCOWHelper.UseCCOW
        End If


        If AALayer.IsSSOEnabled And mbUseCCOW = False Then

            ' In VB, comparing a String to Nothing with = treats Nothing as an empty string, so
            ' both tests match a Nothing or empty clJsessionId and nothing is checked.
            If AALayer.clJsessionId = "" Or AALayer.clJsessionId = Nothing = True Then
                'bad! nothing to do!
            Else
                Me.SamlToken = AALayer.clJsessionId
                ' An empty dictionary from the validity check counts as an invalid id: the held id
                ' is cleared and the function returns False at once, before any other route is
                ' tried.
                If AALayer.JSessionIdIsValid(AALayer.clJsessionId).Count = 0 Then

                    'invalid jsessionid!
                    AALayer.clJsessionId = ""
                    CheckSingleSignOnPref = False
                    Exit Function

                End If

            End If

        End If


        ' When either flag is set every check below is skipped and the result stays False, so the
        ' caller always prompts.
        If Not mbIgnoreSingleSignOnPref And Not mbForceUserSignOn Then 'Not Trusted Connection!

            ' The station ID is turned into text once and reused as the key for the orphan purge
            ' and for every active_stations query.
            stationID = CStr(GetStationID)
            ' Purged first so that rows left by products that no longer run cannot be found by the
            ' active_stations search further down.
            Call DeleteOrphanedRecords(meProduct.ToString, stationID)

            'Step 1:
            'Same pracitice, ent and user is logged in via a separate product - okay to auto-login
            'Check if current product is in the small group of products which
            'require a separate login dialog
            Dim bProductHasOwnLogin As Boolean = True
            lastEnterpriseId = String.Empty
            lastPracticeId = String.Empty

            ' The flag ends True only for the product values listed here; every other product
            ' clears it and so never uses the session id route below, even with single sign-on
            ' enabled.
            If meProduct <> 1 _
                And meProduct <> 0 _
                And meProduct <> Product.LSO _
                And meProduct <> 33 _
                And meProduct <> Product.TBS _
                And meProduct <> 41 _
                And meProduct <> 94 Then

                bProductHasOwnLogin = False

            End If


            Dim vUserID As String
            Dim ownedWindow As Integer

            ' The AALayer session route is taken only for the listed products with SSO enabled and
            ' CCOW off; its result is returned as is and the closing log line is not written.
            If bProductHasOwnLogin = True AndAlso AALayer.IsSSOEnabled And mbUseCCOW = False Then

                CheckSingleSignOnPref = CheckSingleSignOnForJSessionID()

            Else
                Try
                    ' mbUseCCOW is read again from the helper because this branch also runs for
                    ' products outside the session id route.
                    mbUseCCOW = False
                    If Not mobjCCOWHelper Is Nothing Then
                        mbUseCCOW = mobjCCOWHelper.UseCCOW
                    End If
                    If mbUseCCOW Then
                        WriteToLoginLogFile("Entering NGCuserAccessToken.CheckSingleSignOnPref - mbUseCCOW=True")

                        ' Any CCOW connection state other than disconnected ends here with False,
                        ' leaving the prompt to the caller.
                        If mobjCCOWHelper.ConnectionState <> enumCcowConnectionState.eCcowConnectionState_Disconnected Then Exit Function

                        ' When the context has no user these ID checks are skipped and msUserID is
                        ' used with whatever value it already holds.
                        If Not mobjCCOWHelper.User Is Nothing Then
                            If mobjCCOWHelper.User.IdValue Is Nothing Then
                                vUserID = Nothing
                            Else
                                vUserID = mobjCCOWHelper.User.UserId
                            End If
                            If Not vUserID Is Nothing Then
                                If vUserID.Length > 0 Then

                                    ' Scans one character at a time and stops at the first
                                    ' non-digit; for example 12a4 clears bInteger at index 2,
                                    ' while 1204 leaves it True. The ID is stored in msUserID
                                    ' either way.
                                    For integerLoopCounter = 0 To vUserID.Length - 1
                                        If Not Char.IsNumber(CChar(vUserID.Substring(integerLoopCounter, 1))) Then
                                            bInteger = False
                                            Exit For
                                        End If
                                    Next

                                    msUserID = vUserID
                                End If
                            End If

                            ' A Nothing, empty or all-space user ID ends the check with False.
                            If msUserID = Nothing Then Exit Function
                            If msUserID.Trim().Length = 0 Then Exit Function

                        End If


                        ' The last enterprise and practice saved in the LOGON section of the login
                        ' INI file are the ones the CCOW user is checked against.
                        sCurrentLoginFile = GetIniFileName()
                        lastEnterpriseId = IniHelper.ReadString("LOGON", "Last_Enterprise", "", sCurrentLoginFile)
                        lastPracticeId = IniHelper.ReadString("LOGON", "Last_Provider", "", sCurrentLoginFile)

                        Dim bValidPracticeForState As Boolean
                        ' If the user is not found for that enterprise and practice, the user
                        ' chooses between going on without CCOW and ending the logon; either
                        ' answer suspends the CCOW link, No also sets mbCCOWTerminateAppLogon, and
                        ' the result stays False.
                        If Not GetPracticeList(lastEnterpriseId, lastPracticeId, CInt(msUserID)) Then

                            bValidPracticeForState = False
                            If MsgBox("User does not exist in default enterprise/practice.  " _
                            & vbCrLf & "Would you like to continue and not participate in CCOW with other applications?", _
                             MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "GalraNo CCOW Single Sign-On") = MsgBoxResult.Yes Then

                                mobjCCOWHelper.Suspend()
                            Else
                                mobjCCOWHelper.Suspend()
                                mbCCOWTerminateAppLogon = True

                            End If

                            GoTo ExitProc

                        End If


                        ' The enterprise and practice IDs used from here on come from the GSM
                        ' members, not from the INI values read above.
                        msEnterpriseID = msGSMEnterpriseID
                        msPracticeID = msGSMPracticeID
                        bValidPracticeForState = True

                        ' A user ID holding any non-digit is refused with the same
                        ' continue-or-terminate choice; choosing to continue sets
                        ' mbCCOWContinueAppLogonInBrokenState, and the result stays False either
                        ' way.
                        If bInteger = False Then
                            If mbUseCCOW Then

                                If MsgBox("User ID in CCOW context is not a valid user in Galrano.  " _
                                & vbCrLf & "Would you like to continue and not participate in CCOW with other applications?", _
                                MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "GalraNo CCOW Single Sign-On") = MsgBoxResult.Yes Then

                                    mobjCCOWHelper.Suspend()
                                    mbCCOWContinueAppLogonInBrokenState = True
                                    bValidPracticeForState = False

                                Else
                                    mobjCCOWHelper.Suspend()
                                    mbCCOWTerminateAppLogon = True
                                    bValidPracticeForState = False

                                End If
                            End If


                            GoTo ExitProc

                        End If


                        ' A user not licensed for this product gets the same choice; unlike the
                        ' non-numeric case, continuing sets no extra flag.
                        If Not ValidateLicense(msEnterpriseID, msPracticeID, Convert.ToInt32(msUserID)) Then
                            If mbUseCCOW Then
                                If MsgBox("User is not licensed for current application.  " _
                                & vbCrLf & "Would you like to continue and not participate in CCOW with other applications?", _
                                MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "GalraNo CCOW Single Sign-On") = MsgBoxResult.Yes Then

                                    mobjCCOWHelper.Suspend()
                                    bValidPracticeForState = False

                                Else
                                    mobjCCOWHelper.Suspend()
                                    mbCCOWTerminateAppLogon = True
                                    bValidPracticeForState = False

                                End If
                            End If
                            GoTo ExitProc

                        End If


                        ' Reached only after the practice, ID and license checks have all passed,
                        ' so here the CCOW user is signed on without a prompt.
                        If bValidPracticeForState Then
                            CheckSingleSignOnPref = True
                            GoTo ExitProc
                        End If

                    Else

                        ' Starts True and may be cleared by the system-wide or the user's own
                        ' single sign-on preference below.
                        canSingleSignOn = True
                        ' These product values never sign on through the station route.
                        If meProduct = Product.CCOW_TraceApp _
                            Or meProduct = 96 _
                            Or meProduct = 97 _
                            Or meProduct = 98 Then

                            GoTo ExitProc 'CheckSingleSignOnPref remains false
                        End If

                        ' Comparing with Nothing also matches an empty string, so a workstation
                        ' with no ID returns False.
                        If stationID = Nothing Then
                            GoTo ExitProc
                        End If

                        'Current product already logged in on this station
                        paramList.Add(New SmartParam("@station_id", stationID, ParameterDirection.Input))
                        ' The product is passed as its numeric value in text form, matching the
                        ' text comparison of product_id below.
                        paramList.Add(New SmartParam("@product_id", Convert.ToString(CInt(meProduct)), ParameterDirection.Input))

                        sSql.Append("SELECT product_id ")
                        sSql.Append("FROM active_stations ")
                        sSql.Append("WHERE station_id = @station_id ")
                        sSql.Append("AND product_id = @product_id ")
                        sSql.Append("AND user_id IS NOT NULL ")
                        Using dbClient = UserSecurityDBClient.GetDatabaseClient()
                            Using rdr As SmartDataReader = New SmartDataReader(sSql.ToString, dbClient, paramList.ToArray())
                                ' Any row for this same product with a signed-on user means it is
                                ' already logged in at this workstation, so the function returns
                                ' False and prompts instead of making a second silent logon.
                                Do While rdr.Read() AndAlso Not CheckSingleSignOnPref = True
                                    If rdr("product_id").GetString() = Convert.ToString(CInt(meProduct)) Then
                                        GoTo ExitProc
                                    End If
                                Loop
                            End Using
                        End Using


                        WriteToLoginLogFile("Entering NGCuserAccessToken.CheckSingleSignOnPref - active_stations check" _
                             & " @station_id=" & stationID _
                             & " @product_id=" & Convert.ToString(CInt(meProduct)))
                        paramList.Clear()
                        paramList.Add(New SmartParam("@station_id", stationID, ParameterDirection.Input))
                        paramList.Add(New SmartParam("@product_id", Convert.ToString(CInt(meProduct)), ParameterDirection.Input))

                        ' This search lists the other products signed on at this workstation,
                        ' leaving out the current product and the CCOW trace app, newest session
                        ' first, so the first live one found supplies the identity.
                        sSql = sSql.Clear()
                        sSql.Append("SELECT active_stations.station_id, active_stations.product_id, ")
                        sSql.Append("active_stations.enterprise_id, active_stations.practice_id, active_stations.user_id, ")
                        sSql.Append("enterprise.enterprise_name, practice.practice_name, active_stations.hwnd ")
                        sSql.Append("FROM active_stations, enterprise, practice ")
                        sSql.Append("WHERE active_stations.station_id = @station_id ")
                        sSql.Append("AND (active_stations.product_id <> @product_id AND active_stations.product_id <> " & CStr(Product.CCOW_TraceApp) & ") ")
                        sSql.Append("AND active_stations.user_id IS NOT NULL ")
                        sSql.Append("AND active_stations.enterprise_id = enterprise.enterprise_id ")
                        sSql.Append("AND active_stations.practice_id = practice.practice_id ")
                        sSql.Append("ORDER BY active_stations.create_timestamp DESC ")
                        Using dbClient = UserSecurityDBClient.GetDatabaseClient()
                            Using rdr As SmartDataReader = New SmartDataReader(sSql.ToString, dbClient, paramList.ToArray())
                                ' The loop stops once a live session has set the result to True;
                                ' rows met before it whose process is gone are removed as they
                                ' come.
                                Do While rdr.Read() AndAlso Not CheckSingleSignOnPref = True

                                    productID = rdr("product_id").GetString().Trim()
                                    ownedWindow = rdr("hwnd").GetInt32Safe()

                                    ' With GSMMode 0 a row counts only if its product is still
                                    ' running with the stored window handle; otherwise the row is
                                    ' treated as orphaned and its product's rows for this station
                                    ' are deleted.
                                    If GSMMode = 0 Then

                                        Dim productToCheck As Product = CType(productID, Int32)

                                        If FoundAppInProcessList(productToCheck, ownedWindow) Then
                                            msEnterpriseID = rdr("enterprise_id").GetString()
                                            msPracticeID = rdr("practice_id").GetString()
                                            msEnterpriseName = rdr("enterprise_name").GetString()
                                            msPracticeName = rdr("practice_name").GetString()
                                            msUserID = rdr("user_id").GetString()
                                            CheckSingleSignOnPref = True
                                            WriteToLoginLogFile("Returning NGCuserAccessToken.CheckSingleSignOnPref - Product=" & productID _
                                                                                   & " ent=" & msEnterpriseID _
                                                                                   & " prac=" & msPracticeID _
                                                                                   & " user=" & msUserID)
                                        Else
                                            'Clean up orphaned records in active station (left over from a user clicking start x on win logon multiple sign on)
                                            DeleteActiveStationRecords(productID, stationID)
                                            WriteToLoginLogFile("NGCuserAccessToken.CheckSingleSignOnPref - orphaned session Product=" & productID _
                                                                & " ent=" & rdr("enterprise_id").GetString() _
                                                                & " prac=" & rdr("practice_id").GetString() _
                                                                & " user=" & rdr("user_id").GetString())
                                        End If
                                    Else
                                        ' In GSM mode the newest row is taken without checking the
                                        ' process list and the function returns True at once, so
                                        ' none of the preference, account or password checks below
                                        ' apply, and the license call's result is not used.
                                        msEnterpriseID = rdr("enterprise_id").GetString()
                                        msPracticeID = rdr("practice_id").GetString()
                                        msEnterpriseName = rdr("enterprise_name").GetString()
                                        msPracticeName = rdr("practice_name").GetString()
                                        msUserID = rdr("user_id").GetString()
                                        CheckSingleSignOnPref = True
                                        ValidateLicense(msEnterpriseID, msPracticeID, Convert.ToInt32(msUserID))
                                        WriteToLoginLogFile("Returning NGCuserAccessToken.CheckSingleSignOnPref - GSMMode on ent=" & msEnterpriseID _
                                                                & " prac=" & msPracticeID _
                                                                & " user=" & msUserID)
                                        GoTo ExitProc
                                    End If

                                Loop
                            End Using
                        End Using

                        ' When no session was found, msUserID keeps the value it held before this
                        ' call; a Nothing or empty value ends here with False.
                        If msUserID = Nothing Then
                            CheckSingleSignOnPref = False
                            GoTo ExitProc
                        End If
                        ' A missing enterprise or practice ends the check with the result as it
                        ' already stands.
                        If msEnterpriseID = Nothing Or msPracticeID = Nothing Then
                            GoTo ExitProc
                        End If

                        ' Every check from here on can only clear the result; none sets it to
                        ' True, so a False from the station search stays False.
                        If Not ValidateLicense(msEnterpriseID, msPracticeID, Convert.ToInt32(msUserID)) Then

                            CheckSingleSignOnPref = False
                            GoTo ExitProc
                        End If

                        paramList = New List(Of SmartParam)
                        paramList.Add(New SmartParam("@preference_id", CInt(USE_SINGLE_SIGN_ON), ParameterDirection.Input))
                        ' user_id -1 holds the system-wide setting: a row whose value is anything
                        ' other than 1 turns single sign-on off by default.
                        paramList.Add(New SmartParam("@user_id", -1, ParameterDirection.Input))

                        sSql = sSql.Clear()
                        sSql.Append("SELECT preference_value FROM preference_list ")
                        sSql.Append("WHERE preference_id = @preference_id ")
                        sSql.Append("AND user_id = @user_id ")
                        Using dbClient = UserSecurityDBClient.GetDatabaseClient()
                            Using rdr As SmartDataReader = New SmartDataReader(sSql.ToString, dbClient, paramList.ToArray())
                                If rdr.Read() Then

                                    If rdr("preference_value").GetString() <> "1" Then
                                        canSingleSignOn = False
                                    End If
                                End If
                            End Using
                        End Using

                        'Check User Preference First
                        paramList = New List(Of SmartParam)
                        paramList.Add(New SmartParam("@preference_id", CInt(USE_SINGLE_SIGN_ON), ParameterDirection.Input))
                        ' The user's own row, when present, replaces the system-wide decision
                        ' either way; for example system value 0 and user value 1 leave
                        ' canSingleSignOn True, while no user row keeps the system result.
                        paramList.Add(New SmartParam("@user_id", Convert.ToInt32(msUserID), ParameterDirection.Input))

                        sSql = sSql.Clear()
                        sSql.Append("SELECT preference_value FROM preference_list ")
                        sSql.Append("WHERE preference_id = @preference_id ")
                        sSql.Append("AND user_id = @user_id ")
                        Using dbClient = UserSecurityDBClient.GetDatabaseClient()
                            Using rdr As SmartDataReader = New SmartDataReader(sSql.ToString, dbClient, paramList.ToArray())
                                If rdr.Read() Then
                                    If rdr("preference_value").GetString() <> "1" Then
                                        canSingleSignOn = False
                                    Else
                                        canSingleSignOn = True
                                    End If
                                End If
                            End Using
                        End Using

                        paramList = New List(Of SmartParam)
                        paramList.Add(New SmartParam("@user_id", Convert.ToInt32(msUserID), ParameterDirection.Input))

                        sSql = sSql.Clear()
                        ' Any row means the account is deleted, locked out by invalid logins or
                        ' must change its password; such a user returns False at once.
                        sSql.Append("SELECT null FROM user_mstr ")
                        sSql.Append("WHERE user_id = @user_id ")
                        sSql.Append("AND (delete_ind = 'Y' ")
                        sSql.Append("OR deact_invalid_login_user_ind = 'Y' OR force_new_pwd_ind = 'Y') ")

                        Using dbClient = UserSecurityDBClient.GetDatabaseClient()
                            Using rdr As SmartDataReader = New SmartDataReader(sSql.ToString, dbClient, paramList.ToArray())
                                If rdr.Read() Then

                                    CheckSingleSignOnPref = False

                                    GoTo ExitProc
                                End If
                            End Using
                        End Using


                        ' This clears the result but does not stop, so the password and preference
                        ' checks still run.
                        If UserDeactivatedFromInactivity(Convert.ToInt32(msUserID)) Then
                            CheckSingleSignOnPref = False
                        End If

                        paramList = New List(Of SmartParam)
                        paramList.Add(New SmartParam("@user_id", Convert.ToInt32(msUserID), ParameterDirection.Input))

                        sSql = sSql.Clear()
                        ' Only users whose password expires are returned; the database's current
                        ' time is read with the expiry date so both come from the same clock.
                        sSql.Append("SELECT date_pwd_expires, GETDATE() AS current_datetime FROM user_mstr ")
                        sSql.Append("WHERE user_id = @user_id ")
                        sSql.Append("AND password_expires_ind = 'Y' ")

                        Using dbClient = UserSecurityDBClient.GetDatabaseClient()
                            Using rdr As SmartDataReader = New SmartDataReader(sSql.ToString, dbClient, paramList.ToArray())
                                If rdr.Read() Then
                                    ' A positive day count from expiry to now refuses sign-on; for
                                    ' example an expiry three days back gives 3, while an expiry
                                    ' still ahead gives a negative count and passes.
                                    If DateDiff(DateInterval.Day, CDate(rdr("date_pwd_expires").GetString()), CDate(rdr("current_datetime").GetString())) > 0 Then
                                        CheckSingleSignOnPref = False
                                    End If
                                End If
                            End Using
                        End Using

                        ' Applied last, so a preference that turns sign-on off refuses even when
                        ' every account check passed.
                        If Not canSingleSignOn Then

                            CheckSingleSignOnPref = False
                        End If

                    End If

                Catch ex As Exception
                    ' The exception message is shown and the result keeps whatever value it held
                    ' when the exception was thrown.
                    If mbUseCCOW Then
                        MessageBox.Show("Error starting CCOW:" & vbNewLine & vbNewLine _
                            & "Error: " & ex.Message _
                            & vbNewLine & vbNewLine & "Please contact technical support", "GalraNo Login", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        MessageBox.Show("Error starting application:" & vbNewLine & vbNewLine _
                            & "Error: " & ex.Message _
                            & vbNewLine & vbNewLine & "Please contact technical support", "GalraNo Login", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End Try

                ' Written only when this branch finishes normally or after a caught exception;
                ' paths that leave through ExitProc or Exit Function skip it.
                WriteToLoginLogFile("Returning NGCuserAccessToken.CheckSingleSignOnPref - CheckSingleSignOnPref=" & CheckSingleSignOnPref)
            End If
        End If  'Not mbIgnoreSingleSignOnPref Then

ExitProc:
    End Function


    ''' <summary>
    ''' Check to see if service has a sessionId that matches
    ''' Look for JSessionId
    ''' If no JsessionId then technical mode, skip.
    ''' </summary>
    Private Function CheckSingleSignOnForJSessionID() As Boolean

        ' Returns True only once AALayer reports the session id OK, after the id is stored in
        ' SamlToken and AALayer.JSessionId, the station's sessions for the user are updated and
        ' security and permissions are loaded; every other path returns False, including falling
        ' off the end.
        Dim stationID As String
        Dim existingAllSessionsResd As Dictionary(Of String, String)
        Dim sessionUserId As String = ""
        Dim jsessionId As String = ""
        Dim hasUserId As Boolean = False
        Dim hasJsessionId As Boolean = False
        Dim sessionRecord As SmartDataTable
        Dim response As Dictionary(Of String, String)


        stationID = CStr(GetStationID)

        ' The returned dictionary may carry sessionUserId and jsessionId; either key may be
        ' missing.
        existingAllSessionsResd = AALayer.DoesSSOSessionExist(stationID)

        If existingAllSessionsResd.ContainsKey("sessionUserId") Then
            sessionUserId = existingAllSessionsResd.Item("sessionUserId")
        End If

        If existingAllSessionsResd.ContainsKey("jsessionId") Then
            jsessionId = existingAllSessionsResd.Item("jsessionId")
        Else
            ' Only when the lookup returned nothing at all are the held token and AALayer's
            ' session id reset to empty; a user without a session id leaves them untouched.
            If jsessionId = String.Empty And existingAllSessionsResd.Count = 0 Then
                Me.SamlToken = String.Empty
                AALayer.JSessionId = jsessionId
            End If
        End If

        ' msUserID is overwritten even with an empty string, and since comparison with Nothing
        ' matches empty, the check below then returns False; the validation blocks further down
        ' therefore run only when a session user was found.
        msUserID = sessionUserId

        If sessionUserId <> "" Then hasUserId = True
        If jsessionId <> "" Then hasJsessionId = True

        If hasUserId Then
            ' Only the first row is read, so at least one row must exist for this user; the login,
            ' enterprise and practice members are filled from it.
            sessionRecord = AALayer.GetExistingSSOSessionInformation(msUserID)
            msLoginID = sessionRecord(0)("login_id").GetString
            msPracticeID = sessionRecord(0)("practice_id").GetString
            msPracticeName = sessionRecord(0)("practice_name").GetString
            msEnterpriseID = sessionRecord(0)("enterprise_id").GetString
            msEnterpriseName = sessionRecord(0)("enterprise_name").GetString

        End If

        ' Exit Function here returns the Boolean default, False.
        If msEnterpriseID = Nothing Or msPracticeID = Nothing Or msUserID = Nothing Then

            Exit Function

        End If

        ' A license failure for the session's enterprise and practice refuses before the service
        ' is contacted.
        If Not ValidateLicense(msEnterpriseID, msPracticeID, Convert.ToInt32(msUserID)) Then

            Return False

        End If

        ' With both an ID and a session id the stored id is validated as is; an OK code, matched
        ' without regard to case, signs on, a missing code cleans the id up and returns False, and
        ' any other code leaves the Try so the function ends with False.
        If hasUserId And hasJsessionId = True Then
            'validate JSessionId.. if invalid clear out session table userId and JSessionId   

            Try

                Me.SamlToken = jsessionId
                response = AALayer.JSessionIdIsValid(Me.SamlToken)

                If response.ContainsKey("HttpResponseCode") Then

                    If response.Item("HttpResponseCode").ToUpper = "OK" Then
                        Me.SamlToken = jsessionId
                        AALayer.JSessionId = jsessionId

                        AALayer.UpdatedAllSessionsWithSamlToken(stationID, sessionUserId, jsessionId)
                        Me.LoadSecurityAndPermissions()

                        Return True

                    End If

                Else
                    AALayer.CleanUpInvalidJSessionId(jsessionId)


                    Return False

                End If


            Catch ex As Exception

                ' Any exception from the validation or the updates is reported as the service
                ' being offline and refuses.
                MsgBox("Single Sign On Service is offline...", MsgBoxStyle.Critical)

                Return False

            End Try

        End If

        ' With a user but no stored session id, a new SAML token is requested for that user and
        ' the session id is taken from it before the same validation.
        If hasUserId = True And hasJsessionId = False Then

            Try
                If jsessionId = "" Then
                    Me.SamlToken = AALayer.RequestSamlToken("GalraNo Legacy", msUserID, "", "", "", "", "")
                    jsessionId = AALayer.GetJessionIdFromSamlToken(Me.SamlToken)

                End If

                response = AALayer.JSessionIdIsValid(jsessionId)

                If response.ContainsKey("HttpResponseCode") Then
                    If response.Item("HttpResponseCode").ToUpper = "OK" Then
                        ' On success SamlToken holds the session id itself, as in the branch
                        ' above.
                        Me.SamlToken = jsessionId
                        AALayer.JSessionId = jsessionId
                        AALayer.UpdatedAllSessionsWithSamlToken(stationID, sessionUserId, jsessionId)
                        Me.LoadSecurityAndPermissions()
                        Return True
                    End If
                Else
                    ' Unlike the branch above, a failed check here also clears SamlToken and
                    ' AALayer's session id.
                    AALayer.CleanUpInvalidJSessionId(jsessionId)
                    Me.SamlToken = String.Empty
                    jsessionId = String.Empty
                    AALayer.JSessionId = jsessionId

                    Return False

                End If


            Catch ex As Exception

                MsgBox("Single Sign On Service is offline...", MsgBoxStyle.Critical, "GalraNo")

                Return False

            End Try


            ' Reached when the response carries a code other than OK.
            Return False

        End If

    End Function

    ''' <summary>
    ''' If win logon occurs and the application crashes or the user excutes the taskhost or taskmgr and ends the 
    ''' application then it's possible for the active_stations table to have orphaned records.  When the user reopens
    ''' the application the orphaned sessions will display a yellow session (as if a single user was logged on multiple times.
    ''' </summary>
    Private Sub DeleteOrphanedRecords(ByVal productID As String, ByVal stationID As String)

        ' Scans this station's signed-on sessions for products other than productID; only with
        ' GSMMode 0 and only for product values 1, 0, LSO or TBS is a row a candidate, and each
        ' whose process and window are not found is deleted.
        Dim params As List(Of SmartParam)
        params = New List(Of SmartParam)
        Dim sSql As New StringBuilder
        params.Clear()
        params.Add(New SmartParam("@station_id", stationID, ParameterDirection.Input))
        params.Add(New SmartParam("@product_id", productID, ParameterDirection.Input))
        sSql = sSql.Clear()
        sSql.Append("SELECT active_stations.station_id, active_stations.product_id, ")
        sSql.Append("active_stations.enterprise_id, active_stations.practice_id, active_stations.user_id, ")
        sSql.Append("enterprise.enterprise_name, practice.practice_name, active_stations.hwnd ")
        sSql.Append("FROM active_stations, enterprise, practice ")
        sSql.Append("WHERE active_stations.station_id = @station_id ")
        ' The calling product's own rows are excluded, so they are never removed here.
        sSql.Append("AND active_stations.product_id <> @product_id ")
        sSql.Append("AND active_stations.user_id IS NOT NULL ")
        sSql.Append("AND active_stations.enterprise_id = enterprise.enterprise_id ")
        sSql.Append("AND active_stations.practice_id = practice.practice_id ")
        sSql.Append("ORDER BY active_stations.create_timestamp DESC ")
        Dim tmpProductID As String
        Dim tmpOwnedWindow As Integer
        Using dbClient = UserSecurityDBClient.GetDatabaseClient()
            Using rdr As SmartDataReader = New SmartDataReader(sSql.ToString, dbClient, params.ToArray())
                Do While rdr.Read()


                    tmpProductID = rdr("product_id").GetString().Trim()
                    tmpOwnedWindow = rdr("hwnd").GetInt32Safe()

                    ' This list is narrower than the own-login list in CheckSingleSignOnPref; rows
                    ' of other products are left to the orphan check inside that method's station
                    ' search.
                    If GSMMode = 0 AndAlso _
                        (CDbl(tmpProductID) = 1 Or _
                            CDbl(tmpProductID) = 0 Or _
                            CDbl(tmpProductID) = Product.LSO Or _
                            CDbl(tmpProductID) = Product.TBS) Then

                        Dim productToCheck As Product = CType(tmpProductID, Int32)
                        If Not FoundAppInProcessList(productToCheck, tmpOwnedWindow) Then
                            DeleteActiveStationRecords(tmpProductID, stationID)
                            ' The log line reuses the CheckSingleSignOnPref text and shows the
                            ' token's current member IDs, not the deleted row's values.
                            WriteToLoginLogFile("Returning NGCuserAccessToken.CheckSingleSignOnPref - Product=" & tmpProductID _
                                                   & " ent=" & msEnterpriseID _
                                                   & " prac=" & msPracticeID _
                                                   & " user=" & msUserID)

                        End If
                    End If
                Loop

            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Removes every row for the station and product in one statement with its own database client,
    ''' whichever user or window the rows belong to.
    ''' </summary>
    Private Sub DeleteActiveStationRecords(ByVal productID As String, ByVal stationID As String)
        Dim sSql As New StringBuilder
        Dim params As List(Of SmartParam)

        params = New List(Of SmartParam)
        params.Add(New SmartParam("@station_id", stationID, ParameterDirection.Input))
        params.Add(New SmartParam("@product_id", productID, ParameterDirection.Input))
        sSql.Append("DELETE FROM active_stations ")
        sSql.Append("WHERE station_id = @station_id ")
        sSql.Append("AND product_id = @product_id ")

        Using dbClient = UserSecurityDBClient.GetDatabaseClient()
            dbClient.ExecuteNonQuery(sSql.ToString, params.ToArray())
        End Using

    End Sub



#End Region

End Class
