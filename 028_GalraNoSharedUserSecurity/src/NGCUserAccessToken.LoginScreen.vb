' Runs the user logon for this access token. Each logon path clears permissions and shows the
' secure logon dialog bound to this token. Once the dialog reports a valid user, it loads the
' user's user_mstr row, enforces password expiry or a forced change through the change-password
' dialog, and starts a background thread to preload assemblies. The overloads differ in where the
' logon starts: an explicit connection string, a session identifier verified first, an INI file,
' or single sign-on tried before any dialog. GetUserInfo fills the fields that HasPasswordExpired
' and GetPasswordScreen read, so it must run before them, and the audit context is set afterwards
' from the resulting IDs.
Imports GalraNo.Data
Imports System.DirectoryServices
Imports System.Text
Imports GalraNo.Epm.Components.UserAuthentication
Imports GalraNo.Shared.UserSecurity.NGCUserSec_SecurityGroup
Imports GalraNo.Audit.Client
Imports System.Threading

Partial Public Class NGCUserAccessToken
Implements IUserAccessToken

    ''' <summary>
    ''' Forces the dialog even where the single sign-on preference or Windows integrated
    ''' authentication would otherwise apply. It saves both flags, sets them True for one
    ''' GetLoginScreen call, then restores the saved values so later calls see the caller's own
    ''' settings again.
    ''' </summary>
    Public Function GetLoginScreen_ForceLogon() As Boolean Implements IUserAccessToken.GetLoginScreen_ForceLogon
        Dim olsIgnoreSingleSignOnPref As Boolean, isSupressWIAuth As Boolean, bReturn As Boolean

        olsIgnoreSingleSignOnPref = mbIgnoreSingleSignOnPref
        isSupressWIAuth = mbSupressWIAuth
        ' Both flags are set before the call because the called overloads read them, for example
        ' when they copy SupressWIAuth onto the dialog.
        mbIgnoreSingleSignOnPref = True
        mbSupressWIAuth = True
        bReturn = GetLoginScreen()
        mbIgnoreSingleSignOnPref = olsIgnoreSingleSignOnPref
        mbSupressWIAuth = isSupressWIAuth
        Return bReturn
    End Function

    ''' <summary>
    ''' With a connection string already set, it is reused with initialLogon False; otherwise the
    ''' other overload runs, which tries single sign-on first. In VB an empty string compares equal
    ''' to Nothing, so DBConnectionString = "" also takes the second branch.
    ''' </summary>
    Public Function GetLoginScreen() As Boolean Implements IUserAccessToken.GetLoginScreen
        If DBConnectionString <> Nothing Then
            Return GetLoginScreen(DBConnectionString, False)
        Else
            Return GetLoginScreen(False)
        End If
    End Function

    ''' <summary>
    ''' Launches the logon window so the user can supply credentials for Shared database.
    ''' </summary>
    ''' <param name="connectionString">The Shared database connection string</param>
    ''' <param name="initialLogon">Will add NGEMR as default login if true / will remember the
    ''' selected product if false.</param>
    Public Function GetLoginScreen( _
       ByVal connectionString As String, Optional ByVal initialLogon As Boolean = False) As Boolean Implements IUserAccessToken.GetLoginScreen
        ' Connection-string logon: unlike the parameterless overload it never tries single
        ' sign-on, ignores the CCOW terminate flag, writes no INI and no log lines.
        Dim frm As frmLogonSecure = Nothing
        Dim bReturn As Boolean
        Try
            Dim sProductDescription As String = ""
            frm = New frmLogonSecure
            'Fix for Case 10939 - so the password can be encrypted
            frm.DBConnectionString = connectionString
            ' The same string goes on both the dialog and this token, so the dialog and later
            ' queries through this token see one database.
            DBConnectionString = connectionString

            ' Permissions from any earlier logon are dropped before the dialog, so a cancelled or
            ' failed attempt leaves none behind.
            ClearPermissions()

            ' GetPasswordScreen checks this mode: in "Self" mode the user needs
            ' mbAllowPasswordChange to change their own password.
            PasswordMode = "Self"
            frm.AssignSecObj(Me)
            ' Picks the resource name used for the window icon. For the first three products a
            ' name is set only when initialLogon is True; otherwise the string stays empty and the
            ' icon and taskbar block below is skipped. Any product not listed gets "undefined",
            ' which is nonempty, so it still reaches the icon lookup.
            Select Case ProductType
                Case Global.GalraNo.Shared.Licensing.License.Product.GalraNoEMR
                    If initialLogon = True Then
                        sProductDescription = "GalraNoEMR"
                    End If
                Case Global.GalraNo.Shared.Licensing.License.Product.GalraNoEPM
                    If initialLogon = True Then
                        sProductDescription = "GalraNoEPM"
                    End If
                Case Global.GalraNo.Shared.Licensing.License.Product.GalraNoICS
                    If initialLogon = True Then
                        sProductDescription = "GalraNoICS"
                    End If
                Case Global.GalraNo.Shared.Licensing.License.Product.NGFileMaint
                    sProductDescription = "NGFileMaint"
                Case Global.GalraNo.Shared.Licensing.License.Product.TemplateImportExport
                    sProductDescription = "TemplateImportExport"
                Case Global.GalraNo.Shared.Licensing.License.Product.TemplateEditor
                    sProductDescription = "TemplateEditor"
                Case Global.GalraNo.Shared.Licensing.License.Product.RosettaHoldingTank
                    sProductDescription = "RosettaHoldingTank"
                Case Global.GalraNo.Shared.Licensing.License.Product.NGSystemAdmin
                    sProductDescription = "NGSystemAdmin"
                Case Global.GalraNo.Shared.Licensing.License.Product.BatchBillingProcessing
                    sProductDescription = "BBPManager"
                Case Global.GalraNo.Shared.Licensing.License.Product.GalraNoDashBoard
                    sProductDescription = "GalraNoDashboard"
                Case Global.GalraNo.Shared.Licensing.License.Product.InpatientClinicals
                    sProductDescription = "Inpatient_Clinicals"
                Case Global.GalraNo.Shared.Licensing.License.Product.InpatientFinancials
                    sProductDescription = "Inpatient_Financials"
                Case Global.GalraNo.Shared.Licensing.License.Product.GalraNoEPMRptSvr
                    sProductDescription = "GalraNoEPMRptSvr"
                Case Global.GalraNo.Shared.Licensing.License.Product.NGOptikClient
                    sProductDescription = "NGOptikClient"
                Case Global.GalraNo.Shared.Licensing.License.Product.RosettaManagementConsole
                    sProductDescription = "RosettaManagementConsole"

                Case Else
                    sProductDescription = "undefined"
            End Select

            ' Example: ProductType NGFileMaint gives "NGFileMaint". The lookup ignores case, and
            ' "standard" is tried if that name has no resource. The icon is assigned only when the
            ' object really is an Icon, so a missing or non-icon resource keeps the dialog's
            ' default icon.
            If sProductDescription.Length > 0 Then
                My.Resources.Resources.ResourceManager.IgnoreCase = True
                Dim oIcon As Object = My.Resources.Resources.ResourceManager.GetObject(sProductDescription)

                If oIcon Is Nothing Then
                    oIcon = My.Resources.Resources.ResourceManager.GetObject("standard")
                End If

                If TypeOf (oIcon) Is System.Drawing.Icon Then
                    frm.Icon = CType(oIcon, System.Drawing.Icon)
                End If

                frm.ShowInTaskbar = True
            End If

            AddHandler frm.Shown, AddressOf frmLogin_Shown

            ' Forced sign-on always suppresses Windows integrated authentication on the dialog,
            ' whatever the token's own setting is.
            If mbForceUserSignOn = True Then
                frm.SupressWIAuth = True
            Else
                frm.SupressWIAuth = SupressWIAuth
            End If

            ' The code after this modal call uses msEnterpriseID and msPracticeID as keys into the
            ' dialog's collections and msUserID for the CCOW context. These fields must therefore
            ' be filled while the dialog runs on the token it was given through AssignSecObj.
            frm.ShowDialog()

            If frm.ValidUser Then

                '***** EPM 4.0
                'check if we should logon via ccow after logging into app
                If (GalraNo.Ccow.Basic.CcowManagerInterface.IsCcowInstalled AndAlso Not mbCCOWContinueAppLogonInBrokenState) _
                   And mbUseCCOW And Not mobjCCOWHelper Is Nothing Then
                    ' The user is pushed into the CCOW context only when CCOW is installed, the
                    ' app is not continuing in a broken state, CCOW is in use, a helper exists,
                    ' and that helper is Disconnected.
                    If mobjCCOWHelper.ConnectionState = GalraNo.Ccow.Basic.enumCcowConnectionState.Disconnected Then
                        mobjCCOWHelper.User.SetContext(msUserID)
                    End If
                End If

                ' Display names come from the dialog's Enterprises and Practices collections,
                ' looked up by the IDs chosen during logon.
                msEnterpriseName = frm.Enterprises(msEnterpriseID).EnterpriseName
                msPracticeName = frm.Practices(msPracticeID).PracticeName
                ' The dialog is hidden before the follow-up message boxes and the change-password
                ' dialog appear.
                frm.Visible = False
                'retrieve more user info 
                If Not GetUserInfo() Then
                    ' This early return skips the AuditLog.SetContext call after the Try block;
                    ' the Finally still disposes the dialog.
                    Return False
                End If
                'frm.AuthMode has the mode that was successful to logon
                If frm.AuthMode = modUtilityModule.AuthenticationMode.GalraNoClientDb Or frm.AuthMode = modUtilityModule.AuthenticationMode.WindowsIntegrated Or frm.AuthMode = modUtilityModule.AuthenticationMode.ActiveDirectory Then

                    ' Password checks run only for the three listed authentication modes; any
                    ' other successful mode skips them. HasPasswordExpired itself shows a message
                    ' and returns True when change is not allowed, which leads to the Return False
                    ' below.
                    If HasPasswordExpired() Then
                        If mbAllowPasswordChange = True Then
                            MessageBox.Show( _
                                "It has been " & CType(DaysSincePwdExpired, String) & " day(s) since your password has expired." & ControlChars.NewLine & _
                                "You must change it to logon.", _
                                MESSAGE_BOX_TITLE, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
                            ' The password and PIN just entered are handed to the change dialog. A
                            ' cancelled change fails the whole logon.
                            If Not GetPasswordScreen(msPassword, msPinID) Then
                                Return False
                            End If
                        Else
                            Return False
                        End If
                    ElseIf ForceNewPWD = True Then
                        MessageBox.Show( _
                            "(User must change password at next login) has been set for your account." & ControlChars.NewLine & _
                            "You must change your logon information to logon.", _
                            MESSAGE_BOX_TITLE, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
                        If Not GetPasswordScreen(msPassword, msPinID) Then
                            Return False
                        End If
                    End If
                End If
                'pre-Load assemblies in a separate thread
                Dim PreLoadAssembliesThread As Thread = New Thread(New ThreadStart(AddressOf PreLoadAssemblies))
                ' The thread is started and never joined, so the logon returns without waiting for
                ' the preload.
                PreLoadAssembliesThread.Start()
            End If
            ' Reached only when no early return fired, so the result is the dialog's own verdict.
            bReturn = frm.ValidUser
        Finally
            If frm IsNot Nothing Then
                frm.Dispose()
            End If
        End Try
        Try
            ' Runs for failed logons too, using whatever IDs the token holds. Any exception is
            ' swallowed so audit setup never changes the logon result.
            AuditLog.SetContext(ProductDescription, msEnterpriseID, msPracticeID, msUserID, msUserName)
        Catch

        End Try
        Return bReturn
    End Function
    Public Function GetLoginScreenBySessionId(ByVal sID As String) As Boolean Implements IUserAccessToken.GetLoginScreenBySessionId
        ' A nonempty session identifier is verified as a SAML token and stored on the application
        ' access layer before the normal logon flow. An empty or Nothing identifier goes straight
        ' to GetLoginScreen.
        If sID <> "" And sID <> Nothing Then
            VerifySamlToken(sID)
            GalraNo.Shared.AppAccess.AALayer.JSessionId = sID
        End If
        Return GetLoginScreen()
    End Function
    ''' <param name="initialLogon">Will add NGEMR as default login if true / will remember the
    ''' selected product if false</param>
    Public Function GetLoginScreen( _
       ByVal initialLogon As Boolean) As Boolean Implements IUserAccessToken.GetLoginScreen
        ' Parameterless-connection logon: tries single sign-on first, honours the CCOW terminate
        ' flag, writes login log lines, and may write the logon to the INI file.
        Dim frm As frmLogonSecure = Nothing
        Dim bReturn As Boolean
        Try
            Dim sProductDescription As String = ""
            frm = New frmLogonSecure

            ClearPermissions()

            '***** EPM 4.0
            If mbForceUserSignOn = False AndAlso SingleSignOn() Then
                bReturn = True
                Exit Try
            End If

            ' Returning here stops the logon before any dialog and skips the audit context call.
            If mbCCOWTerminateAppLogon Then Return False

            PasswordMode = "Self"
            frm.AssignSecObj(Me)
            Select Case ProductType
                Case Global.GalraNo.Shared.Licensing.License.Product.GalraNoEMR
                    If initialLogon = True Then
                        sProductDescription = "GalraNoEMR"
                    End If
                Case Global.GalraNo.Shared.Licensing.License.Product.GalraNoEPM
                    If initialLogon = True Then
                        sProductDescription = "GalraNoEPM"
                    End If
                Case Global.GalraNo.Shared.Licensing.License.Product.GalraNoICS
                    If initialLogon = True Then
                        sProductDescription = "GalraNoICS"
                    End If
                Case Global.GalraNo.Shared.Licensing.License.Product.NGFileMaint
                    sProductDescription = "NGFileMaint"
                Case Global.GalraNo.Shared.Licensing.License.Product.TemplateImportExport
                    sProductDescription = "TemplateImportExport"
                Case Global.GalraNo.Shared.Licensing.License.Product.TemplateEditor
                    sProductDescription = "TemplateEditor"
                Case Global.GalraNo.Shared.Licensing.License.Product.RosettaHoldingTank
                    sProductDescription = "RosettaHoldingTank"
                Case Global.GalraNo.Shared.Licensing.License.Product.NGSystemAdmin
                    sProductDescription = "NGSystemAdmin"
                Case Global.GalraNo.Shared.Licensing.License.Product.BatchBillingProcessing
                    sProductDescription = "BBPManager"
                Case Global.GalraNo.Shared.Licensing.License.Product.GalraNoDashBoard
                    sProductDescription = "GalraNoDashboard"
                Case Global.GalraNo.Shared.Licensing.License.Product.InpatientClinicals
                    sProductDescription = "Inpatient_Clinicals"
                Case Global.GalraNo.Shared.Licensing.License.Product.InpatientFinancials
                    sProductDescription = "Inpatient_Financials"
                Case Global.GalraNo.Shared.Licensing.License.Product.GalraNoEPMRptSvr
                    sProductDescription = "GalraNoEPMRptSvr"
                Case Global.GalraNo.Shared.Licensing.License.Product.NGOptikClient
                    sProductDescription = "NGOptikClient"
                ' This product list differs from the connection-string overload: it adds
                ' FusionForm and NextPenPrint and lacks the last two products listed there, which
                ' here resolve to "undefined".
                Case Global.GalraNo.Shared.Licensing.License.Product.FusionForm
                    sProductDescription = "FusionForm"
                Case Global.GalraNo.Shared.Licensing.License.Product.NextPenPrint
                    sProductDescription = "NextPenPrint"
                Case Else
                    sProductDescription = "undefined"
            End Select

            ' The product type is logged as its integer value.
            Call WriteToLoginLogFile("NGCUserAccessToken.GetLoginScreen Displaying ProductType=" & CType(ProductType, Integer))
            If sProductDescription.Length > 0 Then
                My.Resources.Resources.ResourceManager.IgnoreCase = True
                Dim oIcon As Object = My.Resources.Resources.ResourceManager.GetObject(sProductDescription)
                If oIcon Is Nothing Then
                    oIcon = My.Resources.Resources.ResourceManager.GetObject("standard")
                End If
                If TypeOf (oIcon) Is System.Drawing.Icon Then
                    frm.Icon = CType(oIcon, System.Drawing.Icon)
                End If

                frm.ShowInTaskbar = True
            End If

            AddHandler frm.Shown, AddressOf frmLogin_Shown

            If mbForceUserSignOn = True Then
                frm.SupressWIAuth = True
            Else
                frm.SupressWIAuth = SupressWIAuth
            End If

            frm.ShowDialog()

            Call WriteToLoginLogFile("NGCUserAccessToken.GetLoginScreen Returning bReturn=" & CType(frm.ValidUser, String))

            If frm.ValidUser Then

                '***** EPM 4.0
                'check if we should logon via ccow after logging into app
                If (GalraNo.Ccow.Basic.CcowManagerInterface.IsCcowInstalled AndAlso Not mbCCOWContinueAppLogonInBrokenState) _
                   And mbUseCCOW And Not mobjCCOWHelper Is Nothing Then
                    If mobjCCOWHelper.ConnectionState = GalraNo.Ccow.Basic.enumCcowConnectionState.Disconnected Then
                        ' This overload sets the CCOW user with SetContextByUserId, where the
                        ' connection-string overload uses SetContext.
                        mobjCCOWHelper.User.SetContextByUserId(msUserID)
                    End If
                End If

                ' The INI is written only when neither a connection string nor a DSN is set; empty
                ' strings count as Nothing in these comparisons.
                If (msConnectionString = Nothing) AndAlso (msDSN = Nothing) Then
                    'this code is not needed for applications launched from the TaskCenter (Rosetta Opt Client)
                    'this code was added for Optik Client products running independent of tskcntr
                    WriteLoginInfoToINI()
                End If

                msEnterpriseName = frm.Enterprises(msEnterpriseID).EnterpriseName
                msPracticeName = frm.Practices(msPracticeID).PracticeName
                frm.Visible = False
                'retrieve more user info 
                If Not GetUserInfo() Then
                    Return False
                End If
                'frm.AuthMode has the mode that was successful to logon
                If frm.AuthMode = modUtilityModule.AuthenticationMode.GalraNoClientDb Or frm.AuthMode = modUtilityModule.AuthenticationMode.WindowsIntegrated Or frm.AuthMode = modUtilityModule.AuthenticationMode.ActiveDirectory Then

                    If HasPasswordExpired() Then
                        Call WriteToLoginLogFile("NGCUserAccessToken.GetLoginScreen password expired")
                        If mbAllowPasswordChange = True Then
                            MessageBox.Show( _
                                "It has been " & CType(DaysSincePwdExpired, String) & " day(s) since your password has expired." & ControlChars.NewLine & _
                                "You must change it to logon.", _
                                MESSAGE_BOX_TITLE, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
                            If Not GetPasswordScreen(msPassword, msPinID) Then
                                Return False
                            End If
                        Else
                            Return False
                        End If
                    ElseIf ForceNewPWD = True Then
                        Call WriteToLoginLogFile("NGCUserAccessToken.GetLoginScreen force new password")
                        MessageBox.Show( _
                            "(User must change password at next login) has been set for your account." & ControlChars.NewLine & _
                            "You must change your logon information to logon.", _
                            MESSAGE_BOX_TITLE, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
                        If Not GetPasswordScreen(msPassword, msPinID) Then
                            Return False
                        End If
                    End If
                End If
                'pre-Load assemblies in a separate thread
                Dim PreLoadAssembliesThread As Thread = New Thread(New ThreadStart(AddressOf PreLoadAssemblies))
                PreLoadAssembliesThread.Start()
            End If
            bReturn = frm.ValidUser
        Finally
            If frm IsNot Nothing Then
                frm.Dispose()
            End If
        End Try
        Try
            AuditLog.SetContext(ProductDescription, msEnterpriseID, msPracticeID, msUserID, msUserName)
        Catch

        End Try
        Return bReturn
    End Function

    ''' <summary>
    ''' Looks up the trimmed login_id for a numeric user id. A non-numeric UserID makes
    ''' Convert.ToInt32 throw before any query runs.
    ''' </summary>
    Private Function GetUserName(UserID As String) As String
        Dim sSQL As String = String.Empty
        Dim oParams As New List(Of SmartParam)
        Dim userName As String = String.Empty

        oParams.Add(New SmartParam("@user_id", Convert.ToInt32(UserID)))
        sSQL = "SELECT login_id FROM user_mstr WHERE user_id = @user_id "

        Using oDb As Object = UserSecurityDBClient.GetDatabaseClient()
            userName = oDb.ExecuteSmartValue(sSQL, oParams.ToArray()).GetString().Trim()
        End Using

        Return userName

    End Function

    ''' <summary>
    ''' INI-driven logon: the dialog gets the INI path, and the INI is rewritten right after a valid
    ''' logon and before GetUserInfo. This path sets no product icon, CCOW context, preload thread
    ''' or audit context, and returns the dialog's ValidUser directly.
    ''' </summary>
    Public Function GetLoginScreenFromINI(ByRef sIni As String) As Boolean Implements IUserAccessToken.GetLoginScreenFromINI
        Call WriteToLoginLogFile("Entering NGCUserAccessToken.GetLoginScreenFromINI")
        Dim frm As frmLogonSecure = Nothing
        Try

            ClearPermissions()
            frm = New frmLogonSecure
            PasswordMode = "Self"
            frm.AssignSecObj(Me)
            frm.SetINIFile(sIni)
            ' Unlike the other overloads, mbForceUserSignOn is not consulted here; the token's
            ' SupressWIAuth is copied as is.
            frm.SupressWIAuth = SupressWIAuth
            frm.ShowDialog()
            If frm.ValidUser Then
                WriteLoginInfoToINI()
                'retrieve more user info 
                If Not GetUserInfo() Then
                    Return False
                End If
                'frm.AuthMode has the mode that was successful to logon
                If frm.AuthMode = modUtilityModule.AuthenticationMode.GalraNoClientDb Or frm.AuthMode = modUtilityModule.AuthenticationMode.WindowsIntegrated Or frm.AuthMode = modUtilityModule.AuthenticationMode.ActiveDirectory Then

                    If HasPasswordExpired() Then
                        If mbAllowPasswordChange = True Then
                            MessageBox.Show( _
                                "It has been " & CType(DaysSincePwdExpired, String) & " day(s) since your password has expired." & ControlChars.NewLine & _
                                "You must change it to logon.", _
                                MESSAGE_BOX_TITLE, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
                            If Not GetPasswordScreen(msPassword, msPinID) Then
                                Return False
                            End If
                        Else
                            Return False
                        End If
                    ElseIf ForceNewPWD = True Then
                        MessageBox.Show( _
                            "(User must change password at next login) has been set for your account." & ControlChars.NewLine & _
                            "You must change your logon information to logon.", _
                            MESSAGE_BOX_TITLE, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
                        If Not GetPasswordScreen(msPassword, msPinID) Then
                            Return False
                        End If
                    End If
                End If
            End If
            Return frm.ValidUser
        Finally
            If frm IsNot Nothing Then
                frm.Dispose()
            End If
        End Try
    End Function

#Region " Private Functions"

    ''' <summary>
    ''' Loads the current user's password policy and display name from user_mstr into member fields.
    ''' It returns False when no row matches UserID.
    ''' </summary>
    Private Function GetUserInfo() As Boolean
        Dim sSQL As New StringBuilder
        Dim oParams As New List(Of SmartParam)
        Dim sLastName As String = String.Empty
        Dim sFirstName As String = String.Empty
        Dim sMI As String = String.Empty
        Dim bSuccess As Boolean = False

        ' These four fields are reset first, so a missing row leaves password change disallowed
        ' and expiry and forced change off. mlDaysPwdExpires stays 0 here, so HasPasswordExpired
        ' measures overdue days from date_pwd_expires itself.
        mlDaysPwdExpires = 0
        mbAllowPasswordChange = False
        mbPasswordExpires = False
        mbForceNewPWD = False

        oParams.Add(New SmartParam("@user_id", Convert.ToInt32(UserID)))
        sSQL.Append("SELECT allow_pswd_change_ind, modify_timestamp, password_expires_ind, force_new_pwd_ind, ")
        sSQL.Append("GETDATE() AS current_datetime, date_pwd_expires, ")
        sSQL.Append("last_name, first_name, mi ")
        sSQL.Append("FROM user_mstr ")
        sSQL.Append("WHERE user_id = @user_id ")

        Using oDb As Object = UserSecurityDBClient.GetDatabaseClient()
            Using oDR As SmartDataReader = New SmartDataReader(sSQL.ToString(), oDb, oParams.ToArray())
                If oDR.Read() Then
                    mbGotUserInfo = True
                    ' Change is allowed when the row flag is "Y" or, failing that, when the loaded
                    ' permission set allows operation 160.
                    If oDR.Item("allow_pswd_change_ind").GetString() = "Y" Then
                        mbAllowPasswordChange = True
                    Else
                        If moPermissionSet.OperationAllowed(160) Then
                            mbAllowPasswordChange = True
                        End If
                    End If

                    mdtDateModified = oDR.Item("modify_timestamp").GetDateTime()
                    mbPasswordExpires = (oDR.Item("password_expires_ind").GetString() = "Y")

                    mbForceNewPWD = (oDR.Item("force_new_pwd_ind").GetString() = "Y")

                    ' The server's GETDATE() is stored as "now", so expiry is judged by the
                    ' database clock and not the client's.
                    mdtDateNow = oDR.Item("current_datetime").GetDateTime()
                    ' The expiry date is kept as a string; HasPasswordExpired converts it with
                    ' CDate.
                    msDayPwdExpires = oDR.Item("date_pwd_expires").GetString()

                    sLastName = oDR.Item("last_name").GetString().Trim()
                    sFirstName = oDR.Item("first_name").GetString().Trim()
                    sMI = oDR.Item("mi").GetString().Trim()
                    ' Example: last "L", first "F", empty mi gives "L, F " before trimming and "L,
                    ' F" after.
                    msUserName = (String.Format("{0}, {1} {2}", sLastName, sFirstName, sMI)).Trim()

                    bSuccess = True
                End If
            End Using
        End Using

        Return bSuccess
    End Function
    ''' <summary>
    ''' Reads the rts_info password from a cross join with version rows for product 'EPM', newest
    ''' version first. If it equals a fixed literal, the column is widened and every row is updated
    ''' with the encrypted value. All exceptions are swallowed, so a failure leaves the table as it
    ''' was at that point.
    ''' </summary>
    Public Sub EncryptRTSInfo()
        Dim strSQL As New StringBuilder
        Dim strParams As New List(Of SmartParam)
        Dim sPassword As String = String.Empty

        Try

            'Fix for 19915, 19958, 20021, 20028, 20097, 20040, 21406, 21655 - encrypt the old rts password
            'now that we are encrypting new ones
            strSQL.Append("SELECT TOP 1 password FROM rts_info r, version v WHERE v.product_id = 'EPM' ORDER BY v.modify_timestamp DESC;")

            Using client As Object = UserSecurityDBClient.GetDatabaseClient()
                Using reader As SmartDataReader = New SmartDataReader(strSQL.ToString(), client, strParams.ToArray())
                    If reader.Read() Then
                        sPassword = reader("password").GetString()
                    End If
                End Using

                If Not String.IsNullOrEmpty(sPassword) Then
                    If sPassword = "<default-rts-password>" Then
                        strSQL.Clear()
                        ' The column is widened to varchar(512) before the update so the encrypted
                        ' text fits.
                        strSQL.Append("ALTER TABLE rts_info ALTER COLUMN password varchar(512); ")

                        client.ExecuteNonQuery(strSQL.ToString())

                        strSQL.Clear()
                        ' The UPDATE has no WHERE clause, so every rts_info row gets the same
                        ' encrypted value.
                        strSQL.Append("UPDATE rts_info SET password = @password;")
                        strParams.Add(New SmartParam("@password", GalraNo.RTS.Cryptography.CryptoHelper.Encrypt(sPassword)))

                        client.ExecuteNonQuery(strSQL.ToString(), strParams.ToArray())
                        Call WriteToLoginLogFile("RTS password encrypted and saved")
                    End If
                End If
            End Using
        Catch
        End Try
    End Sub

    Public Function CheckCrossPracticeAccess(ByVal sPracticeID As String, ByVal sType As String, ByVal nPermPos As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Empty msDayPwdExpires means no expiry. Example: with an expiry date 10 days before
    ''' mdtDateNow, mlDaysPwdExpires 0 and mbPasswordExpires True, DateDiff gives 10 &gt; 0, so the
    ''' password has expired. Because the condition uses And, CDate runs even when mbPasswordExpires
    ''' is False, and an unparsable date throws.
    ''' </summary>
    Public Function HasPasswordExpired() As Boolean
        Dim iDaysSincePwdExpired As Integer

        If Len(msDayPwdExpires) = 0 Then
            HasPasswordExpired = False
        ElseIf DateDiff(DateInterval.Day, CDate(msDayPwdExpires), mdtDateNow) > mlDaysPwdExpires _
           And mbPasswordExpires = True Then
            ' Without change permission the user is told here and True is returned; callers then
            ' fail the logon without showing their own message.
            If mbAllowPasswordChange = False Then
                MsgBox("Your password has expired." & vbCr & _
                       "You do not have permission to change it." & vbCr & _
                       "Please contact your system administrator.", MsgBoxStyle.Exclamation, MESSAGE_BOX_TITLE)
                Return True
            Else
                ' With change permission the overdue count is stored for the callers' message; in
                ' the example above miDaysSincePwdExpired becomes 10 - 0 = 10.
                iDaysSincePwdExpired = DateDiff(DateInterval.Day, CDate(msDayPwdExpires), mdtDateNow) - mlDaysPwdExpires
                miDaysSincePwdExpired = iDaysSincePwdExpired

            End If
            HasPasswordExpired = True
        Else
            HasPasswordExpired = False
        End If
    End Function

    ''' <summary>
    ''' Copies the token's authentication mode and practice into a UserAuthentication object, loads
    ''' it and reads Authentic. Close runs only on success; Dispose runs in every case, and an
    ''' exception from load still propagates.
    ''' </summary>
    Public Function AuthenticateUser() As Boolean
        Dim oUserAuth As UserAuthentication = Nothing
        Dim bAuth As Boolean
        Try
            bAuth = False
            oUserAuth = New UserAuthentication
            oUserAuth.AuthorizationMode = miAuthMode
            oUserAuth.PracticeID = PracticeID

            With oUserAuth
                .load()
                bAuth = .Authentic
            End With
            oUserAuth.Close()
        Finally
            If oUserAuth IsNot Nothing Then
                oUserAuth.Dispose()
            End If
        End Try

        Return bAuth
    End Function

    ''' <summary>
    ''' User info is re-read first so the permission check below uses current data. Only "Self" mode
    ''' requires change permission; other modes go straight to the dialog.
    ''' </summary>
    Public Function GetPasswordScreen(Optional ByVal sOldPassword As String = "", Optional ByVal sOldPinID As String = "") As Boolean
        Dim frm As frmChangePassword = Nothing
        Try

            If GetUserInfo() = False Then
                Return False
            End If

            If PasswordMode = "Self" And mbAllowPasswordChange = False Then
                MsgBox("Current user does not have permission to change password")
                Return False
            End If
            frm = New frmChangePassword
            frm.Mode = PasswordMode
            frm.Caption1 = Caption1
            frm.Caption2 = Caption2
            frm.UserAccessToken = Me
            frm.InitializeForm(sOldPassword, sOldPinID)
            frm.ShowDialog()

            ' The supervisor user id is captured even when the change was cancelled.
            miSupervisorUserID = frm.SupervisorUserID
            If frm.m_bPwdChanged Then
                Return True
            Else
                'password pwd change cancelled
                frm.Close()
                Return False
            End If
        Finally
            If frm IsNot Nothing Then
                frm.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Depends on mbAllowPasswordChange, which only GetUserInfo sets. Before GetUserInfo has run,
    ''' the field keeps whatever value it already had.
    ''' </summary>
    Public Function GetEMailPasswordScreen() As Boolean
        Dim frm As frmChangeEmail = Nothing
        Try
            If mbAllowPasswordChange = False Then
                MessageBox.Show("Current user does not have permission to change email password.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            frm = New frmChangeEmail
            frm.UserAccessToken = Me
            frm.ShowDialog()
            Return frm.EmailPwdChanged
        Finally
            If frm IsNot Nothing Then
                frm.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Clears the previous group entries, resets the count, then reloads the user's groups through
    ''' user_group_xref. Because the loop tests the count before each insert, indexes 0 through
    ''' MAX_USER_GROUP_MEMBERSHIP inclusive can be filled.
    ''' </summary>
    Public Sub LoadSecurityGroupInfo()
        Dim sSQL As New StringBuilder
        Dim oParams As New List(Of SmartParam)

        ' Only slots up to the smaller of the old count and the maximum are cleared, which covers
        ' every slot the previous load could have filled.
        For i As Integer = 0 To Math.Min(miUserGroupCount, MAX_USER_GROUP_MEMBERSHIP)
            maobjUserGroups(i) = Nothing
        Next
        miUserGroupCount = 0

        oParams.Add(New SmartParam("@user_id", Convert.ToInt32(msUserID)))
        sSQL.Append("SELECT security_groups.group_id, security_groups.group_name, security_groups.description ")
        sSQL.Append("FROM user_group_xref, security_groups ")
        sSQL.Append("WHERE user_group_xref.user_id = @user_id ")
        sSQL.Append("AND user_group_xref.group_id = security_groups.group_id ")

        Using oDb As Object = UserSecurityDBClient.GetDatabaseClient()
            Using oDR As SmartDataReader = New SmartDataReader(sSQL.ToString(), oDb, oParams.ToArray())
                Do While oDR.Read() AndAlso miUserGroupCount <= MAX_USER_GROUP_MEMBERSHIP
                    maobjUserGroups(miUserGroupCount) = New NGCUserSec_SecurityGroup
                    ' GroupID keeps its default value when the column is null; name and
                    ' description are always trimmed.
                    If Not oDR.Item("group_id").IsDBNull Then
                        maobjUserGroups(miUserGroupCount).GroupID = oDR.Item("group_id").GetInt32Safe
                    End If

                    maobjUserGroups(miUserGroupCount).GroupName = oDR.Item("group_name").GetString().Trim()
                    maobjUserGroups(miUserGroupCount).GroupDescription = oDR.Item("description").GetString().Trim()

                    miUserGroupCount += 1
                Loop
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Single sign-on succeeds only when the preference check passes and LoginUser accepts msUserID
    ''' and msPracticeID. On success, mode and user info are loaded and True is returned even if
    ''' GetUserInfo finds no row. Audit and log failures are swallowed so they cannot undo the
    ''' sign-on.
    ''' </summary>
    Private Function SingleSignOn() As Boolean
        Call WriteToLoginLogFile("Entering NGCuserAccessToken.SingleSignOn")

        Dim bReturn As Boolean = False
        mbSingleSignOn = CheckSingleSignOnPref()
        If mbSingleSignOn Then
            If LoginUser(msUserID, msPracticeID) Then
                PasswordMode = "Self"
                GetUserInfo()
                bReturn = True
                Try
                    AuditLog.ApplicationAccess.SuccessfulLogOn(ProductDescription, msEnterpriseID, msPracticeID, Convert.ToInt32(msUserID), 0, msUserName)
                    Call WriteToLoginLogFile("Returning NGCUserAccessToken.SingleSignOn meProduct=" & CType(meProduct, String) & _
                                             " ProductDescription=" & ProductDescription & _
                                             " msUserID=" & msUserID & _
                                             " msUserName=" & msUserName & _
                                             " msPracticeID=" & msPracticeID)
                Catch
                End Try
            End If
        End If
        Return bReturn
    End Function


#End Region

End Class
