' Logs a user in, checks the user's product licences and builds the user's permission set, storing
' the results in the token's shared fields. Both login paths follow the same order: VerifyToken
' (from a single-sign-on token) or LoginUser (from a user and practice ID) first resolves the
' user's enterprise, practice and group, then calls ClearPermissions before loading security.
' VerifyToken also runs ValidateLicense, which fills the product and limit caches that
' IsProductLicensed and IsLimitUnlimited read later. LoadGroupPermissions folds the group
' permission rows into a temporary set, applies parent-item restrictions, and copies the result
' into moPermissionSet. The licence object in mobjLicense is either kept between calls or created
' and discarded on each call, depending on mbSetLicense.
Imports System.Text
Imports System.Windows.Forms
Imports GalraNo.Audit.Client
Imports GalraNo.Data

Partial Public Class NGCUserAccessToken

    ''' <summary>
    ''' Product code checked by ValidateLicense and ValidateLicenseSilent. The values -1, 91 and 41
    ''' skip licence validation completely.
    ''' </summary>
    Private meProduct As GalraNo.[Shared].Licensing.License.Product

    ''' <summary>
    ''' Permission set that holds the user's effective permissions. ClearPermissions replaces it,
    ''' and the last loop of LoadGroupPermissions fills it.
    ''' </summary>
    Private moPermissionSet As GalraNo.[Shared].PermissionSets.PermissionSet

    ''' <summary>
    ''' Licence object. When mbSetLicense is False it exists only during a validation call.
    ''' Otherwise it is kept and reused, and IsLicenseKeyValid or IsUserLicensedForProduct may also
    ''' create it on demand.
    ''' </summary>
    Private mobjLicense As GalraNo.[Shared].Licensing.License.NGCLicense

#Region "Single-Sign On"
    ''' <summary>
    ''' Returns VALIDATION_FAILED at the first failed step. The steps are token rejection, a failed
    ''' service call, an unknown user_id, a missing practice row and a missing group row. It returns
    ''' LICENSE_ERROR when the licence check fails and VALIDATION_SUCCESSFUL only after permissions
    ''' have been loaded.
    ''' </summary>
    Public Function VerifyToken(sToken As String) As USER_VALIDATION_ERROR_CODES
        WriteToLoginLogFile("Entering VerifyToken")
        'Attempt to start the SSO log if we are in AMA SSO mode.
        StartupSSOLog()

        Dim sbSQL As StringBuilder = New StringBuilder
        Dim oParams As List(Of SmartParam) = New List(Of SmartParam)
        Dim eReturnCode As USER_VALIDATION_ERROR_CODES = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED

        'Check with the GalraNo Gateway SSO Service to determine if the AMA token is valid.
        Try
            ' The gateway returns the user_id for a valid token. The string "-1" means the token
            ' was rejected, and any exception from the call is also treated as a failure.
            Dim gatewaySSO As GatewaySSO.GalraNoGatewaySSOClient = CreateGalraNoGatewaySSOClient()
            msUserID = gatewaySSO.VerifyToken(sToken)

            If msUserID = "-1" Then
                SSOError("Unable to Authenticate Single Sign on",
                         New Exception("AMA SSO Token rejected: " & sToken))
                Return USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
            Else
                SSOLog("AMA SSO Token accepted: " & sToken & " - user id returned: " & msUserID)
            End If
        Catch ex As Exception
            SSOError("The GalraNo Gateway SSO - AMA token verification service call failed.", ex)
            Return USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
        End Try

        'Look up the GalraNo user with the user_id returned by the AMA SSO token verification service call.
        oParams.Add(New SmartParam("@user_id", msUserID, ParameterDirection.Input))
        ' Confirms that the user_id from the gateway matches a user_mstr row before it is used for
        ' the practice and group lookups.
        sbSQL.Append("SELECT last_name,first_name FROM user_mstr where user_id = @user_id ")
        Using oDB As Object = UserSecurityDBClient.GetDatabaseClient()
            Using oRS As SmartDataReader = New SmartDataReader(sbSQL.ToString(), DirectCast(oDB, DatabaseClient), oParams.ToArray)
                If oRS.Read Then
                    SSOLog("GalraNo user found: " & oRS("last_name").GetString() & ", " & oRS("first_name").GetString())
                Else
                    SSOError("The GalraNo Gateway SSO - AMA token verification service returned an invalid user_id: (" + msUserID + ").",
                             New Exception("No user_mstr record for user_id:" & msUserID))
                    Return USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                End If
            End Using
        End Using

        ' When GetPracticeList returns True, both the enterprise ID and the practice ID it leaves
        ' in GSMEnterpriseID and GSMPracticeID must be present. If the user cancelled the choice,
        ' the function exits without a message. Any other missing value shows a warning first.
        ' Both exits leave the return value unset.
        If GetPracticeList(Nothing, Nothing, CInt(msUserID)) Then
            If (String.IsNullOrEmpty(GSMEnterpriseID) Or String.IsNullOrEmpty(GSMPracticeID)) Then
                If EntPractCancelled Then
                    Exit Function
                End If
                MessageBox.Show("Invalid enterprise and/or practice.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
                Exit Function
            Else
                msEnterpriseID = GSMEnterpriseID
                msPracticeID = GSMPracticeID
            End If
        End If

        ' Reset before the group query so that no permissions from an earlier login survive into
        ' this session.
        ClearPermissions()

        oParams.Clear()
        oParams.Add(New SmartParam("@practice_id", msPracticeID, ParameterDirection.Input))
        oParams.Add(New SmartParam("@user_id", msUserID, ParameterDirection.Input))

        ' Clear returns the same builder, so the first query's text is discarded and the builder
        ' is reused.
        sbSQL = sbSQL.Clear
        sbSQL.Append("SELECT sg.enterprise_id, sg.practice_id, um.user_id, ugx.group_id, um.pin_id, um.login_id, um.password, um.privacy_level, um.last_logon_date, ")
        sbSQL.Append("e.enterprise_name, p.practice_name ")
        sbSQL.Append("FROM security_groups sg, user_group_xref ugx, user_mstr um, enterprise e, practice p ")
        sbSQL.Append("WHERE sg.group_id = ugx.group_id ")
        sbSQL.Append("AND um.user_id = ugx.user_id ")
        sbSQL.Append("AND sg.practice_id = @practice_id ")
        sbSQL.Append("AND p.practice_id = sg.practice_id ")
        sbSQL.Append("AND e.enterprise_id = sg.enterprise_id ")
        sbSQL.Append("AND um.user_id = @user_id ")
        ' Only users not flagged as deleted match. The joins to enterprise and practice also
        ' supply the names stored below.
        sbSQL.Append("AND um.delete_ind = 'N' ")

        Using oDB As Object = UserSecurityDBClient.GetDatabaseClient()
            Using oRS As SmartDataReader = New SmartDataReader(sbSQL.ToString(), DirectCast(oDB, DatabaseClient), oParams.ToArray)
                If oRS.Read Then
                    ' The licence is checked before any user fields are copied. A licence failure
                    ' therefore returns LICENSE_ERROR and leaves the login fields unset from this
                    ' row.
                    If Me.ValidateLicense(msEnterpriseID, msPracticeID, CInt(msUserID)) = False Then
                        eReturnCode = USER_VALIDATION_ERROR_CODES.LICENSE_ERROR
                        Return eReturnCode
                    End If
                    eReturnCode = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                    mlPrivacyLevel = oRS("privacy_level").GetInt32Safe()
                    If Not (oRS("group_id").IsDBNull) Then
                        msGroupID = oRS("group_id").GetString
                    End If

                    msLoginID = oRS("login_id").GetString
                    ' In this path the user name is the login ID itself.
                    msUserName = msLoginID
                    msEnterpriseName = oRS("enterprise_name").GetString
                    msPracticeName = oRS("practice_name").GetString
                    msEncryptedPassword = oRS("password").GetString
                    msEncryptedPinID = oRS("pin_id").GetString.Trim
                    ' When last_logon_date is blank, today's date is stored instead, as an
                    ' eight-digit year-month-day string from the "yyyyMMdd" format.
                    If oRS("last_logon_date").GetString.Trim.Length > 0 Then
                        gsLastLogonDate = oRS("last_logon_date").GetString.Trim
                    Else
                        gsLastLogonDate = DateTime.Now.ToString("yyyyMMdd")
                    End If
                    LoadSecurityAndPermissions()
                Else
                    'bad user info
                    eReturnCode = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                End If
            End Using
        End Using

        VerifyToken = eReturnCode
    End Function
#End Region

    ''' <summary>
    ''' Sets the identity fields directly and loads permissions without any database validation or
    ''' licence check.
    ''' </summary>
    Public Function LoginUserTemp(sUserID As Integer, sLoginID As String, sPracticeID As String, sEnterPriseID As String) As Boolean
        msLoginID = sLoginID
        msUserID = sUserID
        msEnterpriseID = sEnterPriseID
        msPracticeID = sPracticeID
        LoadSecurityAndPermissions()
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns True only when a group row exists for this user in this practice. Otherwise the
    ''' Boolean return value keeps its default of False. The user ID is converted with
    ''' Convert.ToInt32, so a non-numeric value throws before the query runs.
    ''' </summary>
    Public Function LoginUser(ByVal inputUserId As String, ByVal inputPracticeId As String) As Boolean

        WriteToLoginLogFile("Entering NGCUserAccessToken.LoginUser sUserID=" & inputUserId & " prac=" & inputPracticeId)
        ClearPermissions()

        Dim aoParams As List(Of SmartParam) = New List(Of SmartParam)
        aoParams.Add(New SmartParam("@practice_id", inputPracticeId, ParameterDirection.Input))
        aoParams.Add(New SmartParam("@user_id", Convert.ToInt32(inputUserId.Trim), ParameterDirection.Input))

        Dim sbSQL As StringBuilder = New StringBuilder
        ' Unlike the query in VerifyToken, this one has no delete_ind filter and no enterprise or
        ' practice name columns.
        sbSQL.Append("SELECT sg.enterprise_id, sg.practice_id, um.user_id, ug.group_id, um.pin_id, ")
        sbSQL.Append("um.login_id, um.password, um.privacy_level, um.last_logon_date ")
        sbSQL.Append("FROM security_groups sg, user_group_xref ug, user_mstr um ")
        sbSQL.Append("WHERE sg.group_id = ug.group_id ")
        sbSQL.Append("AND um.user_id = ug.user_id ")
        sbSQL.Append("AND sg.practice_id = @practice_id ")
        sbSQL.Append("AND um.user_id = @user_id")

        Dim eValidationResult As USER_VALIDATION_ERROR_CODES

        Using oDB As Object = UserSecurityDBClient.GetDatabaseClient()
            Using oRS As SmartDataReader = New SmartDataReader(sbSQL.ToString(), DirectCast(oDB, DatabaseClient), aoParams.ToArray)
                ' user and practice are valid
                If oRS.Read Then
                    mlPrivacyLevel = oRS("privacy_level").GetInt32Safe()

                    msEnterpriseID = oRS("enterprise_id").GetString
                    ' The practice ID is taken from the caller's input, while the enterprise ID
                    ' comes from the matched security group.
                    msPracticeID = inputPracticeId

                    msUserID = inputUserId.Trim

                    If oRS("last_logon_date").GetString.Trim.Length > 0 Then
                        gsLastLogonDate = oRS("last_logon_date").GetString.Trim
                    Else
                        gsLastLogonDate = DateTime.Now.ToString("yyyyMMdd")
                    End If

                    If Not (oRS("group_id").IsDBNull) Then
                        ' The group ID is read as an integer and converted to text here, whereas
                        ' VerifyToken reads the same column directly as a string.
                        msGroupID = Convert.ToString(oRS("group_id").GetInt32Safe)
                    End If

                    msLoginID = oRS("login_id").GetString.Trim

                    msEncryptedPassword = oRS("password").GetString.Trim
                    msEncryptedPinID = oRS("pin_id").GetString.Trim


                    eValidationResult = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                Else
                    eValidationResult = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                End If
            End Using
        End Using

        If eValidationResult = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL Then
            LoginUser = True

            'PM Project NOTE:
            'We need a PM project value for the security groups, and need to include them in the permissions.

            LoadSecurityAndPermissions()
            ' The audit context is set only after permissions load, using the now-populated
            ' enterprise, practice and user IDs.
            AuditLog.SetContext(ProductDescription, msEnterpriseID, msPracticeID, CInt(msUserID), UserName)
        End If

        WriteToLoginLogFile("Returning NGCUserAccessToken.LoginUser msUserID=" & msUserID & " msPracticeID=" & msPracticeID)
    End Function

    ''' <summary>
    ''' Gives the token a fresh, empty permission set. LoadGroupPermissions later merges into this
    ''' set, so this call must come first.
    ''' </summary>
    Public Sub ClearPermissions()
        moPermissionSet = Nothing
        moPermissionSet = New GalraNo.[Shared].PermissionSets.PermissionSet
        moPermissionSet.ClearPermissions()
    End Sub

    ''' <summary>
    ''' Interactive version of the licence check: it shows a message box on failure. A result code
    ''' of 0 from ValidateLoginInfo means success.
    ''' </summary>
    Public Function ValidateLicense(ByVal sEnterpriseID As String, ByVal sPracticeID As String, ByVal lUserID As Integer) As Boolean Implements IUserAccessToken.ValidateLicense

        Dim sValidationMessage As String = String.Empty
        Dim eValidLoginInfo As Licensing.License.NGCLicense.ValidateLoginInfoMsg
        Dim bValidated As Boolean = False

        ' These product codes return True immediately, so LoadLicenseCache never runs and the
        ' licence caches are left unfilled.
        If meProduct = -1 Or meProduct = 91 Or meProduct = 41 Then
            Return True
        End If

        'Do not need to optimize this routine.  Only  called once.
        If mbSetLicense = False Then
            ' Without mbSetLicense, a new licence object is built for this call and disconnected
            ' at the end.
            mobjLicense = New GalraNo.[Shared].Licensing.License.NGCLicense
        End If

        If mbCoreLicenseCheck Then

            ' The core check passes if any of product codes 0, 1 or 6 validates. VB's Or is not
            ' short-circuiting, so all three ValidateLoginInfo calls run.
            mobjLicense.CoreLicenseCheck = True
            'call function
            If mobjLicense.ValidateLoginInfo(0, lUserID, sEnterpriseID, sPracticeID, False) = 0 _
            Or mobjLicense.ValidateLoginInfo(1, lUserID, sEnterpriseID, sPracticeID, False) = 0 _
            Or mobjLicense.ValidateLoginInfo(6, lUserID, sEnterpriseID, sPracticeID, False) = 0 Then
                bValidated = True
            Else
                MsgBox("GalraNo License Validation Failed.  " & _
                       "GalraNo EPM, EMR, or EAS must be licensed to use this application.", _
                       MsgBoxStyle.Exclamation, MESSAGE_BOX_TITLE)
                bValidated = False
            End If

        Else

            'call function
            eValidLoginInfo = mobjLicense.ValidateLoginInfo(meProduct, lUserID, sEnterpriseID, sPracticeID, False)

            'changes for hypercare- to mark the user as Inactive in client app when the user is Inactive
            mobjLicense.ProcessValidateLoginInfo(eValidLoginInfo)

            ' ProcessValidateLoginInfo receives the raw result before it is tested, so it runs for
            ' both success and failure codes.
            If eValidLoginInfo <> 0 Then
                MsgBox("GalraNo License Validation Failed.  User must be licensed to use this application.", _
                MsgBoxStyle.Exclamation, MESSAGE_BOX_TITLE)
                bValidated = False
            Else
                bValidated = True
            End If
        End If

        If bValidated Then
            ' The caches must be filled here, before the object may be disconnected and set to
            ' Nothing below, because LoadLicenseCache reads mobjLicense.
            LoadLicenseCache()
        End If

        'Do not disconnect mobjLicense for COM interface.  End
        'user will disconnect or let delete as not valid.
        If mobjLicense IsNot Nothing And Not mbSetLicense Then
            ' A per-call licence object is released here. A kept object (mbSetLicense True) is
            ' left connected for later calls.
            mobjLicense.DBDisconnect()
            mobjLicense = Nothing
        End If

        Return bValidated

    End Function

    ''' <summary>
    ''' Same flow as ValidateLicense, but it shows no messages and skips ProcessValidateLoginInfo.
    ''' It passes bSkipValidateUser through to every ValidateLoginInfo call.
    ''' </summary>
    Public Function ValidateLicenseSilent(ByVal sEnterpriseID As String, ByVal sPracticeID As String, ByVal lUserID As Integer, Optional ByVal bSkipValidateUser As Boolean = False) As Boolean

        Dim bValidated As Boolean = False

        If meProduct = -1 Or meProduct = 91 Or meProduct = 41 Then
            Return True
        End If

        If mbSetLicense = False Then
            mobjLicense = New GalraNo.[Shared].Licensing.License.NGCLicense
        End If

        If mbCoreLicenseCheck Then

            mobjLicense.CoreLicenseCheck = True

            'call function
            If mobjLicense.ValidateLoginInfo(0, lUserID, sEnterpriseID, sPracticeID, bSkipValidateUser) = 0 _
            Or mobjLicense.ValidateLoginInfo(1, lUserID, sEnterpriseID, sPracticeID, bSkipValidateUser) = 0 _
            Or mobjLicense.ValidateLoginInfo(6, lUserID, sEnterpriseID, sPracticeID, bSkipValidateUser) = 0 Then
                bValidated = True
            Else
                bValidated = False
            End If

        Else
            'call function
            If mobjLicense.ValidateLoginInfo(meProduct, lUserID, sEnterpriseID, sPracticeID, bSkipValidateUser) <> 0 Then
                bValidated = False
            Else
                bValidated = True
            End If
        End If

        If bValidated Then
            LoadLicenseCache()
        End If

        ' ForceODBConnection is a one-shot flag. It switches on mbSetLicense before the disconnect
        ' test below, so this call's licence object is kept, and later calls reuse it instead of
        ' creating their own.
        If ForceODBConnection Then
            mbSetLicense = True
            ForceODBConnection = False
        End If

        'Do not disconnect mobjLicense for COM interface.  End
        'user will disconnect or let delete as not valid.
        If mobjLicense IsNot Nothing And Not mbSetLicense Then
            mobjLicense.DBDisconnect()
            mobjLicense = Nothing
        End If

        Return bValidated

    End Function

    ''' <summary>
    ''' Reads the cache filled by LoadLicenseCache. A product number outside the array bounds is
    ''' reported as not licensed.
    ''' </summary>
    Public Function IsProductLicensed(ByVal iProduct As Integer) As Boolean Implements IUserAccessToken.IsProductLicensed

        Dim lLBound As Integer
        Dim lUBound As Integer

        lLBound = LBound(mabIsProductLicensedCache)
        lUBound = UBound(mabIsProductLicensedCache)

        If lLBound > iProduct OrElse lUBound < iProduct Then
            Return False
        Else
            Return mabIsProductLicensedCache(iProduct)
        End If

    End Function
    ''' <summary>
    ''' Checks one user against a product and limit. If no licence object is held, a temporary one
    ''' is created for the check.
    ''' </summary>
    Friend Function IsUserLicensedForProduct(product As Licensing.License.Product, limit As Licensing.License.Limit, userIdToCheck As Integer) As Boolean
        If mobjLicense Is Nothing Then 'This version of the License Object was never initialized
            ' The shared-connection state is captured before the temporary object is constructed.
            ' The temporary object is disconnected only if that state was Nothing at that point.
            Dim isSharedODBNothing As Boolean = GalraNo.[Shared].Licensing.License.NGCLicense.SharedODBCIsNothing
            Dim licenseObj As New GalraNo.[Shared].Licensing.License.NGCLicense()
            Dim results As Boolean = licenseObj.ValidateID(product, limit, userIdToCheck, False)
            If isSharedODBNothing Then
                licenseObj.DBDisconnect()
            End If
            Return results
        Else
            Return mobjLicense.ValidateID(product, limit, userIdToCheck, False)
        End If
    End Function

    ''' <summary>
    ''' Returns False when the limit cache has not been loaded yet or when the limit number is out
    ''' of range.
    ''' </summary>
    Public Function IsLimitUnlimited(ByVal iLimit As Integer) As Boolean Implements IUserAccessToken.IsLimitUnlimited

        Dim lLBound As Integer
        Dim lUBound As Integer

        If mabIsLimitUnlimitedCache Is Nothing Then
            Return False
        End If
        lLBound = LBound(mabIsLimitUnlimitedCache)
        lUBound = UBound(mabIsLimitUnlimitedCache)

        If lLBound > iLimit OrElse lUBound < iLimit Then
            Return False
        Else
          Return mabIsLimitUnlimitedCache(iLimit)
        End If

    End Function

    ''' <summary>
    ''' Sizes both caches from the definition counts, so indexes run from 0 to the count minus 1.
    ''' Each licensed product marks its listed limits as unlimited when that limit's LimitValue
    ''' equals Nothing.
    ''' </summary>
    Private Sub LoadLicenseCache()

        ReDim mabIsProductLicensedCache(mobjLicense.Definitions.ProductCount - 1)
        ReDim mabIsLimitUnlimitedCache(mobjLicense.Definitions.LimitCount - 1)

        Dim x As GalraNo.[Shared].Licensing.License.Product

        'Fill product and limits caches
        For x = 0 To mobjLicense.Definitions.ProductCount - 1
            If mobjLicense.ValidateLicense(x, True) Then
                mabIsProductLicensedCache(x) = True

                Dim sLimits As String = mobjLicense.Definitions.Products(x).ProductLimits
                If sLimits <> Nothing Then
                    ' ProductLimits drops its first and last characters and is split on commas.
                    ' For example, "(3,7)" becomes "3,7", then the entries "3" and "7". Each entry
                    ' is converted to a Limit number that indexes the cache.
                    Dim aLimits() As String = Split(Mid(sLimits, 2, Len(sLimits) - 2), ",")
                    Dim y As Int16
                    Dim eLimit As GalraNo.[Shared].Licensing.License.Limit
                    For y = 0 To UBound(aLimits)
                        eLimit = aLimits(y)
                        ' Comparing with Nothing matches the type's default value, such as an
                        ' empty string or zero. A limit with no value is therefore recorded as
                        ' unlimited.
                        If mobjLicense.Definitions.Limits(eLimit).LimitValue = Nothing Then
                            mabIsLimitUnlimitedCache(eLimit) = True
                        Else
                            mabIsLimitUnlimitedCache(eLimit) = False
                        End If
                    Next
                End If
            Else
                ' Unlicensed products leave their limits untouched, so a limit shared with a
                ' licensed product keeps that product's value.
                mabIsProductLicensedCache(x) = False
            End If
        Next

    End Sub

    ''' <summary>
    ''' Creates and initializes the licence object if none exists, then keeps it in mobjLicense. The
    ''' key is valid when DecryptLicense returns 0.
    ''' </summary>
    Public Function IsLicenseKeyValid(productID As Integer) As Boolean Implements IUserAccessToken.IsLicenseKeyValid

        If mobjLicense Is Nothing Then 'This version of the License Object was never initialized
            mobjLicense = New GalraNo.[Shared].Licensing.License.NGCLicense
            mobjLicense.InitializeLicenseCache()
        End If
        Dim decypherCode As Licensing.License.NGCLicense.DecryptCodes
        decypherCode = mobjLicense.DecryptLicense(mobjLicense.Definitions.Products(CType(productID, Licensing.License.Product)).LicenseKey)
        If decypherCode <> 0 Then
            IsLicenseKeyValid = False
        Else
            IsLicenseKeyValid = True
        End If

    End Function

    ''' <summary>
    ''' Builds the user's permissions in three passes. It merges every group permission row into the
    ''' temporary set moSPs, narrows each security item by the permissions of its ancestors, then
    ''' copies indexes 1 to iMax into moPermissionSet. Group and location override data load
    ''' afterwards.
    ''' </summary>
    Public Sub LoadGroupPermissions()
        'Loads the security items for a specific user

        Dim i As Short
        Dim iInx As Short
        Dim iMax As Short
        Dim ePermissionType As GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE
        Dim eItemType As GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE
        Dim eSecurityItemType As GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE

        Dim oSecurityItem As NGCSecurityItem
        Dim oParentSecurityItem As NGCSecurityItem
        Dim sGroupTokenString As String
        Dim sFinalTokenString As String

        Dim moSPs As PermissionSets.PermissionSet = New PermissionSets.PermissionSet

        '----------------------------------------------------------------------------

        Dim aoParams As List(Of SmartParam) = New List(Of SmartParam)
        aoParams.Add(New SmartParam("@UserID", msUserID, ParameterDirection.Input))
        aoParams.Add(New SmartParam("@EnterpriseID", msEnterpriseID, ParameterDirection.Input))
        aoParams.Add(New SmartParam("@PracticeID", msPracticeID, ParameterDirection.Input))

        Dim sbSQL As StringBuilder = New StringBuilder
        ' The highest seqno across the user's groups in this enterprise and practice sets how many
        ' permission slots are processed. When no value comes back, 12 is used.
        sbSQL.Append("SELECT max(gperms.seqno) ")
        sbSQL.Append("From gperms, user_group_xref, security_groups ")
        sbSQL.Append("WHERE (user_group_xref.user_id=@UserID) AND ")
        sbSQL.Append("(user_group_xref.group_id = gperms.group_id)AND ")
        sbSQL.Append("(gperms.group_id = security_groups.group_id AND ")
        sbSQL.Append("security_groups.enterprise_id =@EnterpriseID AND ")
        sbSQL.Append("security_groups.practice_id =@PracticeID) ")

        'Buildup permission set for group
        Using oDB As Object = UserSecurityDBClient.GetDatabaseClient()
            Dim oValue As SmartValue
            oValue = oDB.ExecuteSmartValue(sbSQL.ToString(), aoParams.ToArray)
            If oValue.Value IsNot Nothing Then
                iMax = CShort(oValue.GetInt32Safe)
            Else
                iMax = 12
            End If
        End Using

        aoParams.Clear()
        aoParams.Add(New SmartParam("@user_id", msUserID, ParameterDirection.Input))
        aoParams.Add(New SmartParam("@enterprise_id", msEnterpriseID, ParameterDirection.Input))
        aoParams.Add(New SmartParam("@practice_id", msPracticeID, ParameterDirection.Input))
        sbSQL = sbSQL.Clear
        sbSQL.Append("SELECT user_group_xref.user_id, gperms.group_id, gperms.seqno, gperms.info ")
        sbSQL.Append("FROM gperms, user_group_xref, security_groups ")
        sbSQL.Append("WHERE user_group_xref.user_id = @user_id ")
        sbSQL.Append("AND user_group_xref.group_id = gperms.group_id ")
        sbSQL.Append("AND gperms.group_id = security_groups.group_id ")
        sbSQL.Append("AND security_groups.enterprise_id = @enterprise_id ")
        sbSQL.Append("AND security_groups.practice_id = @practice_id ")
        sbSQL.Append("ORDER BY gperms.group_id, seqno ")
        Using oDB As Object = UserSecurityDBClient.GetDatabaseClient()
            Using oDR As SmartDataReader = New SmartDataReader(sbSQL.ToString(), DirectCast(oDB, DatabaseClient), aoParams.ToArray)
                ' Each pass of the While loop reads up to iMax rows, because the inner loop
                ' advances the reader itself with oDR.Read. Rows are ordered by group and then
                ' seqno.
                While oDR.Read
                    For i = 1 To iMax
                        iInx = CShort(oDR("seqno").GetInt32Safe)

                        'convert account permission index
                        If iInx > 4 And iInx < 405 Then
                            iInx = iInx - 5
                            ePermissionType = PermissionSets.PERMISSION_TOKEN_TYPE.TYPE_TRANSACTION
                        Else
                            If iInx < 5 Then
                                iInx = iInx - 1
                            Else
                                iInx = iInx - 405 + 4
                            End If
                            ePermissionType = GalraNo.[Shared].PermissionSets.PERMISSION_TOKEN_TYPE.TYPE_DACC
                        End If
                        ' When a user belongs to several groups, each group's row is merged into
                        ' the same slot of moSPs.
                        moSPs.MergePermissionString(iInx, ePermissionType, oDR("info").GetString)
                        If i < iMax Then
                            oDR.Read()
                        End If
                    Next i
                End While
            End Using
        End Using

        '---------------------------------------------------------

        Dim sTempValue As String
        Dim fHideEncVoidInfo As Boolean = IsSysInfoHideEncVoidIndSet

        'For each security item, start with the account permission,
        'then interpret the group permission, and finally check for
        'account-location override permissions.

        For Each oSecurityItem In mcolSecurityItems.Values

            ' ItemType "T" maps to transaction, "D" maps to window, and any other type maps to 0.
            eItemType = 0
            If oSecurityItem.ItemType = "T" Then
                eItemType = 1 'Transaction
            ElseIf oSecurityItem.ItemType = "D" Then
                eItemType = 2 'window
            End If

            sGroupTokenString = moSPs.GetToken(eItemType, oSecurityItem.PermissionPosition)
            sFinalTokenString = sGroupTokenString

            oParentSecurityItem = oSecurityItem.ParentSecurityItem

            ' Walks every ancestor up to the root, so an item can never have more rights than any
            ' of its parents.
            Do While Not oParentSecurityItem Is Nothing

                eSecurityItemType = 0
                If oParentSecurityItem.ItemType = "T" Then
                    eSecurityItemType = 1 'Transaction
                ElseIf oParentSecurityItem.ItemType = "D" Then
                    eSecurityItemType = 2 'window
                End If

                'Special case for Void Indicators
                'If global gl system info use amounts is set to "N" then void indicators don't apply
                If fHideEncVoidInfo And (eSecurityItemType = PermissionSets.PERMISSION_TOKEN_TYPE.TYPE_DACC) _
                And oParentSecurityItem.PermissionPosition = 887 Then
                    ' For the void-indicator parent at position 887, when the system setting
                    ' reported by IsSysInfoHideEncVoidIndSet is on, the fixed token 64 is used in
                    ' place of the parent's stored token.
                    sTempValue = CStr(64)
                    'Set the parent permission to the maximum from the Void Token to allow
                    'the parent permission to never restrict the potentially lower
                    'Void value.
                Else
                    sTempValue = moSPs.GetToken(eSecurityItemType, oParentSecurityItem.PermissionPosition)
                End If

                'merge the inherited permissions together.
                sFinalTokenString = Convert.ToString(CShort(sTempValue) And CShort(sFinalTokenString))

                oParentSecurityItem = oParentSecurityItem.ParentSecurityItem
            Loop

            ' The token is written back only when a parent actually narrowed it.
            If sFinalTokenString <> sGroupTokenString Then
                moSPs.UpdateToken(eItemType, oSecurityItem.PermissionPosition, sFinalTokenString)
            End If

        Next

        '-----------------------------------------------------------------
        For i = 1 To iMax

            'Pass group permissions to the permission set without re-interpreting
            If i > 4 And i < 405 Then
                iInx = i - 5
                ePermissionType = PermissionSets.PERMISSION_TOKEN_TYPE.TYPE_TRANSACTION
            Else
                If i < 5 Then
                    iInx = i - 1
                Else
                    iInx = i - 405 + 4
                End If
                ePermissionType = PermissionSets.PERMISSION_TOKEN_TYPE.TYPE_DACC
            End If

            moPermissionSet.MergePermissionString(iInx, ePermissionType, moSPs.GetPermissionString(iInx, ePermissionType))
        Next

        ' Runs only after moPermissionSet has been filled, so group info and location overrides
        ' are applied on top of the group permissions.
        LoadSecurityGroupInfo()
        LoadLocationOverrides()

    End Sub

End Class
