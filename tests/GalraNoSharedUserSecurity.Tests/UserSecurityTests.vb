Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text
Imports GalraNo.Core.Logging
Imports GalraNo.Data
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Shared.PermissionSets
Imports GalraNo.Shared.UserSecurity

Public Class UserSecurityTests

    Private Shared Sub Click(ByVal oControl As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(oControl, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub KeypadBuildsThePinAndEraseAndBackEditIt()
        Using frm As New frmLogonSecure()
            For Each oDigit In {frm.img1Reg, frm.img9Reg, frm.img0Reg, frm.img7Reg}
                Click(oDigit)
            Next
            Assert.Equal("1907", frm.txtPIN.Text)

            Click(frm.imgBackReg)
            Assert.Equal("190", frm.txtPIN.Text)

            Click(frm.imgEraseReg)
            Assert.Equal("", frm.txtPIN.Text)
            Click(frm.imgBackReg)
            Assert.Equal("", frm.txtPIN.Text)
        End Using
    End Sub

    <Theory>
    <InlineData("", "secret", False)>
    <InlineData("jsmith", "", False)>
    <InlineData("jsmith", "secret", True)>
    Public Sub LogonLooksUpTheUserOnlyWhenNameAndPasswordAreGiven(ByVal sUser As String, ByVal sPassword As String, ByVal bLooksUp As Boolean)
        Dim sLog As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".log")
        LevelSettings.Instance.EnableAllLevels()
        Logger.StartLogging(New TextLogWriter("usersec", sLog, Path.GetTempPath()))
        UserSecurityDBClient.ConnectionString = "Data Source=127.0.0.1,1;Initial Catalog=NGProd;Connect Timeout=1"
        Dim sShown As String = Nothing
        Try
            Using frm As New frmLogonSecure(), oTimer As New Timer() With {.Interval = 100}
                AddHandler oTimer.Tick, Sub()
                                            For Each f As Form In Application.OpenForms
                                                If f IsNot frm AndAlso f.Visible Then
                                                    sShown = f.Text
                                                    f.Close()
                                                    Exit For
                                                End If
                                            Next
                                        End Sub
                oTimer.Start()
                frm.AssignSecObj(New NGCUserAccessToken())
                frm.txtUserName.Text = sUser
                frm.txtPassword.Text = sPassword
                Dim oError As Exception = Record.Exception(Sub() Click(frm.btnLogon))

                Assert.False(frm.ValidUser)
                Dim sSql As String = If(File.Exists(sLog), File.ReadAllText(sLog), "")
                Assert.Equal(bLooksUp, sSql.Contains("SELECT user_id FROM user_mstr where login_id = @login_id and password = @password"))
                If bLooksUp Then
                    Assert.NotNull(oError)
                Else
                    Assert.Null(oError)
                    Assert.Equal("GalraNo Security Logon", sShown)
                End If
            End Using
        Finally
            Logger.StopLogging()
            UserSecurityDBClient.ConnectionString = Nothing
            File.Delete(sLog)
        End Try
    End Sub

    <Fact>
    Public Sub PracticeListWithoutAUserIdLooksUpTheTokensOwnUser()
        UserSecurityDBClient.ConnectionString = "Data Source=127.0.0.1,1;Initial Catalog=NGProd;Connect Timeout=1"
        Try
            Dim oToken As New NGCUserAccessToken()
            GetType(NGCUserAccessToken).GetField("msGSMNGUserID", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(oToken, "42")
            Dim oError As Exception = Record.Exception(Sub() oToken.GetPracticeList())
            Assert.Contains("[SELECT sg.enterprise_id, sg.practice_id FROM security_groups sg JOIN", oError.Message)
        Finally
            UserSecurityDBClient.ConnectionString = Nothing
        End Try
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub PracticeListTakesThePracticeGivenForThePatientsChartOnlyWhereTheUserHasAGroupThere(ByVal bInGroup As Boolean)
        Dim sEnterpriseID As String = Guid.NewGuid().ToString()
        Dim sPracticeID As String = Guid.NewGuid().ToString()
        Using oServer As New TdsResponder()
            oServer.Values("FROM patient WHERE") = "1"
            oServer.Values("FROM security_groups sg join user_group_xref") = If(bInGroup, sEnterpriseID, "")
            UserSecurityDBClient.ConnectionString = "Data Source=" & oServer.Server & ";Initial Catalog=NGProd;User ID=sa;Password=pw"
            Try
                Dim oToken As New NGCUserAccessToken() With {.GSMNGPersonID = Guid.NewGuid().ToString()}
                GetType(NGCUserAccessToken).GetField("msGSMNGUserID", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(oToken, "42")

                Assert.Equal(bInGroup, oToken.GetPracticeList(sEnterpriseID, sPracticeID, 42))
                Assert.Equal(sEnterpriseID, oToken.GSMEnterpriseID)
                Assert.Equal(sPracticeID, oToken.GSMPracticeID)
            Finally
                UserSecurityDBClient.ConnectionString = Nothing
            End Try
        End Using
    End Sub

    ' A started timer that closes the first open window every 100 ms, as a user answers a message box.
    Private Shared Function NewBoxCloser() As Timer
        Dim oTimer As New Timer() With {.Interval = 100}
        AddHandler oTimer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms
                                        f.Close()
                                        Exit For
                                    Next
                                End Sub
        oTimer.Start()
        Return oTimer
    End Function

    <Fact>
    Public Sub LocationOverridesThatCannotBeReadFailTheLoad()
        UserSecurityDBClient.ConnectionString = "Data Source=127.0.0.1,1;Initial Catalog=NGProd;Connect Timeout=1"
        Try
            Dim oToken As New NGCUserAccessToken() With {.UserID = "42"}
            Using oTimer As Timer = NewBoxCloser()
                Assert.IsType(Of SmartDBException)(Record.Exception(Sub() oToken.LoadLocationOverrides()))
            End Using
        Finally
            UserSecurityDBClient.ConnectionString = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub CreatingTheChildUrlAgainKeepsTheConfiguredTimeout()
        Dim sIni As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NGConfig.ini")
        File.WriteAllText(sIni, "[GSM]" & vbCrLf & "SessionAddress=127.0.0.1:28241" & vbCrLf)
        Using oServer As New TdsResponder(), oTimer As Timer = NewBoxCloser()
            oServer.Empty.Add("FROM external_system e")
            oServer.Values("FROM external_user_xref") = "jsmith"
            UserSecurityDBClient.ConnectionString = "Data Source=" & oServer.Server & ";Initial Catalog=NGProd;User ID=sa;Password=pw"
            Try
                Dim oToken As New NGCUserAccessToken() With {.UserID = "42", .GSMTimeout = 20, .GSMExtSystemSetupIDByVal = Guid.NewGuid().ToString()}
                ' The session library is not here, so each attempt stops at its first call, after the timeout is taken.
                Assert.False(oToken.CreateGSMChildURL())
                Assert.False(oToken.CreateGSMChildURL())
                Assert.Equal(20, oToken.GSMTimeout)
            Finally
                UserSecurityDBClient.ConnectionString = Nothing
                File.Delete(sIni)
            End Try
        End Using
    End Sub

    <Theory>
    <InlineData("http://sso.example/GatewaySSO.svc")>
    <InlineData("https://sso.example/GatewaySSO.svc")>
    Public Sub TheSsoClientBindsTheSchemeOfTheStoredAddress(ByVal sUrl As String)
        Dim oToken As New NGCUserAccessToken() With {.SSOUrl = sUrl}
        Dim oClient As Object = GetType(NGCUserAccessToken).GetMethod("CreateGalraNoGatewaySSOClient", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(oToken, Nothing)
        Assert.Equal(New Uri(sUrl).Scheme, oClient.Endpoint.Binding.Scheme)
    End Sub

    <Fact>
    Public Sub TheLoginLogGetsTheLine()
        Dim sDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        Try
            modUtilityModule.IsLoginLogMode = True
            modUtilityModule.LoginLogPath = sDir & Path.DirectorySeparatorChar
            Assert.Equal(-1S, modUtilityModule.WriteToLoginLogFile("Entering frmLogonSecure"))
            Assert.Contains("Entering frmLogonSecure", File.ReadAllText(Path.Combine(sDir, "GalraNoLoginLog.txt")))
        Finally
            modUtilityModule.IsLoginLogMode = False
            modUtilityModule.LoginLogPath = String.Empty
            Directory.Delete(sDir, True)
        End Try
    End Sub

    <Fact>
    Public Sub ASignificantEventLoggedWithoutATokenIsWritten()
        Using oServer As New TdsResponder()
            oServer.Values("FROM user_mstr where pin_id") = "Lee, Ann"
            oServer.Values("FROM sig_events_mstr") = "1"
            oServer.Empty.Add("INSERT INTO sig_events ")
            UserSecurityDBClient.ConnectionString = "Data Source=" & oServer.Server & ";Initial Catalog=NGProd;User ID=sa;Password=pw"
            AppDomain.CurrentDomain.SetData("gcODBC", New NGEPMCDB())
            Try
                modUtilityModule.LogSigEvents(EventIDConstants.ConcurrentLogonError, "1234", Nothing, "0001", "00001")

                Assert.Contains(oServer.Batches, Function(sStatement) sStatement.StartsWith("INSERT INTO sig_events "))
            Finally
                AppDomain.CurrentDomain.SetData("gcODBC", Nothing)
                AppDomain.CurrentDomain.SetData("gcMisc", Nothing)
                UserSecurityDBClient.ConnectionString = Nothing
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub UntickingTheDisclaimerBoxShowsTheUntickedBox()
        Using frm As New frmDisclaimer()
            frm.Show()
            Click(frm.imgChecked)
            Assert.True(frm.imgUnchecked.Visible)
            Assert.NotNull(frm.imgUnchecked.Image)
        End Using
    End Sub

    Private Shared Function Sha1Base64(ByVal sText As String) As String
        Using oSha As SHA1 = SHA1.Create()
            Return Convert.ToBase64String(oSha.ComputeHash(Encoding.UTF8.GetBytes(sText)))
        End Using
    End Function

    <Fact>
    Public Sub GetUserHashesThePasswordWithTheLowerCaseLoginAndThePinAlone()
        Assert.Equal(Sha1Base64("jsmith" & "nghash" & "Secret1"), frmLogonSecure.HashPassword("JSmith", " Secret1 "))
        Assert.Equal(frmLogonSecure.HashPassword("jsmith", "Secret1"), frmLogonSecure.HashPassword("JSMITH", "Secret1"))
        Assert.NotEqual(frmLogonSecure.HashPassword("jsmith", "Secret1"), frmLogonSecure.HashPassword("jsmith", "secret1"))
        Assert.Equal(Sha1Base64("nghash" & "1234"), frmLogonSecure.HashPin(" 1234 "))
    End Sub

    ''' <summary>Position 802 is character 52 of DACC string 3 (gperms seqno 4).</summary>
    Private Shared Function Token(ByVal iValue As Integer) As String
        Return New String("@"c, 52) & ChrW(64 + iValue)
    End Function

    <Theory>
    <InlineData(7, 24, True)>
    <InlineData(7, 0, False)>
    <InlineData(15, 15, False)>
    Public Sub OperationAllowedNeedsAllFiveBitsAcrossTheMergedGroups(ByVal iGroupA As Integer, ByVal iGroupB As Integer, ByVal bAllowed As Boolean)
        Dim oSet As New PermissionSet()
        oSet.MergePermissionString(3, PERMISSION_TOKEN_TYPE.TYPE_DACC, Token(iGroupA))
        oSet.MergePermissionString(3, PERMISSION_TOKEN_TYPE.TYPE_DACC, Token(iGroupB))

        Assert.Equal(bAllowed, oSet.OperationAllowed(802))
        Assert.Equal((iGroupA Or iGroupB).ToString(), oSet.GetToken(PERMISSION_TOKEN_TYPE.TYPE_DACC, 802))
        Assert.False(oSet.OperationAllowed(803))

        oSet.ClearPermissions()
        Assert.False(oSet.OperationAllowed(802))
    End Sub

    <Fact>
    Public Sub ANarrowedTokenAnswersTheAccessChecks()
        Dim oSet As New PermissionSet()
        oSet.MergePermissionString(0, PERMISSION_TOKEN_TYPE.TYPE_TRANSACTION, New String("@"c, 5) & ChrW(64 + 31))
        oSet.UpdateToken(PERMISSION_TOKEN_TYPE.TYPE_TRANSACTION, 5, CStr(31 And 5))

        Assert.True(oSet.ViewPermission(PERMISSION_TOKEN_TYPE.PT_EPM, 5))
        Assert.False(oSet.AddPermission(PERMISSION_TOKEN_TYPE.PT_EPM, 5))
        Assert.True(oSet.UpdatePermission(PERMISSION_TOKEN_TYPE.PT_EPM, 5))
        Assert.False(oSet.ViewPermission(PERMISSION_TOKEN_TYPE.PT_EHR, 5))
    End Sub

End Class
