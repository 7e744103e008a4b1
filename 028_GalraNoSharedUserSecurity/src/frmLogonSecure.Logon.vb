Imports System.DirectoryServices
Imports GalraNo.Data
Imports GalraNo.Epm.Utilities

Partial Friend Class frmLogonSecure
    Inherits System.Windows.Forms.Form

    ' Preference holding how many stations a user may be logged on to at once ("0" = one only).
    Private Const PrefApplicationConcurrentStationsAllowed As Short = MAX_CONCURRENT_LOGONS

    ''' <summary>The token the dialog signs on; LoginUser fills it once the user is known.</summary>
    Public Sub AssignSecObj(ByVal oUserAccessToken As NGCUserAccessToken)
        moUserAccessToken = oUserAccessToken
    End Sub

    ''' <summary>The INI file the last enterprise, practice and operator are read from.</summary>
    Public Sub SetINIFile(ByVal sIniFile As String)
        msIniFile = sIniFile
    End Sub

    Private Sub frmLogonSecure_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        mbLoading = True

        If msIniFile = Nothing Then msIniFile = GetIniFileName()

        mbAllowPIN = GetPreferenceValue(ALLOW_PIN) = "1"
        mbPINFocus = GetPreferenceValue(SET_FOCUS_2_PIN) = "1"
        mbBypassEntPract = GetPreferenceValue(BYPASS_ENTERPRISE_PRACTICE) = "1"
        mbAllowADAuth = GetPreferenceValue(ALLOW_LDAP) = "1"
        If Not mbSupressWIAuth Then SetAllowWIAAuthPref()
        If mbAllowWIAuth Then mbAuthMode = AuthenticationMode.WindowsIntegrated

        PopulateAuthModeList()
        If mbAuthMode <> AuthenticationMode.GalraNoClientDb Then PopulateDomainList()
        LoadImages()
        PositionImages()

        msLastEnterprise = IniHelper.ReadString("LOGON", "Last_Enterprise", "", msIniFile)
        msLastPractice = IniHelper.ReadString("LOGON", "Last_Provider", "", msIniFile)
        Dim sLastOperator As String = IniHelper.ReadString("LOGON", "Last_Operator", "", msIniFile)
        If IsNumeric(sLastOperator) Then msLastUserName = GetUser(sLastOperator, "GET_LOGIN_FROM_USERID")
        Dim sCommandLine As String = Environment.CommandLine & " "
        Dim sCommandUser As String = GetCommandLineValue(sCommandLine, "/USER=", " ")
        If sCommandUser <> "" Then msLastUserName = sCommandUser
        If mbAuthMode = AuthenticationMode.GalraNoClientDb Then txtUserName.Text = msLastUserName

        mcolEnterprises = New NGCEnterprises
        mcolPractices = New NGCPractices
        FillEnterpriseInfo()
        FillPracticeInfo(msLastPractice)

        Using oDB As DatabaseClient = UserSecurityDBClient.GetDatabaseClient()
            msDataBaseName = oDB.ExecuteSmartValue("SELECT db_name()").GetString
        End Using
        lblDatabase.Text = msDataBaseName
        lblVersion.Text = Application.ProductVersion

        Dim sMessage As String = GetPreferenceValue(SYSTEM_MESSAGE)
        If sMessage <> "NULL" AndAlso sMessage <> "" Then
            lblSystemMessage.Text = sMessage
        Else
            lblSystemMessage.Visible = False
        End If

        mbLoading = False
    End Sub

    Private Sub FillEnterpriseInfo()
        Dim iDefault As Integer = -1
        cboEnterprise.Items.Clear()
        mcolEnterprises.Clear()
        Using oDB As DatabaseClient = UserSecurityDBClient.GetDatabaseClient()
            Using rdr As New SmartDataReader("SELECT enterprise_id, enterprise_name FROM enterprise WHERE delete_ind = 'N' ORDER BY enterprise_name", oDB)
                Do While rdr.Read()
                    Dim sID As String = rdr("enterprise_id").GetString.Trim
                    Dim sName As String = rdr("enterprise_name").GetString.Trim
                    If sName.Length > 0 Then
                        mcolEnterprises.Add(sID, New NGCEnterprise(sID, sName))
                        If sID = msLastEnterprise Then iDefault = cboEnterprise.Items.Count
                        cboEnterprise.Items.Add(sName)
                    End If
                Loop
            End Using
        End Using
        cboEnterprise.SelectedIndex = If(cboEnterprise.Items.Count = 1, 0, iDefault)
    End Sub

    ''' <summary>Lists the practices of the selected enterprise and selects sPractice (an id) when it is one of them.</summary>
    Private Sub FillPracticeInfo(ByVal sPractice As String)
        Dim iDefault As Integer = -1
        cboPractice.Items.Clear()
        If mcolPractices Is Nothing Then mcolPractices = New NGCPractices
        mcolPractices.Clear()
        Dim sEnterpriseID As String = SelectedEnterpriseID()
        If sEnterpriseID = "" Then Exit Sub
        Using oDB As DatabaseClient = UserSecurityDBClient.GetDatabaseClient()
            Using rdr As New SmartDataReader("SELECT practice_id, practice_name FROM practice WHERE enterprise_id = @enterprise_id AND delete_ind = 'N' ORDER BY practice_name", oDB,
                                             New SmartParam("@enterprise_id", sEnterpriseID))
                Do While rdr.Read()
                    Dim sID As String = rdr("practice_id").GetString.Trim
                    Dim sName As String = rdr("practice_name").GetString.Trim
                    If sName.Length > 0 Then
                        mcolPractices.Add(sID, New NGCPractice(sID, sName))
                        If sID = sPractice Then iDefault = cboPractice.Items.Count
                        cboPractice.Items.Add(sName)
                    End If
                Loop
            End Using
        End Using
        cboPractice.SelectedIndex = If(cboPractice.Items.Count = 1, 0, iDefault)
    End Sub

    Private Function SelectedEnterpriseID() As String
        If mcolEnterprises Is Nothing Then Return ""
        For Each oEnterprise As NGCEnterprise In mcolEnterprises.Values
            If cboEnterprise.SelectedIndex <> -1 AndAlso oEnterprise.EnterpriseName = cboEnterprise.Text Then Return oEnterprise.EnterpriseID
        Next
        Return If(mbBypassEntPract, msLastEnterprise, "")
    End Function

    Private Function SelectedPracticeID() As String
        If mcolPractices IsNot Nothing Then
            For Each oPractice As NGCPractice In mcolPractices.Values
                If cboPractice.SelectedIndex <> -1 AndAlso oPractice.PracticeName = cboPractice.Text Then Return oPractice.PracticeID
            Next
        End If
        Return If(mbBypassEntPract, If(msLastPractice = "", ngDefaultPracticeID, msLastPractice), "")
    End Function

    ''' <summary>Enables or disables the sign-on controls while a logon runs.</summary>
    Private Sub ToggleLogin(ByVal bEnabled As Boolean)
        btnLogon.Enabled = bEnabled
        btnExit.Enabled = bEnabled
        txtUserName.Enabled = bEnabled AndAlso mbAuthMode <> AuthenticationMode.WindowsIntegrated
        txtPassword.Enabled = bEnabled AndAlso mbAuthMode <> AuthenticationMode.WindowsIntegrated
        txtPIN.Enabled = bEnabled
        cboEnterprise.Enabled = bEnabled
        cboPractice.Enabled = bEnabled
        Cursor.Current = If(bEnabled, Cursors.Default, Cursors.WaitCursor)
    End Sub

    ''' <summary>
    ''' Signs on with the PIN when one is typed, else with the user name and password (checked
    ''' against user_mstr, or the directory for Active Directory / Windows integrated). Nothing is
    ''' looked up until the entries are complete.
    ''' </summary>
    Private Sub btnLogon_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLogon.Click
        Dim bPIN As Boolean = mbAllowPIN AndAlso txtPIN.Text.Trim.Length > 0
        Dim bIntegrated As Boolean = mbAuthMode = AuthenticationMode.WindowsIntegrated
        Dim sUserID As String

        If Not bPIN AndAlso (txtUserName.Text.Trim.Length = 0 OrElse (txtPassword.Text.Length = 0 AndAlso Not bIntegrated)) Then
            MessageBox.Show("Please enter your user name and password" & If(mbAllowPIN, " or PIN", "") & ".", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If txtUserName.Text.Trim.Length = 0 Then txtUserName.Focus() Else txtPassword.Focus()
            Exit Sub
        End If
        ToggleLogin(False)
        Try
            If bPIN Then
                sUserID = GetUser(txtPIN.Text, "GET_USER_FROM_PIN")
            ElseIf mbAuthMode = AuthenticationMode.GalraNoClientDb Then
                sUserID = GetUser(txtUserName.Text.Trim, "GET_USER_FROM_LOGINID", txtPassword.Text)
            Else
                sUserID = GetLDAPUser(cboDomain.Text, txtUserName.Text.Trim, txtPassword.Text)
            End If

            If String.IsNullOrEmpty(sUserID) Then
                miLoginAttempts += CShort(1)
                MessageBox.Show(If(bPIN, "Invalid PIN.", "Invalid user name or password."), MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtPIN.Text = ""
                txtPassword.Text = ""
                Exit Sub
            End If

            Dim sEnterpriseID As String = SelectedEnterpriseID()
            Dim sPracticeID As String = SelectedPracticeID()
            If sEnterpriseID = "" OrElse sPracticeID = "" Then
                MessageBox.Show("Please select an enterprise and a practice.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If Not moUserAccessToken.ValidateLicense(sEnterpriseID, sPracticeID, CInt(sUserID)) Then Exit Sub
            If CheckConcurrentLogon(sUserID, sPracticeID, sEnterpriseID) Then Exit Sub
            If Not moUserAccessToken.LoginUser(sUserID, sPracticeID) Then
                MessageBox.Show("You are not a member of a security group of the selected practice.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            mbValidUser = True
            Me.Close()
        Finally
            ToggleLogin(True)
        End Try
    End Sub

    Private Sub imgOKReg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles imgOKReg.Click
        btnLogon_Click(sender, e)
    End Sub

    Private Sub imgCancelReg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles imgCancelReg.Click
        btnExit_Click(sender, e)
    End Sub

    Private Sub imgDigitReg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles img0Reg.Click, img1Reg.Click, img2Reg.Click, img3Reg.Click, img4Reg.Click, img5Reg.Click, img6Reg.Click, img7Reg.Click, img8Reg.Click, img9Reg.Click
        ' The digit is the one in the button's name: img7Reg types 7.
        txtPIN.AppendText(CType(sender, Control).Name.Substring(3, 1))
    End Sub

    Private Sub imgEraseReg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles imgEraseReg.Click
        txtPIN.Clear()
    End Sub

    Private Sub imgBackReg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles imgBackReg.Click
        If txtPIN.Text.Length > 0 Then txtPIN.Text = txtPIN.Text.Substring(0, txtPIN.Text.Length - 1)
    End Sub

    ''' <summary>Only digits and backspace go into the PIN box.</summary>
    Private Sub txtPIN_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtPIN.KeyPress
        If Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back Then e.Handled = True
    End Sub

    ''' <summary>Enter logs on from the PIN or password box and moves on from the user name.</summary>
    Private Sub txtPINPassword_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtPIN.KeyDown, txtPassword.KeyDown
        If e.KeyCode = Keys.Return Then
            e.Handled = True
            btnLogon_Click(sender, EventArgs.Empty)
        End If
    End Sub

    Private Sub txtUserName_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtUserName.KeyDown
        If e.KeyCode = Keys.Return Then
            e.Handled = True
            txtPassword.Focus()
        End If
    End Sub

    ''' <summary>The domain's maximum password age in days (maxPwdAge); 0 when passwords never expire.</summary>
    Private Function GetMaxPwdAgeDays(ByVal sDomain As String, ByVal sUsername As String, ByVal sPassword As String) As Integer
        Using oRoot As New DirectoryEntry("LDAP://" & sDomain, sUsername, sPassword)
            Using oSearcher As New DirectorySearcher(oRoot, "(objectClass=domainDNS)", {"maxPwdAge"}, SearchScope.Base)
                Dim oResult As SearchResult = oSearcher.FindOne()
                If oResult Is Nothing OrElse oResult.Properties("maxPwdAge").Count = 0 Then Return 0
                Dim lInterval As Long = CLng(oResult.Properties("maxPwdAge")(0))
                If lInterval = Long.MinValue Then Return 0
                Return CInt(TimeSpan.FromTicks(Math.Abs(lInterval)).TotalDays)
            End Using
        End Using
    End Function

    ''' <summary>The hash user_mstr.password holds: SHA-1 (base64) of the lower-case login, "nghash" and the trimmed password.</summary>
    Friend Shared Function HashPassword(ByVal sLoginID As String, ByVal sPassword As String) As String
        Return New GalraNo.Shared.Crypto.SHA1().GetHash(LCase(sLoginID) & "nghash" & sPassword.Trim, GalraNo.Shared.Crypto.HashType.Base64)
    End Function

    ''' <summary>The hash user_mstr.pin_id holds: SHA-1 (base64) of "nghash" and the trimmed PIN.</summary>
    Friend Shared Function HashPin(ByVal sPIN As String) As String
        Return New GalraNo.Shared.Crypto.SHA1().GetHash("nghash" & sPIN.Trim, GalraNo.Shared.Crypto.HashType.Base64)
    End Function

End Class
