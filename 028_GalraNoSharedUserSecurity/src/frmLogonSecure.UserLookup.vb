Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports System.ServiceModel
Imports GalraNo.Shared
Imports GalraNo.Shared.UserSecurity.modUtilityModule
Imports GalraNo.Core
Imports GalraNo.Data
Imports System.Text
Imports GalraNo.Shared.Licensing
Imports System.DirectoryServices
Imports GalraNo.Shared.Crypto
Imports GalraNo.Epm.Components

Partial Friend Class frmLogonSecure
    Inherits System.Windows.Forms.Form

    Private Function GetLDAPUser(ByVal sDomain As String, ByVal sUsername As String, ByVal sPassword As String, Optional bSilentMode As Boolean = False) As String

        '******************************************************************************
        'Purpose: Resolves windows authentication for an LDAP username and also gets the corresponding GalraNo user ID
        '
        'Parameters: sDomain - The LDAP domain to validate against.
        '            sUsername - The LDAP username.
        '            sPassword - The decrypted LDAP password
        '            bSilentMode - True if function is called automatically, False is called manually by the user (shows user errors)
        '
        'Returns: Returns the user ID if password is correct.
        '
        'Notes:
        '
        '******************************************************************************
        Dim bValid As Boolean = True
        Dim sResponse As String = ""

        Dim sReturnUserID As String = String.Empty

        Dim sSqlCommand As String = String.Empty

        Dim sSqlParams As New List(Of SmartParam)
        Dim sProxyUsername As String = String.Empty
        Dim sProxyPassword As String = String.Empty

        Dim pcContext As System.DirectoryServices.AccountManagement.PrincipalContext = Nothing
        Dim userPrinciple As System.DirectoryServices.AccountManagement.UserPrincipal = Nothing
        Dim searchPrinciple As System.DirectoryServices.AccountManagement.PrincipalSearcher = Nothing

        If mbAuthMode = AuthenticationMode.WindowsIntegrated Then
            bValid = True
        Else
            Try
                If GetProxyAccount(sDomain, sProxyUsername, sProxyPassword) = True Then
                    'You have an LDAP proxy account for this domain
                    Try
                        pcContext = New System.DirectoryServices.AccountManagement.PrincipalContext(System.DirectoryServices.AccountManagement.ContextType.Domain, sDomain, Nothing,
                                                                                                    AccountManagement.ContextOptions.Negotiate, sProxyUsername, sProxyPassword)
                        userPrinciple = New System.DirectoryServices.AccountManagement.UserPrincipal(pcContext)
                        userPrinciple.SamAccountName = sUsername
                    Catch ex As Exception
                        bValid = False
                        sResponse &= "Error authenticating LDAP proxy user account. " & ex.Message & Environment.NewLine
                    End Try
                Else
                    'Grab the DC from the domain name.
                    Dim arrDomain = sDomain.Split(".")

                    Dim sDCDomain = String.Empty

                    For Each sPart In arrDomain
                        sDCDomain &= "dc=" & sPart & ","
                    Next

                    sDCDomain = sDCDomain.Substring(0, sDCDomain.Length - 1)

                    pcContext = New System.DirectoryServices.AccountManagement.PrincipalContext(System.DirectoryServices.AccountManagement.ContextType.Domain, sDomain, sDCDomain)
                    userPrinciple = New System.DirectoryServices.AccountManagement.UserPrincipal(pcContext)
                    userPrinciple.SamAccountName = sUsername
                End If

                searchPrinciple = New System.DirectoryServices.AccountManagement.PrincipalSearcher()
                searchPrinciple.QueryFilter = userPrinciple

                With searchPrinciple.FindAll
                    If .Count = 0 Then
                        'user not found
                        sResponse &= "Username not found." & Environment.NewLine
                        bValid = False
                    Else
                        If .Count > 1 Then
                            'more than one user?!
                            sResponse &= "Username not unique." & Environment.NewLine
                            bValid = False
                        Else
                            'one user was found!
                            With DirectCast(.First, AccountManagement.UserPrincipal)
                                If .Enabled = False Then
                                    'The account is disabled
                                    sResponse &= "The account is disabled." & Environment.NewLine
                                    bValid = False
                                ElseIf .IsAccountLockedOut Then
                                    'The acount is locked
                                    sResponse &= "The account is locked." & Environment.NewLine
                                    bValid = False

                                Else

                                    If .PasswordNeverExpires = False Then
                                        If .AccountExpirationDate IsNot Nothing Then
                                            If .AccountExpirationDate < DateTime.Now Then
                                                'User has expired.
                                                sResponse &= "The account password has expired." & Environment.NewLine
                                                bValid = False
                                            Else
                                                With (.AccountExpirationDate - DateTime.Now).Value
                                                    If .Days <= 10 Then
                                                        sResponse &= "The account password will expire in " & .Days.ToString & " days." & Environment.NewLine
                                                    End If
                                                End With
                                            End If
                                        End If
                                        If .LastPasswordSet IsNot Nothing Then
                                            Dim iMaxAge As Integer = GetMaxPwdAgeDays(sDomain, sProxyUsername, sProxyPassword)
                                            If iMaxAge <> 0 Then 'if no max password age then password never expires.
                                                Dim iPasswordAge As Integer = CInt((DateTime.Now - .LastPasswordSet).Value.Days)
                                                Dim iDaysToExpire = iMaxAge - iPasswordAge
                                                If iDaysToExpire < 0 Then
                                                    sResponse &= "The account password has expired." & Environment.NewLine
                                                    bValid = False
                                                ElseIf iDaysToExpire < 10 Then
                                                    sResponse &= "The account password will expire in " & iDaysToExpire.ToString & " days." & Environment.NewLine
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End With
                        End If
                    End If
                End With

            Catch ex As Exception
                bValid = False
                sResponse &= "Error authenticating user. " & ex.Message & Environment.NewLine
            Finally
                If userPrinciple IsNot Nothing Then
                    userPrinciple.Dispose()
                End If
                If searchPrinciple IsNot Nothing Then
                    searchPrinciple.Dispose()
                End If
                If pcContext IsNot Nothing Then
                    pcContext.Dispose()
                End If

            End Try
        End If

        If bValid Then
            'authenticating correct user name, now check password from AD.
            Try
                If mbAuthMode = AuthenticationMode.WindowsIntegrated Then
                    bValid = True
                Else
                    Using ad As New DirectoryEntry("LDAP://" + sDomain, sDomain & "\" & sUsername, sPassword, AuthenticationTypes.Secure)
                        Dim native As Object = ad.NativeObject
                        bValid = True
                        ad.Close()
                    End Using
                End If

            Catch ex As Exception
                bValid = False
                sResponse &= "Error authenticating user. " & ex.Message & Environment.NewLine
            End Try

            If bValid Then
                'Now look for the LDAP account in user_mstr.
                Try
                    sSqlParams.Add(New SmartParam("@LDAP_DOMAIN", sDomain, ParameterDirection.Input))
                    sSqlParams.Add(New SmartParam("@LDAP_Username", sUsername, ParameterDirection.Input))

                    sSqlCommand = "SELECT user_id FROM user_mstr where LDAP_Domain = @LDAP_DOMAIN and LDAP_Username = @LDAP_Username and user_id >= 0"

                    Using oClient = UserSecurityDBClient.GetDatabaseClient()

                        Using rdr = New Data.SmartDataReader(sSqlCommand.ToString, oClient, sSqlParams.ToArray)
                            If rdr.Read Then
                                sReturnUserID = rdr("user_id").GetString
                                'only return userId if we find exactly 1.
                                If rdr.Read Then 'returns the next row if there is one.
                                    sReturnUserID = ""
                                    sResponse &= "Multiple GalraNo user accounts found mapped to this directory account."
                                    bValid = False
                                Else
                                    bValid = True
                                End If
                            Else
                                bValid = False
                                sResponse &= "No GalraNo user account found mapped to this directory account."
                            End If
                        End Using
                    End Using
                Catch ex As Exception
                    bValid = False
                    sResponse &= "Error retrieving a GalraNo user account for this directory account."
                End Try
            End If
        End If

        If Len(sResponse) > 0 And Not bSilentMode Then
            MessageBox.Show(sResponse, MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        Return sReturnUserID
    End Function

    Public Function GetProxyAccount(ByVal sDomain As String, ByRef sProxyUsername As String, ByRef sProxyPassword As String) As Boolean
        '******************************************************************************
        'Purpose: Gets the password if it is a LDAP domain
        '
        'Parameters: sDomain - LDAP Domain name
        '            sProxyUsername - The proxy account username.
        '            sProxyPassword - The proxy account password.
        'Returns:    sProxyUsername - The proxy account username.
        '            sProxyPassword - The proxy account password.
        '            Boolean - True if LDAP Password was found, false if not.
        'Notes:
        '
        '******************************************************************************

        Dim sSQLCommand As String = String.Empty
        Dim sLDAP_Password As String

        Dim sSQLParams As New List(Of SmartParam)

        If String.IsNullOrEmpty(sDomain) Then
            Return False
        End If

        'Proxy accounts use a user_mstr.user_id of -1000 or lower.
        sSQLParams.Add(New SmartParam("@LDAP_DOMAIN", sDomain, ParameterDirection.Input))
        sSQLCommand = "SELECT LDAP_Username, LDAP_Distinguished_Name FROM user_mstr where LDAP_Domain = @LDAP_DOMAIN and user_id <= -1000"

        Using oClient = UserSecurityDBClient.GetDatabaseClient()

            Using rdr = New Data.SmartDataReader(sSQLCommand.ToString, oClient, sSQLParams.ToArray)
                If rdr.Read Then
                    Dim sLDAP_Username As String = rdr("LDAP_Username").GetString
                    sLDAP_Password = modUtilityModule.DecryptValue(rdr("LDAP_Distinguished_Name").GetString, sLDAP_Username)
                    sProxyUsername = sLDAP_Username
                    sProxyPassword = sLDAP_Password

                    Return True
                Else
                    Return False
                End If
            End Using
        End Using

    End Function

    Private Function GetUser(ByVal sID As String, ByVal bMode As String, Optional ByVal sPassword As String = Nothing) As String
        '******************************************************************************
        'Purpose: Checks to see if a user is valid or a pin is valid
        '
        'Parameters: sId - user / pin
        '            bMode - "GET_USER_FROM_LOGINID" for user
        '                  - "GET_USER_FROM_PIN" for pin
        '            sPassword - user's password
        'Returns: String - user_id if valid
        '                - null if not valid
        '
        'Notes:
        '
        '******************************************************************************
        Dim sUserID As String = String.Empty
        Dim sSQLText As String = String.Empty
        Dim sSQLParams As New List(Of SmartParam)
        Dim oSHA As New GalraNo.Shared.Crypto.SHA1()
        Dim sPIN As String = String.Empty
        Dim sPW As String = String.Empty

        WriteToLoginLogFile("Entering frmLogonSecure.ValidateFingerprint")

        If bMode = "GET_LOGIN_FROM_USERID" Then
            sSQLParams.Add(New SmartParam("@user_id", Convert.ToInt32(sID), ParameterDirection.Input))
            sSQLText = "SELECT login_id FROM user_mstr where user_id = @user_id"

            Using oClient = UserSecurityDBClient.GetDatabaseClient()
                sUserID = oClient.ExecuteSmartValue(sSQLText.ToString, sSQLParams.ToArray).GetString
            End Using
            WriteToLoginLogFile("Returning frmLogonSecure.GetUser @user_id=" & sID & " login_id=" & sUserID)

        ElseIf bMode = "GET_USER_FROM_LOGINID" Then
            sPW = HashPassword(sID, sPassword)
            sSQLParams.Add(New SmartParam("@login_id", sID, ParameterDirection.Input))
            sSQLParams.Add(New SmartParam("@password", sPW, ParameterDirection.Input))
            sSQLText = "SELECT user_id FROM user_mstr where login_id = @login_id and password = @password "

            Using oClient = UserSecurityDBClient.GetDatabaseClient()
                sUserID = oClient.ExecuteSmartValue(sSQLText.ToString, sSQLParams.ToArray).GetString
            End Using
            WriteToLoginLogFile("Returning frmLogonSecure.GetUser @login_id=" & sID & " user_id=" & sUserID)

        ElseIf bMode = "GET_USER_FROM_LOGINID_ONLY" Then
            sSQLParams.Add(New SmartParam("@login_id", sID, ParameterDirection.Input))
            sSQLText = "SELECT user_id FROM user_mstr where login_id = @login_id"

            Using oClient = UserSecurityDBClient.GetDatabaseClient()
                sUserID = oClient.ExecuteSmartValue(sSQLText.ToString, sSQLParams.ToArray).GetString
            End Using
            WriteToLoginLogFile("Returning frmLogonSecure.GetUser @login_id=" & sID & " user_id=" & sUserID)

        ElseIf bMode = "GET_USER_FROM_PIN" Then
            sPIN = HashPin(sID)
            sSQLParams.Add(New SmartParam("@pin", sPIN, ParameterDirection.Input))
            sSQLText = "SELECT user_id FROM user_mstr where pin_id = @pin "

            Using oClient = UserSecurityDBClient.GetDatabaseClient()

                Using rdr = New Data.SmartDataReader(sSQLText.ToString, oClient, sSQLParams.ToArray)
                    If rdr.Read() Then
                        sUserID = rdr("user_id").GetString
                    End If
                    WriteToLoginLogFile("Returning frmLogonSecure.GetUser user_id=" & sUserID)

                    If rdr.Read Then ' Another user with the same PIN!!
                        sUserID = Nothing
                        WriteToLoginLogFile("Returning frmLogonSecure.GetUser duplicate PIN")
                        MessageBox.Show("New password requirements prevent you from using this PIN to log in." & Environment.NewLine & "Please log in using your username/password and change your PIN or contact your System Administrator to reset your PIN.",
                                        MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End Using
            End Using
        End If
        Return sUserID
    End Function

    Private Function GetPreferenceValue(ByVal iPreferenceID As Integer, Optional ByVal sUserID As String = "") As String
        Dim sResults As String = String.Empty
        Dim sbSQLText As New StringBuilder
        Dim sSQLParams As New List(Of SmartParam)
        Dim oDBCommand As DatabaseClient = Nothing
        Dim rdr As SmartValue = Nothing

        Try
            oDBCommand = UserSecurityDBClient.GetDatabaseClient()

            If sUserID = Nothing Then
                sSQLParams.Add(New SmartParam("@preference_id", iPreferenceID, ParameterDirection.Input))
                sbSQLText.Append("SELECT preference_value ")
                sbSQLText.Append("FROM preference_list ")
                sbSQLText.Append("WHERE preference_id = @preference_id ")
                sbSQLText.Append("AND user_id = -1 ")

                rdr = oDBCommand.ExecuteSmartValue(sbSQLText.ToString, sSQLParams.ToArray)
            Else
                sSQLParams.Add(New SmartParam("@preference_id", iPreferenceID, ParameterDirection.Input))
                sSQLParams.Add(New SmartParam("@user_id", sUserID, ParameterDirection.Input))
                sbSQLText.Append("SELECT preference_value ")
                sbSQLText.Append("FROM preference_list ")
                sbSQLText.Append("WHERE preference_id = @preference_id ")
                sbSQLText.Append("AND user_id = @user_id ")

                rdr = oDBCommand.ExecuteSmartValue(sbSQLText.ToString, sSQLParams.ToArray)
            End If

            If rdr.Value Is Nothing OrElse rdr.IsDBNull Then
                sResults = "NULL"
            Else
                sResults = rdr.GetString
            End If
        Finally
            If oDBCommand IsNot Nothing Then
                oDBCommand.Dispose()
            End If
        End Try
        Return sResults
    End Function

    Public Sub ToggleBiometric(bEnableNormalLogin As Boolean, sTextBoxBackgroundColor As [String])
        txtUserName.Enabled = bEnableNormalLogin
        txtPassword.Enabled = bEnableNormalLogin
        cboEnterprise.Enabled = bEnableNormalLogin
        cboPractice.Enabled = bEnableNormalLogin
        txtUserName.BackColor = ColorTranslator.FromOle(Convert.ToInt32(sTextBoxBackgroundColor))
        txtPassword.BackColor = ColorTranslator.FromOle(Convert.ToInt32(sTextBoxBackgroundColor))
        cboEnterprise.BackColor = ColorTranslator.FromOle(Convert.ToInt32(sTextBoxBackgroundColor))
        cboPractice.BackColor = ColorTranslator.FromOle(Convert.ToInt32(sTextBoxBackgroundColor))
        fraBio.Visible = Not bEnableNormalLogin
    End Sub

    Private Function CheckConcurrentLogon(ByVal sUserID As String, ByVal sPracticeID As String, ByVal sEnterpriseID As String) As Boolean
        Dim bMultiLogon As Boolean
        Dim bDefaultUserMultiLogon As Boolean
        Dim bGlobablMultiLogon As Boolean
        Dim sUserThresh As String = String.Empty
        Dim sGlobalThresh As String = String.Empty

        On Error GoTo ConcurrentErrorEnd
        ' what is the default account user's setting for multi-logon
        sUserThresh = GetPreferenceValue(PrefApplicationConcurrentStationsAllowed, sUserID)
        If sUserThresh = "NULL" Then
            bGlobablMultiLogon = True
        ElseIf sUserThresh = "0" Then
            bGlobablMultiLogon = False
        Else
            bGlobablMultiLogon = True
        End If

        ' get the global defaults regardless for comparision
        If bGlobablMultiLogon = True Then
            sGlobalThresh = GetPreferenceValue(PrefApplicationConcurrentStationsAllowed)
            If sGlobalThresh = "NULL" AndAlso sUserThresh = "NULL" Then
                'No global or user limit found so us only defaults
                Return False
            End If
        End If

        ' what is the default for everyone's multi-logon
        If bDefaultUserMultiLogon = False Then
            sGlobalThresh = GetPreferenceValue(PrefApplicationConcurrentStationsAllowed)
            If sGlobalThresh = "0" Then
                bMultiLogon = False
            Else
                bMultiLogon = True
            End If
        End If

        Dim iUserLogonCount As Integer = NumStationsLoggedIn(sUserID)

        If bMultiLogon = False Then
            ' client does not allow multi-logon, so the base case is just check the multi-logon counter
            If iUserLogonCount < 1 Then
                Return False
            End If

            ' they are trying to log on from more than one station and not allowed
            MsgBox("You are trying to log on to more than one workstation or session and this is not allowed.  Please log off from the other workstation or session.", CType(MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, MsgBoxStyle), "Multiple station logon error")
            LogSigEvents(SignificantEvents.EventIDConstants.ConcurrentLogonError, sUserID, Nothing, sPracticeID, sEnterpriseID, miLoginAttempts, moUserAccessToken)
            Return True
        End If

        ' Let's figure out whether it makes sense to see if they are logged into the system more than the current threshold
        Dim iNumStationsLoggedInto As Integer = iUserLogonCount
        sUserThresh = GetPreferenceValue(PrefApplicationConcurrentStationsAllowed, sUserID)
        sGlobalThresh = GetPreferenceValue(PrefApplicationConcurrentStationsAllowed)
        If sUserThresh = "NULL" Then
            If sGlobalThresh = "NULL" Then
                Return False
            End If
            ' if logged onto # of stations >= to multi log on limit prevent log on
            If iNumStationsLoggedInto < CDbl(sGlobalThresh) Then
                Return False
            End If
            MsgBox("You have hit the threshold for maximum workstation/session logons.  Please log off from on of the other workstations or sessions.", CType(MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, MsgBoxStyle), "Multiple station logon error")
            LogSigEvents(SignificantEvents.EventIDConstants.ConcurrentLogonExceedError, sUserID, Nothing, sPracticeID, sEnterpriseID, miLoginAttempts, moUserAccessToken)
            Return True
        End If
        ' if logged onto # of stations >= to multi log on limit prevent log on
        If iNumStationsLoggedInto >= CDbl(sUserThresh) Then
            MsgBox("You have hit the threshold for maximum workstation/session logons.  Please log off from on of the other workstations or sessions.", CType(MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, MsgBoxStyle), "Multiple station logon error")
            LogSigEvents(SignificantEvents.EventIDConstants.ConcurrentLogonExceedError, sUserID, Nothing, sPracticeID, sEnterpriseID, miLoginAttempts, moUserAccessToken)
            Return True
        End If
        Return False
ConcurrentErrorEnd:
        MsgBox("Error in logon" & vbCrLf & Err.Description, MsgBoxStyle.OkOnly, Me.Name & "CheckConcurrentLogon")
        Return CheckConcurrentLogon
    End Function

    Private Function NumStationsLoggedIn(ByVal sUserID As String) As Integer
        Dim sbSQL As New StringBuilder
        Dim sProductID As String = String.Empty
        Dim sStationID As String = String.Empty
        Dim iCount As Integer
        Dim sSQLParams As New List(Of SmartParam)

        Try
            sStationID = moUserAccessToken.GetStationID()
            sProductID = CType(moUserAccessToken.ProductType, String)

            sSQLParams.Add(New SmartParam("@product_id", sProductID, ParameterDirection.Input))
            sSQLParams.Add(New SmartParam("@user_id", sUserID, ParameterDirection.Input))
            sSQLParams.Add(New SmartParam("@station_id", sStationID, ParameterDirection.Input))
            sbSQL.Append("SELECT COUNT(*) AS count_station ")
            sbSQL.Append("FROM active_stations ")
            sbSQL.Append("WHERE product_id = @product_id ")
            sbSQL.Append("AND user_id = @user_id AND station_id <> @station_id ")

            Using oClient = UserSecurityDBClient.GetDatabaseClient()

                Using rdr = New Data.SmartDataReader(sbSQL.ToString, oClient, sSQLParams.ToArray)
                    If rdr.Read Then
                        iCount = rdr("count_station").GetInt32Safe()
                    End If
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Error in logon" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, Me.Name & "AlreadyLoggedIn")
        End Try
        Return iCount
    End Function

    Private Function GetCommandLineValue(ByRef sCommandline As String, ByRef sBegin As String, ByRef sEnd As String) As String
        Dim sReturnValue As String = ""
        Dim iPosBegin As Integer = 0
        Dim iPosEnd As Integer = 0

        If Not String.IsNullOrEmpty(sCommandline) Then
            iPosBegin = sCommandline.IndexOf(sBegin)
            Try
                If iPosBegin > 0 Then
                    sReturnValue = sCommandline.Substring(iPosBegin + sBegin.Length, sCommandline.Length - iPosBegin - sBegin.Length)
                    iPosEnd = sReturnValue.IndexOf(sEnd)
                    If iPosEnd > 0 Then
                        sReturnValue = sReturnValue.Substring(0, iPosEnd)
                    Else
                        sReturnValue = ""
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        Return sReturnValue
    End Function

    Private Sub frmLogonSecure_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible AndAlso mbPINFocus And mbAllowPIN Then
            Application.DoEvents()
            txtPIN.Focus()
        ElseIf Me.Visible Then
            txtUserName.Focus()
        End If
    End Sub

    Private Sub pnlBG_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlBG.MouseDown
        mbMouseDown = True
        mptOrig = e.Location
    End Sub

    Private Sub pnlBG_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlBG.MouseMove
        If mbMouseDown Then
            Dim ptNew As Point = Location
            ptNew.X += e.Location.X - mptOrig.X
            ptNew.Y += e.Location.Y - mptOrig.Y
            Location = ptNew
        End If
    End Sub

    Private Sub pnlBG_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlBG.MouseUp
        mbMouseDown = False
    End Sub

    Private Sub imgCloseReg_Click(sender As Object, e As EventArgs) Handles imgCloseReg.Click
        imgCancelReg_Click(Nothing, Nothing)
    End Sub

    Private Sub frmLogonSecure_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Update()
        CenterToScreen()
    End Sub

End Class
